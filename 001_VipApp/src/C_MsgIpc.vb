''' <summary>
''' Builds and sends text messages over the IPC socket held in WinSockIpc, using the two enums as
''' the codes of the command and state fields. EnregEvent joins three fields with commas and passes
''' them to InterPDataSend as an NP_SET_STATE command. InterPDataSend adds a four-digit length and a
''' two-digit command code in front of the text. The length counts the whole frame, header included.
''' WinSockIpc must be set before either method is called.
''' </summary>
Public Class C_MsgIpc

    Public Property WinSockIpc As C_ASyncSocket

    Public Sub New()

    End Sub

    ''' <summary>
    ''' Command codes for the two-digit field that follows the length in each frame.
    ''' </summary>
    Public Enum MsgCommand
        NP_SET_STATE = 0
        NP_GET_CONFIG = 1
        NP_CREATE = 2
        NP_DELETE = 3
        NP_GET_INFOPORT = 4
        NP_CLIENT_ON = 5
        NP_CLIENT_OFF = 6
        NP_SET_PORT = 7
        NP_SET_EVENT_ON = 8
        NP_SET_EVENT_OFF = 9
        NP_NOP = 10
    End Enum

    Public Enum MsgEtat
        NP_SET_SOCKETSTATE = 0
        NP_SET_PORTSTATE = 1
        NP_SET_BAUDRATE = 2
        NP_SET_DATA = 3
        NP_SET_PARITY = 4
        NP_SET_STOP = 5
        NP_SET_DTR = 6
        NP_SET_RTS = 7
        NP_SET_DCD = 8
        NP_SET_DSR = 9
        NP_SET_CTS = 10
        NP_SET_RING = 11
        NP_SET_FC = 12
        NP_SET_IFC = 13
        NP_SET_PURGEDATA = 14
        NP_SET_CONNECTING = 15
        NP_SET_PORTCREATED = 16
        NP_SET_PORTDELETED = 17
        NP_SET_SOCKETERR_NUM = 18
        NP_SET_MODEMSTATE = 19
        NP_SET_SERVERNOTSUPPORTED = 20
        NP_SET_MODEMSTATE_MASK = 21
        NP_SET_LINESTATE_MASK = 22
        NP_SET_SOCKETERR_DESC = 23
        NP_SET_TX = 24
        NP_SET_RX = 25
        NP_DATA_FROM_VSP = 26
        NP_DATA_FROM_SOCKET = 27
        NP_DATA_TO_SOCKET = 28
        NP_DATA_TO_VSP = 29

    End Enum

    Public Sub EnregEvent(ByVal C As String, ByVal P As String, ByVal A As String)
        ' The text is the three fields joined by commas.
        Me.InterPDataSend(MsgCommand.NP_SET_STATE, C & "," & P & "," & A)
    End Sub

    Public Sub InterPDataSend(ByVal Cmd As Integer, ByVal Texte As String)

        If WinSockIpc.State = SocketState.Connected Then
            ' Worked example: the text "1,2,3" has 5 characters, so the length is 5 + 6 = 11, and
            ' the frame sent is "0011" & "00" & "1,2,3", 11 characters in all. Four digits hold
            ' totals up to 9999, so the text can be at most 9993 characters.
            Dim ASend As String = Format(Texte.Length + 4 + 2, "0000") & Format(Cmd, "00") & Texte
            WinSockIpc.Send(ASend)
        End If
    End Sub


End Class
