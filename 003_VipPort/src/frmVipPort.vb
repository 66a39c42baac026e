' Bridges one virtual COM port to a TCP connection and reports its state to a local service. Bytes
' the COM application writes arrive through the port's events, pass through Vsp2winsock and leave
' on WinSock; bytes from WinSock pass through Winsock2VSP, which either parses Telnet commands and
' the COM-port-control option (44) or passes data straight through, and then reach the port
' through WriteVSP. Setting changes (baud rate, line format, handshake, DTR, RTS) become option-44
' subnegotiations in SendControlPort, but while the shared mvarbInit flag is set they are only
' recorded with dirty flags and sent together once the server's signature is accepted. State
' changes are also sent as length-prefixed text on WinSockIpc to the service on local port 955.
' State lives in the shared VipPort and VipPortGlobal members, so the handlers rely on each
' other's flags rather than on arguments.
Imports System.Text

Public Class frmVipPort

    ''' <summary>
    ''' Declared in the same order as the Telnet parity codes 1 to 5 minus one, which is why
    ''' SendControlPort sends Parity + 1; for example, Even (2) goes on the wire as 3.
    ''' </summary>
    Private Enum Parite
        NoParity = 0
        Odd
        Even
        Mark
        Space
    End Enum

    ''' <summary>
    ''' Index of the port's stop-bit setting. SendControlPort maps it to the Telnet stop-size codes,
    ''' where 1.5 stop bits is 3 and 2 stop bits is 2, so the values cannot be sent as they are.
    ''' </summary>
    Private Enum [Stop]
        Un = 0
        UnEtDemi
        Deux
    End Enum
    Private Const NumPortService As Integer = 955

    ''' <summary>
    ''' Throttle flags for the RX and TX notices: set when a notice is sent and cleared by Timer1 or
    ''' Timer2, so CEnregEvent sends at most one RX or TX notice per timer period.
    ''' </summary>
    Private bRx As Boolean = False
    Private bTx As Boolean = False

    Private _bClient As Boolean
    Private WithEvents WinSock As C_ASyncSocket
    Private WithEvents WinSockIpc As C_ASyncSocket

    ''' <summary>
    ''' Accumulates IPC text across DataArrival events until a whole length-prefixed frame is
    ''' present; any partial frame that is left stays here for the next event.
    ''' </summary>
    Private IpcStrRecu As String

    Private MsgIpc As C_MsgIpc

    ''' <summary>
    ''' Creates the virtual port first and then opens the IPC link, so CreatePort runs before
    ''' WinSockIpc exists; nothing in CreatePort sends IPC messages, so that order is safe.
    ''' </summary>
    Private Sub frmVipPort_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Me.Text = "VipPort n°" & VipPort.Config.Index.ToString & " : " & VipPort.Config.Name
        Lbl_Index.Text = "N° " & VipPort.Index.ToString
        CreatePort()

        ' AlwaysRaiseClose is set on the IPC socket before Connect, so a close is reported even if
        ' the connection never comes up.
        WinSockIpc = New C_ASyncSocket(Me)
        WinSockIpc.AlwaysRaiseClose = True
        WinSockIpc.Connect("127.0.0.1", NumPortService)

        MsgIpc = New C_MsgIpc

        ' Both timers are left stopped here, which overrides the Enabled = True set by CreatePort;
        ' CEnregEvent starts them on demand, and each Tick stops its own timer again.
        Timer1.Interval = 200
        Timer1.Enabled = False

        Timer2.Interval = 250
        Timer2.Enabled = False

    End Sub

    ''' <summary>
    ''' Each socket is disconnected and closed only when it reports Connected; a socket in any other
    ''' state is left as it is. The port is deleted last, so no port event arrives after both
    ''' sockets are gone.
    ''' </summary>
    Private Sub frmVipPort_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        If Not IsNothing(WinSockIpc) Then
            If WinSockIpc.State = SocketState.Connected Then
                WinSockIpc.Disconnect()
                WinSockIpc.Close()
            End If
        End If
        If Not IsNothing(WinSock) Then
            If WinSock.State = SocketState.Connected Then
                WinSock.Disconnect()
                WinSock.Close()
            End If
        End If
        ' Deleting the port here is what unregisters the virtual COM port; FormClosed only drops
        ' the references.
        If AxVSPortAx1.IsCreated Then
            AxVSPortAx1.Delete()
        End If

    End Sub

    ''' <summary>
    ''' The references are cleared after FormClosing has already shut both sockets and the port; the
    ''' port is deleted there, not here.
    ''' </summary>
    Private Sub frmVipPort_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        WinSockIpc = Nothing
        WinSock = Nothing
        AxVSPortAx1 = Nothing
    End Sub

    ''' <summary>
    ''' A port left over from an earlier call is deleted first, so calling this again rebuilds the
    ''' port from VipPort.Config.Name. mvarbInit is set on success so that setting changes seen
    ''' before the server handshake are only recorded.
    ''' </summary>
    Public Sub CreatePort()

        If AxVSPortAx1.IsCreated Then
            AxVSPortAx1.Delete()
        End If

        ' VB's Or evaluates both operands, so Attach is called even when CreatePort returns True;
        ' the block runs if either call succeeds. On failure nothing is enabled and mvarbInit is
        ' left unchanged.
        If (AxVSPortAx1.CreatePort(VipPort.Config.Name) Or AxVSPortAx1.Attach(VipPort.Config.Name)) Then
            AxVSPortAx1.PurgeQueue()
            ' DeleteOnExit is set on the port so it is removed when the process exits, in addition
            ' to the explicit Delete in FormClosing.
            AxVSPortAx1.DeleteOnExit = True
            AxVSPortAx1.SetStrictBaudrate(VipPort.Config.StrictBaudRate)
            Timer1.Enabled = True
            Timer2.Enabled = True
            VipPortGlobal.mvarbInit = True
        End If

    End Sub

