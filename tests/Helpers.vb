Imports System.IO
Imports System.Reflection

''' <summary>
''' Answers, in turn, each modal window that a job opens (dialogs, message boxes, file dialogs)
''' from a timer on the test's own thread, and keeps each window and its text. A window with no
''' answer left is closed, so a job that opens one too many fails instead of hanging.
''' </summary>
Friend Class Answers
    Implements IDisposable
    Private ReadOnly steps As New Queue(Of Action(Of Form))
    Private WithEvents Timer1 As New Timer With {.Interval = 30}
    Private current As Form
    Public ReadOnly Forms As New List(Of Form)
    Public ReadOnly Seen As New List(Of String)

    Public Sub New(ParamArray actions() As Action(Of Form))
        For Each a In actions
            steps.Enqueue(a)
        Next
        Timer1.Start()
    End Sub

    Private Sub Timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick
        If current IsNot Nothing Then Return
        current = Application.OpenForms.Cast(Of Form).LastOrDefault(Function(f) f.Visible AndAlso f.Modal)
        If current Is Nothing Then Return
        AddHandler current.FormClosed, Sub() current = Nothing
        Forms.Add(current)
        Seen.Add(TextOf(current))
        If steps.Count > 0 Then steps.Dequeue()(current) Else current.Close()
    End Sub

    Public ReadOnly Property All As String
        Get
            Return String.Join(vbLf, Seen)
        End Get
    End Property

    Private Shared Function TextOf(c As Control) As String
        Dim s As String = c.Text
        Dim msg = c.GetType().GetField("msgbox_text", BindingFlags.Instance Or BindingFlags.NonPublic)
        If msg IsNot Nothing Then s &= "|" & msg.GetValue(c)
        If TypeOf c Is ListBox Then s &= "|" & String.Join("|", CType(c, ListBox).Items.Cast(Of Object))
        For Each child As Control In c.Controls
            s &= "|" & TextOf(child)
        Next
        Return s
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        Timer1.Dispose()
    End Sub
End Class

''' <summary>
''' A run's folder: the shipped files and, when given, a JWC_TEMP.TXT made of the given records.
''' </summary>
Friend Class Work
    Implements IDisposable
    Public ReadOnly Dir As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
    Private ReadOnly oldDir As String = Environment.CurrentDirectory
    Public Const Header As String = "hq" & vbLf & "hs 100 100 100 100 100 100 100 100 100 100 100 100 100 100 100 100" & vbLf &
        "lg0" & vbLf & "ly1" & vbLf & "lc2" & vbLf & "lt1" & vbLf & "cn3" & vbLf &
        "hcw 2 2.5 3 3.5 4 5 6 7 8 10" & vbLf & "hch 2 2.5 3 3.5 4 5 6 7 8 10" & vbLf & "#jwc" & vbLf

    Public Sub New(ParamArray records() As String)
        Directory.CreateDirectory(Dir)
        ' Mono's file dialog opens on the desktop folder and refuses to save while it is missing.
        Directory.CreateDirectory(Environment.GetFolderPath(Environment.SpecialFolder.Desktop))
        For Each f In {"建具略号.txt", "注釈略号.txt", "DATA1.ini", "DATA2.ini", "DATA3.ini", "DATA4.ini"}
            File.Copy(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, f), Path.Combine(Dir, f))
        Next
        File.WriteAllText(Path.Combine(Dir, "JWC_TEMP.TXT"), Header & String.Join(vbLf, records) & vbLf)
        Environment.CurrentDirectory = Dir
        sFilePathC = "建具略号.txt"
        sFilePathA = "注釈略号.txt"
        sFilePathD = "DATA4.ini"
        ReadFlg = False
        WrightFlg = False
        KigoPstnFlg = 0
    End Sub

    Public Function Lines(name As String) As String()
        Return File.ReadAllLines(Path.Combine(Dir, name))
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        Environment.CurrentDirectory = oldDir
        Directory.Delete(Dir, True)
    End Sub
End Class

Friend Module Helpers
    ''' <summary>
    ''' A symbol of radius 500 at (x, y): its diameter line, its circle, the code and number left of
    ''' the centre and, when given, the annotation right of it.
    ''' </summary>
    Function Symbol(x As Integer, y As Integer, code As String, num As String, Optional annot As String = Nothing) As String
        Dim s As String = $" {x - 500} {y} {x + 500} {y}{vbLf}ci {x} {y} 500{vbLf}ch {x - 400} {y + 100} 1 0 ""{code}{vbLf}ch {x - 400} {y - 300} 1 0 ""{num}"
        If annot IsNot Nothing Then s &= $"{vbLf}ch {x + 600} {y} 1 0 ""{annot}"
        Return s
    End Function

    ''' <summary>
    ''' Form1 after TextIn, as Jw_cad's run has it once the licence check is passed.
    ''' </summary>
    Function Read(ParamArray answers() As Action(Of Form)) As Form1
        Dim f As New Form1
        Scan(f, answers)
        Return f
    End Function

    ''' <summary>
    ''' Runs Form1's TextIn, answering its windows.
    ''' </summary>
    Function Scan(f As Form1, ParamArray answers() As Action(Of Form)) As Answers
        Scan = New Answers(answers)
        Using Scan
            f.TextIn()
        End Using
    End Function

    Sub Invoke(f As Form1, handler As String)
        GetType(Form1).GetMethod(handler, BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(f, {Nothing, EventArgs.Empty})
    End Sub

    ''' <summary>
    ''' Runs Form1's OK for the aggregate or the numbering job, answering its windows.
    ''' </summary>
    Function Run(f As Form1, numbering As Boolean, ParamArray answers() As Action(Of Form)) As Answers
        f.RadioButton1.Checked = Not numbering
        f.RadioButton2.Checked = numbering
        Run = New Answers(answers)
        Using Run
            Invoke(f, "Button1_Click")
        End Using
    End Function

    ReadOnly Property Ok As Action(Of Form) = Sub(f) f.Close()

    Function Click(button As String, ParamArray boxes() As String) As Action(Of Form)
        Return Sub(f)
                   For i = 0 To boxes.Length - 1 Step 2
                       f.Controls.Find(boxes(i), True)(0).Text = boxes(i + 1)
                   Next
                   CType(f.Controls.Find(button, True)(0), Button).PerformClick()
               End Sub
    End Function

    Function Check(box As String) As Action(Of Form)
        Return Sub(f)
                   CType(f.Controls.Find(box, True)(0), CheckBox).Checked = True
                   f.Close()
               End Sub
    End Function

    ''' <summary>
    ''' Answers a file dialog with a path, or cancels it when path is Nothing.
    ''' </summary>
    Function FilePath(path As String) As Action(Of Form)
        Return Sub(f)
                   If path Is Nothing Then
                       CType(f.CancelButton, Button).PerformClick()
                       Return
                   End If
                   f.Controls.OfType(Of ComboBox).First(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown).Text = path
                   CType(f.AcceptButton, Button).PerformClick()
               End Sub
    End Function
End Module
