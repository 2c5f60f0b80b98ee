' Stand-in for SolidWorks and its interop assemblies (sldworks, swconst, swpublished, SolidWorksTools),
' which cannot be had here. It holds only the members that the add-in calls, working in memory:
' one menu table, drawings opened and closed by path, their sheets, preferences, selection and pictures.

Namespace SolidWorks.Interop.swconst
    Public Enum swDocumentTypes_e
        swDocNONE = 0
        swDocDRAWING = 3
    End Enum

    Public Enum swOpenDocOptions_e
        swOpenDocOptions_Silent = 1
        swOpenDocOptions_ViewOnly = 4
    End Enum

    Public Enum swExportDataFileType_e
        swExportPdfData = 1
    End Enum

    Public Enum swUserPreferenceDoubleValue_e
        swRasterImageModeFilterThreshold = 1
    End Enum

    Public Enum swDwgPaperSizes_e
        swDwgPaperA4size = 6
        swDwgPaperA4sizeVertical = 7
        swDwgPaperA3size = 8
        swDwgPaperA2size = 9
        swDwgPaperA1size = 10
        swDwgPaperA0size = 11
        swDwgPapersUserDefined = 12
    End Enum
End Namespace

Namespace SolidWorks.Interop.swpublished
    Public Interface SwAddin
        Function ConnectToSW(ByVal ThisSW As Object, ByVal Cookie As Integer) As Boolean
        Function DisconnectFromSW() As Boolean
    End Interface
End Namespace

Namespace SolidWorksTools
    <AttributeUsage(AttributeTargets.Class)>
    Public Class SwAddinAttribute
        Inherits Attribute
        Public Description As String
        Public Title As String
        Public LoadAtStartup As Boolean
    End Class
End Namespace

