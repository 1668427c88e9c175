' Stands in for AutoCAD, a CAD system that can't run here: a plain model space that keeps each
' text it is given and prints one line for it. Only the members that Form1 calls.
Namespace AutoCAD
    <System.Runtime.InteropServices.ProgId("AutoCAD.Application")>
    Public Class AcadApplication
        Public Property Visible As Boolean
        Public ReadOnly Property ActiveDocument As New AcadDocument
    End Class

    Public Class AcadDocument
        Public ReadOnly Property ModelSpace As New AcadModelSpace
    End Class

    Public Class AcadModelSpace
        Public ReadOnly Property Texts As New List(Of String)

        ''' <summary>
        ''' Prints the text, its insertion point (x, y) and its height.
        ''' </summary>
        Public Function AddText(ByVal TextString As String, ByVal InsertionPoint As Object, ByVal Height As Double) As Object
            Dim sLine As String = TextString & " " & InsertionPoint(0) & " " & InsertionPoint(1) & " " & Height
            Texts.Add(sLine)
            System.Console.WriteLine(sLine)
            Return Nothing
        End Function
    End Class
End Namespace

''' <summary>
''' Takes Form1's unqualified GetObject, which the run-time library here answers with "Cannot create
''' ActiveX component.": AutoCAD.Application gives the stand-in, any other class goes on.
''' </summary>
Public Module AcadGetObject
    Public Function GetObject(Optional ByVal PathName As String = Nothing, Optional ByVal [Class] As String = Nothing) As Object
        If [Class] = "AutoCAD.Application" Then Return New AutoCAD.AcadApplication
        Return Microsoft.VisualBasic.Interaction.GetObject(PathName, [Class])
    End Function
End Module
