' Appends time-stamped lines to a log file, and can also empty or delete that file. Each Write
' call opens the file in append mode and writes one line: the current time, the delimiter, the
' message text and the NewLine string. It then closes the file, so no handle stays open between
' calls, and other processes may read or write the file in the meantime. Write failures become a
' False result, while Clear rethrows its failures wrapped in new exceptions.
Imports System.IO

Public Class C_FicLog

    Private _FileName As String
    Public Property FileName() As String
        Get
            Return _FileName
        End Get
        Set(ByVal value As String)
            _FileName = value
        End Set
    End Property

    Dim _Separateur As String = ", "
    Public Property Separateur() As String
        Get
            Return _Separateur
        End Get
        Set(ByVal value As String)
            _Separateur = value
        End Set
    End Property

    ''' <summary>
    ''' Defaults to carriage return followed by line feed, the Windows line ending.
    ''' </summary>
    Dim _NewLine As String = Convert.ToChar(13) & Convert.ToChar(10)
    Public Property NewLine() As String
        Get
            Return _NewLine
        End Get
        Set(ByVal value As String)
            _NewLine = value
        End Set
    End Property

    ''' <summary>
    ''' HH is the 24-hour clock, so 14:05:09 is written as it is.
    ''' </summary>
    Private _FormatH As String = "HH:mm:ss"

    ''' <summary>
    ''' Placed between the time stamp and the message text, as in "14:05:09 -&gt; message".
    ''' </summary>
    Private _Delimiter As String = " -> "

    Public Sub New(ByVal FileName As String)
        Me._FileName = FileName
    End Sub

    Public Sub New(ByVal FileName As String, ByVal Separateur As String)
        Me._FileName = FileName
        Me._Separateur = Separateur
    End Sub

    Public Sub New(ByVal FileName As String, ByVal Separator As String, ByVal NewLine As String)
        Me._FileName = FileName
        Me._Separateur = Separator
        Me._NewLine = NewLine
    End Sub

    Public Function Write(ByVal Message As String) As Boolean
        Dim Fs As FileStream
        Dim Sw As StreamWriter
        Try
            Fs = New FileStream(_FileName, FileMode.Append, FileAccess.Write, FileShare.ReadWrite)
            Sw = New StreamWriter(Fs)

            If Fs.CanWrite Then
                Sw.Write(Now.ToString(_FormatH) & _Delimiter & Message & _NewLine)
                Write = True
            Else
                Write = False
            End If
            Sw.Close()
            Fs.Close()
        Catch ex As Exception
            ' Any exception while opening or writing, such as a missing folder or denied access,
            ' is swallowed and reported as False.
            Write = False
        Finally
            Sw = Nothing
            Fs = Nothing
        End Try
    End Function

    Public Function Write(ByVal Messages() As String) As Boolean
        Dim Fs As FileStream
        Dim Sw As StreamWriter
        Try
            Fs = New FileStream(_FileName, FileMode.Append, FileAccess.Write, FileShare.ReadWrite)
            Sw = New StreamWriter(Fs)

            If Fs.CanWrite Then
                ' With the default separator, {"a", "b"} gives "14:05:09 -> a, b" followed by
                ' NewLine.
                Sw.Write(Now.ToString(_FormatH) & _Delimiter & String.Join(_Separateur, Messages) & _NewLine)
                Write = True
            Else
                ' This exception is caught just below, so callers still see only False and never
                ' receive this message text.
                Throw New Exception("Impossible d'écrire dans le fichier " & FileName & " !")
            End If
            Sw.Close()
            Fs.Close()
        Catch ex As Exception
            Write = False
        Finally
            Sw = Nothing
            Fs = Nothing
        End Try
    End Function

    Public Sub Clear(ByVal MustDelete As Boolean)

        ' True removes the file entirely, while False keeps the file but truncates it to zero
        ' length.
        If MustDelete Then

            Dim fi = New FileInfo(_FileName)

            ' A missing file is not treated as an error, and nothing is done.
            If fi.Exists Then
                Try
                    fi.Delete()
                Catch ex As Exception
                    Throw New Exception("Une erreur est survenu lors de la suppression du fichier de log ! " & ex.Message)
                End Try
            End If

        Else

            Try
                ' FileMode.Create makes a new file or truncates an existing one, so opening and
                ' closing it at once leaves an empty file.
                Dim newFile As New FileStream(_FileName, FileMode.Create, FileAccess.Write, FileShare.ReadWrite)
                newFile.Close()
                newFile = Nothing
            Catch ex As Exception
                Throw New Exception("Une erreur est survenue en vidant le fichier de log ! " & ex.Message)
            End Try

        End If

    End Sub

End Class
