Imports System.Text.RegularExpressions
Imports VipApp

''' <summary>
''' VipApp: frmVipServ as its application starts it, with ConfigIp.ini beside it.
''' </summary>
Public Class VipAppTests

    Private Const HelperLine As String = "Port A,COM11,127.0.0.1,7101,0,0,,,255,0,0,0,0,0,0,0,0"

    Private Function StartApp() As frmVipServ
        Dim form As New frmVipServ
        form.Show()
        Check(WaitFor(Function() Find(Of Label)(form, "LblInfo").Text <> ""), "no listener came up")
        Return form
    End Function

    <Test()>
    Public Sub StartListensAndStartsAHelperPerPortLine()
        WriteIni(HelperLine)
        Dim form As frmVipServ = StartApp()
        Try
            Same("Mode écoute", Find(Of Label)(form, "LblInfo").Text, "status")
            Check(Listens(955) And Listens(954), "both listeners")
            ' VipPort.exe "<line>,1" connects back on 955 and creates its virtual port COM11.
            Check(WaitFor(Function() Find(Of ListBox)(form, "LstVPort").Items.Count = 1, 20000), "no helper connected")
            Check(Listens(ComBase + 11), "the helper's virtual port")
        Finally
            form.Close()
        End Try
    End Sub

    <Test()>
    Public Sub HelpersAreListedWhileConnected()
        WriteIni()
        Dim form As frmVipServ = StartApp()
        Dim list As ListBox = Find(Of ListBox)(form, "LstVPort")
        Try
            Dim first As Socket = Connect(955)
            Dim second As Socket = Connect(955)
            Check(WaitFor(Function() list.Items.Count = 2), "two helpers listed")
            Check(Regex.IsMatch(list.Items(0).ToString(), "^\d+ \(127\.0\.0\.1\)$"), "entry text " & list.Items(0).ToString())
            first.Close()
            Check(WaitFor(Function() list.Items.Count = 1), "a helper that leaves is removed")
            Same("Port déconnecté", Find(Of Label)(form, "LblInfo").Text, "status")
            second.Close()
        Finally
            form.Close()
        End Try
    End Sub

    <Test()>
    Public Sub MonitoringClientGetsHelperFramesWhileOn()
        WriteIni()
        Dim form As frmVipServ = StartApp()
        Try
            Dim helper As Socket = Connect(955)
            Check(WaitFor(Function() Find(Of ListBox)(form, "LstVPort").Items.Count = 1), "helper listed")
            Dim client As Socket = Connect(954)
            Check(WaitFor(Function() Find(Of Label)(form, "LblClient").Text = "Client on"), "client on")
            Send(client, "000605")
            Send(helper, "0011001,1,1")
            Same("0011001,1,1", ReadUntil(client, "0011001,1,1"), "helper frame passed on")
            Send(client, "000601")
            Same("000601", ReadUntil(helper, "000601"), "NP_GET_CONFIG passed to the helper")
            Send(client, "000606")
            ReadUntil(helper, Nothing, 300)
            Send(helper, "0011000,1,0")
            Same("", ReadUntil(client, Nothing, 500), "nothing passed while off")
            Send(client, "000608")
            ReadUntil(helper, Nothing, 300)
            Send(helper, "0011000,1,1")
            Same("0011000,1,1", ReadUntil(client, "0011000,1,1"), "events on turns the client on")
            Dim newer As Socket = Connect(954)
            ReadUntil(newer, Nothing, 300)
            client.Close()
            ReadUntil(newer, Nothing, 300)
            Send(helper, "0011000,1,1")
            Same("0011000,1,1", ReadUntil(newer, "0011000,1,1"), "the older client leaving keeps the newer one on")
            newer.Close()
            Check(WaitFor(Function() Find(Of Label)(form, "LblClient").Text = "Client off"), "client off")
            helper.Close()
        Finally
            form.Close()
        End Try
    End Sub

    <Test()>
    Public Sub CloseEndsTheHelpers()
        WriteIni(HelperLine)
        Dim form As frmVipServ = StartApp()
        Check(WaitFor(Function() Find(Of ListBox)(form, "LstVPort").Items.Count = 1, 20000), "no helper connected")
        form.Close()
        Check(WaitFor(Function() Not Listens(ComBase + 11), 10000), "the helper still runs")
    End Sub

    ''' <summary>
    ''' Client frames split across reads or joined in one read are each handled once.
    ''' </summary>
    <Test()>
    Public Sub ClientFramesSplitOrJoined()
        WriteIni()
        Dim form As frmVipServ = StartApp()
        Try
            Dim helper As Socket = Connect(955)
            Dim client As Socket = Connect(954)
            Check(WaitFor(Function() Find(Of ListBox)(form, "LstVPort").Items.Count = 1 And Find(Of Label)(form, "LblClient").Text = "Client on"), "both connected")
            Send(client, "0006060006")
            ReadUntil(helper, Nothing, 300)
            Send(helper, "0011000,1,0")
            Same("", ReadUntil(client, Nothing, 500), "client off by the first frame")
            Send(client, "01")
            Same("000601", ReadUntil(helper, "000601", 1000), "the split frame once")
            Send(helper, "0011000,1,1")
            Same("0011000,1,1", ReadUntil(client, "0011000,1,1"), "NP_GET_CONFIG turns the client on")
            client.Close()
            helper.Close()
        Finally
            form.Close()
        End Try
    End Sub

    <Test()>
    Public Sub ConfigIpIniIsRead()
        IO.File.WriteAllLines(IniPath(), {"3.0.3", "1", "0", "Log.txt", "0", "0", "256", "954",
            "Port A,COM3,10.0.0.5,4001,1,1,user,secret,255,16,1,0,1,0,0,1,0",
            "Port B,COM4,10.0.0.6,4002,0,0,,,0,0,0,1,0,1,1,0,1,7",
            "too,few,fields", ""})
        Dim configs As New C_Configs
        Check(configs.Charge(), "a full file loads")
        Check(configs.bEvent And Not configs.bWriteEvent, "event flags")
        Same("Log.txt", configs.FicLogName, "log file name")
        Same(2, configs.Count, "lines with the wrong field count are left out")
        Dim a As C_Config = configs(0)
        Same("COM3|10.0.0.5|4001|1|user|secret|255|16", String.Join("|", a.Name, a.IP, a.PrtNum, a.Protocol, a.Login, a.Password, a.ModemStateMask, a.LineStateMask), "17 fields")
        Check(a.bLogin And a.StrictBaudRate And a.ForceDCD And a.ReconnectAuto And Not a.ForceDSR And Not a.NoDelay, "flags")
        Same(7, configs(1).Index, "the 18th field is the index")
        Check(configs(1).Login Is Nothing, "no login read when its flag is 0")

        IO.File.WriteAllLines(IniPath(), {"3.0.3", "1", "1", "Log.txt", "0", "0", "256"})
        Check(Not configs.Charge(), "a file under 8 lines")
        Check(configs.Count = 0 And Not configs.bEvent, "leaves an empty list, events off")
    End Sub

End Class
