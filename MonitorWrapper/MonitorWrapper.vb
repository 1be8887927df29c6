Imports System.ServiceProcess

Public Class MonitorWrapper
    Public Enum MonitorRC
        RC_SUCCESS = 0
        RC_NOSERVICE = -1
        RC_SERVICESTOPPED = -2
        RC_SERVICECOMMANDFAIL = -3
    End Enum
    ''' <summary>
    ''' Windows accepts custom service commands only from 128 to 255, since lower codes are reserved
    ''' for system controls, so new codes must stay in that range.
    ''' </summary>
    Public Enum MonitorCode
        MON_GATE_A_OPEN = 128
        MON_GATE_B_OPEN = 129
        MON_FIREALARM_A = 130
        MON_SPRINKLER_A = 131
    End Enum
    ''' <summary>
    ''' "." means the local machine.
    ''' </summary>
    Private Shared _strMachineName As String = "."
    Private Shared _strMonitorServiceName As String = "AppMonitor"

    Public Shared Function MonitorThis(ByVal iCode As MonitorCode)
        Dim MS As ServiceController = Nothing

        Try
            MS = New ServiceController(_strMonitorServiceName, _strMachineName)
            If MS Is Nothing Then
                ' MS doesn't exist for some reason.
                Return MonitorRC.RC_NOSERVICE
            End If

            ' Now we need to check to see if the service is running.
            If MS.Status <> ServiceControllerStatus.Running Then
                ' service isn't started.... return.
                MS.Close()
                Return MonitorRC.RC_SERVICESTOPPED
            End If
        Catch ex As Exception
            ' Likely the service doesn't exist.
            If MS IsNot Nothing Then MS.Close()
            Return MonitorRC.RC_NOSERVICE
        End Try

        ' If we get here, we'll try to execute the command.
        Try
            ' If the service stops after the status check or rejects the code, the exception is
            ' reported as a command failure.
            MS.ExecuteCommand(iCode)
            Return MonitorRC.RC_SUCCESS
        Catch
            Return MonitorRC.RC_SERVICECOMMANDFAIL
        Finally
            MS.Close()
        End Try

    End Function
End Class
