' Stand-in for the Windows service manager's System.ServiceProcess.ServiceController, which Mono
' does not implement (each member throws NotImplementedException). It drives Mono's service host
' instead: a service runs while mono-service's lock file, /tmp/<name>.exe.lock, names a live
' process; Start launches mono-service on <name>.exe in the calling program's folder with the
' caller's environment; Stop sends that process TERM. A service that does not run and has no
' <name>.exe there is not installed: Status throws, as the service manager does for an unknown
' name. Only the members the tray calls are here.

Namespace Global.System.ServiceProcess

    Public Enum ServiceControllerStatus
        Stopped = 1
        Running = 4
    End Enum

    Public Class ServiceController
        Private Const LockFolder As String = "/tmp"
        Private ReadOnly name As String

        Public Sub New(ByVal name As String)
            Me.name = name
        End Sub

        Public ReadOnly Property Status() As ServiceControllerStatus
            Get
                Dim id As String = HostId()
                If id = "" AndAlso Not File.Exists(ServiceFile()) Then Throw New InvalidOperationException("Service " & name & " was not found.")
                Return If(id = "", ServiceControllerStatus.Stopped, ServiceControllerStatus.Running)
            End Get
        End Property

        Public Sub Start()
            If HostId() <> "" Then Throw New InvalidOperationException("Service " & name & " is already running.")
            ' A lock file left by a host that died would keep mono-service from starting.
            File.Delete(LockFile())
            Dim info As New ProcessStartInfo("mono-service", "-d:" & AppDomain.CurrentDomain.BaseDirectory & " " & ServiceFile())
            info.UseShellExecute = False
            Process.Start(info).WaitForExit()
        End Sub

        Public Sub [Stop]()
            Dim id As String = HostId()
            If id = "" Then Throw New InvalidOperationException("Service " & name & " is not running.")
            Dim info As New ProcessStartInfo("kill", "-TERM " & id)
            info.UseShellExecute = False
            Process.Start(info).WaitForExit()
        End Sub

        ''' <summary>The service's program, in the calling program's folder.</summary>
        Private Function ServiceFile() As String
            Return Path.Combine(AppDomain.CurrentDomain.BaseDirectory, name & ".exe")
        End Function

        Private Function LockFile() As String
            Return Path.Combine(LockFolder, name & ".exe.lock")
        End Function

        ''' <summary>The id of the live process that the lock file names, or "".</summary>
        Private Function HostId() As String
            Try
                Dim id As String = File.ReadAllText(LockFile()).Trim()
                ' A host that has ended but is not yet reaped (state Z) no longer runs.
                Return If(id <> "" AndAlso Not File.ReadAllText("/proc/" & id & "/stat").Contains(") Z "), id, "")
            Catch ex As IOException
                Return ""
            End Try
        End Function
    End Class
End Namespace
