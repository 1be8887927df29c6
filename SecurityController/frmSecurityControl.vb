' Provides a control form whose buttons send gate, fire alarm and sprinkler commands through
' MonitorThis, and start or stop the local AppMonitor Windows service. The four command buttons
' pass a MonitorCode to SendMonitorCommand, which turns the result into a message box. The service
' buttons each build their own ServiceController for "AppMonitor" on the local machine ("."), so
' no state is shared between clicks.
Option Strict On
Option Explicit On 

Imports System.ServiceProcess
Imports MonitorWrapper.MonitorWrapper

Public Class frmSecurityControl

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Private Sub frmSecurityControl_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub

    Private Sub btnOpenGateA_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOpenGateA.Click
		SendMonitorCommand(MonitorCode.MON_GATE_A_OPEN)
    End Sub

    Private Sub btnOpenGateB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOpenGateB.Click
		SendMonitorCommand(MonitorCode.MON_GATE_B_OPEN)
	End Sub

	Private Sub btnFireAlarmZoneA_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnFireAlarmZoneA.Click
		SendMonitorCommand(MonitorCode.MON_FIREALARM_A)
	End Sub

	Private Sub btnSprinklerZoneA_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnSprinklerZoneA.Click
		SendMonitorCommand(MonitorCode.MON_SPRINKLER_A)
	End Sub

#Region " Special Methods - Stops/Starts Service "

	''' <summary>
	''' A start is only attempted from Stopped; pending or paused states fall to the refusal message
	''' below.
	''' </summary>
	Private Sub btnStartService_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnStartService.Click
		'start the monitor/watch dog service
		Dim sc As New ServiceController("AppMonitor", ".")
		Dim serviceStatus As ServiceControllerStatus
		If IsNothing(sc) Then
			MessageBox.Show("Could Not Find AppMonitor Service On This Machine")
			Return
		End If
		Try
			' Reading Status throws InvalidOperationException when no service of that name is
			' installed, which is reported as not found.
			serviceStatus = sc.Status
		Catch ex As InvalidOperationException
			MessageBox.Show("Could Not Find AppMonitor Service On This Machine")
			Return
		End Try
		If serviceStatus = ServiceControllerStatus.Stopped Then
			Try
				sc.Start()
				' If Running is not reached within 10 seconds, WaitForStatus throws a timeout
				' exception, and the general Catch reports failure even though the start may still
				' finish.
				sc.WaitForStatus(ServiceControllerStatus.Running, New TimeSpan(0, 0, 10))
				MessageBox.Show("AppMonitor Service Started: Status = " & sc.Status.ToString())
			Catch ex As Exception
				'( cannot start service )
				MessageBox.Show("Unable To Start AppMonitor Service")
			End Try
		Else
			MessageBox.Show("AppMonitor Service Wasn't Stopped - Unable To Start It")
		End If
	End Sub

	Private Sub btnStopService_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnStopService.Click
		'stop the monitor/watch dog service
		Dim sc As New ServiceController("AppMonitor", ".")
		Dim serviceStatus As ServiceControllerStatus
		If IsNothing(sc) Then
			MessageBox.Show("Could Not Find AppMonitor Service On This Machine")
			Return
		End If
		Try
			serviceStatus = sc.Status
		Catch ex As InvalidOperationException
			MessageBox.Show("Could Not Find AppMonitor Service On This Machine")
			Return
		End Try
		' A stop is only attempted from Running, so a paused or start-pending service gets the
		' refusal message.
		If serviceStatus = ServiceControllerStatus.Running Then
			Try
				sc.Stop()
				sc.WaitForStatus(ServiceControllerStatus.Stopped, New TimeSpan(0, 0, 10))
				MessageBox.Show("AppMonitor Service Stopped: Status = " & sc.Status.ToString())
			Catch ex As Exception
				MessageBox.Show("Unable To Stop AppMonitor Service")
			End Try
		Else
			MessageBox.Show("AppMonitor Service Wasn't Started - Unable To Stop It")
		End If
	End Sub

#End Region

#Region " Methods that Send commands to monitor service "

	Private Sub SendMonitorCommand(ByVal cmd As MonitorCode)
		' Option Strict requires the explicit CType to read the MonitorThis result as a MonitorRC
		' value.
		Dim rc As MonitorRC = CType(MonitorThis(cmd), MonitorRC)
		Select Case rc
			Case MonitorRC.RC_NOSERVICE
				MessageBox.Show("AppMonitor Service Not Found")
			Case MonitorRC.RC_SERVICESTOPPED
				MessageBox.Show("Unable to Send Command - Service Stopped")
			' Success shows nothing, and any code not listed here also passes silently.
			Case MonitorRC.RC_SUCCESS
		End Select
	End Sub


#End Region 'ACTUAL METHODS THAT SEND MESSAGES TO MONITOR SERVICE

End Class
