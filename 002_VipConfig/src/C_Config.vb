''' <summary>
''' Holds one connection entry as plain properties and converts it to and from a single
''' comma-separated line. Charge splits a line into fields, writes the backing fields directly, and
''' reports whether the field count was one it accepts. GetArg rebuilds a line from the current
''' values in the same field order. Numeric flags are stored as Booleans: zero reads as False and
''' any other integer as True, and GetArg writes them back as 0 or 1. A line read with 18 fields
''' carries a trailing Index, but GetArg writes only the first 17, so a round trip drops it.
''' </summary>
Public Class C_Config
    ''' <summary>
    ''' Raw line last passed to Charge. It is set before the field count is checked, so it holds the
    ''' line even when Charge returns False, and GetArg never reads it.
    ''' </summary>
    Private mvarArg As String

    Public Property Argument() As String
        Get
            Argument = mvarArg
        End Get
        Set(ByVal Value As String)
            mvarArg = Value
        End Set
    End Property
    ''' <summary>
    ''' Set only by Charge for an 18-field line. A 17-field line leaves it at its prior value (0 for
    ''' a new instance), and GetArg never writes it.
    ''' </summary>
    Private mvarIndex As Integer

    Public Property Index() As Integer
        Get
            Index = mvarIndex
        End Get
        Set(ByVal Value As Integer)
            mvarIndex = Value
        End Set
    End Property
    Private mvarDescription As String

    Public Property Description() As String
        Get
            Description = mvarDescription
        End Get
        Set(ByVal Value As String)
            mvarDescription = Value
        End Set
    End Property
    Private mvarName As String

    Public Property Name() As String
        Get
            Name = mvarName
        End Get
        Set(ByVal Value As String)
            mvarName = Value
        End Set
    End Property
    Private mvarIP As String

    Public Property IP() As String
        Get
            IP = mvarIP
        End Get
        Set(ByVal Value As String)
            mvarIP = Value
        End Set
    End Property
    Private mvarPrtNum As String

    Public Property PrtNum() As String
        Get
            PrtNum = mvarPrtNum
        End Get
        Set(ByVal Value As String)
            mvarPrtNum = Value
        End Set
    End Property
    ''' <summary>
    ''' Login flag from field 5. It decides whether Charge reads fields 6 and 7, and whether GetArg
    ''' writes Login and Password or two empty fields.
    ''' </summary>
    Private mvarbLogin As Boolean
    Public Property bLogin() As Boolean
        Get
            bLogin = mvarbLogin
        End Get
        Set(ByVal Value As Boolean)
            mvarbLogin = Value
        End Set
    End Property
    Private mvarLogin As String

    Public Property Login() As String
        Get
            Login = mvarLogin
        End Get
        Set(ByVal Value As String)
            mvarLogin = Value
        End Set
    End Property
    Private mvarPassword As String

    Public Property Password() As String
        Get
            Password = mvarPassword
        End Get
        Set(ByVal Value As String)
            mvarPassword = Value
        End Set
    End Property
    Private mvarProtocol As Integer

    Public Property Protocol() As Integer
        Get
            Protocol = mvarProtocol
        End Get
        Set(ByVal Value As Integer)
            mvarProtocol = Value
        End Set
    End Property
    Private mvarModemStateMask As Integer

    Public Property ModemStateMask() As Integer
        Get
            ModemStateMask = mvarModemStateMask
        End Get
        Set(ByVal Value As Integer)
            mvarModemStateMask = Value
        End Set
    End Property
    Private mvarLineStateMask As Integer

    Public Property LineStateMask() As Integer
        Get
            LineStateMask = mvarLineStateMask
        End Get
        Set(ByVal Value As Integer)
            mvarLineStateMask = Value
        End Set
    End Property
    Private mvarStrictBaudRate As Boolean
    Public Property StrictBaudRate() As Boolean
        Get
            StrictBaudRate = mvarStrictBaudRate
        End Get
        Set(ByVal Value As Boolean)
            mvarStrictBaudRate = Value
        End Set
    End Property
    Private mvarForceDSR As Boolean
    Public Property ForceDSR() As Boolean
        Get
            ForceDSR = mvarForceDSR
        End Get
        Set(ByVal Value As Boolean)
            mvarForceDSR = Value
        End Set
    End Property
    Private mvarForceDCD As Boolean
    Public Property ForceDCD() As Boolean
        Get
            ForceDCD = mvarForceDCD
        End Get
        Set(ByVal Value As Boolean)
            mvarForceDCD = Value
        End Set
    End Property
    Private mvarForceCTS As Boolean
    Public Property ForceCTS() As Boolean
        Get
            ForceCTS = mvarForceCTS
        End Get
        Set(ByVal Value As Boolean)
            mvarForceCTS = Value
        End Set
    End Property
    Private mvarForceRING As Boolean
    Public Property ForceRING() As Boolean
        Get
            ForceRING = mvarForceRING
        End Get
        Set(ByVal Value As Boolean)
            mvarForceRING = Value
        End Set
    End Property
    Private mvarReconnectAuto As Boolean
    Public Property ReconnectAuto() As Boolean
        Get
            ReconnectAuto = mvarReconnectAuto
        End Get
        Set(ByVal Value As Boolean)
            mvarReconnectAuto = Value
        End Set
    End Property
    Private mvarNoDelay As Boolean
    Public Property NoDelay() As Boolean
        Get
            NoDelay = mvarNoDelay
        End Get
        Set(ByVal Value As Boolean)
            mvarNoDelay = Value
        End Set
    End Property

    ''' <summary>
    ''' Returns True only for 17 or 18 fields. Any other count, including an empty line that splits
    ''' into one field, leaves every value except Argument unchanged. Example:
    ''' "d,n,h,p,1,0,,,4,8,0,1,0,0,0,1,0" has 17 fields and gives Protocol 1, bLogin False,
    ''' ModemStateMask 4, LineStateMask 8, ForceDSR True and ReconnectAuto True.
    ''' </summary>
    Public Function Charge(ByVal LineArg As String) As Boolean
        Dim aryArg As String()
        Dim bResult As Boolean = False

        mvarArg = LineArg

        ' Split does no quoting, so a comma inside a text field adds a field: a 17-field line then
        ' takes the 18-field branch with every later value shifted.
        aryArg = Split(LineArg, ",")
        If aryArg.Length = 17 Then
            mvarDescription = aryArg(0).ToString
            mvarName = aryArg(1).ToString
            mvarIP = aryArg(2).ToString
            mvarPrtNum = aryArg(3).ToString

            ' CInt throws on a non-numeric value here or in any later numeric field. Charge does
            ' not catch it, and fields already assigned keep their new values.
            mvarProtocol = CInt(aryArg(4))
            ' Any nonzero integer, negative included, becomes True and only 0 gives False; fields
            ' 10 through 16 follow the same rule.
            mvarbLogin = CBool(IIf(CInt(aryArg(5)) = 0, False, True))
            ' When the flag is 0, fields 6 and 7 are skipped, and Login and Password keep whatever
            ' they held before.
            If mvarbLogin Then
                mvarLogin = aryArg(6).ToString
                mvarPassword = aryArg(7).ToString
            End If
            mvarModemStateMask = CInt(aryArg(8))
            mvarLineStateMask = CInt(aryArg(9))
            mvarStrictBaudRate = CBool(IIf(CInt(aryArg(10)) = 0, False, True))
            mvarForceDSR = CBool(IIf(CInt(aryArg(11)) = 0, False, True))
            mvarForceDCD = CBool(IIf(CInt(aryArg(12)) = 0, False, True))
            mvarForceCTS = CBool(IIf(CInt(aryArg(13)) = 0, False, True))
            mvarForceRING = CBool(IIf(CInt(aryArg(14)) = 0, False, True))
            mvarReconnectAuto = CBool(IIf(CInt(aryArg(15)) = 0, False, True))
            mvarNoDelay = CBool(IIf(CInt(aryArg(16)) = 0, False, True))

            bResult = True
        ElseIf aryArg.Length = 18 Then
            mvarDescription = aryArg(0).ToString
            mvarName = aryArg(1).ToString
            mvarIP = aryArg(2).ToString
            mvarPrtNum = aryArg(3).ToString

            mvarProtocol = CInt(aryArg(4))
            mvarbLogin = CBool(IIf(CInt(aryArg(5)) = 0, False, True))
            If mvarbLogin Then
                mvarLogin = aryArg(6).ToString
                mvarPassword = aryArg(7).ToString
            End If
            mvarModemStateMask = CInt(aryArg(8))
            mvarLineStateMask = CInt(aryArg(9))
            mvarStrictBaudRate = CBool(IIf(CInt(aryArg(10)) = 0, False, True))
            mvarForceDSR = CBool(IIf(CInt(aryArg(11)) = 0, False, True))
            mvarForceDCD = CBool(IIf(CInt(aryArg(12)) = 0, False, True))
            mvarForceCTS = CBool(IIf(CInt(aryArg(13)) = 0, False, True))
            mvarForceRING = CBool(IIf(CInt(aryArg(14)) = 0, False, True))
            mvarReconnectAuto = CBool(IIf(CInt(aryArg(15)) = 0, False, True))
            mvarNoDelay = CBool(IIf(CInt(aryArg(16)) = 0, False, True))

            mvarIndex = CInt(aryArg(17))

            bResult = True
        End If
        Return bResult
    End Function

    ''' <summary>
    ''' Writes fields in the order Charge reads them, so the output loads back through the 17-field
    ''' branch. Index and Argument are left out, and text never set concatenates as empty.
    ''' </summary>
    Public Function GetArg() As String
        Dim strArg As String

        strArg = mvarDescription
        strArg = strArg & "," & mvarName
        strArg = strArg & "," & mvarIP
        strArg = strArg & "," & mvarPrtNum

        strArg = strArg & "," & mvarProtocol.ToString
        If mvarbLogin Then
            strArg = strArg & ",1"
            strArg = strArg & "," & mvarLogin
            strArg = strArg & "," & mvarPassword
        Else
            ' The 0 flag is followed by two empty fields so the masks still land at positions 8
            ' and 9.
            strArg = strArg & ",0,,"
        End If
        strArg = strArg & "," & mvarModemStateMask.ToString
        strArg = strArg & "," & mvarLineStateMask.ToString

        ' Each flag from here on is written as 1 or 0, so a flag read as 5 comes back as 1.
        If mvarStrictBaudRate Then
            strArg = strArg & ",1"
        Else
            strArg = strArg & ",0"
        End If

        If mvarForceDSR Then
            strArg = strArg & ",1"
        Else
            strArg = strArg & ",0"
        End If

        If mvarForceDCD Then
            strArg = strArg & ",1"
        Else
            strArg = strArg & ",0"
        End If

        If mvarForceCTS Then
            strArg = strArg & ",1"
        Else
            strArg = strArg & ",0"
        End If

        If mvarForceRING Then
            strArg = strArg & ",1"
        Else
            strArg = strArg & ",0"
        End If

        If mvarReconnectAuto Then
            strArg = strArg & ",1"
        Else
            strArg = strArg & ",0"
        End If

        If mvarNoDelay Then
            strArg = strArg & ",1"
        Else
            strArg = strArg & ",0"
        End If

        Return strArg

    End Function

End Class
