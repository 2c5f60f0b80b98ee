''' <summary>
''' Tests the INI reader and writer on a temporary file, and the history that iniSettings saves to
''' CreateStamp.ini; the constructor deletes both files so each test starts with none.
''' </summary>
Public Class IniTests
    Private ReadOnly file As String = IO.Path.Combine(IO.Path.GetTempPath(), "IniTests.ini")

    Public Sub New()
        IO.File.Delete(file)
        IO.File.Delete(IniPath())
    End Sub

    <Fact>
    Sub ReadGivesErrForAMissingFileSectionOrKey()
        Assert.Equal("ERR", fncSysIniRead("S", "K", file))
        fncWriteValueString("S", "K", "検図", file)
        Assert.Equal("ERR", fncSysIniRead("T", "K", file))
        Assert.Equal("ERR", fncSysIniRead("S", "L", file))
        Assert.Equal("検図", fncSysIniRead("S", "K", file))
    End Sub

    <Fact>
    Sub WriteReplacesTheKeyInItsOwnSection()
        fncWriteValueString("A", "K", "1", file)
        fncWriteValueString("B", "K", "2", file)
        fncWriteValueString("A", "L", "3", file)
        fncWriteValueString("A", "K", "山田", file)
        Assert.Equal("山田", fncSysIniRead("A", "K", file))
        Assert.Equal("2", fncSysIniRead("B", "K", file))
        Assert.Equal("3", fncSysIniRead("A", "L", file))
        ' L=3 goes in after K under [A] and before [B], because the writer inserts after the last
        ' nonblank line of its section; replacing K keeps K in its own line.
        Assert.Equal({"[A]", "K=山田", "L=3", "[B]", "K=2"}, IO.File.ReadAllLines(file))
    End Sub

    <Fact>
    Sub TheHistoryTakesNewTrimmedTextsButNotTheDate()
        G_INI_CREATESTAMP_LIST = "ERR"
        Dim st As New StampPrintInfo With {.strText1_1 = " 検図 ", .strText1_2 = "2026/12/14", .strText1_3 = "山田",
                                          .strText2 = " ", .strText3 = "検図", .strFont = "", .x = 1.5}
        Dim ini As New iniSettings
        ini.SetCreateFormINI(True, st)
        ' " 検図 " is trimmed, the date is dropped, " " is blank and is dropped, and strText3 "検図"
        ' is a repeat; the list "ERR" counts as empty.
        Assert.Equal("検図,山田", fncSysIniRead("CreateStampFormSetting", "CreateStampFormList", IniPath()))

        G_INI_CREATESTAMP_LIST = "佐藤"
        st.strText3 = "田中"
        ini.SetCreateFormINI(False, st)
        Assert.Equal("検図,山田", fncSysIniRead("CreateStampFormSetting", "CreateStampFormList", IniPath()))
        ini.SetCreateFormINI(True, st)
        ' With True, the list starts from the global "佐藤" and adds each new text in order: 検図, 山田,
        ' then 田中.
        Assert.Equal("佐藤,検図,山田,田中", fncSysIniRead("CreateStampFormSetting", "CreateStampFormList", IniPath()))
        Assert.Equal("1.5", fncSysIniRead("CreateStampFormSetting", "X", IniPath()))
    End Sub
End Class
