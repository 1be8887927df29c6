' The tests share the stand-in's one folder, so they run one at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Installs, starts and stops AppMonitor through the Service Control Manager's stand-in, as its
''' README does.
''' </summary>
Friend Module StandIn
    Private ReadOnly _strBin As String = AppDomain.CurrentDomain.BaseDirectory

    ''' <summary>
    ''' Each test starts with nothing installed.
    ''' </summary>
    Friend Sub Reset()
        If Directory.Exists(ServiceControlManager.Folder) Then Directory.Delete(ServiceControlManager.Folder, True)
    End Sub

    Friend Sub InstallAppMonitor()
        Assert.Equal(0, ServiceControlManager.Main({"install", Path.Combine(_strBin, "AppMonitor.exe")}))
    End Sub

    Friend Sub StartAppMonitor(ByVal strLog As String)
        Process.Start(New ProcessStartInfo(Path.Combine(_strBin, "ServiceControlManager.exe"), "start AppMonitor """ & strLog & """") With {.UseShellExecute = False})
        Call New ServiceController("AppMonitor", ".").WaitForStatus(ServiceControllerStatus.Running, TimeSpan.FromSeconds(10))
    End Sub

    Friend Sub StopAppMonitor()
        Dim sc As New ServiceController("AppMonitor", ".")
        If sc.Status <> ServiceControllerStatus.Stopped Then
            sc.Stop()
            sc.WaitForStatus(ServiceControllerStatus.Stopped, TimeSpan.FromSeconds(10))
        End If
    End Sub

    ''' <summary>
    ''' The log's entries without their timestamps.
    ''' </summary>
    Friend Function Entries(ByVal strLog As String, Optional ByVal iSkip As Integer = 0) As String()
        Return File.ReadAllLines(strLog).Skip(iSkip).Select(Function(s) s.Substring(s.IndexOf(": ") + 2)).ToArray()
    End Function
End Module
