' Example host: does SolidWorks's part, and regasm's, for the add-in, with the stand-in SolidWorks in stubs/.
'   /register, /unregister   register or unregister the add-in, as regasm does
'   [revision]               start SolidWorks at that revision ("32.0.0" when none is given) with a
'                            drawing open, load the add-in, and print whether it loaded and its menus
Imports SolidWorks.Interop.sldworks
Imports SolidWorks.Interop.swconst
Imports TorroRia

Module Program
    <STAThread>
    Sub Main(ByVal args As String())
        Dim arg As String = If(args.Length > 0, args(0), "32.0.0")

        If arg = "/register" Then
            SwAddin.RegisterFunction(GetType(SwAddin))
        ElseIf arg = "/unregister" Then
            SwAddin.UnregisterFunction(GetType(SwAddin))
        Else
            Dim swApp As New SldWorks(arg)
            swApp.OpenDoc6("Drawing1.SLDDRW", swDocumentTypes_e.swDocDRAWING, swOpenDocOptions_e.swOpenDocOptions_Silent, "", 0, 0)
            Dim addin As New SwAddin
            Console.WriteLine("SolidWorks " & arg & ": add-in loaded: " & addin.ConnectToSW(swApp, 1))
            For Each m In swApp.Menus
                Console.WriteLine("menu: " & m.Item & If(m.Callback = "", "", " -> " & m.Callback))
            Next
        End If
    End Sub
End Module
