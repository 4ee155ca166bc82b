' The options dialog as the tray opens it, in the tray's folder, on a fresh copy of the stand-in board.
Public Class OptionsTests
    Implements IDisposable

    ''' <summary>
    ''' The dialog reads and writes state.dat, stats.dat and the scripts in the tray's own output
    ''' folder, so every test in this class shares those files.
    ''' </summary>
    Private ReadOnly folder As String = Path.GetDirectoryName(GetType(frmOptions).Assembly.Location)
    ''' <summary>
    ''' Each test gets its own copy of board.txt, which P2140_BOARD points to before the dialog
    ''' opens.
    ''' </summary>
    Private ReadOnly boardFile As String = Path.GetTempFileName()
    ''' <summary>
    ''' Used to check the service's status and, in Dispose, to stop a service the dialog started.
    ''' </summary>
    Private ReadOnly service As New ServiceController("P2140Mon")
    Private form As frmOptions

    Public Sub New()
        File.Copy(Path.Combine(folder, "board.txt"), boardFile, True)
        ' The variable is set for the whole process, so the dialog and any service started from it
        ' with this environment see this test's board copy.
        Environment.SetEnvironmentVariable("P2140_BOARD", boardFile)
    End Sub

    ''' <summary>Opens the dialog on a page; a button answers a click only on the page shown.</summary>
    Private Sub Open(Optional ByVal page As Integer = 0)
        form = New frmOptions()
        form.Show()
        ' Selecting the page after Show and then pumping messages lets the page's handlers run
        ' before any assertion.
        form.TabControl1.SelectedIndex = page
        Application.DoEvents()
    End Sub

    Private Function Board(ByVal key As String) As String
        For Each line As String In File.ReadAllLines(boardFile)
            ' Returns the text after "key=", for example "sddly=20000" gives "20000"; Nothing when
            ' no line has the key.
            If line.StartsWith(key & "=") Then Return line.Substring(key.Length + 1)
        Next
        Return Nothing
    End Function

    Private Sub SetBoard(ByVal key As String, ByVal value As Integer)
        ' Lines starting with "key=" are rewritten and the rest kept, so a key not already present
        ' is never added.
        File.WriteAllLines(boardFile, Array.ConvertAll(File.ReadAllLines(boardFile), Function(l) If(l.StartsWith(key & "="), key & "=" & value, l)))
    End Sub

    Private Function StateDat() As String
        Return File.ReadAllText(Path.Combine(folder, "state.dat"))
    End Function

    Friend Shared Function WaitFor(ByVal condition As Func(Of Boolean)) As Boolean
        Dim deadline As DateTime = DateTime.Now.AddSeconds(15)
        While Not condition()
            If DateTime.Now > deadline Then Return False
            ' Pumping messages while waiting lets the dialog's timer tick on this same thread.
            Application.DoEvents()
            Thread.Sleep(50)
        End While
        Return True
    End Function

    <Fact>
    Public Sub LoadChecksTheRadioThatStateDatNamesAndEachRadioWritesItsWord()
        File.WriteAllText(Path.Combine(folder, "state.dat"), "shutdown")
        Open()
        Assert.True(form.rShutdown.Checked)
        Assert.Equal("shutdown", StateDat())
        ' Checking another radio unchecks rShutdown and rewrites state.dat with that radio's word.
        form.rHibernate.Checked = True
        Assert.False(form.rShutdown.Checked)
        Assert.Equal("hibernate", StateDat())
        form.Dispose()

        ' With no state.dat, loading falls back to Ignore and writes "ignore" at once.
        File.Delete(Path.Combine(folder, "state.dat"))
        Open()
        Assert.True(form.rIgnore.Checked)
        Assert.Equal("ignore", StateDat())
    End Sub

    <Fact>
    Public Sub ActionBoxesShowWhichScriptsExist()
        File.WriteAllText(Path.Combine(folder, "WakeUp.bat"), "")
        File.Delete(Path.Combine(folder, "Shutdown.bat"))
        Open()
        ' Deleting WakeUp.bat after Open shows that the boxes reflect the files as they were at
        ' load time.
        File.Delete(Path.Combine(folder, "WakeUp.bat"))
        Assert.True(form.chkWakeUpTask.Checked)
        Assert.False(form.chkShutdownTask.Checked)
        ' The path is built with a backslash even on Linux.
        Assert.Equal(folder & "\Shutdown.bat", form.txtShutdownTask.Text)
    End Sub

    <Fact>
    Public Sub BarsTakeTheBoardParametersAndSaveWritesThem()
        Open()
        ' The starting values come from the board copy, which here reads 6, 450 and 720.
        Assert.Equal(6, form.TrackBar1.Value)
        Assert.Equal(450, form.TrackBar2.Value)
        Assert.Equal(720, form.TrackBar3.Value)

        ' btnSave answers only on the page shown, so its tab is selected first.
        form.TabControl1.SelectedTab = form.TabPage4
        form.TrackBar1.Value = 20000
        form.TrackBar2.Value = 400
        form.TrackBar3.Value = 100
        form.btnSave.PerformClick()
        Assert.Equal("20000", Board("sddly"))
        Assert.Equal("400", Board("sdlo"))
        Assert.Equal("100", Board("dmt"))
        ' Save also writes lobatt and acpi_delay, though no bar here sets them.
        Assert.Equal("368", Board("lobatt"))
        Assert.Equal("37", Board("acpi_delay"))
    End Sub

    <Fact>
    Public Sub MonitoringTickShowsModeCountdownLightsAndPowerState()
        SetBoard("state", 6)
        SetBoard("counter", 42)
        SetBoard("leds_lsb", 1)
        SetBoard("leds_msb", 2)
        SetBoard("jumpers", 4)
        Open()
        ' The next tick shows lastPowerState unchanged in lblPwrState.
        form.lastPowerState = "Resume"
        ' The timer runs only while page 3 is shown, as the check after going back to page 0
        ' confirms.
        form.TabControl1.SelectedIndex = 3
        ' State 6 shows as P2140_ACPI_DELAY, and counter 42 shows as the countdown.
        Assert.True(WaitFor(Function() form.lblMode.Text = "P2140_ACPI_DELAY"))
        Assert.Equal("42", form.lblCount.Text)
        Assert.Equal("Resume", form.lblPwrState.Text)
        Assert.Equal(Color.Green, form.pIgnition.BackColor)
        Assert.Equal(Color.Gray, form.pPulseStart.BackColor)
        Assert.Equal(Color.Red, form.pInputVoltage.BackColor)
        Assert.Equal(Color.Green, form.pPrimaryCurrent.BackColor)
        Assert.Equal(Color.Gray, form.pFan.BackColor)
        Assert.Equal(Color.Gray, form.pACPI.BackColor)
        Assert.Equal(Color.Red, form.pPowerGood.BackColor)
        Assert.Equal(Color.Gray, form.pPSU.BackColor)
        Assert.Equal(Color.Red, form.pSecondaryCurrent.BackColor)

        form.TabControl1.SelectedIndex = 0
        Assert.False(form.Timer1.Enabled)

        ' Each light has a bit of its own: here fan fault and fan, with no jumper to grey them.
        form.Dispose()
        ' 132 = 128 + 4 sets two bits of the low byte and 4 sets one bit of the high byte; jumpers
        ' 0 greys no light.
        SetBoard("leds_lsb", 132)
        SetBoard("leds_msb", 4)
        SetBoard("jumpers", 0)
        Open(3)
        Assert.True(WaitFor(Function() form.pFan.BackColor = Color.Green))
        Assert.Equal(Color.Red, form.pFanFault.BackColor)
        Assert.Equal(Color.Gray, form.pDelayOn.BackColor)
        Assert.Equal(Color.Green, form.pSecondaryCurrent.BackColor)
    End Sub

    <Fact>
    Public Sub RailButtonFlipsItsTextAndTheBoardRail()
        Open(4)
        ' The text names the action the next click takes, so it reads Disable while the rail is
        ' on.
        Assert.Equal("Disable Secondary Rail", form.btnSecondaryPwr.Text)
        form.btnSecondaryPwr.PerformClick()
        Assert.Equal("Enable Secondary Rail", form.btnSecondaryPwr.Text)
        Assert.Equal("0", Board("secondary"))
        form.btnSecondaryPwr.PerformClick()
        Assert.Equal("1", Board("secondary"))
    End Sub

    <Fact>
    Public Sub DefaultsAndResetReachTheBoard()
        SetBoard("sddly", 100)
        SetBoard("lowtemp", -12)
        Open(4)
        ' Defaults rewrites the parameters, for example sddly 100 back to 6 and lowtemp -12 back
        ' to 0.
        form.btnDefaults.PerformClick()
        Assert.Equal("6", Board("sddly"))
        Assert.Equal("0", Board("lowtemp"))
        ' Reset leaves the board's state at 10.
        form.btnReset.PerformClick()
        Assert.Equal("10", Board("state"))
    End Sub

    ''' <summary>
    ''' Waits until the service polls the board a second time, so that it is past OnStart, where a
    ''' stop request would kill the host outright.
    ''' </summary>
    Private Function ServicePolls() As Boolean
        Dim stats As String = Path.Combine(folder, "stats.dat")
        File.Delete(stats)
        ' stats.dat is deleted twice and must reappear both times, so each reappearance is a fresh
        ' poll.
        If Not WaitFor(Function() File.Exists(stats)) Then Return False
        File.Delete(stats)
        Return WaitFor(Function() File.Exists(stats))
    End Function

    <Fact>
    Public Sub ServiceButtonStartsAndStopsTheServiceAndSoDoTheHelpers()
        ' The test needs the service stopped at the start, or the button text would differ.
        Assert.Equal(ServiceControllerStatus.Stopped, service.Status)
        Open(4)
        Assert.Equal("Start P2140 Service", form.btnSvc.Text)
        form.btnSvc.PerformClick()
        Assert.Equal("Stop P2140 Service", form.btnSvc.Text)
        ' The service starts with this process's environment, so it polls the test's board copy
        ' and writes stats.dat in folder.
        Assert.True(ServicePolls())
        form.btnSvc.PerformClick()
        Assert.True(WaitFor(Function() service.Status = ServiceControllerStatus.Stopped))

        ' These helpers are what the dialog falls back on; run through mono, they start and stop
        ' the same service.
        Process.Start("mono", Path.Combine(folder, "StartP2140MonSvc.exe")).WaitForExit()
        Assert.True(ServicePolls())
        Process.Start("mono", Path.Combine(folder, "StopP2140MonSvc.exe")).WaitForExit()
        Assert.True(WaitFor(Function() service.Status = ServiceControllerStatus.Stopped))
        ' After a clean stop, mono-service leaves no lock file in /tmp.
        Assert.False(File.Exists("/tmp/P2140Mon.exe.lock"))
    End Sub

    <Fact>
    Public Sub ServiceButtonIsDisabledWhereTheServiceIsNotInstalled()
        Dim exe As String = Path.Combine(folder, "P2140Mon.exe")
        ' With the program hidden and no service running, Status throws as not installed, which
        ' disables the button; Finally restores the file for later tests.
        File.Move(exe, exe & ".hidden")
        Try
            Open(4)
            Assert.False(form.btnSvc.Enabled)
        Finally
            File.Move(exe & ".hidden", exe)
        End Try
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        If form IsNot Nothing Then form.Dispose()
        ' Stops a service that a failing test left running, so the next test starts with it
        ' stopped.
        If service.Status = ServiceControllerStatus.Running Then service.Stop()
        File.Delete(boardFile)
    End Sub
End Class
