' Runs as a Windows service that appends a timestamped line to a text log for start, stop, pause,
' resume and custom-command events. Main hands one instance to ServiceBase.Run. OnStart sets
' strLogDest, which every later WriteAuditEntry call reads, so it must run before the other
' handlers. Each write opens the file, appends one line and closes it again.
Imports System.ServiceProcess
Imports System.IO

Public Class AppMonitorService
    Inherits System.ServiceProcess.ServiceBase
    Private strLogDest As String

    Private components As System.ComponentModel.IContainer

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.AutoLog = False
        Me.CanPauseAndContinue = True
        Me.CanShutdown = True
        Me.ServiceName = "AppMonitorService"
    End Sub

    <MTAThread()> _
    Shared Sub Main()
        Dim ServicesToRun() As System.ServiceProcess.ServiceBase

        ServicesToRun = New System.ServiceProcess.ServiceBase() {New AppMonitorService()}

        System.ServiceProcess.ServiceBase.Run(ServicesToRun)
    End Sub

    Protected Overrides Sub OnStart(ByVal args() As String)
        'Make log event writes here for start event
        If args.Length = 0 Then 'They didn't suply a log file name, use default
            ' A path starting with a backslash is taken from the root of the current drive.
            strLogDest = "\Monitor.txt"
        Else
            strLogDest = args(0) 'Get log destination
        End If

        WriteAuditEntry(Now.ToString & ": " & "Service Started")
    End Sub

    Protected Overrides Sub OnStop()
        WriteAuditEntry(Now.ToString & ": " & "Service Stopped")
    End Sub
    Protected Overrides Sub OnPause()
        WriteAuditEntry(Now.ToString & ": " & "Service Paused")
    End Sub
    Protected Overrides Sub OnContinue()
        WriteAuditEntry(Now.ToString & ": " & "Service Resumed")
    End Sub
    ''' <summary>
    ''' Codes 128 to 131 get fixed messages. Any other code is logged with its number, so 140 gives
    ''' "UNDEFINED COMMAND RECEIVED (140)".
    ''' </summary>
    Protected Overrides Sub OnCustomCommand(ByVal iCommand As Integer)
        Select Case iCommand
            Case 128
                WriteAuditEntry(Now.ToString & ": " & "Gate A Opened")
            Case 129
                WriteAuditEntry(Now.ToString & ": " & "Gate B Opened")
            Case 130
                WriteAuditEntry(Now.ToString & ": " & "Zone A Fire Alarm Activated")
            Case 131
                WriteAuditEntry(Now.ToString & ": " & "Sprinkler System Zone A Activated")
            Case Else
                WriteAuditEntry(Now.ToString & ": " & "UNDEFINED COMMAND RECEIVED (" & iCommand.ToString & ")")
        End Select
    End Sub


    Private Sub WriteAuditEntry(ByVal strMsg As String)
        Dim sw As StreamWriter

        If File.Exists(strLogDest) Then
            sw = New StreamWriter(strLogDest, True)
        Else
            sw = File.CreateText(strLogDest)
        End If
        ' Finally closes the writer even if WriteLine throws, so the file is not left open for the
        ' next event.
        Try
            sw.WriteLine(strMsg)
        Finally
            sw.Close()
        End Try
    End Sub

End Class
