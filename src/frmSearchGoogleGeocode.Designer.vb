<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSearchGoogleGeocode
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
        Me.txtGoogleGeocode = New System.Windows.Forms.TextBox()
        Me.SuspendLayout()
        '
        'txtGoogleGeocode
        '
        Me.txtGoogleGeocode.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtGoogleGeocode.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtGoogleGeocode.Location = New System.Drawing.Point(12, 34)
        Me.txtGoogleGeocode.Multiline = True
        Me.txtGoogleGeocode.Name = "txtGoogleGeocode"
        Me.txtGoogleGeocode.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.txtGoogleGeocode.Size = New System.Drawing.Size(835, 242)
        Me.txtGoogleGeocode.TabIndex = 1
        '
        'frmSearchGoogleGeocode
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(859, 288)
        Me.Controls.Add(Me.txtGoogleGeocode)
        Me.Name = "frmSearchGoogleGeocode"
        Me.Text = "frmSearchGoogleGeocode"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents txtGoogleGeocode As System.Windows.Forms.TextBox
End Class
