Imports MonitorWrapper.MonitorWrapper

Public Class MonitorWrapperTests

    <Fact>
    Public Sub MonitorThisReportsWhyACommandWasNotDelivered()
        StandIn.Reset()
        ' With nothing installed the result is RC_NOSERVICE. After installing, with no host
        ' running, it is RC_SERVICESTOPPED.
        Assert.Equal(MonitorRC.RC_NOSERVICE, MonitorThis(MonitorCode.MON_GATE_A_OPEN))

        StandIn.InstallAppMonitor()
        Assert.Equal(MonitorRC.RC_SERVICESTOPPED, MonitorThis(MonitorCode.MON_GATE_A_OPEN))

        StandIn.StartAppMonitor(Path.Combine(Path.GetTempPath(), "MonitorWrapperTests.txt"))
        Try
            ' 300 lies outside 1–4 and 128–255, so the host replies REFUSED and ExecuteCommand
            ' throws.
            Dim rc As Object = MonitorThis(CType(300, MonitorCode))
            Assert.Equal(MonitorRC.RC_SERVICECOMMANDFAIL, rc)
            ' A refused command must not reach callers as a missing service.
            Assert.NotEqual(MonitorRC.RC_NOSERVICE, rc)
        Finally
            StandIn.StopAppMonitor()
        End Try
    End Sub

End Class
