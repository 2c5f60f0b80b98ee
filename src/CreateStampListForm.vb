''' <summary>
''' Edits the saved list of texts that the stamp form's text boxes offer, one text to a line.
''' </summary>
Public Class CreateStampListForm

    '画面読込
    Private Sub CreateStampListForm_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        If G_INI_CREATESTAMP_LIST <> "ERR" Then
            Me.TextBox1.Lines = Split(G_INI_CREATESTAMP_LIST, ",")
        End If
    End Sub

    ''' <summary>
    ''' Keeps the lines by the history list's rules (trimmed, blank and repeated ones dropped) and
    ''' saves them to the INI.
    ''' </summary>
    Private Sub Button1_Click(sender As System.Object, e As System.EventArgs) Handles Button1.Click
        Dim arrText As String() = {""}
        Dim iniChk As New iniSettings

        For Each strLine As String In Me.TextBox1.Lines
            iniChk.AddArrayText(arrText, strLine)
        Next
        G_INI_CREATESTAMP_LIST = Join(arrText, ",")
        fncWriteValueString("CreateStampFormSetting", "CreateStampFormList", G_INI_CREATESTAMP_LIST, My.Application.Info.DirectoryPath & "\CreateStamp.ini")

        Me.Close()
    End Sub

    'キャンセルボタン: 変更せずに終了
    Private Sub Button2_Click(sender As System.Object, e As System.EventArgs) Handles Button2.Click
        Me.Close()
    End Sub
End Class
