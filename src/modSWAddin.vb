' Connects a drawing-stamp tool to SOLIDWORKS as a COM add-in and stores the stamp settings.
' SwAddin writes its registry keys at COM registration. In ConnectToSW it checks the host version
' and license, then adds menu items whose callback names point to its public Pririmex methods; the
' stamp item opens CreateStampForm. StampPrintInfo carries the stamp parameters.
' iniSettings.SetCreateFormINI writes them to CreateStamp.ini in the application directory and can
' merge the texts into the history list G_INI_CREATESTAMP_LIST through AddArrayText. The globals
' G_SWVER, iSldWorks and g_AddinMenuSW are assigned during connection.
Imports System
Imports System.Runtime.InteropServices
Imports SolidWorks.Interop.sldworks
Imports SolidWorks.Interop.swconst
Imports SolidWorksTools
Imports SolidWorksTools.File
Imports System.ComponentModel
Imports Microsoft.Win32

Imports System.Drawing
Imports System.Windows.Forms

#Region "サポートメソッド＠ＣＳＶ"
''' <summary>印刷用パラメーター
''' </summary>
''' <remarks></remarks>
Public Class StampPrintInfo
    ''' <summary>X座標</summary>
    Private _x As Double
    ''' <summary>Y座標</summary>
    Private _y As Double
    ''' <summary>捺印タイプ (1:ビューのみ 2:TAB用)</summary>
    Private _stampType As Integer
    ''' <summary>文字列1-1</summary>
    Private _strText1_1 As String
    ''' <summary>文字列1-2</summary>
    Private _strText1_2 As String
    ''' <summary>文字列1-3</summary>
    Private _strText1_3 As String
    ''' <summary>文字列2</summary>
    Private _strText2 As String
    ''' <summary>文字列3</summary>
    Private _strText3 As String
    ''' <summary>行数</summary>
    Private _Line As Integer
    ''' <summary>捺印フォント名</summary>
    Private _strFont As String
    ''' <summary>モノクロ印刷</summary>
    Private _isMonoChrome As Boolean
    ''' <summary>画面表示</summary>
    Private _isOnScreen As Boolean

    ''' <summary>X座標</summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property x() As Double
        Get
            Return _x
        End Get
        Set(ByVal value As Double)
            _x = value
        End Set
    End Property
    ''' <summary>Y座標</summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property y() As Double
        Get
            Return _y
        End Get
        Set(ByVal value As Double)
            _y = value
        End Set
    End Property

    ''' <summary>捺印タイプ (1:ビューのみ 2:TAB用)</summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property stampType() As Integer
        Get
            Return _stampType
        End Get
        Set(ByVal value As Integer)
            _stampType = value
        End Set
    End Property

    ''' <summary>文字列1-1</summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property strText1_1() As String
        Get
            Return _strText1_1
        End Get
        Set(ByVal value As String)
            _strText1_1 = value
        End Set
    End Property

    ''' <summary>文字列1-2</summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property strText1_2() As String
        Get
            Return _strText1_2
        End Get
        Set(ByVal value As String)
            _strText1_2 = value
        End Set
    End Property

    ''' <summary>文字列1-3</summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property strText1_3() As String
        Get
            Return _strText1_3
        End Get
        Set(ByVal value As String)
            _strText1_3 = value
        End Set
    End Property

    ''' <summary>文字列2</summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property strText2() As String
        Get
            Return _strText2
        End Get
        Set(ByVal value As String)
            _strText2 = value
        End Set
    End Property

    ''' <summary>文字列3</summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property strText3() As String
        Get
            Return _strText3
        End Get
        Set(ByVal value As String)
            _strText3 = value
        End Set
    End Property

    ''' <summary>行数</summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property Line() As Integer
        Get
            Return _Line
        End Get
        Set(ByVal value As Integer)
            _Line = value
        End Set
    End Property
    ''' <summary>捺印フォント名</summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property strFont() As String
        Get
            Return _strFont
        End Get
        Set(ByVal value As String)
            _strFont = value
        End Set
    End Property

    ''' <summary>モノクロ印刷</summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property isMonoChrome() As Boolean
        Get
            Return _isMonoChrome
        End Get
        Set(ByVal value As Boolean)
            _isMonoChrome = value
        End Set
    End Property

    ''' <summary>画面表示</summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property isOnScreen() As Boolean
        Get
            Return _isOnScreen
        End Get
        Set(ByVal value As Boolean)
            _isOnScreen = value
        End Set
    End Property
End Class

#End Region

''' <summary>
''' Saves the stamp form's choices to the ini file. Every call rewrites the current-value keys, and
''' only calls with add True also update the comma-separated history list.
''' </summary>
Public Class iniSettings

    ''' <summary>
    ''' iniファイルに設定を書き込む
    ''' </summary>
    ''' <param name="add">捺印テキスト追加の場合</param>
    ''' <param name="stpinfo">捺印情報構造体</param>
    ''' <remarks></remarks>
    Public Sub SetCreateFormINI(ByVal add As Boolean, ByVal stpinfo As StampPrintInfo)
        Dim INIFILE As String

        ' 自分の実行パスにまず、編集するインフォルメーションファイル（ＩＮＩファイル）を設定

        INIFILE = My.Application.Info.DirectoryPath & "\CreateStamp.ini"

        ' The history list is both kept in the global and written to the file, so the global must
        ' hold the current list before this runs.
        If add = True Then
            ' "ERR" is treated as an empty list. Split then yields one empty element, which
            ' AddArrayText overwrites instead of appending after it.
            If G_INI_CREATESTAMP_LIST = "ERR" Then G_INI_CREATESTAMP_LIST = ""
            Dim arrText As String()
            arrText = Split(G_INI_CREATESTAMP_LIST, ",")

            ' Example: list "A,B" and texts "B", " C ", "" and "D" give "A,B,C,D": the blank is
            ' skipped, " C " is trimmed and the duplicate "B" is dropped.
            AddArrayText(arrText, stpinfo.strText1_1)
            AddArrayText(arrText, stpinfo.strText1_3)
            AddArrayText(arrText, stpinfo.strText2)
            AddArrayText(arrText, stpinfo.strText3)

            ' The merged array is joined back into the global, so the next call starts from the
            ' grown list.
            G_INI_CREATESTAMP_LIST = Join(arrText, ",")
            fncWriteValueString("CreateStampFormSetting", "CreateStampFormList", G_INI_CREATESTAMP_LIST, INIFILE)
        End If
        ' ComboText1 to ComboText4 hold strText1_1, strText1_3, strText2 and strText3 in that
        ' order, the same four texts that feed the history list.
        fncWriteValueString("CreateStampFormSetting", "ComboText1", stpinfo.strText1_1, INIFILE)
        fncWriteValueString("CreateStampFormSetting", "ComboText2", stpinfo.strText1_3, INIFILE)
        fncWriteValueString("CreateStampFormSetting", "ComboText3", stpinfo.strText2, INIFILE)
        fncWriteValueString("CreateStampFormSetting", "ComboText4", stpinfo.strText3, INIFILE)
            fncWriteValueString("CreateStampFormSetting", "FontText", stpinfo.strFont, INIFILE)
            ' Line, stampType, the two flags and the coordinates are passed as numbers and
            ' booleans to the same writer as the strings.
            fncWriteValueString("CreateStampFormSetting", "SelectLine", stpinfo.Line, INIFILE)

            fncWriteValueString("CreateStampFormSetting", "SelectTab", stpinfo.stampType, INIFILE)

            fncWriteValueString("CreateStampFormSetting", "MONOCHROME", stpinfo.isMonoChrome, INIFILE)
            fncWriteValueString("CreateStampFormSetting", "ONSCREEN", stpinfo.isOnScreen, INIFILE)

            fncWriteValueString("CreateStampFormSetting", "X", stpinfo.x, INIFILE)
            fncWriteValueString("CreateStampFormSetting", "Y", stpinfo.y, INIFILE)
    End Sub


    ''' <summary>
    ''' Appends cboxText to arrValue unless it is blank after trimming or an exact, case-sensitive
    ''' match is already there. arrValue is ByRef because ReDim Preserve allocates a new array,
    ''' which the caller would not otherwise see.
    ''' </summary>
    Friend Sub AddArrayText(ByRef arrValue As String(), ByVal cboxText As String)
        Dim i As Integer
        Dim sFlag As Boolean

        ' Trimming happens before the duplicate check, so " A" and "A" count as the same entry,
        ' and only the trimmed text is stored.
        cboxText = cboxText.Trim()
        If cboxText.Trim <> "" Then
            sFlag = False

            ' A single empty element is what Split returns for an empty list. It is replaced
            ' rather than kept, so the list never starts with a blank entry.
            If UBound(arrValue) = 0 And arrValue(0) = "" Then
                arrValue(UBound(arrValue)) = cboxText
                Exit Sub
            End If

            ''２．配列に追加する文字列が重複しているか
            For i = 0 To UBound(arrValue)
                If cboxText = arrValue(i) Then
                    sFlag = True                    ''重複していたら記録して終了
                    Exit For
                End If
            Next

            '３．重複していなければ追加
            If Not sFlag Then
                ' The array grows one slot per new text, copying it each time.
                ReDim Preserve arrValue(UBound(arrValue) + 1)
                arrValue(UBound(arrValue)) = cboxText
            End If

        End If   '"" 対策

    End Sub
