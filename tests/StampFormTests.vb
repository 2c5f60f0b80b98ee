Imports System.ComponentModel
Imports System.Reflection
Imports SolidWorks.Interop.sldworks

Public Class StampFormTests
    ''' <summary>
    ''' Every ini read and write in these tests uses this one section.
    ''' </summary>
    Private Const Section As String = "CreateStampFormSetting"

    Public Sub New()
        IO.File.Delete(IniPath())
    End Sub

    Private Shared Function Saved(ByVal key As String) As String
        Return fncSysIniRead(Section, key, IniPath())
    End Function

    ''' <summary>Raises a control's event as Windows Forms does, through its On method.</summary>
    Private Shared Sub Raise(ByVal c As Control, ByVal method As String, ByVal e As EventArgs)
        ' GetMethod on Control finds the protected On method, and Invoke dispatches virtually, so
        ' the control's own handlers run; nothing else a real press does, such as validation
        ' before a click, happens.
        GetType(Control).GetMethod(method, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(c, {e})
    End Sub

    ''' <summary>Fills the stamp form and presses 捺印実行; returns the message boxes it showed.</summary>
    Private Shared Function Stamp(ByVal f As Form, ByVal tab As Integer, ByVal text As String, Optional ByVal x As String = "100", Optional ByVal line As Integer = 1,
                                  Optional ByVal mono As Boolean = False) As List(Of String)
        Ctl(Of TabControl)(f, "TabControl1").SelectedIndex = tab
        ' The text box for a tab is ComboBox(tab + 2): tab 0 fills ComboBox2, tab 1 fills
        ' ComboBox3 and tab 2 fills ComboBox4.
        Ctl(Of ComboBox)(f, "ComboBox" & (tab + 2)).Text = text
        ' line indexes the eight line widths in ComboBox6, whose default is 1, the second entry.
        Ctl(Of ComboBox)(f, "ComboBox6").SelectedIndex = line
        Ctl(Of CheckBox)(f, "CheckBox1").Checked = mono
        Ctl(Of TextBox)(f, "TextBox1").Text = x
        ' Y is always "50", so only X can be made invalid through this helper.
        Ctl(Of TextBox)(f, "TextBox2").Text = "50"
        Return Messages(Sub() Ctl(Of Button)(f, "Button1").PerformClick())
    End Function

    Private Shared Function Coloured(ByVal px As Color, ByVal col As Color) As Boolean
        ' Alpha above 128 counts as ink, and the RGB must match exactly, so blended edge pixels in
        ' other shades are ignored.
        Return px.A > 128 AndAlso px.R = col.R AndAlso px.G = col.G AndAlso px.B = col.B
    End Function

    ''' <summary>The bounds of the pixels of that colour inside the ring.</summary>
    Private Shared Function InkInside(ByVal img As Bitmap, ByVal col As Color) As Rectangle
        ' c serves as both centre coordinates, so the image is taken as square; the 0.85 c radius
        ' keeps the ring out (a 300-pixel image gives c = 150 and a limit of 127.5 pixels).
        Dim c As Integer = img.Width \ 2
        Dim xs As New List(Of Integer), ys As New List(Of Integer)
        For y As Integer = 0 To img.Height - 1
            For x As Integer = 0 To img.Width - 1
                If (x - c) ^ 2 + (y - c) ^ 2 < (c * 0.85) ^ 2 AndAlso Coloured(img.GetPixel(x, y), col) Then xs.Add(x) : ys.Add(y)
            Next
        Next
        ' An empty rectangle means no ink of that colour, which the monochrome check compares
        ' against.
        If xs.Count = 0 Then Return Rectangle.Empty
        ' The +1 makes right and bottom exclusive, so a single pixel yields a 1×1 rectangle.
        Return Rectangle.FromLTRB(xs.Min, ys.Min, xs.Max + 1, ys.Max + 1)
    End Function

    Private Shared Function RingThickness(ByVal img As Bitmap, ByVal col As Color) As Integer
        ' Counts coloured pixels in the first 60 rows of the centre column, where the ring
        ' crosses, giving its thickness in pixels; the image must be at least 60 pixels tall.
        Return Enumerable.Range(0, 60).Count(Function(y) Coloured(img.GetPixel(img.Width \ 2, y), col))
    End Function

    <Fact>
    Sub OpensWithTheDrawingsLineWidthsAndDefaults()
        Dim c = Connect()
        Using f As CreateStampForm = OpenStampForm(c.App, c.Addin)
            Dim lines As ComboBox = Ctl(Of ComboBox)(f, "ComboBox6")
            ' The widths appear in this order, and index 1 is selected when the form opens.
            Assert.Equal({"細(N)0.18mm", "中(O)0.25mm", "太(K)0.35mm", "太(2)0.5mm", "太(3)0.7mm", "太(4)1mm", "太(5)1.4mm", "太(6)2mm"}, lines.Items.Cast(Of String))
            Assert.Equal(1, lines.SelectedIndex)
            Assert.NotEmpty(Ctl(Of ComboBox)(f, "ComboBox5").Items)
            Assert.Equal("30", Ctl(Of TextBox)(f, "TextBox1").Text)
            Assert.Equal("30", Ctl(Of TextBox)(f, "TextBox2").Text)
        End Using
    End Sub

    <Fact>
    Sub CloseSavesEveryInputButTheListAndTheFormRestoresThem()
        ' The list is seeded first, so the close below must leave it as written even though the
        ' combo texts now hold other names.
        fncWriteValueString(Section, "CreateStampFormList", "佐藤,鈴木", IniPath())
        Dim c = Connect()
        Dim font As String
        Using f As CreateStampForm = OpenStampForm(c.App, c.Addin)
            Ctl(Of ComboBox)(f, "ComboBox1").Text = "検図"
            Ctl(Of ComboBox)(f, "ComboBox2").Text = "山田"
            Ctl(Of ComboBox)(f, "ComboBox3").Text = "佐藤"
            Ctl(Of ComboBox)(f, "ComboBox4").Text = "田中"
            Ctl(Of ComboBox)(f, "ComboBox5").SelectedIndex = 0
            font = Ctl(Of ComboBox)(f, "ComboBox5").Text
            Ctl(Of ComboBox)(f, "ComboBox6").SelectedIndex = 7
            Ctl(Of CheckBox)(f, "CheckBox1").Checked = True
            Ctl(Of CheckBox)(f, "CheckBox2").Checked = True
            Ctl(Of TabControl)(f, "TabControl1").SelectedIndex = 2
            ' The test expects a non-numeric X to be saved as "0".
            Ctl(Of TextBox)(f, "TextBox1").Text = "1a"
            Ctl(Of TextBox)(f, "TextBox2").Text = "45.5"
            ' Clicked without the validation that a press runs first, as if the letter got past it;
            ' the validation still refuses the close after the save.
            Messages(Sub() Raise(Ctl(Of Button)(f, "Button2"), "OnClick", EventArgs.Empty))
        End Using
        ' The close did not write the list.
        Assert.Equal("佐藤,鈴木", Saved("CreateStampFormList"))
        Assert.Equal("0", Saved("X"))

        Using f As CreateStampForm = OpenStampForm(c.App, c.Addin)
            ' The saved list becomes ComboBox1's items when the form reopens.
            Assert.Equal({"佐藤", "鈴木"}, Ctl(Of ComboBox)(f, "ComboBox1").Items.Cast(Of String))
            Assert.Equal({"検図", "山田", "佐藤", "田中", font}, {"ComboBox1", "ComboBox2", "ComboBox3", "ComboBox4", "ComboBox5"}.Select(Function(n) Ctl(Of ComboBox)(f, n).Text))
            Assert.Equal(7, Ctl(Of ComboBox)(f, "ComboBox6").SelectedIndex)
            Assert.True(Ctl(Of CheckBox)(f, "CheckBox1").Checked)
            Assert.True(Ctl(Of CheckBox)(f, "CheckBox2").Checked)
            Assert.Equal(2, Ctl(Of TabControl)(f, "TabControl1").SelectedIndex)
            Assert.Equal("0", Ctl(Of TextBox)(f, "TextBox1").Text)
            Assert.Equal("45.5", Ctl(Of TextBox)(f, "TextBox2").Text)
        End Using
    End Sub

    <Fact>
    Sub XAndYTakeOnlyNumbersThatFit()
        Dim c = Connect()
        Using f As CreateStampForm = OpenStampForm(c.App, c.Addin)
            Dim x As TextBox = Ctl(Of TextBox)(f, "TextBox1")
            ' The characters tried are digits, dot, minus, backspace (Chr(8)), a letter, a
            ' full-width digit and a space, and only the first five may pass unhandled.
            For Each ch As Char In "09.-" & Chr(8) & "a１ "
                Dim e As New KeyPressEventArgs(ch)
                Raise(x, "OnKeyPress", e)
                Assert.Equal(Not "09.-".Contains(ch) AndAlso ch <> Chr(8), e.Handled)
            Next

            ' Six digits and "1a" are refused with one message each, while "-99999.5" and an empty
            ' box pass.
            For Each text As String In {"123456", "1a", "-99999.5", ""}
                x.Text = text
                Dim e As New CancelEventArgs
                Dim msgs As List(Of String) = Messages(Sub() Raise(x, "OnValidating", e))
                Dim bad As Boolean = text = "123456" OrElse text = "1a"
                Assert.Equal(bad, e.Cancel)
                Assert.Equal(If(bad, 1, 0), msgs.Count)
                If bad Then Assert.Contains("入力値が不正です(桁数、非数値、全角)", msgs(0))
            Next

            ' Checking CheckBox2 disables both coordinate boxes, and unchecking it enables them
            ' again.
            Ctl(Of CheckBox)(f, "CheckBox2").Checked = True
            Assert.False(x.Enabled OrElse Ctl(Of TextBox)(f, "TextBox2").Enabled)
            Ctl(Of CheckBox)(f, "CheckBox2").Checked = False
            Assert.True(x.Enabled AndAlso Ctl(Of TextBox)(f, "TextBox2").Enabled)
        End Using
    End Sub

    <Fact>
    Sub StampPlacesTheThreeLineSealAndSavesItsTexts()
        Dim c = Connect()
        Using f As CreateStampForm = OpenStampForm(c.App, c.Addin)
            Ctl(Of ComboBox)(f, "ComboBox1").Text = "検図"
            ' Success shows no message, and the first stamp already saves both texts.
            Assert.Empty(Stamp(f, 0, "山田"))
            Assert.Equal("検図,山田", Saved("CreateStampFormList"))
            ' A second stamp in the same form keeps the first one's texts.
            Ctl(Of ComboBox)(f, "ComboBox1").Text = "承認"
            ' The second stamp adds 承認 but does not add 山田 a second time, giving "検図,山田,承認".
            Assert.Empty(Stamp(f, 0, "山田"))
        End Using

        Assert.Equal(2, c.App.ActiveDoc.Pictures.Count)
        Dim pic As SketchPicture = c.App.ActiveDoc.Pictures(0)
        ' The seal is 0.015 m square and centred on X = 100 and Y = 50 as millimetres, which is
        ' 0.1 and 0.05 m.
        Assert.Equal(0.015, pic.Width, 9)
        Assert.Equal(0.015, pic.Height, 9)
        Assert.Equal(0.1, pic.OriginX + pic.Width / 2, 9)
        Assert.Equal(0.05, pic.OriginY + pic.Height / 2, 9)

        Dim img As Bitmap = pic.Image
        ' These pixel positions assume the layout that also lets (150, 3) sit on the ring's top:
        ' two divider lines at rows 106 and 194.
        Assert.True(Coloured(img.GetPixel(150, 3), Color.Red))       ' the ring
        Assert.True(Coloured(img.GetPixel(40, 106), Color.Red))      ' the upper line
        Assert.True(Coloured(img.GetPixel(40, 194), Color.Red))      ' the lower line
        ' Each of the three bands, above, between and below the lines, must hold some red ink, so
        ' every line of text was drawn.
        For Each band As Rectangle In {Rectangle.FromLTRB(60, 20, 240, 104), Rectangle.FromLTRB(20, 110, 280, 190), Rectangle.FromLTRB(60, 196, 240, 280)}
            Assert.Contains(Enumerable.Range(band.Top, band.Height), Function(y) Enumerable.Range(band.Left, band.Width).Any(Function(x) Coloured(img.GetPixel(x, y), Color.Red)))
        Next

        Assert.Equal("検図,山田,承認", Saved("CreateStampFormList"))
        Assert.Equal("100", Saved("X"))
        Assert.Equal("50", Saved("Y"))
    End Sub

    <Fact>
    Sub TheSealFollowsTheLayoutColourAndLineWidth()
        Dim c = Connect()
        Using f As CreateStampForm = OpenStampForm(c.App, c.Addin)
            ' The pictures come back in stamping order: a monochrome vertical seal, then a
            ' horizontal seal at the thinnest width and one at the thickest.
            Stamp(f, 1, "佐藤", mono:=True)
            Stamp(f, 2, "田中", line:=0)
            Stamp(f, 2, "田中", line:=7)
        End Using
        Dim pics As List(Of SketchPicture) = c.App.ActiveDoc.Pictures

        Dim vertical As Rectangle = InkInside(pics(0).Image, Color.Black)
        ' Vertical text is taller than one and a half times its width, and monochrome leaves no
        ' red inside the ring.
        Assert.True(vertical.Height > vertical.Width * 1.5)
        Assert.Equal(Rectangle.Empty, InkInside(pics(0).Image, Color.Red))
        Dim horizontal As Rectangle = InkInside(pics(1).Image, Color.Red)
        Assert.True(horizontal.Width > horizontal.Height * 1.5)
        ' The 2 mm ring must be more than five times as thick as the 0.18 mm ring.
        Assert.True(RingThickness(pics(2).Image, Color.Red) > 5 * RingThickness(pics(1).Image, Color.Red))
    End Sub

    <Fact>
    Sub StampReportsEveryBadInputInOneMessageAndDoesNothing()
        Dim c = Connect()
        Using f As CreateStampForm = OpenStampForm(c.App, c.Addin)
            Ctl(Of ComboBox)(f, "ComboBox1").Text = ""
            ' Both faults arrive in one box, joined by CRLF, and the valid Y raises nothing.
            Dim msg As String = Assert.Single(Stamp(f, 0, "", x:="1a"))
            Assert.Contains("図面捺印ツール", msg)
            Assert.Contains("上文字に入力がありません。" & vbCrLf & "xが数値以外が入力されています。", msg)
            Assert.DoesNotContain("下文字", msg)
            Assert.DoesNotContain("y", msg)

            ' Once a point is to be picked on screen, X is no longer checked, so only the empty
            ' text is reported.
            Ctl(Of CheckBox)(f, "CheckBox2").Checked = True
            msg = Assert.Single(Stamp(f, 1, "", x:="1a"))
            Assert.Contains("文字(一行縦)に入力がありません。", msg)
            Assert.DoesNotContain("x", msg)
        End Using
        ' A refused stamp neither places a picture nor writes the ini file.
        Assert.Empty(c.App.ActiveDoc.Pictures)
        Assert.False(IO.File.Exists(IniPath()))
    End Sub

    <Fact>
    Sub AViewOnlyDrawingIsReopenedForEditingAndStamped()
        Dim c = Connect(viewOnly:=True)
        Dim viewOnly As ModelDoc2 = c.App.ActiveDoc
        Using f As CreateStampForm = OpenStampForm(c.App, c.Addin)
            Stamp(f, 2, "田中")
        End Using
        ' The view-only document is replaced by a new editable one at the same path, and only that
        ' one receives the seal.
        Assert.NotSame(viewOnly, c.App.ActiveDoc)
        Assert.Equal("Drawing1.SLDDRW", c.App.ActiveDoc.GetPathName())
        Assert.False(c.App.ActiveDoc.IsOpenedViewOnly())
        Assert.Single(c.App.ActiveDoc.Pictures)
        Assert.Empty(viewOnly.Pictures)
    End Sub

    <Fact>
    Sub TheVerticalLayoutPutsTheRasterThresholdBack()
        Dim c = Connect()
        Dim ext As ModelDocExtension = c.App.ActiveDoc.Extension
        ' The preference at (1, 0) is set to 0.4 beforehand, and it must hold that value again
        ' after a vertical stamp.
        ext.SetUserPreferenceDouble(1, 0, 0.4)
        Using f As CreateStampForm = OpenStampForm(c.App, c.Addin)
            Stamp(f, 1, "佐藤")
        End Using
        Assert.Equal(0.4, ext.GetUserPreferenceDouble(1, 0))
    End Sub
End Class
