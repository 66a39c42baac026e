Imports Microsoft.VisualBasic

Public Class C_Version
    Private _Majeur As Integer
    Private _Mineur As Integer
    Private _Build As Integer

    Public Property Majeur() As Integer
        Get
            Return _Majeur
        End Get
        Set(ByVal Value As Integer)
            _Majeur = Value
        End Set
    End Property

    Public Property Mineur() As Integer
        Get
            Return _Mineur
        End Get
        Set(ByVal Value As Integer)
            _Mineur = Value
        End Set
    End Property

    Public Property Build() As Integer
        Get
            Return _Build
        End Get
        Set(ByVal Value As Integer)
            _Build = Value
        End Set
    End Property

    ''' <summary>
    ''' Expects at least three dot-separated integers, for example "2.5.13" gives 2, 5 and 13. Fewer
    ''' fields throw IndexOutOfRangeException, non-numeric fields throw InvalidCastException, and
    ''' extra fields are ignored.
    ''' </summary>
    Public Sub GetVersion(ByVal LineArg As String)

        Dim TabVersion() As String

        'On execute la decomposition du numero de version en champs majeur, mineur et build
        TabVersion = Split(LineArg, ".")
        'Recuperation des champs du numero de version en Integer
        _Majeur = CType(TabVersion(0), Integer)
        _Mineur = CType(TabVersion(1), Integer)
        _Build = CType(TabVersion(2), Integer)

    End Sub

    ''' <summary>
    ''' VipConfig's name for reading the version line.
    ''' </summary>
    Public Sub SetVersion(ByVal LineArg As String)
        GetVersion(LineArg)
    End Sub

    ''' <summary>
    ''' The version as the text of the first line of ConfigIp.ini, for example "3.0.3".
    ''' </summary>
    Public Function GetVersion() As String
        Return _Majeur & "." & _Mineur & "." & _Build
    End Function

End Class
