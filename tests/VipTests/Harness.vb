Imports System.Reflection

''' <summary>
''' Marks a test: a public Sub with no parameters of a public class.
''' </summary>
<AttributeUsage(AttributeTargets.Method)>
Public Class TestAttribute
    Inherits Attribute
End Class

''' <summary>
''' Runs the tests one after the other on this thread, which is the forms' thread, and prints
''' "N passed, N failed". An argument runs only the tests whose name holds it.
''' </summary>
Public Module Harness

    Public ReadOnly Folder As String = AppDomain.CurrentDomain.BaseDirectory
    Public ReadOnly Latin1 As Text.Encoding = Text.Encoding.GetEncoding(28591)
    ' Virtual port COMn listens on ComBase + n; the server stand-in on these ports.
    Public Const ComBase As Integer = 21000
    Public Const TelnetPort As Integer = 7101
    Public Const RawPort As Integer = 7102
    Private m_Server As ServerStandIn

    <STAThread()>
    Public Function Main(ByVal args() As String) As Integer
        ' The programs start each other by "\" paths, under which Mono finds their assemblies
        ' through MONO_PATH.
        Environment.SetEnvironmentVariable("MONO_PATH", Folder)
        Environment.SetEnvironmentVariable("VSPORT_TCP_BASE", ComBase.ToString())
        Dim passed, failed As Integer
        For Each t As Type In GetType(Harness).Assembly.GetTypes().OrderBy(Function(x) x.Name)
            For Each m As MethodInfo In t.GetMethods().Where(Function(x) x.IsDefined(GetType(TestAttribute), False)).OrderBy(Function(x) x.MetadataToken)
                Dim name As String = t.Name & "." & m.Name
                If args.Length > 0 AndAlso Not name.Contains(args(0)) Then Continue For
                Try
                    m.Invoke(Activator.CreateInstance(t), Nothing)
                    passed += 1
                    Console.WriteLine("PASS " & name)
                Catch ex As TargetInvocationException
                    failed += 1
                    Console.WriteLine("FAIL " & name & ": " & ex.InnerException.ToString())
                End Try
                For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
                    f.Close()
                Next
            Next
        Next
        If m_Server IsNot Nothing Then m_Server.Stop()
        Console.WriteLine(passed & " passed, " & failed & " failed")
        Return If(failed = 0, 0, 1)
    End Function

    ''' <summary>
    ''' The server stand-in on 127.0.0.1 (banner 23, TelnetPort, RawPort), started once.
    ''' </summary>
    Public Function Server() As ServerStandIn
        If m_Server Is Nothing Then m_Server = New ServerStandIn(TelnetPort & " " & RawPort)
        Return m_Server
    End Function

    Public Sub Check(ByVal condition As Boolean, ByVal what As String)
        If Not condition Then Throw New Exception(what)
    End Sub

    Public Sub Same(ByVal expected As Object, ByVal actual As Object, ByVal what As String)
        If TypeOf expected Is String() Then expected = String.Join(" | ", CType(expected, String()))
        If TypeOf actual Is String() Then actual = String.Join(" | ", CType(actual, String()))
        If Not Equals(expected, actual) Then Throw New Exception(what & ": expected [" & CStr(expected) & "], got [" & CStr(actual) & "]")
    End Sub

    ''' <summary>
    ''' Pumps the forms' messages until the condition holds; False after the time-out.
    ''' </summary>
    Public Function WaitFor(ByVal condition As Func(Of Boolean), Optional ByVal ms As Integer = 5000) As Boolean
        Dim limit As DateTime = DateTime.Now.AddMilliseconds(ms)
        Do
            Application.DoEvents()
            If condition() Then Return True
            Threading.Thread.Sleep(10)
        Loop While DateTime.Now < limit
        Return False
    End Function

    Public Function Find(Of T As Control)(ByVal form As Control, ByVal name As String) As T
        Return CType(form.Controls.Find(name, True)(0), T)
    End Function

    ''' <summary>
    ''' Runs the action on the form of that name (a message box: "MessageBoxForm") once it shows,
    ''' for the modal dialogs that block the caller.
    ''' </summary>
    Public Sub OnDialog(ByVal name As String, ByVal action As Action(Of Form))
        Dim timer As New Timer With {.Interval = 50}
        AddHandler timer.Tick,
            Sub()
                Dim dialog As Form = Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(f) f.Visible AndAlso (f.Name = name OrElse f.GetType().Name = name))
                If dialog Is Nothing Then Return
                timer.Stop()
                action(dialog)
            End Sub
        timer.Start()
    End Sub

    ''' <summary>
    ''' The text of a message box (Mono's), which is then closed.
    ''' </summary>
    Public Function MessageText(ByVal box As Form) As String
        Dim text As String = CStr(box.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(box))
        box.Close()
        Return text
    End Function

    ''' <summary>
    ''' ConfigIp.ini beside the programs: the 8 header lines, then the port lines.
    ''' </summary>
    Public Sub WriteIni(ByVal ParamArray ports() As String)
        IO.File.WriteAllLines(IniPath(), New String() {"3.0.3", "0", "0", "Viplog.txt", "0", "0", "256", "954"}.Concat(ports).ToArray())
    End Sub

    Public Function IniPath() As String
        Return IO.Path.Combine(Folder, "ConfigIp.ini")
    End Function

    Public Function Connect(ByVal port As Integer) As Socket
        Dim sock As New Socket(AddressFamily.InterNetwork, SocketType.Stream, ProtocolType.Tcp)
        sock.Connect("127.0.0.1", port)
        Return sock
    End Function

    Public Function Listens(ByVal port As Integer) As Boolean
        Try
            Connect(port).Close()
            Return True
        Catch
            Return False
        End Try
    End Function

    Public Sub Send(ByVal sock As Socket, ByVal text As String)
        sock.Send(Latin1.GetBytes(text))
    End Sub

    ''' <summary>
    ''' What arrives on the socket, one byte a character, read while the forms run, until it holds
    ''' the expected text or the time is out.
    ''' </summary>
    Public Function ReadUntil(ByVal sock As Socket, ByVal expected As String, Optional ByVal ms As Integer = 5000) As String
        Dim text As New Text.StringBuilder
        WaitFor(Function()
                    Dim buffer(4095) As Byte
                    While sock.Available > 0
                        text.Append(Latin1.GetString(buffer, 0, sock.Receive(buffer)))
                    End While
                    Return expected IsNot Nothing AndAlso text.ToString().Contains(expected)
                End Function, ms)
        Return text.ToString()
    End Function

    ''' <summary>
    ''' True once the peer has closed the connection; what is still to read is dropped.
    ''' </summary>
    Public Function PeerClosed(ByVal sock As Socket, Optional ByVal ms As Integer = 5000) As Boolean
        Dim buffer(4095) As Byte
        Return WaitFor(Function()
                           While sock.Poll(0, SelectMode.SelectRead)
                               If sock.Receive(buffer) = 0 Then Return True
                           End While
                           Return False
                       End Function, ms)
    End Function

End Module

''' <summary>
''' The serial server stand-in run as its own process; Log is what it printed.
''' </summary>
Public Class ServerStandIn

    Private ReadOnly m_Process As New Process
    Private ReadOnly m_Log As New Text.StringBuilder

    Public Sub New(ByVal args As String)
        m_Process.StartInfo = New ProcessStartInfo("mono", """" & IO.Path.Combine(Folder, "SerialServer.exe") & """ " & args) With {
            .UseShellExecute = False, .RedirectStandardOutput = True}
        AddHandler m_Process.OutputDataReceived, Sub(s, e)
                                                     SyncLock m_Log
                                                         m_Log.AppendLine(e.Data)
                                                     End SyncLock
                                                 End Sub
        m_Process.Start()
        m_Process.BeginOutputReadLine()
        Check(WaitFor(Function() Log.Contains("Serial server stand-in"), 10000), "the server stand-in did not start")
    End Sub

    Public ReadOnly Property Log As String
        Get
            SyncLock m_Log
                Return m_Log.ToString()
            End SyncLock
        End Get
    End Property

    Public Sub [Stop]()
        m_Process.Kill()
        m_Process.WaitForExit()
    End Sub

End Class
