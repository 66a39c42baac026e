' STAND-IN: the virtual serial port ActiveX control and its driver are a device that cannot be had
' here. This plain control plays the device: a port created as COMn is a TCP listener on 127.0.0.1
' at the port number VSPORT_TCP_BASE + n (environment variable, 20000 when unset). The COM
' application that connects opens the port, its bytes are the port's input, WriteArray sends to it
' and its disconnection closes the port. What a COM application would change on the line (baud
' rate, line control, DTR, RTS, handflow) is raised by the Change... methods, for tries and tests.
Public Class AxVSPortAx
    Inherits Control
    Implements ISupportInitialize

    Public Event OnOpenClose(ByVal sender As Object, ByVal e As _IVSPortAxEvents_OnOpenCloseEvent)
    Public Event OnRxChar(ByVal sender As Object, ByVal e As _IVSPortAxEvents_OnRxCharEvent)
    Public Event OnBaudRate(ByVal sender As Object, ByVal e As _IVSPortAxEvents_OnBaudRateEvent)
    Public Event OnLineControl(ByVal sender As Object, ByVal e As _IVSPortAxEvents_OnLineControlEvent)
    Public Event OnHandflow(ByVal sender As Object, ByVal e As _IVSPortAxEvents_OnHandflowEvent)
    Public Event OnDTR(ByVal sender As Object, ByVal e As _IVSPortAxEvents_OnDTREvent)
    Public Event OnRTS(ByVal sender As Object, ByVal e As _IVSPortAxEvents_OnRTSEvent)

    ''' <summary>
    ''' OcxState is only stored here, and nothing in this class reads it, whereas in an AxHost
    ''' wrapper the state set through OcxState is loaded into the ActiveX control it hosts.
    ''' </summary>
    Public Property OcxState As AxHost.State
    Public Property DeleteOnExit As Boolean
    Public Property Baudrate As Integer = 9600
    Public Property Databits As Integer = 8
    Public Property Parity As Integer = 0
    Public Property StopBits As Integer = 0
    ' Levels the program sets on the input lines, as the COM application would see them.
    Public CTS, DSR, DCD, RING As Boolean

    Private m_Port As String
    Private m_Listener As Socket
    Private m_Client As Socket
    Private ReadOnly m_In As New List(Of Byte)

    Public Sub BeginInit() Implements ISupportInitialize.BeginInit
    End Sub

    Public Sub EndInit() Implements ISupportInitialize.EndInit
    End Sub

    Private Shared Function TcpPort(ByVal name As String) As Integer
        Dim base As String = Environment.GetEnvironmentVariable("VSPORT_TCP_BASE")
        Return CInt(If(String.IsNullOrEmpty(base), "20000", base)) + CInt(Mid(name, 4))
    End Function

    Public Function CreatePort(ByVal name As String) As Boolean
        Try
            Dim listener As New Socket(AddressFamily.InterNetwork, SocketType.Stream, ProtocolType.Tcp)
            listener.SetSocketOption(SocketOptionLevel.Socket, SocketOptionName.ReuseAddress, True)
            listener.Bind(New IPEndPoint(IPAddress.Loopback, TcpPort(name)))
            listener.Listen(1)
            m_Listener = listener
            m_Port = name
            listener.BeginAccept(AddressOf OnAccept, listener)
            Return True
        Catch
            Return False
        End Try
    End Function

    Public Function Attach(ByVal name As String) As Boolean
        Return IsCreated AndAlso m_Port = name
    End Function

    Public Sub Delete()
        If m_Client IsNot Nothing Then m_Client.Close()
        If m_Listener IsNot Nothing Then m_Listener.Close()
        m_Client = Nothing
        m_Listener = Nothing
    End Sub

    Public ReadOnly Property IsCreated As Boolean
        Get
            Return m_Listener IsNot Nothing
        End Get
    End Property

    Public ReadOnly Property IsOpened As Boolean
        Get
            Return m_Client IsNot Nothing
        End Get
    End Property

    Public Function ResetBus() As Boolean
        Return True
    End Function

    Public Sub PurgeQueue()
        SyncLock m_In
            m_In.Clear()
        End SyncLock
    End Sub

    ''' <summary>
    ''' The stand-in has no wire to pace, so it takes any baud rate either way.
    ''' </summary>
    Public Sub SetStrictBaudrate(ByVal strict As Boolean)
    End Sub

    Public Sub SetCTS(ByVal level As Boolean)
        CTS = level
    End Sub

    Public Sub SetDSR(ByVal level As Boolean)
        DSR = level
    End Sub

    Public Sub SetDCD(ByVal level As Boolean)
        DCD = level
    End Sub

    Public Sub SetRING(ByVal level As Boolean)
        RING = level
    End Sub

    Public ReadOnly Property InCount As Integer
        Get
            SyncLock m_In
                Return m_In.Count
            End SyncLock
        End Get
    End Property

    Public Function ReadArray(ByVal count As Integer) As Byte()
        SyncLock m_In
            Dim data As Byte() = m_In.Take(Math.Min(count, m_In.Count)).ToArray()
            m_In.RemoveRange(0, data.Length)
            Return data
        End SyncLock
    End Function

    Public Function WriteArray(ByVal data As Byte()) As Boolean
        Try
            m_Client.Send(data)
            Return True
        Catch
            Return False
        End Try
    End Function

    Public Sub ChangeBaudrate(ByVal rate As Integer)
        Baudrate = rate
        RaiseEvent OnBaudRate(Me, New _IVSPortAxEvents_OnBaudRateEvent(rate))
    End Sub

    Public Sub ChangeLineControl(ByVal stopBits As Integer, ByVal parity As Integer, ByVal wordLength As Integer)
        Me.StopBits = stopBits
        Me.Parity = parity
        Databits = wordLength
        RaiseEvent OnLineControl(Me, New _IVSPortAxEvents_OnLineControlEvent(stopBits, parity, wordLength))
    End Sub

    Public Sub ChangeDTR(ByVal level As Boolean)
        RaiseEvent OnDTR(Me, New _IVSPortAxEvents_OnDTREvent(level))
    End Sub

    Public Sub ChangeRTS(ByVal level As Boolean)
        RaiseEvent OnRTS(Me, New _IVSPortAxEvents_OnRTSEvent(level))
    End Sub

    Public Sub ChangeHandflow(ByVal controlHandShake As Integer, ByVal flowReplace As Integer)
        RaiseEvent OnHandflow(Me, New _IVSPortAxEvents_OnHandflowEvent(controlHandShake, flowReplace))
    End Sub

    ' Device side: runs on socket threads, events are raised on the form's thread.
    Private Sub OnAccept(ByVal ar As IAsyncResult)
        Dim listener As Socket = CType(ar.AsyncState, Socket)
        Dim client As Socket
        Try
            client = listener.EndAccept(ar)
            listener.BeginAccept(AddressOf OnAccept, listener)
        Catch
            Return
        End Try
        Post(Sub()
                 If m_Client IsNot Nothing OrElse listener IsNot m_Listener Then
                     client.Close()
                     Return
                 End If
                 m_Client = client
                 RaiseEvent OnOpenClose(Me, New _IVSPortAxEvents_OnOpenCloseEvent(True))
                 Receive(client)
             End Sub)
    End Sub

    Private Sub Receive(ByVal client As Socket)
        Dim buffer(4095) As Byte
        Try
            client.BeginReceive(buffer, 0, buffer.Length, SocketFlags.None,
                Sub(ar)
                    Dim n As Integer = 0
                    Try
                        n = client.EndReceive(ar)
                    Catch
                    End Try
                    If n > 0 Then
                        SyncLock m_In
                            m_In.AddRange(buffer.Take(n))
                        End SyncLock
                        Post(Sub()
                                 If InCount > 0 Then RaiseEvent OnRxChar(Me, New _IVSPortAxEvents_OnRxCharEvent(InCount))
                             End Sub)
                        Receive(client)
                    Else
                        Post(Sub()
                                 client.Close()
                                 If client IsNot m_Client Then Return
                                 m_Client = Nothing
                                 RaiseEvent OnOpenClose(Me, New _IVSPortAxEvents_OnOpenCloseEvent(False))
                             End Sub)
                    End If
                End Sub, Nothing)
        Catch
        End Try
    End Sub

    Private Sub Post(ByVal action As MethodInvoker)
        Try
            If IsHandleCreated AndAlso Not IsDisposed Then BeginInvoke(action)
        Catch
        End Try
    End Sub

End Class

Public Class _IVSPortAxEvents_OnOpenCloseEvent
    Public opened As Boolean
    Public Sub New(ByVal opened As Boolean)
        Me.opened = opened
    End Sub
End Class

Public Class _IVSPortAxEvents_OnRxCharEvent
    Public count As Integer
    Public Sub New(ByVal count As Integer)
        Me.count = count
    End Sub
End Class

Public Class _IVSPortAxEvents_OnBaudRateEvent
    Public baudrate As Integer
    Public Sub New(ByVal baudrate As Integer)
        Me.baudrate = baudrate
    End Sub
End Class

Public Class _IVSPortAxEvents_OnLineControlEvent
    Public stopBits, parity, wordLength As Integer
    Public Sub New(ByVal stopBits As Integer, ByVal parity As Integer, ByVal wordLength As Integer)
        Me.stopBits = stopBits
        Me.parity = parity
        Me.wordLength = wordLength
    End Sub
End Class

Public Class _IVSPortAxEvents_OnHandflowEvent
    Public controlHandShake, flowReplace As Integer
    Public Sub New(ByVal controlHandShake As Integer, ByVal flowReplace As Integer)
        Me.controlHandShake = controlHandShake
        Me.flowReplace = flowReplace
    End Sub
End Class

Public Class _IVSPortAxEvents_OnDTREvent
    Public dtr As Boolean
    Public Sub New(ByVal dtr As Boolean)
        Me.dtr = dtr
    End Sub
End Class

Public Class _IVSPortAxEvents_OnRTSEvent
    Public rts As Boolean
    Public Sub New(ByVal rts As Boolean)
        Me.rts = rts
    End Sub
End Class
