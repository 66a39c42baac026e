Imports Microsoft.Win32

''' <summary>
''' VipService: StartVipApp's start and stop, as mono-service runs them.
''' </summary>
Public Class VipServiceTests

    ''' <summary>
    ''' Subclass that exposes the protected OnStart and OnStop so the test can drive them directly,
    ''' with an empty argument array.
    ''' </summary>
    Private Class Service
        Inherits VipService.StartVipApp

        Public Sub StartService()
            OnStart(New String() {})
        End Sub

        Public Sub StopService()
            OnStop()
        End Sub
    End Class

    <Test()>
    Public Sub StartSetsTheFlagAndStartsVipApp()
        Const KeyName As String = "SYSTEM\CurrentControlSet\Services\VipService"
        ' Type starts at 16, so after start it should read 272, which is 16 plus bit 256.
        Registry.LocalMachine.CreateSubKey(KeyName).SetValue("Type", 16)
        WriteIni()
        Dim service As New Service
        Try
            service.StartService()
            Same(272, CInt(Registry.LocalMachine.OpenSubKey(KeyName).GetValue("Type")), "bit 256 set")
            Check(WaitFor(Function() Listens(954), 15000), "VipApp started from the service's folder")
            service.StopService()
            Check(WaitFor(Function() Not Listens(954), 10000), "stopping closes it")
            ' Renames the executable so a fresh start and stop run without VipApp.exe present;
            ' either call throwing fails the test, and the Finally puts the file back.
            IO.File.Move(IO.Path.Combine(Folder, "VipApp.exe"), IO.Path.Combine(Folder, "VipApp.off"))
            Try
                service = New Service
                service.StartService()
                service.StopService()
            Finally
                IO.File.Move(IO.Path.Combine(Folder, "VipApp.off"), IO.Path.Combine(Folder, "VipApp.exe"))
            End Try
        Finally
            ' Removes the service key even when a check fails.
            Registry.LocalMachine.DeleteSubKeyTree(KeyName)
        End Try
    End Sub

End Class
