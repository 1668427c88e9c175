Imports System.IO
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Public Class JwcModeTests
    ' Detected in this order; the codes file lists AW before SD.
    Friend Shared ReadOnly Five As String() = {Symbol(1000, 1000, "SD", "1", "FD"), Symbol(3000, 1000, "AW", "2"),
        Symbol(5000, 1000, "AW", "1"), Symbol(7000, 1000, "AW", "3a"), Symbol(9000, 1000, "AW", "1")}

    <Fact>
    Public Sub LicenceCheckEndsTheProgramFromTheTrialDialog()
        Using w As New Work(Five)
            Dim f As New Form1
            ' The first window is the trial dialog; Button1 there ends the program, so nothing
            ' else opens and the form stays hidden.
            Dim a As New Answers(Click("Button1"))
            Using a
                f.ShowDialog()
            End Using
            Assert.Single(a.Seen)
            Assert.Contains("試用期間が終了しました。", a.All)
            Assert.False(f.Visible)
        End Using
    End Sub

    <Fact>
    Public Sub LicenceCheckAsksAgainAfterAWrongKeyAndCancelEnds()
        Using w As New Work(Five)
            Dim f As New Form1
            ' Button2 goes on to key entry, a wrong key is rejected and the key dialog opens
            ' again, where Button2 cancels.
            Dim a As New Answers(Click("Button2"), Click("Button1", "TextBox1", "WRONG"), Click("Button2"))
            Using a
                f.ShowDialog()
            End Using
            Assert.Equal(3, a.Seen.Count)
            Dim key = CType(a.Forms(2), Form7)
            Assert.Equal("ライセンスキーが異なります。", key.Label4.Text)
            Assert.Equal(Drawing.Color.Yellow, key.Label4.BackColor)
            ' The rejected key leaves DATA1.ini as a single empty line.
            Assert.Equal({""}, w.Lines("DATA1.ini"))
            Assert.False(f.Visible)
        End Using
    End Sub

    <Fact>
    Public Sub TextInFindsSymbolsAndReportsCounts()
        Using w As New Work(Five)
            Dim a = Scan(New Form1)
            ' Only the SD symbol has an annotation, so codes and numbers count 5 and annotations
            ' 1.
            Assert.Contains("①建具略号：5個", a.All)
            Assert.Contains("②建具番号：5個", a.All)
            Assert.Contains("③建具注釈：1個", a.All)
            Assert.Contains("類似図形数：5", a.All)
        End Using
    End Sub

    <Fact>
    Public Sub TextInWithoutSymbolsSaysSoAndCloses()
        ' A circle with no diameter line through it makes no symbol.
        Using w As New Work("ci 1000 1000 500")
            Dim f As New Form1
            Dim a = Scan(f)
            Assert.Contains("建具記号が選択されていません。", a.All)
            Assert.True(f.IsDisposed)
        End Using
    End Sub

    ' A line through a circle of r = 500 at (1000, 1000): midpoint within 50 on each axis, length
    ' between 900 and 1100.
    <Theory>
    <InlineData(0, 0, 1000, True)>
    <InlineData(49, -49, 1099, True)>
    <InlineData(51, 0, 1000, False)>
    <InlineData(0, 51, 1000, False)>
    <InlineData(0, 0, 1101, False)>
    <InlineData(0, 0, 899, False)>
    Public Sub SymbolNeedsMidpointNearCentreAndLengthNearDiameter(dx As Integer, dy As Integer, len As Integer, found As Boolean)
        ' Case 49, −49, 1099: the line runs from 499.5 to 1598.5 at y 951, so its midpoint (1049,
        ' 951) is 49 off each way and its length within range.
        Using w As New Work($" {1000 + dx - len / 2} {1000 + dy} {1000 + dx + len / 2} {1000 + dy}", "ci 1000 1000 500")
            Dim a = Scan(New Form1)
            Assert.Equal(found, a.All.Contains("類似図形数：1"))
        End Using
    End Sub

    ' Code and number: left of the centre within 1.2r. Annotation: right, beyond 0.9r, within 2r.
    <Theory>
    <InlineData(-400, 100, "AW", "1 0 0")>
    <InlineData(400, 100, "AW", "0 0 0")>
    <InlineData(-700, 0, "AW", "0 0 0")>
    <InlineData(-400, -300, "1", "0 1 0")>
    <InlineData(-400, -300, "A1", "0 0 0")>
    <InlineData(600, 0, "FD", "0 0 1")>
    <InlineData(400, 0, "FD", "0 0 0")>
    <InlineData(1100, 0, "FD", "0 0 0")>
    <InlineData(-400, 0, "FD", "0 0 0")>
    Public Sub TextSideAndDistanceMakeCodeNumberOrAnnotation(tx As Integer, ty As Integer, text As String, counts As String)
        ' Case −400, 100: the text is 400 left and 100 up, within 1.2 × 500 = 600 on the left, so
        ' AW counts as a code; at −700 it counts as nothing. FD at +600 is beyond 0.9 × 500 = 450
        ' and within 1000; +400 is too near and +1100 too far.
        Using w As New Work(" 500 1000 1500 1000", "ci 1000 1000 500", $"ch {1000 + tx} {1000 + ty} 1 0 ""{text}")
            Dim a = Scan(New Form1)
            Dim c = counts.Split(" "c)
            Assert.Contains($"①建具略号：{c(0)}個", a.All)
            Assert.Contains($"②建具番号：{c(1)}個", a.All)
            Assert.Contains($"③建具注釈：{c(2)}個", a.All)
        End Using
    End Sub

    <Fact>
    Public Sub AggregateGroupsByCodeOrderThenNumberWithCounts()
        Using w As New Work(Five)
            Dim a = Run(Read(Ok), False)
            ' AW comes before SD as in the codes file, numbers run 1, 2, 3a, and the two AW 1
            ' symbols merge into ×2.
            Assert.Contains("AW：1 ×2|AW：2|AW：3a|SD：1|", a.All)
        End Using
    End Sub

    ' 1, 1A and 01 share a number group but are different numbers.
    <Fact>
    Public Sub AggregateCountsEachNumberOfAGroupApart()
        Using w As New Work(Symbol(1000, 1000, "AW", "1"), Symbol(3000, 1000, "AW", "1A"), Symbol(5000, 1000, "AW", "01"), Symbol(7000, 1000, "AW", "1"))
            Dim a = Run(Read(Ok), False)
            ' The expected list keeps 1, 1A and 01 apart, in the order the symbols were met.
            Assert.Contains("|AW：1 ×2|AW：1A|AW：01|", a.All)
        End Using
    End Sub

    <Theory>
    <InlineData(False, "AW：1 ×2|AW：2|AW：3a|SD：1")>
    <InlineData(True, "AW：01|AW：02|AW：03|AW：04|SD：01")>
    Public Sub SymbolsWithAnUnknownCodeAreLeftOutOfTheList(numbering As Boolean, list As String)
        ' ZZ is not in the codes file, so the sixth symbol drops out; Button1 answers Form3 in a
        ' numbering run and the list window otherwise.
        Using w As New Work(Five.Append(Symbol(11000, 1000, "ZZ", "4")).ToArray())
            Dim a = Run(Read(Ok), numbering, Click("Button1"))
            Assert.Equal(list.Split("|"c), a.Forms.OfType(Of Form4).Single().ListBox1.Items.Cast(Of String))
        End Using
    End Sub

    <Fact>
    Public Sub NumberingSavesSettingsAndRewritesTheFile()
        Using w As New Work(Five)
            Dim f = Read(Ok)
            Dim a = Run(f, True, Click("Button1"))
            Assert.Contains("AW：01|AW：02|AW：03|AW：04|SD：01|", a.All)
            ' Settings saved after OK on the defaults: two digits, start 1, 3 in the fourth line
            ' where a cancelled run keeps the shipped 1, texts in line with the centre.
            Assert.Equal({"True", "False", "1", "3", "True", "False"}, w.Lines("DATA4.ini"))
            ' The rewritten file drops hq, the #jwc line and the symbol records, keeps the eight
            ' lines from hs to hch, repeats the layer lines, then adds one text per symbol and a
            ' closing #.
            Dim head = Work.Header.Split(vbLf(0)).Skip(1).Take(8)
            ' AW 2 at 3000 becomes 01: the four AW symbols take 01 to 04 in the order met, then SD
            ' gets 01; each text sits about 146 left of its centre at the centre's height.
            Assert.Equal(head.Concat({"lg0", "ly1", "lc2", "lt1",
                "ch 2853.65853658537 1000 1 0 ""01", "ch 4853.65853658537 1000 1 0 ""02", "ch 6853.65853658537 1000 1 0 ""03",
                "ch 8853.65853658537 1000 1 0 ""04", "ch 853.658536585366 1000 1 0 ""01", "#"}), w.Lines("JWC_TEMP.TXT"))
            Assert.True(f.IsDisposed)
        End Using
    End Sub

    <Fact>
    Public Sub NumberingInThreeDigitsBelowWithAnOutOfRangeTextType()
        Using w As New Work(Symbol(1000, 1000, "AW", "1"), Symbol(3000, 1000, "AW", "1"))
            Dim a = Run(Read(Ok), True, Sub(d)
                                            CType(d, Form3).RadioButton2.Checked = True
                                            CType(d, Form3).RadioButton4.Checked = True
                                            Click("Button1", "TextBox1", "8", "TextBox2", "11")(d)
                                        End Sub)
            ' The text type 11 is reported as out of range, and the file's cn line becomes cn0.
            Assert.Contains("文字種は現在の設定とします。", a.All)
            Assert.Equal({"False", "True", "8", "11", "False", "True"}, w.Lines("DATA4.ini"))
            Dim lines = w.Lines("JWC_TEMP.TXT")
            ' Index 5 is the cn line, since the rewritten file starts at hs.
            Assert.Equal("cn0", lines(5))
            ' Three digits start at 8; below moves the texts from y 1000 down to 650, each about
            ' 219 left of its centre.
            Assert.Equal({"ch 780.487804878049 650 1 0 ""008", "ch 2780.48780487805 650 1 0 ""009", "#"}, lines.Skip(lines.Length - 3))
        End Using
    End Sub

    <Fact>
    Public Sub NumberingKeepsATwoDigitTextTypeOfTheFile()
        Using w As New Work
            File.WriteAllText(Path.Combine(w.Dir, "JWC_TEMP.TXT"), Work.Header.Replace("cn3", "cn10") & Symbol(1000, 1000, "AW", "1") & vbLf)
            Dim a = Run(Read(Ok), True, Click("Button1"))
            Assert.DoesNotContain("文字種は現在の設定とします。", a.All)
            Dim lines = w.Lines("JWC_TEMP.TXT")
            ' The two-digit cn10 is kept, and its single text sits about 488 left of the centre
            ' instead of 146 under cn3.
            Assert.Equal("cn10", lines(5))
            Assert.Equal("ch 512.195121951219 1000 1 0 ""01", lines(lines.Length - 2))
        End Using
    End Sub

    <Fact>
    Public Sub NumberingCancelledInSettingsClosesWithoutWriting()
        Using w As New Work(Five)
            Dim before = w.Lines("JWC_TEMP.TXT")
            Dim f = Read(Ok)
            Run(f, True, Click("Button2"))
            ' Cancel in Form3 leaves JWC_TEMP.TXT and the shipped DATA4.ini unchanged and still
            ' disposes the form.
            Assert.Equal(before, w.Lines("JWC_TEMP.TXT"))
            Assert.Equal({"True", "False", "1", "1", "True", "False"}, w.Lines("DATA4.ini"))
            Assert.True(f.IsDisposed)
        End Using
    End Sub

    <Fact>
    Public Sub CancelClosesTheProgram()
        Using w As New Work(Five)
            Dim f = Read(Ok)
            Invoke(f, "Button2_Click")
            Assert.True(f.IsDisposed)
        End Using
    End Sub

    <Fact>
    Public Sub LayerSepSplitsTheSixteenGroupScales()
        Dim s = New Form1().LayerSep("hs 1 2 3 4 5 6 7 8 9 10 11 12 13 14 15 16")
        Assert.Equal(16, s.Length)
        ' All sixteen values come back; the first lacks the hs prefix.
        Assert.Equal(Enumerable.Range(1, 16).Select(Function(i) CDbl(i)), s.Select(Function(x) Val(x)))
        Assert.Equal("1", s(0))
    End Sub
End Class
