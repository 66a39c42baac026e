' Pairs an accepted socket with its network stream. The socket and stream are kept for code in the
' same assembly through Friend properties, and only the local and remote endpoints are exposed
' publicly.
Imports System.Net
Imports System.Net.NetworkInformation
Imports System.Net.Sockets

Public Class AcceptRequest

    Private m_Socket As Socket
    Private m_Stream As NetworkStream

    Friend Sub New(ByVal sock As Socket, ByVal stream As NetworkStream)
        m_Socket = sock
        m_Stream = stream
    End Sub

    Friend ReadOnly Property Sock() As Socket
        Get
            Return m_Socket
        End Get
    End Property

    Friend ReadOnly Property Stream() As NetworkStream
        Get
            Return m_Stream
        End Get
    End Property

    Public ReadOnly Property LocalEP() As IPEndPoint
        Get
            ' DirectCast works only for IP sockets, and an endpoint of another type raises
            ' InvalidCastException.
            Return DirectCast(m_Socket.LocalEndPoint, IPEndPoint)
        End Get
    End Property

    Public ReadOnly Property RemoteEP() As IPEndPoint
        Get
            Return DirectCast(m_Socket.RemoteEndPoint, IPEndPoint)
        End Get
    End Property

End Class
