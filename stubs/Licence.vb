' Stand-in for the licence client and its server, which cannot be had here.
' The server always refuses: no key, setting, date or argument gets a licence from it.

Public Module LicenceClient

    ''' <summary>Asks the server for a licence. It always refuses; with showMsg the user is told so.</summary>
    Public Function LicCheck(ByVal showMsg As Boolean) As Boolean
        If showMsg Then
            MsgBox("ライセンスを取得できませんでした。", MsgBoxStyle.Exclamation, "ＣＡＤ便利ツール")
        End If
        Return False
    End Function

    ''' <summary>Shows the remaining licence period: with no licence there is none.</summary>
    Public Sub Lkcheck()
        MsgBox("ライセンスがないため、残期間はありません。", MsgBoxStyle.Exclamation, "ＣＡＤ便利ツール")
    End Sub

    ''' <summary>Returns the licence to the server: with no licence there is nothing to return.</summary>
    Public Sub Henkyaku()
        MsgBox("ライセンスがないため、返却するものはありません。", MsgBoxStyle.Exclamation, "ＣＡＤ便利ツール")
    End Sub
End Module

Public Class MTimeCheck
    ''' <summary>The date the licence client starts from before it has asked the server.</summary>
    Public Shared ReadOnly DefautDate As Date = Date.MinValue
End Class
