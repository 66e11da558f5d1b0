<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSMSParserSettings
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
        Me.btnProceed = New System.Windows.Forms.Button()
        Me.lblCountDown = New System.Windows.Forms.Label()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.chkLocalDB = New System.Windows.Forms.CheckBox()
        Me.chkDispersedGeoCodeTables = New System.Windows.Forms.CheckBox()
        Me.txtLocalDBConnectionString = New System.Windows.Forms.TextBox()
        Me.txtInitialCatalog = New System.Windows.Forms.TextBox()
        Me.txtDBAttachFile = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.btnAttachFile = New System.Windows.Forms.Button()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.btnRecreateConnectionString = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'btnProceed
        '
        Me.btnProceed.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnProceed.Location = New System.Drawing.Point(268, 208)
        Me.btnProceed.Name = "btnProceed"
        Me.btnProceed.Size = New System.Drawing.Size(75, 19)
        Me.btnProceed.TabIndex = 1
        Me.btnProceed.Text = "&Proceed"
        Me.btnProceed.UseVisualStyleBackColor = True
        '
        'lblCountDown
        '
        Me.lblCountDown.AutoSize = True
        Me.lblCountDown.Font = New System.Drawing.Font("Microsoft Sans Serif", 38.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCountDown.ForeColor = System.Drawing.Color.ForestGreen
        Me.lblCountDown.Location = New System.Drawing.Point(12, 9)
        Me.lblCountDown.Name = "lblCountDown"
        Me.lblCountDown.Size = New System.Drawing.Size(83, 59)
        Me.lblCountDown.TabIndex = 3
        Me.lblCountDown.Text = "10"
        '
        'Timer1
        '
        '
        'chkLocalDB
        '
        Me.chkLocalDB.AutoSize = True
        Me.chkLocalDB.Location = New System.Drawing.Point(107, 22)
        Me.chkLocalDB.Name = "chkLocalDB"
        Me.chkLocalDB.Size = New System.Drawing.Size(169, 17)
        Me.chkLocalDB.TabIndex = 14
        Me.chkLocalDB.Text = "Use LocalDB GeoCodeTables"
        Me.chkLocalDB.UseVisualStyleBackColor = True
        '
        'chkDispersedGeoCodeTables
        '
        Me.chkDispersedGeoCodeTables.AutoSize = True
        Me.chkDispersedGeoCodeTables.Location = New System.Drawing.Point(107, 45)
        Me.chkDispersedGeoCodeTables.Name = "chkDispersedGeoCodeTables"
        Me.chkDispersedGeoCodeTables.Size = New System.Drawing.Size(153, 17)
        Me.chkDispersedGeoCodeTables.TabIndex = 15
        Me.chkDispersedGeoCodeTables.Text = "Dispersed GeoCodeTables"
        Me.chkDispersedGeoCodeTables.UseVisualStyleBackColor = True
        '
        'txtLocalDBConnectionString
        '
        Me.txtLocalDBConnectionString.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtLocalDBConnectionString.Location = New System.Drawing.Point(108, 161)
        Me.txtLocalDBConnectionString.Multiline = True
        Me.txtLocalDBConnectionString.Name = "txtLocalDBConnectionString"
        Me.txtLocalDBConnectionString.Size = New System.Drawing.Size(236, 45)
        Me.txtLocalDBConnectionString.TabIndex = 16
        '
        'txtInitialCatalog
        '
        Me.txtInitialCatalog.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtInitialCatalog.Location = New System.Drawing.Point(107, 76)
        Me.txtInitialCatalog.Name = "txtInitialCatalog"
        Me.txtInitialCatalog.Size = New System.Drawing.Size(200, 20)
        Me.txtInitialCatalog.TabIndex = 22
        '
        'txtDBAttachFile
        '
        Me.txtDBAttachFile.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtDBAttachFile.Location = New System.Drawing.Point(107, 102)
        Me.txtDBAttachFile.Name = "txtDBAttachFile"
        Me.txtDBAttachFile.Size = New System.Drawing.Size(200, 20)
        Me.txtDBAttachFile.TabIndex = 20
        '
        'Label5
        '
        Me.Label5.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(45, 105)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(57, 13)
        Me.Label5.TabIndex = 21
        Me.Label5.Text = "Attach File"
        '
        'Label6
        '
        Me.Label6.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(59, 79)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(43, 13)
        Me.Label6.TabIndex = 23
        Me.Label6.Text = "Catalog"
        '
        'btnAttachFile
        '
        Me.btnAttachFile.Location = New System.Drawing.Point(315, 102)
        Me.btnAttachFile.Name = "btnAttachFile"
        Me.btnAttachFile.Size = New System.Drawing.Size(29, 20)
        Me.btnAttachFile.TabIndex = 24
        Me.btnAttachFile.Text = "..."
        Me.btnAttachFile.UseVisualStyleBackColor = True
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'btnRecreateConnectionString
        '
        Me.btnRecreateConnectionString.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnRecreateConnectionString.Location = New System.Drawing.Point(108, 128)
        Me.btnRecreateConnectionString.Name = "btnRecreateConnectionString"
        Me.btnRecreateConnectionString.Size = New System.Drawing.Size(236, 32)
        Me.btnRecreateConnectionString.TabIndex = 25
        Me.btnRecreateConnectionString.Text = "&Recreate Connection String"
        Me.btnRecreateConnectionString.UseVisualStyleBackColor = True
        '
        'frmSMSParserSettings
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(355, 229)
        Me.Controls.Add(Me.btnRecreateConnectionString)
        Me.Controls.Add(Me.btnAttachFile)
        Me.Controls.Add(Me.txtInitialCatalog)
        Me.Controls.Add(Me.txtDBAttachFile)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.txtLocalDBConnectionString)
        Me.Controls.Add(Me.chkDispersedGeoCodeTables)
        Me.Controls.Add(Me.chkLocalDB)
        Me.Controls.Add(Me.lblCountDown)
        Me.Controls.Add(Me.btnProceed)
        Me.Name = "frmSMSParserSettings"
        Me.Text = "SMSParser Settings"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnProceed As System.Windows.Forms.Button
    Friend WithEvents lblCountDown As System.Windows.Forms.Label
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents chkLocalDB As System.Windows.Forms.CheckBox
    Friend WithEvents chkDispersedGeoCodeTables As System.Windows.Forms.CheckBox
    Friend WithEvents txtLocalDBConnectionString As System.Windows.Forms.TextBox
    Friend WithEvents txtInitialCatalog As System.Windows.Forms.TextBox
    Friend WithEvents txtDBAttachFile As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents btnAttachFile As System.Windows.Forms.Button
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents btnRecreateConnectionString As System.Windows.Forms.Button
End Class
