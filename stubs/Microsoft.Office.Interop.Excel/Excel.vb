' Stands in for Excel and its interop assembly, which can't run here: the workbook is handed to
' ClosedXML, so each export leaves a real .xlsx file. Only the members that ExcelWork calls.
Imports ClosedXML.Excel

Namespace Microsoft.Office.Interop.Excel
    Public Enum XlLineStyle
        xlContinuous = 1
    End Enum

    Public Enum Constants
        xlLeft = -4131
    End Enum

    Public Class Application
        ''' <summary>
        ''' Only stored here; nothing in this stub shows an alert, whereas Excel prompts for
        ''' confirmations when it is True.
        ''' </summary>
        Public Property DisplayAlerts As Boolean
        Public ReadOnly Property Workbooks As New Workbooks

        ''' <summary>
        ''' Does nothing here; in Excel it ends the application.
        ''' </summary>
        Public Sub Quit()
        End Sub
    End Class

    Public Class Workbooks
        Public Function Open(ByVal Filename As String) As Workbook
            ' Opens through ClosedXML, so only the .xlsx family reads; Excel also opens older .xls
            ' files.
            Return New Workbook(New XLWorkbook(Filename), Filename)
        End Function

        Public Function Add() As Workbook
            Dim wb As New XLWorkbook
            wb.Worksheets.Add("Sheet1")
            Return New Workbook(wb, Nothing)
        End Function
    End Class

    Public Class Workbook
        Private ReadOnly wb As XLWorkbook
        Private sPath As String

        Friend Sub New(ByVal book As XLWorkbook, ByVal path As String)
            wb = book
            sPath = path
        End Sub

        Public ReadOnly Property Sheets As Sheets
            Get
                Return New Sheets(wb)
            End Get
        End Property

        ''' <summary>
        ''' Writes the workbook in the .xlsx form, whatever the extension of the path.
        ''' </summary>
        Public Sub Save()
            Using ms As New System.IO.MemoryStream
                wb.SaveAs(ms)
                System.IO.File.WriteAllBytes(sPath, ms.ToArray())
            End Using
        End Sub

        Public Sub SaveAs(ByVal Filename As Object)
            sPath = Filename
            Save()
        End Sub

        Public Sub Close(Optional ByVal SaveChanges As Object = False)
            If SaveChanges Then Save()
            wb.Dispose()
        End Sub
    End Class

    Public Class Sheets
        Implements IEnumerable
        Private ReadOnly wb As XLWorkbook

        Friend Sub New(ByVal book As XLWorkbook)
            wb = book
        End Sub

        Default Public ReadOnly Property Item(ByVal Index As Object) As Worksheet
            Get
                ' A number is looked up as a sheet name here, so Sheets(1) seeks a sheet called 1,
                ' unlike Excel, which takes the first sheet.
                Return New Worksheet(wb.Worksheet(CStr(Index)))
            End Get
        End Property

        ''' <summary>
        ''' Adds a sheet in front of the others, named SheetN with the next free N, as Excel does.
        ''' </summary>
        Public Function Add() As Worksheet
            Dim n As Integer = wb.Worksheets.Count + 1
            While wb.Worksheets.Contains("Sheet" & n)
                n = n + 1
            End While
            Return New Worksheet(wb.Worksheets.Add("Sheet" & n, 1))
        End Function

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Dim list As New List(Of Worksheet)
            For Each ws As IXLWorksheet In wb.Worksheets
                list.Add(New Worksheet(ws))
            Next
            Return list.GetEnumerator()
        End Function
    End Class

    Public Class Worksheet
        Private ReadOnly ws As IXLWorksheet

        Friend Sub New(ByVal sheet As IXLWorksheet)
            ws = sheet
        End Sub

        Public Property Name As String
            Get
                Return ws.Name
            End Get
            Set(ByVal value As String)
                ws.Name = value
            End Set
        End Property

        Public ReadOnly Property Cells As Range
            Get
                Return New Range(ws, 1, 1, XLHelper.MaxRowNumber, XLHelper.MaxColumnNumber)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' A block of cells from (R1, C1) to (R2, C2), 1-based as in Excel.
    ''' </summary>
    Public Class Range
        Private ReadOnly ws As IXLWorksheet
        Private ReadOnly R1, C1, R2, C2 As Integer

        Friend Sub New(ByVal sheet As IXLWorksheet, ByVal row1 As Integer, ByVal col1 As Integer, ByVal row2 As Integer, ByVal col2 As Integer)
            ws = sheet
            R1 = Math.Min(row1, row2)
            C1 = Math.Min(col1, col2)
            R2 = Math.Max(row1, row2)
            C2 = Math.Max(col1, col2)
        End Sub

        Friend Function Block() As IXLRange
            Return ws.Range(R1, C1, R2, C2)
        End Function

        ''' <summary>
        ''' The cell at row and column counted from this block's top-left cell.
        ''' </summary>
        Default Public ReadOnly Property Item(ByVal RowIndex As Object, ByVal ColumnIndex As Object) As Range
            Get
                Return New Range(ws, R1 + RowIndex - 1, C1 + ColumnIndex - 1, R1 + RowIndex - 1, C1 + ColumnIndex - 1)
            End Get
        End Property

        Public ReadOnly Property Cells As Range
            Get
                Return Me
            End Get
        End Property

        Public ReadOnly Property Range(ByVal Cell1 As Range, ByVal Cell2 As Range) As Range
            Get
                Return New Range(ws, Cell1.R1, Cell1.C1, Cell2.R2, Cell2.C2)
            End Get
        End Property

        Public ReadOnly Property EntireColumn As Range
            Get
                Return New Range(ws, 1, C1, XLHelper.MaxRowNumber, C2)
            End Get
        End Property

        Public ReadOnly Property Borders As New Borders(Me)

        Public WriteOnly Property Value As Object
            Set(ByVal v As Object)
                Block().Value = v
            End Set
        End Property

        Public Sub UnMerge()
            Block().Unmerge()
        End Sub

        Public WriteOnly Property ColumnWidth As Object
            Set(ByVal v As Object)
                ws.Columns(C1, C2).Width = v
            End Set
        End Property

        Public WriteOnly Property HorizontalAlignment As Object
            Set(ByVal v As Object)
                ' Values other than xlLeft are ignored here; Excel applies every alignment
                ' constant.
                If v = Constants.xlLeft Then Block().Style.Alignment.Horizontal = XLAlignmentHorizontalValues.Left
            End Set
        End Property

        Public WriteOnly Property IndentLevel As Object
            Set(ByVal v As Object)
                Block().Style.Alignment.Indent = v
            End Set
        End Property

        Public WriteOnly Property ShrinkToFit As Object
            Set(ByVal v As Object)
                Block().Style.Alignment.ShrinkToFit = v
            End Set
        End Property

        Public WriteOnly Property NumberFormatLocal As Object
            Set(ByVal v As Object)
                Block().Style.NumberFormat.Format = v
            End Set
        End Property
    End Class

    Public Class Borders
        Private ReadOnly rng As Range

        Friend Sub New(ByVal owner As Range)
            rng = owner
        End Sub

        ''' <summary>
        ''' xlContinuous draws every edge of every cell in the block.
        ''' </summary>
        Public WriteOnly Property LineStyle As Object
            Set(ByVal v As Object)
                ' Other line styles are ignored here, where Excel would apply them.
                If v = XlLineStyle.xlContinuous Then
                    rng.Block().Style.Border.OutsideBorder = XLBorderStyleValues.Thin
                    rng.Block().Style.Border.InsideBorder = XLBorderStyleValues.Thin
                End If
            End Set
        End Property
    End Class
End Namespace

''' <summary>
''' Takes ExcelWork's unqualified Marshal.ReleaseComObject calls, which Mono refuses for anything
''' that is not a COM object: a real COM object goes on to the framework, the stand-in's give 0.
''' </summary>
Public Module Marshal
    Public Function ReleaseComObject(ByVal o As Object) As Integer
        If System.Runtime.InteropServices.Marshal.IsComObject(o) Then
            Return System.Runtime.InteropServices.Marshal.ReleaseComObject(o)
        End If
        Return 0
    End Function
End Module
