Imports SolidWorks.Interop.sldworks

Public Class PlacementTests

    Public Sub New()
        ' xUnit builds a new instance for each test, so deleting the ini file here means no test
        ' starts with settings saved by an earlier one.
        IO.File.Delete(IniPath())
    End Sub

    ''' <summary>一行横 with 田中 and 画面上で指定, then 捺印実行: returns the placement window that opens.</summary>
    Private Shared Function OpenPlacement(ByVal app As SldWorks, ByVal addin As SwAddin) As CreateStampInsForm
        Dim f As CreateStampForm = OpenStampForm(app, addin)
        ' Tab index 2 pairs with ComboBox4, following the tab-plus-two numbering that the Stamp
        ' helper in StampFormTests also uses.
        Ctl(Of TabControl)(f, "TabControl1").SelectedIndex = 2
        Ctl(Of ComboBox)(f, "ComboBox4").Text = "田中"
        Ctl(Of CheckBox)(f, "CheckBox2").Checked = True
        Ctl(Of Button)(f, "Button1").PerformClick()
        ' With CheckBox2 checked, pressing the button closes the stamp form and hands over to
        ' exactly one placement window, which must be top-most and modeless so the drawing stays
        ' usable for picking.
        Assert.True(f.IsDisposed)
        Dim ins As CreateStampInsForm = Assert.Single(Application.OpenForms.OfType(Of CreateStampInsForm))
        Assert.True(ins.TopMost)
        Assert.False(ins.Modal)
        Return ins
    End Function

    <Fact>
    Sub StampLandsOnThePickedPoint()
        Dim c = Connect()
        Dim ins As CreateStampInsForm = OpenPlacement(c.App, c.Addin)
        Dim doc As ModelDoc2 = c.App.ActiveDoc
        ' The pick is in metres, and the picture's centre must land on it to nine decimals.
        doc.SelectionManager.Pick(0.2, 0.1)
        Ctl(Of Button)(ins, "Button1").PerformClick()

        Dim pic As SketchPicture = Assert.Single(doc.Pictures)
        Assert.Equal(0.2, pic.OriginX + pic.Width / 2, 9)
        Assert.Equal(0.1, pic.OriginY + pic.Height / 2, 9)
        ' After placing, no selection point is left, so a later stamp cannot reuse this pick.
        Assert.Null(doc.SelectionManager.GetSelectionPoint2(1, -1))
        Dim ini As String = IniPath()
        ' The saved coordinates are the pick in millimetres: 0.2 m gives "200" and 0.1 m gives
        ' "100".
        Assert.Equal("200", fncSysIniRead("CreateStampFormSetting", "X", ini))
        Assert.Equal("100", fncSysIniRead("CreateStampFormSetting", "Y", ini))
        Assert.Contains("田中", fncSysIniRead("CreateStampFormSetting", "CreateStampFormList", ini).Split(","c))
        Assert.True(ins.IsDisposed)
    End Sub

    <Fact>
    Sub StampWithNothingPickedAsksForThePoint()
        Dim c = Connect()
        Using ins As CreateStampInsForm = OpenPlacement(c.App, c.Addin)
            ' Messages collects every message box the click raises, and exactly one is expected.
            Dim msg As String = Assert.Single(Messages(Sub() Ctl(Of Button)(ins, "Button1").PerformClick()))
            Assert.Contains("図面上で捺印位置を指定してください。", msg)
            Assert.Empty(c.App.ActiveDoc.Pictures)
            ' The window stays open so the user can pick a point and press again.
            Assert.True(ins.Visible)
        End Using
    End Sub
End Class
