<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmOptions
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmOptions))
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel
        Me.OK_Button = New System.Windows.Forms.Button
        Me.TabControl1 = New System.Windows.Forms.TabControl
        Me.TabPage1 = New System.Windows.Forms.TabPage
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.rIgnore = New System.Windows.Forms.RadioButton
        Me.rShutdown = New System.Windows.Forms.RadioButton
        Me.rHibernate = New System.Windows.Forms.RadioButton
        Me.rStandby = New System.Windows.Forms.RadioButton
        Me.TabPage2 = New System.Windows.Forms.TabPage
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.chkWakeUpInteractive = New System.Windows.Forms.CheckBox
        Me.txtWakeUpTask = New System.Windows.Forms.TextBox
        Me.txtShutdownTask = New System.Windows.Forms.TextBox
        Me.chkWakeUpTask = New System.Windows.Forms.CheckBox
        Me.chkShutdownTask = New System.Windows.Forms.CheckBox
        Me.TabPage4 = New System.Windows.Forms.TabPage
        Me.Label24 = New System.Windows.Forms.Label
        Me.TrackBar3 = New System.Windows.Forms.TrackBar
        Me.Label23 = New System.Windows.Forms.Label
        Me.btnSave = New System.Windows.Forms.Button
        Me.TrackBar2 = New System.Windows.Forms.TrackBar
        Me.Label8 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.TrackBar1 = New System.Windows.Forms.TrackBar
        Me.Label5 = New System.Windows.Forms.Label
        Me.TabPage5 = New System.Windows.Forms.TabPage
        Me.lblPwrState = New System.Windows.Forms.Label
        Me.Label22 = New System.Windows.Forms.Label
        Me.Label21 = New System.Windows.Forms.Label
        Me.pSecondaryCurrent = New System.Windows.Forms.Panel
        Me.Panel16 = New System.Windows.Forms.Panel
        Me.Panel17 = New System.Windows.Forms.Panel
        Me.Label20 = New System.Windows.Forms.Label
        Me.Label19 = New System.Windows.Forms.Label
        Me.pPrimaryCurrent = New System.Windows.Forms.Panel
        Me.Panel10 = New System.Windows.Forms.Panel
        Me.Panel12 = New System.Windows.Forms.Panel
        Me.pInputVoltage = New System.Windows.Forms.Panel
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.Panel5 = New System.Windows.Forms.Panel
        Me.Label15 = New System.Windows.Forms.Label
        Me.Label16 = New System.Windows.Forms.Label
        Me.Label17 = New System.Windows.Forms.Label
        Me.Label18 = New System.Windows.Forms.Label
        Me.Label14 = New System.Windows.Forms.Label
        Me.Label13 = New System.Windows.Forms.Label
        Me.Label12 = New System.Windows.Forms.Label
        Me.Label11 = New System.Windows.Forms.Label
        Me.pACPI = New System.Windows.Forms.Panel
        Me.Panel6 = New System.Windows.Forms.Panel
        Me.Panel11 = New System.Windows.Forms.Panel
        Me.pPSU = New System.Windows.Forms.Panel
        Me.pIgnition = New System.Windows.Forms.Panel
        Me.Panel8 = New System.Windows.Forms.Panel
        Me.Panel9 = New System.Windows.Forms.Panel
        Me.pFan = New System.Windows.Forms.Panel
        Me.Panel14 = New System.Windows.Forms.Panel
        Me.Panel15 = New System.Windows.Forms.Panel
        Me.pFanFault = New System.Windows.Forms.Panel
        Me.pPowerGood = New System.Windows.Forms.Panel
        Me.pDelayOn = New System.Windows.Forms.Panel
        Me.Panel3 = New System.Windows.Forms.Panel
        Me.Panel4 = New System.Windows.Forms.Panel
        Me.pPulseStart = New System.Windows.Forms.Panel
        Me.lblCount = New System.Windows.Forms.Label
        Me.Label10 = New System.Windows.Forms.Label
        Me.lblMode = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        Me.TabPage3 = New System.Windows.Forms.TabPage
        Me.GroupBox4 = New System.Windows.Forms.GroupBox
        Me.btnP5VPwr = New System.Windows.Forms.Button
        Me.btnSecondaryPwr = New System.Windows.Forms.Button
        Me.btnPrimaryPwr = New System.Windows.Forms.Button
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.btnSvc = New System.Windows.Forms.Button
        Me.btnDefaults = New System.Windows.Forms.Button
        Me.btnReset = New System.Windows.Forms.Button
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.Label7 = New System.Windows.Forms.Label
        Me.TableLayoutPanel1.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage2.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.TabPage4.SuspendLayout()
        CType(Me.TrackBar3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TrackBar2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TrackBar1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage5.SuspendLayout()
        Me.pSecondaryCurrent.SuspendLayout()
        Me.pPrimaryCurrent.SuspendLayout()
        Me.pInputVoltage.SuspendLayout()
        Me.pACPI.SuspendLayout()
        Me.pIgnition.SuspendLayout()
        Me.pFan.SuspendLayout()
        Me.pDelayOn.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.OK_Button, 1, 0)
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(223, 229)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(146, 29)
        Me.TableLayoutPanel1.TabIndex = 0
        '
        'OK_Button
        '
        Me.OK_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.OK_Button.Location = New System.Drawing.Point(76, 3)
        Me.OK_Button.Name = "OK_Button"
        Me.OK_Button.Size = New System.Drawing.Size(67, 23)
        Me.OK_Button.TabIndex = 0
        Me.OK_Button.Text = "Close"
        '
        'TabControl1
        '
        Me.TabControl1.Appearance = System.Windows.Forms.TabAppearance.FlatButtons
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Controls.Add(Me.TabPage4)
        Me.TabControl1.Controls.Add(Me.TabPage5)
        Me.TabControl1.Controls.Add(Me.TabPage3)
        Me.TabControl1.HotTrack = True
        Me.TabControl1.Location = New System.Drawing.Point(12, 12)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(360, 205)
        Me.TabControl1.TabIndex = 1
        '
        'TabPage1
        '
        Me.TabPage1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.TabPage1.Controls.Add(Me.GroupBox2)
        Me.TabPage1.Location = New System.Drawing.Point(4, 25)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(352, 176)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "General"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.Label4)
        Me.GroupBox2.Controls.Add(Me.Label3)
        Me.GroupBox2.Controls.Add(Me.Label2)
        Me.GroupBox2.Controls.Add(Me.Label1)
        Me.GroupBox2.Controls.Add(Me.PictureBox1)
        Me.GroupBox2.Controls.Add(Me.rIgnore)
        Me.GroupBox2.Controls.Add(Me.rShutdown)
        Me.GroupBox2.Controls.Add(Me.rHibernate)
        Me.GroupBox2.Controls.Add(Me.rStandby)
        Me.GroupBox2.Location = New System.Drawing.Point(19, 15)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(312, 150)
        Me.GroupBox2.TabIndex = 2
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Shutdown Signal Action"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(124, 124)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(137, 14)
        Me.Label4.TabIndex = 11
        Me.Label4.Text = "http://www.brabetra.com"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(124, 110)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(179, 14)
        Me.Label3.TabIndex = 10
        Me.Label3.Text = "Copyright (c) 2010 - Brabetra, Inc."
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Arial", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(202, 62)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(72, 22)
        Me.Label2.TabIndex = 9
        Me.Label2.Text = "Monitor"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Arial", 21.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(198, 32)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(98, 34)
        Me.Label1.TabIndex = 8
        Me.Label1.Text = "P2140"
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(134, 28)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(67, 66)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox1.TabIndex = 7
        Me.PictureBox1.TabStop = False
        '
        'rIgnore
        '
        Me.rIgnore.AutoSize = True
        Me.rIgnore.Location = New System.Drawing.Point(20, 92)
        Me.rIgnore.Name = "rIgnore"
        Me.rIgnore.Size = New System.Drawing.Size(55, 17)
        Me.rIgnore.TabIndex = 6
        Me.rIgnore.TabStop = True
        Me.rIgnore.Text = "Ignore"
        Me.rIgnore.UseVisualStyleBackColor = True
        '
        'rShutdown
        '
        Me.rShutdown.AutoSize = True
        Me.rShutdown.Location = New System.Drawing.Point(20, 69)
        Me.rShutdown.Name = "rShutdown"
        Me.rShutdown.Size = New System.Drawing.Size(73, 17)
        Me.rShutdown.TabIndex = 5
        Me.rShutdown.TabStop = True
        Me.rShutdown.Text = "Shutdown"
        Me.rShutdown.UseVisualStyleBackColor = True
        '
        'rHibernate
        '
        Me.rHibernate.AutoSize = True
        Me.rHibernate.Location = New System.Drawing.Point(20, 46)
        Me.rHibernate.Name = "rHibernate"
        Me.rHibernate.Size = New System.Drawing.Size(71, 17)
        Me.rHibernate.TabIndex = 4
        Me.rHibernate.TabStop = True
        Me.rHibernate.Text = "Hibernate"
        Me.rHibernate.UseVisualStyleBackColor = True
        '
        'rStandby
        '
        Me.rStandby.AutoSize = True
        Me.rStandby.Location = New System.Drawing.Point(20, 23)
        Me.rStandby.Name = "rStandby"
        Me.rStandby.Size = New System.Drawing.Size(64, 17)
        Me.rStandby.TabIndex = 3
        Me.rStandby.TabStop = True
        Me.rStandby.Text = "Standby"
        Me.rStandby.UseVisualStyleBackColor = True
        '
        'TabPage2
        '
        Me.TabPage2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.TabPage2.Controls.Add(Me.GroupBox1)
        Me.TabPage2.Location = New System.Drawing.Point(4, 25)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(352, 176)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "Actions"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.chkWakeUpInteractive)
        Me.GroupBox1.Controls.Add(Me.txtWakeUpTask)
        Me.GroupBox1.Controls.Add(Me.txtShutdownTask)
        Me.GroupBox1.Controls.Add(Me.chkWakeUpTask)
        Me.GroupBox1.Controls.Add(Me.chkShutdownTask)
        Me.GroupBox1.Location = New System.Drawing.Point(19, 15)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(312, 150)
        Me.GroupBox1.TabIndex = 4
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Shutdown and Recovery"
        '
        'chkWakeUpInteractive
        '
        Me.chkWakeUpInteractive.AutoSize = True
        Me.chkWakeUpInteractive.Checked = True
        Me.chkWakeUpInteractive.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkWakeUpInteractive.Enabled = False
        Me.chkWakeUpInteractive.Location = New System.Drawing.Point(199, 108)
        Me.chkWakeUpInteractive.Name = "chkWakeUpInteractive"
        Me.chkWakeUpInteractive.Size = New System.Drawing.Size(101, 17)
        Me.chkWakeUpInteractive.TabIndex = 8
        Me.chkWakeUpInteractive.Text = "System Process"
        Me.chkWakeUpInteractive.UseVisualStyleBackColor = True
        '
        'txtWakeUpTask
        '
        Me.txtWakeUpTask.Enabled = False
        Me.txtWakeUpTask.Location = New System.Drawing.Point(13, 85)
        Me.txtWakeUpTask.Name = "txtWakeUpTask"
        Me.txtWakeUpTask.Size = New System.Drawing.Size(290, 20)
        Me.txtWakeUpTask.TabIndex = 7
        '
        'txtShutdownTask
        '
        Me.txtShutdownTask.Enabled = False
        Me.txtShutdownTask.Location = New System.Drawing.Point(15, 43)
        Me.txtShutdownTask.Name = "txtShutdownTask"
        Me.txtShutdownTask.Size = New System.Drawing.Size(288, 20)
        Me.txtShutdownTask.TabIndex = 6
        '
        'chkWakeUpTask
        '
        Me.chkWakeUpTask.AutoSize = True
        Me.chkWakeUpTask.Enabled = False
        Me.chkWakeUpTask.Location = New System.Drawing.Point(13, 65)
        Me.chkWakeUpTask.Name = "chkWakeUpTask"
        Me.chkWakeUpTask.Size = New System.Drawing.Size(135, 17)
        Me.chkWakeUpTask.TabIndex = 5
        Me.chkWakeUpTask.Text = "Perform WakeUp Task"
        Me.chkWakeUpTask.UseVisualStyleBackColor = True
        '
        'chkShutdownTask
        '
        Me.chkShutdownTask.AutoSize = True
        Me.chkShutdownTask.Enabled = False
        Me.chkShutdownTask.Location = New System.Drawing.Point(13, 25)
        Me.chkShutdownTask.Name = "chkShutdownTask"
        Me.chkShutdownTask.Size = New System.Drawing.Size(140, 17)
        Me.chkShutdownTask.TabIndex = 4
        Me.chkShutdownTask.Text = "Perform Shutdown Task"
        Me.chkShutdownTask.UseVisualStyleBackColor = True
        '
        'TabPage4
        '
        Me.TabPage4.Controls.Add(Me.Label7)
        Me.TabPage4.Controls.Add(Me.Label24)
        Me.TabPage4.Controls.Add(Me.TrackBar3)
        Me.TabPage4.Controls.Add(Me.Label23)
        Me.TabPage4.Controls.Add(Me.btnSave)
        Me.TabPage4.Controls.Add(Me.TrackBar2)
        Me.TabPage4.Controls.Add(Me.Label8)
        Me.TabPage4.Controls.Add(Me.Label6)
        Me.TabPage4.Controls.Add(Me.TrackBar1)
        Me.TabPage4.Controls.Add(Me.Label5)
        Me.TabPage4.Location = New System.Drawing.Point(4, 25)
        Me.TabPage4.Name = "TabPage4"
        Me.TabPage4.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage4.Size = New System.Drawing.Size(352, 176)
        Me.TabPage4.TabIndex = 3
        Me.TabPage4.Text = "Parameters"
        Me.TabPage4.UseVisualStyleBackColor = True
        '
        'Label24
        '
        Me.Label24.AutoSize = True
        Me.Label24.Location = New System.Drawing.Point(8, 126)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(139, 13)
        Me.Label24.TabIndex = 9
        Me.Label24.Text = " 0                 60              120"
        Me.Label24.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'TrackBar3
        '
        Me.TrackBar3.LargeChange = 100
        Me.TrackBar3.Location = New System.Drawing.Point(6, 96)
        Me.TrackBar3.Maximum = 1200
        Me.TrackBar3.Name = "TrackBar3"
        Me.TrackBar3.Size = New System.Drawing.Size(139, 45)
        Me.TrackBar3.SmallChange = 10
        Me.TrackBar3.TabIndex = 8
        Me.TrackBar3.TickFrequency = 100
        '
        'Label23
        '
        Me.Label23.AutoSize = True
        Me.Label23.Location = New System.Drawing.Point(17, 80)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(119, 13)
        Me.Label23.TabIndex = 7
        Me.Label23.Text = "Deadman Timer (Hours)"
        '
        'btnSave
        '
        Me.btnSave.Location = New System.Drawing.Point(139, 147)
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Size = New System.Drawing.Size(75, 23)
        Me.btnSave.TabIndex = 6
        Me.btnSave.Text = "Save"
        Me.btnSave.UseVisualStyleBackColor = True
        '
        'TrackBar2
        '
        Me.TrackBar2.LargeChange = 100
        Me.TrackBar2.Location = New System.Drawing.Point(201, 22)
        Me.TrackBar2.Maximum = 1200
        Me.TrackBar2.Name = "TrackBar2"
        Me.TrackBar2.Size = New System.Drawing.Size(139, 45)
        Me.TrackBar2.SmallChange = 10
        Me.TrackBar2.TabIndex = 4
        Me.TrackBar2.TickFrequency = 100
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(199, 6)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(148, 13)
        Me.Label8.TabIndex = 3
        Me.Label8.Text = "Shutdown Lockout (Seconds)"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(9, 54)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(133, 13)
        Me.Label6.TabIndex = 2
        Me.Label6.Text = " 0               30                60"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'TrackBar1
        '
        Me.TrackBar1.LargeChange = 4090
        Me.TrackBar1.Location = New System.Drawing.Point(6, 22)
        Me.TrackBar1.Maximum = 24589
        Me.TrackBar1.Name = "TrackBar1"
        Me.TrackBar1.Size = New System.Drawing.Size(139, 45)
        Me.TrackBar1.SmallChange = 409
        Me.TrackBar1.TabIndex = 1
        Me.TrackBar1.TickFrequency = 4090
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(9, 6)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(131, 13)
        Me.Label5.TabIndex = 0
        Me.Label5.Text = "Shutdown Delay (Minutes)"
        '
        'TabPage5
        '
        Me.TabPage5.Controls.Add(Me.lblPwrState)
        Me.TabPage5.Controls.Add(Me.Label22)
        Me.TabPage5.Controls.Add(Me.Label21)
        Me.TabPage5.Controls.Add(Me.pSecondaryCurrent)
        Me.TabPage5.Controls.Add(Me.Label20)
        Me.TabPage5.Controls.Add(Me.Label19)
        Me.TabPage5.Controls.Add(Me.pPrimaryCurrent)
        Me.TabPage5.Controls.Add(Me.pInputVoltage)
        Me.TabPage5.Controls.Add(Me.Label15)
        Me.TabPage5.Controls.Add(Me.Label16)
        Me.TabPage5.Controls.Add(Me.Label17)
        Me.TabPage5.Controls.Add(Me.Label18)
        Me.TabPage5.Controls.Add(Me.Label14)
        Me.TabPage5.Controls.Add(Me.Label13)
        Me.TabPage5.Controls.Add(Me.Label12)
        Me.TabPage5.Controls.Add(Me.Label11)
        Me.TabPage5.Controls.Add(Me.pACPI)
        Me.TabPage5.Controls.Add(Me.pPSU)
        Me.TabPage5.Controls.Add(Me.pIgnition)
        Me.TabPage5.Controls.Add(Me.pFan)
        Me.TabPage5.Controls.Add(Me.pFanFault)
        Me.TabPage5.Controls.Add(Me.pPowerGood)
        Me.TabPage5.Controls.Add(Me.pDelayOn)
        Me.TabPage5.Controls.Add(Me.pPulseStart)
        Me.TabPage5.Controls.Add(Me.lblCount)
        Me.TabPage5.Controls.Add(Me.Label10)
        Me.TabPage5.Controls.Add(Me.lblMode)
        Me.TabPage5.Controls.Add(Me.Label9)
        Me.TabPage5.Location = New System.Drawing.Point(4, 25)
        Me.TabPage5.Name = "TabPage5"
        Me.TabPage5.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage5.Size = New System.Drawing.Size(352, 176)
        Me.TabPage5.TabIndex = 4
        Me.TabPage5.Text = "Monitoring"
        Me.TabPage5.UseVisualStyleBackColor = True
        '
        'lblPwrState
        '
        Me.lblPwrState.Location = New System.Drawing.Point(216, 19)
        Me.lblPwrState.Name = "lblPwrState"
        Me.lblPwrState.Size = New System.Drawing.Size(122, 13)
        Me.lblPwrState.TabIndex = 29
        Me.lblPwrState.Text = "--"
        Me.lblPwrState.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.Location = New System.Drawing.Point(215, 6)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(128, 13)
        Me.Label22.TabIndex = 28
        Me.Label22.Text = "Last Power State Change"
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.Location = New System.Drawing.Point(213, 148)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(95, 13)
        Me.Label21.TabIndex = 27
        Me.Label21.Text = "Secondary Current"
        '
        'pSecondaryCurrent
        '
        Me.pSecondaryCurrent.Controls.Add(Me.Panel16)
        Me.pSecondaryCurrent.Controls.Add(Me.Panel17)
        Me.pSecondaryCurrent.Location = New System.Drawing.Point(250, 133)
        Me.pSecondaryCurrent.Name = "pSecondaryCurrent"
        Me.pSecondaryCurrent.Size = New System.Drawing.Size(10, 12)
        Me.pSecondaryCurrent.TabIndex = 26
        Me.pSecondaryCurrent.Tag = "Secondary Current Fault"
        '
        'Panel16
        '
        Me.Panel16.Location = New System.Drawing.Point(31, 0)
        Me.Panel16.Name = "Panel16"
        Me.Panel16.Size = New System.Drawing.Size(10, 12)
        Me.Panel16.TabIndex = 7
        '
        'Panel17
        '
        Me.Panel17.Location = New System.Drawing.Point(-31, 0)
        Me.Panel17.Name = "Panel17"
        Me.Panel17.Size = New System.Drawing.Size(10, 12)
        Me.Panel17.TabIndex = 6
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Location = New System.Drawing.Point(126, 148)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(78, 13)
        Me.Label20.TabIndex = 25
        Me.Label20.Text = "Primary Current"
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Location = New System.Drawing.Point(39, 148)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(70, 13)
        Me.Label19.TabIndex = 23
        Me.Label19.Text = "Input Voltage"
        '
        'pPrimaryCurrent
        '
        Me.pPrimaryCurrent.Controls.Add(Me.Panel10)
        Me.pPrimaryCurrent.Controls.Add(Me.Panel12)
        Me.pPrimaryCurrent.Location = New System.Drawing.Point(158, 133)
        Me.pPrimaryCurrent.Name = "pPrimaryCurrent"
        Me.pPrimaryCurrent.Size = New System.Drawing.Size(10, 12)
        Me.pPrimaryCurrent.TabIndex = 24
        Me.pPrimaryCurrent.Tag = "Primary Current Fault"
        '
        'Panel10
        '
        Me.Panel10.Location = New System.Drawing.Point(31, 0)
        Me.Panel10.Name = "Panel10"
        Me.Panel10.Size = New System.Drawing.Size(10, 12)
        Me.Panel10.TabIndex = 7
        '
        'Panel12
        '
        Me.Panel12.Location = New System.Drawing.Point(-31, 0)
        Me.Panel12.Name = "Panel12"
        Me.Panel12.Size = New System.Drawing.Size(10, 12)
        Me.Panel12.TabIndex = 6
        '
        'pInputVoltage
        '
        Me.pInputVoltage.Controls.Add(Me.Panel2)
        Me.pInputVoltage.Controls.Add(Me.Panel5)
        Me.pInputVoltage.Location = New System.Drawing.Point(69, 133)
        Me.pInputVoltage.Name = "pInputVoltage"
        Me.pInputVoltage.Size = New System.Drawing.Size(10, 12)
        Me.pInputVoltage.TabIndex = 22
        Me.pInputVoltage.Tag = "Input Voltage Fault"
        '
        'Panel2
        '
        Me.Panel2.Location = New System.Drawing.Point(31, 0)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(10, 12)
        Me.Panel2.TabIndex = 7
        '
        'Panel5
        '
        Me.Panel5.Location = New System.Drawing.Point(-31, 0)
        Me.Panel5.Name = "Panel5"
        Me.Panel5.Size = New System.Drawing.Size(10, 12)
        Me.Panel5.TabIndex = 6
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(199, 99)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(21, 13)
        Me.Label15.TabIndex = 21
        Me.Label15.Tag = "Fan On/Off"
        Me.Label15.Text = "FO"
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(169, 99)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(22, 13)
        Me.Label16.TabIndex = 20
        Me.Label16.Tag = "PSU On/Off"
        Me.Label16.Text = "PO"
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(141, 99)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(22, 13)
        Me.Label17.TabIndex = 19
        Me.Label17.Tag = "Power Good"
        Me.Label17.Text = "PG"
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Location = New System.Drawing.Point(113, 99)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(21, 13)
        Me.Label18.TabIndex = 18
        Me.Label18.Tag = "ACPI On/Off"
        Me.Label18.Text = "AC"
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(199, 50)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(23, 13)
        Me.Label14.TabIndex = 17
        Me.Label14.Tag = "Delay On"
        Me.Label14.Text = "DO"
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(169, 50)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(19, 13)
        Me.Label13.TabIndex = 16
        Me.Label13.Tag = "Fan Fault"
        Me.Label13.Text = "FF"
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(141, 50)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(21, 13)
        Me.Label12.TabIndex = 15
        Me.Label12.Tag = "Pulse Start On/Off"
        Me.Label12.Text = "PS"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(113, 50)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(18, 13)
        Me.Label11.TabIndex = 14
        Me.Label11.Tag = "Ignition On/Off"
        Me.Label11.Text = "IG"
        '
        'pACPI
        '
        Me.pACPI.Controls.Add(Me.Panel6)
        Me.pACPI.Controls.Add(Me.Panel11)
        Me.pACPI.Location = New System.Drawing.Point(116, 84)
        Me.pACPI.Name = "pACPI"
        Me.pACPI.Size = New System.Drawing.Size(10, 12)
        Me.pACPI.TabIndex = 12
        Me.pACPI.Tag = "ACPI On/Off"
        '
        'Panel6
        '
        Me.Panel6.Location = New System.Drawing.Point(31, 0)
        Me.Panel6.Name = "Panel6"
        Me.Panel6.Size = New System.Drawing.Size(10, 12)
        Me.Panel6.TabIndex = 7
        '
        'Panel11
        '
        Me.Panel11.Location = New System.Drawing.Point(-31, 0)
        Me.Panel11.Name = "Panel11"
        Me.Panel11.Size = New System.Drawing.Size(10, 12)
        Me.Panel11.TabIndex = 6
        '
        'pPSU
        '
        Me.pPSU.Location = New System.Drawing.Point(172, 84)
        Me.pPSU.Name = "pPSU"
        Me.pPSU.Size = New System.Drawing.Size(10, 12)
        Me.pPSU.TabIndex = 13
        Me.pPSU.Tag = "PSU On/Off"
        '
        'pIgnition
        '
        Me.pIgnition.Controls.Add(Me.Panel8)
        Me.pIgnition.Controls.Add(Me.Panel9)
        Me.pIgnition.Location = New System.Drawing.Point(116, 66)
        Me.pIgnition.Name = "pIgnition"
        Me.pIgnition.Size = New System.Drawing.Size(10, 12)
        Me.pIgnition.TabIndex = 8
        Me.pIgnition.Tag = "Ignition On/Off"
        '
        'Panel8
        '
        Me.Panel8.Location = New System.Drawing.Point(31, 0)
        Me.Panel8.Name = "Panel8"
        Me.Panel8.Size = New System.Drawing.Size(10, 12)
        Me.Panel8.TabIndex = 7
        '
        'Panel9
        '
        Me.Panel9.Location = New System.Drawing.Point(-31, 0)
        Me.Panel9.Name = "Panel9"
        Me.Panel9.Size = New System.Drawing.Size(10, 12)
        Me.Panel9.TabIndex = 6
        '
        'pFan
        '
        Me.pFan.Controls.Add(Me.Panel14)
        Me.pFan.Controls.Add(Me.Panel15)
        Me.pFan.Location = New System.Drawing.Point(202, 84)
        Me.pFan.Name = "pFan"
        Me.pFan.Size = New System.Drawing.Size(10, 12)
        Me.pFan.TabIndex = 11
        Me.pFan.Tag = "Fan On/Off"
        '
        'Panel14
        '
        Me.Panel14.Location = New System.Drawing.Point(31, 0)
        Me.Panel14.Name = "Panel14"
        Me.Panel14.Size = New System.Drawing.Size(10, 12)
        Me.Panel14.TabIndex = 7
        '
        'Panel15
        '
        Me.Panel15.Location = New System.Drawing.Point(-31, 0)
        Me.Panel15.Name = "Panel15"
        Me.Panel15.Size = New System.Drawing.Size(10, 12)
        Me.Panel15.TabIndex = 6
        '
        'pFanFault
        '
        Me.pFanFault.Location = New System.Drawing.Point(172, 66)
        Me.pFanFault.Name = "pFanFault"
        Me.pFanFault.Size = New System.Drawing.Size(10, 12)
        Me.pFanFault.TabIndex = 9
        Me.pFanFault.Tag = "Fan Fault"
        '
        'pPowerGood
        '
        Me.pPowerGood.Location = New System.Drawing.Point(144, 84)
        Me.pPowerGood.Name = "pPowerGood"
        Me.pPowerGood.Size = New System.Drawing.Size(10, 12)
        Me.pPowerGood.TabIndex = 10
        Me.pPowerGood.Tag = "Power Good"
        '
        'pDelayOn
        '
        Me.pDelayOn.Controls.Add(Me.Panel3)
        Me.pDelayOn.Controls.Add(Me.Panel4)
        Me.pDelayOn.Location = New System.Drawing.Point(202, 66)
        Me.pDelayOn.Name = "pDelayOn"
        Me.pDelayOn.Size = New System.Drawing.Size(10, 12)
        Me.pDelayOn.TabIndex = 5
        Me.pDelayOn.Tag = "Delay On"
        '
        'Panel3
        '
        Me.Panel3.Location = New System.Drawing.Point(31, 0)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(10, 12)
        Me.Panel3.TabIndex = 7
        '
        'Panel4
        '
        Me.Panel4.Location = New System.Drawing.Point(-31, 0)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(10, 12)
        Me.Panel4.TabIndex = 6
        '
        'pPulseStart
        '
        Me.pPulseStart.Location = New System.Drawing.Point(144, 66)
        Me.pPulseStart.Name = "pPulseStart"
        Me.pPulseStart.Size = New System.Drawing.Size(10, 12)
        Me.pPulseStart.TabIndex = 4
        Me.pPulseStart.Tag = "Pulse Start On/Off"
        '
        'lblCount
        '
        Me.lblCount.AutoSize = True
        Me.lblCount.Location = New System.Drawing.Point(71, 19)
        Me.lblCount.Name = "lblCount"
        Me.lblCount.Size = New System.Drawing.Size(45, 13)
        Me.lblCount.TabIndex = 3
        Me.lblCount.Text = "lblCount"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(7, 19)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(64, 13)
        Me.Label10.TabIndex = 2
        Me.Label10.Text = "Countdown:"
        '
        'lblMode
        '
        Me.lblMode.AutoSize = True
        Me.lblMode.Location = New System.Drawing.Point(71, 6)
        Me.lblMode.Name = "lblMode"
        Me.lblMode.Size = New System.Drawing.Size(42, 13)
        Me.lblMode.TabIndex = 1
        Me.lblMode.Text = "lblState"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(34, 6)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(37, 13)
        Me.Label9.TabIndex = 0
        Me.Label9.Text = "Mode:"
        '
        'TabPage3
        '
        Me.TabPage3.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.TabPage3.Controls.Add(Me.GroupBox4)
        Me.TabPage3.Controls.Add(Me.GroupBox3)
        Me.TabPage3.Location = New System.Drawing.Point(4, 25)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage3.Size = New System.Drawing.Size(352, 176)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = "Advanced"
        Me.TabPage3.UseVisualStyleBackColor = True
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.btnP5VPwr)
        Me.GroupBox4.Controls.Add(Me.btnSecondaryPwr)
        Me.GroupBox4.Controls.Add(Me.btnPrimaryPwr)
        Me.GroupBox4.Location = New System.Drawing.Point(165, 15)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(166, 150)
        Me.GroupBox4.TabIndex = 1
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Output Control"
        '
        'btnP5VPwr
        '
        Me.btnP5VPwr.Location = New System.Drawing.Point(19, 115)
        Me.btnP5VPwr.Name = "btnP5VPwr"
        Me.btnP5VPwr.Size = New System.Drawing.Size(124, 23)
        Me.btnP5VPwr.TabIndex = 2
        Me.btnP5VPwr.Text = "Enable P5V Rail"
        Me.btnP5VPwr.UseVisualStyleBackColor = True
        '
        'btnSecondaryPwr
        '
        Me.btnSecondaryPwr.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSecondaryPwr.Location = New System.Drawing.Point(19, 61)
        Me.btnSecondaryPwr.Name = "btnSecondaryPwr"
        Me.btnSecondaryPwr.Size = New System.Drawing.Size(124, 42)
        Me.btnSecondaryPwr.TabIndex = 1
        Me.btnSecondaryPwr.Text = "Disable Secondary Rail"
        Me.btnSecondaryPwr.UseVisualStyleBackColor = True
        '
        'btnPrimaryPwr
        '
        Me.btnPrimaryPwr.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnPrimaryPwr.Location = New System.Drawing.Point(19, 23)
        Me.btnPrimaryPwr.Name = "btnPrimaryPwr"
        Me.btnPrimaryPwr.Size = New System.Drawing.Size(124, 23)
        Me.btnPrimaryPwr.TabIndex = 0
        Me.btnPrimaryPwr.Text = "Disable Primary Rail"
        Me.btnPrimaryPwr.UseVisualStyleBackColor = True
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.btnSvc)
        Me.GroupBox3.Controls.Add(Me.btnDefaults)
        Me.GroupBox3.Controls.Add(Me.btnReset)
        Me.GroupBox3.Location = New System.Drawing.Point(19, 15)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(124, 150)
        Me.GroupBox3.TabIndex = 0
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Administration"
        '
        'btnSvc
        '
        Me.btnSvc.Location = New System.Drawing.Point(16, 20)
        Me.btnSvc.Name = "btnSvc"
        Me.btnSvc.Size = New System.Drawing.Size(92, 35)
        Me.btnSvc.TabIndex = 2
        Me.btnSvc.Text = "Stop P2140 Service"
        Me.btnSvc.UseVisualStyleBackColor = True
        '
        'btnDefaults
        '
        Me.btnDefaults.Location = New System.Drawing.Point(15, 105)
        Me.btnDefaults.Name = "btnDefaults"
        Me.btnDefaults.Size = New System.Drawing.Size(92, 35)
        Me.btnDefaults.TabIndex = 1
        Me.btnDefaults.Text = "Load Factory Defaults"
        Me.btnDefaults.UseVisualStyleBackColor = True
        '
        'btnReset
        '
        Me.btnReset.Location = New System.Drawing.Point(15, 69)
        Me.btnReset.Name = "btnReset"
        Me.btnReset.Size = New System.Drawing.Size(92, 22)
        Me.btnReset.TabIndex = 0
        Me.btnReset.Text = "Reset P2140 "
        Me.btnReset.UseVisualStyleBackColor = True
        '
        'Timer1
        '
        Me.Timer1.Interval = 1000
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(204, 54)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(136, 13)
        Me.Label7.TabIndex = 10
        Me.Label7.Text = " 0                60              120"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'frmOptions
        '
        Me.AcceptButton = Me.OK_Button
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(381, 270)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmOptions"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "P2140 Monitor Options"
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage2.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.TabPage4.ResumeLayout(False)
        Me.TabPage4.PerformLayout()
        CType(Me.TrackBar3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TrackBar2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TrackBar1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage5.ResumeLayout(False)
        Me.TabPage5.PerformLayout()
        Me.pSecondaryCurrent.ResumeLayout(False)
        Me.pPrimaryCurrent.ResumeLayout(False)
        Me.pInputVoltage.ResumeLayout(False)
        Me.pACPI.ResumeLayout(False)
        Me.pIgnition.ResumeLayout(False)
        Me.pFan.ResumeLayout(False)
        Me.pDelayOn.ResumeLayout(False)
        Me.TabPage3.ResumeLayout(False)
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents txtWakeUpTask As System.Windows.Forms.TextBox
    Friend WithEvents txtShutdownTask As System.Windows.Forms.TextBox
    Friend WithEvents chkWakeUpTask As System.Windows.Forms.CheckBox
    Friend WithEvents chkShutdownTask As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents rShutdown As System.Windows.Forms.RadioButton
    Friend WithEvents rHibernate As System.Windows.Forms.RadioButton
    Friend WithEvents rStandby As System.Windows.Forms.RadioButton
    Friend WithEvents chkWakeUpInteractive As System.Windows.Forms.CheckBox
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents btnDefaults As System.Windows.Forms.Button
    Friend WithEvents btnReset As System.Windows.Forms.Button
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents btnP5VPwr As System.Windows.Forms.Button
    Friend WithEvents btnSecondaryPwr As System.Windows.Forms.Button
    Friend WithEvents btnPrimaryPwr As System.Windows.Forms.Button
    Friend WithEvents rIgnore As System.Windows.Forms.RadioButton
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents btnSvc As System.Windows.Forms.Button
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents TabPage4 As System.Windows.Forms.TabPage
    Friend WithEvents TrackBar1 As System.Windows.Forms.TrackBar
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents TrackBar2 As System.Windows.Forms.TrackBar
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents btnSave As System.Windows.Forms.Button
    Friend WithEvents TabPage5 As System.Windows.Forms.TabPage
    Friend WithEvents lblMode As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents lblCount As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents pACPI As System.Windows.Forms.Panel
    Friend WithEvents Panel6 As System.Windows.Forms.Panel
    Friend WithEvents Panel11 As System.Windows.Forms.Panel
    Friend WithEvents pPSU As System.Windows.Forms.Panel
    Friend WithEvents pIgnition As System.Windows.Forms.Panel
    Friend WithEvents Panel8 As System.Windows.Forms.Panel
    Friend WithEvents Panel9 As System.Windows.Forms.Panel
    Friend WithEvents pFan As System.Windows.Forms.Panel
    Friend WithEvents Panel14 As System.Windows.Forms.Panel
    Friend WithEvents Panel15 As System.Windows.Forms.Panel
    Friend WithEvents pFanFault As System.Windows.Forms.Panel
    Friend WithEvents pPowerGood As System.Windows.Forms.Panel
    Friend WithEvents pDelayOn As System.Windows.Forms.Panel
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents pPulseStart As System.Windows.Forms.Panel
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents pSecondaryCurrent As System.Windows.Forms.Panel
    Friend WithEvents Panel16 As System.Windows.Forms.Panel
    Friend WithEvents Panel17 As System.Windows.Forms.Panel
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents pPrimaryCurrent As System.Windows.Forms.Panel
    Friend WithEvents Panel10 As System.Windows.Forms.Panel
    Friend WithEvents Panel12 As System.Windows.Forms.Panel
    Friend WithEvents pInputVoltage As System.Windows.Forms.Panel
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Panel5 As System.Windows.Forms.Panel
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents lblPwrState As System.Windows.Forms.Label
    Friend WithEvents TrackBar3 As System.Windows.Forms.TrackBar
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label

End Class
