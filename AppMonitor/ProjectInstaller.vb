Imports System.ComponentModel
Imports System.Configuration.Install

''' <summary>
''' RunInstaller(True) lets the install tool find this class and run the installers it adds.
''' </summary>
<RunInstaller(True)> Public Class ProjectInstaller
    Inherits System.Configuration.Install.Installer

    Public Sub New()
        MyBase.New()

        'This call is required by the Component Designer.
        InitializeComponent()

        'Add initialization code after the call to InitializeComponent

    End Sub

    'Installer overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Component Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Component Designer
    'It can be modified using the Component Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.AppMonitorServiceProcessInstaller = New System.ServiceProcess.ServiceProcessInstaller
        Me.AppMonitorServiceInstaller = New System.ServiceProcess.ServiceInstaller
        '
        'AppMonitorServiceProcessInstaller
        '
        Me.AppMonitorServiceProcessInstaller.Account = System.ServiceProcess.ServiceAccount.LocalSystem
        Me.AppMonitorServiceProcessInstaller.Password = Nothing
        Me.AppMonitorServiceProcessInstaller.Username = Nothing
        '
        'AppMonitorServiceInstaller
        '
        Me.AppMonitorServiceInstaller.DisplayName = "AppMonitor Service"
        Me.AppMonitorServiceInstaller.ServiceName = "AppMonitor"
        '
        'ProjectInstaller
        '
        Me.Installers.AddRange(New System.Configuration.Install.Installer() {Me.AppMonitorServiceProcessInstaller, Me.AppMonitorServiceInstaller})

    End Sub

    ''' <summary>
    ''' LocalSystem is a built-in account, so Username and Password stay Nothing and no credentials
    ''' are prompted for.
    ''' </summary>
    Friend WithEvents AppMonitorServiceProcessInstaller As System.ServiceProcess.ServiceProcessInstaller
    ''' <summary>
    ''' Registers the service under its ServiceName and shows DisplayName in the services list.
    ''' </summary>
    Friend WithEvents AppMonitorServiceInstaller As System.ServiceProcess.ServiceInstaller

    Private Sub AppMonitorServiceProcessInstaller_AfterInstall(ByVal sender As Object, ByVal e As System.Configuration.Install.InstallEventArgs) Handles AppMonitorServiceProcessInstaller.AfterInstall

    End Sub

    Private Sub AppMonitorServiceInstaller_AfterInstall(ByVal sender As System.Object, ByVal e As System.Configuration.Install.InstallEventArgs) Handles AppMonitorServiceInstaller.AfterInstall

    End Sub
End Class