End Class

''' <summary>
''' The Guid sets the registry key names used in registration, and SwAddinAttribute supplies the
''' title, description and startup flag that RegisterFunction reads.
''' </summary>
<Guid("EF6D783E-C7C8-4766-BF18-ECD21D9BF8A1"), ComVisible(True)> _
<SwAddinAttribute(Description:="TorroRia description", _
  Title:="TorroRia", LoadAtStartup:=True)> _
Public Class SwAddin
    Implements SolidWorks.Interop.swpublished.SwAddin


#Region "Local Variables"
    ''' <summary>
    ''' Also passed as the hint text of the drawing menu item.
    ''' </summary>
    Public Const TOOLNAME As String = "図面捺印ツール"
    ''' <summary>
    ''' Set in ConnectToSW and released in DisconnectFromSW. SwApp exposes it to PririmexTStamp.
    ''' </summary>
    Dim WithEvents iSwApp As SldWorks
    ''' <summary>
    ''' Cookie from the host, needed for callback registration and for every AddMenuItem3 call.
    ''' </summary>
    Dim addinID As Integer


#End Region

#Region "Properties"
    Public ReadOnly Property SwApp() As SldWorks
        Get
            Return Me.iSwApp
        End Get
    End Property

#End Region

#Region "SolidWorks Registration"
    ''' <summary>
    ''' Runs at COM registration. It writes HKLM Addins\{guid} with the title and description, then
    ''' HKCU AddInsStartup\{guid} with LoadAtStartup as a DWord. Without the attribute SWattr stays
    ''' Nothing, and the NullReferenceException branch reports it. Errors are shown in a message
    ''' box, not rethrown, so registration does not fail visibly to the caller.
    ''' </summary>
    <ComRegisterFunction()> _
    Public Shared Sub RegisterFunction(ByVal t As Type)

        Dim attributes As Object() = Nothing
        Dim SWattr As SwAddinAttribute = Nothing
        attributes = System.Attribute.GetCustomAttributes(GetType(SwAddin), GetType(SwAddinAttribute))
        ' To get the description of the Addin
        If attributes.Length > 0 Then
            SWattr = CType(attributes(0), SwAddinAttribute)
        End If


        Try
            ' Creating a key under HKLM normally needs administrator rights; a denial lands in the
            ' general handler.
            Dim rk As RegistryKey = Microsoft.Win32.Registry.LocalMachine
            Dim skey As String = "SOFTWARE\SolidWorks\Addins\{" + t.GUID.ToString() + "}"
            Dim addinkey As RegistryKey = rk.CreateSubKey(skey)
            addinkey.SetValue(Nothing, 0)

            addinkey.SetValue("Description", SWattr.Description)
            addinkey.SetValue("Title", SWattr.Title)


            rk = Registry.CurrentUser
            skey = "Software\SolidWorks\AddInsStartup\{" + t.GUID.ToString() + "}"
            addinkey = rk.CreateSubKey(skey)
            addinkey.SetValue(Nothing, SWattr.LoadAtStartup, RegistryValueKind.DWord)

        Catch nl As NullReferenceException
            Console.WriteLine("There was a problem registering this dll: SWattr is null.\n " + nl.Message)
            MessageBox.Show("There was a problem registering this dll: SWattr is null.\n" + nl.Message)
        Catch e As Exception
            Console.WriteLine("There was a problem registering this dll: " + e.Message)
            MessageBox.Show("There was a problem registering this dll: " + e.Message)

        End Try


    End Sub


    ''' <summary>
    ''' Deletes the HKLM key first and the HKCU key second. DeleteSubKey throws when a key is
    ''' missing, so if the first deletion fails the second is never attempted and a message is
    ''' shown.
    ''' </summary>
    <ComUnregisterFunction()> _
    Public Shared Sub UnregisterFunction(ByVal t As Type)
        Try
            Dim rk As RegistryKey = Microsoft.Win32.Registry.LocalMachine
            Dim skey As String = "SOFTWARE\SolidWorks\Addins\{" + t.GUID.ToString() + "}"
            rk.DeleteSubKey(skey)


            rk = Registry.CurrentUser
            skey = "Software\SolidWorks\AddInsStartup\{" + t.GUID.ToString() + "}"
            rk.DeleteSubKey(skey)
        Catch nl As NullReferenceException
            Console.WriteLine("There was a problem unregistering this dll: SWattr is null.\n " + nl.Message)
            MessageBox.Show("There was a problem unregistering this dll: SWattr is null.\n" + nl.Message)
        Catch e As Exception
            Console.WriteLine("There was a problem unregistering this dll: " + e.Message)
            MessageBox.Show("There was a problem unregistering this dll: " + e.Message)
        End Try
    End Sub


