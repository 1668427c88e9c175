Namespace Global.ClassLibraryThings
    ''' <summary>
    ''' Stands in for the maker's shared 2D calculation library, which is not served anywhere.
    ''' Form1 only creates it.
    ''' </summary>
    Public Class Calculation2D
    End Class
End Namespace
