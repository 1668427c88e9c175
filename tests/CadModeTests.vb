Imports System.IO

Public Class CadModeTests
    ''' <summary>
    ''' Form1 fed and shown as the AutoCAD-side caller does, with the lists in Things\Hojo.
    ''' </summary>
    Private Shared Function Fed(w As Work) As Form1
        ' Copies the codes, annotations and settings lists into Things\Hojo under the run folder,
        ' where the CAD-mode caller keeps them.
        Dim hojo = Path.Combine(w.Dir, "Things", "Hojo")
        Directory.CreateDirectory(hojo)
        For Each n In {"建具略号.txt", "注釈略号.txt", "DATA4.ini"}
            File.Copy(Path.Combine(w.Dir, n), Path.Combine(hojo, n))
        Next
        Dim f As New Form1 With {.ACADflg = True, .ACAD_DataPath = w.Dir}
        f.DnACADPath()
        ' The highest symbol index, as the caller passes line count minus one; here symbols 0 to
        ' 2.
        f.LineNum = 2
        f.LineBoundary()
        ' Centre, diameter line ends, radius 500, text height 200, code, number, annotation, then
        ' 0 and the symbol's index.
        f.DnLine(1000, 1000, 500, 1000, 1500, 1000, 500, 200, "AW", "1", "", 0, 0)
        f.DnLine(3000, 1000, 2500, 1000, 3500, 1000, 500, 300, "SD", "1", "FD", 0, 1)
        f.DnLine(5000, 1000, 4500, 1000, 5500, 1000, 500, 300, "AW", "1", "", 0, 2)
        f.Show()
        Return f
    End Function

    <Fact>
    Public Sub AggregateListsTheFedSymbolsWithoutALicenceDialog()
        Using w As New Work
            Dim a As New Answers
            Using a
                Dim f = Fed(w)
                f.Button1.PerformClick()
            End Using
            ' Only the result list opens: CAD mode shows no licence dialog, and the two AW 1
            ' symbols merge into one row.
            Assert.Single(a.Seen)
            Assert.Contains("AW：1 ×2|SD：1|", a.All)
        End Using
    End Sub

    ' Text from the first symbol's height 200: width 1.3 × 200 a half-width character, so "01" is
    ' 260 wide and starts 260 / 1.8 left of the centre; below puts it 260 + r / 10 under the centre.
    <Fact>
    Public Sub NumberingPlacesTextsThroughAutoCADWithTheTextTypeHidden()
        Using w As New Work
            Dim out As New StringWriter
            Dim old = Console.Out
            Dim a As New Answers(Sub(d)
                                     CType(d, Form3).RadioButton4.Checked = True
                                     Click("Button1")(d)
                                 End Sub)
            Dim f = Fed(w)
            f.RadioButton2.Checked = True
            Console.SetOut(out)
            Try
                Using a
                    ' The click is expected to end in an ArgumentException; the texts already sent
                    ' to the model space are checked below.
                    Assert.IsType(Of ArgumentException)(Record.Exception(Sub() f.Button1.PerformClick()))
                End Using
            Finally
                Console.SetOut(old)
                f.Close()
            End Try
            Dim settings = CType(a.Forms(0), Form3)
            Assert.False(settings.TextBox2.Visible)
            Assert.Equal("", settings.Label1.Text & settings.Label2.Text)
            Assert.DoesNotContain("文字種", a.All)
            ' AW is numbered before SD, so the symbols at 1000 and 5000 get 01 and 02 and SD gets
            ' its own 01: 5000 − 260 / 1.8 ≈ 4855.56, and 1000 − 310 = 690.
            Assert.Equal({"01 855.555555555556 690 200", "02 4855.55555555556 690 200", "01 2855.55555555556 690 200"},
                         out.ToString().Split({vbLf, vbCrLf}, StringSplitOptions.RemoveEmptyEntries))
        End Using
    End Sub
End Class
