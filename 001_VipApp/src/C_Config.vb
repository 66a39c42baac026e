''' <summary>
''' Holds the settings of one connection entry. Charge parses them from a single comma-separated
''' text line, and plain read/write properties expose them without any validation. Charge is the
''' only member that reads a line: it maps fields by position, turns numeric flag fields into
''' Booleans, and returns whether the field count was accepted. The properties can also be set
''' directly, so an instance may be filled without Charge.
''' </summary>
Public Class C_Config

    ''' <summary>
    ''' Set by Charge to the raw input line before the field count is checked, so it holds the line
    ''' even when Charge returns False.
    ''' </summary>
    Private mvarArg As String  'local copy
    ''' <summary>
    ''' Only an 18-field line assigns this; after a 17-field line it keeps its previous value, which
    ''' is 0 on a new instance.
    ''' </summary>
    Private mvarIndex As Int32  'local copy
    Private mvarDescription As String  'local copy
    Private mvarName As String  'local copy
    Private mvarIP As String  'local copy
    Private mvarPrtNum As String  'local copy
    Private mvarbLogin As Boolean  'local copy
    ''' <summary>
    ''' Login and the password are assigned by Charge only when the login flag field is non-zero;
    ''' otherwise both keep whatever they held before.
    ''' </summary>
    Private mvarLogin As String  'local copy
    Private mvarPassword As String  'local copy
    Private mvarProtocol As Int32  'local copy


    Private mvarModemStateMask As Int32  'local copy
    Private mvarLineStateMask As Int32  'local copy
    Private mvarStrictBaudRate As Boolean  'local copy
    Private mvarForceDSR As Boolean  'local copy
    Private mvarForceDCD As Boolean  'local copy
    Private mvarForceCTS As Boolean  'local copy
    Private mvarForceRING As Boolean  'local copy
    Private mvarReconnectAuto As Boolean  'local copy
    Private mvarNoDelay As Boolean  'local copy

    Public Property Argument() As String
        Get
            Argument = mvarArg
        End Get
        Set(ByVal vData As String)
            mvarArg = vData
        End Set

    End Property

    Public Property Index() As Int32
        Get
            Index = mvarIndex
        End Get
        Set(ByVal vData As Int32)
            mvarIndex = vData
        End Set
    End Property

    Public Property Description() As String
        Get
            Description = mvarDescription
        End Get
        Set(ByVal vData As String)

            mvarDescription = vData
        End Set
    End Property

    Public Property Name() As String
        Get
            Name = mvarName
        End Get
        Set(ByVal vData As String)

            mvarName = vData
        End Set
    End Property
    Public Property IP() As String
        Get
            IP = mvarIP
        End Get
        Set(ByVal vData As String)
            mvarIP = vData
        End Set

    End Property

    Public Property PrtNum() As String
        Get
            PrtNum = mvarPrtNum
        End Get
        Set(ByVal vData As String)
            mvarPrtNum = vData
        End Set


    End Property

    Public Property bLogin() As Boolean
        Get
            bLogin = mvarbLogin
        End Get
        Set(ByVal vData As Boolean)
            mvarbLogin = vData
        End Set
    End Property

    Public Property Login() As String
        Get
            Login = mvarLogin
        End Get
        Set(ByVal vData As String)
            mvarLogin = vData
        End Set


    End Property

    Public Property Password() As String
        Get
            Password = mvarPassword
        End Get
        Set(ByVal vData As String)

            mvarPassword = vData
        End Set


    End Property

    Public Property Protocol() As Int32
        Get
            Protocol = mvarProtocol
        End Get
        Set(ByVal vData As Int32)
            mvarProtocol = vData
        End Set


    End Property

    Public Property ModemStateMask() As Int32
        Get
            ModemStateMask = mvarModemStateMask
        End Get
        Set(ByVal vData As Int32)
            mvarModemStateMask = vData
        End Set


    End Property
    Public Property LineStateMask() As Int32
        Get
            LineStateMask = mvarLineStateMask
        End Get
        Set(ByVal vData As Int32)
            mvarLineStateMask = vData
        End Set


    End Property
    Public Property StrictBaudRate() As Boolean
        Get
            StrictBaudRate = mvarStrictBaudRate
        End Get
        Set(ByVal vData As Boolean)
            mvarStrictBaudRate = vData
        End Set


    End Property
    Public Property ForceDSR() As Boolean
        Get
            ForceDSR = mvarForceDSR
        End Get
        Set(ByVal vData As Boolean)
            mvarForceDSR = vData
        End Set


    End Property
    Public Property ForceDCD() As Boolean
        Get
            ForceDCD = mvarForceDCD
        End Get
        Set(ByVal vData As Boolean)
            mvarForceDCD = vData
        End Set


    End Property
    Public Property ForceCTS() As Boolean
        Get
            ForceCTS = mvarForceCTS
        End Get
        Set(ByVal vData As Boolean)
            mvarForceCTS = vData
        End Set


    End Property

    Public Property ForceRING() As Boolean
        Get
            ForceRING = mvarForceRING
        End Get
        Set(ByVal vData As Boolean)
            mvarForceRING = vData
        End Set


    End Property
    Public Property ReconnectAuto() As Boolean
        Get
            ReconnectAuto = mvarReconnectAuto
        End Get
        Set(ByVal vData As Boolean)
            mvarReconnectAuto = vData
        End Set


    End Property
    Public Property NoDelay() As Boolean
        Get
            NoDelay = mvarNoDelay
        End Get
        Set(ByVal vData As Boolean)
            mvarNoDelay = vData
        End Set


    End Property

    ''' <summary>
    ''' Fills the fields from LineArg by position and returns True only for exactly 17 or 18
    ''' comma-separated fields. Any other count leaves every field but the raw line untouched. A
    ''' false result means the count was wrong, not that the values were checked.
    ''' </summary>
    Public Function Charge(ByVal LineArg As String) As Boolean

        Dim vArg() As String
        Charge = False
        mvarArg = LineArg
        ' Split does no quoting, so a comma inside any value adds a field. For example, a 17-field
        ' line whose description contains one comma becomes 18 fields and is read with every later
        ' field shifted by one.
        vArg = Split(LineArg, ",")
        ' Fields 0 to 16 in order: description, name, address, port text, protocol number, login
        ' flag, login, password, two masks, then seven flags.
        If vArg.Length = 17 Then
            mvarDescription = vArg(0).ToString

            mvarName = vArg(1).ToString
            mvarIP = vArg(2).ToString
            mvarPrtNum = vArg(3).ToString
            ' CInt raises an exception on text that is not numeric. Fields assigned before that
            ' point keep their new values, and the rest keep their old ones.
            mvarProtocol = CInt(vArg(4))


            ' Any non-zero integer counts as True, so "1", "2" and "-1" all enable the login, and
            ' "0" disables it.
            mvarbLogin = CBool(IIf(CInt(vArg(5)) = 0, False, True))
            ' With the flag at 0, fields 6 and 7 are still counted toward the field total but are
            ' ignored.
            If mvarbLogin Then
                mvarLogin = vArg(6).ToString
                mvarPassword = vArg(7).ToString
            End If

            mvarModemStateMask = CInt(vArg(8))
            mvarLineStateMask = CInt(vArg(9))
            mvarStrictBaudRate = CBool(IIf(CInt(vArg(10)) = 0, False, True))
            mvarForceDSR = CBool(IIf(CInt(vArg(11)) = 0, False, True))
            mvarForceDCD = CBool(IIf(CInt(vArg(12)) = 0, False, True))
            mvarForceCTS = CBool(IIf(CInt(vArg(13)) = 0, False, True))
            mvarForceRING = CBool(IIf(CInt(vArg(14)) = 0, False, True))
            mvarReconnectAuto = CBool(IIf(CInt(vArg(15)) = 0, False, True))
            mvarNoDelay = CBool(IIf(CInt(vArg(16)) = 0, False, True))

            Charge = True

        ElseIf vArg.Length = 18 Then
            mvarDescription = vArg(0).ToString

            mvarName = vArg(1).ToString
            mvarIP = vArg(2).ToString
            mvarPrtNum = vArg(3).ToString
            mvarProtocol = CInt(vArg(4))


            mvarbLogin = CBool(IIf(CInt(vArg(5)) = 0, False, True))
            If mvarbLogin Then
                mvarLogin = vArg(6).ToString
                mvarPassword = vArg(7).ToString
            End If

            mvarModemStateMask = CInt(vArg(8))
            mvarLineStateMask = CInt(vArg(9))
            mvarStrictBaudRate = CBool(IIf(CInt(vArg(10)) = 0, False, True))
            mvarForceDSR = CBool(IIf(CInt(vArg(11)) = 0, False, True))
            mvarForceDCD = CBool(IIf(CInt(vArg(12)) = 0, False, True))
            mvarForceCTS = CBool(IIf(CInt(vArg(13)) = 0, False, True))
            mvarForceRING = CBool(IIf(CInt(vArg(14)) = 0, False, True))
            mvarReconnectAuto = CBool(IIf(CInt(vArg(15)) = 0, False, True))
            mvarNoDelay = CBool(IIf(CInt(vArg(16)) = 0, False, True))
            ' The 18th field is converted with CInt, so an extra trailing empty field, such as
            ' from a line ending in a comma, raises an exception here.
            mvarIndex = CInt(vArg(17))


            Charge = True
        End If


    End Function

End Class
