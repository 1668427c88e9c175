''' <summary>
''' Numbering settings dialog: load restores the choices kept in sFilePathD; Cancelflg starts at 1,
''' so anything but Button1 reads as a cancel.
''' </summary>
Public Class Form3
    Public Cancelflg As Integer = 1

    ''' <summary>
    ''' Restores the digits, position and start number that Form1 saved to sFilePathD.
    ''' </summary>
    Private Sub Form3_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Indexes 0, 1, 4 and 5 hold True or False, converted to Boolean on assignment; a file
        ' under six lines throws.
        Dim sLines As String() = System.IO.File.ReadAllLines(sFilePathD, System.Text.Encoding.Default)
        RadioButton1.Checked = sLines(0)
        RadioButton2.Checked = sLines(1)
        TextBox1.Text = sLines(2)
        RadioButton3.Checked = sLines(4)
        RadioButton4.Checked = sLines(5)
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Cancelflg = 0
        Me.Close()
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Cancelflg = 1
        Me.Close()
    End Sub
End Class