#End Region

#Region "SolidWorks Addin Methods"
    ''' <summary>
    ''' Called by the host on load; returning False stops the add-in from loading. The order is:
    ''' store app and cookie, register callbacks, version gate, license check, menus.
    ''' </summary>
    Public Function ConnectToSW(ByVal ThisSW As Object, ByVal Cookie As Integer) As Boolean Implements SolidWorks.Interop.swpublished.SwAddin.ConnectToSW
        Dim subMenuCount As Integer
        Dim b As Boolean
        iSwApp = CType(ThisSW, SolidWorks.Interop.sldworks.SldWorks)
        Ckit.swApplication = CType(ThisSW, SolidWorks.Interop.sldworks.SldWorks)
        addinID = Cookie
        Dim dtLic As DateTime = MTimeCheck.DefautDate

        ' Makes this instance the target of menu callbacks, so the callback names passed to
        ' AddMenuItem3 must match its public method names.
        iSwApp.SetAddinCallbackInfo(0, Me, addinID)

        iSldWorks = iSwApp

        ' Example: RevisionNumber "32.0.0" gives Left "32" and Val 32, inside the accepted 31 to
        ' 33 range. A revision starting "34" gives 34, which is rejected and selects the more
        ' specific message below.
        G_SWVER = Val(Left(iSwApp.RevisionNumber, 2))
        If G_SWVER < 31 Or G_SWVER > 33 Then
            Dim regkey As RegistryKey = Registry.CurrentUser.OpenSubKey("Software\CKIT\BTKIT0010100SWCK2010", True)
            If regkey IsNot Nothing Then
                ' Registry value "99" holds when the rejection message was last shown. If it is
                ' missing, the default is now, so the difference is about 0 seconds and the
                ' message appears.
                dtLic = CStr(regkey.GetValue("99", Format(My.Computer.Clock.LocalTime, "yyyy'/'MM'/'dd HH':'mm':'ss")))   'ちゃんと動くように
                Dim ts As TimeSpan = CDate(Format(My.Computer.Clock.LocalTime, "yyyy'/'MM'/'dd HH':'mm':'ss")) - dtLic
                ' A rejection 0.5 to 30 seconds ago makes the load fail silently, so several load
                ' attempts in quick succession produce one message.
                If ts.TotalSeconds >= 0.5 And ts.TotalSeconds <= 30 Then
                    regkey.Close()
                    Return False
                End If
            End If
            Dim strMsg As String
            strMsg = "現在、使用中のツールはSolidWorks2025対応版です。" & vbCr & vbCr
            If G_SWVER = 34 Then
                strMsg = strMsg & "SolidWorks2026は、未対応バージョンのため、組込を中止します。"
            Else
                strMsg = strMsg & "未対応バージョンのため、組込を中止します。"
            End If
            MsgBox(strMsg, vbExclamation, "ＣＡＤ便利ツール")
            ' The key is created if missing so the rejection time can be stored for the next
            ' attempt.
            If regkey Is Nothing Then
                regkey = Microsoft.Win32.Registry.CurrentUser.CreateSubKey("Software\CKIT\BTKIT0010100SWCK2010")
            End If
            regkey.SetValue("99", Format(My.Computer.Clock.LocalTime, "yyyy'/'MM'/'dd HH':'mm':'ss"))
            regkey.Close()

            Return False
        End If
        ' The license is checked only after the version gate passes; failure aborts loading before
        ' any menu is added.
        b = LicCheck(True)
        If b = False Then Return False
        ' Registered for drawing documents only, so the stamp command appears only while a drawing
        ' is open.
        iSwApp.AddMenuItem3(swDocumentTypes_e.swDocDRAWING, addinID, "図面捺印ツール@コレクションキットR", 0, "PririmexTStamp", "", TOOLNAME, "")
        g_AddinMenuSW = 1
        ' If the shared submenu already contains the license-return item, g_AddinMenuSW is cleared
        ' and the shared items below are not added again.
        subMenuCount = iSwApp.Frame.GetSubMenuCount(swDocumentTypes_e.swDocNONE, "コレクションキットR")
        If subMenuCount > 0 Then
            Dim SubItem As Object
            Dim i As Integer
            SubItem = iSwApp.Frame.GetSubMenus(swDocumentTypes_e.swDocNONE, "コレクションキットR")
            For i = 0 To subMenuCount - 1
                If SubItem(i) = "ライセンス返却" Then
                    g_AddinMenuSW = 0
                    Exit For
                End If
            Next
        End If

        If g_AddinMenuSW = 1 Then
            ' The submenu is added first, then its license-return and remaining-period items, all
            ' for swDocNONE.
            iSwApp.AddMenuItem3(swDocumentTypes_e.swDocNONE, addinID, "@コレクションキットR", -1, "", "", "コレクションキットR", "")
            iSwApp.AddMenuItem3(swDocumentTypes_e.swDocNONE, addinID, "ライセンス返却@コレクションキットR", -1, "PririmexLHenkyaku", "", "コレクションキットR", "")
            iSwApp.AddMenuItem3(swDocumentTypes_e.swDocNONE, addinID, "残期間表示@コレクションキットR", -1, "PririmexLkcheck", "", "コレクションキットR", "")
        End If
        Return True

    End Function

    ''' <summary>
    ''' Removes only the drawing menu item. It then releases the COM reference and runs collection
    ''' and finalizers so no managed wrapper keeps the host object alive.
    ''' </summary>
    Public Function DisconnectFromSW() As Boolean Implements SolidWorks.Interop.swpublished.SwAddin.DisconnectFromSW

        iSwApp.RemoveMenu(swDocumentTypes_e.swDocDRAWING, "図面捺印ツール@コレクションキットR", "")
        Runtime.InteropServices.Marshal.ReleaseComObject(iSwApp)
        iSwApp = Nothing
        GC.Collect()
        GC.WaitForPendingFinalizers()
        'The addin _must_ call GC.Collect() here in order to retrieve all managed code pointers 
        Return True

    End Function

