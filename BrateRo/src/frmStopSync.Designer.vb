<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmStopSync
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
        Me.butStop = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'butStop
        '
        Me.butStop.Location = New System.Drawing.Point(12, 12)
        Me.butStop.Name = "butStop"
        Me.butStop.Size = New System.Drawing.Size(104, 42)
        Me.butStop.TabIndex = 0
        Me.butStop.Text = "StopSync"
        Me.butStop.UseVisualStyleBackColor = True
        '
        'frmStopSync
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(488, 370)
        Me.Controls.Add(Me.butStop)
        Me.Name = "frmStopSync"
        Me.Text = "frmStopSync"
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents butStop As Button
End Class
