' Collects the text, font, line weight, colour and position of a round seal and stamps it onto the
' active SolidWorks drawing. On load it fills the line-weight list from the document's preference
' ranges, the font list from installed fonts, and the word lists and last-used values from globals
' read out of CreateStamp.ini, where the text "ERR" marks a missing value. The stamp button
' validates the inputs, reopens a view-only drawing for editing and builds a StampPrintInfo. It
' then either hands that StampPrintInfo to CreateStampInsForm for placement on screen, or calls
' fncStamp, which draws the seal as a PNG and inserts it as a sketch picture. The close button and
' a stamp at typed coordinates both write the settings back through iniSettings.
Imports SolidWorks.Interop.sldworks
Imports SolidWorks.Interop.swconst
Imports System.Text.RegularExpressions

Public Class CreateStampForm

    ''' <summary>
    ''' Selects the message shown after fncStamp reports failure: 1 for an unsupported sheet size, 2
    ''' for a failed TIFF save.
    ''' </summary>
    Private ErrSw As Short
    Private swApp As SldWorks
    Private swAddin As SwAddin

    ''' <summary>
    ''' Accepts an optional minus sign, one to six integer digits and an optional point with up to
    ''' six decimals, so "-123.45" and "12." pass while "1234567" and "1e3" fail.
    ''' </summary>
    Const strFormat As String = "^-?[0-9]{1,6}(\.[0-9]{0,6})?$"  '整数6桁、小数点以下6桁(半角)
    ''' <summary>
    ''' Range bound applied after the pattern: 150000 fits six digits but is still rejected because
    ''' it lies outside ±100000.
    ''' </summary>
    Const MaxMinValue As Double = 100000.0

    ''' <summary>
    ''' Keeps the application and add-in so they can be passed on to CreateStampInsForm when the
    ''' stamp is placed on screen.
    ''' </summary>
    Public Sub New(swApp As SldWorks, swAddin As SwAddin)
        InitializeComponent()

        Me.swApp = swApp
        Me.swAddin = swAddin
    End Sub

    ''' <summary>
    ''' Saves the current choices without stamping; the False passed to SetCreateFormINI
    ''' distinguishes this save from the one after a stamp, which passes True. No validation runs
    ''' here, so coordinates that do not parse are stored as 0 instead of being rejected.
    ''' </summary>
    Private Sub Button2_Click(sender As System.Object, e As System.EventArgs) Handles Button2.Click
        '画面入力内容をINIに書き込み後、終了
        Dim stinfo As New StampPrintInfo
        Dim x As Double

        stinfo.strText1_1 = ComboBox1.Text
        stinfo.strText1_2 = DateTimePicker1.Text
        stinfo.strText1_3 = ComboBox2.Text
        stinfo.strText2 = ComboBox3.Text
        stinfo.strText3 = ComboBox4.Text
        stinfo.Line = ComboBox6.SelectedIndex
        stinfo.strFont = ComboBox5.Text

        stinfo.stampType = TabControl1.SelectedIndex
        stinfo.isMonoChrome = CheckBox1.Checked
        stinfo.isOnScreen = CheckBox2.Checked

        'X・Y座標
        If Double.TryParse(TextBox1.Text, x) Then
            stinfo.x = x
        Else
            stinfo.x = 0
        End If

        x = 0
        ' The second parse only confirms that TextBox2 is numeric; CDbl then converts the same
        ' text, so y gets the value TryParse produced.
        If Double.TryParse(TextBox2.Text, x) Then
            stinfo.y = CDbl(TextBox2.Text)
        Else
            stinfo.y = 0
        End If

        '画面設定
        Dim iniChk As New iniSettings
        iniChk.SetCreateFormINI(False, stinfo)

        Me.Close()
    End Sub


    '捺印設定読込関数
    Private Sub GetCreateFormINI()
        ' Reads every saved dialog setting from CreateStamp.ini in the application's directory
        ' into the shared G_INI_CREATESTAMP_* globals. CreateStampForm_Load treats "ERR" in any of
        ' them as "no saved value" and uses its own default.
        Dim sIniFile As String
        sIniFile = My.Application.Info.DirectoryPath & "\CreateStamp.ini"      'INIファイル格納場所取得
        G_INI_CREATESTAMP_LIST = fncSysIniRead("CreateStampFormSetting", "CreateStampFormList", sIniFile)
        G_INI_CREATESTAMP_COMBOTEXT1 = fncSysIniRead("CreateStampFormSetting", "ComboText1", sIniFile)
        G_INI_CREATESTAMP_COMBOTEXT2 = fncSysIniRead("CreateStampFormSetting", "ComboText2", sIniFile)
        G_INI_CREATESTAMP_COMBOTEXT3 = fncSysIniRead("CreateStampFormSetting", "ComboText3", sIniFile)
        G_INI_CREATESTAMP_COMBOTEXT4 = fncSysIniRead("CreateStampFormSetting", "ComboText4", sIniFile)
        G_INI_CREATESTAMP_FONTTEXT = fncSysIniRead("CreateStampFormSetting", "FontText", sIniFile)
        G_INI_CREATESTAMP_LINE = fncSysIniRead("CreateStampFormSetting", "SelectLine", sIniFile)
        G_INI_CREATESTAMP_TAB = fncSysIniRead("CreateStampFormSetting", "SelectTab", sIniFile)
        G_INI_CREATESTAMP_MONOCHROME = fncSysIniRead("CreateStampFormSetting", "MONOCHROME", sIniFile)
        G_INI_CREATESTAMP_X = fncSysIniRead("CreateStampFormSetting", "X", sIniFile)
        G_INI_CREATESTAMP_Y = fncSysIniRead("CreateStampFormSetting", "Y", sIniFile)
        G_INI_CREATESTAMP_ONSCREEN = fncSysIniRead("CreateStampFormSetting", "ONSCREEN", sIniFile)

    End Sub

    '画面読込
    Private Sub CreateStampForm_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        Dim line() As Double = New Double(7) {}

        ' Items are added in the same order as the array GetLineThin returns, so a SelectedIndex
        ' is also an index into that array; subSealComposition2 relies on this when it looks up
        ' stinfo.Line. This call needs an active document.
        line = GetLineThin(Ckit.swApplication)
        ComboBox6.Items.Add("細(N)" & line(0).ToString & "mm")
        ComboBox6.Items.Add("中(O)" & line(1).ToString & "mm")
        ComboBox6.Items.Add("太(K)" & line(2).ToString & "mm")
        ComboBox6.Items.Add("太(2)" & line(3).ToString & "mm")
        ComboBox6.Items.Add("太(3)" & line(4).ToString & "mm")
        ComboBox6.Items.Add("太(4)" & line(5).ToString & "mm")
        ComboBox6.Items.Add("太(5)" & line(6).ToString & "mm")
        ComboBox6.Items.Add("太(6)" & line(7).ToString & "mm")

        ' Must run before the lists and defaults below, which read the globals it fills.
        GetCreateFormINI()
        'フォント一覧取得
        Dim pfc As New System.Drawing.Text.InstalledFontCollection
        Dim ary As String()
        For Each ff As FontFamily In pfc.Families
            ' Only families with a Regular style are offered, because DrawFitText builds its Font
            ' with the default Regular style, and a family without one would fail there.
            If ff.IsStyleAvailable(FontStyle.Regular) Then
                ComboBox5.Items.Add(ff.Name)
            End If
        Next

        'リストクリア
        Me.ComboBox1.Items.Clear()
        Me.ComboBox2.Items.Clear()
        Me.ComboBox3.Items.Clear()
        Me.ComboBox4.Items.Clear()

        'スタンプ作成リスト取得
        If G_INI_CREATESTAMP_LIST <> "ERR" Then
            ' The saved list is one comma-separated string, and each entry becomes an item in all
            ' four text combos; for example "設計,検図" gives two items in each.
            ary = Split(G_INI_CREATESTAMP_LIST, ",", , vbBinaryCompare)
            Me.ComboBox1.Items.AddRange(ary)
            Me.ComboBox2.Items.AddRange(ary)
            Me.ComboBox3.Items.AddRange(ary)
            Me.ComboBox4.Items.AddRange(ary)
        End If

        'スタンプ作成ダイアログボックス初期値設定
        If Not G_INI_CREATESTAMP_COMBOTEXT1 = "ERR" Then
            Me.ComboBox1.Text = G_INI_CREATESTAMP_COMBOTEXT1
        End If

        If Not G_INI_CREATESTAMP_COMBOTEXT2 = "ERR" Then
            Me.ComboBox2.Text = G_INI_CREATESTAMP_COMBOTEXT2
        End If

        If Not G_INI_CREATESTAMP_COMBOTEXT3 = "ERR" Then
            Me.ComboBox3.Text = G_INI_CREATESTAMP_COMBOTEXT3
        End If

        If Not G_INI_CREATESTAMP_COMBOTEXT4 = "ERR" Then
            Me.ComboBox4.Text = G_INI_CREATESTAMP_COMBOTEXT4
        End If

        If Not G_INI_CREATESTAMP_FONTTEXT = "ERR" Then
            Me.ComboBox5.Text = G_INI_CREATESTAMP_FONTTEXT
        Else
            Me.ComboBox5.Text = "ＭＳ ゴシック"
        End If

        ' The saved index must lie within the eight line-weight items (0 to 7); without a saved
        ' value the second item, 中, is selected.
        If Not G_INI_CREATESTAMP_LINE = "ERR" Then
            Me.ComboBox6.SelectedIndex = Convert.ToInt16(G_INI_CREATESTAMP_LINE)
        Else
            Me.ComboBox6.SelectedIndex = 1
        End If

        If Not G_INI_CREATESTAMP_MONOCHROME = "ERR" Then
            Me.CheckBox1.Checked = Convert.ToBoolean(G_INI_CREATESTAMP_MONOCHROME)
        Else
            Me.CheckBox1.Checked = False
        End If

        ' Without saved coordinates the position defaults to 30 mm, 30 mm.
        If Not G_INI_CREATESTAMP_X = "ERR" Then
            Me.TextBox1.Text = Convert.ToDouble(G_INI_CREATESTAMP_X)
        Else
            Me.TextBox1.Text = 30
        End If

        If Not G_INI_CREATESTAMP_Y = "ERR" Then
            Me.TextBox2.Text = Convert.ToDouble(G_INI_CREATESTAMP_Y)
        Else
            Me.TextBox2.Text = 30
        End If

        If Not G_INI_CREATESTAMP_ONSCREEN = "ERR" Then
            Me.CheckBox2.Checked = Convert.ToBoolean(G_INI_CREATESTAMP_ONSCREEN)
        Else
            Me.CheckBox2.Checked = False
        End If

        ' The saved tab index picks the layout (0 three-line, 1 vertical, 2 horizontal), the same
        ' number later stored in stinfo.stampType.
        If Not G_INI_CREATESTAMP_TAB = "ERR" Then
            Me.TabControl1.SelectedIndex = Convert.ToInt16(G_INI_CREATESTAMP_TAB)
        Else
            Me.TabPage1.Select()
        End If

    End Sub


    'リスト設定ボタン押下
    Private Sub Button3_Click(sender As System.Object, e As System.EventArgs) Handles Button3.Click
        ' Shown modally, so the lists below are rebuilt only after the list form has closed, from
        ' G_INI_CREATESTAMP_LIST as it stands then.
        Dim f As New CreateStampListForm
        f.StartPosition = FormStartPosition.CenterScreen
        f.ShowDialog()

        Dim ary As String()
        'リストクリア
        Me.ComboBox1.Items.Clear()
        Me.ComboBox2.Items.Clear()
        Me.ComboBox3.Items.Clear()
        Me.ComboBox4.Items.Clear()

        'スタンプ作成リスト取得
        If G_INI_CREATESTAMP_LIST <> "ERR" Then
            ary = Split(G_INI_CREATESTAMP_LIST, ",", , vbBinaryCompare)
            Me.ComboBox1.Items.AddRange(ary)
            Me.ComboBox2.Items.AddRange(ary)
            Me.ComboBox3.Items.AddRange(ary)
            Me.ComboBox4.Items.AddRange(ary)
        End If

    End Sub

    '捺印実行ボタン
    Private Sub Button1_Click(sender As System.Object, e As System.EventArgs) Handles Button1.Click
        Dim strMSG As String
        strMSG = ""

        '入力チェック
        If fncChk(strMSG, TabControl1.SelectedIndex) = False Then
            MsgBox(strMSG, MsgBoxStyle.Critical, "図面捺印ツール")
            Exit Sub
        End If

        'アクティブドキュメントが閲覧モードの場合、編集モードで開く
        Dim swModel As ModelDoc2
        Dim strFName As String
        Dim model_err As Integer
        Dim warns As Integer

        swModel = iSldWorks.ActiveDoc

        ' A view-only drawing is closed and reopened silently as a drawing from its path,
        ' replacing swModel, so the stamp goes into a document open for editing.
        If swModel.IsOpenedViewOnly Then

            strFName = swModel.GetPathName

            iSldWorks.CloseDoc(strFName)
            swModel = iSldWorks.OpenDoc6(strFName, swDocumentTypes_e.swDocDRAWING, _
                                                    swOpenDocOptions_e.swOpenDocOptions_Silent, "", model_err, warns)
        End If

        Dim stinfo As New StampPrintInfo

        stinfo.strText1_1 = ComboBox1.Text
        stinfo.strText1_2 = DateTimePicker1.Text
        stinfo.strText1_3 = ComboBox2.Text
        stinfo.strText2 = ComboBox3.Text
        stinfo.strText3 = ComboBox4.Text
        stinfo.Line = ComboBox6.SelectedIndex
        stinfo.strFont = ComboBox5.Text

        stinfo.stampType = TabControl1.SelectedIndex
        stinfo.isMonoChrome = CheckBox1.Checked
        stinfo.isOnScreen = CheckBox2.Checked

        '画面上で指定にチェックが入っていれば画面を表示
        If CheckBox2.Checked Then
            Dim f As New CreateStampInsForm(swApp, swAddin, stinfo)
            f.TopMost = True
            f.Show()

            Me.Close()
            Exit Sub
        Else
            ' fncChk has already confirmed that both boxes parse, so CDbl succeeds here; these
            ' values are kept for the INI save, while fncStamp receives Val of the same text.
            stinfo.x = CDbl(TextBox1.Text)
            stinfo.y = CDbl(TextBox2.Text)

            If fncStamp(Val(TextBox1.Text), Val(TextBox2.Text), stinfo) = False Then
                Select Case ErrSw
                    Case 1
                        MsgBox("対応範囲外のシートサイズが設定されています。", MsgBoxStyle.Critical + MsgBoxStyle.MsgBoxSetForeground, "図面捺印ツール")
                    Case 2
                        MsgBox("保存先フォルダへのTiff保存に失敗しました。", MsgBoxStyle.Critical + MsgBoxStyle.MsgBoxSetForeground, "図面捺印ツール")
                End Select
            End If
        End If

        ' Clears the selection left by the insertion, then stores the settings with True, marking
        ' a save that follows a stamp.
        swApp.ActiveDoc.ClearSelection2(True)
        Dim iniChk As New iniSettings
        iniChk.SetCreateFormINI(True, stinfo)
    End Sub

    ''' <summary>
    ''' Returns False and builds strMsg when the text required by the selected tab is empty, or,
    ''' unless on-screen placement is checked, when X or Y does not parse. For tab 0 only the first
    ''' missing text is reported, because the checks form an ElseIf chain. Example: tab 0 with an
    ''' empty upper text and X "abc" gives the upper-text message, a line break, then the X message.
    ''' </summary>
    Private Function fncChk(ByRef strMsg As String, ByVal TabPageNum As Integer) As Boolean
        Dim bolRtn As Boolean
        Dim bolStRtn As Boolean
        Dim bolEdRtn As Boolean
        bolRtn = True

        '入力チェック
        If TabPageNum = 0 Then
            If ComboBox1.Text = "" Then
                bolRtn = False
                strMsg = "上文字に入力がありません。"
            ElseIf ComboBox2.Text = "" Then
                bolRtn = False
                strMsg = "下文字に入力がありません。"
            End If
        ElseIf TabPageNum = 1 Then
            If ComboBox3.Text = "" Then
                bolRtn = False
                strMsg = "文字(一行縦)に入力がありません。"
            End If
        ElseIf TabPageNum = 2 Then
            If ComboBox4.Text = "" Then
                bolRtn = False
                strMsg = "文字(一行横)に入力がありません。"
            End If
        End If

        If CheckBox2.Checked = False Then

            bolStRtn = False
            bolEdRtn = False
            Dim x As Double
            Dim y As Double

            bolStRtn = Double.TryParse(TextBox1.Text, x)
            bolEdRtn = Double.TryParse(TextBox2.Text, y)

            If bolStRtn = False Or bolEdRtn = False Then
                bolRtn = False
                If bolStRtn = False Then
                    If strMsg = "" Then
                        strMsg = "xが数値以外が入力されています。"
                    Else
                        strMsg = strMsg & vbCrLf & "xが数値以外が入力されています。"
                    End If
                End If
                If bolEdRtn = False Then
                    If strMsg = "" Then
                        strMsg = "yが数値以外が入力されています。"
                    Else
                        strMsg = strMsg & vbCrLf & "yが数値以外が入力されています。"
                    End If
                End If
            End If
        End If

        fncChk = bolRtn
    End Function

    ''' <summary>
    ''' Returns eight line thicknesses in millimetres, in the order of the line-weight combo, taken
    ''' from the active document's user-preference ranges 48 to 55. Only the minimum of each range
    ''' is used; it is multiplied by 1000 and rounded to two decimals, so 0.00018 becomes 0.18. The
    ''' active document must be a ModelDoc2, since its Extension is read directly.
    ''' </summary>
    Public Function GetLineThin(swApp As SldWorks) As Double()
        Dim sw線太さ() As Double = New Double(7) {}
        Dim swModelDocExt As ModelDocExtension = CType(swApp.ActiveDoc, ModelDoc2).Extension
        Dim MAX, MIN, DEF As Double

        swModelDocExt.GetUserPreferenceDoubleValueRange(48, MIN, MAX, DEF)
        sw線太さ(0) = marume(MIN * 1000, 2) '細
        swModelDocExt.GetUserPreferenceDoubleValueRange(49, MIN, MAX, DEF)
        sw線太さ(1) = marume(MIN * 1000, 2) '中
        swModelDocExt.GetUserPreferenceDoubleValueRange(50, MIN, MAX, DEF)
        sw線太さ(2) = marume(MIN * 1000, 2) '太(K)
        swModelDocExt.GetUserPreferenceDoubleValueRange(51, MIN, MAX, DEF)
        sw線太さ(3) = marume(MIN * 1000, 2) '太(2)
        swModelDocExt.GetUserPreferenceDoubleValueRange(52, MIN, MAX, DEF)
        sw線太さ(4) = marume(MIN * 1000, 2) '太(3)
        swModelDocExt.GetUserPreferenceDoubleValueRange(53, MIN, MAX, DEF)
        sw線太さ(5) = marume(MIN * 1000, 2) '太(4)
        swModelDocExt.GetUserPreferenceDoubleValueRange(54, MIN, MAX, DEF)
        sw線太さ(6) = marume(MIN * 1000, 2) '太(5)
        swModelDocExt.GetUserPreferenceDoubleValueRange(55, MIN, MAX, DEF)
        sw線太さ(7) = marume(MIN * 1000, 2) '太(6)


        GetLineThin = sw線太さ

    End Function

    Public Function marume(ByVal A As Double, ByVal I As Integer) As Double
        Dim w As Double
        w = 10 ^ I
        marume = Int(A * w + 0.5) / w
    End Function


    ''' <summary>
    ''' Stamps at (x, y) millimetres on the active drawing. When G_SWVER is above 22 and the stamp
    ''' is the vertical type, the document's raster image mode filter threshold is saved, set to
    ''' 0.00001 for the insertion and then put back, so only that layout is inserted under the
    ''' changed threshold.
    ''' </summary>
    Public Function fncStamp(x As Double, y As Double, stinfo As StampPrintInfo) As Boolean

        Dim swModel As ModelDoc2
        Dim swDrawDoc As DrawingDoc

        Dim RtnFileName(0) As String


        Dim strFName As String
        Dim strSheetname As String
        Dim pos As Integer

        Dim vExportData As ExportPdfData

        fncStamp = True
        'ドキュメント設定
        swModel = Nothing
        swModel = iSldWorks.ActiveDoc

        strFName = swModel.GetPathName

        'シート名取得
        pos = InStrRev(strFName, "\")
        ' Keeps everything after the last backslash of the path, so "dwg\A-100.SLDDRW" gives
        ' "A-100.SLDDRW".
        strSheetname = Strings.Right(strFName, strFName.Length - pos)

        'PDF設定
        swDrawDoc = swModel
        swDrawDoc.GetSheetNames()

        vExportData = iSldWorks.GetExportFileData(swExportDataFileType_e.swExportPdfData)

        Dim dblModeFilterThreshold As Double = 0

        If G_SWVER > 22 Then
            If stinfo.stampType = 1 Then '縦印のみモノクロ化しない
                dblModeFilterThreshold = swDrawDoc.Extension.GetUserPreferenceDouble(swUserPreferenceDoubleValue_e.swRasterImageModeFilterThreshold, 0)
                swDrawDoc.Extension.SetUserPreferenceDouble(swUserPreferenceDoubleValue_e.swRasterImageModeFilterThreshold, 0, 0.00001)
            End If
        End If

        Call subSealComposition2(swModel, swDrawDoc, x, y, stinfo)

        If G_SWVER > 22 Then
            If stinfo.stampType = 1 Then '縦印のみモノクロ化しない
                swDrawDoc.Extension.SetUserPreferenceDouble(swUserPreferenceDoubleValue_e.swRasterImageModeFilterThreshold, 0, dblModeFilterThreshold)
            End If
        End If

        '解放
        swModel = Nothing
        swDrawDoc = Nothing

    End Function

    ''' <summary>
    ''' Composes the seal that stinfo describes, 15 mm across, as an image, and places it on the
    ''' current sheet as a sketch picture centred at (x, y) millimetres.
    ''' </summary>
    Private Sub subSealComposition2(swModel As ModelDoc2, swDrawDoc As DrawingDoc, x As Double, y As Double, stinfo As StampPrintInfo)
        Const SEAL_MM As Double = 15        '印影の直径(mm)
        Const PX_PER_MM As Integer = 20     '画像の解像度(px/mm)
        ' The image is 15 × 20 = 300 px square.
        Dim size As Integer = SEAL_MM * PX_PER_MM
        ' Pen width in pixels is the chosen thickness in millimetres times 20; for example, 0.35
        ' mm gives 7 px.
        Dim penWidth As Single = GetLineThin(iSldWorks)(stinfo.Line) * PX_PER_MM
        Dim col As Color = If(stinfo.isMonoChrome, Color.Black, Color.Red)
        Dim c As Single = size / 2          '中心
        ' The radius leaves half the pen plus one pixel inside the bitmap so the stroke is not
        ' clipped: 150 − 3.5 − 1 = 145.5 px.
        Dim r As Single = c - penWidth / 2 - 1
        ' Fixed name in the temp folder, overwritten on each stamp and deleted after insertion.
        Dim strFile As String = IO.Path.Combine(IO.Path.GetTempPath(), "CreateStamp.png")

        Using bmp As New Bitmap(size, size), g As Graphics = Graphics.FromImage(bmp), pen As New Pen(col, penWidth), br As New SolidBrush(col)
            g.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
            g.TextRenderingHint = Drawing.Text.TextRenderingHint.AntiAlias
            g.DrawEllipse(pen, c - r, c - r, 2 * r, 2 * r)
            Select Case stinfo.stampType
                Case 0  '三行横: 上文字、日付、下文字を二本の横線で区切る
                    ' With r = 145.5, d puts the two dividers 43.65 px above and below the centre,
                    ' and w = r·√(1 − 0.09) ≈ 138.8 px is the half-chord, so each line ends on the
                    ' circle.
                    Dim d As Single = r * 0.3           '中心から横線まで
                    Dim w As Single = Math.Sqrt(r * r - d * d)
                    g.DrawLine(pen, c - w, c - d, c + w, c - d)
                    g.DrawLine(pen, c - w, c + d, c + w, c + d)
                    ' Upper and lower texts get boxes 1.2r wide, running from 0.85r out from the
                    ' centre to one pen width before the divider. The date band sits between the
                    ' dividers, inset by one pen width on every side.
                    DrawFitText(g, stinfo.strText1_1, stinfo.strFont, br, New RectangleF(c - r * 0.6, c - r * 0.85, r * 1.2, r * 0.85 - d - penWidth))
                    DrawFitText(g, stinfo.strText1_2, stinfo.strFont, br, New RectangleF(c - w + penWidth, c - d + penWidth, 2 * (w - penWidth), 2 * (d - penWidth)))
                    DrawFitText(g, stinfo.strText1_3, stinfo.strFont, br, New RectangleF(c - r * 0.6, c + d + penWidth, r * 1.2, r * 0.85 - d - penWidth))
                Case 1  '一行縦: 一文字ずつ上から下へ
                    ' Joining the characters with line feeds stacks them, so "山田" is drawn as 山
                    ' above 田, and DrawFitText sizes the font to that stack in a box twice as tall
                    ' as it is wide.
                    DrawFitText(g, String.Join(Of Char)(vbLf, stinfo.strText2), stinfo.strFont, br, New RectangleF(c - r * 0.4, c - r * 0.8, r * 0.8, r * 1.6))
                Case 2  '一行横
                    ' A single line of text in a box twice as wide as it is tall, 1.6r by 0.8r.
                    DrawFitText(g, stinfo.strText3, stinfo.strFont, br, New RectangleF(c - r * 0.8, c - r * 0.4, r * 1.6, r * 0.8))
            End Select
            ' Saved inside the Using block, so the file is written before InsertSketchPicture
            ' reads it.
            bmp.Save(strFile, Imaging.ImageFormat.Png)
        End Using

        'スケッチ画像として挿入し、左下を原点に配置(m)
        Dim swPicture As SketchPicture = swModel.SketchManager.InsertSketchPicture(strFile)
        ' The API takes metres: the corner is placed half the seal size left of and below (x, y),
        ' so x = 30 mm gives 0.0225 m and the 15 mm image is centred on the typed point. SetSize
        ' then fixes both sides at 0.015 m.
        swPicture.SetOrigin((x - SEAL_MM / 2) / 1000, (y - SEAL_MM / 2) / 1000)
        swPicture.SetSize(SEAL_MM / 1000, SEAL_MM / 1000, True)
        IO.File.Delete(strFile)
    End Sub

    ''' <summary>Draws the text centred in rc, at the largest size that fits it.</summary>
    Private Sub DrawFitText(g As Graphics, strText As String, strFont As String, br As Brush, rc As RectangleF)
        ' Measures the text at 100 px and scales the font by the smaller of the width and height
        ' ratios. For example, text measuring 200 × 120 px in an 80 × 40 box is drawn at 100 ×
        ' min(0.4, 0.33) ≈ 33 px. The centred StringFormat anchors the text at the centre of the
        ' box.
        Dim sf As New StringFormat With {.Alignment = StringAlignment.Center, .LineAlignment = StringAlignment.Center}
        Dim sz As SizeF
        Using fnt As New Font(strFont, 100, GraphicsUnit.Pixel)
            sz = g.MeasureString(strText, fnt)
        End Using
        Using fnt As New Font(strFont, 100 * Math.Min(rc.Width / sz.Width, rc.Height / sz.Height), GraphicsUnit.Pixel)
            g.DrawString(strText, fnt, br, New PointF(rc.X + rc.Width / 2, rc.Y + rc.Height / 2), sf)
        End Using
    End Sub

    ''' <summary>
    ''' Maps the current sheet to a standard A size and writes the matching value, 6 to 11 for A4,
    ''' A4 vertical, A3, A2, A1 and A0, into application integer preference 10. Returns False when
    ''' no mapping is found. A user-defined size is first matched by its millimetre dimensions
    ''' against G_INI_PUSERSIZE entries of the form "width*height,name".
    ''' </summary>
    Private Function fncGetSheetSize(ByRef SldDoc As DrawingDoc) As Boolean
        Dim bolRtn As Boolean
        Dim nType As Integer
        Dim doubleX As Double, doubleY As Double
        Dim swSheet As Sheet

        bolRtn = True

        swSheet = SldDoc.GetCurrentSheet

        nType = swSheet.GetSize(doubleX, doubleY)

        If nType = swDwgPaperSizes_e.swDwgPapersUserDefined Then

            'メートル→ミリ変換
            doubleX = doubleX * 1000
            doubleY = doubleY * 1000

            '***UserSizeのチェック処理を追加******************************************************************************

            Dim strSize As String, strName As String, j As Integer, i As Integer

            '編集サイズ設定
            strSize = Trim(Str(doubleX)) & "*" & Trim(Str(doubleY))

            '一覧よりサイズ抽出
            For j = 0 To UBound(G_INI_PUSERSIZE) - 1

                ' Entries from index 0 to UBound − 1 are compared. The first entry whose part
                ' before the comma equals strSize ends the loop even if its name is not one of the
                ' six known sizes, in which case nType stays user-defined.
                i = InStr(G_INI_PUSERSIZE(j), ",")

                If i > 0 Then
                    strName = Strings.Left(G_INI_PUSERSIZE(j), i - 1)
                Else
                    strName = ""
                End If

                'チェック
                If strSize = strName Then
                    strName = Strings.Right(G_INI_PUSERSIZE(j), Len(G_INI_PUSERSIZE(j)) - i)

                    If strName = "A0" Then
                        nType = swDwgPaperSizes_e.swDwgPaperA0size
                        Exit For
                    ElseIf strName = "A1" Then
                        nType = swDwgPaperSizes_e.swDwgPaperA1size
                        Exit For
                    ElseIf strName = "A2" Then
                        nType = swDwgPaperSizes_e.swDwgPaperA2size
                        Exit For
                    ElseIf strName = "A3" Then
                        nType = swDwgPaperSizes_e.swDwgPaperA3size
                        Exit For
                    ElseIf strName = "A4" Then
                        nType = swDwgPaperSizes_e.swDwgPaperA4size
                        Exit For
                    ElseIf strName = "A4P" Then
                        nType = swDwgPaperSizes_e.swDwgPaperA4sizeVertical
                        Exit For
                    End If
                    Exit For
                End If
            Next
            '*************************************************************************************************************

        End If

        Select Case nType
            Case swDwgPaperSizes_e.swDwgPaperA4size
                iSldWorks.SetUserPreferenceIntegerValue(10, 6)
            Case swDwgPaperSizes_e.swDwgPaperA4sizeVertical
                iSldWorks.SetUserPreferenceIntegerValue(10, 7)
            Case swDwgPaperSizes_e.swDwgPaperA3size
                iSldWorks.SetUserPreferenceIntegerValue(10, 8)
            Case swDwgPaperSizes_e.swDwgPaperA2size
                iSldWorks.SetUserPreferenceIntegerValue(10, 9)
            Case swDwgPaperSizes_e.swDwgPaperA1size
                iSldWorks.SetUserPreferenceIntegerValue(10, 10)
            Case swDwgPaperSizes_e.swDwgPaperA0size
                iSldWorks.SetUserPreferenceIntegerValue(10, 11)
            ' For any other size, the printer paper size from the sheet's page setup decides: 8
            ' and 9 are mapped, and anything else makes the function return False.
            Case Else
                Dim nSwPageSize As Integer
                Dim vSwPageSize As Object
                vSwPageSize = swSheet.PageSetup.PrinterPaperSize
                nSwPageSize = CInt(vSwPageSize)

                Select Case nSwPageSize
                    Case 8
                        iSldWorks.SetUserPreferenceIntegerValue(10, 8)
                    Case 9
                        iSldWorks.SetUserPreferenceIntegerValue(10, 6)
                    Case Else
                        bolRtn = False
                End Select
        End Select

        swSheet = Nothing
        fncGetSheetSize = bolRtn
    End Function

    ''' <summary>
    ''' Typed coordinates are not used when placing on screen, so both boxes are disabled while that
    ''' option is checked.
    ''' </summary>
    Private Sub CheckBox2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox2.CheckedChanged
        If Me.CheckBox2.Checked Then
            Me.TextBox1.Enabled = False
            Me.TextBox2.Enabled = False
        Else
            Me.TextBox1.Enabled = True
            Me.TextBox2.Enabled = True
        End If
    End Sub

    Private Sub TextBox_Validating(ByVal sender As Object, ByVal e As ComponentModel.CancelEventArgs) Handles TextBox1.Validating, TextBox2.Validating


        '入力されている場合のみチェック
        If sender.Text <> "" Then

            '正規表現チェック
            If Not System.Text.RegularExpressions.Regex.IsMatch(sender.Text, strFormat) Then
                MsgBox("入力値が不正です(桁数、非数値、全角)", MsgBoxStyle.Critical, "図面捺印ツール")
                e.Cancel = True
                Return
            End If

            '抽出判定
            If Convert.ToDouble(sender.Text) < -MaxMinValue Or
             MaxMinValue < Convert.ToDouble(sender.Text) Then
                MsgBox("入力値が不正です(桁数、非数値、全角)", MsgBoxStyle.Critical, "図面捺印ツール")
                e.Cancel = True
                Return
            End If

        End If

    End Sub

    ''' <summary>
    ''' Lets through digits, backspace, '.' and '-', and drops every other character by setting
    ''' Handled. The position and count of these characters are not checked here, so text such as
    ''' "1-2" is left to the pattern in TextBox_Validating.
    ''' </summary>
    Private Sub TextBox_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles TextBox1.KeyPress, TextBox2.KeyPress
        Dim strKeyPressChar As String

        strKeyPressChar = e.KeyChar

        'バックスペース以外の文字キーが押された場合入力可能かどうかチェック
        If e.KeyChar < "0"c OrElse "9"c < e.KeyChar Then

            If e.KeyChar <> ControlChars.Back Then
                'バックスペース以外は
                If strKeyPressChar <> "." Then
                    If strKeyPressChar <> "-" Then
                        '数値以外は弾く
                        e.Handled = True
                        Exit Sub
                    End If
                End If
            End If
        End If

    End Sub


End Class
