Imports System.Net
Imports System.Net.Sockets

''' <summary>
''' Event-driven TCP socket for the forms of VipApp, VipConfig and VipPort: listens or connects,
''' and raises every event on the owner form's thread, since the handlers touch controls. The
''' delegates, SocketState and AcceptRequest stand in VipServ.vb.
''' </summary>
Public Class C_ASyncSocket

    Public Event Accepted As AcceptedEventHandler
    Public Event AcceptFailed As ErrorEventHandler
    Public Event Listening As EventHandler
    Public Event Connected As EventHandler
    Public Event ConnectionFailed As ErrorEventHandler
    Public Event DataArrival As DataArrivalEventHandler
    Public Event SendComplete As SendCompleteEventHandler
    Public Event Closed As EventHandler

    ''' <summary>
    ''' When set, a local Close or Disconnect raises Closed too, once per connection.
    ''' </summary>
    Public Property AlwaysRaiseClose As Boolean

    Private m_Owner As Control
    Private m_Socket As Socket
    Private m_State As SocketState = SocketState.Disconnected

    Public Sub New(ByVal owner As Control)
        m_Owner = owner
    End Sub

    ''' <summary>
    ''' Takes over a connection accepted by a listener. With BeginRead False, the caller attaches
    ''' its handlers and then calls BeginReceive.
    ''' </summary>
    Public Sub New(ByVal owner As Control, ByVal Request As AcceptRequest, ByVal BeginRead As Boolean)
        m_Owner = owner
        m_Socket = Request.Sock
        m_State = SocketState.Connected
        If BeginRead Then BeginReceive()
    End Sub

    Public ReadOnly Property State() As SocketState
        Get
            Return m_State
        End Get
    End Property

    Public ReadOnly Property RemoteEP() As IPEndPoint
        Get
            Return CType(m_Socket.RemoteEndPoint, IPEndPoint)
        End Get
    End Property

    Public ReadOnly Property LocalEP() As IPEndPoint
        Get
            Return CType(m_Socket.LocalEndPoint, IPEndPoint)
        End Get
    End Property

    ''' <summary>
    ''' Accepts every incoming connection, each raised as Accepted.
    ''' </summary>
    Public Sub Listen(ByVal Address As String, ByVal Port As Integer)
        Try
            Dim sock As New Socket(AddressFamily.InterNetwork, SocketType.Stream, ProtocolType.Tcp)
            sock.SetSocketOption(SocketOptionLevel.Socket, SocketOptionName.ReuseAddress, True)
            sock.Bind(New IPEndPoint(IPAddress.Parse(Address), Port))
            sock.Listen(10)
            m_Socket = sock
            m_State = SocketState.Listening
            Post(Sub() RaiseEvent Listening(Me, EventArgs.Empty))
            sock.BeginAccept(AddressOf OnAccept, sock)
        Catch ex As Exception
            Post(Sub() RaiseEvent AcceptFailed(Me, ex))
        End Try
    End Sub

    Private Sub OnAccept(ByVal ar As IAsyncResult)
        Dim listener As Socket = CType(ar.AsyncState, Socket)
        Try
            Dim sock As Socket = listener.EndAccept(ar)
            Post(Sub() RaiseEvent Accepted(Me, New AcceptRequest(sock, New NetworkStream(sock))))
            listener.BeginAccept(AddressOf OnAccept, listener)
        Catch ex As Exception
            If listener Is m_Socket Then Post(Sub() RaiseEvent AcceptFailed(Me, ex))
        End Try
    End Sub

    ''' <summary>
    ''' The same object may connect again after Disconnect or Close.
    ''' </summary>
    Public Sub Connect(ByVal Host As String, ByVal Port As Integer)
        Dim sock As New Socket(AddressFamily.InterNetwork, SocketType.Stream, ProtocolType.Tcp)
        m_Socket = sock
        m_State = SocketState.Connecting
        Try
            sock.BeginConnect(Host, Port, Sub(ar) OnConnect(ar, sock), Nothing)
        Catch ex As Exception
            OnConnectFailed(sock, ex)
        End Try
    End Sub

    Private Sub OnConnect(ByVal ar As IAsyncResult, ByVal sock As Socket)
        Try
            sock.EndConnect(ar)
        Catch ex As Exception
            OnConnectFailed(sock, ex)
            Return
        End Try
        Post(Sub()
                 If sock IsNot m_Socket Then Return
                 m_State = SocketState.Connected
                 RaiseEvent Connected(Me, EventArgs.Empty)
             End Sub)
        Receive(sock)
    End Sub

    Private Sub OnConnectFailed(ByVal sock As Socket, ByVal ex As Exception)
        sock.Close()
        Post(Sub()
                 If sock IsNot m_Socket Then Return
                 m_Socket = Nothing
                 m_State = SocketState.Disconnected
                 RaiseEvent ConnectionFailed(Me, ex)
             End Sub)
    End Sub

    ''' <summary>
    ''' Each read is raised as DataArrival; the peer closing raises Closed.
    ''' </summary>
    Public Sub BeginReceive()
        Receive(m_Socket)
    End Sub

    Private Sub Receive(ByVal sock As Socket)
        Dim buffer(8191) As Byte
        Try
            sock.BeginReceive(buffer, 0, buffer.Length, SocketFlags.None, Sub(ar) OnReceive(ar, sock, buffer), Nothing)
        Catch
            Post(Sub() PeerClosed(sock))
        End Try
    End Sub

    Private Sub OnReceive(ByVal ar As IAsyncResult, ByVal sock As Socket, ByVal buffer() As Byte)
        Dim count As Integer = 0
        Try
            count = sock.EndReceive(ar)
        Catch
        End Try
        If count = 0 Then
            Post(Sub() PeerClosed(sock))
            Return
        End If
        Dim data(count - 1) As Byte
        Array.Copy(buffer, data, count)
        Post(Sub()
                 If sock Is m_Socket Then RaiseEvent DataArrival(Me, data)
             End Sub)
        Receive(sock)
    End Sub

    Private Sub PeerClosed(ByVal sock As Socket)
        If sock IsNot m_Socket Then Return
        m_Socket = Nothing
        m_State = SocketState.Disconnected
        sock.Close()
        RaiseEvent Closed(Me, EventArgs.Empty)
    End Sub

    Public Sub Send(ByVal Data As String)
        Send(System.Text.Encoding.Default.GetBytes(Data))
    End Sub

    Public Sub Send(ByVal Data() As Byte)
        Try
            m_Socket.Send(Data)
            Post(Sub() RaiseEvent SendComplete(Me, Data.Length))
        Catch
            ' A broken connection shows as Closed from the receive side.
        End Try
    End Sub

    Public Sub Disconnect()
        Close()
    End Sub

    ''' <summary>
    ''' Ends the connection or stops listening.
    ''' </summary>
    Public Sub Close()
        Dim sock As Socket = m_Socket
        Dim wasConnected As Boolean = (m_State = SocketState.Connected)
        m_Socket = Nothing
        m_State = SocketState.Disconnected
        If sock Is Nothing Then Return
        Try
            If wasConnected Then sock.Shutdown(SocketShutdown.Both)
        Catch
        End Try
        sock.Close()
        If wasConnected And AlwaysRaiseClose Then RaiseEvent Closed(Me, EventArgs.Empty)
    End Sub

    ''' <summary>
    ''' Runs on the owner's thread; dropped once the owner is gone.
    ''' </summary>
    Private Sub Post(ByVal Action As MethodInvoker)
        Try
            If m_Owner.IsHandleCreated AndAlso Not m_Owner.IsDisposed Then m_Owner.BeginInvoke(Action)
        Catch
        End Try
    End Sub

End Class
