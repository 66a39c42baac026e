' Runs the server form. It listens on two loopback ports: one for VipPort.exe virtual-port
' processes and one for a single controlling client. StartProg opens both listeners and launches
' one VipPort.exe for each configuration entry. Raw bytes from any port socket are forwarded to
' the client while bClientOn is set. Text from the client is reassembled into length-prefixed
' frames, split into a code and a payload, and dispatched in TraiteIPC. The order on the form is
' Load, which calls CleanProg and then StartProg, then FormClosing, which calls StopProg, then
' FormClosed, which calls CleanProg again.
Imports System
Imports System.Threading
Imports System.Net.Sockets
Imports System.Collections.Generic
Imports System.Text
Imports System.Windows.Forms
Imports System.ComponentModel.Design
Imports System.Diagnostics
Public Class frmVipServ

    ''' <summary>
    ''' The port that VipPort processes connect to. The client uses 954.
    ''' </summary>
    Public Const NumPortServicePortIpc As Integer = 955
    Public Const NumPortServiceClientIpc As Integer = 954

    Dim VipConfig As C_Configs
    Dim LesProcessus As New ArrayList
    Dim WithEvents WinSockPortIpc As C_ASyncSocket
    Dim WithEvents WinSockClientIpc As C_ASyncSocket
    Dim WithEvents AcceptedWinSockClient As C_ASyncSocket

    ''' <summary>
    ''' Keyed by the socket, so a Closed handler can find its entry from the event sender.
    ''' </summary>
    Dim VPortList As New Dictionary(Of C_ASyncSocket, C_VPortIpc)
    ''' <summary>
    ''' Holds text that arrives from the client but is not yet a complete frame, across calls to
    ''' DataArrival.
    ''' </summary>
    Dim IpcStrRecu As String
    ''' <summary>
    ''' The whole last frame, header included. NP_GET_CONFIG relays it unchanged.
    ''' </summary>
    Dim LastMessage As String
    Dim bClientOn As Boolean
    Dim bEvent As Boolean


    ''' <summary>
    ''' Wraps the accepted connection and records it as a virtual port. The handlers are attached
    ''' before BeginReceive, so no data or close event arrives unhandled.
    ''' </summary>
    Private Sub WinSockPortIpc_Accepted(ByVal sender As Object, ByVal Request As AcceptRequest) Handles WinSockPortIpc.Accepted

        LblInfo.Text = "Connection acceptée"
        Dim newSocket As New C_ASyncSocket(Me, Request, False)
        newSocket.AlwaysRaiseClose = True
        Dim newVPort As New C_VPortIpc(newSocket)
        VPortList.Add(newVPort.Socket, newVPort)

        AddHandler newSocket.Closed, AddressOf WinSockPortIpc_Closed
        AddHandler newSocket.DataArrival, AddressOf WinSockPortIpc_DataArrival
        newSocket.BeginReceive()

        RefreshSockList()

    End Sub

    Private Sub WinSockPortIpc_AcceptFailed(ByVal sender As Object, ByVal ex As Exception) Handles WinSockPortIpc.AcceptFailed
        LblInfo.Text = "Connection refusée"
    End Sub

    ''' <summary>
    ''' The sender must be an accepted port socket, because the dictionary lookup needs it to be a
    ''' key. The socket is closed, then dropped from the list, and the list box is rebuilt.
    ''' </summary>
    Private Sub WinSockPortIpc_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles WinSockPortIpc.Closed
        Dim pSocket As C_ASyncSocket = CType(sender, C_ASyncSocket)
        Dim pVipPortIpc As C_VPortIpc = VPortList(pSocket)
        LblInfo.Text = "Port déconnecté"
        pSocket.Close()
        VPortList.Remove(pSocket)
        RefreshSockList()

    End Sub

    ''' <summary>
    ''' The bytes are passed through unparsed. AcceptedWinSockClient has always been set by the time
    ''' bClientOn becomes true.
    ''' </summary>
    Private Sub WinSockPortIpc_DataArrival(ByVal sender As Object, ByVal Buffer() As Byte) Handles WinSockPortIpc.DataArrival
        LblInfo.Text = "Message reçu"

        If bClientOn Then
            AcceptedWinSockClient.Send(Buffer)
        End If
    End Sub


    Private Sub WinSockPortIpc_Listening(ByVal sender As Object, ByVal e As System.EventArgs) Handles WinSockPortIpc.Listening
        LblInfo.Text = "Mode écoute"
    End Sub

    Public Sub StartProg()


        WinSockPortIpc = New C_ASyncSocket(Me)
        WinSockPortIpc.AlwaysRaiseClose = True
        ' Binds to loopback only, so only processes on this machine can connect.
        WinSockPortIpc.Listen("127.0.0.1", NumPortServicePortIpc)

        WinSockClientIpc = New C_ASyncSocket(Me)
        WinSockClientIpc.AlwaysRaiseClose = True
        WinSockClientIpc.Listen("127.0.0.1", NumPortServiceClientIpc)

        VipConfig = New C_Configs
        VipConfig.Charge()

        Dim cfg As C_Config
        Dim i As Integer


        ' i numbers the entries from 1, and it is appended to each argument. For example, the
        ' third entry runs VipPort.exe with "<its Argument>,3".
        For Each cfg In VipConfig
            i = i + 1
            Dim vp As New System.Diagnostics.Process
            vp.StartInfo.FileName = My.Application.Info.DirectoryPath & "\VipPort.exe"
            vp.StartInfo.Arguments = cfg.Argument & "," & i.ToString()
            vp.StartInfo.WindowStyle = ProcessWindowStyle.Minimized

            Try
                ' A launch that fails or throws is skipped silently. i has already advanced, so
                ' each process number still matches its position in the configuration.
                If vp.Start() = True Then
                    LesProcessus.Add(vp)
                    System.Threading.Thread.Sleep(100) 'remplace la boucle DoEvents
                End If
            Catch
            End Try

        Next


    End Sub

    Public Sub StopProg()

        Dim vp As Process
        ' CloseMainWindow only asks the process to close. Close releases the Process object
        ' without ending the process, and CleanProg on FormClosed kills any that remain.
        For Each vp In LesProcessus
            Try
                vp.CloseMainWindow()
                System.Threading.Thread.Sleep(100)
                vp.Close()
            Catch
            End Try
        Next

        If Not WinSockPortIpc Is Nothing Then
            If WinSockPortIpc.State = SocketState.Connected Then WinSockPortIpc.Disconnect()
            ' A listener is never Connected, so it is closed here, as are the client listener and
            ' the sockets it and the port listener accepted.
            WinSockPortIpc.Close()
            WinSockPortIpc = Nothing
        End If
        If Not WinSockClientIpc Is Nothing Then WinSockClientIpc.Close()
        If Not AcceptedWinSockClient Is Nothing Then AcceptedWinSockClient.Close()
        ' Iterates over a copy of the keys, so the dictionary can change while its sockets close.
        For Each pSocket As C_ASyncSocket In VPortList.Keys.ToList()
            pSocket.Close()
        Next

    End Sub

    Public Sub CleanProg()

        Dim vp As Process

        ' Matches every process named VipPort, including ones left from an earlier run. This is
        ' why Load calls this method before StartProg. A process whose close request is not
        ' delivered is killed.
        For Each vp In System.Diagnostics.Process.GetProcessesByName("VipPort")
            If vp.CloseMainWindow() = True Then
                System.Threading.Thread.Sleep(100)
                vp.Close()
            Else
                Try
                    vp.Kill()
                Catch
                End Try
            End If
        Next
        ' ResetBus is tried a second time if the first call returns False.
        If AxVSPortAx1.ResetBus() = False Then
            AxVSPortAx1.ResetBus()
        End If

    End Sub

    ''' <summary>
    ''' The items are the C_VPortIpc objects, shown by their ToString. Sorting compares that text,
    ''' so "10 (...)" is listed before "2 (...)".
    ''' </summary>
    Public Sub RefreshSockList()

        LstVPort.Items.Clear()
        LstVPort.Sorted = True
        For Each kv As KeyValuePair(Of C_ASyncSocket, C_VPortIpc) In VPortList
            LstVPort.Items.Add(kv.Value)
        Next

    End Sub

    ''' <summary>
    ''' A new client replaces the previous one, whose socket is closed here.
    ''' </summary>
    Private Sub WinSockClientIpc_Accepted(ByVal sender As Object, ByVal Request As AcceptRequest) Handles WinSockClientIpc.Accepted

        ' The handlers are attached before BeginReceive, for the same reason as with the port
        ' sockets.
        If Not AcceptedWinSockClient Is Nothing Then AcceptedWinSockClient.Close()
        AcceptedWinSockClient = New C_ASyncSocket(Me, Request, False)
        AcceptedWinSockClient.AlwaysRaiseClose = True

        LblClient.Text = "Client on"
        bClientOn = True

        AddHandler AcceptedWinSockClient.Closed, AddressOf WinSockClientIpc_Closed
        AddHandler AcceptedWinSockClient.DataArrival, AddressOf WinSockClientIpc_DataArrival
        AcceptedWinSockClient.BeginReceive()

    End Sub

    Private Sub WinSockClientIpc_AcceptFailed(ByVal sender As Object, ByVal ex As Exception) Handles WinSockClientIpc.AcceptFailed
        LblClient.Text = "Client connexion failed"
    End Sub

    Private Sub WinSockClientIpc_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles WinSockClientIpc.Closed
        CType(sender, C_ASyncSocket).Close()
        ' A client that was already replaced leaves the current one on.
        If sender Is AcceptedWinSockClient Then
            LblClient.Text = "Client off"
            bClientOn = False
        End If

    End Sub

    Public Sub EnregEvent(ByVal C As String, ByVal P As String, ByVal a As String)
        InterPDataSend(C_MsgIpc.MsgCommand.NP_SET_STATE, C & "," & P & "," & a)
    End Sub

    Private Sub InterPDataSend(ByVal Cmd As Long, ByVal Texte As String)
        ' A client must have been accepted first, because AcceptedWinSockClient is used without a
        ' Nothing check.
        If AcceptedWinSockClient.State = SocketState.Connected Then
            ' The frame layout matches C_MsgIpc. For example, the text "ab" becomes "0008" & the
            ' two-digit code & "ab".
            Dim ASend As String = Format(Len(Texte) + 4 + 2, "0000") + Format(Cmd, "00") + Texte
            AcceptedWinSockClient.Send(ASend)
        End If
    End Sub

    Private Sub frmVipServ_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        CleanProg()
    End Sub

    Private Sub frmVipServ_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        StopProg()
    End Sub


    Private Sub frmVipServ_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        LblInfo.Text = String.Empty
        CleanProg()
        StartProg()
    End Sub

    ''' <summary>
    ''' Appends the bytes, decoded with the default encoding, to the buffer, then removes as many
    ''' whole frames as it holds. Example: the buffer "000805ab000606" gives a length of 8. The
    ''' buffer is longer, so "000805ab" is handled and "000606" remains. That length equals 6, so it
    ''' is handled too and the loop stops. Fewer than four characters, or fewer than the stated
    ''' length, wait for the next arrival.
    ''' </summary>
    Private Sub WinSockClientIpc_DataArrival(ByVal sender As Object, ByVal data() As Byte) Handles WinSockClientIpc.DataArrival

        If data.Length > 0 Then
            IpcStrRecu = IpcStrRecu + System.Text.Encoding.Default.GetString(data)

            Dim Lg As Long
            Dim msg As String
            Dim bStop As Boolean

            Do
                If IpcStrRecu.Length > 3 Then
                    ' The first four characters must be digits.
                    Lg = CLng(IpcStrRecu.Substring(0, 4))
                    If IpcStrRecu.Length = Lg Then
                        msg = IpcStrRecu
                        IpcStrRecu = String.Empty
                        TraiteMessage(msg)
                        bStop = True
                    ElseIf IpcStrRecu.Length > Lg Then
                        msg = IpcStrRecu.Substring(0, CInt(Lg))
                        IpcStrRecu = IpcStrRecu.Substring(CInt(Lg), CInt(IpcStrRecu.Length - Lg))
                        TraiteMessage(msg)
                    Else
                        bStop = True
                    End If

                Else
                    bStop = True
                End If
            Loop Until bStop = True


        End If
    End Sub

    ''' <summary>
    ''' Example: "000805ab" gives the code 5 (NP_CLIENT_ON) and the payload "ab". A frame of exactly
    ''' 6 characters has an empty payload.
    ''' </summary>
    Private Sub TraiteMessage(ByVal Message As String)

        LastMessage = Message
        Dim Code As Integer
        Dim MesData As String
        Code = CType(Message.Substring(4, 2), Integer)

        If Message.Length - 6 > 0 Then
            MesData = Message.Substring(6, Len(Message) - 6)
        Else
            MesData = ""
        End If

        TraiteIPC(Code, MesData)

    End Sub

    Private Sub TraiteIPC(ByVal Code As Integer, ByVal sData As String)

        ' NP_GET_CONFIG, NP_SET_EVENT_ON and NP_SET_EVENT_OFF also switch forwarding on.
        ' NP_GET_CONFIG relays the whole client frame to every connected port socket. The cases
        ' with no statements accept those codes and do nothing.
        Select Case Code

            Case C_MsgIpc.MsgCommand.NP_CLIENT_ON
                bClientOn = True
            Case C_MsgIpc.MsgCommand.NP_CLIENT_OFF
                bClientOn = False
            Case C_MsgIpc.MsgCommand.NP_GET_CONFIG
                bClientOn = True
                Dim kvp As KeyValuePair(Of C_ASyncSocket, C_VPortIpc)
                For Each kvp In VPortList
                    Dim pSocket As C_ASyncSocket = kvp.Value.Socket
                    If pSocket.State = SocketState.Connected Then pSocket.Send(Me.LastMessage)
                Next
            Case C_MsgIpc.MsgCommand.NP_SET_EVENT_ON
                bClientOn = True
                bEvent = True
            Case C_MsgIpc.MsgCommand.NP_SET_EVENT_OFF
                bClientOn = True
                bEvent = False
            Case C_MsgIpc.MsgCommand.NP_CREATE
            Case C_MsgIpc.MsgCommand.NP_DELETE
            Case C_MsgIpc.MsgCommand.NP_GET_INFOPORT
            Case C_MsgIpc.MsgCommand.NP_SET_PORT
            Case Else
        End Select
    End Sub

End Class
