Imports SolidWorks.Interop.sldworks

''' <summary>
''' Stamps the seal at the point that the user picks on the drawing, in place of X and Y.
''' </summary>
Public Class CreateStampInsForm

    Private swApp As SldWorks
    Private swAddin As SwAddin
    Private stinfo As StampPrintInfo

    Public Sub New(swApp As SldWorks, swAddin As SwAddin, stinfo As StampPrintInfo)
        InitializeComponent()

        Me.swApp = swApp
        Me.swAddin = swAddin
        Me.stinfo = stinfo
    End Sub

    ''' <summary>
    ''' Stamps at the first selection point of the active drawing (metres, saved as millimetres),
    ''' then saves the settings with the history and closes. With no point picked the user is told
    ''' to pick one, and the window stays.
    ''' </summary>
    Private Sub Button1_Click(sender As System.Object, e As System.EventArgs) Handles Button1.Click
        Dim swModel As ModelDoc2 = swApp.ActiveDoc
        Dim pt As Object = swModel.SelectionManager.GetSelectionPoint2(1, -1)

        If pt Is Nothing Then
            MsgBox("図面上で捺印位置を指定してください。", MsgBoxStyle.Exclamation, "図面捺印ツール")
            Exit Sub
        End If

        stinfo.x = pt(0) * 1000
        stinfo.y = pt(1) * 1000
        Using frm As New CreateStampForm(swApp, swAddin)
            frm.fncStamp(stinfo.x, stinfo.y, stinfo)
        End Using

        swModel.ClearSelection2(True)
        Dim iniChk As New iniSettings
        iniChk.SetCreateFormINI(True, stinfo)

        Me.Close()
    End Sub

    '閉じるボタン: 捺印せずに終了
    Private Sub Button2_Click(sender As System.Object, e As System.EventArgs) Handles Button2.Click
        Me.Close()
    End Sub
End Class
