' Runs a wizard that syncs a mobile database file with the server database, moving through an
' optional introduction page, a file selection page, a progress page and a finish page. Pressing
' Next on the file page shows the progress page and hands the file path to a background worker.
' The worker downloads scans, clears them and then uploads data, reporting each step as a
' SyncStatus. Progress events update the label and bar on the UI thread. When the worker ends, the
' wizard either returns to the file page with the error or shows the scan count on the finish
' page.
Imports System.Data.SqlClient

Public Class frmDeviceSync

    Private Sub frmDeviceSync_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' The checkbox starts from the saved setting so that Next on the introduction page can
        ' tell whether the user changed it.
        cbDoNotShow.Checked = Settings.SyncWizardSkipIntro

        If Settings.SyncWizardSkipIntro Then
            wWizard.SelectedPage = wpSelectDatabase
        Else
            wWizard.SelectedPage = wpIntroduction
        End If
    End Sub

    Private Sub wWizard_CancelClicked(sender As Object, e As EventArgs) Handles wWizard.CancelClicked
        If MessageBox.Show(Me, "Are you sure you want to cancel device sync?", "Cancel", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
            Me.Close()
        End If
    End Sub

    Private Sub wWizard_BackClicked(sender As Object, e As EventArgs) Handles wWizard.BackClicked
        ' Only the file page has a back target here; on any other page this handler leaves the
        ' page unchanged.
        If wWizard.SelectedPage Is wpSelectDatabase Then
            wWizard.SelectedPage = wpIntroduction
        End If
    End Sub

    Private Sub wWizard_NextClicked(sender As Object, e As EventArgs) Handles wWizard.NextClicked
        If wWizard.SelectedPage Is wpIntroduction Then
            ' On introduction page, go to select database page
            If Settings.SyncWizardSkipIntro <> cbDoNotShow.Checked Then
                ' Settings are written only when the checkbox differs from the stored value, so an
                ' unchanged choice causes no save.
                Settings.SyncWizardSkipIntro = cbDoNotShow.Checked
                Settings.SaveSettings()
            End If

            wWizard.SelectedPage = wpSelectDatabase

        ElseIf wWizard.SelectedPage Is wpSelectDatabase Then

            ' On Select database page, go to Sync Progress page and start the background worker
            wWizard.SelectedPage = wpSync
            ' The path is passed as the worker argument so that DoWork never reads the text box
            ' from the worker thread.
            bwPerformSync.RunWorkerAsync(txtDatabaseFile.Text)

        ElseIf wWizard.SelectedPage Is wpFinish Then

            ' On finish page, close dialog
            Me.DialogResult = Windows.Forms.DialogResult.OK
            Me.Close()

        End If
    End Sub

    Private Sub txtDatabaseFile_TextChanged(sender As Object, e As EventArgs) Handles txtDatabaseFile.TextChanged
        ' Next is enabled for any non-empty path. The file is not checked here, so a bad path only
        ' shows up as an error from the worker.
        wpSelectDatabase.CanNext = (txtDatabaseFile.Text.Length > 0)
    End Sub

    Private Sub butDatabaseFileBrowse_Click(sender As Object, e As EventArgs) Handles butDatabaseFileBrowse.Click
        Using dlgFile As New OpenFileDialog
            dlgFile.Title = "Select Mobile Database"
            dlgFile.Filter = "Mobile Database|*.sqlite;*.db3|All Files (*.*)|*.*"

            If dlgFile.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                txtDatabaseFile.Text = dlgFile.FileName
            End If
        End Using
    End Sub

    Private Sub bwPerformSync_DoWork(sender As Object, e As System.ComponentModel.DoWorkEventArgs) Handles bwPerformSync.DoWork
        ' This runs on the worker thread. Status reaches the form only through ReportProgress.
        Dim strDBFilename As String = CStr(e.Argument)
        ' Open mobile database...
        Dim intCount As Integer

        Using mdb As New MobileDatabase(strDBFilename)

            ' Open server database...
            Using conn As New SqlConnection(Settings.ConnectionString)
                conn.Open()

                ' 1. Download scans
                bwPerformSync.ReportProgress(0, New SyncStatus("Importing scans...", 0, 3))
                ' The count returned by DownloadScans becomes the result shown on the finish page.
                intCount = mdb.DownloadScans(conn)

                ' 2. Clear scans
                bwPerformSync.ReportProgress(0, New SyncStatus("Marking scans as imported...", 1, 3))
                ' Clearing comes after the download, so scans are cleared only once they have been
                ' read into the server.
                mdb.ClearScans()

                ' 3. Upload new changes
                bwPerformSync.ReportProgress(0, New SyncStatus("Uploading new data...", 2, 3))
                mdb.UploadData(conn)

                ' Step 3 of 3 fills the progress bar completely.
                bwPerformSync.ReportProgress(0, New SyncStatus("Complete", 3, 3))

                conn.Close()
            End Using
        End Using

        ' If any step throws, both Using blocks dispose their objects and this line is skipped.
        ' RunWorkerCompleted then receives the exception in e.Error.
        e.Result = intCount
    End Sub

    ''' <summary>
    ''' Each instance is a fixed snapshot passed as UserState. The percentage argument is always 0,
    ''' so the bar is driven by Progress and ProgressMax instead.
    ''' </summary>
    Private Class SyncStatus
        Public Sub New(strStatus As String, intProgress As Integer, intProgressMax As Integer)
            _Status = strStatus
            _Progress = intProgress
            _ProgressMax = intProgressMax
        End Sub

        Private _Status As String
        Public ReadOnly Property Status() As String
            Get
                Return _Status
            End Get
        End Property

        Private _Progress As Integer
        Public ReadOnly Property Progress() As Integer
            Get
                Return _Progress
            End Get
        End Property

        Private _ProgressMax As Integer
        Public ReadOnly Property ProgressMax() As Integer
            Get
                Return _ProgressMax
            End Get
        End Property
    End Class

    Private Sub bwPerformSync_ProgressChanged(sender As Object, e As System.ComponentModel.ProgressChangedEventArgs) Handles bwPerformSync.ProgressChanged
        Dim objStatus As SyncStatus = DirectCast(e.UserState, SyncStatus)

        ' Update status...
        lblSyncStatus.Text = objStatus.Status

        ' Update progress...
        If objStatus.ProgressMax > 0 Then
            ' Maximum is set before Value, so a step such as 2 of 3 never puts Value above the
            ' current Maximum.
            pbSyncProgress.Maximum = objStatus.ProgressMax
            pbSyncProgress.Value = objStatus.Progress

            pbSyncProgress.Visible = True
        Else
            ' A ProgressMax of zero or less hides the bar and leaves only the status text.
            pbSyncProgress.Visible = False
        End If
    End Sub

    Private Sub bwPerformSync_RunWorkerCompleted(sender As Object, e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bwPerformSync.RunWorkerCompleted
        ' After an error the wizard goes back to the file page, so the user can pick another file
        ' and press Next to run the worker again.
        If e.Error IsNot Nothing Then
            MessageBox.Show(Me, "There was an error syncing the mobile database." & vbCrLf & vbCrLf & e.Error.Message, "Sync Error", MessageBoxButtons.OK, MessageBoxIcon.Error)

            ' Return to select database page...
            wWizard.SelectedPage = wpSelectDatabase
            Exit Sub
        End If

        ' Result is read only after the error check, because reading it when the worker failed
        ' would raise that error again.
        Dim intScans As Integer = CInt(e.Result)

        ' Move to finish page...
        wWizard.SelectedPage = wpFinish
        lblFinishStatus.Text = "Sync complete. " & intScans & " scans downloaded." & vbCrLf & vbCrLf & "Press Finish to exit."

    End Sub

    Private Sub lblFinishStatus_Click(sender As Object, e As EventArgs) Handles lblFinishStatus.Click

    End Sub
End Class
