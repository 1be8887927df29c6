Imports MonitorWrapper.MonitorWrapper

Public Class AppMonitorTests

    <Fact>
    Public Sub LogsEachLifecycleEventAndCommandInOrder()
        Dim strLog As String = Path.Combine(Path.GetTempPath(), "AppMonitorTests.txt")
        ' Deleting the log first means Entries reads only this run's lines, since the whole file
        ' is compared at the end.
        File.Delete(strLog)
        StandIn.Reset()
        StandIn.InstallAppMonitor()
        StandIn.StartAppMonitor(strLog)
        Try
            ' 200 matches no named code, so the service logs "UNDEFINED COMMAND RECEIVED (200)",
            ' yet MonitorThis is still expected to return RC_SUCCESS.
            For Each code As MonitorCode In {MonitorCode.MON_GATE_A_OPEN, MonitorCode.MON_GATE_B_OPEN, MonitorCode.MON_FIREALARM_A, MonitorCode.MON_SPRINKLER_A, CType(200, MonitorCode)}
                Assert.Equal(MonitorRC.RC_SUCCESS, MonitorThis(code))
            Next
            ' Control codes 2 and 3 pause and resume the host, and Status reads Paused between
            ' them.
            Assert.Equal(0, ServiceControlManager.Main({"control", "AppMonitor", "2"}))
            Assert.Equal(ServiceControllerStatus.Paused, New ServiceController("AppMonitor", ".").Status)
            Assert.Equal(0, ServiceControlManager.Main({"control", "AppMonitor", "3"}))
        Finally
            ' Stopping in Finally ends the host even when an assertion fails; it also writes the
            ' "Service Stopped" entry the comparison needs.
            StandIn.StopAppMonitor()
        End Try

        Assert.Equal({"Service Started", "Gate A Opened", "Gate B Opened", "Zone A Fire Alarm Activated",
                      "Sprinkler System Zone A Activated", "UNDEFINED COMMAND RECEIVED (200)",
                      "Service Paused", "Service Resumed", "Service Stopped"}, StandIn.Entries(strLog))
    End Sub

End Class
