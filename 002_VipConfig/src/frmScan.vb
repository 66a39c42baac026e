Imports System.Net.NetworkInformation


''' <summary>
''' Scans an IPv4 range: pings each address, tries Telnet on port 23 where the ping succeeds, and
''' lists the hosts whose reply contains SERVERCOM.
''' </summary>
Public Class frmScan

    Private PingWinsock As New List(Of C_ASyncSocket)
    Private WithEvents WinSock As C_ASyncSocket


    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        Me.Close()
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click

        Dim sIP As String
        Dim IntLoop As Decimal

        '' On fait une boucle qui va essayer de faire un PING sur chaque adresse
        ' et si le ping est ok, on essaye de se connecter dessus
        PingWinsock.ForEach(Sub(sock) sock.Close())
        PingWinsock.Clear()

        ' Only the last octet varies, and Nup_S4, Nup_S3 and Nup_S2 fix the first three. An equal
        ' start and end scans a single address.
        If Nup_E1.Value >= Nup_S1.Value Then

            sIP = Nup_S4.Value.ToString + "." + Nup_S3.Value.ToString + "." + Nup_S2.Value.ToString

            For IntLoop = Nup_S1.Value To Nup_E1.Value

                If Ping(sIP + "." + IntLoop.ToString) Then
                    '' on essaye de se connecter dessus
                    WinSock = New C_ASyncSocket(Me)
                    WinSock.AlwaysRaiseClose = True
                    ' Each socket keeps its own handler, so a reply that comes after the next
                    ' address is tried is still handled. The sleep and DoEvents pace the scan.
                    PingWinsock.Add(WinSock)
                    AddHandler WinSock.DataArrival, AddressOf WinSock_DataArrival
                    WinSock.Connect(Trim(sIP + "." + IntLoop.ToString), 23)
                    System.Threading.Thread.Sleep(250)
                    Application.DoEvents()

                End If
            Next
        Else
            MsgBox("Not a valid range !!!", MsgBoxStyle.Exclamation)
        End If
    End Sub

    ''' <summary>
    ''' True only for a Success reply within 120 ms to a 32-byte payload.
    ''' </summary>
    Private Function Ping(ByVal AdresseIP As String) As Boolean

        Dim pingSender As New System.Net.NetworkInformation.Ping
        Dim options As New PingOptions()
        Dim reply As PingReply
        Dim data As String
        Dim buffer As Byte()
        Dim timeOut As Integer
        Dim bPresent As Boolean = False


        options.DontFragment = True
        data = "aaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaa"
        buffer = System.Text.Encoding.ASCII.GetBytes(data)
        timeOut = 120
        reply = pingSender.Send(AdresseIP, timeOut, buffer, options)
        pingSender.Dispose()

        If reply.Status = System.Net.NetworkInformation.IPStatus.Success Then
            bPresent = True
        End If
        Ping = bPresent
    End Function

    Private Sub WinSock_DataArrival(ByVal sender As Object, ByVal data() As Byte)
        Dim PingSock As C_ASyncSocket = CType(sender, C_ASyncSocket)
        Dim Octets() As Byte
        ' Decoded with the system default code page and upper-cased, so the banner match ignores
        ' case.
        Dim banner As String = System.Text.Encoding.Default.GetString(data)
        'If a login prompt was returned
        If InStr(UCase(banner), "SERVERCOM", CompareMethod.Binary) Then

            Octets = PingSock.RemoteEP.Address.GetAddressBytes
            Me.ListPort.Items.Add(Octets(0).ToString + "." + Octets(1).ToString + "." + Octets(2).ToString + "." + Octets(3).ToString)
        End If
        ' Closed whether or not the banner matched.
        PingSock.Close()

    End Sub

    ''' <summary>
    ''' Sockets still waiting for a reply are closed with the dialog.
    ''' </summary>
    Private Sub frmScan_FormClosed(ByVal sender As Object, ByVal e As FormClosedEventArgs) Handles Me.FormClosed
        PingWinsock.ForEach(Sub(sock) sock.Close())
    End Sub

End Class
