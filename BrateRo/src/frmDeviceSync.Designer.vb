<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDeviceSync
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmDeviceSync))
        Me.wWizard = New Existco.Controls.Wizard.Wizard()
        Me.wpIntroduction = New Existco.Controls.Wizard.WizardPage()
        Me.cbDoNotShow = New System.Windows.Forms.CheckBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.wpSelectDatabase = New Existco.Controls.Wizard.WizardPage()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.butDatabaseFileBrowse = New System.Windows.Forms.Button()
        Me.txtDatabaseFile = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.wpSync = New Existco.Controls.Wizard.WizardPage()
        Me.TableLayoutPanel2 = New System.Windows.Forms.TableLayoutPanel()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.pbSyncProgress = New System.Windows.Forms.ProgressBar()
        Me.lblSyncStatus = New System.Windows.Forms.Label()
        Me.wpFinish = New Existco.Controls.Wizard.WizardPage()
        Me.lblFinishStatus = New System.Windows.Forms.Label()
        Me.bwPerformSync = New System.ComponentModel.BackgroundWorker()
        Me.wpIntroduction.SuspendLayout()
        Me.wpSelectDatabase.SuspendLayout()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.wpSync.SuspendLayout()
        Me.TableLayoutPanel2.SuspendLayout()
        Me.wpFinish.SuspendLayout()
        Me.SuspendLayout()
        '
        'wWizard
        '
        Me.wWizard.Dock = System.Windows.Forms.DockStyle.Fill
        Me.wWizard.Location = New System.Drawing.Point(0, 0)
        Me.wWizard.Name = "wWizard"
        Me.wWizard.Pages.AddRange(New Existco.Controls.Wizard.WizardPage() {Me.wpIntroduction, Me.wpSelectDatabase, Me.wpSync, Me.wpFinish})
        Me.wWizard.SelectedPage = Me.wpFinish
        Me.wWizard.Size = New System.Drawing.Size(742, 495)
        Me.wWizard.TabIndex = 0
        '
        'wpIntroduction
        '
        Me.wpIntroduction.CanBack = False
        Me.wpIntroduction.Controls.Add(Me.cbDoNotShow)
        Me.wpIntroduction.Controls.Add(Me.Label1)
        Me.wpIntroduction.Dock = System.Windows.Forms.DockStyle.Fill
        Me.wpIntroduction.Location = New System.Drawing.Point(242, 68)
        Me.wpIntroduction.Name = "wpIntroduction"
        Me.wpIntroduction.Size = New System.Drawing.Size(215, 185)
        Me.wpIntroduction.TabIndex = 2
        Me.wpIntroduction.Text = "Introduction"
        '
        'cbDoNotShow
        '
        Me.cbDoNotShow.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cbDoNotShow.AutoSize = True
        Me.cbDoNotShow.Location = New System.Drawing.Point(3, 168)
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
        Me.Label1.Size = New System.Drawing.Size(215, 165)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = resources.GetString("Label1.Text")
        '
        'wpSelectDatabase
        '
        Me.wpSelectDatabase.CanNext = False
        Me.wpSelectDatabase.Controls.Add(Me.TableLayoutPanel1)
        Me.wpSelectDatabase.Dock = System.Windows.Forms.DockStyle.Fill
        Me.wpSelectDatabase.Location = New System.Drawing.Point(242, 68)
        Me.wpSelectDatabase.Name = "wpSelectDatabase"
        Me.wpSelectDatabase.Size = New System.Drawing.Size(488, 374)
        Me.wpSelectDatabase.TabIndex = 2
        Me.wpSelectDatabase.Text = "Select Database"
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.ColumnCount = 3
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel1.Controls.Add(Me.butDatabaseFileBrowse, 2, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.txtDatabaseFile, 1, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.Label3, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.Label2, 0, 0)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 3
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(488, 374)
        Me.TableLayoutPanel1.TabIndex = 4
        '
        'butDatabaseFileBrowse
        '
        Me.butDatabaseFileBrowse.Location = New System.Drawing.Point(410, 175)
        Me.butDatabaseFileBrowse.Name = "butDatabaseFileBrowse"
        Me.butDatabaseFileBrowse.Size = New System.Drawing.Size(75, 23)
        Me.butDatabaseFileBrowse.TabIndex = 3
        Me.butDatabaseFileBrowse.Text = "&Browse..."
        Me.butDatabaseFileBrowse.UseVisualStyleBackColor = True
        '
        'txtDatabaseFile
        '
        Me.txtDatabaseFile.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtDatabaseFile.Location = New System.Drawing.Point(80, 175)
        Me.txtDatabaseFile.Name = "txtDatabaseFile"
        Me.txtDatabaseFile.Size = New System.Drawing.Size(324, 20)
        Me.txtDatabaseFile.TabIndex = 2
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(3, 178)
        Me.Label3.Margin = New System.Windows.Forms.Padding(3, 6, 3, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(71, 13)
        Me.Label3.TabIndex = 1
        Me.Label3.Text = "Exported File:"
        '
        'Label2
        '
        Me.TableLayoutPanel1.SetColumnSpan(Me.Label2, 3)
        Me.Label2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label2.Location = New System.Drawing.Point(3, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(482, 172)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "Please select the export file you copied from the mobile device." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Once you have the file selec" & _
    "ted, click Next to begin the sync process."
        '
        'wpSync
        '
        Me.wpSync.CanBack = False
        Me.wpSync.CanCancel = False
        Me.wpSync.CanNext = False
        Me.wpSync.Controls.Add(Me.TableLayoutPanel2)
        Me.wpSync.Dock = System.Windows.Forms.DockStyle.Fill
        Me.wpSync.Location = New System.Drawing.Point(242, 68)
        Me.wpSync.Name = "wpSync"
        Me.wpSync.Size = New System.Drawing.Size(488, 374)
        Me.wpSync.TabIndex = 2
        Me.wpSync.Text = "Sync Progress"
        '
        'TableLayoutPanel2
        '
        Me.TableLayoutPanel2.ColumnCount = 1
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel2.Controls.Add(Me.Label4, 0, 1)
        Me.TableLayoutPanel2.Controls.Add(Me.pbSyncProgress, 0, 3)
        Me.TableLayoutPanel2.Controls.Add(Me.lblSyncStatus, 0, 5)
        Me.TableLayoutPanel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel2.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel2.Name = "TableLayoutPanel2"
        Me.TableLayoutPanel2.RowCount = 7
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel2.Size = New System.Drawing.Size(488, 374)
        Me.TableLayoutPanel2.TabIndex = 1
        '
        'Label4
        '
        Me.Label4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label4.Location = New System.Drawing.Point(3, 132)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(482, 20)
        Me.Label4.TabIndex = 0
        Me.Label4.Text = "Please wait, syncing databases..."
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'pbSyncProgress
        '
        Me.pbSyncProgress.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pbSyncProgress.Location = New System.Drawing.Point(3, 175)
        Me.pbSyncProgress.Name = "pbSyncProgress"
        Me.pbSyncProgress.Size = New System.Drawing.Size(482, 23)
        Me.pbSyncProgress.TabIndex = 1
        '
        'lblSyncStatus
        '
        Me.lblSyncStatus.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblSyncStatus.Location = New System.Drawing.Point(3, 221)
        Me.lblSyncStatus.Name = "lblSyncStatus"
        Me.lblSyncStatus.Size = New System.Drawing.Size(482, 20)
        Me.lblSyncStatus.TabIndex = 2
        Me.lblSyncStatus.Text = "Preparing..."
        Me.lblSyncStatus.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'wpFinish
        '
        Me.wpFinish.CanBack = False
        Me.wpFinish.CanCancel = False
        Me.wpFinish.Controls.Add(Me.lblFinishStatus)
        Me.wpFinish.Dock = System.Windows.Forms.DockStyle.Fill
        Me.wpFinish.Location = New System.Drawing.Point(242, 68)
        Me.wpFinish.Name = "wpFinish"
        Me.wpFinish.Size = New System.Drawing.Size(488, 374)
        Me.wpFinish.TabIndex = 2
        Me.wpFinish.Text = "Finish"
        Me.wpFinish.TextNext = "&Finish"
        '
        'lblFinishStatus
        '
        Me.lblFinishStatus.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblFinishStatus.Location = New System.Drawing.Point(0, 0)
        Me.lblFinishStatus.Name = "lblFinishStatus"
        Me.lblFinishStatus.Size = New System.Drawing.Size(488, 374)
        Me.lblFinishStatus.TabIndex = 0
        Me.lblFinishStatus.Text = "Sync complete." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "To finalize the syn" & _
    "c process, you must now copy the file you exported from the mobile app BACK onto" & _
    " the device, and re-import it." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Press Finish below to exit the wizard."
        '
        'bwPerformSync
        '
        Me.bwPerformSync.WorkerReportsProgress = True
        '
        'frmDeviceSync
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(742, 495)
        Me.Controls.Add(Me.wWizard)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmDeviceSync"
        Me.ShowIcon = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Device Sync"
        Me.wpIntroduction.ResumeLayout(False)
        Me.wpIntroduction.PerformLayout()
        Me.wpSelectDatabase.ResumeLayout(False)
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        Me.wpSync.ResumeLayout(False)
        Me.TableLayoutPanel2.ResumeLayout(False)
        Me.wpFinish.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents wWizard As Existco.Controls.Wizard.Wizard
    Friend WithEvents wpIntroduction As Existco.Controls.Wizard.WizardPage
    Friend WithEvents wpSelectDatabase As Existco.Controls.Wizard.WizardPage
    Friend WithEvents wpSync As Existco.Controls.Wizard.WizardPage
    Friend WithEvents wpFinish As Existco.Controls.Wizard.WizardPage
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents butDatabaseFileBrowse As System.Windows.Forms.Button
    Friend WithEvents txtDatabaseFile As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents TableLayoutPanel2 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents pbSyncProgress As System.Windows.Forms.ProgressBar
    Friend WithEvents lblSyncStatus As System.Windows.Forms.Label
    Friend WithEvents lblFinishStatus As System.Windows.Forms.Label
    Friend WithEvents bwPerformSync As System.ComponentModel.BackgroundWorker
    Friend WithEvents cbDoNotShow As System.Windows.Forms.CheckBox
End Class
