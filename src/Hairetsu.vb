''' <summary>
''' The symbol structures and the state that Form1, its dialogs and ExcelWork share.
''' </summary>
Public Module Hairetsu
    ''' <summary>
    ''' A point in drawing coordinates, shared by the line and symbol structures.
    ''' </summary>
    Public Structure ZAHYO
        Public ptX As Double
        Public ptY As Double
    End Structure

    Public Structure Line
        Public StPoint As ZAHYO
        Public EnPoint As ZAHYO
    End Structure

    Public Structure CIRCLE
        Public ptX As Double
        Public ptY As Double
        Public Radius As Double
    End Structure

    Public Structure MOJI
        Public ptX As Double
        Public ptY As Double
        Public EchMoji As String
    End Structure

    ''' <summary>
    ''' One collected symbol: centre, diameter line, radius, text height and the code, number and
    ''' annotation texts found beside it.
    ''' </summary>
    Public Structure KIGOU
        Public Axis As ZAHYO
        Public MidLine As Line
        Public CircleR As Double
        Public Height As Single
        Public Code As String
        Public Number As String
        Public Annot As String
        Public DplNum As Integer
    End Structure

    Public stKigou2() As KIGOU
    Public stKigou3() As KIGOU
    ''' <summary>
    ''' Module fields last for the whole process, so the tests' Work class resets these flags before
    ''' each run.
    ''' </summary>
    Public ReadFlg As Boolean
    Public WrightFlg As Boolean
    Public KigoPstnFlg As Integer
    Public sArrayC, sArrayA, sArrayJ, sArrayL, sArrayF, sArrayI, sArrayD As String()

    ' Jw_cad leaves JWC_TEMP.TXT in the current folder, where the program's lists also sit.
    Public sFilePathJ As String = "JWC_TEMP.TXT"
    ''' <summary>
    ''' Relative names resolve against the current directory when opened, so changing it moves every
    ''' list the program reads.
    ''' </summary>
    Public sFilePathC As String = "建具略号.txt"
    Public sFilePathA As String = "注釈略号.txt"
    Public sFilePathD As String = "DATA4.ini"
    Public sFilePathL As String = "DATA1.ini"
    Public sFilePathF As String = "DATA2.ini"
    Public sFilePathI As String = "DATA3.ini"
End Module
