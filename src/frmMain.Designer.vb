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
        Me.cmdFindPrinters = New System.Windows.Forms.Button()
        Me.GroupBox6 = New System.Windows.Forms.GroupBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.lblSettingID = New System.Windows.Forms.Label()
        Me.lblSetName = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.lblNetDHCP = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.lblNetDNS2 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.lblNetDNS1 = New System.Windows.Forms.Label()
        Me.lblNetIP = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.lblNetGW = New System.Windows.Forms.Label()
        Me.lblNetSM = New System.Windows.Forms.Label()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.lblSetDNS2 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.lblSetDNS1 = New System.Windows.Forms.Label()
        Me.lblSetIP = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.lblSetGW = New System.Windows.Forms.Label()
        Me.lblSetSM = New System.Windows.Forms.Label()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.cmdNetworkToDHCP = New System.Windows.Forms.Button()
        Me.cmdApplyNetwork = New System.Windows.Forms.Button()
        Me.cboNetwork = New System.Windows.Forms.ComboBox()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.ListView1 = New System.Windows.Forms.ListView()
        Me.ColumnHeader1 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader2 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader3 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ViewConfigurationOnWebInterfaceToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmdSetPrinterDriverPort = New System.Windows.Forms.Button()
        Me.lblNewPort = New System.Windows.Forms.Label()
        Me.lblNewPortLabel = New System.Windows.Forms.Label()
        Me.lblSelectedPrinterPort = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.cmdSelectPrinterAt142 = New System.Windows.Forms.Button()
        Me.cmdWeb = New System.Windows.Forms.Button()
        Me.lblSelectedPrinter = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.cmdSetSelectedPrinterToDHCP = New System.Windows.Forms.Button()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.lblSelectedPrinterDHCP = New System.Windows.Forms.Label()
        Me.Label31 = New System.Windows.Forms.Label()
        Me.lblSelectedPrinterDNS2 = New System.Windows.Forms.Label()
        Me.Label33 = New System.Windows.Forms.Label()
        Me.lblSelectedPrinterDNS1 = New System.Windows.Forms.Label()
        Me.lblSelectedPrinterIP = New System.Windows.Forms.Label()
        Me.Label36 = New System.Windows.Forms.Label()
        Me.Label37 = New System.Windows.Forms.Label()
        Me.lblSelectedPrinterGW = New System.Windows.Forms.Label()
        Me.lblSelectedPrinterSM = New System.Windows.Forms.Label()
        Me.Label40 = New System.Windows.Forms.Label()
        Me.Label41 = New System.Windows.Forms.Label()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.lblRequiredPrinterDHCP = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.lblRequiredPrinterDNS2 = New System.Windows.Forms.Label()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.lblRequiredPrinterDNS1 = New System.Windows.Forms.Label()
        Me.lblRequiredPrinterIP = New System.Windows.Forms.Label()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.lblRequiredPrinterGW = New System.Windows.Forms.Label()
        Me.lblRequiredPrinterSM = New System.Windows.Forms.Label()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.Label29 = New System.Windows.Forms.Label()
        Me.cmdPrinters = New System.Windows.Forms.Button()
        Me.cmdSetSelectedPrinter = New System.Windows.Forms.Button()
        Me.WebBrowser1 = New System.Windows.Forms.WebBrowser()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.ToolStripStatusLabel1 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.lblServiceStatus = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripStatusLabel3 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.lblStatus = New System.Windows.Forms.ToolStripStatusLabel()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.ServiceController1 = New System.ServiceProcess.ServiceController()
        Me.CloseTheListToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.lblFoundPrinter = New System.Windows.Forms.Label()
        Me.GroupBox6.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.ContextMenuStrip1.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.StatusStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'cmdFindPrinters
        '
        Me.cmdFindPrinters.Location = New System.Drawing.Point(16, 19)
        Me.cmdFindPrinters.Name = "cmdFindPrinters"
        Me.cmdFindPrinters.Size = New System.Drawing.Size(175, 26)
        Me.cmdFindPrinters.TabIndex = 0
        Me.cmdFindPrinters.Text = "Select From Printer Drivers"
        Me.cmdFindPrinters.UseVisualStyleBackColor = True
        '
        'GroupBox6
        '
        Me.GroupBox6.Controls.Add(Me.Label2)
        Me.GroupBox6.Controls.Add(Me.lblSettingID)
        Me.GroupBox6.Controls.Add(Me.lblSetName)
        Me.GroupBox6.Controls.Add(Me.GroupBox1)
        Me.GroupBox6.Controls.Add(Me.GroupBox2)
        Me.GroupBox6.Controls.Add(Me.cmdNetworkToDHCP)
        Me.GroupBox6.Controls.Add(Me.cmdApplyNetwork)
        Me.GroupBox6.Location = New System.Drawing.Point(12, 362)
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.Size = New System.Drawing.Size(489, 225)
        Me.GroupBox6.TabIndex = 2
        Me.GroupBox6.TabStop = False
        Me.GroupBox6.Text = "Network Configuration"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(13, 26)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(157, 13)
        Me.Label2.TabIndex = 27
        Me.Label2.Text = "Seclected Network Card Name:"
        '
        'lblSettingID
        '
        Me.lblSettingID.AutoSize = True
        Me.lblSettingID.Location = New System.Drawing.Point(22, 198)
        Me.lblSettingID.Name = "lblSettingID"
        Me.lblSettingID.Size = New System.Drawing.Size(27, 13)
        Me.lblSettingID.TabIndex = 26
        Me.lblSettingID.Text = "N/A"
        Me.lblSettingID.Visible = False
        '
        'lblSetName
        '
        Me.lblSetName.AutoSize = True
        Me.lblSetName.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSetName.Location = New System.Drawing.Point(176, 26)
        Me.lblSetName.Name = "lblSetName"
        Me.lblSetName.Size = New System.Drawing.Size(30, 13)
        Me.lblSetName.TabIndex = 24
        Me.lblSetName.Text = "N/A"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.lblNetDHCP)
        Me.GroupBox1.Controls.Add(Me.Label12)
        Me.GroupBox1.Controls.Add(Me.lblNetDNS2)
        Me.GroupBox1.Controls.Add(Me.Label13)
        Me.GroupBox1.Controls.Add(Me.lblNetDNS1)
        Me.GroupBox1.Controls.Add(Me.lblNetIP)
        Me.GroupBox1.Controls.Add(Me.Label15)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.lblNetGW)
        Me.GroupBox1.Controls.Add(Me.lblNetSM)
        Me.GroupBox1.Controls.Add(Me.Label19)
        Me.GroupBox1.Controls.Add(Me.Label21)
        Me.GroupBox1.Location = New System.Drawing.Point(16, 53)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(164, 142)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Present Configuration"
        '
        'lblNetDHCP
        '
        Me.lblNetDHCP.AutoSize = True
        Me.lblNetDHCP.Location = New System.Drawing.Point(55, 21)
        Me.lblNetDHCP.Name = "lblNetDHCP"
        Me.lblNetDHCP.Size = New System.Drawing.Size(32, 13)
        Me.lblNetDHCP.TabIndex = 21
        Me.lblNetDHCP.Text = "False"
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(13, 21)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(37, 13)
        Me.Label12.TabIndex = 20
        Me.Label12.Text = "DHCP"
        '
        'lblNetDNS2
        '
        Me.lblNetDNS2.AutoSize = True
        Me.lblNetDNS2.Location = New System.Drawing.Point(55, 118)
        Me.lblNetDNS2.Name = "lblNetDNS2"
        Me.lblNetDNS2.Size = New System.Drawing.Size(40, 13)
        Me.lblNetDNS2.TabIndex = 19
        Me.lblNetDNS2.Text = "0.0.0.0"
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(13, 118)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(36, 13)
        Me.Label13.TabIndex = 18
        Me.Label13.Text = "DNS2"
        '
        'lblNetDNS1
        '
        Me.lblNetDNS1.AutoSize = True
        Me.lblNetDNS1.Location = New System.Drawing.Point(55, 101)
        Me.lblNetDNS1.Name = "lblNetDNS1"
        Me.lblNetDNS1.Size = New System.Drawing.Size(40, 13)
        Me.lblNetDNS1.TabIndex = 17
        Me.lblNetDNS1.Text = "0.0.0.0"
        '
        'lblNetIP
        '
        Me.lblNetIP.AutoSize = True
        Me.lblNetIP.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNetIP.Location = New System.Drawing.Point(55, 41)
        Me.lblNetIP.Name = "lblNetIP"
        Me.lblNetIP.Size = New System.Drawing.Size(47, 13)
        Me.lblNetIP.TabIndex = 1
        Me.lblNetIP.Text = "0.0.0.0"
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(13, 101)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(36, 13)
        Me.Label15.TabIndex = 16
        Me.Label15.Text = "DNS1"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(13, 41)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(20, 13)
        Me.Label4.TabIndex = 0
        Me.Label4.Text = "IP:"
        '
        'lblNetGW
        '
        Me.lblNetGW.AutoSize = True
        Me.lblNetGW.Location = New System.Drawing.Point(55, 75)
        Me.lblNetGW.Name = "lblNetGW"
        Me.lblNetGW.Size = New System.Drawing.Size(40, 13)
        Me.lblNetGW.TabIndex = 15
        Me.lblNetGW.Text = "0.0.0.0"
        '
        'lblNetSM
        '
        Me.lblNetSM.AutoSize = True
        Me.lblNetSM.Location = New System.Drawing.Point(55, 58)
        Me.lblNetSM.Name = "lblNetSM"
        Me.lblNetSM.Size = New System.Drawing.Size(76, 13)
        Me.lblNetSM.TabIndex = 13
        Me.lblNetSM.Text = "255.255.255.0"
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Location = New System.Drawing.Point(13, 75)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(29, 13)
        Me.Label19.TabIndex = 14
        Me.Label19.Text = "GW:"
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.Location = New System.Drawing.Point(13, 58)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(26, 13)
        Me.Label21.TabIndex = 12
        Me.Label21.Text = "SM:"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.Label14)
        Me.GroupBox2.Controls.Add(Me.Label18)
        Me.GroupBox2.Controls.Add(Me.lblSetDNS2)
        Me.GroupBox2.Controls.Add(Me.Label7)
        Me.GroupBox2.Controls.Add(Me.lblSetDNS1)
        Me.GroupBox2.Controls.Add(Me.lblSetIP)
        Me.GroupBox2.Controls.Add(Me.Label10)
        Me.GroupBox2.Controls.Add(Me.Label11)
        Me.GroupBox2.Controls.Add(Me.lblSetGW)
        Me.GroupBox2.Controls.Add(Me.lblSetSM)
        Me.GroupBox2.Controls.Add(Me.Label22)
        Me.GroupBox2.Controls.Add(Me.Label23)
        Me.GroupBox2.Location = New System.Drawing.Point(201, 53)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(159, 142)
        Me.GroupBox2.TabIndex = 20
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Required Configuration"
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(55, 21)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(32, 13)
        Me.Label14.TabIndex = 23
        Me.Label14.Text = "False"
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Location = New System.Drawing.Point(13, 21)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(37, 13)
        Me.Label18.TabIndex = 22
        Me.Label18.Text = "DHCP"
        '
        'lblSetDNS2
        '
        Me.lblSetDNS2.AutoSize = True
        Me.lblSetDNS2.Location = New System.Drawing.Point(55, 118)
        Me.lblSetDNS2.Name = "lblSetDNS2"
        Me.lblSetDNS2.Size = New System.Drawing.Size(40, 13)
        Me.lblSetDNS2.TabIndex = 19
        Me.lblSetDNS2.Text = "0.0.0.0"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(13, 118)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(36, 13)
        Me.Label7.TabIndex = 18
        Me.Label7.Text = "DNS2"
        '
        'lblSetDNS1
        '
        Me.lblSetDNS1.AutoSize = True
        Me.lblSetDNS1.Location = New System.Drawing.Point(55, 101)
        Me.lblSetDNS1.Name = "lblSetDNS1"
        Me.lblSetDNS1.Size = New System.Drawing.Size(40, 13)
        Me.lblSetDNS1.TabIndex = 17
        Me.lblSetDNS1.Text = "0.0.0.0"
        '
        'lblSetIP
        '
        Me.lblSetIP.AutoSize = True
        Me.lblSetIP.Location = New System.Drawing.Point(55, 41)
        Me.lblSetIP.Name = "lblSetIP"
        Me.lblSetIP.Size = New System.Drawing.Size(40, 13)
        Me.lblSetIP.TabIndex = 1
        Me.lblSetIP.Text = "0.0.0.0"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(13, 101)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(36, 13)
        Me.Label10.TabIndex = 16
        Me.Label10.Text = "DNS1"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(13, 41)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(20, 13)
        Me.Label11.TabIndex = 0
        Me.Label11.Text = "IP:"
        '
        'lblSetGW
        '
        Me.lblSetGW.AutoSize = True
        Me.lblSetGW.Location = New System.Drawing.Point(55, 75)
        Me.lblSetGW.Name = "lblSetGW"
        Me.lblSetGW.Size = New System.Drawing.Size(40, 13)
        Me.lblSetGW.TabIndex = 15
        Me.lblSetGW.Text = "0.0.0.0"
        '
        'lblSetSM
        '
        Me.lblSetSM.AutoSize = True
        Me.lblSetSM.Location = New System.Drawing.Point(55, 58)
        Me.lblSetSM.Name = "lblSetSM"
        Me.lblSetSM.Size = New System.Drawing.Size(76, 13)
        Me.lblSetSM.TabIndex = 13
        Me.lblSetSM.Text = "255.255.255.0"
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.Location = New System.Drawing.Point(13, 75)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(29, 13)
        Me.Label22.TabIndex = 14
        Me.Label22.Text = "GW:"
        '
        'Label23
        '
        Me.Label23.AutoSize = True
        Me.Label23.Location = New System.Drawing.Point(13, 58)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(26, 13)
        Me.Label23.TabIndex = 12
        Me.Label23.Text = "SM:"
        '
        'cmdNetworkToDHCP
        '
        Me.cmdNetworkToDHCP.Location = New System.Drawing.Point(380, 147)
        Me.cmdNetworkToDHCP.Name = "cmdNetworkToDHCP"
        Me.cmdNetworkToDHCP.Size = New System.Drawing.Size(96, 48)
        Me.cmdNetworkToDHCP.TabIndex = 1
        Me.cmdNetworkToDHCP.Text = "Set Network Card To DHCP"
        Me.cmdNetworkToDHCP.UseVisualStyleBackColor = True
        '
        'cmdApplyNetwork
        '
        Me.cmdApplyNetwork.Location = New System.Drawing.Point(380, 57)
        Me.cmdApplyNetwork.Name = "cmdApplyNetwork"
        Me.cmdApplyNetwork.Size = New System.Drawing.Size(96, 67)
        Me.cmdApplyNetwork.TabIndex = 0
        Me.cmdApplyNetwork.Text = "Set Network Card to Required Settings"
        Me.cmdApplyNetwork.UseVisualStyleBackColor = True
        '
        'cboNetwork
        '
        Me.cboNetwork.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboNetwork.FormattingEnabled = True
        Me.cboNetwork.Location = New System.Drawing.Point(177, 18)
        Me.cboNetwork.Name = "cboNetwork"
        Me.cboNetwork.Size = New System.Drawing.Size(265, 21)
        Me.cboNetwork.TabIndex = 0
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.Label1)
        Me.GroupBox3.Controls.Add(Me.lblFoundPrinter)
        Me.GroupBox3.Controls.Add(Me.cmdSetPrinterDriverPort)
        Me.GroupBox3.Controls.Add(Me.lblNewPort)
        Me.GroupBox3.Controls.Add(Me.lblNewPortLabel)
        Me.GroupBox3.Controls.Add(Me.lblSelectedPrinterPort)
        Me.GroupBox3.Controls.Add(Me.Label3)
        Me.GroupBox3.Controls.Add(Me.cmdSelectPrinterAt142)
        Me.GroupBox3.Controls.Add(Me.cmdWeb)
        Me.GroupBox3.Controls.Add(Me.lblSelectedPrinter)
        Me.GroupBox3.Controls.Add(Me.cmdSetSelectedPrinterToDHCP)
        Me.GroupBox3.Controls.Add(Me.GroupBox5)
        Me.GroupBox3.Controls.Add(Me.GroupBox4)
        Me.GroupBox3.Controls.Add(Me.cmdPrinters)
        Me.GroupBox3.Controls.Add(Me.cmdSetSelectedPrinter)
        Me.GroupBox3.Controls.Add(Me.cmdFindPrinters)
        Me.GroupBox3.Controls.Add(Me.ListView1)
        Me.GroupBox3.Location = New System.Drawing.Point(12, 55)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(489, 290)
        Me.GroupBox3.TabIndex = 1
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Printer Configuration"
        '
        'ListView1
        '
        Me.ListView1.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1, Me.ColumnHeader2, Me.ColumnHeader3})
        Me.ListView1.ContextMenuStrip = Me.ContextMenuStrip1
        Me.ListView1.FullRowSelect = True
        Me.ListView1.HideSelection = False
        Me.ListView1.Location = New System.Drawing.Point(16, 19)
        Me.ListView1.Name = "ListView1"
        Me.ListView1.Size = New System.Drawing.Size(459, 255)
        Me.ListView1.TabIndex = 28
        Me.ListView1.UseCompatibleStateImageBehavior = False
        Me.ListView1.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "Printer name"
        Me.ColumnHeader1.Width = 233
        '
        'ColumnHeader2
        '
        Me.ColumnHeader2.Text = "Port"
        Me.ColumnHeader2.Width = 115
        '
        'ColumnHeader3
        '
        Me.ColumnHeader3.Text = "Status"
        Me.ColumnHeader3.Width = 78
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ViewConfigurationOnWebInterfaceToolStripMenuItem, Me.ToolStripSeparator1, Me.CloseTheListToolStripMenuItem})
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        Me.ContextMenuStrip1.Size = New System.Drawing.Size(270, 54)
        '
        'ViewConfigurationOnWebInterfaceToolStripMenuItem
        '
        Me.ViewConfigurationOnWebInterfaceToolStripMenuItem.Name = "ViewConfigurationOnWebInterfaceToolStripMenuItem"
        Me.ViewConfigurationOnWebInterfaceToolStripMenuItem.Size = New System.Drawing.Size(269, 22)
        Me.ViewConfigurationOnWebInterfaceToolStripMenuItem.Text = "View Configuration on Web Interface"
        '
        'cmdSetPrinterDriverPort
        '
        Me.cmdSetPrinterDriverPort.Enabled = False
        Me.cmdSetPrinterDriverPort.Location = New System.Drawing.Point(379, 173)
        Me.cmdSetPrinterDriverPort.Name = "cmdSetPrinterDriverPort"
        Me.cmdSetPrinterDriverPort.Size = New System.Drawing.Size(96, 34)
        Me.cmdSetPrinterDriverPort.TabIndex = 5
        Me.cmdSetPrinterDriverPort.Text = "Set Printer Driver Port"
        Me.cmdSetPrinterDriverPort.UseVisualStyleBackColor = True
        '
        'lblNewPort
        '
        Me.lblNewPort.AutoSize = True
        Me.lblNewPort.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNewPort.Location = New System.Drawing.Point(285, 105)
        Me.lblNewPort.Name = "lblNewPort"
        Me.lblNewPort.Size = New System.Drawing.Size(46, 17)
        Me.lblNewPort.TabIndex = 41
        Me.lblNewPort.Text = "None" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        '
        'lblNewPortLabel
        '
        Me.lblNewPortLabel.AutoSize = True
        Me.lblNewPortLabel.Location = New System.Drawing.Point(230, 107)
        Me.lblNewPortLabel.Name = "lblNewPortLabel"
        Me.lblNewPortLabel.Size = New System.Drawing.Size(54, 13)
        Me.lblNewPortLabel.TabIndex = 40
        Me.lblNewPortLabel.Text = "New Port:"
        '
        'lblSelectedPrinterPort
        '
        Me.lblSelectedPrinterPort.AutoSize = True
        Me.lblSelectedPrinterPort.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSelectedPrinterPort.Location = New System.Drawing.Point(100, 102)
        Me.lblSelectedPrinterPort.Name = "lblSelectedPrinterPort"
        Me.lblSelectedPrinterPort.Size = New System.Drawing.Size(46, 17)
        Me.lblSelectedPrinterPort.TabIndex = 39
        Me.lblSelectedPrinterPort.Text = "None" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(21, 104)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(74, 13)
        Me.Label3.TabIndex = 38
        Me.Label3.Text = "Selected Port:"
        '
        'cmdSelectPrinterAt142
        '
        Me.cmdSelectPrinterAt142.Location = New System.Drawing.Point(318, 19)
        Me.cmdSelectPrinterAt142.Name = "cmdSelectPrinterAt142"
        Me.cmdSelectPrinterAt142.Size = New System.Drawing.Size(115, 26)
        Me.cmdSelectPrinterAt142.TabIndex = 2
        Me.cmdSelectPrinterAt142.Text = "Look on 142 or 182"
        Me.cmdSelectPrinterAt142.UseVisualStyleBackColor = True
        '
        'cmdWeb
        '
        Me.cmdWeb.Image = CType(resources.GetObject("cmdWeb.Image"), System.Drawing.Image)
        Me.cmdWeb.Location = New System.Drawing.Point(439, 19)
        Me.cmdWeb.Name = "cmdWeb"
        Me.cmdWeb.Size = New System.Drawing.Size(34, 26)
        Me.cmdWeb.TabIndex = 3
        Me.cmdWeb.UseVisualStyleBackColor = True
        '
        'lblSelectedPrinter
        '
        Me.lblSelectedPrinter.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSelectedPrinter.Location = New System.Drawing.Point(21, 81)
        Me.lblSelectedPrinter.Name = "lblSelectedPrinter"
        Me.lblSelectedPrinter.Size = New System.Drawing.Size(453, 21)
        Me.lblSelectedPrinter.TabIndex = 34
        Me.lblSelectedPrinter.Text = "None" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(21, 66)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(82, 13)
        Me.Label1.TabIndex = 33
        Me.Label1.Text = "Selected Printer"
        '
        'cmdSetSelectedPrinterToDHCP
        '
        Me.cmdSetSelectedPrinterToDHCP.Location = New System.Drawing.Point(380, 220)
        Me.cmdSetSelectedPrinterToDHCP.Name = "cmdSetSelectedPrinterToDHCP"
        Me.cmdSetSelectedPrinterToDHCP.Size = New System.Drawing.Size(96, 54)
        Me.cmdSetSelectedPrinterToDHCP.TabIndex = 6
        Me.cmdSetSelectedPrinterToDHCP.Text = "Set Selected To DHCP"
        Me.cmdSetSelectedPrinterToDHCP.UseVisualStyleBackColor = True
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.lblSelectedPrinterDHCP)
        Me.GroupBox5.Controls.Add(Me.Label31)
        Me.GroupBox5.Controls.Add(Me.lblSelectedPrinterDNS2)
        Me.GroupBox5.Controls.Add(Me.Label33)
        Me.GroupBox5.Controls.Add(Me.lblSelectedPrinterDNS1)
        Me.GroupBox5.Controls.Add(Me.lblSelectedPrinterIP)
        Me.GroupBox5.Controls.Add(Me.Label36)
        Me.GroupBox5.Controls.Add(Me.Label37)
        Me.GroupBox5.Controls.Add(Me.lblSelectedPrinterGW)
        Me.GroupBox5.Controls.Add(Me.lblSelectedPrinterSM)
        Me.GroupBox5.Controls.Add(Me.Label40)
        Me.GroupBox5.Controls.Add(Me.Label41)
        Me.GroupBox5.Location = New System.Drawing.Point(16, 132)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(159, 142)
        Me.GroupBox5.TabIndex = 32
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = "Selected Printer Config"
        '
        'lblSelectedPrinterDHCP
        '
        Me.lblSelectedPrinterDHCP.AutoSize = True
        Me.lblSelectedPrinterDHCP.Location = New System.Drawing.Point(55, 21)
        Me.lblSelectedPrinterDHCP.Name = "lblSelectedPrinterDHCP"
        Me.lblSelectedPrinterDHCP.Size = New System.Drawing.Size(32, 13)
        Me.lblSelectedPrinterDHCP.TabIndex = 23
        Me.lblSelectedPrinterDHCP.Text = "False"
        '
        'Label31
        '
        Me.Label31.AutoSize = True
        Me.Label31.Location = New System.Drawing.Point(13, 21)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(37, 13)
        Me.Label31.TabIndex = 22
        Me.Label31.Text = "DHCP"
        '
        'lblSelectedPrinterDNS2
        '
        Me.lblSelectedPrinterDNS2.AutoSize = True
        Me.lblSelectedPrinterDNS2.Location = New System.Drawing.Point(55, 118)
        Me.lblSelectedPrinterDNS2.Name = "lblSelectedPrinterDNS2"
        Me.lblSelectedPrinterDNS2.Size = New System.Drawing.Size(40, 13)
        Me.lblSelectedPrinterDNS2.TabIndex = 19
        Me.lblSelectedPrinterDNS2.Text = "0.0.0.0"
        '
        'Label33
        '
        Me.Label33.AutoSize = True
        Me.Label33.Location = New System.Drawing.Point(13, 118)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(36, 13)
        Me.Label33.TabIndex = 18
        Me.Label33.Text = "DNS2"
        '
        'lblSelectedPrinterDNS1
        '
        Me.lblSelectedPrinterDNS1.AutoSize = True
        Me.lblSelectedPrinterDNS1.Location = New System.Drawing.Point(55, 101)
        Me.lblSelectedPrinterDNS1.Name = "lblSelectedPrinterDNS1"
        Me.lblSelectedPrinterDNS1.Size = New System.Drawing.Size(40, 13)
        Me.lblSelectedPrinterDNS1.TabIndex = 17
        Me.lblSelectedPrinterDNS1.Text = "0.0.0.0"
        '
        'lblSelectedPrinterIP
        '
        Me.lblSelectedPrinterIP.AutoSize = True
        Me.lblSelectedPrinterIP.Location = New System.Drawing.Point(55, 41)
        Me.lblSelectedPrinterIP.Name = "lblSelectedPrinterIP"
        Me.lblSelectedPrinterIP.Size = New System.Drawing.Size(40, 13)
        Me.lblSelectedPrinterIP.TabIndex = 1
        Me.lblSelectedPrinterIP.Text = "0.0.0.0"
        '
        'Label36
        '
        Me.Label36.AutoSize = True
        Me.Label36.Location = New System.Drawing.Point(13, 101)
        Me.Label36.Name = "Label36"
        Me.Label36.Size = New System.Drawing.Size(36, 13)
        Me.Label36.TabIndex = 16
        Me.Label36.Text = "DNS1"
        '
        'Label37
        '
        Me.Label37.AutoSize = True
        Me.Label37.Location = New System.Drawing.Point(13, 41)
        Me.Label37.Name = "Label37"
        Me.Label37.Size = New System.Drawing.Size(20, 13)
        Me.Label37.TabIndex = 0
        Me.Label37.Text = "IP:"
        '
        'lblSelectedPrinterGW
        '
        Me.lblSelectedPrinterGW.AutoSize = True
        Me.lblSelectedPrinterGW.Location = New System.Drawing.Point(55, 75)
        Me.lblSelectedPrinterGW.Name = "lblSelectedPrinterGW"
        Me.lblSelectedPrinterGW.Size = New System.Drawing.Size(40, 13)
        Me.lblSelectedPrinterGW.TabIndex = 15
        Me.lblSelectedPrinterGW.Text = "0.0.0.0"
        '
        'lblSelectedPrinterSM
        '
        Me.lblSelectedPrinterSM.AutoSize = True
        Me.lblSelectedPrinterSM.Location = New System.Drawing.Point(55, 58)
        Me.lblSelectedPrinterSM.Name = "lblSelectedPrinterSM"
        Me.lblSelectedPrinterSM.Size = New System.Drawing.Size(76, 13)
        Me.lblSelectedPrinterSM.TabIndex = 13
        Me.lblSelectedPrinterSM.Text = "255.255.255.0"
        '
        'Label40
        '
        Me.Label40.AutoSize = True
        Me.Label40.Location = New System.Drawing.Point(13, 75)
        Me.Label40.Name = "Label40"
        Me.Label40.Size = New System.Drawing.Size(29, 13)
        Me.Label40.TabIndex = 14
        Me.Label40.Text = "GW:"
        '
        'Label41
        '
        Me.Label41.AutoSize = True
        Me.Label41.Location = New System.Drawing.Point(13, 58)
        Me.Label41.Name = "Label41"
        Me.Label41.Size = New System.Drawing.Size(26, 13)
        Me.Label41.TabIndex = 12
        Me.Label41.Text = "SM:"
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.lblRequiredPrinterDHCP)
        Me.GroupBox4.Controls.Add(Me.Label8)
        Me.GroupBox4.Controls.Add(Me.lblRequiredPrinterDNS2)
        Me.GroupBox4.Controls.Add(Me.Label16)
        Me.GroupBox4.Controls.Add(Me.lblRequiredPrinterDNS1)
        Me.GroupBox4.Controls.Add(Me.lblRequiredPrinterIP)
        Me.GroupBox4.Controls.Add(Me.Label24)
        Me.GroupBox4.Controls.Add(Me.Label25)
        Me.GroupBox4.Controls.Add(Me.lblRequiredPrinterGW)
        Me.GroupBox4.Controls.Add(Me.lblRequiredPrinterSM)
        Me.GroupBox4.Controls.Add(Me.Label28)
        Me.GroupBox4.Controls.Add(Me.Label29)
        Me.GroupBox4.Location = New System.Drawing.Point(200, 132)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(159, 142)
        Me.GroupBox4.TabIndex = 31
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Required Configuration"
        '
        'lblRequiredPrinterDHCP
        '
        Me.lblRequiredPrinterDHCP.AutoSize = True
        Me.lblRequiredPrinterDHCP.Location = New System.Drawing.Point(55, 21)
        Me.lblRequiredPrinterDHCP.Name = "lblRequiredPrinterDHCP"
        Me.lblRequiredPrinterDHCP.Size = New System.Drawing.Size(32, 13)
        Me.lblRequiredPrinterDHCP.TabIndex = 23
        Me.lblRequiredPrinterDHCP.Text = "False"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(13, 21)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(37, 13)
        Me.Label8.TabIndex = 22
        Me.Label8.Text = "DHCP"
        '
        'lblRequiredPrinterDNS2
        '
        Me.lblRequiredPrinterDNS2.AutoSize = True
        Me.lblRequiredPrinterDNS2.Location = New System.Drawing.Point(55, 118)
        Me.lblRequiredPrinterDNS2.Name = "lblRequiredPrinterDNS2"
        Me.lblRequiredPrinterDNS2.Size = New System.Drawing.Size(40, 13)
        Me.lblRequiredPrinterDNS2.TabIndex = 19
        Me.lblRequiredPrinterDNS2.Text = "0.0.0.0"
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(13, 118)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(36, 13)
        Me.Label16.TabIndex = 18
        Me.Label16.Text = "DNS2"
        '
        'lblRequiredPrinterDNS1
        '
        Me.lblRequiredPrinterDNS1.AutoSize = True
        Me.lblRequiredPrinterDNS1.Location = New System.Drawing.Point(55, 101)
        Me.lblRequiredPrinterDNS1.Name = "lblRequiredPrinterDNS1"
        Me.lblRequiredPrinterDNS1.Size = New System.Drawing.Size(40, 13)
        Me.lblRequiredPrinterDNS1.TabIndex = 17
        Me.lblRequiredPrinterDNS1.Text = "0.0.0.0"
        '
        'lblRequiredPrinterIP
        '
        Me.lblRequiredPrinterIP.AutoSize = True
        Me.lblRequiredPrinterIP.Location = New System.Drawing.Point(55, 41)
        Me.lblRequiredPrinterIP.Name = "lblRequiredPrinterIP"
        Me.lblRequiredPrinterIP.Size = New System.Drawing.Size(40, 13)
        Me.lblRequiredPrinterIP.TabIndex = 1
        Me.lblRequiredPrinterIP.Text = "0.0.0.0"
        '
        'Label24
        '
        Me.Label24.AutoSize = True
        Me.Label24.Location = New System.Drawing.Point(13, 101)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(36, 13)
        Me.Label24.TabIndex = 16
        Me.Label24.Text = "DNS1"
        '
        'Label25
        '
        Me.Label25.AutoSize = True
        Me.Label25.Location = New System.Drawing.Point(13, 41)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(20, 13)
        Me.Label25.TabIndex = 0
        Me.Label25.Text = "IP:"
        '
        'lblRequiredPrinterGW
        '
        Me.lblRequiredPrinterGW.AutoSize = True
        Me.lblRequiredPrinterGW.Location = New System.Drawing.Point(55, 75)
        Me.lblRequiredPrinterGW.Name = "lblRequiredPrinterGW"
        Me.lblRequiredPrinterGW.Size = New System.Drawing.Size(40, 13)
        Me.lblRequiredPrinterGW.TabIndex = 15
        Me.lblRequiredPrinterGW.Text = "0.0.0.0"
        '
        'lblRequiredPrinterSM
        '
        Me.lblRequiredPrinterSM.AutoSize = True
        Me.lblRequiredPrinterSM.Location = New System.Drawing.Point(55, 58)
        Me.lblRequiredPrinterSM.Name = "lblRequiredPrinterSM"
        Me.lblRequiredPrinterSM.Size = New System.Drawing.Size(76, 13)
        Me.lblRequiredPrinterSM.TabIndex = 13
        Me.lblRequiredPrinterSM.Text = "255.255.255.0"
        '
        'Label28
        '
        Me.Label28.AutoSize = True
        Me.Label28.Location = New System.Drawing.Point(13, 75)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(29, 13)
        Me.Label28.TabIndex = 14
        Me.Label28.Text = "GW:"
        '
        'Label29
        '
        Me.Label29.AutoSize = True
        Me.Label29.Location = New System.Drawing.Point(13, 58)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(26, 13)
        Me.Label29.TabIndex = 12
        Me.Label29.Text = "SM:"
        '
        'cmdPrinters
        '
        Me.cmdPrinters.Location = New System.Drawing.Point(197, 19)
        Me.cmdPrinters.Name = "cmdPrinters"
        Me.cmdPrinters.Size = New System.Drawing.Size(115, 26)
        Me.cmdPrinters.TabIndex = 1
        Me.cmdPrinters.Text = "Devices and Printers"
        Me.cmdPrinters.UseVisualStyleBackColor = True
        '
        'cmdSetSelectedPrinter
        '
        Me.cmdSetSelectedPrinter.Enabled = False
        Me.cmdSetSelectedPrinter.Location = New System.Drawing.Point(380, 132)
        Me.cmdSetSelectedPrinter.Name = "cmdSetSelectedPrinter"
        Me.cmdSetSelectedPrinter.Size = New System.Drawing.Size(96, 34)
        Me.cmdSetSelectedPrinter.TabIndex = 4
        Me.cmdSetSelectedPrinter.Text = "Set Selected Printer"
        Me.cmdSetSelectedPrinter.UseVisualStyleBackColor = True
        '
        'WebBrowser1
        '
        Me.WebBrowser1.Location = New System.Drawing.Point(522, 55)
        Me.WebBrowser1.MinimumSize = New System.Drawing.Size(20, 20)
        Me.WebBrowser1.Name = "WebBrowser1"
        Me.WebBrowser1.Size = New System.Drawing.Size(563, 532)
        Me.WebBrowser1.TabIndex = 3
        Me.WebBrowser1.TabStop = False
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripStatusLabel1, Me.lblServiceStatus, Me.ToolStripStatusLabel3, Me.lblStatus})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 601)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(1097, 22)
        Me.StatusStrip1.TabIndex = 28
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'ToolStripStatusLabel1
        '
        Me.ToolStripStatusLabel1.Name = "ToolStripStatusLabel1"
        Me.ToolStripStatusLabel1.Size = New System.Drawing.Size(78, 17)
        Me.ToolStripStatusLabel1.Text = "Print Spooler:"
        '
        'lblServiceStatus
        '
        Me.lblServiceStatus.Name = "lblServiceStatus"
        Me.lblServiceStatus.Size = New System.Drawing.Size(29, 17)
        Me.lblServiceStatus.Text = "N/A"
        '
        'ToolStripStatusLabel3
        '
        Me.ToolStripStatusLabel3.Name = "ToolStripStatusLabel3"
        Me.ToolStripStatusLabel3.Size = New System.Drawing.Size(10, 17)
        Me.ToolStripStatusLabel3.Text = "|"
        '
        'lblStatus
        '
        Me.lblStatus.Name = "lblStatus"
        Me.lblStatus.Size = New System.Drawing.Size(39, 17)
        Me.lblStatus.Text = "Status"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(48, 21)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(123, 13)
        Me.Label5.TabIndex = 29
        Me.Label5.Text = "Seclected Network Card"
        '
        'Timer1
        '
        Me.Timer1.Enabled = True
        Me.Timer1.Interval = 1000
        '
        'ServiceController1
        '
        Me.ServiceController1.ServiceName = "Spooler"
        '
        'CloseTheListToolStripMenuItem
        '
        Me.CloseTheListToolStripMenuItem.Name = "CloseTheListToolStripMenuItem"
        Me.CloseTheListToolStripMenuItem.Size = New System.Drawing.Size(269, 22)
        Me.CloseTheListToolStripMenuItem.Text = "Close The List"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(266, 6)
        '
        'lblFoundPrinter
        '
        Me.lblFoundPrinter.Location = New System.Drawing.Point(16, 48)
        Me.lblFoundPrinter.Name = "lblFoundPrinter"
        Me.lblFoundPrinter.Size = New System.Drawing.Size(457, 15)
        Me.lblFoundPrinter.TabIndex = 43
        Me.lblFoundPrinter.Text = "Found Printer:"
        Me.lblFoundPrinter.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'frmMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1097, 623)
        Me.Controls.Add(Me.WebBrowser1)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.GroupBox6)
        Me.Controls.Add(Me.cboNetwork)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimizeBox = False
        Me.Name = "frmMain"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Form1"
        Me.GroupBox6.ResumeLayout(False)
        Me.GroupBox6.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.ContextMenuStrip1.ResumeLayout(False)
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox5.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents cmdFindPrinters As System.Windows.Forms.Button
    Friend WithEvents GroupBox6 As System.Windows.Forms.GroupBox
    Friend WithEvents lblSettingID As System.Windows.Forms.Label
    Friend WithEvents lblSetName As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents lblNetDHCP As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents lblNetDNS2 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents lblNetDNS1 As System.Windows.Forms.Label
    Friend WithEvents lblNetIP As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents lblNetGW As System.Windows.Forms.Label
    Friend WithEvents lblNetSM As System.Windows.Forms.Label
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents cboNetwork As System.Windows.Forms.ComboBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents lblSetDNS2 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents lblSetDNS1 As System.Windows.Forms.Label
    Friend WithEvents lblSetIP As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents lblSetGW As System.Windows.Forms.Label
    Friend WithEvents lblSetSM As System.Windows.Forms.Label
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents cmdNetworkToDHCP As System.Windows.Forms.Button
    Friend WithEvents cmdApplyNetwork As System.Windows.Forms.Button
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents ListView1 As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents lblStatus As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents cmdSetSelectedPrinter As System.Windows.Forms.Button
    Friend WithEvents cmdPrinters As System.Windows.Forms.Button
    Friend WithEvents ColumnHeader3 As System.Windows.Forms.ColumnHeader
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents ContextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents ViewConfigurationOnWebInterfaceToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    Friend WithEvents lblSelectedPrinterDHCP As System.Windows.Forms.Label
    Friend WithEvents Label31 As System.Windows.Forms.Label
    Friend WithEvents lblSelectedPrinterDNS2 As System.Windows.Forms.Label
    Friend WithEvents Label33 As System.Windows.Forms.Label
    Friend WithEvents lblSelectedPrinterDNS1 As System.Windows.Forms.Label
    Friend WithEvents lblSelectedPrinterIP As System.Windows.Forms.Label
    Friend WithEvents Label36 As System.Windows.Forms.Label
    Friend WithEvents Label37 As System.Windows.Forms.Label
    Friend WithEvents lblSelectedPrinterGW As System.Windows.Forms.Label
    Friend WithEvents lblSelectedPrinterSM As System.Windows.Forms.Label
    Friend WithEvents Label40 As System.Windows.Forms.Label
    Friend WithEvents Label41 As System.Windows.Forms.Label
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents lblRequiredPrinterDHCP As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents lblRequiredPrinterDNS2 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents lblRequiredPrinterDNS1 As System.Windows.Forms.Label
    Friend WithEvents lblRequiredPrinterIP As System.Windows.Forms.Label
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents lblRequiredPrinterGW As System.Windows.Forms.Label
    Friend WithEvents lblRequiredPrinterSM As System.Windows.Forms.Label
    Friend WithEvents Label28 As System.Windows.Forms.Label
    Friend WithEvents Label29 As System.Windows.Forms.Label
    Friend WithEvents WebBrowser1 As System.Windows.Forms.WebBrowser
    Friend WithEvents cmdSetSelectedPrinterToDHCP As System.Windows.Forms.Button
    Friend WithEvents lblSelectedPrinter As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cmdWeb As System.Windows.Forms.Button
    Friend WithEvents cmdSelectPrinterAt142 As System.Windows.Forms.Button
    Friend WithEvents lblSelectedPrinterPort As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents lblNewPort As System.Windows.Forms.Label
    Friend WithEvents lblNewPortLabel As System.Windows.Forms.Label
    Friend WithEvents cmdSetPrinterDriverPort As System.Windows.Forms.Button
    Friend WithEvents ToolStripStatusLabel1 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents lblServiceStatus As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripStatusLabel3 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents ServiceController1 As System.ServiceProcess.ServiceController
    Friend WithEvents CloseTheListToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents lblFoundPrinter As System.Windows.Forms.Label

End Class
