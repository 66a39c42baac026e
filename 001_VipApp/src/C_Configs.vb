' Loads the application's configuration from ConfigIp.ini in the executable's folder into a list
' of C_Config entries. Four header lines set version and event options, and each line from the
' ninth onward becomes an entry if its field count is accepted. Charge clears the list and the
' flags first, so it can be called again to reload.
Imports System
Public Class C_Configs
    Inherits System.Collections.Generic.List(Of C_Config)
    ''' <summary>
    ''' Reset to False at the start of each Charge, whether or not the file is read.
    ''' </summary>
    Private _bEvent As Boolean
    Private _bWriteEvent As Boolean
    Private _Version As New C_Version
    ''' <summary>
    ''' Charge resets this to "Viplog.txt" when the fourth file line is empty or only spaces. When
    ''' the file is absent or too short, the previous value stays.
    ''' </summary>
    Private _FicLogName As String = "Viplog.txt"
    Private _EventFileName As String
    Public Property FicLogName() As String
        Get
            Return _FicLogName
        End Get
        Set(ByVal value As String)
            _FicLogName = value
        End Set

    End Property
    Public Property EventFileName() As String
        Get
            Return _EventFileName
        End Get
        Set(value As String)
            _EventFileName = value
        End Set
    End Property
    Public Property bWriteEvent() As Boolean
        Get
            Return _bWriteEvent
        End Get
        Set(ByVal value As Boolean)
            _bWriteEvent = value
        End Set

    End Property

    Public Property bEvent() As Boolean
        Get
            Return _bEvent
        End Get
        Set(ByVal value As Boolean)
            _bEvent = value
        End Set
    End Property

    Public Sub New()
        _Version.Majeur = 3

        _Version.Mineur = 0
        _Version.Build = 3
        _bEvent = False
        _bWriteEvent = False
        _EventFileName = String.Empty

    End Sub
    ''' <summary>
    ''' Returns True only when the file exists and has at least eight lines. With exactly eight, the
    ''' loop body never runs and the list stays empty.
    ''' </summary>
    Public Function Charge() As Boolean
        Charge = False
        _bEvent = False
        _bWriteEvent = False
        Me.Clear()


        Dim vFicName As String
        Dim Indice As Int32
        Dim vArg() As String

        Dim vConfig As C_Config

        If My.Application.Info.DirectoryPath.EndsWith("\") = True Then
            vFicName = My.Application.Info.DirectoryPath & "ConfigIp.ini"
        Else
            vFicName = My.Application.Info.DirectoryPath & "\" & "ConfigIp.ini"
        End If
        If IO.File.Exists(vFicName) Then

            vArg = IO.File.ReadAllLines(vFicName)
            If vArg.Length > 7 Then
                _Version.GetVersion(vArg(0))
                _bEvent = CBool(IIf(CInt(vArg(1)) <> 0, True, False))
                _bWriteEvent = CBool(IIf(CInt(vArg(2)) <> 0, True, False))

                _FicLogName = IIf(vArg(3).Trim.Length <> 0, vArg(3), "Viplog.txt").ToString

                For Indice = 8 To vArg.Length - 1

                    vConfig = New C_Config
                    ' A line with the wrong field count, including a blank one, is left out.
                    If vConfig.Charge(vArg(Indice)) Then Me.Add(vConfig)
                Next Indice
                Charge = True
            End If
        End If
    End Function

End Class
