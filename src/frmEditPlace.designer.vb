<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmEditPlace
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
        Me.txtStreetID = New System.Windows.Forms.TextBox()
        Me.txtBarangayID = New System.Windows.Forms.TextBox()
        Me.txtCityID = New System.Windows.Forms.TextBox()
        Me.btnExitSave = New System.Windows.Forms.Button()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.txtStreet = New System.Windows.Forms.TextBox()
        Me.txtBarangay = New System.Windows.Forms.TextBox()
        Me.txtCity = New System.Windows.Forms.TextBox()
        Me.btnChange = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'txtStreetID
        '
        Me.txtStreetID.Location = New System.Drawing.Point(29, 38)
        Me.txtStreetID.Name = "txtStreetID"
        Me.txtStreetID.Size = New System.Drawing.Size(69, 20)
        Me.txtStreetID.TabIndex = 0
        Me.txtStreetID.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtBarangayID
        '
        Me.txtBarangayID.Location = New System.Drawing.Point(29, 76)
        Me.txtBarangayID.Name = "txtBarangayID"
        Me.txtBarangayID.Size = New System.Drawing.Size(69, 20)
        Me.txtBarangayID.TabIndex = 1
        Me.txtBarangayID.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtCityID
        '
        Me.txtCityID.Location = New System.Drawing.Point(29, 113)
        Me.txtCityID.Name = "txtCityID"
        Me.txtCityID.Size = New System.Drawing.Size(69, 20)
        Me.txtCityID.TabIndex = 2
        Me.txtCityID.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'btnExitSave
        '
        Me.btnExitSave.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnExitSave.Location = New System.Drawing.Point(302, 264)
        Me.btnExitSave.Name = "btnExitSave"
        Me.btnExitSave.Size = New System.Drawing.Size(75, 23)
        Me.btnExitSave.TabIndex = 3
        Me.btnExitSave.Text = "Exit && Save"
        Me.btnExitSave.UseVisualStyleBackColor = True
        '
        'Button1
        '
        Me.Button1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button1.Location = New System.Drawing.Point(221, 264)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(75, 23)
        Me.Button1.TabIndex = 4
        Me.Button1.Text = "&Cancel"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'txtStreet
        '
        Me.txtStreet.Location = New System.Drawing.Point(116, 37)
        Me.txtStreet.Name = "txtStreet"
        Me.txtStreet.Size = New System.Drawing.Size(145, 20)
        Me.txtStreet.TabIndex = 5
        '
        'txtBarangay
        '
        Me.txtBarangay.Location = New System.Drawing.Point(116, 76)
        Me.txtBarangay.Name = "txtBarangay"
        Me.txtBarangay.Size = New System.Drawing.Size(145, 20)
        Me.txtBarangay.TabIndex = 6
        '
        'txtCity
        '
        Me.txtCity.Location = New System.Drawing.Point(116, 113)
        Me.txtCity.Name = "txtCity"
        Me.txtCity.Size = New System.Drawing.Size(145, 20)
        Me.txtCity.TabIndex = 7
        '
        'btnChange
        '
        Me.btnChange.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnChange.Location = New System.Drawing.Point(267, 35)
        Me.btnChange.Name = "btnChange"
        Me.btnChange.Size = New System.Drawing.Size(75, 23)
        Me.btnChange.TabIndex = 8
        Me.btnChange.Text = "C&hange"
        Me.btnChange.UseVisualStyleBackColor = True
        '
        'frmEditPlace
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(389, 299)
        Me.Controls.Add(Me.btnChange)
        Me.Controls.Add(Me.txtCity)
        Me.Controls.Add(Me.txtBarangay)
        Me.Controls.Add(Me.txtStreet)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.btnExitSave)
        Me.Controls.Add(Me.txtCityID)
        Me.Controls.Add(Me.txtBarangayID)
        Me.Controls.Add(Me.txtStreetID)
        Me.Name = "frmEditPlace"
        Me.Text = "frmEditPlace"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents txtStreetID As System.Windows.Forms.TextBox
    Friend WithEvents txtBarangayID As System.Windows.Forms.TextBox
    Friend WithEvents txtCityID As System.Windows.Forms.TextBox
    Friend WithEvents btnExitSave As System.Windows.Forms.Button
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents txtStreet As System.Windows.Forms.TextBox
    Friend WithEvents txtBarangay As System.Windows.Forms.TextBox
    Friend WithEvents txtCity As System.Windows.Forms.TextBox
    Friend WithEvents btnChange As System.Windows.Forms.Button
End Class
