' Keeps the list of connection entries with a small header, and loads or saves them as a whole
' through ConfigIp.ini in the application directory. The first eight lines are the header:
' version, event flag, write-event flag and log file name, then four lines that Charge skips and
' Sauve rewrites with fixed values. Each later line is one entry, parsed by C_Config.Charge and
' written by C_Config.GetArg. EventFileName is derived only inside Charge, so a changed FicLogName
' shows there only after the next load.
Imports System.IO

Public Class C_Configs
    Inherits List(Of C_Config)

    Private _bEvent As Boolean
    Private _bWriteEvent As Boolean
    Private _FicLogName As String = "Viplog.txt"
    Private _Version As C_Version = New C_Version

    Public Property Version() As C_Version
        Get
            Return _Version
        End Get
        Set(ByVal value As C_Version)
            _Version = value
        End Set
    End Property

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
        Set(ByVal value As String)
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

    Private _EventFileName As String

    Public Sub New()
        _Version.Majeur = 3
        _Version.Mineur = 0
        _Version.Build = 3
        _bEvent = False
        _bWriteEvent = False
        _EventFileName = String.Empty
    End Sub

    ''' <summary>
    ''' Returns True only when the file exists and has at least eight lines. The list and both flags
    ''' are reset first, so a missing or short file leaves an empty list while FicLogName,
    ''' EventFileName and Version keep their earlier values.
    ''' </summary>
    Public Function Charge() As Boolean
        Dim path As String
        Dim c_lignes() As String
        Dim bResult As Boolean
        Dim indx As Integer
        Dim config As C_Config

        bResult = False
        _bEvent = False
        _bWriteEvent = False

        Me.Clear()

        ' The separator is added only when the directory path lacks a trailing backslash; Sauve
        ' builds the same path the same way.
        If My.Application.Info.DirectoryPath.EndsWith("\") Then
            path = My.Application.Info.DirectoryPath & "ConfigIp.ini"
        Else
            path = My.Application.Info.DirectoryPath & "\ConfigIp.ini"
        End If

        If System.IO.File.Exists(path) Then
            c_lignes = System.IO.File.ReadAllLines(path)

            If c_lignes.Length > 7 Then

                _Version.SetVersion(c_lignes(0))

                _bEvent = CBool(IIf(CInt(c_lignes(1)) <> 0, True, False))
                _bWriteEvent = CBool(IIf(CInt(c_lignes(2)) <> 0, True, False))
                ' A blank or whitespace-only line falls back to the default name; otherwise the
                ' line is kept untrimmed.
                _FicLogName = IIf(c_lignes(3).Trim.Length <> 0, c_lignes(3), "Viplog.txt").ToString

                If My.Application.Info.DirectoryPath.Length > 0 Then
                    If My.Application.Info.DirectoryPath.EndsWith("\") Then
                        _EventFileName = My.Application.Info.DirectoryPath & _FicLogName
                    Else
                        _EventFileName = My.Application.Info.DirectoryPath & "\" & _FicLogName
                    End If
                End If

                For indx = 8 To c_lignes.Length - 1
                    config = New C_Config
                    ' A line with the wrong field count, including a blank one, is left out.
                    If config.Charge(c_lignes(indx)) Then Me.Add(config)
                Next
                bResult = True
            End If
        End If
        Return bResult

    End Function

    Public Function Sauve() As Boolean
        Dim strArg As String
        Dim tLines() As String
        Dim bResult As Boolean
        Dim Index As Integer
        Dim config As C_Config

        bResult = False

        ' Eight fixed header lines come first, then one line per entry in list order.
        ReDim tLines(7)

        tLines(0) = _Version.GetVersion
        If _bEvent Then
            tLines(1) = "1"
        Else
            tLines(1) = "0"
        End If
        If _bWriteEvent Then
            tLines(2) = "1"
        Else
            tLines(2) = "0"
        End If
        tLines(3) = _FicLogName
        tLines(4) = "0"
        tLines(5) = "0"
        tLines(6) = "256"
        tLines(7) = "954"
        Index = 7
        For Each config In Me
            Index += 1
            ReDim Preserve tLines(Index)
            tLines(Index) = config.GetArg
        Next
        If My.Application.Info.DirectoryPath.EndsWith("\") Then
            strArg = My.Application.Info.DirectoryPath & "ConfigIp.ini"
        Else
            strArg = My.Application.Info.DirectoryPath & "\ConfigIp.ini"
        End If
        Try
            ' Any write failure is caught and reported only through a False result.
            System.IO.File.WriteAllLines(strArg, tLines)
            bResult = True
        Catch
        End Try

        Return bResult

    End Function
End Class