Namespace SolidWorks.Interop.sldworks
    Public Class SldWorks
        Private ReadOnly _revision As String
        Private ReadOnly _docs As New List(Of ModelDoc2)
        Private ReadOnly _intPrefs As New Dictionary(Of Integer, Integer)
        ''' <summary>The menu table: document type, "item@menu" and callback of each entry.</summary>
        Public ReadOnly Menus As New List(Of (DocType As Integer, Item As String, Callback As String))
        Public ReadOnly Frame As Frame
        Public CallbackHandler As Object

        Public Sub New(ByVal revision As String)
            _revision = revision
            Frame = New Frame(Me)
        End Sub

        Public Function RevisionNumber() As String
            Return _revision
        End Function

        Public Function SetAddinCallbackInfo(ByVal ModuleHandle As Integer, ByVal Handler As Object, ByVal Cookie As Integer) As Boolean
            CallbackHandler = Handler
            Return True
        End Function

        Public Function AddMenuItem3(ByVal DocumentType As Integer, ByVal Cookie As Integer, ByVal MenuItem As String, ByVal Position As Integer,
                                     ByVal MenuCallback As String, ByVal MenuEnableMethod As String, ByVal HintString As String, ByVal BitmapFileName As String) As Integer
            ' Position is ignored here and each item is appended to the end of Menus, unlike
            ' SolidWorks, which places the item at Position in its menu.
            Menus.Add((DocumentType, MenuItem, MenuCallback))
            Return Menus.Count - 1
        End Function

        Public Function RemoveMenu(ByVal DocType As Integer, ByVal MenuItemString As String, ByVal CallbackFcnAndModule As String) As Boolean
            Return Menus.RemoveAll(Function(m) m.DocType = DocType AndAlso m.Item = MenuItemString) > 0
        End Function

        Public ReadOnly Property ActiveDoc As ModelDoc2
            Get
                Return If(_docs.Count = 0, Nothing, _docs(_docs.Count - 1))
            End Get
        End Property

        ''' <summary>Opens the drawing at FileName, or returns it when it is already open; it becomes the active document.</summary>
        Public Function OpenDoc6(ByVal FileName As String, ByVal Type As Integer, ByVal Options As Integer, ByVal Configuration As String,
                                 ByRef Errors As Integer, ByRef Warnings As Integer) As ModelDoc2
            Dim doc As ModelDoc2 = _docs.Find(Function(d) d.GetPathName() = FileName)
            ' Any path opens as a new DrawingDoc whatever Type is given, and Errors always comes
            ' back 0; SolidWorks instead returns Nothing with an error code when it cannot open
            ' the file.
            If doc Is Nothing Then
                doc = New DrawingDoc(FileName, (Options And swconst.swOpenDocOptions_e.swOpenDocOptions_ViewOnly) <> 0)
            Else
                _docs.Remove(doc)
            End If
            _docs.Add(doc)
            Errors = 0
            Warnings = 0
            Return doc
        End Function

        Public Sub CloseDoc(ByVal Name As String)
            _docs.RemoveAll(Function(d) d.GetPathName() = Name)
        End Sub

        Public Function GetExportFileData(ByVal FileType As Integer) As Object
            Return New ExportPdfData
        End Function

        Public Function SetUserPreferenceIntegerValue(ByVal UserPreferenceValue As Integer, ByVal Value As Integer) As Boolean
            _intPrefs(UserPreferenceValue) = Value
            Return True
        End Function
    End Class

    Public Class Frame
        Private ReadOnly _app As SldWorks

        Friend Sub New(ByVal app As SldWorks)
            _app = app
        End Sub

        Public Function GetSubMenuCount(ByVal DocType As Integer, ByVal MenuString As String) As Integer
            Return GetSubMenus(DocType, MenuString).Length
        End Function

        ''' <summary>The names of the entries under MenuString, the menu's own "@menu" entry left out.</summary>
        Public Function GetSubMenus(ByVal DocType As Integer, ByVal MenuString As String) As Object
            Return _app.Menus.Where(Function(m) m.DocType = DocType AndAlso m.Item.EndsWith("@" & MenuString) AndAlso Not m.Item.StartsWith("@")) _
                             .Select(Function(m) m.Item.Substring(0, m.Item.Length - MenuString.Length - 1)).ToArray()
        End Function
    End Class

    Public Class ExportPdfData
    End Class

    Public Class ModelDoc2
        Private ReadOnly _path As String
        Private ReadOnly _viewOnly As Boolean
        Public ReadOnly Extension As New ModelDocExtension
        Public ReadOnly SketchManager As SketchManager
        Public ReadOnly SelectionManager As New SelectionMgr
        ''' <summary>The pictures placed on the document.</summary>
        Public ReadOnly Pictures As New List(Of SketchPicture)

        Public Sub New(ByVal path As String, ByVal viewOnly As Boolean)
            _path = path
            _viewOnly = viewOnly
            SketchManager = New SketchManager(Me)
        End Sub

        Public Function GetPathName() As String
            Return _path
        End Function

        Public Function IsOpenedViewOnly() As Boolean
            Return _viewOnly
        End Function

        Public Sub ClearSelection2(ByVal All As Boolean)
            SelectionManager.Point = Nothing
        End Sub
    End Class

    Public Class DrawingDoc
        Inherits ModelDoc2
        ''' <summary>
        ''' Every drawing opened here has the same single A3 sheet, "Sheet1", 0.42 by 0.297 m,
        ''' whereas SolidWorks gives the sheets saved in the file.
        ''' </summary>
        Private ReadOnly _sheets As New List(Of Sheet) From {New Sheet("Sheet1", swconst.swDwgPaperSizes_e.swDwgPaperA3size, 0.42, 0.297)}
        Private _current As Sheet

        Public Sub New(ByVal path As String, ByVal viewOnly As Boolean)
            MyBase.New(path, viewOnly)
            _current = _sheets(0)
        End Sub

        Public Function GetCurrentSheet() As Sheet
            Return _current
        End Function

        Public Function ActivateSheet(ByVal Name As String) As Boolean
            Dim found As Sheet = _sheets.Find(Function(s) s.GetName() = Name)
            If found IsNot Nothing Then _current = found
            Return found IsNot Nothing
        End Function

        Public Function GetSheetNames() As Object
            Return _sheets.Select(Function(s) s.GetName()).ToArray()
        End Function
    End Class

    Public Class Sheet
        Private ReadOnly _name As String
        Private ReadOnly _paperSize As Integer
        Private ReadOnly _width, _height As Double
        Public ReadOnly PageSetup As New PageSetup

        Public Sub New(ByVal name As String, ByVal paperSize As Integer, ByVal width As Double, ByVal height As Double)
            _name = name
            _paperSize = paperSize
            _width = width
            _height = height
        End Sub

        Public Function GetName() As String
            Return _name
        End Function

        ''' <summary>The paper size, with the width and height in metres.</summary>
        Public Function GetSize(ByRef Width As Double, ByRef Height As Double) As Integer
            Width = _width
            Height = _height
            Return _paperSize
        End Function
    End Class

    Public Class PageSetup
        Public PrinterPaperSize As Integer
    End Class

    Public Class ModelDocExtension
        ''' <summary>The eight drawing line weights in millimetres, read through preference ids 48 to 55.</summary>
        Private ReadOnly _lineWeights As Double() = {0.18, 0.25, 0.35, 0.5, 0.7, 1, 1.4, 2}
        Private ReadOnly _doublePrefs As New Dictionary(Of Integer, Double)

        Public Function GetUserPreferenceDoubleValueRange(ByVal UserPreferenceValue As Integer, ByRef Min As Double, ByRef Max As Double, ByRef [Default] As Double) As Boolean
            Dim index As Integer = UserPreferenceValue - 48
            If index < 0 OrElse index >= _lineWeights.Length Then Return False
            Min = _lineWeights(index) / 1000
            Max = Min
            [Default] = Min
            Return True
        End Function

        Public Function GetUserPreferenceDouble(ByVal UserPreferenceValue As Integer, ByVal UserPreferenceOption As Integer) As Double
            Dim value As Double
            ' A preference that was never set reads as 0 in this stub, while SolidWorks returns
            ' the document's current setting.
            _doublePrefs.TryGetValue(UserPreferenceValue, value)
            Return value
        End Function

        Public Function SetUserPreferenceDouble(ByVal UserPreferenceValue As Integer, ByVal UserPreferenceOption As Integer, ByVal Value As Double) As Boolean
            _doublePrefs(UserPreferenceValue) = Value
            Return True
        End Function
    End Class

    Public Class SketchManager
        Private ReadOnly _doc As ModelDoc2

        Friend Sub New(ByVal doc As ModelDoc2)
            _doc = doc
        End Sub

        ''' <summary>Reads the image file into a new picture on the document.</summary>
        Public Function InsertSketchPicture(ByVal FileName As String) As SketchPicture
            Dim picture As New SketchPicture
            Using img As Image = Image.FromFile(FileName)
                picture.Image = New Bitmap(img)
            End Using
            picture.SetSize(picture.Image.Width * 0.0254 / 96, picture.Image.Height * 0.0254 / 96, True)
            _doc.Pictures.Add(picture)
            Return picture
        End Function
    End Class

    Public Class SketchPicture
        Public Image As Bitmap
        ''' <summary>The lower-left corner and the size, in metres on the sheet.</summary>
        Public OriginX, OriginY, Width, Height As Double

        Public Function SetOrigin(ByVal X As Double, ByVal Y As Double) As Boolean
            OriginX = X
            OriginY = Y
            Return True
        End Function

        Public Function SetSize(ByVal Width As Double, ByVal Height As Double, ByVal KeepAspectRatio As Boolean) As Boolean
            ' KeepAspectRatio is ignored and both sizes are stored as given, unlike SolidWorks,
            ' which keeps the picture's proportions when it is True.
            Me.Width = Width
            Me.Height = Height
            Return True
        End Function
    End Class

    Public Class SelectionMgr
        ''' <summary>The point picked on the sheet, in metres; Nothing when nothing is picked.</summary>
        Public Point As Double()

        ''' <summary>Picks a point on the sheet, as a click there would.</summary>
        Public Sub Pick(ByVal X As Double, ByVal Y As Double)
            ' SolidWorks has no such member; tests use it to stand in for a click on the sheet.
            Point = {X, Y, 0}
        End Sub

        Public Function GetSelectionPoint2(ByVal Index As Integer, ByVal Mark As Integer) As Object
            ' Index and Mark are ignored, so the one picked point comes back for any index, where
            ' SolidWorks gives the point of the selection at Index.
            Return Point
        End Function
    End Class
End Namespace
