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
        Me.SerialPort1 = New System.IO.Ports.SerialPort(Me.components)
        Me.tmrRunning = New System.Windows.Forms.Timer(Me.components)
        Me.gbox_Serial = New System.Windows.Forms.GroupBox()
        Me.btnSaveCOM = New System.Windows.Forms.Button()
        Me.lblCOM = New System.Windows.Forms.Label()
        Me.txtCOM = New System.Windows.Forms.TextBox()
        Me.lstStatus = New System.Windows.Forms.ListBox()
        Me.GPIO_Icon = New System.Windows.Forms.NotifyIcon(Me.components)
        Me.mnuTray = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuTray_Show = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuTray_Exit = New System.Windows.Forms.ToolStripMenuItem()
        Me.tmrStartUp = New System.Windows.Forms.Timer(Me.components)
        Me.tbOpenCloseCommands = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.dgv_Closure = New System.Windows.Forms.DataGridView()
        Me.Desc = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.CMD = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Proto = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.IP = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Port = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.dgv_Open = New System.Windows.Forms.DataGridView()
        Me.DataGridViewTextBoxColumn1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn3 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn4 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn5 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.tbGPIO_Inputs = New System.Windows.Forms.TabControl()
        Me.GPIO0 = New System.Windows.Forms.TabPage()
        Me.GPIO1 = New System.Windows.Forms.TabPage()
        Me.GPIO2 = New System.Windows.Forms.TabPage()
        Me.GPIO3 = New System.Windows.Forms.TabPage()
        Me.GPIO4 = New System.Windows.Forms.TabPage()
        Me.GPIO5 = New System.Windows.Forms.TabPage()
        Me.GPIO6 = New System.Windows.Forms.TabPage()
        Me.GPIO7 = New System.Windows.Forms.TabPage()
        Me.gbx_GPIO_Settings = New System.Windows.Forms.GroupBox()
        Me.gbx_AddNewCommand = New System.Windows.Forms.GroupBox()
        Me.gbxDesc = New System.Windows.Forms.GroupBox()
        Me.txtDesc = New System.Windows.Forms.TextBox()
        Me.btnAdd_Command = New System.Windows.Forms.Button()
        Me.gbx_Commands = New System.Windows.Forms.GroupBox()
        Me.lblCMDNotes = New System.Windows.Forms.Label()
        Me.txtCommand = New System.Windows.Forms.TextBox()
        Me.gbx_DSTIP = New System.Windows.Forms.GroupBox()
        Me.txtIPAddress = New System.Windows.Forms.TextBox()
        Me.gbx_UDPTCP = New System.Windows.Forms.GroupBox()
        Me.lblPort = New System.Windows.Forms.Label()
        Me.txtPort = New System.Windows.Forms.TextBox()
        Me.rbTCP = New System.Windows.Forms.RadioButton()
        Me.rbUDP = New System.Windows.Forms.RadioButton()
        Me.gbx_OpenClose = New System.Windows.Forms.GroupBox()
        Me.rbCloseCMD = New System.Windows.Forms.RadioButton()
        Me.rbOpenCMD = New System.Windows.Forms.RadioButton()
        Me.btnRemove_Command = New System.Windows.Forms.Button()
        Me.tbMain = New System.Windows.Forms.TabControl()
        Me.tpStatus = New System.Windows.Forms.TabPage()
        Me.btnByPassAutoStart = New System.Windows.Forms.Button()
        Me.btnTest = New System.Windows.Forms.Button()
        Me.btnMinimize = New System.Windows.Forms.Button()
        Me.lblLastVal = New System.Windows.Forms.Label()
        Me.tLastVal = New System.Windows.Forms.TextBox()
        Me.tpGPIOSettings = New System.Windows.Forms.TabPage()
        Me.tpCOM = New System.Windows.Forms.TabPage()
        Me.gbox_Serial.SuspendLayout()
        Me.mnuTray.SuspendLayout()
        Me.tbOpenCloseCommands.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        CType(Me.dgv_Closure, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage2.SuspendLayout()
        CType(Me.dgv_Open, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tbGPIO_Inputs.SuspendLayout()
        Me.gbx_GPIO_Settings.SuspendLayout()
        Me.gbx_AddNewCommand.SuspendLayout()
        Me.gbxDesc.SuspendLayout()
        Me.gbx_Commands.SuspendLayout()
        Me.gbx_DSTIP.SuspendLayout()
        Me.gbx_UDPTCP.SuspendLayout()
        Me.gbx_OpenClose.SuspendLayout()
        Me.tbMain.SuspendLayout()
        Me.tpStatus.SuspendLayout()
        Me.tpGPIOSettings.SuspendLayout()
        Me.tpCOM.SuspendLayout()
        Me.SuspendLayout()
        '
        'SerialPort1
        '
        '
        'tmrRunning
        '
        Me.tmrRunning.Interval = 250
        '
        'gbox_Serial
        '
        Me.gbox_Serial.Controls.Add(Me.btnSaveCOM)
        Me.gbox_Serial.Controls.Add(Me.lblCOM)
        Me.gbox_Serial.Controls.Add(Me.txtCOM)
        Me.gbox_Serial.Location = New System.Drawing.Point(3, 12)
        Me.gbox_Serial.Name = "gbox_Serial"
        Me.gbox_Serial.Size = New System.Drawing.Size(470, 86)
        Me.gbox_Serial.TabIndex = 5
        Me.gbox_Serial.TabStop = False
        Me.gbox_Serial.Text = "GPIO COM Settings"
        '
        'btnSaveCOM
        '
        Me.btnSaveCOM.Enabled = False
        Me.btnSaveCOM.Location = New System.Drawing.Point(198, 34)
        Me.btnSaveCOM.Name = "btnSaveCOM"
        Me.btnSaveCOM.Size = New System.Drawing.Size(75, 20)
        Me.btnSaveCOM.TabIndex = 2
        Me.btnSaveCOM.Text = "Save"
        Me.btnSaveCOM.UseVisualStyleBackColor = True
        '
        'lblCOM
        '
        Me.lblCOM.AutoSize = True
        Me.lblCOM.Location = New System.Drawing.Point(95, 17)
        Me.lblCOM.Name = "lblCOM"
        Me.lblCOM.Size = New System.Drawing.Size(178, 14)
        Me.lblCOM.TabIndex = 1
        Me.lblCOM.Text = "GPIO COM Port (COM1, COM 2, etc)"
        '
        'txtCOM
        '
        Me.txtCOM.Location = New System.Drawing.Point(98, 34)
        Me.txtCOM.Name = "txtCOM"
        Me.txtCOM.Size = New System.Drawing.Size(100, 20)
        Me.txtCOM.TabIndex = 0
        '
        'lstStatus
        '
        Me.lstStatus.FormattingEnabled = True
        Me.lstStatus.ItemHeight = 14
        Me.lstStatus.Location = New System.Drawing.Point(7, 6)
        Me.lstStatus.Name = "lstStatus"
        Me.lstStatus.Size = New System.Drawing.Size(483, 172)
        Me.lstStatus.TabIndex = 6
        '
        'GPIO_Icon
        '
        Me.GPIO_Icon.BalloonTipText = "GPIO"
        Me.GPIO_Icon.BalloonTipTitle = "ObraVia GPIO"
        Me.GPIO_Icon.ContextMenuStrip = Me.mnuTray
        Me.GPIO_Icon.Icon = CType(resources.GetObject("GPIO_Icon.Icon"), System.Drawing.Icon)
        Me.GPIO_Icon.Text = "Status"
        Me.GPIO_Icon.Visible = True
        '
        'mnuTray
        '
        Me.mnuTray.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuTray_Show, Me.mnuTray_Exit})
        Me.mnuTray.Name = "mnuTray"
        Me.mnuTray.Size = New System.Drawing.Size(104, 48)
        '
        'mnuTray_Show
        '
        Me.mnuTray_Show.Name = "mnuTray_Show"
        Me.mnuTray_Show.Size = New System.Drawing.Size(103, 22)
        Me.mnuTray_Show.Text = "Show"
        '
        'mnuTray_Exit
        '
        Me.mnuTray_Exit.Name = "mnuTray_Exit"
        Me.mnuTray_Exit.Size = New System.Drawing.Size(103, 22)
        Me.mnuTray_Exit.Text = "Exit"
        '
        'tmrStartUp
        '
        Me.tmrStartUp.Interval = 1000
        '
        'tbOpenCloseCommands
        '
        Me.tbOpenCloseCommands.Controls.Add(Me.TabPage1)
        Me.tbOpenCloseCommands.Controls.Add(Me.TabPage2)
        Me.tbOpenCloseCommands.Location = New System.Drawing.Point(10, 48)
        Me.tbOpenCloseCommands.Name = "tbOpenCloseCommands"
        Me.tbOpenCloseCommands.SelectedIndex = 0
        Me.tbOpenCloseCommands.Size = New System.Drawing.Size(449, 188)
        Me.tbOpenCloseCommands.TabIndex = 9
        '
        'TabPage1
        '
        Me.TabPage1.BackColor = System.Drawing.SystemColors.Control
        Me.TabPage1.Controls.Add(Me.dgv_Closure)
        Me.TabPage1.Location = New System.Drawing.Point(4, 23)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(441, 161)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "Closure Messages"
        '
        'dgv_Closure
        '
        Me.dgv_Closure.AllowUserToAddRows = False
        Me.dgv_Closure.AllowUserToDeleteRows = False
        Me.dgv_Closure.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgv_Closure.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Desc, Me.CMD, Me.Proto, Me.IP, Me.Port})
        Me.dgv_Closure.Location = New System.Drawing.Point(3, 3)
        Me.dgv_Closure.Name = "dgv_Closure"
        Me.dgv_Closure.ReadOnly = True
        Me.dgv_Closure.Size = New System.Drawing.Size(426, 149)
        Me.dgv_Closure.TabIndex = 1
        '
        'Desc
        '
        Me.Desc.HeaderText = "Desc"
        Me.Desc.Name = "Desc"
        Me.Desc.ReadOnly = True
        '
        'CMD
        '
        Me.CMD.HeaderText = "CMD"
        Me.CMD.Name = "CMD"
        Me.CMD.ReadOnly = True
        '
        'Proto
        '
        Me.Proto.HeaderText = "Proto"
        Me.Proto.Name = "Proto"
        Me.Proto.ReadOnly = True
        Me.Proto.Width = 50
        '
        'IP
        '
        Me.IP.HeaderText = "IP"
        Me.IP.Name = "IP"
        Me.IP.ReadOnly = True
        Me.IP.Width = 50
        '
        'Port
        '
        Me.Port.HeaderText = "Port"
        Me.Port.Name = "Port"
        Me.Port.ReadOnly = True
        Me.Port.Width = 50
        '
        'TabPage2
        '
        Me.TabPage2.BackColor = System.Drawing.SystemColors.Control
        Me.TabPage2.Controls.Add(Me.dgv_Open)
        Me.TabPage2.Location = New System.Drawing.Point(4, 23)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(441, 161)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "Open messages"
        '
        'dgv_Open
        '
        Me.dgv_Open.AllowUserToAddRows = False
        Me.dgv_Open.AllowUserToDeleteRows = False
        Me.dgv_Open.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgv_Open.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DataGridViewTextBoxColumn1, Me.DataGridViewTextBoxColumn2, Me.DataGridViewTextBoxColumn3, Me.DataGridViewTextBoxColumn4, Me.DataGridViewTextBoxColumn5})
        Me.dgv_Open.Location = New System.Drawing.Point(3, 3)
        Me.dgv_Open.Name = "dgv_Open"
        Me.dgv_Open.ReadOnly = True
        Me.dgv_Open.Size = New System.Drawing.Size(426, 149)
        Me.dgv_Open.TabIndex = 2
        '
        'DataGridViewTextBoxColumn1
        '
        Me.DataGridViewTextBoxColumn1.HeaderText = "Desc"
        Me.DataGridViewTextBoxColumn1.Name = "DataGridViewTextBoxColumn1"
        Me.DataGridViewTextBoxColumn1.ReadOnly = True
        '
        'DataGridViewTextBoxColumn2
        '
        Me.DataGridViewTextBoxColumn2.HeaderText = "CMD"
        Me.DataGridViewTextBoxColumn2.Name = "DataGridViewTextBoxColumn2"
        Me.DataGridViewTextBoxColumn2.ReadOnly = True
        '
        'DataGridViewTextBoxColumn3
        '
        Me.DataGridViewTextBoxColumn3.HeaderText = "Proto"
        Me.DataGridViewTextBoxColumn3.Name = "DataGridViewTextBoxColumn3"
        Me.DataGridViewTextBoxColumn3.ReadOnly = True
        Me.DataGridViewTextBoxColumn3.Width = 50
        '
        'DataGridViewTextBoxColumn4
        '
        Me.DataGridViewTextBoxColumn4.HeaderText = "IP"
        Me.DataGridViewTextBoxColumn4.Name = "DataGridViewTextBoxColumn4"
        Me.DataGridViewTextBoxColumn4.ReadOnly = True
        Me.DataGridViewTextBoxColumn4.Width = 50
        '
        'DataGridViewTextBoxColumn5
        '
        Me.DataGridViewTextBoxColumn5.HeaderText = "Port"
        Me.DataGridViewTextBoxColumn5.Name = "DataGridViewTextBoxColumn5"
        Me.DataGridViewTextBoxColumn5.ReadOnly = True
        Me.DataGridViewTextBoxColumn5.Width = 50
        '
        'tbGPIO_Inputs
        '
        Me.tbGPIO_Inputs.Appearance = System.Windows.Forms.TabAppearance.Buttons
        Me.tbGPIO_Inputs.Controls.Add(Me.GPIO0)
        Me.tbGPIO_Inputs.Controls.Add(Me.GPIO1)
        Me.tbGPIO_Inputs.Controls.Add(Me.GPIO2)
        Me.tbGPIO_Inputs.Controls.Add(Me.GPIO3)
        Me.tbGPIO_Inputs.Controls.Add(Me.GPIO4)
        Me.tbGPIO_Inputs.Controls.Add(Me.GPIO5)
        Me.tbGPIO_Inputs.Controls.Add(Me.GPIO6)
        Me.tbGPIO_Inputs.Controls.Add(Me.GPIO7)
        Me.tbGPIO_Inputs.Location = New System.Drawing.Point(6, 19)
        Me.tbGPIO_Inputs.Name = "tbGPIO_Inputs"
        Me.tbGPIO_Inputs.SelectedIndex = 0
        Me.tbGPIO_Inputs.Size = New System.Drawing.Size(461, 29)
        Me.tbGPIO_Inputs.TabIndex = 10
        '
        'GPIO0
        '
        Me.GPIO0.Location = New System.Drawing.Point(4, 26)
        Me.GPIO0.Name = "GPIO0"
        Me.GPIO0.Padding = New System.Windows.Forms.Padding(3)
        Me.GPIO0.Size = New System.Drawing.Size(453, 0)
        Me.GPIO0.TabIndex = 0
        Me.GPIO0.Text = "GPIO #0"
        Me.GPIO0.UseVisualStyleBackColor = True
        '
        'GPIO1
        '
        Me.GPIO1.Location = New System.Drawing.Point(4, 26)
        Me.GPIO1.Name = "GPIO1"
        Me.GPIO1.Padding = New System.Windows.Forms.Padding(3)
        Me.GPIO1.Size = New System.Drawing.Size(453, 0)
        Me.GPIO1.TabIndex = 1
        Me.GPIO1.Text = "GPIO #1"
        Me.GPIO1.UseVisualStyleBackColor = True
        '
        'GPIO2
        '
        Me.GPIO2.Location = New System.Drawing.Point(4, 26)
        Me.GPIO2.Name = "GPIO2"
        Me.GPIO2.Size = New System.Drawing.Size(453, 0)
        Me.GPIO2.TabIndex = 2
        Me.GPIO2.Text = "GPIO #2"
        Me.GPIO2.UseVisualStyleBackColor = True
        '
        'GPIO3
        '
        Me.GPIO3.Location = New System.Drawing.Point(4, 26)
        Me.GPIO3.Name = "GPIO3"
        Me.GPIO3.Size = New System.Drawing.Size(453, 0)
        Me.GPIO3.TabIndex = 3
        Me.GPIO3.Text = "GPIO #3"
        Me.GPIO3.UseVisualStyleBackColor = True
        '
        'GPIO4
        '
        Me.GPIO4.Location = New System.Drawing.Point(4, 26)
        Me.GPIO4.Name = "GPIO4"
        Me.GPIO4.Size = New System.Drawing.Size(453, 0)
        Me.GPIO4.TabIndex = 4
        Me.GPIO4.Text = "GPIO #4"
        Me.GPIO4.UseVisualStyleBackColor = True
        '
        'GPIO5
        '
        Me.GPIO5.Location = New System.Drawing.Point(4, 26)
        Me.GPIO5.Name = "GPIO5"
        Me.GPIO5.Size = New System.Drawing.Size(453, 0)
        Me.GPIO5.TabIndex = 5
        Me.GPIO5.Text = "GPIO #5"
        Me.GPIO5.UseVisualStyleBackColor = True
        '
        'GPIO6
        '
        Me.GPIO6.Location = New System.Drawing.Point(4, 26)
        Me.GPIO6.Name = "GPIO6"
        Me.GPIO6.Size = New System.Drawing.Size(453, 0)
        Me.GPIO6.TabIndex = 6
        Me.GPIO6.Text = "GPIO #6"
        Me.GPIO6.UseVisualStyleBackColor = True
        '
        'GPIO7
        '
        Me.GPIO7.Location = New System.Drawing.Point(4, 26)
        Me.GPIO7.Name = "GPIO7"
        Me.GPIO7.Size = New System.Drawing.Size(453, 0)
        Me.GPIO7.TabIndex = 7
        Me.GPIO7.Text = "GPIO #7"
        Me.GPIO7.UseVisualStyleBackColor = True
        '
        'gbx_GPIO_Settings
        '
        Me.gbx_GPIO_Settings.Controls.Add(Me.gbx_AddNewCommand)
        Me.gbx_GPIO_Settings.Controls.Add(Me.btnRemove_Command)
        Me.gbx_GPIO_Settings.Controls.Add(Me.tbGPIO_Inputs)
        Me.gbx_GPIO_Settings.Controls.Add(Me.tbOpenCloseCommands)
        Me.gbx_GPIO_Settings.Location = New System.Drawing.Point(19, 16)
        Me.gbx_GPIO_Settings.Name = "gbx_GPIO_Settings"
        Me.gbx_GPIO_Settings.Size = New System.Drawing.Size(471, 576)
        Me.gbx_GPIO_Settings.TabIndex = 11
        Me.gbx_GPIO_Settings.TabStop = False
        Me.gbx_GPIO_Settings.Text = "GPIO Settings"
        '
        'gbx_AddNewCommand
        '
        Me.gbx_AddNewCommand.Controls.Add(Me.gbxDesc)
        Me.gbx_AddNewCommand.Controls.Add(Me.btnAdd_Command)
        Me.gbx_AddNewCommand.Controls.Add(Me.gbx_Commands)
        Me.gbx_AddNewCommand.Controls.Add(Me.gbx_DSTIP)
        Me.gbx_AddNewCommand.Controls.Add(Me.gbx_UDPTCP)
        Me.gbx_AddNewCommand.Controls.Add(Me.gbx_OpenClose)
        Me.gbx_AddNewCommand.Location = New System.Drawing.Point(14, 271)
        Me.gbx_AddNewCommand.Name = "gbx_AddNewCommand"
        Me.gbx_AddNewCommand.Size = New System.Drawing.Size(445, 292)
        Me.gbx_AddNewCommand.TabIndex = 11
        Me.gbx_AddNewCommand.TabStop = False
        Me.gbx_AddNewCommand.Text = "Add / Edit Command"
        '
        'gbxDesc
        '
        Me.gbxDesc.Controls.Add(Me.txtDesc)
        Me.gbxDesc.Location = New System.Drawing.Point(10, 201)
        Me.gbxDesc.Name = "gbxDesc"
        Me.gbxDesc.Size = New System.Drawing.Size(425, 52)
        Me.gbxDesc.TabIndex = 9
        Me.gbxDesc.TabStop = False
        Me.gbxDesc.Text = "Description"
        '
        'txtDesc
        '
        Me.txtDesc.Location = New System.Drawing.Point(7, 20)
        Me.txtDesc.Name = "txtDesc"
        Me.txtDesc.Size = New System.Drawing.Size(412, 20)
        Me.txtDesc.TabIndex = 0
        '
        'btnAdd_Command
        '
        Me.btnAdd_Command.Location = New System.Drawing.Point(177, 259)
        Me.btnAdd_Command.Name = "btnAdd_Command"
        Me.btnAdd_Command.Size = New System.Drawing.Size(75, 23)
        Me.btnAdd_Command.TabIndex = 8
        Me.btnAdd_Command.Text = "Add"
        Me.btnAdd_Command.UseVisualStyleBackColor = True
        '
        'gbx_Commands
        '
        Me.gbx_Commands.Controls.Add(Me.lblCMDNotes)
        Me.gbx_Commands.Controls.Add(Me.txtCommand)
        Me.gbx_Commands.Location = New System.Drawing.Point(10, 121)
        Me.gbx_Commands.Name = "gbx_Commands"
        Me.gbx_Commands.Size = New System.Drawing.Size(425, 78)
        Me.gbx_Commands.TabIndex = 7
        Me.gbx_Commands.TabStop = False
        Me.gbx_Commands.Text = "Command to Send"
        '
        'lblCMDNotes
        '
        Me.lblCMDNotes.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCMDNotes.Location = New System.Drawing.Point(6, 42)
        Me.lblCMDNotes.Name = "lblCMDNotes"
        Me.lblCMDNotes.Size = New System.Drawing.Size(413, 31)
        Me.lblCMDNotes.TabIndex = 1
        Me.lblCMDNotes.Text = "Hex bytes can be sent in 0xFF format. Example: ""0x5B TEST 0x5D"""
        '
        'txtCommand
        '
        Me.txtCommand.Location = New System.Drawing.Point(6, 19)
        Me.txtCommand.Name = "txtCommand"
        Me.txtCommand.Size = New System.Drawing.Size(413, 20)
        Me.txtCommand.TabIndex = 0
        '
        'gbx_DSTIP
        '
        Me.gbx_DSTIP.Controls.Add(Me.txtIPAddress)
        Me.gbx_DSTIP.Location = New System.Drawing.Point(280, 70)
        Me.gbx_DSTIP.Name = "gbx_DSTIP"
        Me.gbx_DSTIP.Size = New System.Drawing.Size(155, 45)
        Me.gbx_DSTIP.TabIndex = 6
        Me.gbx_DSTIP.TabStop = False
        Me.gbx_DSTIP.Text = "Target IP Address"
        '
        'txtIPAddress
        '
        Me.txtIPAddress.Location = New System.Drawing.Point(6, 19)
        Me.txtIPAddress.Name = "txtIPAddress"
        Me.txtIPAddress.Size = New System.Drawing.Size(87, 20)
        Me.txtIPAddress.TabIndex = 0
        Me.txtIPAddress.Text = "127.0.0.1"
        '
        'gbx_UDPTCP
        '
        Me.gbx_UDPTCP.Controls.Add(Me.lblPort)
        Me.gbx_UDPTCP.Controls.Add(Me.txtPort)
        Me.gbx_UDPTCP.Controls.Add(Me.rbTCP)
        Me.gbx_UDPTCP.Controls.Add(Me.rbUDP)
        Me.gbx_UDPTCP.Location = New System.Drawing.Point(10, 70)
        Me.gbx_UDPTCP.Name = "gbx_UDPTCP"
        Me.gbx_UDPTCP.Size = New System.Drawing.Size(264, 45)
        Me.gbx_UDPTCP.TabIndex = 5
        Me.gbx_UDPTCP.TabStop = False
        Me.gbx_UDPTCP.Text = "TCP / UDP"
        '
        'lblPort
        '
        Me.lblPort.AutoSize = True
        Me.lblPort.Location = New System.Drawing.Point(162, 21)
        Me.lblPort.Name = "lblPort"
        Me.lblPort.Size = New System.Drawing.Size(26, 14)
        Me.lblPort.TabIndex = 3
        Me.lblPort.Text = "Port"
        '
        'txtPort
        '
        Me.txtPort.Location = New System.Drawing.Point(197, 18)
        Me.txtPort.Name = "txtPort"
        Me.txtPort.Size = New System.Drawing.Size(55, 20)
        Me.txtPort.TabIndex = 2
        Me.txtPort.Text = "1001"
        '
        'rbTCP
        '
        Me.rbTCP.AutoSize = True
        Me.rbTCP.Checked = True
        Me.rbTCP.Location = New System.Drawing.Point(17, 19)
        Me.rbTCP.Name = "rbTCP"
        Me.rbTCP.Size = New System.Drawing.Size(66, 18)
        Me.rbTCP.TabIndex = 0
        Me.rbTCP.TabStop = True
        Me.rbTCP.Text = "Use TCP"
        Me.rbTCP.UseVisualStyleBackColor = True
        '
        'rbUDP
        '
        Me.rbUDP.AutoSize = True
        Me.rbUDP.Location = New System.Drawing.Point(89, 19)
        Me.rbUDP.Name = "rbUDP"
        Me.rbUDP.Size = New System.Drawing.Size(67, 18)
        Me.rbUDP.TabIndex = 1
        Me.rbUDP.Text = "Use UDP"
        Me.rbUDP.UseVisualStyleBackColor = True
        '
        'gbx_OpenClose
        '
        Me.gbx_OpenClose.Controls.Add(Me.rbCloseCMD)
        Me.gbx_OpenClose.Controls.Add(Me.rbOpenCMD)
        Me.gbx_OpenClose.Location = New System.Drawing.Point(10, 19)
        Me.gbx_OpenClose.Name = "gbx_OpenClose"
        Me.gbx_OpenClose.Size = New System.Drawing.Size(425, 45)
        Me.gbx_OpenClose.TabIndex = 4
        Me.gbx_OpenClose.TabStop = False
        Me.gbx_OpenClose.Text = "Open / Close"
        '
        'rbCloseCMD
        '
        Me.rbCloseCMD.AutoSize = True
        Me.rbCloseCMD.Checked = True
        Me.rbCloseCMD.Location = New System.Drawing.Point(17, 19)
        Me.rbCloseCMD.Name = "rbCloseCMD"
        Me.rbCloseCMD.Size = New System.Drawing.Size(119, 18)
        Me.rbCloseCMD.TabIndex = 0
        Me.rbCloseCMD.TabStop = True
        Me.rbCloseCMD.Text = "Execute on Closure"
        Me.rbCloseCMD.UseVisualStyleBackColor = True
        '
        'rbOpenCMD
        '
        Me.rbOpenCMD.AutoSize = True
        Me.rbOpenCMD.Location = New System.Drawing.Point(142, 19)
        Me.rbOpenCMD.Name = "rbOpenCMD"
        Me.rbOpenCMD.Size = New System.Drawing.Size(108, 18)
        Me.rbOpenCMD.TabIndex = 1
        Me.rbOpenCMD.Text = "Execute on Open"
        Me.rbOpenCMD.UseVisualStyleBackColor = True
        '
        'btnRemove_Command
        '
        Me.btnRemove_Command.Enabled = False
        Me.btnRemove_Command.Location = New System.Drawing.Point(198, 242)
        Me.btnRemove_Command.Name = "btnRemove_Command"
        Me.btnRemove_Command.Size = New System.Drawing.Size(75, 23)
        Me.btnRemove_Command.TabIndex = 9
        Me.btnRemove_Command.Text = "Remove"
        Me.btnRemove_Command.UseVisualStyleBackColor = True
        '
        'tbMain
        '
        Me.tbMain.Appearance = System.Windows.Forms.TabAppearance.FlatButtons
        Me.tbMain.Controls.Add(Me.tpStatus)
        Me.tbMain.Controls.Add(Me.tpGPIOSettings)
        Me.tbMain.Controls.Add(Me.tpCOM)
        Me.tbMain.Location = New System.Drawing.Point(1, 3)
        Me.tbMain.Name = "tbMain"
        Me.tbMain.SelectedIndex = 0
        Me.tbMain.Size = New System.Drawing.Size(506, 664)
        Me.tbMain.TabIndex = 12
        '
        'tpStatus
        '
        Me.tpStatus.BackColor = System.Drawing.SystemColors.Control
        Me.tpStatus.Controls.Add(Me.btnByPassAutoStart)
        Me.tpStatus.Controls.Add(Me.btnTest)
        Me.tpStatus.Controls.Add(Me.btnMinimize)
        Me.tpStatus.Controls.Add(Me.lblLastVal)
        Me.tpStatus.Controls.Add(Me.tLastVal)
        Me.tpStatus.Controls.Add(Me.lstStatus)
        Me.tpStatus.Location = New System.Drawing.Point(4, 26)
        Me.tpStatus.Name = "tpStatus"
        Me.tpStatus.Padding = New System.Windows.Forms.Padding(3)
        Me.tpStatus.Size = New System.Drawing.Size(498, 634)
        Me.tpStatus.TabIndex = 0
        Me.tpStatus.Text = "Status"
        '
        'btnByPassAutoStart
        '
        Me.btnByPassAutoStart.Location = New System.Drawing.Point(261, 183)
        Me.btnByPassAutoStart.Name = "btnByPassAutoStart"
        Me.btnByPassAutoStart.Size = New System.Drawing.Size(109, 23)
        Me.btnByPassAutoStart.TabIndex = 11
        Me.btnByPassAutoStart.Text = "Bypass AutoStart"
        Me.btnByPassAutoStart.UseVisualStyleBackColor = True
        '
        'btnTest
        '
        Me.btnTest.Location = New System.Drawing.Point(180, 183)
        Me.btnTest.Name = "btnTest"
        Me.btnTest.Size = New System.Drawing.Size(75, 23)
        Me.btnTest.TabIndex = 10
        Me.btnTest.Text = "Test"
        Me.btnTest.UseVisualStyleBackColor = True
        Me.btnTest.Visible = False
        '
        'btnMinimize
        '
        Me.btnMinimize.Location = New System.Drawing.Point(415, 183)
        Me.btnMinimize.Name = "btnMinimize"
        Me.btnMinimize.Size = New System.Drawing.Size(75, 23)
        Me.btnMinimize.TabIndex = 9
        Me.btnMinimize.Text = "Minimize"
        Me.btnMinimize.UseVisualStyleBackColor = True
        '
        'lblLastVal
        '
        Me.lblLastVal.AutoSize = True
        Me.lblLastVal.Location = New System.Drawing.Point(8, 187)
        Me.lblLastVal.Name = "lblLastVal"
        Me.lblLastVal.Size = New System.Drawing.Size(106, 14)
        Me.lblLastVal.TabIndex = 8
        Me.lblLastVal.Text = "Last Value Received"
        '
        'tLastVal
        '
        Me.tLastVal.Location = New System.Drawing.Point(120, 184)
        Me.tLastVal.Name = "tLastVal"
        Me.tLastVal.Size = New System.Drawing.Size(54, 20)
        Me.tLastVal.TabIndex = 7
        Me.tLastVal.Text = "##"
        '
        'tpGPIOSettings
        '
        Me.tpGPIOSettings.BackColor = System.Drawing.SystemColors.Control
        Me.tpGPIOSettings.Controls.Add(Me.gbx_GPIO_Settings)
        Me.tpGPIOSettings.Location = New System.Drawing.Point(4, 26)
        Me.tpGPIOSettings.Name = "tpGPIOSettings"
        Me.tpGPIOSettings.Padding = New System.Windows.Forms.Padding(3)
        Me.tpGPIOSettings.Size = New System.Drawing.Size(498, 634)
        Me.tpGPIOSettings.TabIndex = 1
        Me.tpGPIOSettings.Text = "GPIO Settings"
        '
        'tpCOM
        '
        Me.tpCOM.BackColor = System.Drawing.SystemColors.Control
        Me.tpCOM.Controls.Add(Me.gbox_Serial)
        Me.tpCOM.Location = New System.Drawing.Point(4, 26)
        Me.tpCOM.Name = "tpCOM"
        Me.tpCOM.Size = New System.Drawing.Size(498, 634)
        Me.tpCOM.TabIndex = 2
        Me.tpCOM.Text = "COM Settings"
        '
        'frmMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 14.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(513, 239)
        Me.Controls.Add(Me.tbMain)
        Me.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ForeColor = System.Drawing.Color.Black
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmMain"
        Me.Text = "ObraVia GPIO"
        Me.gbox_Serial.ResumeLayout(False)
        Me.gbox_Serial.PerformLayout()
        Me.mnuTray.ResumeLayout(False)
        Me.tbOpenCloseCommands.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        CType(Me.dgv_Closure, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage2.ResumeLayout(False)
        CType(Me.dgv_Open, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tbGPIO_Inputs.ResumeLayout(False)
        Me.gbx_GPIO_Settings.ResumeLayout(False)
        Me.gbx_AddNewCommand.ResumeLayout(False)
        Me.gbxDesc.ResumeLayout(False)
        Me.gbxDesc.PerformLayout()
        Me.gbx_Commands.ResumeLayout(False)
        Me.gbx_Commands.PerformLayout()
        Me.gbx_DSTIP.ResumeLayout(False)
        Me.gbx_DSTIP.PerformLayout()
        Me.gbx_UDPTCP.ResumeLayout(False)
        Me.gbx_UDPTCP.PerformLayout()
        Me.gbx_OpenClose.ResumeLayout(False)
        Me.gbx_OpenClose.PerformLayout()
        Me.tbMain.ResumeLayout(False)
        Me.tpStatus.ResumeLayout(False)
        Me.tpStatus.PerformLayout()
        Me.tpGPIOSettings.ResumeLayout(False)
        Me.tpCOM.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents SerialPort1 As System.IO.Ports.SerialPort
    Friend WithEvents tmrRunning As System.Windows.Forms.Timer
    Friend WithEvents gbox_Serial As System.Windows.Forms.GroupBox
    Friend WithEvents lblCOM As System.Windows.Forms.Label
    Friend WithEvents txtCOM As System.Windows.Forms.TextBox
    Friend WithEvents lstStatus As System.Windows.Forms.ListBox
    Friend WithEvents GPIO_Icon As System.Windows.Forms.NotifyIcon
    Friend WithEvents mnuTray As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents mnuTray_Show As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuTray_Exit As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tmrStartUp As System.Windows.Forms.Timer

    Friend WithEvents tbOpenCloseCommands As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents tbGPIO_Inputs As System.Windows.Forms.TabControl
    Friend WithEvents GPIO0 As System.Windows.Forms.TabPage
    Friend WithEvents GPIO1 As System.Windows.Forms.TabPage
    Friend WithEvents GPIO2 As System.Windows.Forms.TabPage
    Friend WithEvents GPIO3 As System.Windows.Forms.TabPage
    Friend WithEvents GPIO4 As System.Windows.Forms.TabPage
    Friend WithEvents GPIO5 As System.Windows.Forms.TabPage
    Friend WithEvents GPIO6 As System.Windows.Forms.TabPage
    Friend WithEvents GPIO7 As System.Windows.Forms.TabPage
    Friend WithEvents gbx_GPIO_Settings As System.Windows.Forms.GroupBox
    Friend WithEvents gbx_AddNewCommand As System.Windows.Forms.GroupBox
    Friend WithEvents gbx_Commands As System.Windows.Forms.GroupBox
    Friend WithEvents txtCommand As System.Windows.Forms.TextBox
    Friend WithEvents gbx_DSTIP As System.Windows.Forms.GroupBox
    Friend WithEvents txtIPAddress As System.Windows.Forms.TextBox
    Friend WithEvents gbx_UDPTCP As System.Windows.Forms.GroupBox
    Friend WithEvents lblPort As System.Windows.Forms.Label
    Friend WithEvents txtPort As System.Windows.Forms.TextBox
    Friend WithEvents rbTCP As System.Windows.Forms.RadioButton
    Friend WithEvents rbUDP As System.Windows.Forms.RadioButton
    Friend WithEvents gbx_OpenClose As System.Windows.Forms.GroupBox
    Friend WithEvents rbCloseCMD As System.Windows.Forms.RadioButton
    Friend WithEvents rbOpenCMD As System.Windows.Forms.RadioButton
    Friend WithEvents btnRemove_Command As System.Windows.Forms.Button
    Friend WithEvents btnAdd_Command As System.Windows.Forms.Button
    Friend WithEvents lblCMDNotes As System.Windows.Forms.Label
    Friend WithEvents gbxDesc As System.Windows.Forms.GroupBox
    Friend WithEvents txtDesc As System.Windows.Forms.TextBox
    Friend WithEvents tbMain As System.Windows.Forms.TabControl
    Friend WithEvents tpStatus As System.Windows.Forms.TabPage
    Friend WithEvents tpGPIOSettings As System.Windows.Forms.TabPage
    Friend WithEvents tpCOM As System.Windows.Forms.TabPage
    Friend WithEvents dgv_Closure As System.Windows.Forms.DataGridView
    Friend WithEvents Desc As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents CMD As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Proto As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents IP As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Port As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents dgv_Open As System.Windows.Forms.DataGridView
    Friend WithEvents DataGridViewTextBoxColumn1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn2 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn3 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn4 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn5 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents lblLastVal As System.Windows.Forms.Label
    Friend WithEvents tLastVal As System.Windows.Forms.TextBox
    Friend WithEvents btnMinimize As System.Windows.Forms.Button
    Friend WithEvents btnTest As System.Windows.Forms.Button
    Friend WithEvents btnSaveCOM As System.Windows.Forms.Button
    Friend WithEvents btnByPassAutoStart As System.Windows.Forms.Button

End Class
