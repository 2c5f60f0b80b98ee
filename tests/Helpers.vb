Imports System.Reflection
Imports SolidWorks.Interop.sldworks

' The code keeps global state (modules, CreateStamp.ini, the registry) and opens forms.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>What the tests share: the add-in connected to the stand-in SolidWorks, the INI, and the forms' message boxes.</summary>
Module Helpers

    ''' <summary>CreateStamp.ini, where the code writes it.</summary>
    Function IniPath() As String
        Dim myProject As Type = GetType(SwAddin).Assembly.GetType("TorroRia.My.MyProject")
        Dim app As Object = myProject.GetProperty("Application", BindingFlags.NonPublic Or BindingFlags.Static).GetValue(Nothing)
        Return app.Info.DirectoryPath & "\CreateStamp.ini"
    End Function

    ''' <summary>
    ''' SolidWorks 32 with a drawing open, and the add-in connected to it as SolidWorks connects it;
    ''' the licence stand-in refuses once the add-in's globals are set.
    ''' </summary>
    Function Connect(Optional ByVal viewOnly As Boolean = False) As (App As SldWorks, Addin As SwAddin)
        Dim app As New SldWorks("32.0.0")
        app.OpenDoc6("Drawing1.SLDDRW", 3, If(viewOnly, 4, 1), "", 0, 0)
        Dim addin As New SwAddin
        Messages(Sub() addin.ConnectToSW(app, 1))
        Return (app, addin)
    End Function

    ''' <summary>Runs act while a timer hands each form that opens to onForm.</summary>
    Sub WithForms(ByVal act As Action, ByVal onForm As Action(Of Form))
        Dim before As List(Of Form) = Application.OpenForms.Cast(Of Form).ToList()
        Using t As New Timer With {.Interval = 50}
            AddHandler t.Tick, Sub()
                                   For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
                                       If Not before.Contains(f) AndAlso f.Visible Then before.Add(f) : onForm(f)
                                   Next
                               End Sub
            t.Start()
            act()
        End Using
    End Sub

    ''' <summary>Runs act, closing each message box that it shows; returns what the boxes said.</summary>
    Function Messages(ByVal act As Action) As List(Of String)
        Dim texts As New List(Of String)
        WithForms(act, Sub(f)
                           If f.GetType().Name = "MessageBoxForm" Then texts.Add(f.Text & ": " & MessageText(f)) : f.Close()
                       End Sub)
        Return texts
    End Function

    ''' <summary>Mono's message box draws its message itself, from a string field of the form.</summary>
    Private Function MessageText(ByVal f As Form) As String
        Return String.Join(" ", f.GetType().GetFields(BindingFlags.NonPublic Or BindingFlags.Instance) _
                                 .Where(Function(fi) fi.FieldType Is GetType(String)).Select(Function(fi) fi.GetValue(f)))
    End Function

    Function Ctl(Of T As Control)(ByVal f As Form, ByVal name As String) As T
        Return CType(f.Controls.Find(name, True)(0), T)
    End Function

    ''' <summary>Opens the stamp form on the drawing, as PririmexTStamp does behind the licence check.</summary>
    Function OpenStampForm(ByVal app As SldWorks, ByVal addin As SwAddin) As CreateStampForm
        Dim frm As New CreateStampForm(app, addin)
        frm.Show()
        Application.DoEvents()
        Return frm
    End Function
End Module
