''' <summary>
''' Two-button dialog read after it closes: JdgFlg stays 0 unless Button1 sets 1, so closing the
''' window equals cancel.
''' </summary>
Public Class Form7
    ''' <summary>
    ''' 1 after OK, 0 after cancel.
    ''' </summary>
    Public JdgFlg As Integer

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        JdgFlg = 1
        Me.Close()
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        JdgFlg = 0
        Me.Close()
    End Sub
End Class
