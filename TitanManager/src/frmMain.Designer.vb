<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMain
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMain))
        Me.cmuMsgs = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.cmuEditMessage = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmuDisplayOnSign = New System.Windows.Forms.ToolStripMenuItem()
        Me.cboPorts = New System.Windows.Forms.ComboBox()
        Me.ttpMain = New System.Windows.Forms.ToolTip(Me.components)
        Me.cboAddr = New System.Windows.Forms.ComboBox()
        Me.btnSave = New System.Windows.Forms.Button()
        Me.btnReadAllMsgs = New System.Windows.Forms.Button()
        Me.btnLoad = New System.Windows.Forms.Button()
        Me.btnWriteMessages = New System.Windows.Forms.Button()
        Me.btnReadSettings = New System.Windows.Forms.Button()
        Me.btnWriteSettings = New System.Windows.Forms.Button()
        Me.btnRefreshPorts = New System.Windows.Forms.Button()
        Me.btnConnect = New System.Windows.Forms.Button()
        Me.gbxConnection = New System.Windows.Forms.GroupBox()
        Me.lblAddr = New System.Windows.Forms.Label()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.tssStatus = New System.Windows.Forms.ToolStripStatusLabel()
        Me.tssProgress = New System.Windows.Forms.ToolStripProgressBar()
        Me.lblBounds = New System.Windows.Forms.Label()
        Me.lblFW = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.lblConnectAt = New System.Windows.Forms.Label()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.FileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuExit = New System.Windows.Forms.ToolStripMenuItem()
        Me.DisplayToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmuDisplayDefaults = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuClearALLMessages = New System.Windows.Forms.ToolStripMenuItem()
        Me.HelpToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ShowTraceToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.tabMessages = New System.Windows.Forms.TabPage()
        Me.lstMsgs = New System.Windows.Forms.ListView()
        Me.colMsgID = New System.Windows.Forms.ColumnHeader()
        Me.colFormat = New System.Windows.Forms.ColumnHeader()
        Me.colTimer = New System.Windows.Forms.ColumnHeader()
        Me.colNextMsgID = New System.Windows.Forms.ColumnHeader()
        Me.colText = New System.Windows.Forms.ColumnHeader()
        Me.btnWriteAll = New System.Windows.Forms.Button()
        Me.tabSettings = New System.Windows.Forms.TabPage()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.cboRotationSpeed = New System.Windows.Forms.ComboBox()
        Me.gbxComms = New System.Windows.Forms.GroupBox()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.cboAddr_485 = New System.Windows.Forms.ComboBox()
        Me.tbxRspDel_485 = New System.Windows.Forms.TextBox()
        Me.cboEnd_485 = New System.Windows.Forms.ComboBox()
        Me.cboStart_485 = New System.Windows.Forms.ComboBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.cboBaud_485 = New System.Windows.Forms.ComboBox()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.cboAddr_232 = New System.Windows.Forms.ComboBox()
        Me.tbxRspDel_232 = New System.Windows.Forms.TextBox()
        Me.cboEnd_232 = New System.Windows.Forms.ComboBox()
        Me.cboStart_232 = New System.Windows.Forms.ComboBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.cboBaud_232 = New System.Windows.Forms.ComboBox()
        Me.tbxOperatingMode = New System.Windows.Forms.TextBox()
        Me.cbxBeepAtStartup = New System.Windows.Forms.CheckBox()
        Me.cboStartupMsgID = New System.Windows.Forms.ComboBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.tabTestFuncs = New System.Windows.Forms.TabPage()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.btnLineTest = New System.Windows.Forms.Button()
        Me.rtbTestLineClear = New System.Windows.Forms.RadioButton()
        Me.rtbTestLine4 = New System.Windows.Forms.RadioButton()
        Me.rtbTestLine3 = New System.Windows.Forms.RadioButton()
        Me.rtbTestLine2 = New System.Windows.Forms.RadioButton()
        Me.rtbTestLine1 = New System.Windows.Forms.RadioButton()
        Me.cmuMsgs.SuspendLayout()
        Me.gbxConnection.SuspendLayout()
        Me.StatusStrip1.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.MenuStrip1.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.tabMessages.SuspendLayout()
        Me.tabSettings.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        Me.gbxComms.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.tabTestFuncs.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'cmuMsgs
        '
        Me.cmuMsgs.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.cmuMsgs.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cmuEditMessage, Me.cmuDisplayOnSign})
        Me.cmuMsgs.Name = "cmuMsgs"
        Me.cmuMsgs.Size = New System.Drawing.Size(186, 56)
        '
        'cmuEditMessage
        '
        Me.cmuEditMessage.Image = CType(resources.GetObject("cmuEditMessage.Image"), System.Drawing.Image)
        Me.cmuEditMessage.ImageTransparentColor = System.Drawing.Color.Fuchsia
        Me.cmuEditMessage.Name = "cmuEditMessage"
        Me.cmuEditMessage.Size = New System.Drawing.Size(185, 26)
        Me.cmuEditMessage.Text = "Edit"
        '
        'cmuDisplayOnSign
        '
        Me.cmuDisplayOnSign.Name = "cmuDisplayOnSign"
        Me.cmuDisplayOnSign.Size = New System.Drawing.Size(185, 26)
        Me.cmuDisplayOnSign.Text = "Display on Sign"
        '
        'cboPorts
        '
        Me.cboPorts.FormattingEnabled = True
        Me.cboPorts.Location = New System.Drawing.Point(13, 25)
        Me.cboPorts.Margin = New System.Windows.Forms.Padding(4)
        Me.cboPorts.MaxDropDownItems = 32
        Me.cboPorts.Name = "cboPorts"
        Me.cboPorts.Size = New System.Drawing.Size(119, 24)
        Me.cboPorts.TabIndex = 7
        '
        'cboAddr
        '
        Me.cboAddr.FormattingEnabled = True
        Me.cboAddr.Location = New System.Drawing.Point(81, 63)
        Me.cboAddr.Margin = New System.Windows.Forms.Padding(4)
        Me.cboAddr.MaxDropDownItems = 32
        Me.cboAddr.Name = "cboAddr"
        Me.cboAddr.Size = New System.Drawing.Size(51, 24)
        Me.cboAddr.TabIndex = 12
        Me.cboAddr.Text = "01"
        Me.ttpMain.SetToolTip(Me.cboAddr, "Device Address")
        '
        'btnSave
        '
        Me.btnSave.Location = New System.Drawing.Point(855, 57)
        Me.btnSave.Margin = New System.Windows.Forms.Padding(4)
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Size = New System.Drawing.Size(91, 42)
        Me.btnSave.TabIndex = 4
        Me.btnSave.Text = "Save"
        Me.ttpMain.SetToolTip(Me.btnSave, "Save Messages to File")
        Me.btnSave.UseVisualStyleBackColor = True
        '
        'btnReadAllMsgs
        '
        Me.btnReadAllMsgs.Location = New System.Drawing.Point(855, 7)
        Me.btnReadAllMsgs.Margin = New System.Windows.Forms.Padding(4)
        Me.btnReadAllMsgs.Name = "btnReadAllMsgs"
        Me.btnReadAllMsgs.Size = New System.Drawing.Size(91, 42)
        Me.btnReadAllMsgs.TabIndex = 1
        Me.btnReadAllMsgs.Text = "Read"
        Me.ttpMain.SetToolTip(Me.btnReadAllMsgs, "Read Messages from Display")
        Me.btnReadAllMsgs.UseVisualStyleBackColor = True
        '
        'btnLoad
        '
        Me.btnLoad.Location = New System.Drawing.Point(855, 140)
        Me.btnLoad.Margin = New System.Windows.Forms.Padding(4)
        Me.btnLoad.Name = "btnLoad"
        Me.btnLoad.Size = New System.Drawing.Size(91, 42)
        Me.btnLoad.TabIndex = 4
        Me.btnLoad.Text = "Load"
        Me.ttpMain.SetToolTip(Me.btnLoad, "Load Messages from File")
        Me.btnLoad.UseVisualStyleBackColor = True
        '
        'btnWriteMessages
        '
        Me.btnWriteMessages.Enabled = False
        Me.btnWriteMessages.Location = New System.Drawing.Point(855, 190)
        Me.btnWriteMessages.Margin = New System.Windows.Forms.Padding(4)
        Me.btnWriteMessages.Name = "btnWriteMessages"
        Me.btnWriteMessages.Size = New System.Drawing.Size(91, 42)
        Me.btnWriteMessages.TabIndex = 2
        Me.btnWriteMessages.Text = "Write"
        Me.ttpMain.SetToolTip(Me.btnWriteMessages, "Write Messages to Display")
        Me.btnWriteMessages.UseVisualStyleBackColor = True
        '
        'btnReadSettings
        '
        Me.btnReadSettings.Location = New System.Drawing.Point(861, 7)
        Me.btnReadSettings.Margin = New System.Windows.Forms.Padding(4)
        Me.btnReadSettings.Name = "btnReadSettings"
        Me.btnReadSettings.Size = New System.Drawing.Size(91, 42)
        Me.btnReadSettings.TabIndex = 0
        Me.btnReadSettings.Text = "Read"
        Me.ttpMain.SetToolTip(Me.btnReadSettings, "Read Settings from Display")
        Me.btnReadSettings.UseVisualStyleBackColor = True
        '
        'btnWriteSettings
        '
        Me.btnWriteSettings.Location = New System.Drawing.Point(861, 57)
        Me.btnWriteSettings.Margin = New System.Windows.Forms.Padding(4)
        Me.btnWriteSettings.Name = "btnWriteSettings"
        Me.btnWriteSettings.Size = New System.Drawing.Size(91, 42)
        Me.btnWriteSettings.TabIndex = 1
        Me.btnWriteSettings.Text = "Write"
        Me.ttpMain.SetToolTip(Me.btnWriteSettings, "Write Settings to Display")
        Me.btnWriteSettings.UseVisualStyleBackColor = True
        '
        'btnRefreshPorts
        '
        Me.btnRefreshPorts.FlatAppearance.BorderSize = 0
        Me.btnRefreshPorts.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnRefreshPorts.Image = CType(resources.GetObject("btnRefreshPorts.Image"), System.Drawing.Image)
        Me.btnRefreshPorts.Location = New System.Drawing.Point(133, 23)
        Me.btnRefreshPorts.Margin = New System.Windows.Forms.Padding(4)
        Me.btnRefreshPorts.Name = "btnRefreshPorts"
        Me.btnRefreshPorts.Size = New System.Drawing.Size(24, 26)
        Me.btnRefreshPorts.TabIndex = 8
        Me.ttpMain.SetToolTip(Me.btnRefreshPorts, "Refresh Port List")
        Me.btnRefreshPorts.UseVisualStyleBackColor = True
        '
        'btnConnect
        '
        Me.btnConnect.Location = New System.Drawing.Point(171, 59)
        Me.btnConnect.Margin = New System.Windows.Forms.Padding(4)
        Me.btnConnect.Name = "btnConnect"
        Me.btnConnect.Size = New System.Drawing.Size(85, 32)
        Me.btnConnect.TabIndex = 10
        Me.btnConnect.Text = "Connect"
        Me.btnConnect.UseVisualStyleBackColor = True
        '
        'gbxConnection
        '
        Me.gbxConnection.Controls.Add(Me.cboAddr)
        Me.gbxConnection.Controls.Add(Me.lblAddr)
        Me.gbxConnection.Controls.Add(Me.btnConnect)
        Me.gbxConnection.Controls.Add(Me.cboPorts)
        Me.gbxConnection.Controls.Add(Me.btnRefreshPorts)
        Me.gbxConnection.Location = New System.Drawing.Point(16, 42)
        Me.gbxConnection.Margin = New System.Windows.Forms.Padding(4)
        Me.gbxConnection.Name = "gbxConnection"
        Me.gbxConnection.Padding = New System.Windows.Forms.Padding(4)
        Me.gbxConnection.Size = New System.Drawing.Size(264, 98)
        Me.gbxConnection.TabIndex = 11
        Me.gbxConnection.TabStop = False
        Me.gbxConnection.Text = "Connection"
        '
        'lblAddr
        '
        Me.lblAddr.AutoSize = True
        Me.lblAddr.Location = New System.Drawing.Point(9, 66)
        Me.lblAddr.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblAddr.Name = "lblAddr"
        Me.lblAddr.Size = New System.Drawing.Size(64, 17)
        Me.lblAddr.TabIndex = 11
        Me.lblAddr.Text = "Address:"
        '
        'StatusStrip1
        '
        Me.StatusStrip1.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tssStatus, Me.tssProgress})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 689)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Padding = New System.Windows.Forms.Padding(1, 0, 19, 0)
        Me.StatusStrip1.Size = New System.Drawing.Size(1003, 26)
        Me.StatusStrip1.SizingGrip = False
        Me.StatusStrip1.TabIndex = 13
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'tssStatus
        '
        Me.tssStatus.Name = "tssStatus"
        Me.tssStatus.Size = New System.Drawing.Size(648, 21)
        Me.tssStatus.Spring = True
        Me.tssStatus.Text = "Status"
        Me.tssStatus.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'tssProgress
        '
        Me.tssProgress.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.tssProgress.Name = "tssProgress"
        Me.tssProgress.Size = New System.Drawing.Size(333, 20)
        Me.tssProgress.Style = System.Windows.Forms.ProgressBarStyle.Continuous
        '
        'lblBounds
        '
        Me.lblBounds.AutoSize = True
        Me.lblBounds.Location = New System.Drawing.Point(8, 48)
        Me.lblBounds.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblBounds.Name = "lblBounds"
        Me.lblBounds.Size = New System.Drawing.Size(89, 17)
        Me.lblBounds.TabIndex = 14
        Me.lblBounds.Text = "Display Size:"
        '
        'lblFW
        '
        Me.lblFW.AutoSize = True
        Me.lblFW.Location = New System.Drawing.Point(8, 23)
        Me.lblFW.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblFW.Name = "lblFW"
        Me.lblFW.Size = New System.Drawing.Size(85, 17)
        Me.lblFW.TabIndex = 16
        Me.lblFW.Text = "Display Info:"
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.Controls.Add(Me.lblConnectAt)
        Me.GroupBox1.Controls.Add(Me.lblFW)
        Me.GroupBox1.Controls.Add(Me.lblBounds)
        Me.GroupBox1.Location = New System.Drawing.Point(288, 42)
        Me.GroupBox1.Margin = New System.Windows.Forms.Padding(4)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Padding = New System.Windows.Forms.Padding(4)
        Me.GroupBox1.Size = New System.Drawing.Size(699, 97)
        Me.GroupBox1.TabIndex = 17
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Display Information"
        '
        'lblConnectAt
        '
        Me.lblConnectAt.AutoSize = True
        Me.lblConnectAt.Location = New System.Drawing.Point(8, 73)
        Me.lblConnectAt.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblConnectAt.Name = "lblConnectAt"
        Me.lblConnectAt.Size = New System.Drawing.Size(102, 17)
        Me.lblConnectAt.TabIndex = 17
        Me.lblConnectAt.Text = "Not Connected"
        '
        'MenuStrip1
        '
        Me.MenuStrip1.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FileToolStripMenuItem, Me.DisplayToolStripMenuItem, Me.HelpToolStripMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Padding = New System.Windows.Forms.Padding(8, 2, 0, 2)
        Me.MenuStrip1.Size = New System.Drawing.Size(1003, 28)
        Me.MenuStrip1.TabIndex = 18
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'FileToolStripMenuItem
        '
        Me.FileToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuExit})
        Me.FileToolStripMenuItem.Name = "FileToolStripMenuItem"
        Me.FileToolStripMenuItem.Size = New System.Drawing.Size(44, 24)
        Me.FileToolStripMenuItem.Text = "File"
        '
        'mnuExit
        '
        Me.mnuExit.Image = My.Resources.Resources.Door
        Me.mnuExit.Name = "mnuExit"
        Me.mnuExit.Size = New System.Drawing.Size(108, 26)
        Me.mnuExit.Text = "Exit"
        '
        'DisplayToolStripMenuItem
        '
        Me.DisplayToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cmuDisplayDefaults, Me.mnuClearALLMessages})
        Me.DisplayToolStripMenuItem.Name = "DisplayToolStripMenuItem"
        Me.DisplayToolStripMenuItem.Size = New System.Drawing.Size(70, 24)
        Me.DisplayToolStripMenuItem.Text = "Display"
        '
        'cmuDisplayDefaults
        '
        Me.cmuDisplayDefaults.Name = "cmuDisplayDefaults"
        Me.cmuDisplayDefaults.Size = New System.Drawing.Size(283, 26)
        Me.cmuDisplayDefaults.Text = "Load Display Defaults"
        '
        'mnuClearALLMessages
        '
        Me.mnuClearALLMessages.Name = "mnuClearALLMessages"
        Me.mnuClearALLMessages.Size = New System.Drawing.Size(283, 26)
        Me.mnuClearALLMessages.Text = "Clear ALL Messages in Display"
        '
        'HelpToolStripMenuItem
        '
        Me.HelpToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ShowTraceToolStripMenuItem})
        Me.HelpToolStripMenuItem.Name = "HelpToolStripMenuItem"
        Me.HelpToolStripMenuItem.Size = New System.Drawing.Size(53, 24)
        Me.HelpToolStripMenuItem.Text = "Help"
        '
        'ShowTraceToolStripMenuItem
        '
        Me.ShowTraceToolStripMenuItem.Name = "ShowTraceToolStripMenuItem"
        Me.ShowTraceToolStripMenuItem.Size = New System.Drawing.Size(159, 26)
        Me.ShowTraceToolStripMenuItem.Text = "Show Trace"
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.tabMessages)
        Me.TabControl1.Controls.Add(Me.tabSettings)
        Me.TabControl1.Controls.Add(Me.tabTestFuncs)
        Me.TabControl1.Location = New System.Drawing.Point(16, 148)
        Me.TabControl1.Margin = New System.Windows.Forms.Padding(4)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(971, 537)
        Me.TabControl1.TabIndex = 19
        '
        'tabMessages
        '
        Me.tabMessages.Controls.Add(Me.lstMsgs)
        Me.tabMessages.Controls.Add(Me.btnWriteAll)
        Me.tabMessages.Controls.Add(Me.btnWriteMessages)
        Me.tabMessages.Controls.Add(Me.btnLoad)
        Me.tabMessages.Controls.Add(Me.btnReadAllMsgs)
        Me.tabMessages.Controls.Add(Me.btnSave)
        Me.tabMessages.Location = New System.Drawing.Point(4, 25)
        Me.tabMessages.Margin = New System.Windows.Forms.Padding(4)
        Me.tabMessages.Name = "tabMessages"
        Me.tabMessages.Padding = New System.Windows.Forms.Padding(4)
        Me.tabMessages.Size = New System.Drawing.Size(963, 508)
        Me.tabMessages.TabIndex = 0
        Me.tabMessages.Text = "Messages"
        Me.tabMessages.UseVisualStyleBackColor = True
        '
        'lstMsgs
        '
        Me.lstMsgs.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.colMsgID, Me.colFormat, Me.colTimer, Me.colNextMsgID, Me.colText})
        Me.lstMsgs.ContextMenuStrip = Me.cmuMsgs
        Me.lstMsgs.FullRowSelect = True
        Me.lstMsgs.GridLines = True
        Me.lstMsgs.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.lstMsgs.Location = New System.Drawing.Point(11, 7)
        Me.lstMsgs.Margin = New System.Windows.Forms.Padding(4)
        Me.lstMsgs.Name = "lstMsgs"
        Me.lstMsgs.ShowGroups = False
        Me.lstMsgs.ShowItemToolTips = True
        Me.lstMsgs.Size = New System.Drawing.Size(821, 489)
        Me.lstMsgs.TabIndex = 0
        Me.lstMsgs.UseCompatibleStateImageBehavior = False
        Me.lstMsgs.View = System.Windows.Forms.View.Details
        '
        'colMsgID
        '
        Me.colMsgID.Text = "ID"
        Me.colMsgID.Width = 44
        '
        'colFormat
        '
        Me.colFormat.Text = "Format"
        '
        'colTimer
        '
        Me.colTimer.Text = "Time"
        Me.colTimer.Width = 48
        '
        'colNextMsgID
        '
        Me.colNextMsgID.Text = "Next"
        Me.colNextMsgID.Width = 48
        '
        'colText
        '
        Me.colText.Text = "Text"
        Me.colText.Width = 378
        '
        'btnWriteAll
        '
        Me.btnWriteAll.Enabled = False
        Me.btnWriteAll.Location = New System.Drawing.Point(855, 290)
        Me.btnWriteAll.Margin = New System.Windows.Forms.Padding(4)
        Me.btnWriteAll.Name = "btnWriteAll"
        Me.btnWriteAll.Size = New System.Drawing.Size(91, 78)
        Me.btnWriteAll.TabIndex = 2
        Me.btnWriteAll.Text = "Defaults" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "and" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Write ALL"
        Me.btnWriteAll.UseVisualStyleBackColor = True
        '
        'tabSettings
        '
        Me.tabSettings.Controls.Add(Me.GroupBox5)
        Me.tabSettings.Controls.Add(Me.gbxComms)
        Me.tabSettings.Controls.Add(Me.tbxOperatingMode)
        Me.tabSettings.Controls.Add(Me.cbxBeepAtStartup)
        Me.tabSettings.Controls.Add(Me.cboStartupMsgID)
        Me.tabSettings.Controls.Add(Me.Label3)
        Me.tabSettings.Controls.Add(Me.Label2)
        Me.tabSettings.Controls.Add(Me.Label1)
        Me.tabSettings.Controls.Add(Me.btnWriteSettings)
        Me.tabSettings.Controls.Add(Me.btnReadSettings)
        Me.tabSettings.Location = New System.Drawing.Point(4, 25)
        Me.tabSettings.Margin = New System.Windows.Forms.Padding(4)
        Me.tabSettings.Name = "tabSettings"
        Me.tabSettings.Padding = New System.Windows.Forms.Padding(4)
        Me.tabSettings.Size = New System.Drawing.Size(963, 508)
        Me.tabSettings.TabIndex = 1
        Me.tabSettings.Text = "Settings"
        Me.tabSettings.UseVisualStyleBackColor = True
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.cboRotationSpeed)
        Me.GroupBox5.Location = New System.Drawing.Point(808, 206)
        Me.GroupBox5.Margin = New System.Windows.Forms.Padding(4)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Padding = New System.Windows.Forms.Padding(4)
        Me.GroupBox5.Size = New System.Drawing.Size(144, 55)
        Me.GroupBox5.TabIndex = 9
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = "Rotation Speed"
        '
        'cboRotationSpeed
        '
        Me.cboRotationSpeed.FormattingEnabled = True
        Me.cboRotationSpeed.Items.AddRange(New Object() {"Very Slow", "Slow", "Medium", "Fast", "Very Fast"})
        Me.cboRotationSpeed.Location = New System.Drawing.Point(20, 23)
        Me.cboRotationSpeed.Margin = New System.Windows.Forms.Padding(4)
        Me.cboRotationSpeed.Name = "cboRotationSpeed"
        Me.cboRotationSpeed.Size = New System.Drawing.Size(107, 24)
        Me.cboRotationSpeed.TabIndex = 0
        Me.cboRotationSpeed.Text = "Medium"
        '
        'gbxComms
        '
        Me.gbxComms.Controls.Add(Me.GroupBox4)
        Me.gbxComms.Controls.Add(Me.GroupBox3)
        Me.gbxComms.Location = New System.Drawing.Point(493, 268)
        Me.gbxComms.Margin = New System.Windows.Forms.Padding(4)
        Me.gbxComms.Name = "gbxComms"
        Me.gbxComms.Padding = New System.Windows.Forms.Padding(4)
        Me.gbxComms.Size = New System.Drawing.Size(459, 229)
        Me.gbxComms.TabIndex = 8
        Me.gbxComms.TabStop = False
        Me.gbxComms.Text = "Communications Parameters"
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.cboAddr_485)
        Me.GroupBox4.Controls.Add(Me.tbxRspDel_485)
        Me.GroupBox4.Controls.Add(Me.cboEnd_485)
        Me.GroupBox4.Controls.Add(Me.cboStart_485)
        Me.GroupBox4.Controls.Add(Me.Label13)
        Me.GroupBox4.Controls.Add(Me.Label8)
        Me.GroupBox4.Controls.Add(Me.Label9)
        Me.GroupBox4.Controls.Add(Me.Label10)
        Me.GroupBox4.Controls.Add(Me.Label11)
        Me.GroupBox4.Controls.Add(Me.cboBaud_485)
        Me.GroupBox4.Location = New System.Drawing.Point(233, 23)
        Me.GroupBox4.Margin = New System.Windows.Forms.Padding(4)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Padding = New System.Windows.Forms.Padding(4)
        Me.GroupBox4.Size = New System.Drawing.Size(217, 194)
        Me.GroupBox4.TabIndex = 1
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "RS485 Interface"
        '
        'cboAddr_485
        '
        Me.cboAddr_485.FormattingEnabled = True
        Me.cboAddr_485.Location = New System.Drawing.Point(157, 155)
        Me.cboAddr_485.Margin = New System.Windows.Forms.Padding(4)
        Me.cboAddr_485.MaxDropDownItems = 32
        Me.cboAddr_485.Name = "cboAddr_485"
        Me.cboAddr_485.Size = New System.Drawing.Size(51, 24)
        Me.cboAddr_485.TabIndex = 12
        Me.cboAddr_485.Text = "01"
        '
        'tbxRspDel_485
        '
        Me.tbxRspDel_485.Location = New System.Drawing.Point(157, 123)
        Me.tbxRspDel_485.Margin = New System.Windows.Forms.Padding(4)
        Me.tbxRspDel_485.Name = "tbxRspDel_485"
        Me.tbxRspDel_485.Size = New System.Drawing.Size(51, 22)
        Me.tbxRspDel_485.TabIndex = 13
        Me.tbxRspDel_485.Text = "5"
        '
        'cboEnd_485
        '
        Me.cboEnd_485.Enabled = False
        Me.cboEnd_485.FormattingEnabled = True
        Me.cboEnd_485.Location = New System.Drawing.Point(157, 90)
        Me.cboEnd_485.Margin = New System.Windows.Forms.Padding(4)
        Me.cboEnd_485.MaxDropDownItems = 32
        Me.cboEnd_485.Name = "cboEnd_485"
        Me.cboEnd_485.Size = New System.Drawing.Size(51, 24)
        Me.cboEnd_485.TabIndex = 12
        Me.cboEnd_485.Text = "03"
        '
        'cboStart_485
        '
        Me.cboStart_485.Enabled = False
        Me.cboStart_485.FormattingEnabled = True
        Me.cboStart_485.Location = New System.Drawing.Point(157, 57)
        Me.cboStart_485.Margin = New System.Windows.Forms.Padding(4)
        Me.cboStart_485.MaxDropDownItems = 32
        Me.cboStart_485.Name = "cboStart_485"
        Me.cboStart_485.Size = New System.Drawing.Size(51, 24)
        Me.cboStart_485.TabIndex = 12
        Me.cboStart_485.Text = "02"
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(8, 159)
        Me.Label13.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(111, 17)
        Me.Label13.TabIndex = 1
        Me.Label13.Text = "Device Address:"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(8, 127)
        Me.Label8.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(150, 17)
        Me.Label8.TabIndex = 1
        Me.Label8.Text = "Response Delay (mS):"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Enabled = False
        Me.Label9.Location = New System.Drawing.Point(8, 94)
        Me.Label9.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(103, 17)
        Me.Label9.TabIndex = 1
        Me.Label9.Text = "End Character:"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Enabled = False
        Me.Label10.Location = New System.Drawing.Point(8, 60)
        Me.Label10.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(108, 17)
        Me.Label10.TabIndex = 1
        Me.Label10.Text = "Start Character:"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(8, 27)
        Me.Label11.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(79, 17)
        Me.Label11.TabIndex = 1
        Me.Label11.Text = "Baud Rate:"
        '
        'cboBaud_485
        '
        Me.cboBaud_485.FormattingEnabled = True
        Me.cboBaud_485.Items.AddRange(New Object() {"300", "600", "1200", "2400", "4800", "9600", "19200", "38400"})
        Me.cboBaud_485.Location = New System.Drawing.Point(101, 23)
        Me.cboBaud_485.Margin = New System.Windows.Forms.Padding(4)
        Me.cboBaud_485.Name = "cboBaud_485"
        Me.cboBaud_485.Size = New System.Drawing.Size(107, 24)
        Me.cboBaud_485.TabIndex = 0
        Me.cboBaud_485.Text = "38400"
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.cboAddr_232)
        Me.GroupBox3.Controls.Add(Me.tbxRspDel_232)
        Me.GroupBox3.Controls.Add(Me.cboEnd_232)
        Me.GroupBox3.Controls.Add(Me.cboStart_232)
        Me.GroupBox3.Controls.Add(Me.Label12)
        Me.GroupBox3.Controls.Add(Me.Label7)
        Me.GroupBox3.Controls.Add(Me.Label6)
        Me.GroupBox3.Controls.Add(Me.Label5)
        Me.GroupBox3.Controls.Add(Me.Label4)
        Me.GroupBox3.Controls.Add(Me.cboBaud_232)
        Me.GroupBox3.Location = New System.Drawing.Point(8, 23)
        Me.GroupBox3.Margin = New System.Windows.Forms.Padding(4)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Padding = New System.Windows.Forms.Padding(4)
        Me.GroupBox3.Size = New System.Drawing.Size(217, 194)
        Me.GroupBox3.TabIndex = 1
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "RS232 Interface"
        '
        'cboAddr_232
        '
        Me.cboAddr_232.FormattingEnabled = True
        Me.cboAddr_232.Location = New System.Drawing.Point(157, 155)
        Me.cboAddr_232.Margin = New System.Windows.Forms.Padding(4)
        Me.cboAddr_232.MaxDropDownItems = 32
        Me.cboAddr_232.Name = "cboAddr_232"
        Me.cboAddr_232.Size = New System.Drawing.Size(51, 24)
        Me.cboAddr_232.TabIndex = 12
        Me.cboAddr_232.Text = "01"
        '
        'tbxRspDel_232
        '
        Me.tbxRspDel_232.Enabled = False
        Me.tbxRspDel_232.Location = New System.Drawing.Point(157, 123)
        Me.tbxRspDel_232.Margin = New System.Windows.Forms.Padding(4)
        Me.tbxRspDel_232.Name = "tbxRspDel_232"
        Me.tbxRspDel_232.Size = New System.Drawing.Size(51, 22)
        Me.tbxRspDel_232.TabIndex = 13
        Me.tbxRspDel_232.Text = "0"
        '
        'cboEnd_232
        '
        Me.cboEnd_232.Enabled = False
        Me.cboEnd_232.FormattingEnabled = True
        Me.cboEnd_232.Location = New System.Drawing.Point(157, 90)
        Me.cboEnd_232.Margin = New System.Windows.Forms.Padding(4)
        Me.cboEnd_232.MaxDropDownItems = 32
        Me.cboEnd_232.Name = "cboEnd_232"
        Me.cboEnd_232.Size = New System.Drawing.Size(51, 24)
        Me.cboEnd_232.TabIndex = 12
        Me.cboEnd_232.Text = "03"
        '
        'cboStart_232
        '
        Me.cboStart_232.Enabled = False
        Me.cboStart_232.FormattingEnabled = True
        Me.cboStart_232.Location = New System.Drawing.Point(157, 57)
        Me.cboStart_232.Margin = New System.Windows.Forms.Padding(4)
        Me.cboStart_232.MaxDropDownItems = 32
        Me.cboStart_232.Name = "cboStart_232"
        Me.cboStart_232.Size = New System.Drawing.Size(51, 24)
        Me.cboStart_232.TabIndex = 12
        Me.cboStart_232.Text = "02"
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(8, 159)
        Me.Label12.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(111, 17)
        Me.Label12.TabIndex = 1
        Me.Label12.Text = "Device Address:"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Enabled = False
        Me.Label7.Location = New System.Drawing.Point(8, 127)
        Me.Label7.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(150, 17)
        Me.Label7.TabIndex = 1
        Me.Label7.Text = "Response Delay (mS):"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Enabled = False
        Me.Label6.Location = New System.Drawing.Point(8, 94)
        Me.Label6.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(103, 17)
        Me.Label6.TabIndex = 1
        Me.Label6.Text = "End Character:"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Enabled = False
        Me.Label5.Location = New System.Drawing.Point(8, 60)
        Me.Label5.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(108, 17)
        Me.Label5.TabIndex = 1
        Me.Label5.Text = "Start Character:"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(8, 27)
        Me.Label4.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(79, 17)
        Me.Label4.TabIndex = 1
        Me.Label4.Text = "Baud Rate:"
        '
        'cboBaud_232
        '
        Me.cboBaud_232.FormattingEnabled = True
        Me.cboBaud_232.Items.AddRange(New Object() {"300", "600", "1200", "2400", "4800", "9600", "19200", "38400"})
        Me.cboBaud_232.Location = New System.Drawing.Point(101, 23)
        Me.cboBaud_232.Margin = New System.Windows.Forms.Padding(4)
        Me.cboBaud_232.Name = "cboBaud_232"
        Me.cboBaud_232.Size = New System.Drawing.Size(107, 24)
        Me.cboBaud_232.TabIndex = 0
        Me.cboBaud_232.Text = "38400"
        '
        'tbxOperatingMode
        '
        Me.tbxOperatingMode.Location = New System.Drawing.Point(165, 458)
        Me.tbxOperatingMode.Margin = New System.Windows.Forms.Padding(4)
        Me.tbxOperatingMode.Name = "tbxOperatingMode"
        Me.tbxOperatingMode.Size = New System.Drawing.Size(84, 22)
        Me.tbxOperatingMode.TabIndex = 7
        Me.tbxOperatingMode.Text = "0"
        '
        'cbxBeepAtStartup
        '
        Me.cbxBeepAtStartup.AutoSize = True
        Me.cbxBeepAtStartup.Location = New System.Drawing.Point(165, 55)
        Me.cbxBeepAtStartup.Margin = New System.Windows.Forms.Padding(4)
        Me.cbxBeepAtStartup.Name = "cbxBeepAtStartup"
        Me.cbxBeepAtStartup.Size = New System.Drawing.Size(18, 17)
        Me.cbxBeepAtStartup.TabIndex = 6
        Me.cbxBeepAtStartup.UseVisualStyleBackColor = True
        '
        'cboStartupMsgID
        '
        Me.cboStartupMsgID.FormattingEnabled = True
        Me.cboStartupMsgID.Location = New System.Drawing.Point(165, 17)
        Me.cboStartupMsgID.Margin = New System.Windows.Forms.Padding(4)
        Me.cboStartupMsgID.MaxDropDownItems = 25
        Me.cboStartupMsgID.Name = "cboStartupMsgID"
        Me.cboStartupMsgID.Size = New System.Drawing.Size(84, 24)
        Me.cboStartupMsgID.TabIndex = 5
        Me.cboStartupMsgID.Text = "0"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(13, 462)
        Me.Label3.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(114, 17)
        Me.Label3.TabIndex = 4
        Me.Label3.Text = "Operating Mode:"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(13, 57)
        Me.Label2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(115, 17)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "Beep at Startup::"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(13, 21)
        Me.Label1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(136, 17)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "Startup Message ID:"
        '
        'tabTestFuncs
        '
        Me.tabTestFuncs.Controls.Add(Me.GroupBox2)
        Me.tabTestFuncs.Location = New System.Drawing.Point(4, 25)
        Me.tabTestFuncs.Margin = New System.Windows.Forms.Padding(4)
        Me.tabTestFuncs.Name = "tabTestFuncs"
        Me.tabTestFuncs.Padding = New System.Windows.Forms.Padding(4)
        Me.tabTestFuncs.Size = New System.Drawing.Size(963, 508)
        Me.tabTestFuncs.TabIndex = 2
        Me.tabTestFuncs.Text = "Test Functions"
        Me.tabTestFuncs.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.btnLineTest)
        Me.GroupBox2.Controls.Add(Me.rtbTestLineClear)
        Me.GroupBox2.Controls.Add(Me.rtbTestLine4)
        Me.GroupBox2.Controls.Add(Me.rtbTestLine3)
        Me.GroupBox2.Controls.Add(Me.rtbTestLine2)
        Me.GroupBox2.Controls.Add(Me.rtbTestLine1)
        Me.GroupBox2.Location = New System.Drawing.Point(8, 7)
        Me.GroupBox2.Margin = New System.Windows.Forms.Padding(4)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Padding = New System.Windows.Forms.Padding(4)
        Me.GroupBox2.Size = New System.Drawing.Size(272, 167)
        Me.GroupBox2.TabIndex = 0
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Display Tests"
        '
        'btnLineTest
        '
        Me.btnLineTest.Location = New System.Drawing.Point(181, 123)
        Me.btnLineTest.Margin = New System.Windows.Forms.Padding(4)
        Me.btnLineTest.Name = "btnLineTest"
        Me.btnLineTest.Size = New System.Drawing.Size(77, 33)
        Me.btnLineTest.TabIndex = 1
        Me.btnLineTest.Text = "Send"
        Me.btnLineTest.UseVisualStyleBackColor = True
        '
        'rtbTestLineClear
        '
        Me.rtbTestLineClear.AutoSize = True
        Me.rtbTestLineClear.Location = New System.Drawing.Point(8, 137)
        Me.rtbTestLineClear.Margin = New System.Windows.Forms.Padding(4)
        Me.rtbTestLineClear.Name = "rtbTestLineClear"
        Me.rtbTestLineClear.Size = New System.Drawing.Size(112, 21)
        Me.rtbTestLineClear.TabIndex = 0
        Me.rtbTestLineClear.Text = "Clear Display"
        Me.rtbTestLineClear.UseVisualStyleBackColor = True
        '
        'rtbTestLine4
        '
        Me.rtbTestLine4.AutoSize = True
        Me.rtbTestLine4.Location = New System.Drawing.Point(8, 108)
        Me.rtbTestLine4.Margin = New System.Windows.Forms.Padding(4)
        Me.rtbTestLine4.Name = "rtbTestLine4"
        Me.rtbTestLine4.Size = New System.Drawing.Size(147, 21)
        Me.rtbTestLine4.TabIndex = 0
        Me.rtbTestLine4.Text = "Line 4 Solid Yellow"
        Me.rtbTestLine4.UseVisualStyleBackColor = True
        '
        'rtbTestLine3
        '
        Me.rtbTestLine3.AutoSize = True
        Me.rtbTestLine3.Location = New System.Drawing.Point(8, 80)
        Me.rtbTestLine3.Margin = New System.Windows.Forms.Padding(4)
        Me.rtbTestLine3.Name = "rtbTestLine3"
        Me.rtbTestLine3.Size = New System.Drawing.Size(147, 21)
        Me.rtbTestLine3.TabIndex = 0
        Me.rtbTestLine3.Text = "Line 3 Solid Yellow"
        Me.rtbTestLine3.UseVisualStyleBackColor = True
        '
        'rtbTestLine2
        '
        Me.rtbTestLine2.AutoSize = True
        Me.rtbTestLine2.Location = New System.Drawing.Point(8, 52)
        Me.rtbTestLine2.Margin = New System.Windows.Forms.Padding(4)
        Me.rtbTestLine2.Name = "rtbTestLine2"
        Me.rtbTestLine2.Size = New System.Drawing.Size(147, 21)
        Me.rtbTestLine2.TabIndex = 0
        Me.rtbTestLine2.Text = "Line 2 Solid Yellow"
        Me.rtbTestLine2.UseVisualStyleBackColor = True
        '
        'rtbTestLine1
        '
        Me.rtbTestLine1.AutoSize = True
        Me.rtbTestLine1.Checked = True
        Me.rtbTestLine1.Location = New System.Drawing.Point(8, 23)
        Me.rtbTestLine1.Margin = New System.Windows.Forms.Padding(4)
        Me.rtbTestLine1.Name = "rtbTestLine1"
        Me.rtbTestLine1.Size = New System.Drawing.Size(147, 21)
        Me.rtbTestLine1.TabIndex = 0
        Me.rtbTestLine1.TabStop = True
        Me.rtbTestLine1.Text = "Line 1 Solid Yellow"
        Me.rtbTestLine1.UseVisualStyleBackColor = True
        '
        'frmMain
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(1003, 715)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.MenuStrip1)
        Me.Controls.Add(Me.gbxConnection)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.Name = "frmMain"
        Me.Text = "Titan Display Manager"
        Me.cmuMsgs.ResumeLayout(False)
        Me.gbxConnection.ResumeLayout(False)
        Me.gbxConnection.PerformLayout()
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.TabControl1.ResumeLayout(False)
        Me.tabMessages.ResumeLayout(False)
        Me.tabSettings.ResumeLayout(False)
        Me.tabSettings.PerformLayout()
        Me.GroupBox5.ResumeLayout(False)
        Me.gbxComms.ResumeLayout(False)
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.tabTestFuncs.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents cboPorts As System.Windows.Forms.ComboBox
    Friend WithEvents btnRefreshPorts As System.Windows.Forms.Button
    Friend WithEvents ttpMain As System.Windows.Forms.ToolTip
    Friend WithEvents cmuMsgs As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents cmuEditMessage As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnConnect As System.Windows.Forms.Button
    Friend WithEvents gbxConnection As System.Windows.Forms.GroupBox
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents tssStatus As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents tssProgress As System.Windows.Forms.ToolStripProgressBar
    Friend WithEvents cmuDisplayOnSign As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents lblBounds As System.Windows.Forms.Label
    Friend WithEvents lblFW As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents cboAddr As System.Windows.Forms.ComboBox
    Friend WithEvents lblAddr As System.Windows.Forms.Label
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents FileToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuExit As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DisplayToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmuDisplayDefaults As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents tabMessages As System.Windows.Forms.TabPage
    Friend WithEvents lstMsgs As System.Windows.Forms.ListView
    Friend WithEvents colMsgID As System.Windows.Forms.ColumnHeader
    Friend WithEvents colFormat As System.Windows.Forms.ColumnHeader
    Friend WithEvents colTimer As System.Windows.Forms.ColumnHeader
    Friend WithEvents colNextMsgID As System.Windows.Forms.ColumnHeader
    Friend WithEvents colText As System.Windows.Forms.ColumnHeader
    Friend WithEvents btnWriteMessages As System.Windows.Forms.Button
    Friend WithEvents btnLoad As System.Windows.Forms.Button
    Friend WithEvents btnReadAllMsgs As System.Windows.Forms.Button
    Friend WithEvents btnSave As System.Windows.Forms.Button
    Friend WithEvents tabSettings As System.Windows.Forms.TabPage
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents btnWriteSettings As System.Windows.Forms.Button
    Friend WithEvents btnReadSettings As System.Windows.Forms.Button
    Friend WithEvents cbxBeepAtStartup As System.Windows.Forms.CheckBox
    Friend WithEvents cboStartupMsgID As System.Windows.Forms.ComboBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents tbxOperatingMode As System.Windows.Forms.TextBox
    Friend WithEvents gbxComms As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents cboStart_232 As System.Windows.Forms.ComboBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents cboBaud_232 As System.Windows.Forms.ComboBox
    Friend WithEvents cboEnd_232 As System.Windows.Forms.ComboBox
    Friend WithEvents tbxRspDel_232 As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents tbxRspDel_485 As System.Windows.Forms.TextBox
    Friend WithEvents cboEnd_485 As System.Windows.Forms.ComboBox
    Friend WithEvents cboStart_485 As System.Windows.Forms.ComboBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents cboBaud_485 As System.Windows.Forms.ComboBox
    Friend WithEvents lblConnectAt As System.Windows.Forms.Label
    Friend WithEvents cboAddr_485 As System.Windows.Forms.ComboBox
    Friend WithEvents cboAddr_232 As System.Windows.Forms.ComboBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents mnuClearALLMessages As ToolStripMenuItem
    Friend WithEvents tabTestFuncs As TabPage
    Friend WithEvents GroupBox2 As GroupBox
    Friend WithEvents rtbTestLineClear As RadioButton
    Friend WithEvents rtbTestLine4 As RadioButton
    Friend WithEvents rtbTestLine3 As RadioButton
    Friend WithEvents rtbTestLine2 As RadioButton
    Friend WithEvents rtbTestLine1 As RadioButton
    Friend WithEvents btnLineTest As Button
    Friend WithEvents GroupBox5 As GroupBox
    Friend WithEvents cboRotationSpeed As ComboBox
    Friend WithEvents HelpToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ShowTraceToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents btnWriteAll As Button

End Class
