<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSettings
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
		Me.pgSettings = New System.Windows.Forms.PropertyGrid()
		Me.butOk = New System.Windows.Forms.Button()
		Me.SuspendLayout()
		'
		'pgSettings
		'
		Me.pgSettings.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.pgSettings.Location = New System.Drawing.Point(12, 12)
		Me.pgSettings.Name = "pgSettings"
		Me.pgSettings.Size = New System.Drawing.Size(356, 369)
		Me.pgSettings.TabIndex = 0
		'
		'butOk
		'
		Me.butOk.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.butOk.Location = New System.Drawing.Point(293, 387)
		Me.butOk.Name = "butOk"
		Me.butOk.Size = New System.Drawing.Size(75, 23)
		Me.butOk.TabIndex = 1
		Me.butOk.Text = "&OK"
		Me.butOk.UseVisualStyleBackColor = True
		'
		'frmSettings
		'
		Me.AcceptButton = Me.butOk
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.ClientSize = New System.Drawing.Size(380, 422)
		Me.Controls.Add(Me.butOk)
		Me.Controls.Add(Me.pgSettings)
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "frmSettings"
		Me.ShowIcon = False
		Me.ShowInTaskbar = False
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
		Me.Text = "BrateRo Configuration"
		Me.ResumeLayout(False)

	End Sub
	Friend WithEvents pgSettings As System.Windows.Forms.PropertyGrid
	Friend WithEvents butOk As System.Windows.Forms.Button
End Class