#End Region

#Region "UI Methods"

    ''' <summary>
    ''' Callback of the drawing menu item. The license is checked again before any document access,
    ''' and a failure ends with a message instead of opening the form.
    ''' </summary>
    Public Sub PririmexTStamp()
        Dim bRet As Boolean
        bRet = LicCheck(False)
        If bRet = False Then
            MsgBox("ライセンスの取得ができないため実行できません。", vbExclamation, "ＣＡＤ便利ツール")
            Exit Sub
        End If
        Dim swApp As SldWorks = Me.SwApp
        Dim modelDoc As ModelDoc2
        Dim drawingDoc As DrawingDoc
        Dim strSheetName As String
        Dim sheet As Sheet

        ' ActiveDoc is cast to DrawingDoc, relying on the menu item existing only for drawings.
        modelDoc = swApp.ActiveDoc
        Call modelDoc.ClearSelection2(True)
        drawingDoc = modelDoc
        sheet = drawingDoc.GetCurrentSheet
        strSheetName = sheet.GetName
        Call drawingDoc.ActivateSheet(strSheetName)        'あえて、アクティべートするのは、元図面が陰で開かれる作業があるため
        ' Lets pending window messages, including those from the sheet activation, be processed
        ' before the modal form takes over.
        Call Application.DoEvents()


        ' The form receives the host and this add-in. ShowDialog blocks until it closes, and
        ' TopMost keeps it above the host window.
        Dim frm As New CreateStampForm(swApp, Me)
        frm.StartPosition = FormStartPosition.CenterScreen          '画面中央表示
        frm.TopMost = True
        frm.ShowDialog()
    End Sub
    ''' <summary>
    ''' Callback for the remaining-period menu item; its name must match the string given to
    ''' AddMenuItem3.
    ''' </summary>
    Public Sub PririmexLkcheck()
        Call Lkcheck()
    End Sub
    ''' <summary>
    ''' Callback for the license-return menu item; renaming it would break that menu entry.
    ''' </summary>
    Public Sub PririmexLHenkyaku()
        Call Henkyaku()
    End Sub


#End Region


End Class
