''' <summary>
''' One virtual port: its settings (Config) and, in VipPort, its live line state. Each b... flag
''' marks a value changed and not yet sent to the server.
''' </summary>
Public Class C_VipPort

    Public Config As New C_Config
    Public Name As String
    Public Opened, SockOn As Boolean
    Public Dsr, Dcd, Cts, Ring, Rts, Dtr As Boolean
    Public bDsr, bDcd, bCts, bRing, bRts, bDtr As Boolean
    Public BaudRate, WordLength, StopBits, Parity As Long
    Public bBaudRate, bWordLength, bStopBits, bParity As Boolean
    Public Handshake, HandshakeIn As Integer
    Public bHandshake, bHandshakeIn As Boolean

    Public ReadOnly Property Index() As Integer
        Get
            Return Config.Index
        End Get
    End Property

    ''' <summary>
    ''' The reply to NP_GET_CONFIG: index, name, open, connected, baud rate, data bits, parity and
    ''' stop bits, comma separated.
    ''' </summary>
    Public Function GetStatus() As String
        Return Index & "," & Config.Name & "," & If(Opened, "1", "0") & "," & If(SockOn, "1", "0") & "," & _
            BaudRate & "," & WordLength & "," & Parity & "," & StopBits
    End Function

End Class
