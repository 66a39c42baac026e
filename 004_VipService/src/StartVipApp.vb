Imports System.ServiceProcess
Imports Microsoft.Win32
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Public Class StartVipApp
    Inherits System.ServiceProcess.ServiceBase
    'définir les critère de sécurité de l'installation 
    'ce Service Héberge Vip sous la session Windows Local System pour 
    'permettre à la fermeture de la session utilisateur en cours 
    'que l'application vip de la session puisse se fermer sans problème 
    'et se polonge à l'ouverture d'une session de Bureau utilisateur 
    'le donc service Vip , lancera Vipapp 


    'REMARQUE : l'instruction suivante est requise par le Concepteur de composants Windows
    'Elle peut être modifiée à l'aide du Concepteur de composants Windows.  
    'Ne la modifiez pas à l'aide de l'éditeur de code.
    Private components As System.ComponentModel.IContainer

    Public Sub New()
        MyBase.New()

        'Cet appel est requis par le Concepteur de composants Windows.
        InitializeComponent()

        'Ajoutez le code d'initialisation après l'appel InitializeComponent

    End Sub

    'La méthode Dispose remplace la méthode Dispose de la classe de base afin de
    'nettoyer la liste des composants.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    ' Le point d’entrée principal du processus
    <System.Diagnostics.DebuggerNonUserCode()> _
    <MTAThread()> _
    Shared Sub Main()
        Dim ServicesToRun() As System.ServiceProcess.ServiceBase

        ' REMARQUE : Vous pouvez si vous le souhaitez insérer ici du code pour créer
        ' votre propre routine de gestion chargée de traiter et de 
        ' transférer des ordres supplémentaires au service lors de sa création.

        ServicesToRun = New System.ServiceProcess.ServiceBase() {New StartVipApp()}

        System.ServiceProcess.ServiceBase.Run(ServicesToRun)
    End Sub

    'REMARQUE : cette procédure est requise par le Concepteur de composants Windows
    'Elle peut être modifiée à l'aide du Concepteur de composants Windows.  
    'Ne la modifiez pas à l'aide de l'éditeur de code.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        '
        'StartVipApp
        '
        Me.ServiceName = "VipService"

    End Sub

    'Service démarré.
    'lance l'Application VIPAPP une application Utilisateur pour travailler en mode Bureau 
    Dim Processus As New Process
    Protected Overloads Overrides Sub OnStart(ByVal args() As String)
        ' Add your service's startup code here.
        Dim regKey As RegistryKey
        ' Sets bit 256 of the service Type value, the interactive-process flag, to match
        ' DesktopInteract from the installer. Or keeps the other bits, so repeated starts change
        ' nothing. The value is read when the service next starts.
        regKey = My.Computer.Registry.LocalMachine.OpenSubKey("SYSTEM\CurrentControlSet\Services\VipService", True)
        If Not IsNothing(regKey) Then
            If Not IsNothing(regKey.GetValue("Type")) Then
                regKey.SetValue("Type", (CInt(regKey.GetValue("Type")) Or 256))
            End If
            regKey.Close()
        End If
        Dim AppTarget As Process()
        Dim ProcTarget As Process
        ' Every running VipApp copy, in any session, is closed before a fresh one starts.
        AppTarget = Process.GetProcessesByName("VipApp")
        For Each ProcTarget In AppTarget

            ' CloseMainWindow returns False when the process has no main window to ask. The
            ' process is then killed, and a failed kill, such as on a process that already exited,
            ' is ignored. A closing copy is given two seconds to end; Close only releases the
            ' handle.
            If ProcTarget.CloseMainWindow() Then
                ProcTarget.WaitForExit(2000)
                ProcTarget.Close()
            Else
                Try
                    ProcTarget.Kill()
                Catch
                End Try
            End If
        Next
        ' VipApp.exe must sit in the service's own folder.
        Processus.StartInfo.FileName = My.Application.Info.DirectoryPath + "\VipApp.exe"
        Processus.StartInfo.WindowStyle = ProcessWindowStyle.Normal
        ' A failed start is swallowed so the service still reports running. The wait holds OnStart
        ' for two seconds.
        Try
            Processus.Start()
            Threading.Thread.Sleep(2000)
        Catch
        End Try
    End Sub

    'Service arrêté.
    'Ferme l'Application VIPAPP une application Utilisateur qui travaille en mode Bureau 
    'Sans déconnecter ni  arrêter les applicadtions ayant déjà reçu les consignes
    'Seules VIPAPP qui a engendré des disfonctionement au niveau du démarrage et de
    'l'arrêt de windows se fermera
    'VIPApp devra se lancer à nouveau à l'ouverture d'une session de bureau utilisateur

    Protected Overloads Overrides Sub OnStop()
        ' Add your service's shutdown code here.
        ' This gives the copy started in OnStart two seconds to close. Copies started elsewhere
        ' stay open. When the start failed there is no copy, and nothing to wait for.
        Try
            Processus.CloseMainWindow()
            Threading.Thread.Sleep(2000)
        Catch
        End Try
        Processus.Close()
    End Sub

End Class
