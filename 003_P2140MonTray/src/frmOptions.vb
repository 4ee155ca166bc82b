' An options dialog for a power board and the Windows service named P2140Mon. Load fills the task
' paths, restores the shutdown choice from state.dat, reads the service status and polls the board
' to set the button captions and track bars. Each toggle button keeps its on/off state in its own
' caption text, which the next click reads back. The radio handlers rewrite state.dat, and Save
' writes the track bar values back to the board. A timer runs only while one tab is shown and
' repaints status panels from the board's polled data.
Imports System.ServiceProcess
Imports P2140


Public Class frmOptions

    ''' <summary>
    ''' Created once in Load and shared by every board handler and by the timer, which all read the
    ''' board's cb and param data.
    ''' </summary>
    Private board As P2140Board
    Private svc As ServiceController
    ''' <summary>
    ''' Nothing in this class assigns it past the empty default; each timer tick copies whatever it
    ''' holds into lblPwrState.
    ''' </summary>
    Public lastPowerState As String = ""


    ''' <summary>
    ''' Instance fields read from settings when the form is built. Handlers compare a button's
    ''' caption with these to decide what the next click does, so the two captions of a pair must
    ''' differ or that toggle always takes the same branch.
    ''' </summary>
    Private SERVICE_STOP_TEXT As String = My.Settings("SVC_BTN_STOP").ToString()
    Private SERVICE_START_TEXT As String = My.Settings("SVC_BTN_START").ToString()
    Private PRIMARY_DISABLE_TEXT As String = My.Settings("PRI_BTN_STOP").ToString()
    Private PRIMARY_ENABLE_TEXT As String = My.Settings("PRI_BTN_START").ToString()
    Private SECONDARY_DISABLE_TEXT As String = My.Settings("SEC_BTN_STOP").ToString()
    Private SECONDARY_ENABLE_TEXT As String = My.Settings("SEC_BTN_START").ToString()
    Private P5V_DISABLE_TEXT As String = My.Settings("P5V_BTN_STOP").ToString()
    Private P5V_ENABLE_TEXT As String = My.Settings("P5V_BTN_START").ToString()


#Region " P2140_MODE Enumeration "

    ''' <summary>
    ''' Members are numbered 0 to 10 in order. The timer casts cb.State to this type to show a name,
    ''' so the order must match the board's state numbers; a value outside 0 to 10 prints as a plain
    ''' number.
    ''' </summary>
    Private Enum P2140_MODE As Byte
        P2140_IDLE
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

