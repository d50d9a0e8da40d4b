' Helpers for the tests: the serial line to the sensor stand-in, the program's form as its start
' makes it, the message boxes it shows, and the program run as a process of its own.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' A pseudo-terminal pair made by socat: the program's end is Port, the sensor stand-in serves
''' the other end from this process.
''' </summary>
Public Class Line
    Implements IDisposable
    Public Const Port As String = "/dev/ttyUSB9"
    Private Const FarEnd As String = "/tmp/sensor-test"
    Public ReadOnly Sensor As New Sensor()
    ''' <summary>Frames put here go out in place of the stand-in's next replies; Nothing lets one by.</summary>
    Public ReadOnly Replies As New Concurrent.ConcurrentQueue(Of Byte())
    Private ReadOnly socat As Process

    Public Sub New()
        File.Delete(Port) : File.Delete(FarEnd)
        socat = Process.Start("socat", $"PTY,link={Port},raw,echo=0 PTY,link={FarEnd},raw,echo=0")
        WaitFor(Function() File.Exists(Port) AndAlso File.Exists(FarEnd))
        Dim input As New FileStream(FarEnd, FileMode.Open, FileAccess.Read, FileShare.ReadWrite, 1)
        Dim output As New Tamper(New FileStream(FarEnd, FileMode.Open, FileAccess.Write, FileShare.ReadWrite, 1), Replies)
        Dim serving As New Threading.Thread(Sub() Sensor.Serve(input, output)) With {.IsBackground = True}
        serving.Start()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        socat.Kill() : socat.WaitForExit()
        File.Delete(Port) : File.Delete(FarEnd)
    End Sub
End Class

''' <summary>The stand-in's way out, where a test puts other frames in place of its replies.</summary>
Class Tamper
    Inherits Stream
    Private ReadOnly inner As Stream
    Private ReadOnly replies As Concurrent.ConcurrentQueue(Of Byte())

    Public Sub New(inner As Stream, replies As Concurrent.ConcurrentQueue(Of Byte()))
        Me.inner = inner : Me.replies = replies
    End Sub

    Public Overrides Sub Write(buffer() As Byte, offset As Integer, count As Integer)
        Dim other As Byte() = Nothing
        If replies.TryDequeue(other) AndAlso other IsNot Nothing Then inner.Write(other, 0, other.Length) Else inner.Write(buffer, offset, count)
    End Sub

    Public Overrides Sub Flush()
        inner.Flush()
    End Sub

    Public Overrides ReadOnly Property CanRead As Boolean = False
    Public Overrides ReadOnly Property CanSeek As Boolean = False
    Public Overrides ReadOnly Property CanWrite As Boolean = True
    Public Overrides ReadOnly Property Length As Long
        Get
            Throw New NotSupportedException()
        End Get
    End Property
    Public Overrides Property Position As Long
        Get
            Throw New NotSupportedException()
        End Get
        Set(value As Long)
            Throw New NotSupportedException()
        End Set
    End Property
    Public Overrides Function Read(buffer() As Byte, offset As Integer, count As Integer) As Integer
        Throw New NotSupportedException()
    End Function
    Public Overrides Function Seek(offset As Long, origin As SeekOrigin) As Long
        Throw New NotSupportedException()
    End Function
    Public Overrides Sub SetLength(value As Long)
        Throw New NotSupportedException()
    End Sub
End Class

''' <summary>Answers Yes to every message box the program shows and keeps its text.</summary>
Public Class Boxes
    Implements IDisposable
    Public ReadOnly Texts As New List(Of String)
    Private ReadOnly answered As New HashSet(Of Form)
    Private WithEvents Timer As New Timer With {.Interval = 50, .Enabled = True}

    Private Sub Answer() Handles Timer.Tick
        For Each box As Form In Application.OpenForms.Cast(Of Form)().ToArray()
            If box.GetType().Name = "MessageBoxForm" AndAlso box.IsHandleCreated AndAlso answered.Add(box) Then
                Texts.Add(CStr(box.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(box)))
                box.BeginInvoke(Sub() box.DialogResult = DialogResult.Yes)
            End If
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Timer.Dispose()
    End Sub
End Class

Public Module Screen
    ''' <summary>Form1 as the program's start makes it, run from the folder that holds Tarirovka.pts.</summary>
    Public Function Start(Optional folder As String = Nothing) As Form1
        Environment.CurrentDirectory = If(folder, AppDomain.CurrentDomain.BaseDirectory)
        Dim form As New Form1()
        form.Show()
        Application.DoEvents()
        Return form
    End Function

    Public Function Find(Of T As Control)(form As Form, name As String) As T
        Return DirectCast(form.Controls.Find(name, True)(0), T)
    End Function

    Public Function Cell(form As Form, grid As String, column As Integer, row As Integer) As String
        Return CStr(Find(Of DataGridView)(form, grid).Item(column, row).Value)
    End Function

    ''' <summary>Runs the form's events until condition holds.</summary>
    Public Sub WaitFor(condition As Func(Of Boolean), Optional seconds As Integer = 30)
        Dim limit As Date = Date.Now.AddSeconds(seconds)
        While Not condition()
            If Date.Now > limit Then Throw New TimeoutException()
            Application.DoEvents()
            Threading.Thread.Sleep(5)
        End While
    End Sub

    Public Sub Pause(milliseconds As Integer)
        Dim limit As Date = Date.Now.AddMilliseconds(milliseconds)
        WaitFor(Function() Date.Now > limit)
    End Sub

    Public Sub Click(form As Form, button As String)
        Find(Of Button)(form, button).PerformClick()
    End Sub

    ''' <summary>Connects on the test line and waits until the readings come in.</summary>
    Public Sub Connect(form As Form)
        Find(Of ComboBox)(form, "cmbPort").Text = Line.Port
        Click(form, "btnConnect")
        WaitFor(Function() Find(Of Label)(form, "Label1").Text = "Статус: 0.0" AndAlso Cell(form, "DataGridView2", 0, 7) <> "")
    End Sub

    ''' <summary>The program started as a process of its own in folder, for the jobs that end it.</summary>
    Public Function Run(folder As String) As Process
        Return Process.Start(New ProcessStartInfo("mono", """" & Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Градуировка.exe") & """") With {
            .WorkingDirectory = folder, .UseShellExecute = False, .RedirectStandardOutput = True, .StandardOutputEncoding = Text.Encoding.UTF8})
    End Function

    ''' <summary>Runs xdotool on the program's window, found by its menu strip.</summary>
    Public Sub OnWindow(actions As String)
        Dim tool As Process = Process.Start("timeout", "30 xdotool search --sync --onlyvisible --name ^MenuStrip1$ sleep 1 " & actions)
        tool.WaitForExit()
        Assert.Equal(0, tool.ExitCode)
    End Sub

    ''' <summary>Clicks OK on the message box of the program run as a process of its own.</summary>
    Public Sub PressOK()
        Process.Start("timeout", "30 xdotool search --sync --name ^OK$ mousemove --window %1 40 10 click 1").WaitForExit()
    End Sub

    Public Function NewFolder(Optional withPointFile As Boolean = False) As String
        Dim folder As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
        Directory.CreateDirectory(folder)
        If withPointFile Then File.Copy("Tarirovka.pts", Path.Combine(folder, "Tarirovka.pts"))
        Return folder
    End Function
End Module
