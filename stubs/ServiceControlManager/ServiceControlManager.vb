' Stand-in for the Windows Service Control Manager, which this machine lacks. Its verbs, in the
' manner of installutil and sc:
'   install <service exe>         registers each ServiceInstaller of the exe's RunInstaller(True) classes
'   start <name> [arguments...]   runs the registered exe's Main and hosts the service it hands to
'                                 ServiceBase.Run, passing it the arguments, until it is stopped
'   control <name> <code>         sends one control code, as ServiceController.ExecuteCommand does
' ServiceBase is reached by reflection and late binding, so this program does not compile against
' System.ServiceProcess and its own ServiceController clashes with nothing.
Imports System.ComponentModel
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Reflection

Public Module ServiceControlManager
    ''' <summary>
    ''' What is installed, and the loopback port of each running service, kept where TMPDIR moves it.
    ''' </summary>
    Public ReadOnly Folder As String = Path.Combine(Path.GetTempPath(), "ServiceControlManager")

    Private _strHostedName As String
    Private _strStartArgs() As String

    Friend Function InstalledFile(ByVal strName As String) As String
        Return Path.Combine(Folder, strName & ".service")
    End Function

    Friend Function PortFile(ByVal strName As String) As String
        Return Path.Combine(Folder, strName & ".port")
    End Function

    Public Function Main(ByVal args() As String) As Integer
        If args.Length < 2 Then
            Console.Error.WriteLine("usage: ServiceControlManager install <service exe> | start <name> [arguments...] | control <name> <code>")
            Return 2
        End If
        Try
            Select Case args(0)
                Case "install"
                    Install(Path.GetFullPath(args(1)))
                Case "start"
                    _strHostedName = args(1)
                    _strStartArgs = args.Skip(2).ToArray()
                    Host(File.ReadAllText(InstalledFile(args(1))))
                Case "control"
                    Call New System.ServiceProcess.ServiceController(args(1), ".").ExecuteCommand(CInt(args(2)))
                Case Else
                    Console.Error.WriteLine("unknown verb: " & args(0))
                    Return 2
            End Select
        Catch ex As Exception
            Console.Error.WriteLine(ex.GetBaseException().Message)
            Return 1
        End Try
        Return 0
    End Function

    Private Sub Install(ByVal strExe As String)
        Directory.CreateDirectory(Folder)
        For Each t As Type In Assembly.LoadFrom(strExe).GetTypes()
            Dim attr As RunInstallerAttribute = CType(Attribute.GetCustomAttribute(t, GetType(RunInstallerAttribute)), RunInstallerAttribute)
            If attr Is Nothing OrElse Not attr.RunInstaller Then Continue For
            For Each installer As Object In Activator.CreateInstance(t).Installers
                If installer.GetType().FullName <> "System.ServiceProcess.ServiceInstaller" Then Continue For
                File.WriteAllText(InstalledFile(installer.ServiceName), strExe)
                Console.WriteLine("Installed " & installer.ServiceName & " (" & installer.DisplayName & ")")
            Next
        Next
    End Sub

    ''' <summary>
    ''' ServiceBase.Run hands its services to the RunService hook when it is set, as mono-service does.
    ''' </summary>
    Private Sub Host(ByVal strExe As String)
        Dim asmService As Assembly = Assembly.LoadFrom(strExe)
        Dim tBase As Type = Type.GetType("System.ServiceProcess.ServiceBase, System.ServiceProcess, Version=4.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a")
        Dim fRunService As FieldInfo = tBase.GetField("RunService", BindingFlags.Static Or BindingFlags.NonPublic)
        fRunService.SetValue(Nothing, [Delegate].CreateDelegate(fRunService.FieldType, GetType(ServiceControlManager).GetMethod("Serve", BindingFlags.Static Or BindingFlags.NonPublic)))
        asmService.EntryPoint.Invoke(Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Starts the first service, then serves one control code a connection until code 1 stops it.
    ''' </summary>
    Private Sub Serve(ByVal services() As Object)
        Dim service As Object = services(0)
        Dim strStatus As String = "Running"
        CallHandler(service, "OnStart", CObj(_strStartArgs))

        Dim listener As New TcpListener(IPAddress.Loopback, 0)
        listener.Start()
        Dim strPortFile As String = PortFile(_strHostedName)
        File.WriteAllText(strPortFile & ".new", CType(listener.LocalEndpoint, IPEndPoint).Port.ToString())
        File.Delete(strPortFile)
        File.Move(strPortFile & ".new", strPortFile)
        Console.WriteLine(_strHostedName & " started")

        Do While strStatus <> "Stopped"
            Using client As TcpClient = listener.AcceptTcpClient()
                Dim iCode As Integer = CInt(Val(New StreamReader(client.GetStream()).ReadLine()))
                Dim strReply As String = Nothing
                Select Case iCode
                    Case 1
                        CallHandler(service, "OnStop")
                        ' No client may reach the host once it has said Stopped.
                        listener.Stop()
                        File.Delete(strPortFile)
                        strStatus = "Stopped"
                    Case 2
                        CallHandler(service, "OnPause")
                        strStatus = "Paused"
                    Case 3
                        CallHandler(service, "OnContinue")
                        strStatus = "Running"
                    Case 4
                        ' Interrogate: the reply is the status.
                    Case 128 To 255
                        CallHandler(service, "OnCustomCommand", iCode)
                    Case Else
                        strReply = "REFUSED"
                End Select
                Dim writer As New StreamWriter(client.GetStream())
                writer.WriteLine(If(strReply, strStatus))
                writer.Flush()
            End Using
        Loop
    End Sub

    Private Sub CallHandler(ByVal service As Object, ByVal strHandler As String, ByVal ParamArray args() As Object)
        service.GetType().GetMethod(strHandler, BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(service, args)
    End Sub
End Module
