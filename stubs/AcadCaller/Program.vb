' Stands in for the AutoCAD-side caller, which is not in this project: it reads a symbol file
' (one symbol a line: centre x y, diameter line x1 y1 x2 y2, radius, text height, code, number,
' annotation), feeds each symbol to Form1 in CAD mode and runs the form. The shipped lists sit in
' Things\Hojo beside it.
Module Program
    <STAThread>
    Sub Main(ByVal args As String())
        Dim sLines As String() = System.IO.File.ReadAllLines(args(0))
        Dim frm As New WindowsAppJwwTateguKigou.Form1
        frm.ACADflg = True
        frm.ACAD_DataPath = AppDomain.CurrentDomain.BaseDirectory.TrimEnd("\"c, "/"c)
        frm.DnACADPath()
        frm.LineNum = sLines.Length - 1
        frm.LineBoundary()
        For i As Integer = 0 To sLines.Length - 1
            Dim v As String() = (sLines(i) & " ").Split(" "c)
            frm.DnLine(Val(v(0)), Val(v(1)), Val(v(2)), Val(v(3)), Val(v(4)), Val(v(5)), Val(v(6)), Val(v(7)), v(8), v(9), v(10), 0, i)
        Next
        System.Windows.Forms.Application.Run(frm)
    End Sub
End Module
