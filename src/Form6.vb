Public Class Form6
    ''' <summary>
    ''' 1 closes the program, 2 goes on to key entry, 0 when the window was closed.
    ''' </summary>
    Public JdgFlg As Integer

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        JdgFlg = 1
        Me.Close()
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        JdgFlg = 2
        Me.Close()
    End Sub
End Class
