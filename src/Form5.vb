''' <summary>
''' Confirm dialog: Cancelflg starts at 1, so only Button1 gives 0 and closing the window counts as
''' cancel.
''' </summary>
Public Class Form5
    Public Cancelflg As Integer = 1

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Cancelflg = 0
        Me.Close()
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Cancelflg = 1
        Me.Close()
    End Sub
End Class
