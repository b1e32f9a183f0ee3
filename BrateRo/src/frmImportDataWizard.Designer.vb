<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmImportDataWizard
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
        Me.wWizard = New Existco.Controls.Wizard.Wizard()
        Me.wpIntroduction = New Existco.Controls.Wizard.WizardPage()
        Me.cbDoNotShow = New System.Windows.Forms.CheckBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.wpSelectFile = New Existco.Controls.Wizard.WizardPage()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.butImportFileBrowse = New System.Windows.Forms.Button()
        Me.txtImportFile = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.wpMapColumns = New Existco.Controls.Wizard.WizardPage()
        Me.cmMapper = New BrateRo.ColumnMapper()
        Me.wpImport = New Existco.Controls.Wizard.WizardPage()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.wpFinish = New Existco.Controls.Wizard.WizardPage()
        Me.lblFinishStatus = New System.Windows.Forms.Label()
        Me.bwImport = New System.ComponentModel.BackgroundWorker()
        Me.wpIntroduction.SuspendLayout()
        Me.wpSelectFile.SuspendLayout()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.wpMapColumns.SuspendLayout()
        Me.wpImport.SuspendLayout()
        Me.wpFinish.SuspendLayout()
        Me.SuspendLayout()
        '
        'wWizard
        '
        Me.wWizard.Dock = System.Windows.Forms.DockStyle.Fill
        Me.wWizard.Location = New System.Drawing.Point(0, 0)
        Me.wWizard.Name = "wWizard"
        Me.wWizard.Pages.AddRange(New Existco.Controls.Wizard.WizardPage() {Me.wpIntroduction, Me.wpSelectFile, Me.wpMapColumns, Me.wpImport, Me.wpFinish})
        Me.wWizard.SelectedPage = Me.wpIntroduction
        Me.wWizard.Size = New System.Drawing.Size(742, 495)
        Me.wWizard.TabIndex = 0
        '
        'wpIntroduction
        '
        Me.wpIntroduction.CanBack = False
        Me.wpIntroduction.Controls.Add(Me.cbDoNotShow)
        Me.wpIntroduction.Controls.Add(Me.Label1)
        Me.wpIntroduction.Dock = System.Windows.Forms.DockStyle.Fill
        Me.wpIntroduction.Name = "wpIntroduction"
        Me.wpIntroduction.Size = New System.Drawing.Size(488, 374)
        Me.wpIntroduction.TabIndex = 2
        Me.wpIntroduction.Text = "Introduction"
        '
        'cbDoNotShow
        '
        Me.cbDoNotShow.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cbDoNotShow.AutoSize = True
        Me.cbDoNotShow.Location = New System.Drawing.Point(3, 354)
        Me.cbDoNotShow.Name = "cbDoNotShow"
        Me.cbDoNotShow.Size = New System.Drawing.Size(161, 17)
        Me.cbDoNotShow.TabIndex = 1
        Me.cbDoNotShow.Text = "Do not show this page again"
        Me.cbDoNotShow.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label1.Location = New System.Drawing.Point(0, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(488, 350)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "This wizard imports products, materials and the links between them from a CSV file." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & _
    "The first row of the file must hold the column names. Existing products and materials are updated, new ones are added, and the links are replaced by those in the file."
        '
        'wpSelectFile
        '
        Me.wpSelectFile.CanNext = False
        Me.wpSelectFile.Controls.Add(Me.TableLayoutPanel1)
        Me.wpSelectFile.Dock = System.Windows.Forms.DockStyle.Fill
        Me.wpSelectFile.Name = "wpSelectFile"
        Me.wpSelectFile.Size = New System.Drawing.Size(488, 374)
        Me.wpSelectFile.TabIndex = 2
        Me.wpSelectFile.Text = "Select File"
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.ColumnCount = 3
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel1.Controls.Add(Me.butImportFileBrowse, 2, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.txtImportFile, 1, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.Label3, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.Label2, 0, 0)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 3
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(488, 374)
        Me.TableLayoutPanel1.TabIndex = 4
        '
        'butImportFileBrowse
        '
        Me.butImportFileBrowse.Name = "butImportFileBrowse"
        Me.butImportFileBrowse.Size = New System.Drawing.Size(75, 23)
        Me.butImportFileBrowse.TabIndex = 3
        Me.butImportFileBrowse.Text = "&Browse..."
        Me.butImportFileBrowse.UseVisualStyleBackColor = True
        '
        'txtImportFile
        '
        Me.txtImportFile.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtImportFile.Name = "txtImportFile"
        Me.txtImportFile.TabIndex = 2
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Margin = New System.Windows.Forms.Padding(3, 6, 3, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.TabIndex = 1
        Me.Label3.Text = "CSV File:"
        '
        'Label2
        '
        Me.TableLayoutPanel1.SetColumnSpan(Me.Label2, 3)
        Me.Label2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label2.Name = "Label2"
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "Please select the CSV file to import, then click Next to match its columns."
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'wpMapColumns
        '
        Me.wpMapColumns.CanNext = False
        Me.wpMapColumns.Controls.Add(Me.cmMapper)
        Me.wpMapColumns.Dock = System.Windows.Forms.DockStyle.Fill
        Me.wpMapColumns.Name = "wpMapColumns"
        Me.wpMapColumns.Size = New System.Drawing.Size(488, 374)
        Me.wpMapColumns.TabIndex = 2
        Me.wpMapColumns.Text = "Match Columns"
        '
        'cmMapper
        '
        Me.cmMapper.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cmMapper.Name = "cmMapper"
        Me.cmMapper.TabIndex = 0
        '
        'wpImport
        '
        Me.wpImport.CanBack = False
        Me.wpImport.CanCancel = False
        Me.wpImport.CanNext = False
        Me.wpImport.Controls.Add(Me.Label4)
        Me.wpImport.Dock = System.Windows.Forms.DockStyle.Fill
        Me.wpImport.Name = "wpImport"
        Me.wpImport.Size = New System.Drawing.Size(488, 374)
        Me.wpImport.TabIndex = 2
        Me.wpImport.Text = "Import Progress"
        '
        'Label4
        '
        Me.Label4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label4.Name = "Label4"
        Me.Label4.TabIndex = 0
        Me.Label4.Text = "Please wait, importing data..."
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'wpFinish
        '
        Me.wpFinish.CanBack = False
        Me.wpFinish.CanCancel = False
        Me.wpFinish.Controls.Add(Me.lblFinishStatus)
        Me.wpFinish.Dock = System.Windows.Forms.DockStyle.Fill
        Me.wpFinish.Name = "wpFinish"
        Me.wpFinish.Size = New System.Drawing.Size(488, 374)
        Me.wpFinish.TabIndex = 2
        Me.wpFinish.Text = "Finish"
        Me.wpFinish.TextNext = "&Finish"
        '
        'lblFinishStatus
        '
        Me.lblFinishStatus.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblFinishStatus.Name = "lblFinishStatus"
        Me.lblFinishStatus.TabIndex = 0
        Me.lblFinishStatus.Text = "Import complete."
        '
        'frmImportDataWizard
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(742, 495)
        Me.Controls.Add(Me.wWizard)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmImportDataWizard"
        Me.ShowIcon = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Import Data"
        Me.wpIntroduction.ResumeLayout(False)
        Me.wpIntroduction.PerformLayout()
        Me.wpSelectFile.ResumeLayout(False)
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        Me.wpMapColumns.ResumeLayout(False)
        Me.wpImport.ResumeLayout(False)
        Me.wpFinish.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents wWizard As Existco.Controls.Wizard.Wizard
    Friend WithEvents wpIntroduction As Existco.Controls.Wizard.WizardPage
    Friend WithEvents wpSelectFile As Existco.Controls.Wizard.WizardPage
    Friend WithEvents wpMapColumns As Existco.Controls.Wizard.WizardPage
    Friend WithEvents wpImport As Existco.Controls.Wizard.WizardPage
    Friend WithEvents wpFinish As Existco.Controls.Wizard.WizardPage
    Friend WithEvents cbDoNotShow As System.Windows.Forms.CheckBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents butImportFileBrowse As System.Windows.Forms.Button
    Friend WithEvents txtImportFile As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents cmMapper As BrateRo.ColumnMapper
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents lblFinishStatus As System.Windows.Forms.Label
    Friend WithEvents bwImport As System.ComponentModel.BackgroundWorker
End Class