#Region " AxVSPort1 Event "

    ''' <summary>
    ''' Runs when the COM application opens or closes the virtual port. On open it resets the bridge
    ''' flags, starts the TCP connection for the configured protocol, loads the signal and line
    ''' settings and reports them. On close it clears the control state, drops the TCP link and
    ''' reports both the socket and the port as down.
    ''' </summary>
    Private Sub AxVSPortAx1_OnOpenClose(ByVal sender As Object, ByVal e As AxVSPortLib._IVSPortAxEvents_OnOpenCloseEvent) Handles AxVSPortAx1.OnOpenClose

        If e.opened Then

            VipPort.Opened = True
            Lbl_OpenClose.Text = "Open"
            VipPortGlobal.mvarSendVSPOk = True
            VipPortGlobal.mvarbSuspend = False
            ' mvarBlockIn starts True so WriteVSP holds server data in BufSock2Vsp; it is cleared
            ' only after the server signature is accepted in Winsock2VSP, or by XON, DTR or RTS
            ' flow control.
            VipPortGlobal.mvarBlockIn = True
            VipPortGlobal.mvarVerif = False

            AxVSPortAx1.PurgeQueue()
            ' Socket TCP
            VipPortGlobal.ClearBuffers()
            ' Protocol 0 connects straight to the configured server port and speaks Telnet with
            ' option 44. Any other value first connects to port 23 in verifying mode, and
            ' Winsock2VSP reconnects to the configured port only after the reply holds the
            ' expected marker text.
            If VipPort.Config.Protocol = 0 Then
                ' Connect to TCP server
                WinSock = New C_ASyncSocket(Me)
                WinSock.Connect(VipPort.Config.IP, CInt(VipPort.Config.PrtNum))
                WinSock.AlwaysRaiseClose = True
            Else
                ' NVT Verification Proc:
                VipPortGlobal.mvarVerifying = True
                ' mvarVerifying is set before Connect so Winsock2VSP treats the first bytes
                ' received as the verification reply rather than as port data.
                WinSock = New C_ASyncSocket(Me)
                WinSock.Connect(VipPort.Config.IP, 23)
                WinSock.AlwaysRaiseClose = True
            End If
            Threading.Thread.Sleep(10)
            VipPort.Dsr = VipPort.Config.ForceDSR
            VipPort.Dcd = VipPort.Config.ForceDCD
            VipPort.Cts = VipPort.Config.ForceCTS
            VipPort.Ring = VipPort.Config.ForceRING
            VipPort.Rts = False
            VipPort.Dtr = False
            ' All dirty flags are raised so that, once the signature is accepted, each
            ' SendControlPort call in the SE handler finds its flag set and sends the current
            ' value; each call then clears its flag.
            VipPort.bDsr = True
            VipPort.bDcd = True
            VipPort.bCts = True
            VipPort.bRts = True
            VipPort.bDtr = True
            VipPort.bRing = True

            ' Line settings are read from the port as the application opened it. They are not sent
            ' yet, because mvarbInit is still True until the signature is accepted.
            VipPort.BaudRate = AxVSPortAx1.Baudrate
            VipPort.WordLength = AxVSPortAx1.Databits
            VipPort.StopBits = AxVSPortAx1.StopBits
            VipPort.Parity = AxVSPortAx1.Parity
            VipPort.bBaudRate = True
            VipPort.bParity = True
            VipPort.bStopBits = True
            VipPort.bWordLength = True
            ' The forced input signals from the configuration are driven into the port so the COM
            ' application sees them at once, before any modem-state notice comes from the server.
            AxVSPortAx1.SetCTS(VipPort.Config.ForceCTS)
            AxVSPortAx1.SetDCD(VipPort.Config.ForceDCD)
            AxVSPortAx1.SetDSR(VipPort.Config.ForceDSR)
            AxVSPortAx1.SetRING(VipPort.Config.ForceRING)

            ' Reports the port as open and no longer connecting, then the four forced input
            ' signals as "1" or "0".
            CEnregEvent(CStr(C_MsgIpc.MsgEtat.NP_SET_PORTSTATE), CStr(VipPort.Config.Index), "1")
            CEnregEvent(CStr(C_MsgIpc.MsgEtat.NP_SET_CONNECTING), CStr(VipPort.Config.Index), "0")
            CEnregEvent(CStr(C_MsgIpc.MsgEtat.NP_SET_DSR), CStr(VipPort.Config.Index), IIf(VipPort.Dsr = True, "1", "0"))
            CEnregEvent(CStr(C_MsgIpc.MsgEtat.NP_SET_CTS), CStr(VipPort.Config.Index), IIf(VipPort.Cts = True, "1", "0"))
            CEnregEvent(CStr(C_MsgIpc.MsgEtat.NP_SET_DCD), CStr(VipPort.Config.Index), IIf(VipPort.Dcd = True, "1", "0"))
            CEnregEvent(CStr(C_MsgIpc.MsgEtat.NP_SET_RING), CStr(VipPort.Config.Index), IIf(VipPort.Ring = True, "1", "0"))
        Else

            ' Close path: the control option and any collected signature are dropped, and
            ' mvarbInit is set again, so a later open repeats the whole server handshake before
            ' any setting is sent.
            VipPort.Opened = False
            Lbl_OpenClose.Text = "Close"

            VipPortGlobal.mvarbPortControl = False
            VipPortGlobal.mvarSignature = ""

            ' With mvarbInit True, the Change* methods called while the port is closed only record
            ' values and flags; nothing goes to the server.
            VipPortGlobal.mvarbInit = True
            VipPortGlobal.mvarVerifying = False

            VipPort.Dsr = False
            VipPort.Dcd = False
            VipPort.Cts = False
            VipPort.Rts = False
            VipPort.Dtr = False
            VipPort.Ring = False
            VipPort.bDsr = True
            VipPort.bDcd = True
            VipPort.bCts = True
            VipPort.bRts = True
            VipPort.bDtr = True
            VipPort.bRing = True

            ' Only Disconnect is called here; the socket object is kept, and OnOpenClose creates a
            ' new one on the next open.
            If Not IsNothing(WinSock) Then
                If WinSock.State = SocketState.Connected Then
                    WinSock.Disconnect()
                End If
            End If

            CEnregEvent(CStr(C_MsgIpc.MsgEtat.NP_SET_SOCKETSTATE), CStr(VipPort.Config.Index), "0")
            CEnregEvent(CStr(C_MsgIpc.MsgEtat.NP_SET_PORTSTATE), CStr(VipPort.Config.Index), "0")

        End If

    End Sub

    ''' <summary>
    ''' Data the COM application wrote to the virtual port. e.count bytes are read into VSPBuffIn
    ''' and forwarded at once, so VSPBuffIn only ever holds the latest chunk.
    ''' </summary>
    Private Sub AxVSPortAx1_OnRxChar(ByVal sender As Object, ByVal e As AxVSPortLib._IVSPortAxEvents_OnRxCharEvent) Handles AxVSPortAx1.OnRxChar

        Dim AxComm As AxVSPortLib.AxVSPortAx = DirectCast(sender, AxVSPortLib.AxVSPortAx)

        ' While the server has suspended the flow, the bytes stay queued in the virtual port.
        If VipPortGlobal.mvarbSuspend Then Exit Sub
        ' VSPBuffIn is replaced, not appended to, so Vsp2winsock must consume it before the next
        ' read.
        VipPortGlobal.VSPBuffIn = AxComm.ReadArray(e.count)
        Vsp2winsock()

    End Sub

    ''' <summary>
    ''' The port handlers below pass the application's new settings straight to the Change* methods,
    ''' which decide whether anything is sent to the server.
    ''' </summary>
    Private Sub AxVSPortAx1_OnBaudRate(ByVal sender As Object, ByVal e As AxVSPortLib._IVSPortAxEvents_OnBaudRateEvent) Handles AxVSPortAx1.OnBaudRate
        ChangeBaudRate(e.baudrate)
    End Sub

    ''' <summary>
    ''' The handshake event carries the port's raw handshake and flow-replace bit masks;
    ''' ChangeHandshake turns them into Telnet flow-control codes.
    ''' </summary>
    Private Sub AxVSPortAx1_OnHandflow(ByVal sender As Object, ByVal e As AxVSPortLib._IVSPortAxEvents_OnHandflowEvent) Handles AxVSPortAx1.OnHandflow
        ChangeHandshake(e.controlHandShake, e.flowReplace)
    End Sub

    Private Sub AxVSPortAx1_OnLineControl(ByVal sender As Object, ByVal e As AxVSPortLib._IVSPortAxEvents_OnLineControlEvent) Handles AxVSPortAx1.OnLineControl
        ChangeLineControl(e.stopBits, e.parity, e.wordLength)
    End Sub

    Private Sub AxVSPortAx1_OnDTR(ByVal sender As Object, ByVal e As AxVSPortLib._IVSPortAxEvents_OnDTREvent) Handles AxVSPortAx1.OnDTR
        ChangeDTR(e.dtr)
    End Sub

    Private Sub AxVSPortAx1_OnRTS(ByVal sender As Object, ByVal e As AxVSPortLib._IVSPortAxEvents_OnRTSEvent) Handles AxVSPortAx1.OnRTS
        ChangeRTS(e.rts)
    End Sub

#End Region

#Region " Bouton "

    Private Sub Btn_Quitter_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_Quitter.Click

        Me.Close()

    End Sub

#End Region

