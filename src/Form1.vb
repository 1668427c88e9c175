Option Compare Text
Imports System.IO
Imports ClassLibraryThings
Public Class Form1
    ''' <summary>
    ''' Compared with 0 in Form1_Load and TextOut: False selects the file path with the licence
    ''' check and sArrayJ output, True selects the AutoCAD path.
    ''' </summary>
    Public Property ACADflg As Boolean
    Public Property ACAD_DataPath As String
    ''' <summary>
    ''' Highest index LineBoundary gives stKigou, so DnLine may fill slots 0 to LineNum.
    ''' </summary>
    Public Property LineNum As Integer
    Public MyCal As New ClassLibraryThings.Calculation2D
    '追加
    Private Lngth As Single
    Dim stLine() As Line
    Dim stCircle() As CIRCLE
    Dim stMoji() As MOJI
    Dim stKigou() As KIGOU
    ''' <summary>
    ''' Text-to-drawing scale factor. TextIn sets it to 1 divided by the hs value chosen by the lg
    ''' setting (1/100 with the default hs line), AutoCAD mode sets it to 1, and TextOut divides
    ''' text widths and heights by it.
    ''' </summary>
    Dim iScale As Double
    ''' <summary>
    ''' Ten text widths from the hcw line (and heights from hch below); text type n, from 1 to 10,
    ''' uses index n-1 in TextOprtn.
    ''' </summary>
    Dim sCW(9) As String
    Dim sCH(9) As String
    ''' <summary>
    ''' Sixteen scale values from the hs line, indexed 0 to 15 by the lg setting (digits 0–9 or
    ''' letters a–f).
    ''' </summary>
    Dim iLyrNm(15) As Double
    Dim sLayerG As String
    Dim sLayerY As String
    ''' <summary>
    ''' Layer and line-type values that TextOut writes back; Button1 copies them unchanged from the
    ''' values TextIn read.
    ''' </summary>
    Dim sCngLayerG As String
    Dim sCngLayerY As String
    Dim iLnType As Integer
    Dim iCngLnType As Integer
    Dim iTxtType As Integer
    ''' <summary>
    ''' Text type chosen in Form3, from 1 to 10, or 0 to keep the file's iTxtType.
    ''' </summary>
    Dim iCngTxtType As Integer
    Dim siTxtTypeH As Single
    Dim siTxtTypeW As Single
    Dim iCngScale As Double
    ''' <summary>
    ''' Write mode: KetaNum is 2 or 3 digits for new numbers, StartNum is the first number given to
    ''' each code.
    ''' </summary>
    Dim KetaNum As Integer
    Dim StartNum As Integer
    ''' <summary>
    ''' One display line per listed group, shown in Form4.
    ''' </summary>
    Dim sListPnt() As String
    Dim FileName As String
    ''' <summary>
    ''' Counts published by TextIn: symbols found, code texts assigned and number texts assigned.
    ''' </summary>
    Dim KigoNum As Integer
    Dim CoodNum As Integer
    Dim NumberNum As Integer
    Dim sTextH As Single
    ''' <summary>
    ''' Dialogs are created once with the form and reused; Button1 reads their fields after each
    ''' ShowDialog, so values from an earlier showing stay until the user changes them.
    ''' </summary>
    Dim frmDialog2 As New Form2
    Dim frmDialog3 As New Form3
    Dim frmDialog4 As New Form4
    Dim frmDialog5 As New Form5
    Dim frmDialog6 As New Form6
    Dim frmDialog7 As New Form7

    Sub DnACADPath()
        ' These paths must be set before Button1_Click, which reads the code and annotation lists
        ' and writes the Form3 settings file.
        sFilePathC = ACAD_DataPath & "\Things\Hojo\建具略号.txt"
        sFilePathA = ACAD_DataPath & "\Things\Hojo\注釈略号.txt"
        sFilePathD = ACAD_DataPath & "\Things\Hojo\DATA4.ini"
    End Sub

    Sub LineBoundary()
        ' Gives stKigou LineNum+1 blank entries for DnLine to fill by index; calling this again
        ' discards the entries written so far.
        ReDim stKigou(LineNum)
    End Sub

    ''' <summary>
    ''' Stores one symbol: centre (X0,Y0), diameter segment (X1,Y1)-(X2,Y2), radius, text height,
    ''' code, number and annotation text. i must lie within 0..LineNum after LineBoundary, or the
    ''' assignment throws IndexOutOfRangeException.
    ''' </summary>
    Sub DnLine(ByVal X0 As Double, ByVal Y0 As Double, ByVal X1 As Double, ByVal Y1 As Double, ByVal X2 As Double, ByVal Y2 As Double, ByVal R As Single, ByVal hgt As Single, ByVal str1 As String, ByVal str2 As String, ByVal str3 As String, ByVal Num As Integer, ByVal i As Integer)
        stKigou(i).Axis.ptX = X0
        stKigou(i).Axis.ptY = Y0
        stKigou(i).MidLine.StPoint.ptX = X1
        stKigou(i).MidLine.StPoint.ptY = Y1
        stKigou(i).MidLine.EnPoint.ptX = X2
        stKigou(i).MidLine.EnPoint.ptY = Y2
        stKigou(i).CircleR = R
        stKigou(i).Height = hgt
        stKigou(i).Code = str1
        stKigou(i).Number = str2
        stKigou(i).Annot = str3
        stKigou(i).DplNum = Num
    End Sub

    ''' <summary>
    ''' Splits a settings line such as the hs line into 16 values. The search starts at index 2 to
    ''' skip the two-letter tag, then finds 15 more spaces, and each value is the text between two
    ''' spaces; the last one runs to the end and keeps its leading space, which Val ignores. The
    ''' line needs at least 16 spaces after the tag; with fewer, IndexOf returns -1 and the
    ''' Substring positions come out wrong.
    ''' </summary>
    Function LayerSep(ByVal sLayerScale As String) As String()
        Dim iLyr(15) As Integer
        Dim sLyr(15) As String
        Dim m As Integer
        iLyr(0) = sLayerScale.IndexOf(" ", 2)
        For m = 1 To 15
            iLyr(m) = sLayerScale.IndexOf(" ", iLyr(m - 1) + 1)
        Next m
        For m = 0 To 14
            sLyr(m) = sLayerScale.Substring(iLyr(m) + 1, iLyr(m + 1) - iLyr(m) - 1)
        Next m
        sLyr(15) = sLayerScale.Substring(iLyr(15))
        LayerSep = sLyr
    End Function

    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim i As Integer
        Dim A As Integer
        Dim sWord1 As String
        Dim sWord2 As String
        Dim sWord3(2) As String

        If ACADflg = 0 Then
            ' The full licence key and the key that restarts the trial; both are compared with the
            ' first line of the licence file and with what the user types into Form7.
            sWord1 = "LICENSE_KEY_PLACEHOLDER"
            sWord2 = "TRIAL_KEY_PLACEHOLDER"
            Dim A1 As Single
            sArrayL = System.IO.File.ReadAllLines(sFilePathL, System.Text.Encoding.Default)
            ' Keeps only the first line. An empty file still yields one element, Nothing, which VB
            ' compares as equal to an empty string.
            ReDim Preserve sArrayL(0)
            Dim iChk As Integer
            iChk = 0
            ' A stored full key skips the date check entirely.
            If sArrayL(0) = sWord1 Then
                iChk = 1
            Else
                ' Trial length in days; an A above it opens the expiry dialog.
                A1 = 14
                ' IntputDate returns the stored year, month and day as text, "0","0","0" when no
                ' date is stored, or "1","1","1" when all three marker files carry their marker.
                Dim msg1 As String() = IntputDate()
                Dim s As String
                i = 0
                For Each s In msg1
                    sWord3(i) = s
                    i = i + 1
                Next
                ' A missing date counts as 1000 days, so it always exceeds the limit. CDbl of
                ' Nothing is 0, so a licence line that carries only its own marker also lands
                ' here.
                If CDbl(sWord3(0)) = 0 Or CDbl(sWord3(1)) = 0 Or CDbl(sWord3(2)) = 0 Then
                    A = 1000
                ElseIf CDbl(sWord3(0)) = 1 And CDbl(sWord3(1)) = 1 And CDbl(sWord3(2)) = 1 Then
                    A = 0
                    MessageBox.Show("建具略号として認識される文字は、当該フォルダー内の「建具略号.txt」に" & vbCrLf &
                        "あらかじめ標準略号として登録されている文字セットのみになります。" & vbCrLf &
                        "新たに追加、または変更する場合はこのテキストファイルを編集してください。", "利用方法")
                Else
                    ' A stored month or day outside the calendar makes this constructor throw
                    ' ArgumentOutOfRangeException. Example: a date stored 20 days ago gives A =
                    ' 20, which is above 14, so Form6 opens.
                    Dim CompareDate As New DateTime(CInt(sWord3(0)), CInt(sWord3(1)), CInt(sWord3(2)))
                    A = (Today - CompareDate).TotalDays
                End If
                If A > A1 Then
                    ' Form6 JdgFlg 1 quits, 2 asks for a key, and any other value quits.
                    frmDialog6.ShowDialog()
                    If frmDialog6.JdgFlg = 1 Then
                        Call Purge()
                        Me.Close()
                        Exit Sub
                    ElseIf frmDialog6.JdgFlg = 2 Then
                        frmDialog7.ShowDialog()
                        If frmDialog7.JdgFlg = 1 Then
                            iChk = 0
                            ' The full key is saved as the licence line, so later launches skip
                            ' the check. The trial key instead records today as a new start
                            ' through OutputDate.
                            If frmDialog7.TextBox1.Text = sWord1 Then
                                MessageBox.Show("ライセンスが登録されました。", "認証完了")
                                iChk = 1
                                ReDim sArrayL(0)
                                sArrayL(0) = sWord1
                                System.IO.File.WriteAllLines(sFilePathL, sArrayL, System.Text.Encoding.Default)

                            ElseIf frmDialog7.TextBox1.Text = sWord2 Then
                                Call OutputDate()
                                iChk = 1
                            End If
                            ' Keeps asking while no key has matched. Each wrong entry overwrites
                            ' the licence line with an empty line, so the next launch finds no
                            ' stored date and counts as expired.
                            While iChk = 0
                                frmDialog7.Label4.Text = "ライセンスキーが異なります。"
                                frmDialog7.TextBox1.Text = ""
                                frmDialog7.Label4.BackColor = System.Drawing.Color.Yellow
                                frmDialog7.ShowDialog()
                                If frmDialog7.TextBox1.Text = sWord1 Then
                                    MessageBox.Show("ライセンスが登録されました。", "認証完了")
                                    ReDim sArrayL(0)
                                    sArrayL(0) = frmDialog7.TextBox1.Text
                                    System.IO.File.WriteAllLines(sFilePathL, sArrayL, System.Text.Encoding.Default)
                                    iChk = 1
                                    Exit While
                                ElseIf frmDialog7.TextBox1.Text = sWord2 Then
                                    Call OutputDate()
                                    iChk = 1
                                    Exit While
                                Else
                                    ReDim sArrayL(0)
                                    sArrayL(0) = ""
                                    System.IO.File.WriteAllLines(sFilePathL, sArrayL, System.Text.Encoding.Default)
                                End If
                                ' A JdgFlg of 0 from Form7 ends the retries with iChk still 0, and
                                ' the check below then closes the form.
                                If frmDialog7.JdgFlg = 0 Then Exit While
                            End While
                        End If
                    Else
                        Call Purge()
                        Me.Close()
                        Exit Sub
                    End If
                    If iChk = 0 Then
                        Call Purge()
                        Me.Close()
                        Exit Sub
                    End If
                Else
                    ' Within the limit the stored date is rewritten to today, so the next launch
                    ' counts its days from this launch.
                    Call OutputDate()
                End If

            End If
            ' Reached only after the check passes.
            Call TextIn()
        Else
            ' AutoCAD mode skips file parsing. A scale of 1 leaves text sizes in drawing units,
            ' and stKigou has to come from DnLine.
            iScale = 1
        End If
        ' Read mode is the default choice for Button1.
        RadioButton1.Checked = True
    End Sub

    Sub TextIn()
        Dim iChk As Integer
        Dim iElm As Integer
        Dim FirstLPointX As Double
        Dim FirstLPointY As Double
        Dim SecondLPointX As Double
        Dim SecondLPointY As Double
        Dim CrssPntX As Double
        Dim CrssPntY As Double
        Dim LNum As Integer
        Dim LNum2 As Integer
        Dim iLn As Integer
        Dim iNum As Integer
        Dim iSt(9) As Integer
        Dim s As String
        Dim sAry(5) As String
        Dim chkscale As Integer
        Dim LoopNum As Integer
        Dim CirCntPntX As Double
        Dim CirCntPntY As Double
        Dim CirRadius As Double
        Dim BtnX As Double
        Dim BtnY As Double
        Dim Lngth As Double
        Dim Pc_Ln As Double
        Dim jdg_i As Integer
        Dim jdg_j As Integer
        Dim cc2 As Integer
        Dim Cd_i As Integer
        Dim Nm_i As Integer
        Dim Ag_Num As Integer

        ' These lists decide which texts near a circle count as codes or annotations;
        ' Button1_Click reads them again.
        sArrayC = System.IO.File.ReadAllLines(sFilePathC, System.Text.Encoding.Default)
        sArrayA = System.IO.File.ReadAllLines(sFilePathA, System.Text.Encoding.Default)
        sArrayJ = System.IO.File.ReadAllLines(sFilePathJ, System.Text.Encoding.Default)
        LNum = UBound(sArrayJ)
        For iElm = 0 To LNum
            s = sArrayJ(iElm)
            ' Settings lines are recognised by their prefixes, and under Option Compare Text
            ' upper-case prefixes match too. A later line of the same kind overwrites an earlier
            ' one. lc keeps only the last character and converts it to Integer, so it must be a
            ' digit; cn keeps everything after the tag.
            If Strings.Left(s, 2) = "lg" Then sLayerG = Strings.Right(s, 1)
            If Strings.Left(s, 2) = "ly" Then sLayerY = Strings.Right(s, 1)
            If Strings.Left(s, 2) = "lc" Then iLnType = Strings.Right(s, 1)
            If Strings.Left(s, 2) = "cn" Then iTxtType = Mid(s, 3)
        Next iElm

        '========線種や文字種等の初期作業===========
        Dim sWord2 As String
        ' Default used when the file has no hs line: fifteen values of 100, then 1 at index 15.
        sWord2 = "hs 100 100 100 100 100 100 100 100 100 100 100 100 100 100 100 1"
        For iElm = 0 To LNum
            s = sArrayJ(iElm)
            If Strings.Left(s, 2) = "hs" Then sWord2 = s
        Next iElm
        iElm = 0
        For Each s In LayerSep(sWord2)
            iLyrNm(iElm) = Val(s)
            iElm = iElm + 1
        Next
        ' lg selects one of the 16 hs values: a–f select 10–15, and anything else goes through
        ' Val, so "3" selects index 3 and any other letter selects 0.
        If sLayerG = "a" Or sLayerG = "A" Then
            chkscale = 10
        ElseIf sLayerG = "b" Or sLayerG = "B" Then
            chkscale = 11
        ElseIf sLayerG = "c" Or sLayerG = "C" Then
            chkscale = 12
        ElseIf sLayerG = "d" Or sLayerG = "D" Then
            chkscale = 13
        ElseIf sLayerG = "e" Or sLayerG = "E" Then
            chkscale = 14
        ElseIf sLayerG = "f" Or sLayerG = "F" Then
            chkscale = 15
        Else
            chkscale = Val(sLayerG)
        End If
        ' Example: lg "3" with the default hs line gives iScale = 1/100 = 0.01. An hs value of 0
        ' gives positive infinity, since this is Double division.
        iScale = 1 / iLyrNm(chkscale)

        For iElm = 0 To LNum
            s = sArrayJ(iElm)
            ' hcw and hch lines hold ten widths or heights after a three-letter tag and are split
            ' the same way LayerSep splits, with the last value keeping its leading space.
            If Strings.Left(s, 3) = "hcw" Then
                iSt(0) = s.IndexOf(" ", 3)
                For iLn = 1 To 9
                    iSt(iLn) = s.IndexOf(" ", iSt(iLn - 1) + 1)
                Next iLn
                For iLn = 1 To 9
                    sCW(iLn - 1) = s.Substring(iSt(iLn - 1) + 1, iSt(iLn) - iSt(iLn - 1) - 1)
                Next iLn
                sCW(9) = s.Substring(iSt(9))
            End If
            If Strings.Left(s, 3) = "hch" Then
                iSt(0) = s.IndexOf(" ", 3)
                For iLn = 1 To 9
                    iSt(iLn) = s.IndexOf(" ", iSt(iLn - 1) + 1)
                Next iLn
                For iLn = 1 To 9
                    sCH(iLn - 1) = s.Substring(iSt(iLn - 1) + 1, iSt(iLn) - iSt(iLn - 1) - 1)
                Next iLn
                sCH(9) = s.Substring(iSt(9))
            End If
        Next iElm

        '========始点と終点が連続する線の特定==========
        iChk = 0
        LNum = UBound(sArrayJ)
        iNum = 0
        For iElm = 0 To LNum
            s = sArrayJ(iElm)
            ' Segment lines start with a space; the second test only drops a line that is a single
            ' space. They are counted first so that stLine can be sized before parsing.
            If Strings.Left(s, 1) = " " And Strings.Left(s, 2) <> " " Then
                iNum = iNum + 1
                iChk = 1
            End If
        Next iElm
        If iNum <> 0 Then
            ReDim stLine(iNum - 1)
        Else
            ReDim stLine(0)
        End If
        If iChk = 1 Then
            LoopNum = 0
            For iElm = 0 To LNum
                s = sArrayJ(iElm)
                If Strings.Left(s, 1) = " " And Strings.Left(s, 2) <> " " Then
                    LNum2 = Len(s)
                    ' Splits " x1 y1 x2 y2" on its four spaces, and Val ignores the trailing space
                    ' the middle fields keep. Example: " 0 0 10 0" has spaces at 1, 3, 5 and 8,
                    ' giving fields "0 ", "0 ", "10 " and "0", a segment from (0,0) to (10,0).
                    iSt(0) = InStr(1, s, " ")
                    For iLn = 1 To 3
                        iSt(iLn) = InStr(iSt(iLn - 1) + 1, s, " ")
                    Next iLn
                    sAry(0) = Strings.Left(s, iSt(0))
                    For iLn = 1 To 3
                        sAry(iLn) = Mid(s, iSt(iLn - 1) + 1, iSt(iLn) - iSt(iLn - 1))
                    Next iLn
                    sAry(4) = Strings.Right(s, LNum2 - iSt(3))
                    stLine(LoopNum).StPoint.ptX = Val(sAry(1))
                    stLine(LoopNum).StPoint.ptY = Val(sAry(2))
                    stLine(LoopNum).EnPoint.ptX = Val(sAry(3))
                    stLine(LoopNum).EnPoint.ptY = Val(sAry(4))
                    LoopNum = LoopNum + 1
                End If
            Next iElm
        End If
        ' With no segment lines LoopNum is still 0, and ReDim Preserve to -1 leaves an empty
        ' array, so the scan below finds no symbols.
        ReDim Preserve stLine(LoopNum - 1)

        '=========円を特定===========
        iChk = 0
        LNum = UBound(sArrayJ)
        iNum = 0
        For iElm = 0 To LNum
            s = sArrayJ(iElm)
            If Strings.Left(s, 2) = "ci" Then
                iNum = iNum + 1
                iChk = 1
            End If
        Next iElm
        If iNum <> 0 Then
            ReDim stCircle(iNum - 1)
        Else
            ReDim stCircle(0)
        End If
        If iChk = 1 Then
            LoopNum = 0
            For iElm = 0 To LNum
                s = sArrayJ(iElm)
                If Strings.Left(s, 2) = "ci" Then
                    LNum2 = Len(s)
                    iSt(0) = InStr(1, s, " ")
                    For iLn = 1 To 2
                        iSt(iLn) = InStr(iSt(iLn - 1) + 1, s, " ")
                    Next iLn
                    For iLn = 1 To 2
                        sAry(iLn) = Mid(s, iSt(iLn - 1) + 1, iSt(iLn) - iSt(iLn - 1))
                    Next iLn
                    sAry(3) = Strings.Right(s, LNum2 - iSt(2))
                    ' A radius field that still contains a space means the line has extra fields;
                    ' such circles are skipped and dropped by the trim below.
                    If InStr(1, sAry(3), " ") = 0 Then
                        stCircle(LoopNum).ptX = Val(sAry(1))
                        stCircle(LoopNum).ptY = Val(sAry(2))
                        stCircle(LoopNum).Radius = Val(sAry(3))
                        LoopNum = LoopNum + 1
                    End If
                End If
            Next iElm
        End If
        ReDim Preserve stCircle(LoopNum - 1)


        '============建具記号の始点を特定===========
        ReDim stKigou(LoopNum * 2)
        ' stKigou is sized from the circle count. Each matching circle–segment pair takes one
        ' slot, so the scan may find at most twice the circle count plus one pairs.
        iChk = 0
        LNum = UBound(sArrayJ)
        iNum = 0
        For iElm = 0 To LNum
            s = sArrayJ(iElm)
            If Strings.Left(s, 2) = "ch" Then
                iNum = iNum + 1
                iChk = 1
            End If
        Next iElm
        If iNum <> 0 Then
            ReDim stMoji(iNum - 1)
        Else
            ReDim stMoji(0)
        End If
        If iChk = 1 Then
            LoopNum = 0
            For iElm = 0 To LNum
                s = sArrayJ(iElm)
                ' Text lines have the form ch x y a b "text; only the position and the text are
                ' kept.
                If Strings.Left(s, 2) = "ch" Then
                    LNum2 = Len(s)
                    iSt(0) = InStr(1, s, " ")
                    For iLn = 1 To 4
                        iSt(iLn) = InStr(iSt(iLn - 1) + 1, s, " ")
                    Next iLn
                    For iLn = 1 To 4
                        sAry(iLn) = Mid(s, iSt(iLn - 1) + 1, iSt(iLn) - iSt(iLn - 1))
                    Next iLn
                    ' The extra -1 drops the quote character that TextOut writes before the text.
                    ' Example: ch 5 6 1 0 "01 yields EchMoji "01".
                    sAry(5) = Strings.Right(s, LNum2 - iSt(4) - 1)
                    stMoji(LoopNum).ptX = Val(sAry(1))
                    stMoji(LoopNum).ptY = Val(sAry(2))
                    stMoji(LoopNum).EchMoji = sAry(5)
                    LoopNum = LoopNum + 1
                End If
            Next iElm
        End If
        ReDim Preserve stMoji(LoopNum - 1)

        '========建具記号のスキャン==========
        LoopNum = 0
        Cd_i = 0
        Nm_i = 0
        Ag_Num = 0
        ' Every circle is tested against every segment, so a circle crossed by two fitting
        ' segments yields two symbols.
        For cc2 = 0 To UBound(stCircle)
            CirCntPntX = stCircle(cc2).ptX
            CirCntPntY = stCircle(cc2).ptY
            CirRadius = stCircle(cc2).Radius
            For jdg_j = 0 To UBound(stLine)
                FirstLPointX = stLine(jdg_j).StPoint.ptX
                FirstLPointY = stLine(jdg_j).StPoint.ptY
                SecondLPointX = stLine(jdg_j).EnPoint.ptX
                SecondLPointY = stLine(jdg_j).EnPoint.ptY
                BtnX = (FirstLPointX + SecondLPointX) / 2
                BtnY = (FirstLPointY + SecondLPointY) / 2
                Lngth = Math.Sqrt((SecondLPointX - FirstLPointX) ^ 2 + (SecondLPointY - FirstLPointY) ^ 2)
                ' Match test: the midpoint lies within a tenth of the radius of the centre on each
                ' axis, and the length is within 10% of the diameter. Example: circle (0,0) with
                ' radius 5 and segment (-5,0)-(5,0) give midpoint (0,0) and length 10, which is
                ' inside 9 to 11, so they match.
                If System.Math.Abs(CirCntPntX - BtnX) < (CirRadius / 10) And
                        System.Math.Abs(CirCntPntY - BtnY) < (CirRadius / 10) And
                            Lngth < (CirRadius * 2) * 1.1 And
                                Lngth > (CirRadius * 2) * 0.9 Then
                    '対角線長を求める。(i番目の円の直径に類似)
                    stKigou(LoopNum).Axis.ptX = CirCntPntX
                    stKigou(LoopNum).Axis.ptY = CirCntPntY
                    stKigou(LoopNum).MidLine = stLine(jdg_j)
                    stKigou(LoopNum).CircleR = stCircle(cc2).Radius
                    ' Each text is classified by its distance d from the centre and by its side:
                    ' right of the centre with 0.9R < d < 2R and listed as an annotation gives
                    ' Annot; left of the centre with d < 1.2R gives Code if it is in the code
                    ' list, otherwise Number if it starts with a digit. A later text of the same
                    ' kind overwrites an earlier one, and a text exactly level with the centre in
                    ' x is never taken.
                    For jdg_i = 0 To UBound(stMoji)
                        CrssPntX = stMoji(jdg_i).ptX
                        CrssPntY = stMoji(jdg_i).ptY
                        Pc_Ln = Math.Sqrt((CirCntPntX - CrssPntX) ^ 2 + (CirCntPntY - CrssPntY) ^ 2)
                        iChk = 0
                        ' Example: radius 5 and a text at (7,0) give d = 7, which lies between 4.5
                        ' and 10 on the right, so the text becomes the annotation if it is listed.
                        If Pc_Ln > (stCircle(cc2).Radius * 0.9) And Pc_Ln < (stCircle(cc2).Radius * 2.0) And CrssPntX > CirCntPntX Then
                            For Each s In sArrayA
                                If stMoji(jdg_i).EchMoji = s Then
                                    '建具記号の注釈を特定し、配列に登録する。
                                    stKigou(LoopNum).Annot = stMoji(jdg_i).EchMoji
                                    iChk = 1
                                    Ag_Num = Ag_Num + 1
                                    Exit For
                                End If
                            Next
                        End If
                        ' iChk stops a text accepted as a code from also being taken as the
                        ' number.
                        If iChk = 0 And Pc_Ln < (stCircle(cc2).Radius * 1.2) And CrssPntX < CirCntPntX Then
                            For Each s In sArrayC
                                If stMoji(jdg_i).EchMoji = s Then
                                    '建具記号を特定し、配列に登録する
                                    stKigou(LoopNum).Code = stMoji(jdg_i).EchMoji
                                    iChk = 1
                                    ' Cd_i, Nm_i and Ag_Num count assignments, not symbols, so a
                                    ' symbol with two code texts nearby adds 2.
                                    Cd_i = Cd_i + 1
                                    Exit For
                                End If
                            Next
                        End If
                        If iChk = 0 And Pc_Ln < (stCircle(cc2).Radius * 1.2) And CrssPntX < CirCntPntX And IsNumeric(Strings.Left(stMoji(jdg_i).EchMoji, 1)) Then
                            '建具番号を特定し、配列に登録する。
                            stKigou(LoopNum).Number = stMoji(jdg_i).EchMoji
                            Nm_i = Nm_i + 1
                        End If
                    Next
                    LoopNum = LoopNum + 1
                End If
            Next
        Next

        '========配列数を更新==========
        ReDim Preserve stKigou(LoopNum - 1)
        ' With no symbols, LoopNum 0 trims stKigou to an empty array, and the form closes below.
        KigoNum = LoopNum
        CoodNum = Cd_i
        NumberNum = Nm_i
        '==========初期設定====終了===========
        If LoopNum = 0 Then
            MessageBox.Show("建具記号が選択されていません。" &
                            vbCrLf &
                            "作業を中止します。", "注意")
            ' TextIn runs inside Form1_Load, and Exit Sub leaves only TextIn, so Load still goes
            ' on to check RadioButton1.
            Me.Close()
            Exit Sub
        End If
        ' Reports the assignment counts beside the number of circle–segment matches.
        MessageBox.Show("以下の建具記号が選択されました。" &
                                vbCrLf & vbCrLf &
                                "　①建具略号：" & Cd_i & "個" & vbCrLf &
                                "　②建具番号：" & Nm_i & "個" & vbCrLf &
                                "　③建具注釈：" & Ag_Num & "個" & vbCrLf &
                                vbCrLf & "（参考）類似図形数：" & KigoNum,
                                "通知")
        ReDim Preserve stKigou(LoopNum - 1)
    End Sub

    ''' <summary>
    ''' A Form3 choice (1–10) wins, otherwise the file's cn value is used, and a cn of 0 means the
    ''' first entry. Example: iCngTxtType 0 and iTxtType 3 select sCW(2) and sCH(2). The strings
    ''' convert to Single here, so a non-numeric entry throws InvalidCastException.
    ''' </summary>
    Sub TextOprtn()
        If iCngTxtType = 0 Then
            If iTxtType = 0 Then
                siTxtTypeW = sCW(0)
            Else
                siTxtTypeW = sCW(iTxtType - 1)
            End If
        Else
            siTxtTypeW = sCW(iCngTxtType - 1)
        End If

        If iCngTxtType = 0 Then
            If iTxtType = 0 Then
                siTxtTypeH = sCH(0)
            Else
                siTxtTypeH = sCH(iTxtType - 1)
            End If
        Else
            siTxtTypeH = sCH(iCngTxtType - 1)
        End If
    End Sub

    ''' <summary>
    ''' Writes each stKigou2 number as a text, either appended to sArrayJ and saved to sFilePathJ or
    ''' added to the model space of the running AutoCAD. In file mode TextOprtn must run first so
    ''' that siTxtTypeW and siTxtTypeH are set.
    ''' </summary>
    Sub TextOut()
        Dim iElm As Integer
        Dim sWord As String
        Dim LNum As Integer
        Dim TextPntX As Double
        Dim TextPntY As Double
        Dim LeftPntX As Double
        Dim LeftPntY As Double
        Dim CntPnt(2) As Double
        Dim acad As AutoCAD.AcadApplication
        Dim iLast As Integer
        If ACADflg = 0 Then

            '=========予め設定されているデータの削除=======
            Dim i As Integer

            ' Drops the first line of the data by shifting every line up one place.
            iLast = UBound(sArrayJ)
            For i = 0 To iLast - 1
                sArrayJ(i) = sArrayJ(i + 1)
            Next i
            ReDim Preserve sArrayJ(iLast - 1)
            Dim Lp2 As Integer
            Lp2 = 0
            LNum = UBound(sArrayJ)
            ' Keeps lines up to and including the first line starting with "#"; without such a
            ' line Lp2 stays 0 and only the first line remains.
            For i = 0 To LNum
                sWord = sArrayJ(i)
                If Strings.Left(sWord, 1) = "#" Then
                    Lp2 = i
                    Exit For
                End If
            Next
            ReDim Preserve sArrayJ(Lp2)

            '=========予め設定されているデータの削除終了=======
            LNum = UBound(sArrayJ)
            Dim Lp As Integer
            Lp = 0
            For iElm = 0 To LNum
                sWord = sArrayJ(iElm)
                If Strings.Left(sWord, 2) = "cn" Then
                    Lp = iElm
                End If
            Next
            sArrayJ(Lp) = "cn" & iCngTxtType
            ' Each write goes into the current last slot before the array grows by one, so the
            ' last slot is always a blank ready for the next line. The first write replaces the
            ' "#" line kept above, and the final "#" fills the last blank.
            LNum = UBound(sArrayJ)
            sArrayJ(LNum) = "lg" & sCngLayerG
            ReDim Preserve sArrayJ(LNum + 1)
            LNum = UBound(sArrayJ)
            sArrayJ(LNum) = "ly" & sCngLayerY
            ReDim Preserve sArrayJ(LNum + 1)
            LNum = UBound(sArrayJ)
            sArrayJ(LNum) = "lc" & iCngLnType
            ReDim Preserve sArrayJ(LNum + 1)
            LNum = UBound(sArrayJ)
            sArrayJ(LNum) = "lt" & 1
            ReDim Preserve sArrayJ(LNum + 1)
        Else
            ' GetObject with no path attaches to a running AutoCAD instance and fails when none is
            ' running.
            acad = GetObject(, "AutoCAD.Application")
            acad.Visible = True
            ' iElm is still 0 here, so the first symbol's height sets the text height for every
            ' number, and the width and height values are 1.3 times it.
            sTextH = stKigou2(iElm).Height
            siTxtTypeH = sTextH * 1.3
            siTxtTypeW = sTextH * 1.3
        End If
        For iElm = 0 To UBound(stKigou2)
            '=========文字データの出力=========
            TextPntX = stKigou2(iElm).Axis.ptX
            TextPntY = stKigou2(iElm).Axis.ptY
            sWord = stKigou2(iElm).Number
            ' Unfilled slots of stKigou2 have no Number, and VB compares Nothing as equal to "",
            ' so they are skipped.
            If sWord <> "" Then
                '文章の長さ(LNum 半角文字単位)を取得
                LNum = sWord.Length
                Dim dblTextW As Double
                dblTextW = siTxtTypeW * LNum / 2 / iScale
                If ACADflg = 0 Then
                    LeftPntX = TextPntX - (dblTextW / 2.05)
                Else
                    LeftPntX = TextPntX - (dblTextW / 1.8)
                End If

                ' KigoPstnFlg 0 places the text on the centre line; 1 lowers it by one text height
                ' in drawing units plus a tenth of the radius.
                If KigoPstnFlg = 0 Then
                    LeftPntY = TextPntY
                ElseIf KigoPstnFlg = 1 Then
                    LeftPntY = TextPntY - (siTxtTypeH / iScale) - (stKigou2(iElm).CircleR * 0.1)
                End If
                If ACADflg = 0 Then
                    LNum = UBound(sArrayJ)
                    ' Uses the same layout TextIn parses for text lines: position, fixed fields 1
                    ' and 0, then a quote and the text.
                    sArrayJ(LNum) = ("ch " & LeftPntX & " " & LeftPntY & " " & 1 & " " & 0 & " " & Chr(34) & sWord)
                    ReDim Preserve sArrayJ(LNum + 1)
                Else
                    CntPnt(0) = LeftPntX
                    CntPnt(1) = LeftPntY
                    ' AddText takes the insertion point as a Double array, and CntPnt(2), the z
                    ' value, stays 0.
                    acad.ActiveDocument.ModelSpace.AddText(sWord, CntPnt, sTextH)
                End If
            End If
        Next iElm
        If ACADflg = 0 Then
            LNum = UBound(sArrayJ)
            sArrayJ(LNum) = "#"
            '================ファイル 書き込み()=============
            System.IO.File.WriteAllLines(sFilePathJ, sArrayJ, System.Text.Encoding.Default)
        Else
            ' Releases the COM reference taken by GetObject.
            System.Runtime.InteropServices.Marshal.ReleaseComObject(acad)
        End If
    End Sub

    ''' <summary>
    ''' Runs one read or write pass and always ends by purging and closing the form.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim sWord2 As String
        Dim LNum As Integer
        Dim m As Integer
        Dim cc1 As Integer
        Dim cc3 As Integer
        Dim jdg_i As Integer
        Dim s As String

        If RadioButton1.Checked = True Then
            ' Only one of the two shared flags is set here; the other keeps the value it already
            ' had.
            ReadFlg = True
        ElseIf RadioButton2.Checked = True Then
            WrightFlg = True
        End If

        sArrayC = System.IO.File.ReadAllLines(sFilePathC, System.Text.Encoding.Default)
        sArrayA = System.IO.File.ReadAllLines(sFilePathA, System.Text.Encoding.Default)
        ' stKigou2 and stKigou3 get as many slots as stKigou; both passes fill them only partly.
        LNum = UBound(stKigou)

        ReDim stKigou2(LNum)
        ReDim stKigou3(LNum)
        If ReadFlg = True Then
            cc3 = 0
            Dim bGrouped(LNum) As Boolean

            ' Grouping order is the order of codes in 建具略号.txt, then numbers 0 to 1000, then
            ' the spellings of a number (1, 01, 1A) in the order first detected, then detection
            ' order. Symbols whose code is not in the file, or whose number fits none of the
            ' forms, are not copied into stKigou2.
            For Each s In sArrayC
                cc1 = 0
                Do
                    sWord2 = cc1.ToString & "[A-Z]"
                    m = 0
                    For jdg_i = 0 To LNum
                        If stKigou(jdg_i).Code = s Then
                            ' A number matches cc1 written plainly, padded to 2 or 3 digits, or
                            ' followed by one letter. With Option Compare Text, "[A-Z]" also
                            ' accepts lower case, so "12b" matches cc1 = 12.
                            ' One pass takes only the spelling of its first match.
                            If (stKigou(jdg_i).Number = cc1.ToString Or
                                    stKigou(jdg_i).Number = Format(cc1, "00") Or
                                    stKigou(jdg_i).Number = Format(cc1, "000") Or
                                    stKigou(jdg_i).Number Like sWord2) And Not bGrouped(jdg_i) AndAlso
                                    (m = 0 OrElse stKigou(jdg_i).Number = stKigou2(cc3 - 1).Number) Then
                                bGrouped(jdg_i) = True
                                stKigou2(cc3).Number = stKigou(jdg_i).Number
                                stKigou2(cc3).Code = stKigou(jdg_i).Code
                                stKigou2(cc3).Annot = stKigou(jdg_i).Annot
                                stKigou2(cc3).Axis.ptX = stKigou(jdg_i).Axis.ptX
                                stKigou2(cc3).Axis.ptY = stKigou(jdg_i).Axis.ptY
                                stKigou2(cc3).MidLine = stKigou(jdg_i).MidLine
                                stKigou2(cc3).CircleR = stKigou(jdg_i).CircleR
                                ' DplNum records the position within a run of identical spellings:
                                ' 0 for the first, 1 for the second and so on.
                                stKigou2(cc3).DplNum = m
                                m = m + 1
                                cc3 = cc3 + 1
                            End If
                        End If
                    Next
                    ' The same cc1 is tried again until a pass takes nothing.
                    If m = 0 Then cc1 = cc1 + 1
                    If cc1 > 1000 Then Exit Do
                Loop
            Next
            ' Only the entries copied above are counted and listed.
            LNum = cc3 - 1
            For jdg_i = 0 To LNum
                ' Walks backwards so that each entry of a run takes the DplNum of the entry after
                ' it, and the whole run ends with its last index. Example: three "D 01" entries
                ' holding 0, 1 and 2 all end with 2.
                cc1 = LNum - jdg_i
                If cc1 <> 0 Then
                    If stKigou2(cc1).Code = stKigou2(cc1 - 1).Code And
                            stKigou2(cc1).Number = stKigou2(cc1 - 1).Number Then
                        stKigou2(cc1 - 1).DplNum = stKigou2(cc1).DplNum
                    End If
                End If
            Next
            ReDim sListPnt(LNum)
            cc3 = 0
            For jdg_i = 0 To LNum
                'sListPntに対する表示データの追加
                If stKigou2(jdg_i).DplNum > 0 Then
                    If jdg_i <> 0 Then
                        If stKigou2(jdg_i).Code = stKigou2(jdg_i - 1).Code And
                                stKigou2(jdg_i).Number = stKigou2(jdg_i - 1).Number Then
                            '何もしない
                        Else
                            sListPnt(cc3) = stKigou2(jdg_i).Code & "：" & stKigou2(jdg_i).Number & " ×" & stKigou2(jdg_i).DplNum + 1
                            stKigou3(cc3) = stKigou2(jdg_i)
                            cc3 = cc3 + 1
                        End If
                    Else
                        sListPnt(cc3) = stKigou2(jdg_i).Code & "：" & stKigou2(jdg_i).Number & " ×" & stKigou2(jdg_i).DplNum + 1
                        stKigou3(cc3) = stKigou2(jdg_i)
                        cc3 = cc3 + 1
                    End If
                Else
                    sListPnt(cc3) = stKigou2(jdg_i).Code & "：" & stKigou2(jdg_i).Number
                    stKigou3(cc3) = stKigou2(jdg_i)
                    cc3 = cc3 + 1
                End If
            Next
            ReDim Preserve sListPnt(cc3 - 1)
            ReDim Preserve stKigou3(cc3 - 1)
            frmDialog4.ListBox1.Items.Clear()
            For Each s In sListPnt
                frmDialog4.ListBox1.Items.Add(s)
            Next
            Dim wjudg As Integer
            frmDialog4.ShowDialog()
            If frmDialog4.CheckBox1.Checked = True Then
                frmDialog2.ShowDialog()
                ' GetFlg gives 1 for a new workbook and 2 for an existing file; iRow passes the
                ' last index of stKigou3.
                frmDialog2.GetFlg(wjudg)
                If wjudg = 1 Then
                    Dim customExcel As New ExcelWork
                    customExcel.iRow = UBound(stKigou3)
                    Call customExcel.ExcelNew()
                ElseIf wjudg = 2 Then
                    If frmDialog2.OpenFileDialog1.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                        FileName = frmDialog2.OpenFileDialog1.FileName
                        ' Form5 supplies the sheet name and the top cell; cancelling it ends the
                        ' whole run.
                        frmDialog5.ShowDialog()
                        If frmDialog5.Cancelflg = 0 Then
                            Dim customExcel As New ExcelWork
                            customExcel.sPath = FileName
                            customExcel.iRow = UBound(stKigou3)
                            customExcel.SheetName = frmDialog5.TextBox1.Text
                            customExcel.TopCellName = frmDialog5.TextBox2.Text
                            Call customExcel.ExcelOpen()
                        Else
                            Call Purge()
                            Me.Close()
                            Exit Sub
                        End If
                    Else
                        ' If the file dialog is cancelled, Form2 is shown once more; cancelling
                        ' the file dialog a second time continues without export.
                        frmDialog2.ShowDialog()
                        frmDialog2.GetFlg(wjudg)
                        If wjudg = 1 Then
                            Dim customExcel As New ExcelWork
                            customExcel.iRow = UBound(stKigou3)
                            Call customExcel.ExcelNew()
                        ElseIf wjudg = 2 Then
                            If frmDialog2.OpenFileDialog1.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                                FileName = frmDialog2.OpenFileDialog1.FileName
                                frmDialog5.ShowDialog()
                                If frmDialog5.Cancelflg = 0 Then
                                    Dim customExcel As New ExcelWork
                                    customExcel.sPath = FileName
                                    customExcel.iRow = UBound(stKigou3)
                                    customExcel.SheetName = frmDialog5.TextBox1.Text
                                    customExcel.TopCellName = frmDialog5.TextBox2.Text
                                    Call customExcel.ExcelOpen()
                                Else
                                    Call Purge()
                                    Me.Close()
                                    Exit Sub
                                End If
                            End If
                        End If
                    End If
                End If
            End If

            '========入力項目を記入========

        ElseIf WrightFlg = True Then
            ' In AutoCAD mode the text-type box is hidden, because TextOut there sizes text from
            ' the symbol height.
            If ACADflg = True Then
                frmDialog3.Label1.Text = ""
                frmDialog3.Label2.Text = ""
                frmDialog3.TextBox2.Text = ""
                frmDialog3.TextBox2.Visible = False
            End If
            ' Runs after the AutoCAD branch, so the box always ends up showing iTxtType, which is
            ' 0 in AutoCAD mode.
            frmDialog3.TextBox2.Text = iTxtType
            frmDialog3.ShowDialog()
            If frmDialog3.Cancelflg = 0 Then
                If frmDialog3.RadioButton1.Checked = True Then
                    KetaNum = 2
                ElseIf frmDialog3.RadioButton2.Checked = True Then
                    KetaNum = 3
                End If
                If frmDialog3.RadioButton3.Checked = True Then
                    KigoPstnFlg = 0
                ElseIf frmDialog3.RadioButton4.Checked = True Then
                    KigoPstnFlg = 1
                End If

                '===========入力された設定値を取得========
                iCngTxtType = Val(frmDialog3.TextBox2.Text)
                ' Values outside 1–10, including a blank box that Val reads as 0, mean the file
                ' setting is kept.
                If iCngTxtType < 1 Or iCngTxtType > 10 Then
                    If ACADflg = 0 Then
                        MessageBox.Show("文字種は現在の設定とします。", "注意")
                    End If
                    iCngTxtType = 0
                End If


                StartNum = Val(frmDialog3.TextBox1.Text)
                '===========入力項目を記入========
                ReDim sArrayD(5)
                If frmDialog3.RadioButton1.Checked = True Then
                    sArrayD(0) = True
                Else
                    sArrayD(0) = False
                End If
                If frmDialog3.RadioButton2.Checked = True Then
                    sArrayD(1) = True
                Else
                    sArrayD(1) = False
                End If
                If frmDialog3.RadioButton3.Checked = True Then
                    sArrayD(4) = True
                Else
                    sArrayD(4) = False
                End If
                If frmDialog3.RadioButton4.Checked = True Then
                    sArrayD(5) = True
                Else
                    sArrayD(5) = False
                End If
                sArrayD(2) = frmDialog3.TextBox1.Text
                sArrayD(3) = frmDialog3.TextBox2.Text
                System.IO.File.WriteAllLines(sFilePathD, sArrayD, System.Text.Encoding.Default)

                cc3 = 0
                ' Numbers restart at StartNum for each code, in list order, and follow detection
                ' order within a code. Example: StartNum 1 with two digits gives D 01, 02, 03,
                ' then W 01. Format "00" still shows every digit of 100 or more, and symbols whose
                ' code is not listed get no number.
                For Each s In sArrayC
                    m = StartNum
                    For jdg_i = 0 To LNum
                        If stKigou(jdg_i).Code = s Then
                            If KetaNum = 2 Then
                                stKigou2(cc3).Number = Format(m, "00")
                            ElseIf KetaNum = 3 Then
                                stKigou2(cc3).Number = Format(m, "000")
                            End If
                            stKigou2(cc3).Code = stKigou(jdg_i).Code
                            stKigou2(cc3).Annot = stKigou(jdg_i).Annot
                            stKigou2(cc3).Axis.ptX = stKigou(jdg_i).Axis.ptX
                            stKigou2(cc3).Axis.ptY = stKigou(jdg_i).Axis.ptY
                            stKigou2(cc3).MidLine = stKigou(jdg_i).MidLine
                            stKigou2(cc3).CircleR = stKigou(jdg_i).CircleR
                            ' Height is copied only in this pass; TextOut reads it in AutoCAD
                            ' mode.
                            stKigou2(cc3).Height = stKigou(jdg_i).Height
                            cc3 = cc3 + 1
                            m = m + 1
                        End If
                    Next
                Next
                ' Only the symbols numbered above are listed, each on its own.
                LNum = cc3 - 1
                ReDim sListPnt(LNum)
                For jdg_i = 0 To LNum
                    sListPnt(jdg_i) = stKigou2(jdg_i).Code & "：" & stKigou2(jdg_i).Number
                Next
                frmDialog4.ListBox1.Items.Clear()
                For Each s In sListPnt
                    frmDialog4.ListBox1.Items.Add(s)
                Next
                Dim wjudg As Integer
                frmDialog4.ShowDialog()
                If frmDialog4.CheckBox1.Checked = True Then
                    frmDialog2.ShowDialog()
                    frmDialog2.GetFlg(wjudg)
                    If wjudg = 1 Then
                        Dim customExcel As New ExcelWork
                        ' iRow is the last index of the numbered entries.
                        customExcel.iRow = LNum
                        Call customExcel.ExcelNew()
                    ElseIf wjudg = 2 Then
                        If frmDialog2.OpenFileDialog1.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                            FileName = frmDialog2.OpenFileDialog1.FileName
                            frmDialog5.ShowDialog()
                            If frmDialog5.Cancelflg = 0 Then
                                Dim customExcel As New ExcelWork
                                customExcel.sPath = FileName
                                customExcel.iRow = LNum
                                customExcel.SheetName = frmDialog5.TextBox1.Text
                                customExcel.TopCellName = frmDialog5.TextBox2.Text
                                Call customExcel.ExcelOpen()
                            Else
                                MessageBox.Show("番号の書き出しは完了しています。",
                                                            "注意", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                                ' Close does not leave this handler, so execution continues below
                                ' and TextOut still writes the numbers before Purge and the final
                                ' Close.
                                Me.Close()
                            End If
                        Else
                            frmDialog2.ShowDialog()
                            frmDialog2.GetFlg(wjudg)
                            If wjudg = 1 Then
                                Dim customExcel As New ExcelWork
                                customExcel.iRow = LNum
                                Call customExcel.ExcelNew()
                            ElseIf wjudg = 2 Then
                                If frmDialog2.OpenFileDialog1.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                                    FileName = frmDialog2.OpenFileDialog1.FileName
                                    frmDialog5.ShowDialog()
                                    If frmDialog5.Cancelflg = 0 Then
                                        Dim customExcel As New ExcelWork
                                        customExcel.sPath = FileName
                                        customExcel.iRow = LNum
                                        customExcel.SheetName = frmDialog5.TextBox1.Text
                                        customExcel.TopCellName = frmDialog5.TextBox2.Text
                                        Call customExcel.ExcelOpen()
                                    Else
                                        MessageBox.Show("番号の書き出しは完了しています。",
                                                                    "注意", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                                        Me.Close()
                                    End If
                                End If
                            End If
                        End If
                    End If

                    '=================== 文字設定を更新及び表示レイヤを新規取得 ==========
                End If
                ' Layer and line type are written back unchanged from the values TextIn read.
                sCngLayerG = sLayerG
                sCngLayerY = sLayerY
                iCngLnType = iLnType

                ' Must run before TextOut so the text size reflects the choice made in Form3.
                Call TextOprtn()

                '========文字の挿入======================
                Call TextOut()


            Else
                ' Cancelling Form3 ends the run without numbering.
                Call Purge()
                Me.Close()
                Exit Sub

            End If
        End If

        Call Purge()
        Me.Close()
    End Sub

    ''' <summary>
    ''' Reads the stored trial state back from the three marker files. An empty licence line gives
    ''' "0","0","0". Otherwise, unless its first checked character is 1, the year, month and day are
    ''' assembled from single characters at fixed positions: a year must start with 2 and then 0 or
    ''' 1, a month with 0 or 1, and a day with 0 to 3, with 2002, 02 and 02 as fallbacks. The marker
    ''' characters are compared with numbers, so a non-digit at one of those positions throws
    ''' InvalidCastException.
    ''' </summary>
    Private Function IntputDate() As String()
        Dim jdg_i As Integer
        Dim jdg_j As Integer
        Dim jdg_m As Integer
        Dim sArray(2) As String
        Dim FstWd2 As String
        Dim SndWd2 As String
        Dim TrdWd2 As String
        Dim FthWd2 As String
        Dim FthWd3 As String
        Dim SxnWd3 As String
        Dim SvnWd3 As String
        Dim ETtWd3 As String

        jdg_i = 0
        jdg_j = 0
        jdg_m = 0
        sArrayL = System.IO.File.ReadAllLines(sFilePathL, System.Text.Encoding.Default)
        ReDim Preserve sArrayL(0)
        If sArrayL(0) = "" Then
            sArray(0) = 0
            sArray(1) = 0
            sArray(2) = 0
        Else
            If Strings.Right(Strings.Left(sArrayL(0), 3), 1) = 1 Then
                jdg_i = 1

            Else
                FstWd2 = Strings.Right(Strings.Left(sArrayL(0), 3), 1)
                SndWd2 = Strings.Right(Strings.Left(sArrayL(0), 18), 1)
                TrdWd2 = Strings.Right(Strings.Left(sArrayL(0), 42), 1)
                FthWd2 = Strings.Right(Strings.Left(sArrayL(0), 53), 1)
                FthWd3 = Strings.Right(Strings.Left(sArrayL(0), 9), 1)
                SxnWd3 = Strings.Right(Strings.Left(sArrayL(0), 25), 1)
                SvnWd3 = Strings.Right(Strings.Left(sArrayL(0), 38), 1)
                ETtWd3 = Strings.Right(Strings.Left(sArrayL(0), 63), 1)
                Dim Year As String
                If FstWd2 = "2" And (SndWd2 = "1" Or SndWd2 = "0") Then
                    Year = FstWd2 & SndWd2 & TrdWd2 & FthWd2
                Else
                    Year = "2002"
                End If

                Dim Mnth As String
                If FthWd3 = "0" Or FthWd3 = "1" Then
                    Mnth = FthWd3 & SxnWd3
                Else
                    Mnth = "02"
                End If
                Dim Day As String
                If SvnWd3 = "0" Or SvnWd3 = "1" Or SvnWd3 = "2" Or SvnWd3 = "3" Then
                    Day = SvnWd3 & ETtWd3
                Else
                    Day = "02"
                End If
                sArray(0) = Year
                sArray(1) = Mnth
                sArray(2) = Day
            End If
        End If
        ' As with the licence file, an empty file yields one Nothing line, which compares equal to
        ' "".
        sArrayF = System.IO.File.ReadAllLines(sFilePathF, System.Text.Encoding.Default)
        ReDim Preserve sArrayF(0)
        If sArrayF(0) = "" Then
            jdg_j = 0
        ElseIf Strings.Right(Strings.Left(sArrayF(0), 5), 1) = 5 Then
            jdg_j = 1
        End If
        sArrayI = System.IO.File.ReadAllLines(sFilePathI, System.Text.Encoding.Default)
        ReDim Preserve sArrayI(0)
        If sArrayI(0) = "" Then
            jdg_m = 0
        ElseIf Strings.Right(Strings.Left(sArrayI(0), 7), 1) = 7 Then
            jdg_m = 1
        End If

        ' Only when all three files carry their marker does the result become "1","1","1". With
        ' only the licence marker set, the three values stay Nothing, which Form1_Load reads as 0
        ' and treats as expired.
        If jdg_i = 1 And jdg_j = 1 And jdg_m = 1 Then
            sArray(0) = 1
            sArray(1) = 1
            sArray(2) = 1
        End If
        IntputDate = sArray
    End Function

    ''' <summary>
    ''' Records today as the trial start. Characters 1–4, 6–7 and 9–10 of today's date, as CStr
    ''' formats it under the current culture, go into fixed slots of a fixed digit line in the
    ''' licence file, and IntputDate reads those same slots back, so the two layouts must stay in
    ''' step. Eight random digits fill slots in the second file, and the same digits, reordered,
    ''' fill slots in the third.
    ''' </summary>
    Private Sub OutputDate()
        Dim DtTd As Date
        Dim y1 As String
        Dim y2 As String
        Dim y3 As String
        Dim y4 As String
        Dim y5 As String
        Dim y6 As String
        Dim y7 As String
        Dim y8 As String
        Dim x1 As String
        Dim x2 As String
        Dim x3 As String
        Dim x4 As String
        Dim x5 As String
        Dim x6 As String
        Dim x7 As String
        Dim x8 As String
        Dim Rnd As New Random()
        DtTd = DateTime.Today
        y1 = CStr(DtTd)
        Dim y0 = Strings.Left(y1, 1)
        y2 = Strings.Right(Strings.Left(y1, 2), 1)
        y3 = Strings.Right(Strings.Left(y1, 3), 1)
        y4 = Strings.Right(Strings.Left(y1, 4), 1)
        y5 = Strings.Right(Strings.Left(y1, 6), 1)
        y6 = Strings.Right(Strings.Left(y1, 7), 1)
        y7 = Strings.Right(Strings.Left(y1, 9), 1)
        y8 = Strings.Right(Strings.Left(y1, 10), 1)
        ' ReDim replaces each shared buffer with a single line before it is written.
        ReDim sArrayL(0)
        sArrayL(0) = "32" & y0 & "46580" & y5 & "02153457" & y2 & "600417" & y6 & "763565863173" & y7 & "214" & y3 & "8058414566" & y4 & "714358629" & y8 &
            "58943858021751434198703341465073821468058560351432"
        System.IO.File.WriteAllLines(sFilePathL, sArrayL, System.Text.Encoding.Default)
        x1 = Rnd.Next(0, 10)
        x2 = Rnd.Next(0, 10)
        x3 = Rnd.Next(0, 10)
        x4 = Rnd.Next(0, 10)
        x5 = Rnd.Next(0, 10)
        x6 = Rnd.Next(0, 10)
        x7 = Rnd.Next(0, 10)
        x8 = Rnd.Next(0, 10)
        ReDim sArrayF(0)
        sArrayF(0) = "5358" & x1 & "35410582055802" & x2 & "2721300485704739" & x3 & "2096384295623408610" & x4 & "39005725603" & x5 & "396" & x6 &
            "931723918480502348" & x7 & "0257123985" & x8 & "418951924656623479"
        System.IO.File.WriteAllLines(sFilePathF, sArrayF, System.Text.Encoding.Default)
        ReDim sArrayI(0)
        sArrayI(0) = "755206" & x4 & "91057234552" & x8 & "02058634576123757203985" & x3 & "107520399" & x2 & "020150670245" & x7 & "1289927123048505" & x1 & "0410567" & x5 & "92507621274567236" & x8 & "094157902342"
        System.IO.File.WriteAllLines(sFilePathI, sArrayI, System.Text.Encoding.Default)

    End Sub

    ''' <summary>
    ''' Writes the same three-file layout as OutputDate, with fixed digits in the date slots of the
    ''' licence line and a mix of fixed and random digits in the other two lines.
    ''' </summary>
    Private Sub InitializeDate()
        Dim x1 As String
        Dim x2 As String
        Dim x3 As String
        Dim x4 As String
        Dim x5 As String
        Dim x6 As String
        Dim x7 As String
        Dim x8 As String
        Dim Rnd As New Random()
        x1 = CStr(1)
        x2 = CStr(0)
        x3 = CStr(2)
        x4 = CStr(1)
        x5 = CStr(0)
        x6 = CStr(5)
        x7 = CStr(0)
        x8 = CStr(1)
        Dim y1 As String
        y1 = CStr(1)
        Dim z1 As String
        Dim z2 As String
        Dim z3 As String
        Dim z4 As String
        z1 = CStr(Rnd.Next(0, 10))
        z2 = CStr(Rnd.Next(0, 10))
        z3 = CStr(1)
        z4 = CStr(Rnd.Next(0, 10))
        Dim w1 As String
        Dim w2 As String
        Dim w3 As String
        w1 = CStr(Rnd.Next(0, 10))
        w2 = CStr(Rnd.Next(0, 10))
        w3 = CStr(Rnd.Next(0, 10))

        ReDim sArrayL(0)
        sArrayL(0) = "32" & x1 & "46580" & x5 & "02153457" & x2 & "600417" & x6 & "763565863173" & x7 & "214" & x3 & "8058414566" & x4 & "714358629" & x8 &
            "58943858021751434198703341465073821468058560351432"
        System.IO.File.WriteAllLines(sFilePathL, sArrayL, System.Text.Encoding.Default)
        ReDim sArrayF(0)
        sArrayF(0) = "5358" & y1 & "35410582055802" & z1 & "2721300485704739" & z2 & "2096384295623408610" & z3 & "39005725603" & z4 & "396" & w1 &
            "931723918480502348" & w2 & "0257123985" & w3 & "418951924656623479"
        System.IO.File.WriteAllLines(sFilePathF, sArrayF, System.Text.Encoding.Default)
        ReDim sArrayI(0)
        sArrayI(0) = "755206" & z3 & "91057234552" & w3 & "02058634576123757203985" & z2 & "107520399" & z1 & "020150670245" & w2 & "1289927123048505" & y1 & "0410567" & z4 & "92507621274567236" & w3 & "094157902342"
        System.IO.File.WriteAllLines(sFilePathI, sArrayI, System.Text.Encoding.Default)
    End Sub

    ''' <summary>
    ''' Resets the shared symbol copy, the settings buffer and the three marker-line buffers to one
    ''' empty slot, so no data from this run stays in them once the form closes.
    ''' </summary>
    Private Sub Purge()
        ReDim stKigou2(0)
        ReDim sArrayD(0)
        ReDim sArrayL(0)
        ReDim sArrayF(0)
        ReDim sArrayI(0)
    End Sub

    ''' <summary>
    ''' Closes without any output after clearing the shared arrays.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Purge()
        Me.Close()
    End Sub

End Class
