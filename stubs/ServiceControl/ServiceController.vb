' Stand-in for the Windows service control manager's System.ServiceProcess.ServiceController,
' compiled into ScanGW off Windows only (Mono's own throws NotImplementedException there).
' Services are the entries that the sc.exe stand-in beside this file keeps: one file
' <name>.service holding the binPath, in the folder named by SCANGW_SERVICE_TABLE
' (default /var/lib/scangw/services). A started service runs under mono-service, whose lock
' file <name>.lock holds its process id.
Imports System.IO

Namespace Global.System.ServiceProcess

    Public Class ServiceController
        Private _name As String

        Public Sub New(ByVal name As String)
            _name = name
        End Sub

        Private Shared ReadOnly Property Table As String
            Get
                Dim folder As String = Environment.GetEnvironmentVariable("SCANGW_SERVICE_TABLE")
                If String.IsNullOrEmpty(folder) Then folder = "/var/lib/scangw/services"
                Return folder
            End Get
        End Property

        Public Shared Function GetServices() As ServiceController()
            If Not Directory.Exists(Table) Then Return New ServiceController() {}
            Return Directory.GetFiles(Table, "*.service").Select(Function(f) New ServiceController(Path.GetFileNameWithoutExtension(f))).ToArray()
        End Function

        Public ReadOnly Property ServiceName As String
            Get
                Return _name
            End Get
        End Property

        ' sc create sets no display name, so it is the service name, as on Windows.
        Public ReadOnly Property DisplayName As String
            Get
                Return _name
            End Get
        End Property

        Private ReadOnly Property LockFile As String
            Get
                Return Path.Combine(Table, _name & ".lock")
            End Get
        End Property

        Private Function RunningProcess() As Process
            Try
                Dim p As Process = Process.GetProcessById(CInt(File.ReadAllText(LockFile).Trim()))
                ' A service process that has ended but is not yet reaped (state Z) runs no longer.
                If File.ReadAllText("/proc/" & p.Id & "/stat").Split(")"c).Last().Trim().StartsWith("Z") Then Return Nothing
                Return p
            Catch ex As Exception
                Return Nothing
            End Try
        End Function

        Public ReadOnly Property Status As ServiceControllerStatus
            Get
                If RunningProcess() Is Nothing Then Return ServiceControllerStatus.Stopped
                Return ServiceControllerStatus.Running
            End Get
        End Property

        ' The service name goes to OnStart as its first argument, as a start parameter does on Windows.
        ' A Windows service has no access to the user's desktop, so the service gets no display:
        ' a window it opens fails there as it does on Windows, instead of waiting unseen for an answer.
        Public Sub Start()
            Dim entry As String = Path.Combine(Table, _name & ".service")
            If Not File.Exists(entry) Then Throw New InvalidOperationException("Service " & _name & " was not found.")
            If Status = ServiceControllerStatus.Running Then Throw New InvalidOperationException("Service " & _name & " is running.")
            Dim host As New ProcessStartInfo("mono-service", "-l:""" & LockFile & """ """ & File.ReadAllText(entry).Trim() & """ """ & _name & """")
            host.UseShellExecute = False
            host.EnvironmentVariables.Remove("DISPLAY")
            ' A service that ended itself (End) leaves its lock file, whose process runs no longer.
            File.Delete(LockFile)
            Dim p As Process = Process.Start(host)
            p.WaitForExit()
            If p.ExitCode <> 0 Then Throw New InvalidOperationException("Service " & _name & " could not be started.")
        End Sub

        ' SIGTERM makes mono-service call OnStop and end.
        Public Sub [Stop]()
            Dim p As Process = RunningProcess()
            If p Is Nothing Then Throw New InvalidOperationException("Service " & _name & " is not running.")
            Process.Start("kill", p.Id.ToString()).WaitForExit()
        End Sub

        ' Holds no handle of its own: nothing to release.
        Public Sub Dispose()
        End Sub
    End Class

End Namespace
