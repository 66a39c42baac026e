' STAND-IN: the network serial server is a device that cannot be had here. This console program
' plays it on 127.0.0.1, wired as a loopback plug (what it receives on the serial side comes back;
' DTR drives DSR and DCD, RTS drives CTS):
'   <banner port>    sends a banner holding SERVERCOM, as the server's Telnet login does (23 by
'                    default, 0 for none);
'   <telnet port>    Telnet with the com port control option (RFC 2217): asks for the option,
'                    answers the signature request with <signature> and every SET command with
'                    the server's reply code, keeps the line settings, prints each command;
'   <raw port>       raw data, sent back as it comes.
' Usage: SerialServer.exe <telnet port> <raw port> [signature] [banner port]
Module SerialServer

    Private Const IAC As Byte = 255
    Private Const SB As Byte = 250
    Private Const SE As Byte = 240
    Private Const COMPORT As Byte = 44
    Private Signature As String = "ALLANOR serial server stand-in"
    Private ReadOnly OpNames() As String = {"SIGNATURE", "SET-BAUDRATE", "SET-DATASIZE", "SET-PARITY", "SET-STOPSIZE",
        "SET-CONTROL", "NOTIFY-LINESTATE", "NOTIFY-MODEMSTATE", "FLOWCONTROL-SUSPEND", "FLOWCONTROL-RESUME",
        "SET-LINESTATE-MASK", "SET-MODEMSTATE-MASK", "PURGE-DATA"}

    Sub Main(ByVal args() As String)
        If args.Length < 2 Then
            Console.WriteLine("Usage: SerialServer.exe <telnet port> <raw port> [signature] [banner port]")
            Environment.Exit(2)
        End If
        If args.Length > 2 Then Signature = args(2)
        Dim bannerPort As Integer = If(args.Length > 3, CInt(args(3)), 23)
        If bannerPort <> 0 Then Serve(bannerPort, AddressOf Banner)
        Serve(CInt(args(0)), AddressOf Telnet)
        Serve(CInt(args(1)), AddressOf Raw)
        Console.WriteLine("Serial server stand-in on 127.0.0.1: banner " & bannerPort & ", telnet " & args(0) & ", raw " & args(1))
        Thread.Sleep(Timeout.Infinite)
    End Sub

    Private Sub Serve(ByVal port As Integer, ByVal session As Action(Of Socket))
        Dim listener As New TcpListener(IPAddress.Loopback, port)
        listener.Server.SetSocketOption(SocketOptionLevel.Socket, SocketOptionName.ReuseAddress, True)
        listener.Start()
        Dim t As New Thread(Sub()
                                Do
                                    Dim client As Socket = listener.AcceptSocket()
                                    Dim s As New Thread(Sub()
                                                            Try
                                                                session(client)
                                                            Catch
                                                            End Try
                                                            client.Close()
                                                        End Sub)
                                    s.IsBackground = True
                                    s.Start()
                                Loop
                            End Sub)
        t.IsBackground = True
        t.Start()
    End Sub

    Private Sub Banner(ByVal client As Socket)
        client.Send(Encoding.ASCII.GetBytes("SERVERCOM serial server stand-in" & vbCrLf & "login: "))
        Dim buffer(255) As Byte
        Do While client.Receive(buffer) > 0
        Loop
    End Sub

    Private Sub Raw(ByVal client As Socket)
        Dim buffer(4095) As Byte
        Dim n As Integer = client.Receive(buffer)
        Do While n > 0
            client.Send(buffer, n, SocketFlags.None)
            n = client.Receive(buffer)
        Loop
    End Sub

    ''' <summary>
    ''' One Telnet session. The line settings and levels live as long as the connection.
    ''' </summary>
    Private Sub Telnet(ByVal client As Socket)
        Dim buffer(4095) As Byte
        Dim data As New List(Of Byte)
        Dim command As New List(Of Byte)
        Dim state As Integer = 0 ' 0 data, 1 after IAC, 2 option of a verb, 3 in SB, 4 IAC in SB
        Dim verb As Byte
        Dim dtr, rts As Boolean
        Dim modemMask As Integer = 255
        Dim line As New Dictionary(Of Integer, Byte())

        client.Send(New Byte() {IAC, 253, COMPORT})
        Dim n As Integer = client.Receive(buffer)
        Do While n > 0
            For i As Integer = 0 To n - 1
                Dim b As Byte = buffer(i)
                Select Case state
                    Case 0
                        If b = IAC Then state = 1 Else data.Add(b)
                    Case 1
                        state = 0
                        If b = IAC Then
                            data.Add(IAC)
                        ElseIf b = SB Then
                            command.Clear()
                            state = 3
                        ElseIf b >= 251 Then
                            verb = b
                            state = 2
                        Else
                            Console.WriteLine("IAC " & b)
                        End If
                    Case 2
                        Console.WriteLine(Choose(verb - 250, "WILL", "WONT", "DO", "DONT") & " " & b)
                        state = 0
                    Case 3
                        If b = IAC Then state = 4 Else command.Add(b)
                    Case 4
                        state = 3
                        If b = IAC Then
                            command.Add(IAC)
                        ElseIf b = SE Then
                            state = 0
                            If command.Count >= 2 AndAlso command(0) = COMPORT Then
                                Dim op As Integer = command(1)
                                Dim value() As Byte = command.GetRange(2, command.Count - 2).ToArray()
                                Console.WriteLine(If(op < OpNames.Length, OpNames(op), "OPERATION " & op) & " " & ValueText(op, value))
                                Select Case op
                                    Case 0
                                        If value.Length = 0 Then Reply(client, 100, Encoding.ASCII.GetBytes(Signature))
                                    Case 5
                                        If value.Length > 0 Then
                                            Select Case value(0)
                                                Case 8, 9 : dtr = (value(0) = 8)
                                                Case 11, 12 : rts = (value(0) = 11)
                                            End Select
                                            Reply(client, 105, value)
                                            ' Loopback plug: RTS to CTS, DTR to DSR and DCD, deltas set.
                                            If value(0) >= 8 And value(0) <= 12 Then
                                                Dim modem As Integer = 1 + 2 + 8 + If(rts, 16, 0) + If(dtr, 32 + 128, 0)
                                                If (modem And modemMask) <> 0 Then Reply(client, 107, New Byte() {CByte(modem And modemMask)})
                                            End If
                                        End If
                                    Case 11
                                        If value.Length > 0 Then modemMask = value(0)
                                        Reply(client, 111, value)
                                    Case 1 To 4
                                        ' A value of zeros asks for the current setting.
                                        If value.Any(Function(v) v <> 0) Then line(op) = value
                                        Reply(client, CByte(100 + op), If(line.ContainsKey(op), line(op), value))
                                    Case 10, 12
                                        Reply(client, CByte(100 + op), value)
                                End Select
                            End If
                        End If
                End Select
            Next
            If data.Count > 0 Then
                client.Send(Escape(data.ToArray()))
                data.Clear()
            End If
            n = client.Receive(buffer)
        Loop
    End Sub

    Private Function ValueText(ByVal op As Integer, ByVal value() As Byte) As String
        If op = 0 Then Return Encoding.ASCII.GetString(value)
        If op = 1 And value.Length = 4 Then Return CStr((CLng(value(0)) << 24) + (CLng(value(1)) << 16) + (CLng(value(2)) << 8) + value(3))
        Return String.Join(" ", value)
    End Function

    Private Sub Reply(ByVal client As Socket, ByVal op As Byte, ByVal value() As Byte)
        Dim frame As New List(Of Byte) From {IAC, SB, COMPORT, op}
        frame.AddRange(Escape(value))
        frame.AddRange(New Byte() {IAC, SE})
        client.Send(frame.ToArray())
    End Sub

    ''' <summary>
    ''' Telnet doubles every 255 that is data.
    ''' </summary>
    Private Function Escape(ByVal value() As Byte) As Byte()
        Dim result As New List(Of Byte)
        For Each b As Byte In value
            result.Add(b)
            If b = IAC Then result.Add(IAC)
        Next
        Return result.ToArray()
    End Function

End Module