#Region " Winsock Event "

    ''' <summary>
    ''' Marks the TCP link as up. In protocol 0 the socket state is reported at once. In the other
    ''' protocol it is reported only after verification (mvarVerif), so the first connection to port
    ''' 23 is not reported as up.
    ''' </summary>
    Private Sub WinSock_Connected(ByVal sender As Object, ByVal e As System.EventArgs) Handles WinSock.Connected

        VipPortGlobal.mvarSockOn = True

        VipPort.SockOn = True
        ' mvarSendSocketOk gates SendControl; it is set here and again by each SendComplete.
        If VipPort.Config.Protocol = 0 Then
            VipPortGlobal.mvarSendSocketOk = True
            CEnregEvent(CStr(C_MsgIpc.MsgEtat.NP_SET_SOCKETSTATE), CStr(VipPort.Config.Index), "1")
        Else
            If VipPortGlobal.mvarVerif Then
                VipPortGlobal.mvarSendSocketOk = True
                CEnregEvent(CStr(C_MsgIpc.MsgEtat.NP_SET_SOCKETSTATE), CStr(VipPort.Config.Index), "1")
            End If
        End If
        ' After verification, bytes the application wrote while the link was down are still queued
        ' in the port; only a count greater than zero triggers a forward. Vsp2winsock sends
        ' VSPBuffIn, which holds the last chunk read in OnRxChar.
        If VipPortGlobal.mvarVerif Then
            If AxVSPortAx1.InCount > 0 Then
                Vsp2winsock()
            End If
        End If

    End Sub

    ''' <summary>
    ''' SockOn guards the reset, so a second Closed event for the same link does not report the
    ''' socket state again. Clearing mvarbPortControl stops SendControlPort from sending anything
    ''' until a new DO 44 arrives.
    ''' </summary>
    Private Sub WinSock_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles WinSock.Closed

        If VipPort.SockOn Then
            VipPort.SockOn = False
            VipPortGlobal.mvarSockOn = False

            VipPortGlobal.mvarbPortControl = False
            VipPortGlobal.mvarSignature = ""

            CEnregEvent(CStr(C_MsgIpc.MsgEtat.NP_SET_SOCKETSTATE), CStr(VipPort.Config.Index), "0")
        End If

    End Sub

    ''' <summary>
    ''' Every received chunk, of any size, goes to Winsock2VSP, which handles Telnet framing that is
    ''' split across chunks through the shared VipPortGlobal state.
    ''' </summary>
    Private Sub WinSock_DataArrival(ByVal sender As Object, ByVal Buffer() As Byte) Handles WinSock.DataArrival

        Winsock2VSP(Buffer)

    End Sub

    ''' <summary>
    ''' Re-arms SendControl, which sends only while mvarSendSocketOk is True.
    ''' </summary>
    Private Sub WinSock_SendComplete() Handles WinSock.SendComplete

        VipPortGlobal.mvarSendSocketOk = True

    End Sub

#End Region

#Region " Procedure VSP Gestion  Tcp <-> Com "

    ''' <summary>
    ''' Sends the chunk in VSPBuffIn to the server. In protocol 0 it builds a Telnet-safe copy in
    ''' VSPBuffOut; in the other protocol it sends the bytes unchanged. Nothing is sent without a
    ''' connected WinSock, and the bytes are not kept for later.
    ''' </summary>
    Private Sub Vsp2winsock()

        If WinSock Is Nothing Then
            Exit Sub
        End If

        If WinSock.State = SocketState.Connected Then

            ' VSPBuffOut is grown one or two bytes at a time with ReDim Preserve, so it ends
            ' exactly CptVSPBuffOut bytes long before Send. For example, input 41 FF 13 with
            ' Handshake 2 gives 41 FF FF, and mvarBlockIn becomes True.
            If VipPort.Config.Protocol = 0 Then
                Dim i As Integer
                For i = 0 To VipPortGlobal.VSPBuffIn.Length - 1
                    ' Handshake 2 is the Telnet code for outbound XON/XOFF. In that mode XON and
                    ' XOFF from the application control the local port-bound flow through
                    ' mvarBlockIn and are not forwarded; in any other mode they are ordinary data.
                    If VipPortGlobal.VSPBuffIn(i) = 19 Then
                        'XOFF
                        If VipPort.Handshake = 2 Then
                            VipPortGlobal.mvarBlockIn = True
                        Else
                            VipPortGlobal.CptVSPBuffOut += 1
                            ReDim Preserve VipPortGlobal.VSPBuffOut(VipPortGlobal.CptVSPBuffOut - 1)
                            VipPortGlobal.VSPBuffOut(VipPortGlobal.CptVSPBuffOut - 1) = VipPortGlobal.VSPBuffIn(i)
                        End If
                    ElseIf VipPortGlobal.VSPBuffIn(i) = 17 Then
                        'XON
                        If VipPort.Handshake = 2 Then
                            VipPortGlobal.mvarBlockIn = False
                            WriteVSP()
                        Else
                            VipPortGlobal.CptVSPBuffOut += 1
                            ReDim Preserve VipPortGlobal.VSPBuffOut(VipPortGlobal.CptVSPBuffOut - 1)
                            VipPortGlobal.VSPBuffOut(VipPortGlobal.CptVSPBuffOut - 1) = VipPortGlobal.VSPBuffIn(i)
                        End If
                    ElseIf VipPortGlobal.VSPBuffIn(i) <> 255 Then
                        VipPortGlobal.CptVSPBuffOut += 1
                        ReDim Preserve VipPortGlobal.VSPBuffOut(VipPortGlobal.CptVSPBuffOut - 1)
                        VipPortGlobal.VSPBuffOut(VipPortGlobal.CptVSPBuffOut - 1) = VipPortGlobal.VSPBuffIn(i)
                    Else
                        'byte IAC
                        VipPortGlobal.CptVSPBuffOut += 2
                        ReDim Preserve VipPortGlobal.VSPBuffOut(VipPortGlobal.CptVSPBuffOut - 1)
                        ' A data byte 255 would be read as IAC by the server, so it is sent twice.
                        VipPortGlobal.VSPBuffOut(VipPortGlobal.CptVSPBuffOut - 2) = 255
                        VipPortGlobal.VSPBuffOut(VipPortGlobal.CptVSPBuffOut - 1) = 255
                    End If
                Next

                ' A chunk of XON/XOFF kept local adds no byte, and then nothing is sent.
                If VipPortGlobal.CptVSPBuffOut > 0 Then WinSock.Send(VipPortGlobal.VSPBuffOut)
                ' The counter is reset, but VSPBuffOut keeps its old contents; the next chunk
                ' overwrites them from index 0 as ReDim Preserve resizes the array.
                VipPortGlobal.CptVSPBuffOut = 0
            Else
                ' Outside protocol 0 the link carries raw serial data, so no escaping or XON/XOFF
                ' handling applies.
                WinSock.Send(VipPortGlobal.VSPBuffIn)
            End If
            ' The TX notice is raised whenever the link is connected, and CEnregEvent throttles it
            ' through bTx and Timer2.
            CEnregEvent(CStr(C_MsgIpc.MsgEtat.NP_SET_TX), CStr(VipPort.Config.Index), "1")

        End If

    End Sub

    ''' <summary>
    ''' Handles bytes from the server. In protocol 0 it runs a byte-by-byte Telnet state machine
    ''' whose state (bIAC, mvarbCommand, mvarCptChar and the codes) lives in VipPortGlobal, so a
    ''' command split across two receives carries on. Plain data is collected in BufSock2Vsp and
    ''' flushed by WriteVSP.
    ''' </summary>
    Friend Sub Winsock2VSP(ByVal TabDataRec As Byte())

        Dim TabSend() As Byte

        ' Long keeps the loop index type in step with the For loops below; a zero-length array
        ' skips all processing except the pending-data flush.
        Dim dwLongData As Long = TabDataRec.Length

        ' If the socket is not connected, or the chunk is empty, only the flush at the end can
        ' run.
        If (WinSock.State = SocketState.Connected) And (dwLongData > 0) Then

            ' Protocol 0: Telnet with the COM-port-control option.
            If VipPort.Config.Protocol = 0 Then
                For I As Long = 0 To dwLongData - 1
                    ' The IAC flag toggles, so IAC IAC leaves it False and the second 255 is
                    ' handled as ordinary data: 41 FF FF 42 yields 41 FF 42. A byte that follows a
                    ' single IAC starts a command, with mvarCptChar counting bytes from 0.
                    If TabDataRec(I) = 255 Then
                        VipPortGlobal.bIAC = Not VipPortGlobal.bIAC
                    ElseIf VipPortGlobal.bIAC Then
                        VipPortGlobal.bIAC = False
                        VipPortGlobal.mvarbCommand = True
                        VipPortGlobal.mvarCptChar = 0
                    End If
                    ' While the IAC flag is set, the byte is held back until the next byte shows
                    ' whether it was an escape or the start of a command.
                    If VipPortGlobal.bIAC = False Then
                        If VipPortGlobal.mvarbCommand Then
                            ' mvarCptChar is the position after IAC: 0 is the command, 1 the
                            ' option, 2 the option-44 operation, 3 the first data byte, and later
                            ' bytes are signature text. A subnegotiation ends when IAC SE restarts
                            ' this at 0 with command 240.
                            Select Case VipPortGlobal.mvarCptChar
                                Case 0
                                    'Premier Byte apres le code commande
                                    VipPortGlobal.mvarCptChar += 1
                                    ' SB (250), WILL, WONT, DO and DONT match no case here, so
                                    ' command mode stays on and the next byte is read as the
                                    ' option code.
                                    VipPortGlobal.mvarCommandCode = TabDataRec(I)
                                    Select Case VipPortGlobal.mvarCommandCode
                                        Case 240
                                            ' SE
                                            VipPortGlobal.mvarbCommand = False

                                            ' SE closes the subnegotiation. If a signature was
                                            ' being collected, the marker text decides whether
                                            ' this server is accepted.
                                            If VipPortGlobal.mvarbSignature = True Then
                                                VipPortGlobal.mvarbSignature = False
                                                ' Accepted: every setting recorded so far is sent.
                                                ' The dirty flags set in OnOpenClose ensure each
                                                ' call sends. Clearing mvarbInit then lets later
                                                ' changes go out at once, and clearing mvarBlockIn
                                                ' plus setting mvarVerif let WriteVSP deliver data
                                                ' to the port.
                                                If VipPortGlobal.mvarSignature.ToUpper.Contains("ALLANOR") Then
                                                    SendControlPort(VipPortGlobal.TypePortControl.TYPE_BAUD)
                                                    SendControlPort(VipPortGlobal.TypePortControl.TYPE_FORMAT)
                                                    SendControlPort(VipPortGlobal.TypePortControl.TYPE_DTR)
                                                    SendControlPort(VipPortGlobal.TypePortControl.TYPE_RTS)
                                                    SendControlPort(VipPortGlobal.TypePortControl.TYPE_DCD)
                                                    SendControlPort(VipPortGlobal.TypePortControl.TYPE_DSR)
                                                    SendControlPort(VipPortGlobal.TypePortControl.TYPE_CTS)
                                                    SendControlPort(VipPortGlobal.TypePortControl.TYPE_RING)
                                                    SendControlPort(VipPortGlobal.TypePortControl.TYPE_HANDSHAKE)
                                                    SendControlPort(VipPortGlobal.TypePortControl.TYPE_HANDSHAKE_IN)

                                                    VipPortGlobal.mvarbInit = False
                                                    VipPortGlobal.mvarBlockIn = False
                                                    VipPortGlobal.mvarVerif = True
                                                Else
                                                    ' Rejected: option 44 is turned off and the link is
                                                    ' dropped, which leads to WinSock_Closed reporting
                                                    ' the socket as down.
                                                    CEnregEvent(CStr(C_MsgIpc.MsgEtat.NP_SET_SERVERNOTSUPPORTED), CStr(VipPort.Config.Index), "")
                                                    VipPortGlobal.mvarbPortControl = False
                                                    WinSock.Disconnect()
                                                End If
                                            End If
                                        ' Are-You-There is answered with the three ASCII bytes
                                        ' "Yes" through SendDataBuf, with no IAC framing.
                                        Case 246
                                            ' AYT
                                            ReDim TabSend(2)
                                            TabSend(0) = CByte(AscW("Y"))
                                            TabSend(1) = CByte(AscW("e"))
                                            TabSend(2) = CByte(AscW("s"))
                                            SendDataBuf(TabSend)
                                            VipPortGlobal.mvarbCommand = False
                                        ' Codes 250 and above (SB, WILL, WONT, DO, DONT and IAC)
                                        ' keep command mode on because they expect more bytes.
                                        Case Is < 250
                                            ' Any other one-byte command (NOP, GA, ...) is done.
                                            VipPortGlobal.mvarbCommand = False
                                    End Select

                                ' For WILL and DO the reply is built from the option byte in
                                ' TabDataRec(I).
                                Case 1
                                    'Option Code, 2° byte aprés le code commande        
                                    VipPortGlobal.mvarCptChar += 1
                                    ' The option code is kept because the operation and data cases
                                    ' below act only when it is 44.
                                    VipPortGlobal.mvarOptionCode = TabDataRec(I)
                                    Select Case VipPortGlobal.mvarCommandCode
                                        ' WILL from the server: options 0 (binary), 1 (echo), 3
                                        ' (suppress go-ahead) and 44 get DO (253); any other
                                        ' option gets DONT (254).
                                        Case 251
                                            ' WILL
                                            Select Case VipPortGlobal.mvarOptionCode
                                                ' Each listed option gets the same DO reply; they
                                                ' are separate cases only for layout.
                                                Case 0
                                                    SendControl(253, TabDataRec(I))
                                                Case 1
                                                    SendControl(253, TabDataRec(I))
                                                Case 3
                                                    SendControl(253, TabDataRec(I))
                                                Case 44
                                                    SendControl(253, TabDataRec(I))
                                                Case Else
                                                    SendControl(254, TabDataRec(I))
                                            End Select
                                            VipPortGlobal.mvarbCommand = False
                                        ' DO from the server: the same four options get WILL (251)
                                        ' and set the matching flag; any other gets WONT (252).
                                        Case 253
                                            ' DO
                                            Select Case VipPortGlobal.mvarOptionCode
                                                Case 0
                                                    SendControl(251, TabDataRec(I))
                                                    VipPortGlobal.mvarbBinary = True
                                                Case 1
                                                    SendControl(251, TabDataRec(I))
                                                    VipPortGlobal.mvarbEcho = True
                                                Case 3
                                                    SendControl(251, TabDataRec(I))
                                                    VipPortGlobal.mvarbSupGoAhead = True
                                                Case 44
                                                    SendControl(251, TabDataRec(I))
                                                    ' mvarbPortControl must be set before the
                                                    ' SendControlPort calls, which send nothing while it
                                                    ' is False.
                                                    VipPortGlobal.mvarbPortControl = True
                                                    ' After agreeing to option 44, the client purges the
                                                    ' server buffers, sends both notification masks and
                                                    ' asks for the signature; the signature reply is
                                                    ' what ends the handshake at SE.
                                                    SendControlPort(VipPortGlobal.TypePortControl.TYPE_PURGE_DATA)

                                                    SendControlPort(VipPortGlobal.TypePortControl.TYPE_MODEMSTATE_MASK)
                                                    SendControlPort(VipPortGlobal.TypePortControl.TYPE_LINESTATE_MASK)
                                                    SendControlPort(VipPortGlobal.TypePortControl.TYPE_IDENTIFICATION)
                                                Case Else
                                                    SendControl(252, TabDataRec(I))
                                            End Select
                                            VipPortGlobal.mvarbCommand = False
                                        Case 252, 254
                                            ' WONT, DONT
                                            VipPortGlobal.mvarbCommand = False
                                    End Select

                                ' Third byte after IAC; for option 44 it is the operation code,
                                ' which decides how the data bytes are read.
                                Case 2
                                    'Operation Code
                                    VipPortGlobal.mvarCptChar += 1
                                    VipPortGlobal.mvarOperationCode = TabDataRec(I)
                                    ' Suspend and resume carry no data, so command mode ends here.
                                    ' For the other operations it continues to the data bytes.
                                    If VipPortGlobal.mvarOptionCode = 44 Then
                                        Select Case VipPortGlobal.mvarOperationCode
                                            Case CodeOperation.E_FLOW_CONTROL_SUSPEND
                                                VipPortGlobal.mvarbSuspend = True
                                                VipPortGlobal.mvarbCommand = False
                                            Case CodeOperation.E_FLOW_CONTROL_RESUME
                                                VipPortGlobal.mvarbSuspend = False
                                                VipPortGlobal.mvarbCommand = False
                                                ' What the COM application wrote meanwhile is
                                                ' still queued in the virtual port.
                                                If AxVSPortAx1.InCount > 0 Then
                                                    VipPortGlobal.VSPBuffIn = AxVSPortAx1.ReadArray(AxVSPortAx1.InCount)
                                                    Vsp2winsock()
                                                End If
                                        End Select
                                    End If
                                ' First data byte of an option-44 subnegotiation; any bytes after
                                ' it fall to Case Else.
                                Case 3
                                    VipPortGlobal.mvarCptChar += 1
                                    'Donné a traiter
                                    If VipPortGlobal.mvarOptionCode = 44 Then
                                        Select Case VipPortGlobal.mvarOperationCode
                                            ' The signature starts with this byte; Case Else
                                            ' appends the rest until IAC SE.
                                            Case CodeOperation.R_SIGNATURE
                                                VipPortGlobal.mvarbSignature = True
                                                VipPortGlobal.mvarSignature = Chr(TabDataRec(I))
                                            ' Modem-state byte: bits 1, 2 and 8 flag a change of
                                            ' CTS, DSR and DCD, and bits 16, 32 and 128 give their
                                            ' levels. For example, 0x31 updates CTS to on, and
                                            ' 0x21 leaves DSR unchanged because bit 2 is clear.
                                            Case CodeOperation.R_NOTIFY_MODEMSTATE
                                                ' CTS is updated only when its change bit is set;
                                                ' the new level is driven into the virtual port and
                                                ' reported.
                                                If (TabDataRec(I) And 1) = 1 Then
                                                    VipPort.bCts = True
                                                    VipPort.Cts = IIf((TabDataRec(I) And 16) = 16, True, False)
                                                    AxVSPortAx1.SetCTS(VipPort.Cts)
                                                    CEnregEvent(CStr(C_MsgIpc.MsgEtat.NP_SET_CTS), CStr(VipPort.Config.Index), IIf(VipPort.Cts = True, "1", "0"))
                                                End If
                                                If (TabDataRec(I) And 2) = 2 Then
                                                    VipPort.bDsr = True
                                                    VipPort.Dsr = IIf((TabDataRec(I) And 32) = 32, True, False)
                                                    AxVSPortAx1.SetDSR(VipPort.Dsr)
                                                    CEnregEvent(CStr(C_MsgIpc.MsgEtat.NP_SET_DSR), CStr(VipPort.Config.Index), IIf(VipPort.Dsr = True, "1", "0"))
                                                End If
                                                ' RING is not gated by a change bit: bit 64 is
                                                ' applied and reported for every modem-state byte.
                                                VipPort.bRing = True
                                                VipPort.Ring = IIf((TabDataRec(I) And 64) = 64, True, False)
                                                AxVSPortAx1.SetRING(VipPort.Ring)
                                                CEnregEvent(CStr(C_MsgIpc.MsgEtat.NP_SET_RING), CStr(VipPort.Config.Index), IIf(VipPort.Ring = True, "1", "0"))

                                                ' DCD follows the same change-bit rule as CTS and
                                                ' DSR.
                                                If (TabDataRec(I) And 8) = 8 Then
                                                    VipPort.bDcd = True
                                                    VipPort.Dcd = IIf((TabDataRec(I) And 128) = 128, True, False)
                                                    AxVSPortAx1.SetDCD(VipPort.Dcd)
                                                    CEnregEvent(CStr(C_MsgIpc.MsgEtat.NP_SET_DCD), CStr(VipPort.Config.Index), IIf(VipPort.Dcd = True, "1", "0"))
                                                End If
                                                ' The raw byte is also reported in hexadecimal, for
                                                ' example "B1" for 0xB1.
                                                CEnregEvent(CStr(C_MsgIpc.MsgEtat.NP_SET_MODEMSTATE), CStr(VipPort.Config.Index), Hex(TabDataRec(I)))
                                        End Select
                                    End If
                                ' Bytes past the first data byte matter only while a signature is
                                ' being collected; other subnegotiation data is ignored.
                                Case Else
                                    If VipPortGlobal.mvarbSignature = True Then
                                        VipPortGlobal.mvarSignature += Chr(TabDataRec(I))
                                    End If
                            End Select
                        Else
                            ' Plain data is appended to BufSock2Vsp, which is flushed only by
                            ' WriteVSP and only when its conditions hold.
                            VipPortGlobal.CptBufSock2Vsp += 1
                            ReDim Preserve VipPortGlobal.BufSock2Vsp(VipPortGlobal.CptBufSock2Vsp - 1)
                            VipPortGlobal.BufSock2Vsp(VipPortGlobal.CptBufSock2Vsp - 1) = TabDataRec(I)
                        End If
                    End If
                Next

                ' Called once per received chunk; if the port is blocked or not yet verified, the
                ' data stays buffered and later calls flush it.
                WriteVSP()

            ElseIf VipPortGlobal.mvarVerifying = True Then

                ' Verifying mode: the bytes received from port 23 are collected as text until the
                ' marker appears, even across several chunks.
                For I As Long = 0 To dwLongData - 1
                    VipPortGlobal.mvarSignature += Chr(TabDataRec(I))
                Next I
                ' The same socket object is disconnected and reconnected to the configured port.
                ' mvarVerif makes WinSock_Connected report the link and forward any queued port
                ' data.
                If VipPortGlobal.mvarSignature.ToUpper.Contains("SERVERCOM") Then
                    WinSock.Disconnect()
                    WinSock.Connect(VipPort.Config.IP, CInt(VipPort.Config.PrtNum))
                    VipPortGlobal.mvarVerifying = False
                    VipPortGlobal.mvarVerif = True
                End If
            Else        ' Data Mode
                ' Data mode for the non-Telnet protocol: the bytes go straight to the port with no
                ' buffering, so data that arrives while the port is closed is dropped.
                If AxVSPortAx1.IsOpened And (dwLongData > 0) Then
                    CEnregEvent(CStr(C_MsgIpc.MsgEtat.NP_SET_RX), CStr(VipPort.Config.Index), "1")
                    AxVSPortAx1.WriteArray(TabDataRec)
                End If
            End If
        ElseIf VipPort.Config.Protocol = 0 Then
            ' Even without new data, a protocol-0 call retries delivering what is still buffered.
            If VipPortGlobal.CptBufSock2Vsp > 0 Then
                ' Socket Empty
                WriteVSP()
            End If
        End If

    End Sub

    ''' <summary>
    ''' Delivers all of BufSock2Vsp to the port in one write, but only when the port is open, data
    ''' is pending, flow control is not blocking and the server has been verified; if any condition
    ''' fails, the data stays buffered.
    ''' </summary>
    Public Sub WriteVSP()

        ' And evaluates every operand in VB, so all four conditions are read on each call.
        If AxVSPortAx1.IsOpened And (VipPortGlobal.CptBufSock2Vsp > 0) And (VipPortGlobal.mvarBlockIn = False) And VipPortGlobal.mvarVerif Then
            CEnregEvent(CStr(C_MsgIpc.MsgEtat.NP_SET_RX), CStr(VipPort.Config.Index), "1")
            AxVSPortAx1.WriteArray(VipPortGlobal.BufSock2Vsp)
            ' Only the counter is reset; the array keeps its size until the next ReDim Preserve in
            ' Winsock2VSP resizes it.
            VipPortGlobal.CptBufSock2Vsp = 0
        End If

    End Sub

    ''' <summary>
    ''' Sends a three-byte Telnet negotiation, IAC followed by the command and the option. The reply
    ''' is skipped, not queued, while flow is suspended or before mvarSendSocketOk is set.
    ''' </summary>
    Friend Sub SendControl(ByVal Cmd As Integer, ByVal Opt As Byte)

        Dim tab(2) As Byte

        ' Cmd is an Integer stored into a Byte, so the callers' values (251 to 254) fit.
        If (WinSock.State = SocketState.Connected) And (VipPortGlobal.mvarbSuspend = False) And (VipPortGlobal.mvarSendSocketOk = True) Then
            tab(0) = 255
            tab(1) = Cmd
            tab(2) = Opt
            WinSock.Send(tab)
        End If
    End Sub

    ''' <summary>
    ''' The application changed DTR. With inbound DTR flow control (18), DTR directly opens or
    ''' closes delivery to the port. The new level is then recorded and, once mvarbInit is False,
    ''' sent to the server, and raising DTR flushes buffered data.
    ''' </summary>
    Friend Sub ChangeDTR(ByVal Onn As Boolean)
        ' The flow-control gate is applied before the change check, so it updates even when DTR
        ' has not changed.
        If VipPort.HandshakeIn = 18 Then
            VipPortGlobal.mvarBlockIn = Not Onn
        End If
        ' During init the value is recorded even when unchanged, so the DTR sent after the
        ' signature matches what the application set.
        If (VipPort.Dtr <> Onn) Or VipPortGlobal.mvarbInit = True Then
            VipPort.bDtr = True
            VipPort.Dtr = Onn
            ' Before the handshake ends, bDtr stays True so the SE handler sends it.
            If (VipPortGlobal.mvarbInit = False) Then
                SendControlPort(VipPortGlobal.TypePortControl.TYPE_DTR)
                If Onn = True Then
                    WriteVSP()
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same as ChangeDTR for RTS, with inbound hardware flow control (16) as the gate.
    ''' </summary>
    Friend Sub ChangeRTS(ByVal Onn As Boolean)
        If VipPort.HandshakeIn = 16 Then
            VipPortGlobal.mvarBlockIn = Not Onn
        End If
        If (VipPort.Rts <> Onn) Or VipPortGlobal.mvarbInit = True Then
            VipPort.bRts = True
            VipPort.Rts = Onn
            If (VipPortGlobal.mvarbInit = False) Then
                SendControlPort(VipPortGlobal.TypePortControl.TYPE_RTS)
                If Onn = True Then
                    WriteVSP()
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Builds and sends one COM-port-control message, IAC SB 44 &lt;subcommand&gt; &lt;value&gt;
    ''' IAC SE, or for TYPE_FORMAT three such messages. Most types send only when their dirty flag
    ''' is set, then clear it and report the value over IPC. Nothing is sent unless option 44 has
    ''' been agreed.
    ''' </summary>
    Friend Sub SendControlPort(ByVal TypeControl As VipPortGlobal.TypePortControl)

        Dim Tab() As Byte

        ' mvarbPortControl is True only between DO 44 and a close or rejected signature, so calls
        ' during init or after a disconnect do nothing.
        If VipPortGlobal.mvarbPortControl = True Then

            Select Case TypeControl
                ' Subcommand 0 with no value asks the server for its signature; the reply is
                ' parsed in Winsock2VSP.
                Case VipPortGlobal.TypePortControl.TYPE_IDENTIFICATION
                    ReDim Tab(5)
                    Tab(0) = 255
                    Tab(1) = 250
                    Tab(2) = 44
                    Tab(3) = 0
                    Tab(4) = 255
                    Tab(5) = 240
                    SendDataBuf(Tab)
                ' Subcommand 1 with four value bytes; ConvertVitesse fills Tab(4) to Tab(7) from
                ' the baud rate before the frame bytes are set.
                Case VipPortGlobal.TypePortControl.TYPE_BAUD
                    'Baudrate
                    If VipPort.bBaudRate = True Then
                        ReDim Tab(9)
                        VipPortGlobal.ConvertVitesse(VipPort.BaudRate, Tab(4), Tab(5), Tab(6), Tab(7))
                        Tab(0) = 255
                        Tab(1) = 250
                        Tab(2) = 44
                        Tab(3) = 1

                        Tab(8) = 255
                        Tab(9) = 240
                        SendDataBuf(Tab)
                        VipPort.bBaudRate = False
                        CEnregEvent(CStr(C_MsgIpc.MsgEtat.NP_SET_BAUDRATE), CStr(VipPort.Config.Index), VipPort.BaudRate)
                    End If
                ' Subcommand 2 carries the word length as a single byte.
                Case VipPortGlobal.TypePortControl.TYPE_DATASIZE
                    'Taille des donnees
                    If VipPort.bWordLength = True Then
                        ReDim Tab(6)
                        Tab(0) = 255
                        Tab(1) = 250
                        Tab(2) = 44
                        Tab(3) = 2

                        Tab(4) = VipPort.WordLength

                        Tab(5) = 255
                        Tab(6) = 240
                        SendDataBuf(Tab)
                        VipPort.bWordLength = False
                        CEnregEvent(CStr(C_MsgIpc.MsgEtat.NP_SET_DATA), CStr(VipPort.Config.Index), VipPort.WordLength)
                    End If

                ' Subcommand 3; the +1 shifts the Parite index to the Telnet code, for example Odd
                ' (1) becomes 2.
                Case VipPortGlobal.TypePortControl.TYPE_PARITY
                    'Parite
                    If VipPort.bParity = True Then
                        ReDim Tab(6)
                        Tab(0) = 255
                        Tab(1) = 250
                        Tab(2) = 44
                        Tab(3) = 3

                        Tab(4) = CInt(VipPort.Parity) + 1

                        Tab(5) = 255
                        Tab(6) = 240
                        SendDataBuf(Tab)
                        VipPort.bParity = False
                        CEnregEvent(CStr(C_MsgIpc.MsgEtat.NP_SET_PARITY), CStr(VipPort.Config.Index), VipPort.Parity)
                    End If

                ' Subcommand 4; a StopBits value outside the enum leaves Tab(4) at 0.
                Case VipPortGlobal.TypePortControl.TYPE_STOPBITS
                    'Bit de stop
                    If VipPort.bStopBits = True Then
                        ReDim Tab(6)
                        Tab(0) = 255
                        Tab(1) = 250
                        Tab(2) = 44
                        Tab(3) = 4

                        Select Case VipPort.StopBits
                            Case [Stop].Un
                                Tab(4) = 1
                            Case [Stop].UnEtDemi
                                Tab(4) = 3
                            Case [Stop].Deux
                                Tab(4) = 2
                        End Select

                        Tab(5) = 255
                        Tab(6) = 240
                        SendDataBuf(Tab)
                        VipPort.bStopBits = False
                        CEnregEvent(CStr(C_MsgIpc.MsgEtat.NP_SET_STOP), CStr(VipPort.Config.Index), VipPort.StopBits)
                    End If
                ' Sends data size, parity and stop size as three back-to-back frames of 7 bytes
                ' each (21 in all) when any of the three is dirty, then clears all three flags, so
                ' their single-setting cases send nothing afterwards.
                Case VipPortGlobal.TypePortControl.TYPE_FORMAT
                    'format
                    If (VipPort.bParity Or VipPort.bStopBits Or VipPort.bWordLength) = True Then
                        ReDim Tab(20)
                        Tab(0) = 255
                        Tab(1) = 250
                        Tab(2) = 44
                        Tab(3) = 2

                        Tab(4) = VipPort.WordLength

                        Tab(5) = 255
                        Tab(6) = 240
                        Tab(7) = 255
                        Tab(8) = 250
                        Tab(9) = 44
                        Tab(10) = 3

                        Tab(11) = CInt(VipPort.Parity) + 1

                        Tab(12) = 255
                        Tab(13) = 240
                        Tab(14) = 255
                        Tab(15) = 250
                        Tab(16) = 44
                        Tab(17) = 4

                        Select Case VipPort.StopBits
                            Case [Stop].Un
                                Tab(18) = 1
                            Case [Stop].UnEtDemi
                                Tab(18) = 3
                            Case [Stop].Deux
                                Tab(18) = 2
                        End Select
                        Tab(19) = 255
                        Tab(20) = 240


                        SendDataBuf(Tab)
                        VipPort.bWordLength = False
                        VipPort.bParity = False
                        VipPort.bStopBits = False
                        CEnregEvent(CStr(C_MsgIpc.MsgEtat.NP_SET_DATA), CStr(VipPort.Config.Index), VipPort.WordLength)
                        CEnregEvent(CStr(C_MsgIpc.MsgEtat.NP_SET_PARITY), CStr(VipPort.Config.Index), VipPort.Parity)
                        CEnregEvent(CStr(C_MsgIpc.MsgEtat.NP_SET_STOP), CStr(VipPort.Config.Index), VipPort.StopBits)
                    End If
                ' Subcommand 5 with value 8 (DTR on) or 9 (DTR off).
                Case VipPortGlobal.TypePortControl.TYPE_DTR
                    'control DTR
                    If VipPort.bDtr = True Then
                        VipPort.bDtr = False
                        ' With inbound DTR flow control (18) the DTR level is not sent, because
                        ' the server drives it; the IPC notice is still sent.
                        If VipPort.HandshakeIn <> 18 Then
                            ReDim Tab(6)
                            Tab(0) = 255
                            Tab(1) = 250
                            Tab(2) = 44
                            Tab(3) = 5

                            Tab(4) = IIf(VipPort.Dtr = True, 8, 9)

                            Tab(5) = 255
                            Tab(6) = 240
                            SendDataBuf(Tab)
                        End If
                        CEnregEvent(CStr(C_MsgIpc.MsgEtat.NP_SET_DTR), CStr(VipPort.Config.Index), IIf(VipPort.Dtr = True, "1", "0"))
                    End If
                ' Subcommand 5 with value 11 (RTS on) or 12 (RTS off); it is skipped under inbound
                ' hardware flow control (16) for the same reason as DTR.
                Case VipPortGlobal.TypePortControl.TYPE_RTS
                    'control RTS
                    If VipPort.bRts = True Then
                        VipPort.bRts = False
                        If VipPort.HandshakeIn <> 16 Then
                            ReDim Tab(6)
                            Tab(0) = 255
                            Tab(1) = 250
                            Tab(2) = 44
                            Tab(3) = 5

                            Tab(4) = IIf(VipPort.Rts = True, 11, 12)

                            Tab(5) = 255
                            Tab(6) = 240
                            SendDataBuf(Tab)
                        End If
                        CEnregEvent(CStr(C_MsgIpc.MsgEtat.NP_SET_RTS), CStr(VipPort.Config.Index), IIf(VipPort.Rts = True, "1", "0"))
                    End If
                ' DSR, DCD, CTS and RING are inputs from the server, so these cases only clear the
                ' flag and report the value; nothing is sent.
                Case VipPortGlobal.TypePortControl.TYPE_DSR
                    'DSR
                    If VipPort.bDsr = True Then
                        VipPort.bDsr = False
                        CEnregEvent(CStr(C_MsgIpc.MsgEtat.NP_SET_DSR), CStr(VipPort.Config.Index), IIf(VipPort.Dsr = True, "1", "0"))
                    End If
                Case VipPortGlobal.TypePortControl.TYPE_DCD
                    'DCD
                    If VipPort.bDcd = True Then
                        VipPort.bDcd = False
                        CEnregEvent(CStr(C_MsgIpc.MsgEtat.NP_SET_DCD), CStr(VipPort.Config.Index), IIf(VipPort.Dcd = True, "1", "0"))
                    End If
                Case VipPortGlobal.TypePortControl.TYPE_CTS
                    'CTS
                    If VipPort.bCts = True Then
                        VipPort.bCts = False
                        CEnregEvent(CStr(C_MsgIpc.MsgEtat.NP_SET_CTS), CStr(VipPort.Config.Index), IIf(VipPort.Cts = True, "1", "0"))
                    End If
                Case VipPortGlobal.TypePortControl.TYPE_RING
                    'RING
                    If VipPort.bRing = True Then
                        VipPort.bRing = False
                        CEnregEvent(CStr(C_MsgIpc.MsgEtat.NP_SET_RING), CStr(VipPort.Config.Index), IIf(VipPort.Ring = True, "1", "0"))
                    End If
                ' Subcommand 5 with the outbound flow code from ChangeHandshake: 1 none, 2
                ' XON/XOFF, 3 hardware, 17 DCD, 19 DSR.
                Case VipPortGlobal.TypePortControl.TYPE_HANDSHAKE
                    'Handshake reseau
                    If VipPort.bHandshake = True Then
                        ReDim Tab(6)
                        Tab(0) = 255
                        Tab(1) = 250
                        Tab(2) = 44
                        Tab(3) = 5

                        Tab(4) = VipPort.Handshake

                        Tab(5) = 255
                        Tab(6) = 240
                        SendDataBuf(Tab)
                        VipPort.bHandshake = False
                        ' The IPC value is a numbering of its own: 2→"1", 3→"2", 19→"3", 17→"4",
                        ' 1→"5"; any other code is not reported.
                        Select Case VipPort.Handshake
                            Case 2
                                CEnregEvent(CStr(C_MsgIpc.MsgEtat.NP_SET_FC), CStr(VipPort.Config.Index), "1")
                            Case 3
                                CEnregEvent(CStr(C_MsgIpc.MsgEtat.NP_SET_FC), CStr(VipPort.Config.Index), "2")
                            Case 19
                                CEnregEvent(CStr(C_MsgIpc.MsgEtat.NP_SET_FC), CStr(VipPort.Config.Index), "3")
                            Case 17
                                CEnregEvent(CStr(C_MsgIpc.MsgEtat.NP_SET_FC), CStr(VipPort.Config.Index), "4")
                            Case 1
                                CEnregEvent(CStr(C_MsgIpc.MsgEtat.NP_SET_FC), CStr(VipPort.Config.Index), "5")
                        End Select
                    End If

                ' Subcommand 5 with the inbound flow code: 14 none, 15 XON/XOFF, 16 hardware, 18
                ' DTR. The IPC numbering is 15→"1", 16→"2", 18→"3", 14→"4".
                Case VipPortGlobal.TypePortControl.TYPE_HANDSHAKE_IN
                    'Handshake reseau
                    If VipPort.bHandshakeIn = True Then
                        ReDim Tab(6)
                        Tab(0) = 255
                        Tab(1) = 250
                        Tab(2) = 44
                        Tab(3) = 5

                        Tab(4) = VipPort.HandshakeIn

                        Tab(5) = 255
                        Tab(6) = 240
                        SendDataBuf(Tab)
                        VipPort.bHandshakeIn = False

                        Select Case VipPort.HandshakeIn
                            Case 15
                                CEnregEvent(CStr(C_MsgIpc.MsgEtat.NP_SET_IFC), CStr(VipPort.Config.Index), "1")
                            Case 16
                                CEnregEvent(CStr(C_MsgIpc.MsgEtat.NP_SET_IFC), CStr(VipPort.Config.Index), "2")
                            Case 18
                                CEnregEvent(CStr(C_MsgIpc.MsgEtat.NP_SET_IFC), CStr(VipPort.Config.Index), "3")
                            Case 14
                                CEnregEvent(CStr(C_MsgIpc.MsgEtat.NP_SET_IFC), CStr(VipPort.Config.Index), "4")
                        End Select

                    End If
                ' Subcommand 11 sends the modem-state mask. Masks are sent on every call, without
                ' a dirty flag.
                Case VipPortGlobal.TypePortControl.TYPE_MODEMSTATE_MASK
                    ' A mask of 0xFF is itself an IAC byte, so it is doubled and the frame grows
                    ' to 8 bytes: FF FA 2C 0B FF FF FF F0.
                    If VipPort.Config.ModemStateMask = &HFF Then
                        ReDim Tab(7)
                    Else
                        ReDim Tab(6)
                    End If
                    Tab(0) = 255
                    Tab(1) = 250
                    Tab(2) = 44
                    Tab(3) = 11

                    If VipPort.Config.ModemStateMask = &HFF Then
                        Tab(4) = 255
                        Tab(5) = 255
                        Tab(6) = 255
                        Tab(7) = 240
                    Else
                        Tab(4) = VipPort.Config.ModemStateMask
                        Tab(5) = 255
                        Tab(6) = 240
                    End If

                    SendDataBuf(Tab)
                    CEnregEvent(CStr(C_MsgIpc.MsgEtat.NP_SET_MODEMSTATE_MASK), CStr(VipPort.Config.Index), Hex(VipPort.Config.ModemStateMask))
                ' Subcommand 10 sends the line-state mask with the same 0xFF doubling.
                Case VipPortGlobal.TypePortControl.TYPE_LINESTATE_MASK
                    If VipPort.Config.LineStateMask = &HFF Then
                        ReDim Tab(7)
                    Else
                        ReDim Tab(6)
                    End If
                    Tab(0) = 255
                    Tab(1) = 250
                    Tab(2) = 44
                    Tab(3) = 10
                    If VipPort.Config.LineStateMask = &HFF Then
                        Tab(4) = 255
                        Tab(5) = 255
                        Tab(6) = 255
                        Tab(7) = 240
                    Else
                        Tab(4) = VipPort.Config.LineStateMask
                        Tab(5) = 255
                        Tab(6) = 240
                    End If
                    SendDataBuf(Tab)
                    CEnregEvent(CStr(C_MsgIpc.MsgEtat.NP_SET_LINESTATE_MASK), CStr(VipPort.Config.Index), Hex(VipPort.Config.LineStateMask))
                ' Subcommand 12 with value 3 asks the server to purge both its receive and
                ' transmit buffers.
                Case VipPortGlobal.TypePortControl.TYPE_PURGE_DATA
                    ReDim Tab(6)
                    Tab(0) = 255
                    Tab(1) = 250
                    Tab(2) = 44
                    Tab(3) = 12

                    Tab(4) = 3

                    Tab(5) = 255
                    Tab(6) = 240
                    SendDataBuf(Tab)
                    CEnregEvent(CStr(C_MsgIpc.MsgEtat.NP_SET_PURGEDATA), CStr(VipPort.Config.Index), "0")
            End Select
        End If


    End Sub

    ''' <summary>
    ''' A baud rate equal to the current one does nothing. A new rate is always recorded and
    ''' flagged; it is sent now if the handshake is done, or later by the SE handler.
    ''' </summary>
    Friend Sub ChangeBaudRate(ByVal BaudRate As Long)
        If VipPort.BaudRate <> BaudRate Then
            VipPort.bBaudRate = True
            VipPort.BaudRate = BaudRate
            If Not (VipPortGlobal.mvarbInit) Then
                SendControlPort(VipPortGlobal.TypePortControl.TYPE_BAUD)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Each of the three settings is compared, recorded and sent on its own. During init only the
    ''' flags are set, and TYPE_FORMAT later sends all three together.
    ''' </summary>
    Friend Sub ChangeLineControl(ByVal StopBits As Long, ByVal Parity As Long, ByVal WordLength As Long)

        If VipPort.WordLength <> WordLength Then
            VipPort.bWordLength = True
            VipPort.WordLength = WordLength
            If Not (VipPortGlobal.mvarbInit) Then
                SendControlPort(VipPortGlobal.TypePortControl.TYPE_DATASIZE)
            End If
        End If
        If VipPort.Parity <> Parity Then
            VipPort.bParity = True
            VipPort.Parity = Parity
            If Not (VipPortGlobal.mvarbInit) Then
                SendControlPort(VipPortGlobal.TypePortControl.TYPE_PARITY)
            End If
        End If

        If VipPort.StopBits <> StopBits Then
            VipPort.bStopBits = True
            VipPort.StopBits = StopBits
            If Not (VipPortGlobal.mvarbInit) Then
                SendControlPort(VipPortGlobal.TypePortControl.TYPE_STOPBITS)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Turns the port's handshake and flow-replace bit masks into the Telnet outbound and inbound
    ''' flow codes and sends whichever changed. The raw masks are also stored in VipPortGlobal.
    ''' </summary>
    Friend Sub ChangeHandshake(ByVal ControlHandShake As Long, ByVal FlowReplace As Long)

        VipPortGlobal.mvarControlHandShake = ControlHandShake
        VipPortGlobal.mvarFlowReplace = FlowReplace

        ' Outbound priority comes from the order of the checks, with the last match winning:
        ' flow-replace bit 0 (2) over handshake bit 3 (3), over bit 4 (19), over bit 5 (17); with
        ' none set the code is 1.
        Dim dwHandshake As Integer = 1

        If (ControlHandShake And (1 << 5)) = (1 << 5) Then dwHandshake = 17
        If (ControlHandShake And (1 << 4)) = (1 << 4) Then dwHandshake = 19
        If (ControlHandShake And (1 << 3)) = (1 << 3) Then dwHandshake = 3
        If (FlowReplace And (1 << 0)) = (1 << 0) Then dwHandshake = 2

        ' Inbound: flow-replace bit 1 (15) beats bit 7 (16), which beats handshake bit 1 (18);
        ' with none set the code is 14.
        Dim dwHandshakeIn As Integer = 14

        If (ControlHandShake And (1 << 1)) = (1 << 1) Then dwHandshakeIn = 18
        If (FlowReplace And (1 << 7)) = (1 << 7) Then dwHandshakeIn = 16
        If (FlowReplace And (1 << 1)) = (1 << 1) Then dwHandshakeIn = 15

        ' The uncollapsed inbound code is kept because ChangeDTR, ChangeRTS and SendControlPort
        ' test HandshakeIn for 16 and 18, which must still hold when the pair is collapsed.
        Dim dwHandshakeInRaw As Integer = dwHandshakeIn

        ' Matching pairs (1/14, 2/15, 3/16, 19/18) are collapsed so one outbound control can cover
        ' both directions. Example: handshake 8 with flow-replace 0x80 gives 3 and 16, which
        ' collapse to 3/3 while 16 is kept raw.
        If dwHandshake = 1 And dwHandshakeIn = 14 Then
            dwHandshakeIn = dwHandshake
        End If
        If dwHandshake = 2 And dwHandshakeIn = 15 Then
            dwHandshakeIn = dwHandshake
        End If
        If dwHandshake = 3 And dwHandshakeIn = 16 Then
            dwHandshakeIn = dwHandshake
        End If
        If dwHandshake = 19 And dwHandshakeIn = 18 Then
            dwHandshakeIn = dwHandshake
        End If

        ' During init only values and flags are set; the SE handler sends TYPE_HANDSHAKE and, for
        ' a non-collapsed pair, TYPE_HANDSHAKE_IN.
        If VipPortGlobal.mvarbInit = True Then
            If dwHandshake = dwHandshakeIn Then
                VipPort.Handshake = dwHandshake
                ' In the collapsed case bHandshakeIn is cleared, so no separate inbound control is
                ' sent after the signature.
                VipPort.HandshakeIn = dwHandshakeInRaw    ' Bypass Handshake (None)
                VipPort.bHandshake = True
                VipPort.bHandshakeIn = False
            Else
                VipPort.Handshake = dwHandshake
                VipPort.HandshakeIn = dwHandshakeIn
                VipPort.bHandshake = True
                VipPort.bHandshakeIn = True
            End If
        Else
            ' Collapsed pair after init: a new outbound code sends only the outbound control. If
            ' only the raw inbound code differs, only the inbound control is sent.
            If (dwHandshake = dwHandshakeIn) Then
                If VipPort.Handshake <> dwHandshake Then
                    VipPort.Handshake = dwHandshake
                    VipPort.HandshakeIn = dwHandshakeInRaw    ' Bypass Handshake (None)
                    VipPort.bHandshake = True
                    VipPort.bHandshakeIn = False
                    SendControlPort(VipPortGlobal.TypePortControl.TYPE_HANDSHAKE)
                ElseIf VipPort.HandshakeIn <> dwHandshakeInRaw Then
                    VipPort.HandshakeIn = dwHandshakeInRaw
                    VipPort.bHandshake = False
                    VipPort.bHandshakeIn = True
                    SendControlPort(VipPortGlobal.TypePortControl.TYPE_HANDSHAKE_IN)
                End If
            Else
                ' Non-collapsed pair: a new outbound code resends both directions, outbound first;
                ' otherwise only a changed inbound code is sent.
                If VipPort.Handshake <> dwHandshake Then
                    VipPort.Handshake = dwHandshake
                    VipPort.bHandshake = True
                    SendControlPort(VipPortGlobal.TypePortControl.TYPE_HANDSHAKE)
                    VipPort.HandshakeIn = dwHandshakeIn
                    VipPort.bHandshakeIn = True
                    SendControlPort(VipPortGlobal.TypePortControl.TYPE_HANDSHAKE_IN)
                ElseIf VipPort.HandshakeIn <> dwHandshakeIn Then
                    VipPort.HandshakeIn = dwHandshakeIn
                    VipPort.bHandshakeIn = True
                    SendControlPort(VipPortGlobal.TypePortControl.TYPE_HANDSHAKE_IN)
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Sends a prebuilt buffer as it is, with no IAC escaping, and drops it when there is no
    ''' connected socket. Unlike SendControl it ignores flow suspension and mvarSendSocketOk.
    ''' </summary>
    Friend Sub SendDataBuf(ByVal Buff() As Byte)

        If WinSock Is Nothing Then
            Exit Sub
        End If

        If WinSock.State = SocketState.Connected Then
            WinSock.Send(Buff)
        End If

    End Sub

#End Region

#Region " Gestion IPC avec l'application "

    ''' <summary>
    ''' Every state notice goes out as "C,P,a" under the NP_SET_STATE command. RX and TX notices are
    ''' throttled: the first one sends and starts its timer, and later ones are dropped until the
    ''' Tick clears the flag, 200 ms for RX and 250 ms for TX.
    ''' </summary>
    Public Sub CEnregEvent(ByVal C$, ByVal P$, ByVal a$)

        '8 = DCD
        '9 = DSR
        '10 = CTS
        '11 = RING
        '12= HandShake
        '13= HandShakeIn
        '14= Purge
        '15= Select Type
        '17= Erreur Communication
        '19= ModemStateNotify
        '20= Erreur Signature
        '21= SetModemStateMask
        '24 = taffic sortant COM
        '25 = taffic entrant COM
        '22= SetLineStateMask

        If C = C_MsgIpc.MsgEtat.NP_SET_RX Then

            ' C is a string compared with an enum value, so VB converts one side; the codes passed
            ' in come from CStr of the same enum, which keeps the match.
            If bRx = False Then
                bRx = True
                InterPDataSend(C_MsgIpc.MsgCommand.NP_SET_STATE, C & "," & P & "," & a)
                Timer1.Start()
            End If
        ElseIf C = C_MsgIpc.MsgEtat.NP_SET_TX Then
            If bTx = False Then
                bTx = True
                InterPDataSend(C_MsgIpc.MsgCommand.NP_SET_STATE, C & "," & P & "," & a)
                Timer2.Start()
            End If
        Else
            ' Every other notice is sent each time, with no throttling.
            InterPDataSend(C_MsgIpc.MsgCommand.NP_SET_STATE, C & "," & P & "," & a)
        End If

    End Sub

