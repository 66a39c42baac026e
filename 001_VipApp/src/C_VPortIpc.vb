' Records one accepted virtual-port connection: its socket, the socket's two endpoints, and a
' numeric id. The endpoints are read once, in the constructor, and the id comes from a counter
' shared by all instances. ToString produces the text that a list shows for the entry.
Imports System.Net
Imports System.Net.Sockets
Imports System.ComponentModel

Public Class C_VPortIpc


    '--------------------------INTERFACE DE CONSULTATION----------------------------
    Private m_Socket As C_ASyncSocket
    Private m_LocaleEP As IPEndPoint
    Private m_RemoteEP As System.Net.IPEndPoint
    Private m_Id As Integer
    ''' <summary>
    ''' Counts the instances created so far, so ids start at 1 and grow by one each time. An id is
    ''' not handed out again after its port closes.
    ''' </summary>
    Private Shared s_MaxId As Integer = 0

    Public ReadOnly Property Socket() As C_ASyncSocket
        Get
            Return m_Socket
        End Get
    End Property
    Public ReadOnly Property RemoteEp() As IPEndPoint
        Get
            Return m_RemoteEP
        End Get
    End Property

    Public ReadOnly Property Id() As Integer
        Get
            Return m_Id
        End Get
    End Property


    Public Sub New(ByVal sock As C_ASyncSocket)
        s_MaxId = s_MaxId + 1
        m_Socket = sock
        m_RemoteEP = m_Socket.RemoteEP
        m_LocaleEP = m_Socket.LocalEP
        m_Id = s_MaxId

    End Sub

    Public Overrides Function ToString() As String
        Return m_Id & " (" & m_RemoteEP.Address.ToString & ")"
    End Function

End Class
