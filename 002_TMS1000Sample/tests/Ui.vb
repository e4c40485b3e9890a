' Test helpers of the Visual Basic parts (001 links this file): a feeder folder of the test's own,
' the message loop, controls found by name, and modal dialogs answered by a timer.
Imports System.IO
Imports System.Linq
Imports System.Threading

Public Module Ui

    ''' <summary>What the device printed on standard output.</summary>
    Public Printed As StringWriter
    ''' <summary>The title of each modal dialog that opened.</summary>
    Public Dialogs As List(Of String)
    ''' <summary>Answers each modal dialog; where it is Nothing, the dialog is closed.</summary>
    Public Answer As Action(Of Form)
    Dim m_timer As Windows.Forms.Timer
    Dim m_seen As HashSet(Of Form)

    ''' <summary>Makes a feeder of the documents ("KEY=VALUE|KEY=VALUE"; Nothing: no device), then creates and shows the form.</summary>
    Public Function Open(Of T As Form)(ByVal make As Func(Of T), ByVal ParamArray docs() As String) As T
        Dim dir As String = Nothing
        If docs IsNot Nothing Then
            dir = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString())
            Directory.CreateDirectory(dir)
            For i As Integer = 0 To docs.Length - 1
                File.WriteAllText(Path.Combine(dir, (i + 1) & ".txt"), docs(i).Replace("|", vbLf))
            Next
        End If
        Environment.SetEnvironmentVariable("MFDEVICE_FEEDER", dir)
        Printed = New StringWriter
        Console.SetOut(TextWriter.Synchronized(Printed))
        Dialogs = New List(Of String)
        m_seen = New HashSet(Of Form)
        Answer = Nothing
        If m_timer IsNot Nothing Then m_timer.Dispose()
        m_timer = New Windows.Forms.Timer With {.Interval = 50}
        AddHandler m_timer.Tick, AddressOf Tick
        m_timer.Start()
        Dim form As T = make()
        form.Show()
        Return form
    End Function

    Private Sub Tick(ByVal sender As Object, ByVal e As EventArgs)
        For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
            If f.Modal AndAlso m_seen.Add(f) Then
                Dialogs.Add(f.Text)
                If Answer Is Nothing Then f.Close() Else Answer(f)
            End If
        Next
    End Sub

    ''' <summary>Runs the message loop until cond holds.</summary>
    Public Sub Until(ByVal cond As Func(Of Boolean))
        Dim limit As DateTime = DateTime.Now.AddSeconds(20)
        While Not cond()
            If DateTime.Now > limit Then Throw New TimeoutException()
            Application.DoEvents()
            Thread.Sleep(10)
        End While
    End Sub

    Public Function Find(ByVal form As Form, ByVal name As String) As Control
        Return form.Controls.Find(name, True)(0)
    End Function

    Public Sub Click(ByVal form As Form, ByVal name As String)
        CType(Find(form, name), Button).PerformClick()
    End Sub

    ''' <summary>Clicks Scan and runs until the title says that the scan is complete.</summary>
    Public Sub Scan(ByVal form As Form)
        Click(form, "btnScan")
        Until(Function() form.Text.Contains("Complete"))
    End Sub

End Module
