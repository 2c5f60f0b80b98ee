Imports Microsoft.Win32
Imports SolidWorks.Interop.sldworks

Public Class AddinTests
    ''' <summary>
    ''' Value "99" under this key holds the time of the last refusal, which decides whether the next
    ''' refusal message is shown.
    ''' </summary>
    Private Const GateKey As String = "Software\CKIT\BTKIT0010100SWCK2010"

    Public Sub New()
        ' Deleting "99" first means a refusal stored by an earlier test, less than 30 seconds old,
        ' cannot hide this test's message.
        Registry.CurrentUser.CreateSubKey(GateKey).DeleteValue("99", False)
    End Sub

    Private Shared Function Load(ByVal revision As String, ByRef app As SldWorks) As List(Of String)
        app = New SldWorks(revision)
        Dim swApp As SldWorks = app
        Dim loaded As Boolean = True
        ' loaded starts True, so Assert.False passes only when ConnectToSW really returned False.
        Dim msgs As List(Of String) = Messages(Sub() loaded = New SwAddin().ConnectToSW(swApp, 1))
        Assert.False(loaded)
        Assert.Empty(app.Menus)
        Return msgs
    End Function

    Private Shared Sub SetRefusedAgo(ByVal seconds As Integer)
        ' The quoted slashes and colons stay literal whatever the culture, so the stored text
        ' always has the form 2026/01/02 03:04:05.
        Registry.CurrentUser.OpenSubKey(GateKey, True).SetValue("99", Format(Now.AddSeconds(-seconds), "yyyy'/'MM'/'dd HH':'mm':'ss"))
    End Sub

    <Fact>
    Sub RegisterWritesTheAddinKeysAndUnregisterRemovesThem()
        Dim t As Type = GetType(SwAddin)
        Dim addinKey As String = "SOFTWARE\SolidWorks\Addins\{" & t.GUID.ToString() & "}"
        Dim startupKey As String = "Software\SolidWorks\AddInsStartup\{" & t.GUID.ToString() & "}"

        SwAddin.RegisterFunction(t)
        Using k As RegistryKey = Registry.LocalMachine.OpenSubKey(addinKey)
            Assert.Equal(0, k.GetValue(""))
            Assert.Equal("TorroRia description", k.GetValue("Description"))
            Assert.Equal("TorroRia", k.GetValue("Title"))
        End Using
        Assert.Equal(1, Registry.CurrentUser.OpenSubKey(startupKey).GetValue(""))

        SwAddin.UnregisterFunction(t)
        Assert.Null(Registry.LocalMachine.OpenSubKey(addinKey))
        Assert.Null(Registry.CurrentUser.OpenSubKey(startupKey))
        ' A second unregister, with the keys already gone, shows exactly one message box with this
        ' text.
        Assert.Contains("There was a problem unregistering this dll: ", Assert.Single(Messages(Sub() SwAddin.UnregisterFunction(t))))
    End Sub

    <Fact>
    Sub RevisionsOutside31To33AreRefusedAndTheRefusalIsStored()
        Dim app As SldWorks = Nothing
        Dim msg As String = Assert.Single(Load("30.0.0", app))
        Assert.Contains("未対応バージョンのため、組込を中止します。", msg)
        Assert.DoesNotContain("SolidWorks2026", msg)
        ' The stored time keeps only whole seconds and is written during the load, so it lies from
        ' 0 to about 1 second before Now; the range allows for that.
        Assert.InRange((Now - CDate(Registry.CurrentUser.OpenSubKey(GateKey).GetValue("99"))).TotalSeconds, -1, 2)

        ' 40 seconds is past the 30-second window, so this second refusal is shown again.
        SetRefusedAgo(40)
        Assert.Contains("SolidWorks2026は、未対応バージョンのため、組込を中止します。", Assert.Single(Load("34.0.0", app)))
    End Sub

    <Fact>
    Sub ARefusalIsNotShownAgainWithin30Seconds()
        Dim app As SldWorks = Nothing
        SetRefusedAgo(10)
        ' 10 seconds ago is inside the window, so no box is shown; 31 seconds is outside it, so
        ' exactly one is.
        Assert.Empty(Load("30.0.0", app))
        SetRefusedAgo(31)
        Assert.Single(Load("30.0.0", app))
    End Sub

    <Fact>
    Sub TheLicenceRefusalStopsTheLoadBeforeAnyMenu()
        Dim app As SldWorks = Nothing
        Assert.Contains("ライセンスを取得できませんでした。", Assert.Single(Load("33.0.0", app)))
    End Sub

    <Fact>
    Sub TheMenuCommandsRefuseWithoutALicence()
        ' Called by the callback names that ConnectToSW gives the menus, as SolidWorks calls them.
        Dim addin As SwAddin = Connect().Addin
        ' Assert.Single fails if the command shows no message box or more than one.
        Dim run As Func(Of String, String) = Function(callback) Assert.Single(Messages(Sub() CallByName(addin, callback, CallType.Method)))
        Assert.Contains("ライセンスの取得ができないため実行できません。", run("PririmexTStamp"))
        Assert.Contains("残期間", run("PririmexLkcheck"))
        Assert.Contains("返却", run("PririmexLHenkyaku"))
        ' No stamp form is left open, so the refusal comes before the form is created.
        Assert.Empty(Application.OpenForms.OfType(Of CreateStampForm))
    End Sub
End Class
