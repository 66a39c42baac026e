Imports System.Net
Imports VipPort

''' <summary>
''' VipPort: frmVipPort started as its Sub Main does, VipApp played by a listener on 955, a COM
''' application by a connection to the virtual port.
''' </summary>
Public Class VipPortTests

    Private Form As frmVipPort
    Private Ipc As Socket

    Private Function Line(ByVal com As Integer, ByVal port As Integer, ByVal protocol As Integer) As String
        Return "Port,COM" & com & ",127.0.0.1," & port & "," & protocol & ",0,,,255,0,0,0,0,0,0,0,0," & com
    End Function

    Private Sub Start(ByVal portLine As String)
        Dim listener As New TcpListener(IPAddress.Loopback, 955)
        listener.Server.SetSocketOption(SocketOptionLevel.Socket, SocketOptionName.ReuseAddress, True)
        listener.Start()
        VipPortGlobal.VipPort = New C_VipPort
        VipPortGlobal.VipPort.Config.Charge(portLine)
        Form = New frmVipPort
        Form.Show()
        Check(WaitFor(Function() listener.Pending()), "no IPC link to VipApp")
        Ipc = listener.AcceptSocket()
        listener.Stop()
    End Sub

    Private Function Ax() As AxVSPortLib.AxVSPortAx
        Return Find(Of AxVSPortLib.AxVSPortAx)(Form, "AxVSPortAx1")
    End Function

    ''' <summary>
    ''' Opens the virtual port as a COM application does; with the server stand-in, waits for the
    ''' session to pass its signature check.
    ''' </summary>
    Private Function OpenCom(ByVal com As Integer) As Socket
        Dim app As Socket = Connect(ComBase + com)
        Check(WaitFor(Function() Find(Of Label)(Form, "Lbl_OpenClose").Text = "Open"), "the port did not open")
        Check(WaitFor(Function() VipPortGlobal.mvarVerif), "the session was not verified")
        Return app
    End Function

    Private Function Frame(ByVal text As String) As String
        Return Format(text.Length + 6, "0000") & "00" & text
    End Function

    Private Function Bytes(ByVal ParamArray values() As Integer) As String
        Return New String(values.Select(Function(b) ChrW(b)).ToArray())
    End Function

    <Test()>
    Public Sub StartCreatesThePortAndLinksToVipApp()
        Start(Line(12, TelnetPort, 0))
        Same("VipPort n°12 : COM12", Form.Text, "title")
        Same("N° 12", Find(Of Label)(Form, "Lbl_Index").Text, "index shown")
        Check(Listens(ComBase + 12), "virtual port COM12")
        Form.Close()
    End Sub

    <Test()>
    Public Sub Protocol0NegotiatesAndCarriesData()
        Dim log As Integer = Server().Log.Length
        Start(Line(13, TelnetPort, 0))
        Dim app As Socket = OpenCom(13)
        Check(WaitFor(Function() Server().Log.Substring(log).Contains("SET-CONTROL 12")), "settings pushed")
        Dim pushed As String = Server().Log.Substring(log)
        For Each command As String In {"WILL 44", "PURGE-DATA 3", "SET-MODEMSTATE-MASK 255", "SIGNATURE", "SET-BAUDRATE 9600", "SET-DATASIZE 8", "SET-PARITY 1", "SET-STOPSIZE 1", "SET-CONTROL 9"}
            Check(pushed.Contains(command), "server got no " & command & ": " & pushed)
        Next
        Send(app, "ab" & ChrW(255) & "cd")
        Same("ab" & ChrW(255) & "cd", ReadUntil(app, "cd"), "data back through the server")
        Form.Close()
    End Sub

    <Test()>
    Public Sub RefusedSignatureDisconnects()
        Dim other As New ServerStandIn("7103 7104 OTHER 0")
        Try
            Start(Line(14, 7103, 0))
            Dim app As Socket = Connect(ComBase + 14)
            Dim frames As String = ReadUntil(Ipc, Frame("0,14,0"))
            Check(frames.Contains(Frame("20,14,")) And frames.IndexOf(Frame("0,14,0")) > frames.IndexOf(Frame("20,14,")), "event 20, then disconnected: " & frames)
            Check(Not VipPortGlobal.mvarVerif, "no data passes")
            Form.Close()
        Finally
            other.Stop()
        End Try
    End Sub

    <Test()>
    Public Sub Protocol1ChecksTheBannerThenCarriesRawData()
        Server()
        Start(Line(15, RawPort, 1))
        Dim app As Socket = Connect(ComBase + 15)
        Check(ReadUntil(Ipc, Frame("0,15,1")).Contains(Frame("0,15,1")), "connected after the banner check")
        Send(app, "xy" & ChrW(255) & "z")
        Same("xy" & ChrW(255) & "z", ReadUntil(app, "z"), "raw data back")
        Form.Close()
    End Sub

    <Test()>
    Public Sub ComSideChangesReachTheServerAndModemStateComesBack()
        Start(Line(16, TelnetPort, 0))
        Dim app As Socket = OpenCom(16)
        Dim log As Integer = Server().Log.Length
        Ax().ChangeBaudrate(19200)
        Ax().ChangeLineControl(2, 2, 7)
        Ax().ChangeHandflow(&H8, 0)
        Ax().ChangeDTR(True)
        Check(WaitFor(Function() Ax().DSR And Ax().DCD), "DTR looped back as DSR and DCD: " & Server().Log.Substring(log))
        Check(Not Ax().CTS, "CTS still off")
        Ax().ChangeRTS(True)
        Check(WaitFor(Function() Ax().CTS), "RTS looped back as CTS")
        Dim sent As String = Server().Log.Substring(log)
        For Each command As String In {"SET-BAUDRATE 19200", "SET-DATASIZE 7", "SET-PARITY 3", "SET-STOPSIZE 2", "SET-CONTROL 3", "SET-CONTROL 14", "SET-CONTROL 8", "SET-CONTROL 11"}
            Check(sent.Contains(command), "server got no " & command & ": " & sent)
        Next
        Form.Close()
    End Sub

    <Test()>
    Public Sub EventsAndStatusGoToVipApp()
        Start(Line(17, TelnetPort, 0))
        Dim app As Socket = OpenCom(17)
        Dim frames As String = ReadUntil(Ipc, Frame("0,17,1"))
        Check(frames.StartsWith(Frame("1,17,1")), "port opened is the first event: " & frames)
        Send(Ipc, "000601")
        Dim status As String = "17,COM17,1,1,9600,8,0,0"
        Check(ReadUntil(Ipc, status).Contains(Format(status.Length + 6, "0000") & "01" & status), "GetStatus under command 01")
        ' Traffic to the server is reported at most once a 250 ms period.
        Dim traffic As String = ""
        For i As Integer = 1 To 3
            Send(app, "t")
            traffic &= ReadUntil(Ipc, Nothing, 20)
        Next
        traffic &= ReadUntil(Ipc, Nothing, 50)
        Same(1, traffic.Split({Frame("24,17,1")}, StringSplitOptions.None).Length - 1, "traffic events in one period")
        Form.Close()
    End Sub

    <Test()>
    Public Sub CloseDisconnectsAndDeletesThePort()
        Start(Line(18, TelnetPort, 0))
        Dim app As Socket = OpenCom(18)
        Form.Close()
        Check(PeerClosed(Ipc), "IPC link closed")
        Check(PeerClosed(app), "COM application disconnected")
        Check(Not Listens(ComBase + 18), "virtual port deleted")
    End Sub

    ''' <summary>
    ''' The server is played here, byte for byte, on port 7110.
    ''' </summary>
    Private Function StartWithServer(ByVal com As Integer, ByRef app As Socket) As Socket
        Dim listener As New TcpListener(IPAddress.Loopback, 7110)
        listener.Server.SetSocketOption(SocketOptionLevel.Socket, SocketOptionName.ReuseAddress, True)
        listener.Start()
        Start(Line(com, 7110, 0))
        app = Connect(ComBase + com)
        Check(WaitFor(Function() listener.Pending()), "no connection to the server")
        Dim server As Socket = listener.AcceptSocket()
        listener.Stop()
        Return server
    End Function

    Private Function VerifiedSession(ByVal com As Integer, ByRef app As Socket) As Socket
        Dim server As Socket = StartWithServer(com, app)
        Send(server, Bytes(255, 253, 44, 255, 250, 44, 100) & "ALLANOR" & Bytes(255, 240))
        Check(WaitFor(Function() VipPortGlobal.mvarVerif), "session verified")
        ReadUntil(server, Nothing, 200)
        Return server
    End Function

    <Test()>
    Public Sub TelnetOptionsAndSplitSignature()
        Dim app As Socket = Nothing
        Dim server As Socket = StartWithServer(19, app)
        ReadUntil(server, Nothing, 200)
        Send(server, Bytes(255, 251, 1, 255, 251, 5, 255, 253, 24))
        Same(Bytes(255, 253, 1, 255, 254, 5, 255, 252, 24), ReadUntil(server, Bytes(255, 252, 24)), "WILL and DO answers")
        Send(server, Bytes(255, 253, 44))
        Dim expected As String = Bytes(255, 251, 44, 255, 250, 44, 12, 3, 255, 240, 255, 250, 44, 11, 255, 255, 255, 240,
                                       255, 250, 44, 10, 0, 255, 240, 255, 250, 44, 0, 255, 240)
        Same(expected, ReadUntil(server, expected), "COM port option taken, mask 255 doubled, signature asked")
        Send(server, Bytes(255, 250, 44, 100) & "ALLA")
        ReadUntil(server, Nothing, 200)
        Check(Not VipPortGlobal.mvarVerif, "half a signature")
        Send(server, "NOR x" & Bytes(255, 240))
        Check(ReadUntil(server, Bytes(255, 250, 44, 1, 0, 0, 37, 128, 255, 240)).Contains(Bytes(255, 250, 44, 1, 0, 0, 37, 128, 255, 240)), "baud rate pushed after the signature")
        Check(VipPortGlobal.mvarVerif, "session verified")
        Form.Close()
    End Sub

    <Test()>
    Public Sub TelnetDataAndModemState()
        Dim app As Socket = Nothing
        Dim server As Socket = VerifiedSession(20, app)
        Send(server, "x" & Bytes(255, 255) & "y")
        Same("x" & ChrW(255) & "y", ReadUntil(app, "y"), "doubled 255 from the server is one byte")
        Send(app, "a" & ChrW(255) & "b")
        Same("a" & Bytes(255, 255) & "b", ReadUntil(server, "b"), "255 to the server is doubled")
        Send(server, Bytes(255, 252, 1) & "v" & Bytes(255, 254, 3) & "w" & Bytes(255, 241) & "z")
        Same("vwz", ReadUntil(app, "z"), "data after WONT, DONT and NOP")
        Send(server, Bytes(255, 250, 44, 108, 255, 240))
        ReadUntil(server, Nothing, 200)
        Send(app, "s")
        Same("", ReadUntil(server, Nothing, 300), "held while the server suspends")
        Send(server, Bytes(255, 250, 44, 109, 255, 240))
        Same("s", ReadUntil(server, Nothing, 500), "sent once on resume")
        ' Bit 0/1/3 flag a change of CTS/DSR/DCD, bits 4/5/7 their levels; bit 6 is RING.
        Send(server, Bytes(255, 250, 44, 107, &H31, 255, 240))
        Check(WaitFor(Function() Ax().CTS), "CTS on")
        Check(Not Ax().DSR And Not Ax().RING, "DSR unflagged, RING off")
        Send(server, Bytes(255, 250, 44, 107, &H4A, 255, 240))
        Check(WaitFor(Function() Ax().RING), "RING on")
        Check(Ax().CTS And Not Ax().DSR And Not Ax().DCD, "CTS kept, DSR and DCD flagged off")
        Send(server, Bytes(255, 250, 44, 107, &HAA, 255, 240))
        Check(WaitFor(Function() Ax().DSR And Ax().DCD), "DSR and DCD on")
        Form.Close()
    End Sub

    ''' <summary>
    ''' The handflow the COM application sets, as SET-CONTROL values: outbound, then inbound where
    ''' the pair is not one mode.
    ''' </summary>
    <Test()>
    Public Sub HandflowMapping()
        Dim app As Socket = Nothing
        Dim server As Socket = VerifiedSession(21, app)
        Dim cases As Integer()() = {
            New Integer() {&H8, &H80, 3},
            New Integer() {0, &H1, 2, 14},
            New Integer() {&H2, 0, 1, 18},
            New Integer() {&H30, 0, 19, 14},
            New Integer() {&H20, &H2, 17, 15},
            New Integer() {0, &H3, 2}}
        For Each c As Integer() In cases
            Ax().ChangeHandflow(c(0), c(1))
            Dim expected As String = String.Join("", c.Skip(2).Select(Function(v) Bytes(255, 250, 44, 5, v, 255, 240)))
            Same(expected, ReadUntil(server, expected, 1000), "handflow " & Hex(c(0)) & "/" & Hex(c(1)))
        Next
        Ax().ChangeHandflow(0, &H3)
        Same("", ReadUntil(server, Nothing, 300), "no change, nothing sent")
        Send(app, "a")
        ReadUntil(server, "a", 1000)
        Send(app, ChrW(19))
        Same("", ReadUntil(server, Nothing, 300), "XOFF with XON/XOFF flow stays local")
        Form.Close()
    End Sub

End Class
