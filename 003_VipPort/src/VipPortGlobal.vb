''' <summary>
''' State of the one port this process runs: the port itself, the Telnet session flags and the
''' buffers between the virtual port and the server.
''' </summary>
Public Module VipPortGlobal

    Public VipPort As New C_VipPort

    Public Enum TypePortControl
        TYPE_IDENTIFICATION
        TYPE_BAUD
        TYPE_DATASIZE
        TYPE_PARITY
        TYPE_STOPBITS
        TYPE_FORMAT
        TYPE_DTR
        TYPE_RTS
        TYPE_DSR
        TYPE_DCD
        TYPE_CTS
        TYPE_RING
        TYPE_HANDSHAKE
        TYPE_HANDSHAKE_IN
        TYPE_MODEMSTATE_MASK
        TYPE_LINESTATE_MASK
        TYPE_PURGE_DATA
    End Enum

    Public mvarbInit, mvarSendVSPOk, mvarbSuspend, mvarBlockIn, mvarVerif, mvarVerifying As Boolean
    Public mvarbPortControl, mvarSockOn, mvarSendSocketOk As Boolean
    Public mvarbBinary, mvarbEcho, mvarbSupGoAhead As Boolean
    Public mvarSignature As String = ""
    Public mvarControlHandShake, mvarFlowReplace As Long

    ' Telnet parsing: IAC seen, command under way, its byte count and codes.
    Public bIAC, mvarbCommand, mvarbSignature As Boolean
    Public mvarCptChar, mvarCommandCode, mvarOptionCode, mvarOperationCode As Integer

    Public VSPBuffIn(), VSPBuffOut(), BufSock2Vsp() As Byte
    Public CptVSPBuffOut, CptBufSock2Vsp As Integer

    ''' <summary>
    ''' VipApp starts this program with the port line and its index: 18 fields.
    ''' </summary>
    <STAThread()> _
    Public Sub Main(ByVal args() As String)
        VipPort.Config.Charge(Join(args, " "))
        Application.Run(New frmVipPort)
    End Sub

    ''' <summary>
    ''' A new session starts with empty buffers and no Telnet command under way.
    ''' </summary>
    Public Sub ClearBuffers()
        CptVSPBuffOut = 0
        CptBufSock2Vsp = 0
        bIAC = False
        mvarbCommand = False
        mvarbSignature = False
    End Sub

    ''' <summary>
    ''' The baud rate as the four bytes of the SET-BAUDRATE value, most significant first.
    ''' </summary>
    Public Sub ConvertVitesse(ByVal BaudRate As Long, ByRef B0 As Byte, ByRef B1 As Byte, ByRef B2 As Byte, ByRef B3 As Byte)
        B0 = CByte((BaudRate >> 24) And 255)
        B1 = CByte((BaudRate >> 16) And 255)
        B2 = CByte((BaudRate >> 8) And 255)
        B3 = CByte(BaudRate And 255)
    End Sub

End Module

''' <summary>
''' Com port control (RFC 2217) operation codes sent by the server: the client's code plus 100.
''' </summary>
Public Enum CodeOperation
    R_SIGNATURE = 100
    R_NOTIFY_MODEMSTATE = 107
    E_FLOW_CONTROL_SUSPEND = 108
    E_FLOW_CONTROL_RESUME = 109
End Enum
