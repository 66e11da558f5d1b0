Partial Class frmTransport
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim DataGridViewCellStyle23 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle15 As System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle10 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle11 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle12 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle13 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle16 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle14 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle17 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle18 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        DataGridViewCellStyle15 = New System.Windows.Forms.DataGridViewCellStyle()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.lblClock = New System.Windows.Forms.Label()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.SplitContainer3 = New System.Windows.Forms.SplitContainer()
        Me.dgTransaction = New System.Windows.Forms.DataGridView()
        Me.txtTransportLog = New System.Windows.Forms.TextBox()
        Me.lblDeviceCount = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.chkDontUseInternet = New System.Windows.Forms.CheckBox()
        Me.lblCounterGoogleCount = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.chkDisableGoogleGeocode = New System.Windows.Forms.CheckBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.nudRows = New System.Windows.Forms.NumericUpDown()
        Me.lblNoInternet = New System.Windows.Forms.Label()
        Me.btnCheckGoogleGeocode = New System.Windows.Forms.Button()
        Me.lblGoogleExceed = New System.Windows.Forms.Label()
        Me.txtErrorMessages = New System.Windows.Forms.TextBox()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.chkActivateAPIkey = New System.Windows.Forms.CheckBox()
        Me.btnShowAPIkey = New System.Windows.Forms.Button()
        Me.txtAPIkey = New System.Windows.Forms.TextBox()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.lbArray = New System.Windows.Forms.ListBox()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.chkYesUseNominatim = New System.Windows.Forms.CheckBox()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.lblBingDate = New System.Windows.Forms.Label()
        Me.lblBingCounter = New System.Windows.Forms.Label()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.lblGeoCodeFarmDate = New System.Windows.Forms.Label()
        Me.lblGeoCodeFarmCounter = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.nudMetersNear = New System.Windows.Forms.NumericUpDown()
        Me.btnRefreshGeoCodeServerList = New System.Windows.Forms.Button()
        Me.btnUpdatePlaces = New System.Windows.Forms.Button()
        Me.Panel7 = New System.Windows.Forms.Panel()
        Me.WebBrowser = New System.Windows.Forms.WebBrowser()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.txtServerDB = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.txtLocalDB = New System.Windows.Forms.TextBox()
        Me.chkDispersedGeoCodeTables = New System.Windows.Forms.CheckBox()
        Me.chkLocalDB = New System.Windows.Forms.CheckBox()
        Me.TabPage4 = New System.Windows.Forms.TabPage()
        Me.dgPlaces = New System.Windows.Forms.DataGridView()
        Me.TabPage5 = New System.Windows.Forms.TabPage()
        Me.dgErrorLogs = New System.Windows.Forms.DataGridView()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.lblDate = New System.Windows.Forms.Label()
        Me.Timer2 = New System.Windows.Forms.Timer(Me.components)
        Me.lblTime = New System.Windows.Forms.Label()
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.EditPlaceToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.HaversineToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.NominatimToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.GoogleGeocodeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.BackgroundWorker1 = New System.ComponentModel.BackgroundWorker()
        Me.lblParseSpeed = New System.Windows.Forms.Label()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.Panel1.SuspendLayout()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        CType(Me.SplitContainer3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer3.Panel1.SuspendLayout()
        Me.SplitContainer3.Panel2.SuspendLayout()
        Me.SplitContainer3.SuspendLayout()
        CType(Me.dgTransaction, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel3.SuspendLayout()
        CType(Me.nudRows, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel2.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        CType(Me.nudMetersNear, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel7.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        Me.TabPage4.SuspendLayout()
        CType(Me.dgPlaces, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage5.SuspendLayout()
        CType(Me.dgErrorLogs, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ContextMenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'TabControl1
        '
        Me.TabControl1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Controls.Add(Me.TabPage3)
        Me.TabControl1.Controls.Add(Me.TabPage4)
        Me.TabControl1.Controls.Add(Me.TabPage5)
        Me.TabControl1.Location = New System.Drawing.Point(12, 37)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(1095, 526)
        Me.TabControl1.TabIndex = 0
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.TableLayoutPanel1)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(1087, 500)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "TabPage1"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 0.8372093!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 99.16279!))
        Me.TableLayoutPanel1.Controls.Add(Me.Panel1, 1, 1)
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(6, 6)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 2
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 1.294498!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 98.70551!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(1075, 479)
        Me.TableLayoutPanel1.TabIndex = 0
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.lblClock)
        Me.Panel1.Controls.Add(Me.SplitContainer1)
        Me.Panel1.Controls.Add(Me.lblDeviceCount)
        Me.Panel1.Controls.Add(Me.Label13)
        Me.Panel1.Controls.Add(Me.chkDontUseInternet)
        Me.Panel1.Controls.Add(Me.lblCounterGoogleCount)
        Me.Panel1.Controls.Add(Me.Label15)
        Me.Panel1.Controls.Add(Me.Panel3)
        Me.Panel1.Controls.Add(Me.Panel2)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(11, 9)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(1061, 467)
        Me.Panel1.TabIndex = 0
        '
        'lblClock
        '
        Me.lblClock.AutoSize = True
        Me.lblClock.Location = New System.Drawing.Point(656, 53)
        Me.lblClock.Name = "lblClock"
        Me.lblClock.Size = New System.Drawing.Size(44, 13)
        Me.lblClock.TabIndex = 4
        Me.lblClock.Text = "lblClock"
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 74)
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.SplitContainer3)
        Me.SplitContainer1.Panel2Collapsed = True
        Me.SplitContainer1.Size = New System.Drawing.Size(1052, 381)
        Me.SplitContainer1.SplitterDistance = 1017
        Me.SplitContainer1.TabIndex = 22
        '
        'SplitContainer3
        '
        Me.SplitContainer3.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SplitContainer3.Location = New System.Drawing.Point(10, 3)
        Me.SplitContainer3.Name = "SplitContainer3"
        Me.SplitContainer3.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer3.Panel1
        '
        Me.SplitContainer3.Panel1.Controls.Add(Me.dgTransaction)
        '
        'SplitContainer3.Panel2
        '
        Me.SplitContainer3.Panel2.Controls.Add(Me.txtTransportLog)
        Me.SplitContainer3.Size = New System.Drawing.Size(1039, 378)
        Me.SplitContainer3.SplitterDistance = 341
        Me.SplitContainer3.TabIndex = 7
        '
        'dgTransaction
        '
        Me.dgTransaction.AllowUserToAddRows = False
        Me.dgTransaction.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dgTransaction.BackgroundColor = System.Drawing.Color.Black
        DataGridViewCellStyle23.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle23.BackColor = System.Drawing.Color.Black
        DataGridViewCellStyle23.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle23.ForeColor = System.Drawing.Color.White
        DataGridViewCellStyle23.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle23.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle23.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgTransaction.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle23
        Me.dgTransaction.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        DataGridViewCellStyle10.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle10.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle10.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle10.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle10.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle10.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle10.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgTransaction.DefaultCellStyle = DataGridViewCellStyle10
        Me.dgTransaction.GridColor = System.Drawing.Color.Black
        Me.dgTransaction.Location = New System.Drawing.Point(3, 3)
        Me.dgTransaction.Name = "dgTransaction"
        DataGridViewCellStyle11.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle11.BackColor = System.Drawing.Color.Black
        DataGridViewCellStyle11.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle11.ForeColor = System.Drawing.Color.White
        DataGridViewCellStyle11.SelectionBackColor = System.Drawing.Color.Gray
        DataGridViewCellStyle11.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle11.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgTransaction.RowHeadersDefaultCellStyle = DataGridViewCellStyle11
        Me.dgTransaction.RowHeadersVisible = False
        Me.dgTransaction.RowHeadersWidth = 21
        DataGridViewCellStyle12.BackColor = System.Drawing.Color.Black
        DataGridViewCellStyle12.ForeColor = System.Drawing.Color.White
        Me.dgTransaction.RowsDefaultCellStyle = DataGridViewCellStyle12
        Me.dgTransaction.Size = New System.Drawing.Size(1033, 335)
        Me.dgTransaction.TabIndex = 6
        '
        'txtTransportLog
        '
        Me.txtTransportLog.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtTransportLog.Location = New System.Drawing.Point(3, 3)
        Me.txtTransportLog.Multiline = True
        Me.txtTransportLog.Name = "txtTransportLog"
        Me.txtTransportLog.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtTransportLog.Size = New System.Drawing.Size(1023, 24)
        Me.txtTransportLog.TabIndex = 5
        '
        'lblDeviceCount
        '
        Me.lblDeviceCount.AutoSize = True
        Me.lblDeviceCount.Location = New System.Drawing.Point(301, 53)
        Me.lblDeviceCount.Name = "lblDeviceCount"
        Me.lblDeviceCount.Size = New System.Drawing.Size(13, 13)
        Me.lblDeviceCount.TabIndex = 21
        Me.lblDeviceCount.Text = "0"
        Me.lblDeviceCount.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(223, 52)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(72, 13)
        Me.Label13.TabIndex = 20
        Me.Label13.Text = "Device Count"
        '
        'chkDontUseInternet
        '
        Me.chkDontUseInternet.AutoSize = True
        Me.chkDontUseInternet.Location = New System.Drawing.Point(413, 51)
        Me.chkDontUseInternet.Name = "chkDontUseInternet"
        Me.chkDontUseInternet.Size = New System.Drawing.Size(106, 17)
        Me.chkDontUseInternet.TabIndex = 19
        Me.chkDontUseInternet.Text = "dont use Internet"
        Me.chkDontUseInternet.UseVisualStyleBackColor = True
        '
        'lblCounterGoogleCount
        '
        Me.lblCounterGoogleCount.AutoSize = True
        Me.lblCounterGoogleCount.Location = New System.Drawing.Point(132, 52)
        Me.lblCounterGoogleCount.Name = "lblCounterGoogleCount"
        Me.lblCounterGoogleCount.Size = New System.Drawing.Size(13, 13)
        Me.lblCounterGoogleCount.TabIndex = 18
        Me.lblCounterGoogleCount.Text = "0"
        Me.lblCounterGoogleCount.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(7, 52)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(119, 13)
        Me.Label15.TabIndex = 17
        Me.Label15.Text = "Google Geocode Count"
        '
        'Panel3
        '
        Me.Panel3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel3.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Panel3.Controls.Add(Me.chkDisableGoogleGeocode)
        Me.Panel3.Controls.Add(Me.Label1)
        Me.Panel3.Controls.Add(Me.nudRows)
        Me.Panel3.Controls.Add(Me.lblNoInternet)
        Me.Panel3.Controls.Add(Me.btnCheckGoogleGeocode)
        Me.Panel3.Controls.Add(Me.lblGoogleExceed)
        Me.Panel3.Controls.Add(Me.txtErrorMessages)
        Me.Panel3.Location = New System.Drawing.Point(3, 18)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(1055, 32)
        Me.Panel3.TabIndex = 1
        '
        'chkDisableGoogleGeocode
        '
        Me.chkDisableGoogleGeocode.AutoSize = True
        Me.chkDisableGoogleGeocode.Location = New System.Drawing.Point(360, 6)
        Me.chkDisableGoogleGeocode.Name = "chkDisableGoogleGeocode"
        Me.chkDisableGoogleGeocode.Size = New System.Drawing.Size(146, 17)
        Me.chkDisableGoogleGeocode.TabIndex = 9
        Me.chkDisableGoogleGeocode.Text = "Disable Google GeoCode"
        Me.chkDisableGoogleGeocode.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(653, 6)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(34, 13)
        Me.Label1.TabIndex = 8
        Me.Label1.Text = "Rows"
        '
        'nudRows
        '
        Me.nudRows.Location = New System.Drawing.Point(597, 4)
        Me.nudRows.Name = "nudRows"
        Me.nudRows.Size = New System.Drawing.Size(53, 20)
        Me.nudRows.TabIndex = 7
        Me.nudRows.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.nudRows.Value = New Decimal(New Integer() {20, 0, 0, 0})
        '
        'lblNoInternet
        '
        Me.lblNoInternet.AutoSize = True
        Me.lblNoInternet.Location = New System.Drawing.Point(755, 8)
        Me.lblNoInternet.Name = "lblNoInternet"
        Me.lblNoInternet.Size = New System.Drawing.Size(89, 13)
        Me.lblNoInternet.TabIndex = 6
        Me.lblNoInternet.Text = "Internet Available"
        '
        'btnCheckGoogleGeocode
        '
        Me.btnCheckGoogleGeocode.Location = New System.Drawing.Point(182, 4)
        Me.btnCheckGoogleGeocode.Name = "btnCheckGoogleGeocode"
        Me.btnCheckGoogleGeocode.Size = New System.Drawing.Size(150, 20)
        Me.btnCheckGoogleGeocode.TabIndex = 2
        Me.btnCheckGoogleGeocode.Text = "Retry GoogleGeoCode"
        Me.btnCheckGoogleGeocode.UseVisualStyleBackColor = True
        '
        'lblGoogleExceed
        '
        Me.lblGoogleExceed.Location = New System.Drawing.Point(16, 6)
        Me.lblGoogleExceed.Name = "lblGoogleExceed"
        Me.lblGoogleExceed.Size = New System.Drawing.Size(139, 10)
        Me.lblGoogleExceed.TabIndex = 1
        '
        'txtErrorMessages
        '
        Me.txtErrorMessages.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtErrorMessages.Location = New System.Drawing.Point(3, 3)
        Me.txtErrorMessages.Multiline = True
        Me.txtErrorMessages.Name = "txtErrorMessages"
        Me.txtErrorMessages.Size = New System.Drawing.Size(1049, 24)
        Me.txtErrorMessages.TabIndex = 0
        '
        'Panel2
        '
        Me.Panel2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel2.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Panel2.Controls.Add(Me.Label12)
        Me.Panel2.Location = New System.Drawing.Point(3, 0)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(1055, 18)
        Me.Panel2.TabIndex = 0
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(129, 1)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(182, 13)
        Me.Label12.TabIndex = 2
        Me.Label12.Text = "Transports Messages to GPS TABLE"
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.chkActivateAPIkey)
        Me.TabPage2.Controls.Add(Me.btnShowAPIkey)
        Me.TabPage2.Controls.Add(Me.txtAPIkey)
        Me.TabPage2.Controls.Add(Me.GroupBox5)
        Me.TabPage2.Controls.Add(Me.GroupBox4)
        Me.TabPage2.Controls.Add(Me.GroupBox3)
        Me.TabPage2.Controls.Add(Me.GroupBox2)
        Me.TabPage2.Controls.Add(Me.GroupBox1)
        Me.TabPage2.Controls.Add(Me.btnRefreshGeoCodeServerList)
        Me.TabPage2.Controls.Add(Me.btnUpdatePlaces)
        Me.TabPage2.Controls.Add(Me.Panel7)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(1087, 500)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "GeoCoding"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'chkActivateAPIkey
        '
        Me.chkActivateAPIkey.AutoSize = True
        Me.chkActivateAPIkey.Location = New System.Drawing.Point(709, 366)
        Me.chkActivateAPIkey.Name = "chkActivateAPIkey"
        Me.chkActivateAPIkey.Size = New System.Drawing.Size(105, 17)
        Me.chkActivateAPIkey.TabIndex = 13
        Me.chkActivateAPIkey.Text = "&Activate API key"
        Me.chkActivateAPIkey.UseVisualStyleBackColor = True
        '
        'btnShowAPIkey
        '
        Me.btnShowAPIkey.Location = New System.Drawing.Point(611, 362)
        Me.btnShowAPIkey.Name = "btnShowAPIkey"
        Me.btnShowAPIkey.Size = New System.Drawing.Size(75, 23)
        Me.btnShowAPIkey.TabIndex = 12
        Me.btnShowAPIkey.Text = "&Show API key"
        Me.btnShowAPIkey.UseVisualStyleBackColor = True
        '
        'txtAPIkey
        '
        Me.txtAPIkey.Location = New System.Drawing.Point(611, 391)
        Me.txtAPIkey.Name = "txtAPIkey"
        Me.txtAPIkey.Size = New System.Drawing.Size(451, 20)
        Me.txtAPIkey.TabIndex = 11
        Me.txtAPIkey.Text = "YOUR_GOOGLE_API_KEY"
        Me.txtAPIkey.Visible = False
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.lbArray)
        Me.GroupBox5.Location = New System.Drawing.Point(598, 190)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(470, 164)
        Me.GroupBox5.TabIndex = 10
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = "GeoCode Lookup Dispersed Table List Array"
        '
        'lbArray
        '
        Me.lbArray.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lbArray.FormattingEnabled = True
        Me.lbArray.Location = New System.Drawing.Point(13, 19)
        Me.lbArray.Name = "lbArray"
        Me.lbArray.Size = New System.Drawing.Size(451, 134)
        Me.lbArray.TabIndex = 9
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.chkYesUseNominatim)
        Me.GroupBox4.Location = New System.Drawing.Point(598, 126)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(470, 44)
        Me.GroupBox4.TabIndex = 8
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "If some elements are blank woul you like Nominatim to fill it?"
        '
        'chkYesUseNominatim
        '
        Me.chkYesUseNominatim.AutoSize = True
        Me.chkYesUseNominatim.Location = New System.Drawing.Point(30, 20)
        Me.chkYesUseNominatim.Name = "chkYesUseNominatim"
        Me.chkYesUseNominatim.Size = New System.Drawing.Size(44, 17)
        Me.chkYesUseNominatim.TabIndex = 0
        Me.chkYesUseNominatim.Text = "&Yes"
        Me.chkYesUseNominatim.UseVisualStyleBackColor = True
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.lblBingDate)
        Me.GroupBox3.Controls.Add(Me.lblBingCounter)
        Me.GroupBox3.Location = New System.Drawing.Point(598, 63)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(470, 37)
        Me.GroupBox3.TabIndex = 7
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Bing"
        '
        'lblBingDate
        '
        Me.lblBingDate.AutoSize = True
        Me.lblBingDate.Location = New System.Drawing.Point(27, 16)
        Me.lblBingDate.Name = "lblBingDate"
        Me.lblBingDate.Size = New System.Drawing.Size(28, 13)
        Me.lblBingDate.TabIndex = 1
        Me.lblBingDate.Text = "Bing"
        '
        'lblBingCounter
        '
        Me.lblBingCounter.AutoSize = True
        Me.lblBingCounter.Location = New System.Drawing.Point(108, 16)
        Me.lblBingCounter.Name = "lblBingCounter"
        Me.lblBingCounter.Size = New System.Drawing.Size(28, 13)
        Me.lblBingCounter.TabIndex = 5
        Me.lblBingCounter.Text = "Bing"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.lblGeoCodeFarmDate)
        Me.GroupBox2.Controls.Add(Me.lblGeoCodeFarmCounter)
        Me.GroupBox2.Location = New System.Drawing.Point(598, 20)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(470, 37)
        Me.GroupBox2.TabIndex = 6
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "GeoCodeFarm"
        '
        'lblGeoCodeFarmDate
        '
        Me.lblGeoCodeFarmDate.AutoSize = True
        Me.lblGeoCodeFarmDate.Location = New System.Drawing.Point(27, 16)
        Me.lblGeoCodeFarmDate.Name = "lblGeoCodeFarmDate"
        Me.lblGeoCodeFarmDate.Size = New System.Drawing.Size(75, 13)
        Me.lblGeoCodeFarmDate.TabIndex = 1
        Me.lblGeoCodeFarmDate.Text = "GeoCodeFarm"
        '
        'lblGeoCodeFarmCounter
        '
        Me.lblGeoCodeFarmCounter.AutoSize = True
        Me.lblGeoCodeFarmCounter.Location = New System.Drawing.Point(108, 16)
        Me.lblGeoCodeFarmCounter.Name = "lblGeoCodeFarmCounter"
        Me.lblGeoCodeFarmCounter.Size = New System.Drawing.Size(75, 13)
        Me.lblGeoCodeFarmCounter.TabIndex = 5
        Me.lblGeoCodeFarmCounter.Text = "GeoCodeFarm"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Label14)
        Me.GroupBox1.Controls.Add(Me.nudMetersNear)
        Me.GroupBox1.Location = New System.Drawing.Point(38, 271)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(361, 43)
        Me.GroupBox1.TabIndex = 4
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "DB"
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(78, 16)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(277, 13)
        Me.Label14.TabIndex = 1
        Me.Label14.Text = "meters from the nearest exisiting point saved in GPS table"
        '
        'nudMetersNear
        '
        Me.nudMetersNear.Location = New System.Drawing.Point(6, 14)
        Me.nudMetersNear.Name = "nudMetersNear"
        Me.nudMetersNear.Size = New System.Drawing.Size(66, 20)
        Me.nudMetersNear.TabIndex = 2
        Me.nudMetersNear.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.nudMetersNear.Value = New Decimal(New Integer() {10, 0, 0, 0})
        '
        'btnRefreshGeoCodeServerList
        '
        Me.btnRefreshGeoCodeServerList.Location = New System.Drawing.Point(38, 320)
        Me.btnRefreshGeoCodeServerList.Name = "btnRefreshGeoCodeServerList"
        Me.btnRefreshGeoCodeServerList.Size = New System.Drawing.Size(361, 23)
        Me.btnRefreshGeoCodeServerList.TabIndex = 3
        Me.btnRefreshGeoCodeServerList.Text = "Refresh the GeoCode Server List"
        Me.btnRefreshGeoCodeServerList.UseVisualStyleBackColor = True
        '
        'btnUpdatePlaces
        '
        Me.btnUpdatePlaces.Location = New System.Drawing.Point(38, 349)
        Me.btnUpdatePlaces.Name = "btnUpdatePlaces"
        Me.btnUpdatePlaces.Size = New System.Drawing.Size(361, 23)
        Me.btnUpdatePlaces.TabIndex = 1
        Me.btnUpdatePlaces.Text = "Update Places"
        Me.btnUpdatePlaces.UseVisualStyleBackColor = True
        '
        'Panel7
        '
        Me.Panel7.Controls.Add(Me.WebBrowser)
        Me.Panel7.Location = New System.Drawing.Point(0, 20)
        Me.Panel7.Name = "Panel7"
        Me.Panel7.Size = New System.Drawing.Size(532, 215)
        Me.Panel7.TabIndex = 0
        '
        'WebBrowser
        '
        Me.WebBrowser.Dock = System.Windows.Forms.DockStyle.Fill
        Me.WebBrowser.Location = New System.Drawing.Point(0, 0)
        Me.WebBrowser.MinimumSize = New System.Drawing.Size(20, 20)
        Me.WebBrowser.Name = "WebBrowser"
        Me.WebBrowser.Size = New System.Drawing.Size(532, 215)
        Me.WebBrowser.TabIndex = 0
        '
        'TabPage3
        '
        Me.TabPage3.Controls.Add(Me.Label11)
        Me.TabPage3.Controls.Add(Me.Label10)
        Me.TabPage3.Controls.Add(Me.Label9)
        Me.TabPage3.Controls.Add(Me.txtServerDB)
        Me.TabPage3.Controls.Add(Me.Label8)
        Me.TabPage3.Controls.Add(Me.txtLocalDB)
        Me.TabPage3.Controls.Add(Me.chkDispersedGeoCodeTables)
        Me.TabPage3.Controls.Add(Me.chkLocalDB)
        Me.TabPage3.Location = New System.Drawing.Point(4, 22)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage3.Size = New System.Drawing.Size(1087, 500)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = "Connection"
        Me.TabPage3.UseVisualStyleBackColor = True
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(105, 144)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(131, 13)
        Me.Label11.TabIndex = 23
        Me.Label11.Text = "Geocode Lookup Tables, "
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(142, 229)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(59, 13)
        Me.Label10.TabIndex = 22
        Me.Label10.Text = "(Cars, GPS"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(48, 229)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(84, 13)
        Me.Label9.TabIndex = 21
        Me.Label9.Text = "Main/Server DB"
        '
        'txtServerDB
        '
        Me.txtServerDB.Location = New System.Drawing.Point(48, 248)
        Me.txtServerDB.Multiline = True
        Me.txtServerDB.Name = "txtServerDB"
        Me.txtServerDB.Size = New System.Drawing.Size(1000, 46)
        Me.txtServerDB.TabIndex = 20
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(48, 144)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(51, 13)
        Me.Label8.TabIndex = 19
        Me.Label8.Text = "Local DB"
        '
        'txtLocalDB
        '
        Me.txtLocalDB.Location = New System.Drawing.Point(48, 163)
        Me.txtLocalDB.Multiline = True
        Me.txtLocalDB.Name = "txtLocalDB"
        Me.txtLocalDB.Size = New System.Drawing.Size(1000, 46)
        Me.txtLocalDB.TabIndex = 18
        '
        'chkDispersedGeoCodeTables
        '
        Me.chkDispersedGeoCodeTables.AutoSize = True
        Me.chkDispersedGeoCodeTables.Location = New System.Drawing.Point(48, 74)
        Me.chkDispersedGeoCodeTables.Name = "chkDispersedGeoCodeTables"
        Me.chkDispersedGeoCodeTables.Size = New System.Drawing.Size(153, 17)
        Me.chkDispersedGeoCodeTables.TabIndex = 16
        Me.chkDispersedGeoCodeTables.Text = "Dispersed GeoCodeTables"
        Me.chkDispersedGeoCodeTables.UseVisualStyleBackColor = True
        '
        'chkLocalDB
        '
        Me.chkLocalDB.AutoSize = True
        Me.chkLocalDB.Location = New System.Drawing.Point(48, 51)
        Me.chkLocalDB.Name = "chkLocalDB"
        Me.chkLocalDB.Size = New System.Drawing.Size(169, 17)
        Me.chkLocalDB.TabIndex = 0
        Me.chkLocalDB.Text = "Use LocalDB GeoCodeTables"
        Me.chkLocalDB.UseVisualStyleBackColor = True
        '
        'TabPage4
        '
        Me.TabPage4.Controls.Add(Me.dgPlaces)
        Me.TabPage4.Location = New System.Drawing.Point(4, 22)
        Me.TabPage4.Name = "TabPage4"
        Me.TabPage4.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage4.Size = New System.Drawing.Size(1087, 500)
        Me.TabPage4.TabIndex = 3
        Me.TabPage4.Text = "Places"
        Me.TabPage4.UseVisualStyleBackColor = True
        '
        'dgPlaces
        '
        Me.dgPlaces.AllowUserToAddRows = False
        Me.dgPlaces.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        DataGridViewCellStyle13.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle13.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle13.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle13.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle13.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle13.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle13.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgPlaces.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle13
        Me.dgPlaces.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        DataGridViewCellStyle16.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle16.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle16.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle16.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle16.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle16.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle16.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgPlaces.DefaultCellStyle = DataGridViewCellStyle16
        Me.dgPlaces.Location = New System.Drawing.Point(263, 28)
        Me.dgPlaces.Name = "dgPlaces"
        DataGridViewCellStyle14.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle14.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle14.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle14.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle14.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle14.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle14.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgPlaces.RowHeadersDefaultCellStyle = DataGridViewCellStyle14
        Me.dgPlaces.Size = New System.Drawing.Size(789, 373)
        Me.dgPlaces.TabIndex = 7
        '
        'TabPage5
        '
        Me.TabPage5.Controls.Add(Me.dgErrorLogs)
        Me.TabPage5.Location = New System.Drawing.Point(4, 22)
        Me.TabPage5.Name = "TabPage5"
        Me.TabPage5.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage5.Size = New System.Drawing.Size(1087, 500)
        Me.TabPage5.TabIndex = 4
        Me.TabPage5.Text = "Error Logs"
        Me.TabPage5.UseVisualStyleBackColor = True
        '
        'dgErrorLogs
        '
        Me.dgErrorLogs.AllowUserToAddRows = False
        Me.dgErrorLogs.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        DataGridViewCellStyle17.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle17.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle17.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle17.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle17.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle17.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle17.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgErrorLogs.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle17
        Me.dgErrorLogs.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        DataGridViewCellStyle18.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle18.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle18.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle18.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle18.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle18.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle18.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgErrorLogs.DefaultCellStyle = DataGridViewCellStyle18
        Me.dgErrorLogs.Location = New System.Drawing.Point(51, 83)
        Me.dgErrorLogs.Name = "dgErrorLogs"
        DataGridViewCellStyle15.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle15.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle15.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle15.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle15.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle15.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle15.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgErrorLogs.RowHeadersDefaultCellStyle = DataGridViewCellStyle15
        Me.dgErrorLogs.Size = New System.Drawing.Size(985, 335)
        Me.dgErrorLogs.TabIndex = 7
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'Timer1
        '
        Me.Timer1.Interval = 10000
        '
        'lblDate
        '
        Me.lblDate.AutoSize = True
        Me.lblDate.Location = New System.Drawing.Point(1053, 21)
        Me.lblDate.Name = "lblDate"
        Me.lblDate.Size = New System.Drawing.Size(40, 13)
        Me.lblDate.TabIndex = 1
        Me.lblDate.Text = "lblDate"
        '
        'lblTime
        '
        Me.lblTime.AutoSize = True
        Me.lblTime.Font = New System.Drawing.Font("Microsoft Sans Serif", 18.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTime.Location = New System.Drawing.Point(274, 5)
        Me.lblTime.Name = "lblTime"
        Me.lblTime.Size = New System.Drawing.Size(96, 29)
        Me.lblTime.TabIndex = 3
        Me.lblTime.Text = "lblTime"
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.EditPlaceToolStripMenuItem, Me.HaversineToolStripMenuItem, Me.NominatimToolStripMenuItem, Me.GoogleGeocodeToolStripMenuItem})
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        Me.ContextMenuStrip1.Size = New System.Drawing.Size(186, 92)
        '
        'EditPlaceToolStripMenuItem
        '
        Me.EditPlaceToolStripMenuItem.Name = "EditPlaceToolStripMenuItem"
        Me.EditPlaceToolStripMenuItem.Size = New System.Drawing.Size(185, 22)
        Me.EditPlaceToolStripMenuItem.Text = "&Edit Place"
        '
        'HaversineToolStripMenuItem
        '
        Me.HaversineToolStripMenuItem.Name = "HaversineToolStripMenuItem"
        Me.HaversineToolStripMenuItem.Size = New System.Drawing.Size(185, 22)
        Me.HaversineToolStripMenuItem.Text = "&Haversine"
        '
        'NominatimToolStripMenuItem
        '
        Me.NominatimToolStripMenuItem.Name = "NominatimToolStripMenuItem"
        Me.NominatimToolStripMenuItem.Size = New System.Drawing.Size(185, 22)
        Me.NominatimToolStripMenuItem.Text = "&Nominatim Geocode"
        '
        'GoogleGeocodeToolStripMenuItem
        '
        Me.GoogleGeocodeToolStripMenuItem.Name = "GoogleGeocodeToolStripMenuItem"
        Me.GoogleGeocodeToolStripMenuItem.Size = New System.Drawing.Size(185, 22)
        Me.GoogleGeocodeToolStripMenuItem.Text = "&Google Geocode"
        '
        'lblParseSpeed
        '
        Me.lblParseSpeed.AutoSize = True
        Me.lblParseSpeed.Font = New System.Drawing.Font("Microsoft Sans Serif", 18.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblParseSpeed.Location = New System.Drawing.Point(567, 5)
        Me.lblParseSpeed.Name = "lblParseSpeed"
        Me.lblParseSpeed.Size = New System.Drawing.Size(82, 29)
        Me.lblParseSpeed.TabIndex = 4
        Me.lblParseSpeed.Text = "speed"
        '
        'frmTransport
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1119, 575)
        Me.Controls.Add(Me.lblParseSpeed)
        Me.Controls.Add(Me.lblTime)
        Me.Controls.Add(Me.lblDate)
        Me.Controls.Add(Me.TabControl1)
        Me.Name = "frmTransport"
        Me.Text = "Transporter"
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        Me.SplitContainer3.Panel1.ResumeLayout(False)
        Me.SplitContainer3.Panel2.ResumeLayout(False)
        Me.SplitContainer3.Panel2.PerformLayout()
        CType(Me.SplitContainer3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer3.ResumeLayout(False)
        CType(Me.dgTransaction, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel3.ResumeLayout(False)
        Me.Panel3.PerformLayout()
        CType(Me.nudRows, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage2.PerformLayout()
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.nudMetersNear, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel7.ResumeLayout(False)
        Me.TabPage3.ResumeLayout(False)
        Me.TabPage3.PerformLayout()
        Me.TabPage4.ResumeLayout(False)
        CType(Me.dgPlaces, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage5.ResumeLayout(False)
        CType(Me.dgErrorLogs, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ContextMenuStrip1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
