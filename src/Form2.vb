Public Class Form2
    Dim iFlg As Integer

    ''' <summary>
    ''' 1 for a new workbook, 2 for an existing one, 0 when the dialog closed without a choice.
    ''' </summary>
    Sub GetFlg(ByRef flg As Integer)
        flg = iFlg
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        iFlg = 1
        Me.Close()
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        iFlg = 2
        Me.Close()
    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        iFlg = 0
        Me.Close()
    End Sub
End Class
