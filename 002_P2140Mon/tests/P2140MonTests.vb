''' <summary>
''' Drives the P2140Mon service end to end through ServiceRun. Each test builds a fresh install
''' folder, starts the service under mono-service, then changes the board file or sends a Unix
''' signal. It then polls the event log text, stats.dat and the marker and script logs until the
''' expected effect shows or the wait times out. The string given to ServiceRun is written to
''' state.dat and chooses what a lockout does; Nothing leaves state.dat out. Each ServiceRun is
''' disposed at the end of its Using block, which kills a live host and deletes its folder.
''' </summary>
Public Class P2140MonTests

    <Fact>
    Public Sub StartLogsTheBoardAndWritesStatsEverySecond()
        Using s As New ServiceRun("ignore")
            ' Start waits up to 15 seconds for the started entry, then reads the host's process id
            ' from service.lock for later signals.
            s.Start()
            Assert.Contains("P2140Mon is starting. . .", s.Log())
            Assert.Contains("P2140Mon reports P2140 Mode as P2140_PC_RUNNING - Firmware version as 1.4 - Bootloader version as 1.0", s.Log())
            ' 62 x 0.403 = 24.986 C = 76.9748 F; 400 x 0.0321 = 12.84 V; 125 x 0.016 = 2 A ...
            Assert.Equal("76.9748F|12.84V / 2A|12.0054V / 4A|4.9982V / 2A", s.Read("stats.dat"))

            ' 300 x 0.0321 = 9.63 V, so a later poll writes 9.63V in the power-source field;
            ' WaitFor is needed because the service only sees the change on its next pass.
            s.SetBoard("batt_v", 300)
            Assert.True(ServiceRun.WaitFor(Function() s.Read("stats.dat").Contains("F|9.63V / 2A|")))
        End Using
    End Sub

    <Fact>
    Public Sub StartFailsWhenTheMonitorEndsInItsFirstPass()
        ' The first poll finds the lockout with no state.dat, which ends the monitor thread.
        Using s As New ServiceRun(Nothing)
            ' Setting state 7 before Start makes the very first poll meet the lockout.
            s.SetBoard("state", 7)
            ' Start is told to wait for the unhandled-exception entry, since the started entry
            ' never comes.
            s.Start("P2140Mon has encountered an unhandled exception")
            ' This test takes the lock file's disappearance as the sign that the host has ended.
            Assert.True(ServiceRun.WaitFor(Function() Not s.Has("service.lock")))
            Assert.DoesNotContain("P2140Mon has started.", s.Log())
        End Using
    End Sub

    <Fact>
    Public Sub PauseStopsPollingUntilContinueAndStopEndsTheService()
        Using s As New ServiceRun("ignore")
            s.Start()
            ' The pause must be logged before the board changes, or a poll could still pick up the
            ' new voltage.
            s.Signal("USR1")
            Assert.True(ServiceRun.WaitFor(Function() s.Log().Contains("P2140Mon has paused.")))
            s.SetBoard("batt_v", 300)
            ' 2.5 seconds spans more than two one-second polls, so an unchanged 12.84V shows that
            ' polling has really stopped.
            Threading.Thread.Sleep(2500)
            Assert.Contains("|12.84V", s.Read("stats.dat"))

            s.Signal("USR2")
            Assert.True(ServiceRun.WaitFor(Function() s.Log().Contains("P2140Mon has resumed.")))
            Assert.True(ServiceRun.WaitFor(Function() s.Read("stats.dat").Contains("|9.63V")))

            ' Alive turns false once /proc no longer holds the host's process id.
            s.Signal("TERM")
            Assert.True(ServiceRun.WaitFor(Function() Not s.Alive))
            Assert.Contains("P2140Mon has shutdown.", s.Log())
        End Using
    End Sub

    <Fact>
    Public Sub NoBoardWarnsAfterThirtyOneFailedPolls()
        Using s As New ServiceRun("ignore")
            ' With no board file the service cannot reach the board, so it never writes stats.dat.
            File.Delete(Path.Combine(s.Dir, "board.txt"))
            s.Start()
            ' The timeout is raised to 45 seconds because the warning comes only after 31 failed
            ' one-second polls, past the default 15.
            Assert.True(ServiceRun.WaitFor(Function() s.Log().Contains("has failed to communicate with the P2140 PSU for 30 seconds."), 45))
            Assert.False(s.Has("stats.dat"))
        End Using
    End Sub

    <Fact>
    Public Sub LockoutWithShutdownRunsShutdownBatWritesMarkerAndShutsDown()
        Using s As New ServiceRun("shutdown")
            s.Start()
            ' With state.dat set to "shutdown", the lockout runs Shutdown.bat, calls shutdown.exe
            ' under windir's system32 with /s /t 0 and leaves shutdown.dat behind.
            s.SetBoard("state", 7)
            Assert.True(ServiceRun.WaitFor(Function() s.Read("windir/system32/shutdown.log") <> ""))
            Assert.Equal("/s /t 0" & vbLf, s.Read("windir/system32/shutdown.log"))
            Assert.Equal("ran" & vbLf, s.Read("Shutdown.bat.log"))
            Assert.True(s.Has("shutdown.dat"))
            Assert.Contains("will shutdown. . .", s.Log())
        End Using
    End Sub

    <Fact>
    Public Sub LockoutWithIgnoreOnlyLogs()
        Using s As New ServiceRun("ignore")
            s.Start()
            s.SetBoard("state", 7)
            Assert.True(ServiceRun.WaitFor(Function() s.Log().Contains("imminent power loss and will ignore. . .")))
            ' Waiting longer than a poll gives any wrongly taken action time to leave its files.
            Threading.Thread.Sleep(1500)
            Assert.False(s.Has("Shutdown.bat.log"))
            Assert.False(s.Has("shutdown.dat"))
            Assert.False(s.Has("windir/system32/shutdown.log"))
        End Using
    End Sub

    <Fact>
    Public Sub ResumedMarkerRunsWakeUpOnceAndArmsTheNextLockout()
        Using s As New ServiceRun("standby")
            s.Start()
            s.SetBoard("state", 7)
            Assert.True(ServiceRun.WaitFor(Function() s.Read("Shutdown.bat.log") = "ran" & vbLf))
            ' Later polls that still see the lockout must not run Shutdown.bat again, so its log
            ' stays at one line.
            Threading.Thread.Sleep(1500)
            Assert.Equal("ran" & vbLf, s.Read("Shutdown.bat.log"))

            ' Only the file's presence matters: the service deletes it, runs WakeUp.bat once and
            ' re-arms, so the lockout still set runs Shutdown.bat a second time.
            File.WriteAllText(Path.Combine(s.Dir, "resumed.dat"), "please do not delete me")
            Assert.True(ServiceRun.WaitFor(Function() Not s.Has("resumed.dat")))
            Assert.True(ServiceRun.WaitFor(Function() s.Read("Shutdown.bat.log") = "ran" & vbLf & "ran" & vbLf))
            Assert.Equal("ran" & vbLf, s.Read("WakeUp.bat.log"))
        End Using
    End Sub

    <Fact>
    Public Sub RecoveryBootRunsWakeUpOnlyAfterAShutdown()
        For Each state As String In {"shutdown", "hibernate"}
            Using s As New ServiceRun(state)
                ' At startup the service removes a leftover shutdown.dat, and runs WakeUp.bat only
                ' when state.dat says "shutdown"; for "hibernate" no WakeUp.bat.log may appear
                ' within two seconds.
                File.WriteAllText(Path.Combine(s.Dir, "shutdown.dat"), "please do not delete me")
                s.Start()
                Assert.False(s.Has("shutdown.dat"))
                Assert.Equal(state = "shutdown", ServiceRun.WaitFor(Function() s.Has("WakeUp.bat.log"), 2))
            End Using
        Next
    End Sub

    <Fact>
    Public Sub InstallAndUninstallRunTheProjectInstaller()
        Using s As New ServiceRun("ignore")
            ' installutil takes an argument that begins with "/" for an option, so the path is relative.
            Assert.EndsWith("OnCommitted" & vbLf & "exit 0", ServiceRun.Run("mono", "/usr/lib/mono/4.5/installutil.exe P2140Mon.exe", s.Dir))
            ' /u uninstalls; the output must end with the installer's OnAfterUninstall line
            ' followed by the exit code that Run appends.
            Assert.EndsWith("OnAfterUninstall" & vbLf & "exit 0", ServiceRun.Run("mono", "/usr/lib/mono/4.5/installutil.exe /u P2140Mon.exe", s.Dir))
        End Using
    End Sub
End Class
