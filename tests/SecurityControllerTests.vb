Imports SecurityController

Public Class SecurityControllerTests

    <Fact>
    Public Sub ButtonsStartCommandAndStopAppMonitor()
        ' Start Service passes no arguments, so AppMonitor logs to its default file.
        Dim strLog As String = "\Monitor.txt"
        ' iSeen counts lines earlier runs left in the default log, so Entries skips them.
        Dim iSeen As Integer = If(File.Exists(strLog), File.ReadAllLines(strLog).Length, 0)
        StandIn.Reset()

        Dim frm As New frmSecurityControl()
        Dim iMessageBoxes As Integer = 0
        ' Each message box runs its own loop, where this timer closes it.
        Dim closer As New Timer() With {.Interval = 100}
        AddHandler closer.Tick, Sub()
                                    ' Any open form other than frm is taken to be a message box,
                                    ' and each one closed adds one to the count.
                                    For Each box As Form In Application.OpenForms.Cast(Of Form)().Where(Function(f) f IsNot frm).ToArray()
                                        box.Close()
                                        iMessageBoxes += 1
                                    Next
                                End Sub
        Dim click = Sub(strButton As String) CType(frm.Controls.Find(strButton, True)(0), Button).PerformClick()
        Dim sc As New ServiceController("AppMonitor", ".")
        frm.Show()
        closer.Start()
        Try
            ' With nothing installed, each service button says so.
            click("btnStartService")
            click("btnStopService")
            ' Both clicks show "Could Not Find AppMonitor Service On This Machine", because Status
            ' throws InvalidOperationException for a name that is not installed.
            Assert.Equal(2, iMessageBoxes)

            StandIn.InstallAppMonitor()
            ' The handler blocks in WaitForStatus for up to 10 seconds, then shows the third box.
            click("btnStartService")
            Assert.Equal(ServiceControllerStatus.Running, sc.Status)
            ' RC_SUCCESS shows no message, so these four clicks add no boxes.
            For Each strButton As String In {"btnOpenGateA", "btnOpenGateB", "btnFireAlarmZoneA", "btnSprinklerZoneA"}
                click(strButton)
            Next
            click("btnStopService")
            Assert.Equal(ServiceControllerStatus.Stopped, sc.Status)
            ' The stop's success message is the fourth box.
            Assert.Equal(4, iMessageBoxes)

            click("btnOpenGateA")
            ' With the host stopped, the send is expected to return RC_SERVICESTOPPED, which shows
            ' the fifth box.
            Assert.Equal(5, iMessageBoxes)
        Finally
            closer.Dispose()
            frm.Close()
            ' The stop runs only if the service is not already Stopped, so it is harmless after
            ' btnStopService.
            StandIn.StopAppMonitor()
        End Try

        Assert.Equal({"Service Started", "Gate A Opened", "Gate B Opened", "Zone A Fire Alarm Activated",
                      "Sprinkler System Zone A Activated", "Service Stopped"}, StandIn.Entries(strLog, iSeen))
    End Sub

End Class
