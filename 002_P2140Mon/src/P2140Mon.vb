' Runs as a Windows service that polls a P2140 board once a second on a worker thread, writes a
' summary of its readings to stats.dat and, when the board reports its shutdown-lockout mode,
' carries out the hibernate, standby or shutdown action named in state.dat. The service callbacks
' and the worker talk only through the shared ServiceState field: a callback posts a requested
' state and sleeps in 100 ms steps until the worker acknowledges it on its next pass. OnStart
' launches the worker, waits for its first pass, and only then starts a watchdog thread that
' throws if the worker ends without OnStop following it. Marker files in the application directory
' carry shutdown and wake-up events across reboots and resumes, and they trigger the optional
' Shutdown.bat and WakeUp.bat scripts.
Imports P2140

Imports System
Imports System.Runtime.InteropServices
Imports System.Threading
Imports System.IO
Imports System.Security.Permissions
Imports System.ServiceProcess
Imports System.Windows.Forms


Public Class P2140Mon

    '** Support Enumerations **
    Private Enum SERVICE_STATE As Integer
        ' Service is starting
        SERVICE_STARTING = 0

        ' Service is in normal running state
        SERVICE_RUNNING

        ' A pause has been requested
        SERVICE_PAUSE_REQUESTED

        ' Service is paused
        SERVICE_PAUSED

        ' The service is resuming from a pause state
        SERVICE_RESUME_REQUESTED

        ' A stop has been requested
        SERVICE_STOP_REQUESTED

        ' The service is currently shutting down
        SERVICE_STOPPING

        ' The service is stopped
        SERVICE_STOPPED
    End Enum

    ''' <summary>
    ''' Values are numbered by position from 0, so P2140_SHUTDOWN_LOCKOUT is 7; the board's mode
    ''' byte is cast or compared against these, so reordering the members changes their meaning.
    ''' </summary>
    Private Enum P2140_MODE As Byte
        P2140_IDLE = 0
        P2140_POWER_PSU
        P2140_POWER_PC
        P2140_BOOT_LOCKOUT
        P2140_PC_RUNNING
        P2140_SHUTDOWN_DELAY
        P2140_ACPI_DELAY
        P2140_SHUTDOWN_LOCKOUT
        P2140_STANDBY
        P2140_FORCED_SHUTDOWN
        P2140_INITIALIZING
    End Enum

    '** Member Variables **
    Dim ServiceState As SERVICE_STATE = SERVICE_STATE.SERVICE_STARTING
    ''' <summary>
    ''' Serves both as the event log source name and as the prefix of every logged message.
    ''' </summary>
    Dim MyName As String = My.Application.Info.AssemblyName
    ''' <summary>
    ''' Set once a lockout action has been taken, so that later polls still in lockout do not repeat
    ''' it; only a resumed.dat marker clears it.
    ''' </summary>
    Dim shuttingDown As Boolean = False

    Public Sub New()

        InitializeComponent()

    End Sub

    Protected Overrides Sub OnStart(ByVal args() As String)

        ServiceState = SERVICE_STATE.SERVICE_STARTING

        If Not EventLog.SourceExists(MyName) Then

            EventLog.CreateEventSource(MyName, "Application")

        End If

        EventLog.WriteEntry(MyName + " is starting. . .", EventLogEntryType.Information)

        ' shutdown.dat is written just before this service runs shutdown.exe, so finding it here
        ' means the last stop came through that path; the marker is deleted so that a later start
        ' does not run WakeUp.bat again.
        If File.Exists(My.Application.Info.DirectoryPath + "\shutdown.dat") Then
            'This is a recovery boot
            If File.ReadAllText(My.Application.Info.DirectoryPath + "\state.dat", System.Text.Encoding.Default) = "shutdown" Then
                If File.Exists(My.Application.Info.DirectoryPath + "\WakeUp.bat") Then _
                LaunchProcess(My.Application.Info.DirectoryPath, "WakeUp.bat", "", False)
            End If
            File.Delete(My.Application.Info.DirectoryPath + "\shutdown.dat")
        End If

        Dim MainThreadStart As New ThreadStart(AddressOf MonitorWorkerThread)
        Dim MainThread As New Thread(MainThreadStart)
        MainThread.Start()
        ' OnStart returns only after the monitor thread's first pass sets RUNNING, and fails if
        ' the thread ended before that.
        While ServiceState <> SERVICE_STATE.SERVICE_RUNNING And ServiceState <> SERVICE_STATE.SERVICE_STOPPING
            Thread.Sleep(100)
        End While
        ' Throwing from OnStart makes the service start fail after the worker has already logged
        ' why it ended.
        If ServiceState = SERVICE_STATE.SERVICE_STOPPING Then Throw New Exception(MyName + " has failed to start.")
        'Start watchdog thread now that main thread is running
        Dim DeadmanThreadStart As New ThreadStart(AddressOf DeadmanWorkerThread)
        Dim DeadmanThread As New Thread(DeadmanThreadStart)
        DeadmanThread.Start()

        EventLog.WriteEntry(MyName + " has started.", EventLogEntryType.Information)
    End Sub

    Protected Overrides Sub OnStop()

        ' If the worker has already ended, it can no longer move the state on to STOPPING, so
        ' overwriting STOPPING here would leave the wait loop below spinning forever.
        If ServiceState <> SERVICE_STATE.SERVICE_STOPPING Then
            ServiceState = SERVICE_STATE.SERVICE_STOP_REQUESTED
        End If

        EventLog.WriteEntry(MyName + " is shutting down. . .", EventLogEntryType.Information)

        While ServiceState <> SERVICE_STATE.SERVICE_STOPPING
            Thread.Sleep(100)
        End While

        ' STOPPED is what lets the watchdog loop exit instead of throwing.
        ServiceState = SERVICE_STATE.SERVICE_STOPPED

        EventLog.WriteEntry(MyName + " has shutdown.", EventLogEntryType.Information)

    End Sub

    Protected Overrides Sub OnPause()

        ServiceState = SERVICE_STATE.SERVICE_PAUSE_REQUESTED

        EventLog.WriteEntry(MyName + " is pausing. . .", EventLogEntryType.Information)

        ' Returns only after the worker's next pass, which can take up to about one second because
        ' of its sleep.
        While ServiceState <> SERVICE_STATE.SERVICE_PAUSED
            Thread.Sleep(100)
        End While

        EventLog.WriteEntry(MyName + " has paused.", EventLogEntryType.Information)

    End Sub

    Protected Overrides Sub OnContinue()

        ServiceState = SERVICE_STATE.SERVICE_RESUME_REQUESTED

        EventLog.WriteEntry(MyName + " is resuming. . .", EventLogEntryType.Information)

        While ServiceState <> SERVICE_STATE.SERVICE_RUNNING
            Thread.Sleep(100)
        End While

        EventLog.WriteEntry(MyName + " has resumed.", EventLogEntryType.Information)

    End Sub

    Protected Overrides Sub OnShutdown()

        EventLog.WriteEntry(MyName + " has received a system shutdown notification.", EventLogEntryType.Information)

        MyBase.OnShutdown()

    End Sub

    Protected Overrides Sub OnSessionChange(ByVal changeDescription As System.ServiceProcess.SessionChangeDescription)

        EventLog.WriteEntry(MyName + " has received a session change notification: " + changeDescription.Reason.ToString, EventLogEntryType.Information)

        MyBase.OnSessionChange(changeDescription)

    End Sub

    ''' <summary>
    ''' Each pass handles at most one state; while paused, no case matches and the loop only sleeps.
    ''' </summary>
    Private Sub MonitorWorkerThread()

        ' Counts failed polls; successful polls leave it unchanged, so the warning fires on the
        ' 31st failure counted and the count then restarts from zero.
        Dim CommFailCount As Integer = 0

        Try

            Dim Board As New P2140.P2140Board()
            ' A failure while reading the mode or the versions is only logged; the polling loop
            ' still runs.
            Try
                EventLog.WriteEntry(MyName + " reports P2140 Mode as " + CType(Board.GetMode, P2140_MODE).ToString + " - Firmware version as " + Board.GetFWVersion + " - Bootloader version as " + Board.GetBLVersion)
            Catch ex As Exception
                EventLog.WriteEntry(MyName + " has encountered an unexpected exception.  Service shutdown is likely." + vbCrLf + vbCrLf + ex.Message + ex.StackTrace, EventLogEntryType.Error)
            End Try

            ' Ends only on STOP_REQUESTED, which comes either from OnStop or from the shutdown
            ' action below.
            While ServiceState <> SERVICE_STATE.SERVICE_STOP_REQUESTED
                Select Case ServiceState
                    ' STARTING gets a full pass so that the first poll finishes before OnStart is
                    ' released.
                    Case SERVICE_STATE.SERVICE_STARTING, SERVICE_STATE.SERVICE_RUNNING
                        If Not Board.PollBoard Then
                            CommFailCount = CommFailCount + 1
                            If CommFailCount > 30 Then
                                EventLog.WriteEntry(MyName + " has failed to communicate with the P2140 PSU for 30 seconds.", EventLogEntryType.Warning)
                                CommFailCount = 0
                            End If
                        Else
                            ' Temperature is converted with F = C × 1.8 + 32, so a reading of 25
                            ' becomes 77; the fields are joined as temperature|battery V /
                            ' A|primary V / A|secondary V / A.
                            Dim summary As String = (Board.cb.Temp * 1.8 + 32).ToString + "F|" + Board.cb.Batt_V.ToString + "V / " + CStr(Board.cb.Batt_C) + _
                                                    "A|" + Board.cb.PriOut_V.ToString + "V / " + CStr(Board.cb.PriOut_C) + _
                                                    "A|" + Board.cb.SecOut_V.ToString + "V / " + Board.cb.SecOut_C.ToString + "A"
                            ' Write errors are swallowed so that a locked or unwritable stats file
                            ' does not stop monitoring.
                            Try
                                System.IO.File.WriteAllText(My.Application.Info.DirectoryPath + "\stats.dat", summary)
                            Catch ex As Exception

                            End Try
                            If (Board.cb.State = P2140_MODE.P2140_SHUTDOWN_LOCKOUT) And Not shuttingDown Then
                                ' The action is the exact text of state.dat; any text other than
                                ' "ignore" still runs Shutdown.bat and sets the flag, even if no
                                ' power case below matches it.
                                Dim action = System.IO.File.ReadAllText(My.Application.Info.DirectoryPath + "\state.dat", System.Text.Encoding.Default)
                                EventLog.WriteEntry(MyName + " has been notified of an imminent power loss and will " + action + ". . .", EventLogEntryType.Information)
                                ' With "ignore" the flag stays clear, so the log entry and the
                                ' file read repeat on every poll for as long as lockout lasts.
                                If action <> "ignore" Then
                                    ' The two-argument overload waits for the script to exit, so
                                    ' it finishes before the power action below.
                                    If File.Exists(My.Application.Info.DirectoryPath + "\Shutdown.bat") Then _
                                        LaunchProcess(My.Application.Info.DirectoryPath, "Shutdown.bat")
                                    shuttingDown = True
                                End If
                                Select Case action
                                    Case "hibernate"
                                        Application.SetSuspendState(PowerState.Hibernate, False, True)

                                    Case "shutdown"
                                        ' The marker must exist before the system goes down so
                                        ' that the next OnStart treats that boot as a recovery.
                                        System.IO.File.WriteAllText(My.Application.Info.DirectoryPath + "\shutdown.dat", "please do not delete me")
                                        ' Ends the loop after this pass's sleep, and the Finally
                                        ' block then moves the state to STOPPING.
                                        ServiceState = SERVICE_STATE.SERVICE_STOP_REQUESTED
                                        LaunchProcess(Environ("windir") + "\system32", "shutdown.exe", "/s /t 0", False)

                                    Case "standby"
                                        Application.SetSuspendState(PowerState.Suspend, False, False)

                                End Select
                            End If
                        End If
                        ' Checked on every running pass, even when the poll failed; clearing the
                        ' flag lets a later lockout be acted on again.
                        If File.Exists(My.Application.Info.DirectoryPath + "\resumed.dat") Then
                            'System resumed, check for shutdown state
                            EventLog.WriteEntry(MyName + " has been notified of a system wakeup event. . .", EventLogEntryType.Information)
                            If File.Exists(My.Application.Info.DirectoryPath + "\WakeUp.bat") Then _
                                LaunchProcess(My.Application.Info.DirectoryPath, "WakeUp.bat", "", False)
                            File.Delete(My.Application.Info.DirectoryPath + "\resumed.dat")
                            shuttingDown = False
                        End If

                        ' This first-pass promotion is what releases the wait loop in OnStart.
                        If ServiceState = SERVICE_STATE.SERVICE_STARTING Then ServiceState = SERVICE_STATE.SERVICE_RUNNING

                    Case SERVICE_STATE.SERVICE_PAUSE_REQUESTED
                        ServiceState = SERVICE_STATE.SERVICE_PAUSED

                    Case SERVICE_STATE.SERVICE_RESUME_REQUESTED
                        ServiceState = SERVICE_STATE.SERVICE_RUNNING

                End Select
                ' Sets both the poll rate and how long callbacks wait for an acknowledgment.
                Thread.Sleep(1000)
            End While
        Catch ex As Exception
            EventLog.WriteEntry(MyName + " has encountered an unhandled exception and is shutting down. . ." + vbCrLf + vbCrLf + ex.Message + ex.StackTrace, EventLogEntryType.Error)
        Finally
            ' Runs on a normal exit and on an exception alike; OnStop waits for this value, and
            ' OnStart treats it as a failure.
            ServiceState = SERVICE_STATE.SERVICE_STOPPING
        End Try
    End Sub

    ''' <summary>
    ''' If STOPPING lasts through a 5-second sleep without OnStop moving it on, the thread throws,
    ''' and an unhandled exception on a thread ends the process; after a normal stop, OnStop sets
    ''' STOPPED and the loop exits.
    ''' </summary>
    Private Sub DeadmanWorkerThread()

        While ServiceState <> SERVICE_STATE.SERVICE_STOPPED
            If ServiceState = SERVICE_STATE.SERVICE_STOPPING Then
                Thread.Sleep(5000)
                If ServiceState <> SERVICE_STATE.SERVICE_STOPPING Then Exit While
                Throw New Exception(MyName + " has shutdown unexpectedly.")
            Else
                Thread.Sleep(1000)
            End If
        End While

    End Sub

    ''' <summary>
    ''' This overload always waits for the launched process to exit and passes no arguments.
    ''' </summary>
    Private Sub LaunchProcess(ByVal workingDirectory As String, ByVal fileName As String)
        LaunchProcess(workingDirectory, fileName, "", True)
    End Sub

    ''' <summary>
    ''' Using disposes only the Process object; when wait is False, the started program keeps
    ''' running on its own.
    ''' </summary>
    Private Sub LaunchProcess(ByVal workingDirectory As String, ByVal fileName As String, ByVal arguments As String, ByVal wait As Boolean)
        Dim P As New System.Diagnostics.ProcessStartInfo

        P.FileName = workingDirectory + "\" + fileName
        P.WorkingDirectory = workingDirectory
        P.Arguments = arguments
        P.CreateNoWindow = True
        Using p2 As System.Diagnostics.Process = System.Diagnostics.Process.Start(P)
            If wait Then p2.WaitForExit()
        End Using

    End Sub

End Class