#End Region
    Private Sub frmOptions_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load


        ' Both task files are expected beside the executable. Their check boxes are only ever
        ' checked here, when the file exists, and never cleared.
        txtShutdownTask.Text = My.Application.Info.DirectoryPath & "\Shutdown.bat"
        txtWakeUpTask.Text = My.Application.Info.DirectoryPath & "\WakeUp.bat"

        If System.IO.File.Exists(My.Application.Info.DirectoryPath & "\WakeUp.bat") Then
            chkWakeUpTask.Checked = True
        End If

        If System.IO.File.Exists(My.Application.Info.DirectoryPath & "\Shutdown.bat") Then
            chkShutdownTask.Checked = True
        End If

        Try
            ' The comparison is exact, so a file holding "standby" followed by a newline matches
            ' nothing and selects rIgnore.
            Dim shutStateSetting As String = System.IO.File.ReadAllText(My.Application.Info.DirectoryPath & "\state.dat", System.Text.Encoding.Default)
            If shutStateSetting = "hibernate" Then
                rHibernate.Checked = True
            ElseIf shutStateSetting = "shutdown" Then
                rShutdown.Checked = True
            ElseIf shutStateSetting = "standby" Then
                rStandby.Checked = True
            Else
                rIgnore.Checked = True
            End If
        Catch ex As Exception
            ' A failed read, such as a missing file, selects rIgnore and recreates the file.
            ' Setting Checked also raises the CheckedChanged handler, which writes the same word
            ' again.
            rIgnore.Checked = True
            System.IO.File.WriteAllText(My.Application.Info.DirectoryPath & "\state.dat", "ignore")
        End Try

        ' Populate the service information to determine the state
        svc = New ServiceController("P2140Mon")
        Dim status As ServiceControllerStatus
        ' Status throws where no such service is installed, and the button is then disabled.
        Try
            status = svc.Status
        Catch ex As InvalidOperationException
            svc = Nothing
        End Try

        If Not svc Is Nothing Then
            ' Only Running shows the stop caption; every other status, including pending or paused
            ' ones, shows the start caption.
            Select Case status
                Case System.ServiceProcess.ServiceControllerStatus.Running
                    btnSvc.Text = SERVICE_STOP_TEXT
                Case Else
                    btnSvc.Text = SERVICE_START_TEXT
            End Select
        Else
            btnSvc.Enabled = False
        End If

        board = New P2140Board()
        ' Each read is tried up to 15 times, 100 ms apart, on the UI thread. cb is read even if
        ' every poll fails. Any exception skips the rest of the block and leaves the captions and
        ' track bars as designed.
        Try
            Dim i As Integer = 0
            For i = 1 To 15
                If board.PollBoard() Then
                    Exit For
                End If
                System.Threading.Thread.Sleep(100)
            Next

            ' An output voltage above zero is taken to mean the output is on.
            If (board.cb.PriOut_V > 0.0R) Then
                btnPrimaryPwr.Text = PRIMARY_DISABLE_TEXT
            Else
                btnPrimaryPwr.Text = PRIMARY_ENABLE_TEXT
            End If


            If (board.cb.SecOut_V > 0.0R) Then
                btnSecondaryPwr.Text = SECONDARY_DISABLE_TEXT
            Else
                btnSecondaryPwr.Text = SECONDARY_ENABLE_TEXT
            End If

            ' Load the track bar information
            For i = 1 To 15
                If board.GetParams() Then
                    Exit For
                End If
                System.Threading.Thread.Sleep(100)
            Next
            ' TrackBar.Value throws when the value is outside Minimum to Maximum. The catch then
            ' leaves this bar and the bars after it unset.
            TrackBar1.Value = board.param.pSDDLY
            TrackBar2.Value = board.param.pSDLO
            TrackBar3.Value = board.param.pDMT

        Catch ex As Exception
        End Try


        ' The board is not asked about this output; the caption always starts as the disable text.
        btnP5VPwr.Text = P5V_DISABLE_TEXT
    End Sub

    Private Sub btnReset_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnReset.Click
        Try
            board.ResetBoard()
        Catch ex As Exception
        End Try
    End Sub

    Private Sub btnDefaults_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDefaults.Click
        Try
            board.FactoryResetParams()
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' The caption flips before Stop or Start runs. If the call throws, the catch launches a helper
    ''' with the "runas" verb and picks it from the new caption. For example, a click on Start sets
    ''' the stop caption, so a failed Start runs StartP2140MonSvc.exe.
    ''' </summary>
    Private Sub btnSvc_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSvc.Click
        Try
            Select Case btnSvc.Text
                '
                ' Disable Button
                '
                Case SERVICE_STOP_TEXT
                    btnSvc.Text = SERVICE_START_TEXT
                    ' svc is Nothing only when Load found no such service, and in that case Load
                    ' also disabled this button.
                    If Not svc Is Nothing Then
                        svc.Stop()
                    End If
                    '
                    ' Enable Button
                    '
                Case Else
                    btnSvc.Text = SERVICE_STOP_TEXT
                    If Not svc Is Nothing Then
                        svc.Start()
                    End If
            End Select
        Catch ex As Exception
            Dim info As New System.Diagnostics.ProcessStartInfo

            Select Case btnSvc.Text
                Case SERVICE_STOP_TEXT
                    info.FileName = My.Application.Info.DirectoryPath + "\StartP2140MonSvc.exe"
                Case Else
                    info.FileName = My.Application.Info.DirectoryPath + "\StopP2140MonSvc.exe"
            End Select


            info.Verb = "runas"
            System.Diagnostics.Process.Start(info)

        End Try
    End Sub

    ''' <summary>
    ''' The label flips after the board call, so it stays as it was if the call throws.
    ''' </summary>
    Private Sub btnPrimaryPwr_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrimaryPwr.Click
        Try
            Select Case btnPrimaryPwr.Text
                Case PRIMARY_DISABLE_TEXT
                    board.DisablePrimary()
                    btnPrimaryPwr.Text = PRIMARY_ENABLE_TEXT
                Case Else
                    board.EnablePrimary()
                    btnPrimaryPwr.Text = PRIMARY_DISABLE_TEXT
            End Select
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Same pattern as the primary output: the caption flips only after the board call returns, so
    ''' an exception leaves it unchanged.
    ''' </summary>
    Private Sub btnSecondaryPwr_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSecondaryPwr.Click
        Try
            Select Case btnSecondaryPwr.Text
                Case SECONDARY_DISABLE_TEXT
                    board.DisableSecondary()
                    btnSecondaryPwr.Text = SECONDARY_ENABLE_TEXT
                Case Else
                    board.EnableSecondary()
                    btnSecondaryPwr.Text = SECONDARY_DISABLE_TEXT
            End Select
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Same flip-after-call pattern, starting from the disable caption that Load always sets.
    ''' </summary>
    Private Sub btnP5VPwr_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnP5VPwr.Click
        Try
            Select Case btnP5VPwr.Text
                Case P5V_DISABLE_TEXT
                    board.DisableP5V()
                    btnP5VPwr.Text = P5V_ENABLE_TEXT
                Case Else
                    board.EnableP5V()
                    btnP5VPwr.Text = P5V_DISABLE_TEXT
            End Select
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Runs on both checking and unchecking, and the write below does not test Checked. The
    ''' explicit unchecks come first and fire the other handlers, which write their own words. This
    ''' handler's write runs last, so its word is the one left in the file.
    ''' </summary>
    Private Sub rStandby_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rStandby.CheckedChanged
        If rStandby.Checked Then
            rHibernate.Checked = False
            rShutdown.Checked = False
            rIgnore.Checked = False
        End If

        Try
            System.IO.File.WriteAllText(My.Application.Info.DirectoryPath & "\state.dat", "standby")
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Same ordering as rStandby_CheckedChanged: the unchecks, and the writes they trigger, happen
    ''' before "hibernate" is written.
    ''' </summary>
    Private Sub rHibernate_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rHibernate.CheckedChanged
        If rHibernate.Checked Then
            rStandby.Checked = False
            rShutdown.Checked = False
            rIgnore.Checked = False
        End If
        Try
            System.IO.File.WriteAllText(My.Application.Info.DirectoryPath & "\state.dat", "hibernate")
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Same ordering: the other handlers write first, so "shutdown" is what remains in state.dat.
    ''' </summary>
    Private Sub rShutdown_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rShutdown.CheckedChanged
        If rShutdown.Checked Then
            rStandby.Checked = False
            rHibernate.Checked = False
            rIgnore.Checked = False
        End If
        Try
            System.IO.File.WriteAllText(My.Application.Info.DirectoryPath & "\state.dat", "shutdown")
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Same ordering. "ignore" is also the word Load treats as the fallback for unreadable or
    ''' unknown contents.
    ''' </summary>
    Private Sub rIgnore_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rIgnore.CheckedChanged
        If rIgnore.Checked Then
            rStandby.Checked = False
            rHibernate.Checked = False
            rShutdown.Checked = False
        End If
        Try
            System.IO.File.WriteAllText(My.Application.Info.DirectoryPath & "\state.dat", "ignore")
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Setting DialogResult lets a caller using ShowDialog see OK once the form closes.
    ''' </summary>
    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    ''' <summary>
    ''' GetParams runs first so the fields of param that are not shown here hold board values when
    ''' SetParams sends the whole block back. Only the three track bar fields are changed. Neither
    ''' retry loop checks whether it finally succeeded.
    ''' </summary>
    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click

        Dim i As Integer
        For i = 1 To 15
            If board.GetParams() Then
                Exit For
            End If
            System.Threading.Thread.Sleep(100)
        Next
        board.param.pSDDLY = TrackBar1.Value
        board.param.pSDLO = TrackBar2.Value
        board.param.pDMT = TrackBar3.Value

        For i = 1 To 15
            If board.SetParams() Then
                Exit For
            End If
            System.Threading.Thread.Sleep(100)
        Next
    End Sub

    ''' <summary>
    ''' SelectedIndex is zero-based, so polling runs only while the fourth tab is shown and stops
    ''' when the user leaves it.
    ''' </summary>
    Private Sub TabControl1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TabControl1.SelectedIndexChanged
        If TabControl1.SelectedIndex = 3 Then
            Timer1.Enabled = True
        Else
            Timer1.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Each tick polls on the UI thread with up to 15 tries, 100 ms apart, so a board that does not
    ''' answer can stall the form for about 1.5 s per tick.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        lblPwrState.Text = lastPowerState

        Dim i As Integer = 0
        For i = 1 To 15
            If board.PollBoard() Then
                Exit For
            End If
            System.Threading.Thread.Sleep(100)
        Next

        ' For example, a State of 4 shows "P2140_PC_RUNNING".
        lblMode.Text = CType(board.cb.State, P2140_MODE).ToString()
        lblCount.Text = board.cb.Counter


        ' Every panel is reset on each tick, so a bit that has cleared since the last tick returns
        ' its panel to this default. Fan fault starts green and power good starts red, the
        ' opposite sense of the others.
        pIgnition.BackColor = Drawing.Color.Gray
        pPulseStart.BackColor = Drawing.Color.Gray
        pFanFault.BackColor = Drawing.Color.Green
        pDelayOn.BackColor = Drawing.Color.Gray
        pACPI.BackColor = Drawing.Color.Gray
        pPowerGood.BackColor = Drawing.Color.Red
        pPSU.BackColor = Drawing.Color.Gray
        pFan.BackColor = Drawing.Color.Gray

        ' Each bit of LEDS_lsb controls one panel. For example, 37 is 1 + 4 + 32: ignition goes
        ' green, fan fault goes red and power good goes green.
        If ((1 And board.cb.LEDS_lsb) > 0) Then
            pIgnition.BackColor = Drawing.Color.Green
        End If
        If ((2 And board.cb.LEDS_lsb) > 0) Then
            pPulseStart.BackColor = Drawing.Color.Green
        End If
        If ((4 And board.cb.LEDS_lsb) > 0) Then
            pFanFault.BackColor = Drawing.Color.Red
        End If
        If ((8 And board.cb.LEDS_lsb) > 0) Then
            pDelayOn.BackColor = Drawing.Color.Green
        End If
        If ((16 And board.cb.LEDS_lsb) > 0) Then
            pACPI.BackColor = Drawing.Color.Green
        End If
        If ((32 And board.cb.LEDS_lsb) > 0) Then
            pPowerGood.BackColor = Drawing.Color.Green
        End If
        If ((64 And board.cb.LEDS_lsb) > 0) Then
            pPSU.BackColor = Drawing.Color.Green
        End If
        If ((128 And board.cb.LEDS_lsb) > 0) Then
            pFan.BackColor = Drawing.Color.Green
        End If

        ' In LEDS_msb the low three bits each turn one panel green; a clear bit leaves that panel
        ' red.
        pInputVoltage.BackColor = Drawing.Color.Red
        pPrimaryCurrent.BackColor = Drawing.Color.Red
        pSecondaryCurrent.BackColor = Drawing.Color.Red

        If ((1 And board.cb.LEDS_msb) > 0) Then
            pInputVoltage.BackColor = Drawing.Color.Green
        End If
        If ((2 And board.cb.LEDS_msb) > 0) Then
            pPrimaryCurrent.BackColor = Drawing.Color.Green
        End If
        If ((4 And board.cb.LEDS_msb) > 0) Then
            pSecondaryCurrent.BackColor = Drawing.Color.Green
        End If

        ' Bit 4 of pJUMPERS greys both fan panels and overrides the LED bits. param is refreshed
        ' only by GetParams in Load or Save, not by this timer.
        If ((4 And board.param.pJUMPERS) > 0) Then
            pFanFault.BackColor = Drawing.Color.Gray
            pFan.BackColor = Drawing.Color.Gray
        End If

    End Sub
End Class
