' Stand-in for the Windows Service Control Manager, which this machine lacks: the client side of
' System.ServiceProcess that the project calls. It reaches a service hosted by this program's
' "start" verb (ServiceControlManager.vb) through the port file and loopback port it keeps.
Imports System.IO
Imports System.Net
Imports System.Net.Sockets

Namespace System.ServiceProcess

    Public Enum ServiceControllerStatus
        Stopped = 1
        Running = 4
        Paused = 7
    End Enum

    Public Class ServiceController
        Private ReadOnly _strName As String

        Public Sub New(ByVal name As String, ByVal machineName As String)
            _strName = name
        End Sub

        ''' <summary>
        ''' Throws for a name that was never installed; a service whose host doesn't answer is Stopped.
        ''' </summary>
        Public ReadOnly Property Status As ServiceControllerStatus
            Get
                If Not File.Exists(ServiceControlManager.InstalledFile(_strName)) Then
                    Throw New InvalidOperationException("Service " & _strName & " was not found on computer '.'.")
                End If
                ' Control code 4 interrogates the service for its status.
                Dim strReply As String = Ask(4)
                If strReply Is Nothing Then Return ServiceControllerStatus.Stopped
                Return CType([Enum].Parse(GetType(ServiceControllerStatus), strReply), ServiceControllerStatus)
            End Get
        End Property

        ''' <summary>
        ''' Runs this program's "start" verb for the service in a new process, with no start arguments.
        ''' </summary>
        Public Sub Start()
            If Status <> ServiceControllerStatus.Stopped Then
                Throw New InvalidOperationException("An instance of the service " & _strName & " is already running.")
            End If
            Process.Start(New ProcessStartInfo(GetType(ServiceController).Assembly.Location, "start " & _strName) With {.UseShellExecute = False})
        End Sub

        Public Sub [Stop]()
            ExecuteCommand(1)
        End Sub

        Public Sub ExecuteCommand(ByVal command As Integer)
            Dim strReply As String = Ask(command)
            If strReply Is Nothing OrElse strReply = "REFUSED" Then
                Throw New InvalidOperationException("Cannot control " & _strName & " service on computer '.'.")
            End If
        End Sub

        Public Sub WaitForStatus(ByVal desiredStatus As ServiceControllerStatus, ByVal timeout As TimeSpan)
            Dim dtEnd As DateTime = DateTime.Now + timeout
            Do Until Status = desiredStatus
                If DateTime.Now > dtEnd Then
                    Throw New TimeoutException("Time out has expired and the operation has not been completed.")
                End If
                Threading.Thread.Sleep(100)
            Loop
        End Sub

        ''' <summary>
        ''' Each control code opens and closes its own connection, so nothing is held to release.
        ''' </summary>
        Public Sub Close()
        End Sub

        ''' <summary>
        ''' Sends one control code to the running host and returns its reply, or Nothing when no host answers.
        ''' </summary>
        Private Function Ask(ByVal iCode As Integer) As String
            Dim strPortFile As String = ServiceControlManager.PortFile(_strName)
            If Not File.Exists(strPortFile) Then Return Nothing
            Try
                Using client As New TcpClient()
                    client.Connect(IPAddress.Loopback, CInt(File.ReadAllText(strPortFile)))
                    Dim writer As New StreamWriter(client.GetStream()) With {.AutoFlush = True}
                    writer.WriteLine(iCode)
                    Return New StreamReader(client.GetStream()).ReadLine()
                End Using
            Catch ex As SocketException
                Return Nothing
            End Try
        End Function
    End Class

End Namespace
