' Writes a symbol table into Excel through COM interop: a header row of 記号, 番号 and 注釈, plus a 個数
' count column when ReadFlg is True, followed by entries 0 to iRow from stKigou3 (four columns) or
' stKigou2 (three columns). ExcelOpen opens the workbook at sPath and finds or creates the sheet
' named SheetName. It places the table's top-left corner at the cell named in TopCellName and
' saves in place. ExcelNew builds the same table at A1 of a new workbook and saves it under the
' name the user picks in Form1's save dialog. Both methods quit Excel and release their COM
' objects before returning.
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Interop.Excel
Imports System.Runtime.InteropServices
Imports WindowsAppJwwTateguKigou.Hairetsu

''' <summary>
''' Each method starts its own Excel Application and quits it, so no Excel object is kept between
''' calls.
''' </summary>
Public Class ExcelWork
    '既存EXCELファイルと同じシートへ記号の原紙を書き出し 2020.10.23
    Public Property sPath As String
    ''' <summary>
    ''' Index of the last entry written: entries 0 to iRow are written, giving iRow + 1 data rows
    ''' under the header; iRow = 4 writes five rows.
    ''' </summary>
    Public Property iRow As Integer
    ''' <summary>
    ''' Sheet that ExcelOpen writes to; if no sheet has this name, a new sheet is added and given
    ''' it.
    ''' </summary>
    Public Property SheetName As String
    ''' <summary>
    ''' Cell reference such as B3 or AB12 for the header's top-left cell; letters match
    ''' case-insensitively, one or two column letters are parsed, and an empty value makes ExcelOpen
    ''' close without writing.
    ''' </summary>
    Public Property TopCellName As String
    Private sArrayR As String()
    ''' <summary>
    ''' The local i stays 0 until a matching sheet is written and becomes 3 after, which decides
    ''' both whether a sheet is added and which objects are released.
    ''' </summary>
    Public Sub ExcelOpen()

        'ここでWorkbookをObjectで開くと
        'コード(431)の警告
        Dim XlApp As Microsoft.Office.Interop.Excel.Application = Nothing
        Dim XlBooks As Microsoft.Office.Interop.Excel.Workbooks = Nothing
        Dim XlBook As Microsoft.Office.Interop.Excel.Workbook = Nothing
        Dim XlSheets As Microsoft.Office.Interop.Excel.Sheets = Nothing
        Dim XlSheet As Microsoft.Office.Interop.Excel.Worksheet

        Dim XlRng As Microsoft.Office.Interop.Excel.Range = Nothing

        XlApp = New Microsoft.Office.Interop.Excel.Application()
        XlApp.DisplayAlerts = True
        XlBooks = XlApp.Workbooks
        XlBook = XlBooks.Open(sPath)
        XlSheets = XlBook.Sheets

        Dim i As Integer
        Dim j As Integer

        Dim CellsL, CellsN, CellsLen, CellLeft, ColumnLetters, StrRight As String
        Dim iR As Integer

        ' Letters in column order, so a letter's 1-based position in this string is its column
        ' number.
        ColumnLetters = "abcdefghijklmnopqrstuvwxyz"

        CellsL = TopCellName

        Dim IROX, IROYex As Integer
        ' When TopCellName is empty, nothing is written or saved, and Excel is closed.
        If CellsL = "" Then
            '何も書かずにEXCELを閉じる
            Marshal.ReleaseComObject(XlSheets)
            XlBook.Close(False)
            Marshal.ReleaseComObject(XlBook)
            Marshal.ReleaseComObject(XlBooks)
            XlApp.Quit()
            Marshal.ReleaseComObject(XlApp)
        Else
            ' Only the first two characters are examined; the second tells whether the column part
            ' is one letter (B3) or two (AB12).
            CellLeft = Left(CellsL, 2)
            StrRight = Right(CellLeft, 1)
            If Char.IsLetter(StrRight) = False Then 'True英小文字、False英字以外
                CellsLen = Len(CellsL)
                CellsN = Left(CellLeft, 1)
                ' One-letter column: for B3, InStr gives 2, and the text after the letter, 3,
                ' becomes IROYex through implicit conversion to Integer.
                IROX = InStr(1, ColumnLetters, CellsN, CompareMethod.Text)
                IROYex = Right(CellsL, CellsLen - 1)
            ElseIf Char.IsLetter(StrRight) = True Then
                CellsLen = Len(CellsL)
                CellsN = Left(CellLeft, 1)
                Dim iL As Integer = InStr(1, ColumnLetters, CellsN, CompareMethod.Text)
                iR = InStr(1, ColumnLetters, StrRight, CompareMethod.Text)
                ' Two-letter column read in base 26: AB12 gives 1 * 26 + 2 = 28, the column number
                ' of AB, and the text after both letters, 12, becomes the row.
                IROX = iL * 26 + iR
                IROYex = Right(CellsL, CellsLen - 2)
            End If
            ' Both values become zero-based offsets that are added to 1 below; B3 gives IROX = 1
            ' and IROYex = 2, so Cells(1 + 2, 1 + 1) is B3 itself.
            IROX = IROX - 1
            IROYex = IROYex - 1

            i = 0

            ' Excel sheet names are unique within a workbook, so at most one sheet matches and is
            ' written and saved.
            For Each XlSheet In XlSheets
                If XlSheet.Name = SheetName Then
                    XlRng = CType(XlSheets(SheetName), Microsoft.Office.Interop.Excel.Worksheet).Cells

                    With XlRng
                        ' The block spans rows 1 + IROYex to iRow + IROYex + 2, the header plus
                        ' iRow + 1 data rows; top cell A1 with iRow = 4 gives A1:D6. Clearing and
                        ' unmerging first keeps old values and merged cells out of the new table.
                        .Range(.Cells(1 + IROYex, 1 + IROX), .Cells(1 + iRow + IROYex + 1, 4 + IROX)).Value = ""
                        .Range(.Cells(1 + IROYex, 1 + IROX), .Cells(1 + iRow + IROYex + 1, 4 + IROX)).UnMerge()
                        ' EntireColumn sets the width of the whole sheet columns, so anything else
                        ' in those four columns is resized too.
                        .Range(.Cells(1 + IROYex, 1 + IROX), .Cells(1 + iRow + IROYex + 1, 4 + IROX)).EntireColumn.ColumnWidth = 9
                        If ReadFlg = True Then
                            ' Borders cover four columns when the count column is written and
                            ' three when it is not.
                            .Range(.Cells(1 + IROYex, 1 + IROX), .Cells(1 + iRow + IROYex + 1, 4 + IROX)).Borders.LineStyle = XlLineStyle.xlContinuous
                        ElseIf ReadFlg = False Then
                            .Range(.Cells(1 + IROYex, 1 + IROX), .Cells(1 + iRow + IROYex + 1, 3 + IROX)).Borders.LineStyle = XlLineStyle.xlContinuous
                        End If
                        .Range(.Cells(1 + IROYex, 1 + IROX), .Cells(1 + iRow + IROYex + 1, 4 + IROX)).HorizontalAlignment = Excel.Constants.xlLeft
                        .Range(.Cells(1 + IROYex, 1 + IROX), .Cells(1 + iRow + IROYex + 1, 4 + IROX)).IndentLevel = 1
                        .Range(.Cells(1 + IROYex, 1 + IROX), .Cells(1 + iRow + IROYex + 1, 4 + IROX)).ShrinkToFit = True

                        ' The 番号 and 個数 data cells, columns 2 and 4, get the integer format "0".
                        .Range(.Cells(2 + IROYex, 2 + IROX), .Cells(2 + iRow + IROYex, 2 + IROX)).NumberFormatLocal = "0"
                        .Range(.Cells(2 + IROYex, 4 + IROX), .Cells(2 + iRow + IROYex, 4 + IROX)).NumberFormatLocal = "0"

                        .Range(.Cells(1 + IROYex, 1 + IROX), .Cells(1 + IROYex, 1 + IROX)).Value = "記号"
                        .Range(.Cells(1 + IROYex, 2 + IROX), .Cells(1 + IROYex, 2 + IROX)).Value = "番号"
                        .Range(.Cells(1 + IROYex, 3 + IROX), .Cells(1 + IROYex, 3 + IROX)).Value = "注釈"
                        If ReadFlg = True Then
                            .Range(.Cells(1 + IROYex, 4 + IROX), .Cells(1 + IROYex, 4 + IROX)).Value = "個数"
                        End If

                        For j = 0 To iRow
                            If ReadFlg = True Then
                                ' Data row j sits at sheet row 2 + j + IROYex, directly under the
                                ' header.
                                .Range(.Cells(2 + j + IROYex, 1 + IROX), .Cells(2 + j + IROYex, 1 + IROX)).Value = stKigou3(j).Code
                                .Range(.Cells(2 + j + IROYex, 2 + IROX), .Cells(2 + j + IROYex, 2 + IROX)).Value = stKigou3(j).Number
                                .Range(.Cells(2 + j + IROYex, 3 + IROX), .Cells(2 + j + IROYex, 3 + IROX)).Value = stKigou3(j).Annot
                                ' The count column shows DplNum + 1, one more than the stored
                                ' value.
                                .Range(.Cells(2 + j + IROYex, 4 + IROX), .Cells(2 + j + IROYex, 4 + IROX)).Value = stKigou3(j).DplNum + 1
                            Else
                                .Range(.Cells(2 + j + IROYex, 1 + IROX), .Cells(2 + j + IROYex, 1 + IROX)).Value = stKigou2(j).Code
                                .Range(.Cells(2 + j + IROYex, 2 + IROX), .Cells(2 + j + IROYex, 2 + IROX)).Value = stKigou2(j).Number
                                .Range(.Cells(2 + j + IROYex, 3 + IROX), .Cells(2 + j + IROYex, 3 + IROX)).Value = stKigou2(j).Annot
                            End If
                        Next

                        MessageBox.Show("書き出しが完了しました。", "確認")

                        ' Marks the named sheet as found and written, so the block below does not
                        ' add a second sheet.
                        i = 3
                        '上書き保存
                        XlBook.Save()
                    End With
                End If
            Next

            ' This branch repeats the same writing steps, with the same offsets and row ranges, on
            ' the freshly added sheet.
            If i <> 3 Then
                'シートがあれば シートがない場合のみシートを追加する
                XlSheet = XlSheets.Add

                'ファイル名書き込み
                XlSheet.Name = SheetName

                XlRng = XlSheet.Cells

                With XlRng
                    .Range(.Cells(1 + IROYex, 1 + IROX), .Cells(1 + iRow + IROYex + 1, 4 + IROX)).Value = ""
                    .Range(.Cells(1 + IROYex, 1 + IROX), .Cells(1 + iRow + IROYex + 1, 4 + IROX)).UnMerge()
                    .Range(.Cells(1 + IROYex, 1 + IROX), .Cells(1 + iRow + IROYex + 1, 4 + IROX)).EntireColumn.ColumnWidth = 9
                    If ReadFlg = True Then
                        .Range(.Cells(1 + IROYex, 1 + IROX), .Cells(1 + iRow + IROYex + 1, 4 + IROX)).Borders.LineStyle = XlLineStyle.xlContinuous
                    ElseIf ReadFlg = False Then
                        .Range(.Cells(1 + IROYex, 1 + IROX), .Cells(1 + iRow + IROYex + 1, 3 + IROX)).Borders.LineStyle = XlLineStyle.xlContinuous
                    End If
                    .Range(.Cells(1 + IROYex, 1 + IROX), .Cells(1 + iRow + IROYex + 1, 4 + IROX)).HorizontalAlignment = Excel.Constants.xlLeft
                    .Range(.Cells(1 + IROYex, 1 + IROX), .Cells(1 + iRow + IROYex + 1, 4 + IROX)).IndentLevel = 1
                    .Range(.Cells(1 + IROYex, 1 + IROX), .Cells(1 + iRow + IROYex + 1, 4 + IROX)).ShrinkToFit = True

                    .Range(.Cells(2 + IROYex, 2 + IROX), .Cells(2 + iRow + IROYex, 2 + IROX)).NumberFormatLocal = "0"
                    .Range(.Cells(2 + IROYex, 4 + IROX), .Cells(2 + iRow + IROYex, 4 + IROX)).NumberFormatLocal = "0"

                    .Range(.Cells(1 + IROYex, 1 + IROX), .Cells(1 + IROYex, 1 + IROX)).Value = "記号"
                    .Range(.Cells(1 + IROYex, 2 + IROX), .Cells(1 + IROYex, 2 + IROX)).Value = "番号"
                    .Range(.Cells(1 + IROYex, 3 + IROX), .Cells(1 + IROYex, 3 + IROX)).Value = "注釈"
                    If ReadFlg = True Then
                        .Range(.Cells(1 + IROYex, 4 + IROX), .Cells(1 + IROYex, 4 + IROX)).Value = "個数"
                    End If

                    For j = 0 To iRow
                        If ReadFlg = True Then
                            .Range(.Cells(2 + j + IROYex, 1 + IROX), .Cells(2 + j + IROYex, 1 + IROX)).Value = stKigou3(j).Code
                            .Range(.Cells(2 + j + IROYex, 2 + IROX), .Cells(2 + j + IROYex, 2 + IROX)).Value = stKigou3(j).Number
                            .Range(.Cells(2 + j + IROYex, 3 + IROX), .Cells(2 + j + IROYex, 3 + IROX)).Value = stKigou3(j).Annot
                            .Range(.Cells(2 + j + IROYex, 4 + IROX), .Cells(2 + j + IROYex, 4 + IROX)).Value = stKigou3(j).DplNum + 1
                        Else
                            .Range(.Cells(2 + j + IROYex, 1 + IROX), .Cells(2 + j + IROYex, 1 + IROX)).Value = stKigou2(j).Code
                            .Range(.Cells(2 + j + IROYex, 2 + IROX), .Cells(2 + j + IROYex, 2 + IROX)).Value = stKigou2(j).Number
                            .Range(.Cells(2 + j + IROYex, 3 + IROX), .Cells(2 + j + IROYex, 3 + IROX)).Value = stKigou2(j).Annot
                        End If
                    Next

                    MessageBox.Show("書き出しが完了しました。", "確認")

                    '上書き保存
                    XlBook.Save()
                End With
            End If

            'シートがある場合
            If i = 3 Then
                'オブジェクト開放
                Marshal.ReleaseComObject(XlRng)
                ' Only the Else branch releases XlSheet, the sheet created by Add; here the
                ' written sheet came from the loop.
                Marshal.ReleaseComObject(XlSheets)

                ' The workbook was already saved, so closing with False discards nothing and
                ' closes without a save prompt.
                XlBook.Close(False)
                Marshal.ReleaseComObject(XlBook)
                Marshal.ReleaseComObject(XlBooks)
                ' Quitting before releasing the Application reference ends the Excel instance this
                ' method started.
                XlApp.Quit()
                Marshal.ReleaseComObject(XlApp)

            Else
                'オブジェクト開放
                Marshal.ReleaseComObject(XlRng)
                Marshal.ReleaseComObject(XlSheet)
                Marshal.ReleaseComObject(XlSheets)

                XlBook.Close(False)
                Marshal.ReleaseComObject(XlBook)
                Marshal.ReleaseComObject(XlBooks)
                XlApp.Quit()
                Marshal.ReleaseComObject(XlApp)
            End If

        End If

    End Sub

    ''' <summary>
    ''' Writes the table at A1 of a new sheet named 建具集計 in a new workbook, then asks for a file
    ''' name and saves with SaveAs; sPath, SheetName and TopCellName are not used here.
    ''' </summary>
    Public Sub ExcelNew()
        Dim XlApp As Microsoft.Office.Interop.Excel.Application = Nothing
        Dim XlBooks As Microsoft.Office.Interop.Excel.Workbooks = Nothing
        Dim XlBook As Microsoft.Office.Interop.Excel.Workbook
        Dim XlSheets As Microsoft.Office.Interop.Excel.Sheets = Nothing
        Dim XlSheet As Microsoft.Office.Interop.Excel.Worksheet
        Dim XlRng As Microsoft.Office.Interop.Excel.Range = Nothing

        XlApp = New Microsoft.Office.Interop.Excel.Application()
        XlApp.DisplayAlerts = True
        XlBooks = XlApp.Workbooks
        XlBook = XlBooks.Add()
        XlSheets = XlBook.Sheets

        ' The sheet is added alongside the sheets a new workbook starts with, not in place of
        ' them.
        XlSheet = XlSheets.Add()
        XlSheet.Name = "建具集計"

        XlRng = XlSheet.Cells

        With XlRng
            ' Without offsets the block is rows 1 to iRow + 2 in columns A to D; iRow = 4 gives
            ' A1:D6.
            .Range(.Cells(1, 1), .Cells(1 + iRow + 1, 4)).Value = ""
            .Range(.Cells(1, 1), .Cells(1 + iRow + 1, 4)).UnMerge()
            .Range(.Cells(1, 1), .Cells(1 + iRow + 1, 4)).EntireColumn.ColumnWidth = 9
            If ReadFlg = True Then
                .Range(.Cells(1, 1), .Cells(1 + iRow + 1, 4)).Borders.LineStyle = XlLineStyle.xlContinuous
            ElseIf ReadFlg = False Then
                .Range(.Cells(1, 1), .Cells(1 + iRow + 1, 3)).Borders.LineStyle = XlLineStyle.xlContinuous
            End If
            .Range(.Cells(1, 1), .Cells(1 + iRow + 1, 4)).HorizontalAlignment = Excel.Constants.xlLeft
            .Range(.Cells(1, 1), .Cells(1 + iRow + 1, 4)).IndentLevel = 1
            .Range(.Cells(1, 1), .Cells(1 + iRow + 1, 4)).ShrinkToFit = True

            ' These format ranges end at row iRow + 3, one row past the last data row.
            .Range(.Cells(2, 2), .Cells(2 + iRow + 1, 2)).NumberFormatLocal = "0"
            .Range(.Cells(2, 4), .Cells(2 + iRow + 1, 4)).NumberFormatLocal = "0"

            .Range(.Cells(1, 1), .Cells(1, 1)).Value = "記号"
            .Range(.Cells(1, 2), .Cells(1, 2)).Value = "番号"
            .Range(.Cells(1, 3), .Cells(1, 3)).Value = "注釈"
            If ReadFlg = True Then
                .Range(.Cells(1, 4), .Cells(1, 4)).Value = "個数"
            End If

            ' Data row k goes to sheet row 2 + k; the count column again shows DplNum + 1.
            For k As Integer = 0 To iRow
                If ReadFlg = True Then
                    .Range(.Cells(2 + k, 1), .Cells(2 + k, 1)).Value = stKigou3(k).Code
                    .Range(.Cells(2 + k, 2), .Cells(2 + k, 2)).Value = stKigou3(k).Number
                    .Range(.Cells(2 + k, 3), .Cells(2 + k, 3)).Value = stKigou3(k).Annot
                    .Range(.Cells(2 + k, 4), .Cells(2 + k, 4)).Value = stKigou3(k).DplNum + 1
                Else
                    .Range(.Cells(2 + k, 1), .Cells(2 + k, 1)).Value = stKigou2(k).Code
                    .Range(.Cells(2 + k, 2), .Cells(2 + k, 2)).Value = stKigou2(k).Number
                    .Range(.Cells(2 + k, 3), .Cells(2 + k, 3)).Value = stKigou2(k).Annot
                End If
            Next

            MessageBox.Show("書き出しが完了しました。", "確認")
        End With

        'オブジェクト開放
        Marshal.ReleaseComObject(XlRng)
        Marshal.ReleaseComObject(XlSheet)
        Marshal.ReleaseComObject(XlSheets)

        'ファイルを保存するダイアログボックスを表示する
        On Error GoTo Error_Save

        ' Any runtime error from here, such as a failing SaveAs, jumps to Error_Save. After a
        ' Cancel the dialog opens a second time, and only two cancels in a row reach the not-saved
        ' message.
        If Form1.SaveFileDialog1.ShowDialog() = DialogResult.OK Then
            '「保存ボタン」がクリックされたとき、名前を付けてパスに保存
            XlBook.SaveAs(Form1.SaveFileDialog1.FileName)
        ElseIf Form1.SaveFileDialog1.ShowDialog() = DialogResult.OK Then
            '「保存ボタン」がクリックされたとき、名前を付けてパスに保存
            XlBook.SaveAs(Form1.SaveFileDialog1.FileName)
        Else
            'キャンセルがクリックされたとき
            MessageBox.Show("データは保存されませんでした。", "注意")
        End If
' Normal flow also falls through to this label with Err.Number at 0, so no error message appears
' and the close and release steps run in every case.
Error_Save:
        If Err.Number <> 0 Then MessageBox.Show("データは保存されませんでした。" & vbCrLf & Err.Description, "注意")

        ' The workbook was either saved by SaveAs or not saved at all, so it is closed without
        ' further saving.
        XlBook.Close(SaveChanges:=False)
        Marshal.ReleaseComObject(XlBook)
        Marshal.ReleaseComObject(XlBooks)
        XlApp.Quit()
        Marshal.ReleaseComObject(XlApp)
    End Sub


End Class
