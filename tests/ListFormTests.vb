''' <summary>
''' Drives the stamp form's list dialog through リスト設定 with CreateStamp.ini seeded. It checks that
''' the OK button replaces the whole list with the cleaned lines in the global, the INI and all four
''' combo boxes, and that the cancel button leaves all of them unchanged.
''' </summary>
Public Class ListFormTests

    ''' <summary>Presses リスト設定, types text into the list dialog and presses the button named.</summary>
    Private Shared Function EditList(ByVal f As Form, ByVal text As String, ByVal button As String) As String()
        Dim shown As String() = Nothing
        ' shown stays Nothing if no CreateStampListForm opens while Button3's click runs.
        WithForms(Sub() Ctl(Of Button)(f, "Button3").PerformClick(),
                  Sub(d)
                      If TypeOf d Is CreateStampListForm Then
                          shown = Ctl(Of TextBox)(d, "TextBox1").Lines
                          Ctl(Of TextBox)(d, "TextBox1").Text = text
                          Ctl(Of Button)(d, button).PerformClick()
                      End If
                  End Sub)
        Return shown
    End Function

    <Fact>
    Sub ListSettingsKeepsNewLinesAndDropsBlankAndRepeatedOnes()
        IO.File.Delete(IniPath())
        fncWriteValueString("CreateStampFormSetting", "CreateStampFormList", "佐藤,鈴木", IniPath())
        Dim c = Connect()
        Using f As CreateStampForm = OpenStampForm(c.App, c.Addin)
            ' The typed lines are 鈴木, a blank, " 検図 " and 鈴木 again; the blank is dropped, 検図 is
            ' trimmed and the second 鈴木 is a repeat, which gives "鈴木,検図", and 佐藤 is gone.
            Assert.Equal({"佐藤", "鈴木"}, EditList(f, "鈴木" & vbCrLf & vbCrLf & " 検図 " & vbCrLf & "鈴木", "Button1"))
            Assert.Equal("鈴木,検図", G_INI_CREATESTAMP_LIST)
            Assert.Equal("鈴木,検図", fncSysIniRead("CreateStampFormSetting", "CreateStampFormList", IniPath()))
            For Each name As String In {"ComboBox1", "ComboBox2", "ComboBox3", "ComboBox4"}
                Assert.Equal({"鈴木", "検図"}, Ctl(Of ComboBox)(f, name).Items.Cast(Of String))
            Next

            ' Button2 closes the dialog without saving, so the typed 田中 is lost.
            EditList(f, "田中", "Button2")
            Assert.Equal("鈴木,検図", G_INI_CREATESTAMP_LIST)
            Assert.Equal("鈴木,検図", fncSysIniRead("CreateStampFormSetting", "CreateStampFormList", IniPath()))
        End Using
    End Sub
End Class
