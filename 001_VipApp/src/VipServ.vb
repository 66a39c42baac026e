' Declares the shared socket vocabulary: event delegate signatures, the SocketState values that
' C_ASyncSocket and its callers compare against, and AcceptRequest. AcceptRequest carries a newly
' accepted Socket together with its NetworkStream, from the listener to whichever code wraps them.
' Its endpoint properties read the socket each time they are called.
Option Explicit On
Option Strict On 

Imports System.Net
Imports System.Net.Sockets

Public Delegate Sub AcceptedEventHandler(ByVal sender As Object, ByVal Request As AcceptRequest)
Public Delegate Sub SendProgressEventHandler(ByVal sender As Object, _
                                             ByVal current As Integer, _
                                             ByVal total As Integer)
Public Delegate Sub DataArrivalEventHandler(ByVal sender As Object, ByVal data() As Byte)
Public Delegate Sub ErrorEventHandler(ByVal sender As Object, ByVal ex As Exception)
Public Delegate Sub StateChangedEventHandler(ByVal sender As Object, ByVal state As SocketState)
Public Delegate Sub SendCompleteEventHandler(ByVal sender As Object, ByVal total As Integer)

''' <summary>
''' Only Connected gates sending in the code shown. Listening describes a socket that is waiting for
''' connections.
''' </summary>
Public Enum SocketState
    Disconnected
    Resolving
    Listening
    Connecting
    Connected
End Enum


Public Class AcceptRequest

    ''' <summary>
    ''' Friend, so an AcceptRequest can only be created inside this assembly, where accepted
    ''' connections are produced.
    ''' </summary>
    Friend Sub New(ByVal sock As Socket, ByVal stream As NetworkStream)
        m_Socket = sock
        m_Stream = stream
    End Sub

    Friend ReadOnly Property Sock() As System.Net.Sockets.Socket
        Get
            Return m_Socket
        End Get
    End Property

    Friend ReadOnly Property Stream() As System.Net.Sockets.NetworkStream
        Get
            Return m_Stream
        End Get
    End Property

    Public ReadOnly Property LocalEP() As IPEndPoint
        Get
            ' Read live from the socket, so it needs a socket that is still bound.
            Return CType(m_Socket.LocalEndPoint(), IPEndPoint)
        End Get
    End Property

    Public ReadOnly Property RemoteEP() As IPEndPoint
        Get
            Return CType(m_Socket.RemoteEndPoint(), IPEndPoint)
        End Get
    End Property

    Private m_Socket As Socket
    Private m_Stream As NetworkStream
End Class
