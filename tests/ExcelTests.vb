Imports System.IO
Imports ClosedXML.Excel

Public Class ExcelTests
    ''' <summary>
    ''' An existing workbook with one sheet of the given name and old in E5, for the tests that
    ''' write into a workbook already on disk.
    ''' </summary>
    Private Shared Function Book(w As Work, sheet As String) As String
        Dim p = Path.Combine(w.Dir, "book.xlsx")
        Using wb As New XLWorkbook
            wb.Worksheets.Add(sheet).Cell("E5").Value = "old"
            wb.SaveAs(p)
        End Using
        Return p
    End Function

    <Fact>
    Public Sub AggregateGoesIntoANewWorkbook()
        Using w As New Work(JwcModeTests.Five)
            Dim p = Path.Combine(w.Dir, "new.xlsx")
            ' Answers in order: tick CheckBox1 on the list window and close it, take Button1 (new
            ' workbook) in Form2, close the next message, give the save dialog the path.
            Run(Read(Ok), False, Check("CheckBox1"), Click("Button1"), Ok, FilePath(p))
            Using wb As New XLWorkbook(p)
                Dim ws = wb.Worksheet("建具集計")
                Assert.Equal({"記号", "番号", "注釈", "個数"}, ws.Range("A1:D1").Cells().Select(Function(c) c.GetString()))
                Assert.Equal({"AW", "1", "", "2"}, ws.Range("A2:D2").Cells().Select(Function(c) c.GetString()))
                ' AW 1, AW 2 and AW 3a fill rows 2 to 4, so SD comes fifth; D5 has a right border
                ' but E1 none, so the borders end at the table.
                Assert.Equal({"SD", "1", "FD", "1"}, ws.Range("A5:D5").Cells().Select(Function(c) c.GetString()))
                Assert.Equal(XLBorderStyleValues.Thin, ws.Cell("D5").Style.Border.RightBorder)
                Assert.Equal(XLBorderStyleValues.None, ws.Cell("E1").Style.Border.TopBorder)
                Assert.Equal(XLAlignmentHorizontalValues.Left, ws.Cell("C3").Style.Alignment.Horizontal)
                Assert.Equal(9, ws.Column("D").Width)
            End Using
        End Using
    End Sub

    ' After a cancel the save dialog comes once more; a cancel there, or a failing save, is reported.
    <Theory>
    <InlineData(Nothing, False)>
    <InlineData("new.xlsx", True)>
    <InlineData("missing/new.xlsx", False)>
    Public Sub SaveIsOfferedAgainAfterACancelAndAnUnsavedBookIsReported(second As String, saved As Boolean)
        Using w As New Work(JwcModeTests.Five)
            Dim p = If(second Is Nothing, Nothing, Path.Combine(w.Dir, second))
            ' The first save dialog is cancelled; the second gets the case's path, and the last Ok
            ' closes whatever message follows.
            Dim a = Run(Read(Ok), False, Check("CheckBox1"), Click("Button1"), Ok, FilePath(Nothing), FilePath(p), Ok)
            ' A missing folder makes the save fail, so that case leaves no file and is reported
            ' like a second cancel.
            Assert.Equal(saved, Directory.GetFiles(w.Dir, "*.xls*").Any())
            Assert.Equal(Not saved, a.All.Contains("データは保存されませんでした。"))
        End Using
    End Sub

    ' Choosing a new workbook when the dialog comes back after a cancelled open dialog.
    <Theory>
    <InlineData(False)>
    <InlineData(True)>
    Public Sub NewWorkbookCanBeChosenAfterTheOpenDialogIsCancelled(numbering As Boolean)
        Using w As New Work(JwcModeTests.Five)
            Dim p = Path.Combine(w.Dir, "new.xlsx")
            Dim steps As New List(Of Action(Of Form))
            If numbering Then steps.Add(Click("Button1"))
            ' Button2 asks for an existing workbook; cancelling its open dialog brings Form2 back,
            ' where Button1 takes a new one instead.
            steps.AddRange({Check("CheckBox1"), Click("Button2"), FilePath(Nothing), Click("Button1"), Ok, FilePath(p)})
            Run(Read(Ok), numbering, steps.ToArray())
            Assert.True(File.Exists(p))
        End Using
    End Sub

    <Fact>
    Public Sub NumberingGoesIntoTheNamedSheetOfAnExistingWorkbook()
        Using w As New Work(JwcModeTests.Five)
            Dim p = Book(w, "集計")
            ' The sheet dialog is given the sheet name and the table's top-left cell.
            Run(Read(Ok), True, Click("Button1"), Check("CheckBox1"), Click("Button2"), FilePath(p),
                Click("Button1", "TextBox1", "集計", "TextBox2", "B3"), Ok)
            Using wb As New XLWorkbook(p)
                Assert.Equal(1, wb.Worksheets.Count)
                Dim ws = wb.Worksheet("集計")
                Assert.Equal({"記号", "番号", "注釈", ""}, ws.Range("B3:E3").Cells().Select(Function(c) c.GetString()))
                ' Cells come row by row: B4 and C4, then B5 and C5.
                Assert.Equal({"AW", "1", "AW", "2"}, ws.Range("B4:C5").Cells().Select(Function(c) c.GetString()))
                ' E5 held old before the run and is now empty.
                Assert.Equal("", ws.Cell("A3").GetString() & ws.Cell("E5").GetString())
                Assert.Equal(XLBorderStyleValues.Thin, ws.Cell("D8").Style.Border.BottomBorder)
                Assert.Equal(XLBorderStyleValues.None, ws.Cell("E3").Style.Border.TopBorder)
            End Using
            ' The numbering also rewrote JWC_TEMP.TXT, which ends with the # line.
            Assert.Equal("#", w.Lines("JWC_TEMP.TXT").Last())
        End Using
    End Sub

    <Fact>
    Public Sub MissingSheetIsAddedAndATwoLetterColumnIsRead()
        Using w As New Work(JwcModeTests.Five)
            Dim p = Book(w, "集計")
            Run(Read(Ok), False, Check("CheckBox1"), Click("Button2"), FilePath(p),
                Click("Button1", "TextBox1", "一覧", "TextBox2", "AB12"), Ok)
            Using wb As New XLWorkbook(p)
                Assert.Equal("old", wb.Worksheet("集計").Cell("E5").GetString())
                Dim ws = wb.Worksheet("一覧")
                Assert.Equal({"記号", "番号", "注釈", "個数"}, ws.Range("AB12:AE12").Cells().Select(Function(c) c.GetString()))
                ' Header at row 12, then AW 1, AW 2 and AW 3a in rows 13 to 15, so SD lands at
                ' AB16.
                Assert.Equal("SD", ws.Cell("AB16").GetString())
            End Using
        End Using
    End Sub
End Class
