Imports System.Configuration.Install
Imports System.ServiceProcess
Imports System.Management

Public Class ProjectInstaller
    Inherits System.Configuration.Install.Installer

    'Installer remplacé pour remplacer Windows Installer afin de
    'définir les critères de sécurité de l'installation 
    'ce Service Héberge Vip sous la session Windows Local System pour 
    'permettre à la fermeture de la session utilisateur en cours 
    'que l'application vip de la session puisse se fermer sans problème 
    'et se polonge à l'ouverture d'une session de Bureau utilisateur 
    'le donc service Vip , lancera Vipapp 

    Public Sub New()
        MyBase.New()

        'Cet appel est requis par le Concepteur de composants Windows.
        InitializeComponent()

        'Ajoutez le code d'initialisation après l'appel InitializeComponent
    End Sub
    ''' <summary>
    ''' Runs once the service is registered, because the service installer has no setting for
    ''' desktop interaction. The WMI Change method on Win32_Service sets it on the existing entry.
    ''' </summary>
    Private Sub ServiceInstaller1_AfterInstall(ByVal sender As Object, ByVal e As System.Configuration.Install.InstallEventArgs) Handles ServiceInstaller1.AfterInstall
        Dim objWMIService As ManagementObject
        Dim objWMIScope As ManagementScope
        Dim opConn As New ConnectionOptions
        Dim inParams As ManagementBaseObject
        Dim outParams As ManagementBaseObject
        opConn.Impersonation = ImpersonationLevel.Impersonate
        objWMIScope = New ManagementScope("root\CIMV2", opConn)
        objWMIScope.Connect()

        objWMIService = New ManagementObject("Win32_Service.Name='" & ServiceInstaller1.ServiceName & "'")
        inParams = objWMIService.GetMethodParameters("Change")
        ' Only this parameter is set, so the Change parameters left unset keep their current
        ' values.
        inParams("DesktopInteract") = True
        outParams = objWMIService.InvokeMethod("Change", inParams, Nothing)
    End Sub

End Class