#Region " Reception message entrant "

    ''' <summary>
    ''' Each Tick ends one throttle window: the timer stops and the next RX notice can go out.
    ''' Timer2 does the same for TX.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        Timer1.Stop()
        bRx = False
    End Sub

    Private Sub Timer2_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer2.Tick
        Timer2.Stop()
        bTx = False
    End Sub

#End Region

#Region " Envoi Msg vers IhmExploit "

    ''' <summary>
    ''' Frame layout: four-digit total length, which includes these six header characters, then a
    ''' two-digit command, then the text. For example, text "X,1,0" with Cmd 7 gives "001107X,1,0".
    ''' The message is dropped when the IPC socket is not connected.
    ''' </summary>
    Public Sub InterPDataSend(ByVal Cmd As Integer, ByVal Texte As String)
        'Envoi du message si client connecté)
        If WinSockIpc.State = SocketState.Connected Then
            ' Format with "0000" and "00" pads with zeros.
            WinSockIpc.Send(Format(Texte.Length + 4 + 2, "0000") & Format(Cmd, "00") & Texte)
        End If
    End Sub

    ''' <summary>
    ''' Splits the IPC stream into frames by the four-digit length prefix, which counts the whole
    ''' frame. A buffer that is exactly one frame is handled and cleared; a longer buffer has one
    ''' frame cut off and is looped again; a shorter one waits for more data.
    ''' </summary>
    Private Sub WinSockIpc_DataArrival(ByVal sender As Object, ByVal data() As Byte) Handles WinSockIpc.DataArrival
        Dim bStop As Boolean
        Dim StrTemp As String

        If data.Length > 0 Then

            ' Bytes are decoded with the system's default ANSI code page, so the length prefix
            ' counts characters of that decoding.
            IpcStrRecu += Encoding.Default.GetString(data)
            bStop = False
            Do
                ' At least four characters are needed to read the length; the Substring result is
                ' converted to Long implicitly, so a non-numeric prefix throws.
                If IpcStrRecu.Length > 3 Then
                    Dim Longueur As Long = IpcStrRecu.Substring(0, 4)
                    ' Example: "000612000612" holds two six-character frames. The first pass cuts
                    ' off "000612", and the second finds an exact match and clears the buffer.
                    If IpcStrRecu.Length = Longueur Then
                        StrTemp = IpcStrRecu
                        IpcStrRecu = String.Empty
                        TraiteMessage(StrTemp)
                        bStop = True
                    ElseIf IpcStrRecu.Length > Longueur Then
                        StrTemp = IpcStrRecu.Substring(0, Longueur)
                        IpcStrRecu = IpcStrRecu.Substring(Longueur, IpcStrRecu.Length - Longueur)
                        TraiteMessage(StrTemp)
                    Else
                        bStop = True
                    End If
                Else
                    bStop = True
                End If
            Loop Until bStop

        End If

    End Sub

    ''' <summary>
    ''' Characters 4 and 5 are the two-digit command and anything after character 6 is the payload.
    ''' A frame of exactly six characters gives an empty payload.
    ''' </summary>
    Private Sub TraiteMessage(ByVal Message As String)
        Dim Code As Integer
        Dim sData As String
        ' CInt throws if the two command characters are not numeric.
        Code = CInt(Message.Substring(4, 2))
        If Message.Length - 6 > 0 Then
            sData = Message.Substring(6, Len(Message) - 6)
        Else
            sData = ""
        End If
        TraiteIPC(Code, sData)

    End Sub

    ''' <summary>
    ''' Dispatches an incoming IPC command; codes without a case are ignored.
    ''' </summary>
    Private Sub TraiteIPC(ByVal Code As Integer, ByVal sData As String)

        Select Case Code
            ' NP_GET_CONFIG asks for the configuration, and the reply goes back with the same command.
            Case C_MsgIpc.MsgCommand.NP_GET_CONFIG
                'demande configuration
                Lbl_Info.Text = "NP_GET_CONFIG reçu"
                ' VipPort.GetStatus builds the reply text, which InterPDataSend frames like any
                ' other message.
                InterPDataSend(C_MsgIpc.MsgCommand.NP_GET_CONFIG, VipPort.GetStatus)

        End Select

    End Sub

#End Region


#End Region

End Class
