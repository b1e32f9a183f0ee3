<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ColumnMapper
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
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
        Me.TableLayoutPanel4 = New System.Windows.Forms.TableLayoutPanel()
        Me.lblSourceColumnHeader = New System.Windows.Forms.Label()
        Me.lblDestColumnHeader = New System.Windows.Forms.Label()
        Me.lbSourceColumns = New System.Windows.Forms.ListBox()
        Me.lbDestColumn = New System.Windows.Forms.ListBox()
        Me.butAssociate = New System.Windows.Forms.Button()
        Me.butDisassociate = New System.Windows.Forms.Button()
        Me.TableLayoutPanel4.SuspendLayout()
        Me.SuspendLayout()
        '
        'TableLayoutPanel4
        '
        Me.TableLayoutPanel4.ColumnCount = 3
        Me.TableLayoutPanel4.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel4.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 26.0!))
        Me.TableLayoutPanel4.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel4.Controls.Add(Me.lblSourceColumnHeader, 0, 0)
        Me.TableLayoutPanel4.Controls.Add(Me.lblDestColumnHeader, 2, 0)
        Me.TableLayoutPanel4.Controls.Add(Me.lbSourceColumns, 0, 1)
        Me.TableLayoutPanel4.Controls.Add(Me.lbDestColumn, 2, 1)
        Me.TableLayoutPanel4.Controls.Add(Me.butAssociate, 1, 2)
        Me.TableLayoutPanel4.Controls.Add(Me.butDisassociate, 1, 3)
        Me.TableLayoutPanel4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel4.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel4.Name = "TableLayoutPanel4"
        Me.TableLayoutPanel4.RowCount = 5
        Me.TableLayoutPanel4.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel4.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel4.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 26.0!))
        Me.TableLayoutPanel4.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 26.0!))
        Me.TableLayoutPanel4.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel4.Size = New System.Drawing.Size(643, 259)
        Me.TableLayoutPanel4.TabIndex = 2
        '
        'lblSourceColumnHeader
        '
        Me.lblSourceColumnHeader.AutoSize = True
        Me.lblSourceColumnHeader.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSourceColumnHeader.Location = New System.Drawing.Point(3, 0)
        Me.lblSourceColumnHeader.Name = "lblSourceColumnHeader"
        Me.lblSourceColumnHeader.Size = New System.Drawing.Size(92, 13)
        Me.lblSourceColumnHeader.TabIndex = 0
        Me.lblSourceColumnHeader.Text = "Source Column"
        '
        'lblDestColumnHeader
        '
        Me.lblDestColumnHeader.AutoSize = True
        Me.lblDestColumnHeader.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDestColumnHeader.Location = New System.Drawing.Point(337, 0)
        Me.lblDestColumnHeader.Name = "lblDestColumnHeader"
        Me.lblDestColumnHeader.Size = New System.Drawing.Size(78, 13)
        Me.lblDestColumnHeader.TabIndex = 1
        Me.lblDestColumnHeader.Text = "Dest Column"
        '
        'lbSourceColumns
        '
        Me.lbSourceColumns.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lbSourceColumns.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.lbSourceColumns.FormattingEnabled = True
        Me.lbSourceColumns.IntegralHeight = False
        Me.lbSourceColumns.Location = New System.Drawing.Point(0, 16)
        Me.lbSourceColumns.Margin = New System.Windows.Forms.Padding(0, 3, 3, 0)
        Me.lbSourceColumns.Name = "lbSourceColumns"
        Me.TableLayoutPanel4.SetRowSpan(Me.lbSourceColumns, 4)
        Me.lbSourceColumns.Size = New System.Drawing.Size(305, 243)
        Me.lbSourceColumns.TabIndex = 2
        '
        'lbDestColumn
        '
        Me.lbDestColumn.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lbDestColumn.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.lbDestColumn.FormattingEnabled = True
        Me.lbDestColumn.IntegralHeight = False
        Me.lbDestColumn.Location = New System.Drawing.Point(337, 16)
        Me.lbDestColumn.Margin = New System.Windows.Forms.Padding(3, 3, 0, 0)
        Me.lbDestColumn.Name = "lbDestColumn"
        Me.TableLayoutPanel4.SetRowSpan(Me.lbDestColumn, 4)
        Me.lbDestColumn.Size = New System.Drawing.Size(306, 243)
        Me.lbDestColumn.TabIndex = 3
        '
        'butAssociate
        '
        Me.butAssociate.Dock = System.Windows.Forms.DockStyle.Fill
        Me.butAssociate.Enabled = False
        Me.butAssociate.Location = New System.Drawing.Point(308, 110)
        Me.butAssociate.Margin = New System.Windows.Forms.Padding(0)
        Me.butAssociate.Name = "butAssociate"
        Me.butAssociate.Size = New System.Drawing.Size(26, 26)
        Me.butAssociate.TabIndex = 4
        Me.butAssociate.Text = ">"
        Me.butAssociate.UseVisualStyleBackColor = True
        '
        'butDisassociate
        '
        Me.butDisassociate.Dock = System.Windows.Forms.DockStyle.Fill
        Me.butDisassociate.Enabled = False
        Me.butDisassociate.Location = New System.Drawing.Point(308, 136)
        Me.butDisassociate.Margin = New System.Windows.Forms.Padding(0)
        Me.butDisassociate.Name = "butDisassociate"
        Me.butDisassociate.Size = New System.Drawing.Size(26, 26)
        Me.butDisassociate.TabIndex = 5
        Me.butDisassociate.Text = "X"
        Me.butDisassociate.UseVisualStyleBackColor = True
        '
        'ColumnMapper
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.TableLayoutPanel4)
        Me.Name = "ColumnMapper"
        Me.Size = New System.Drawing.Size(643, 259)
        Me.TableLayoutPanel4.ResumeLayout(False)
        Me.TableLayoutPanel4.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TableLayoutPanel4 As TableLayoutPanel
    Friend WithEvents lblSourceColumnHeader As Label
    Friend WithEvents lblDestColumnHeader As Label
    Friend WithEvents lbSourceColumns As ListBox
    Friend WithEvents lbDestColumn As ListBox
    Friend WithEvents butAssociate As Button
    Friend WithEvents butDisassociate As Button
End Class
