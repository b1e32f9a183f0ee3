Imports System.ComponentModel
Imports System.Data.SqlClient
Imports System.Reflection

Public Class frmExportDataWizard

    ''' <summary>
    ''' The checkbox mirrors the stored setting, so the intro page shows the right state if the user
    ''' goes Back to it after starting on the file page.
    ''' </summary>
    Private Sub frmExportDataWizard_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        cbDoNotShow.Checked = Settings.ExportWizardSkipIntro

        If Settings.ExportWizardSkipIntro Then
            wWizard.SelectedPage = wpSelectFile
        Else
            wWizard.SelectedPage = wpIntroduction
        End If
    End Sub

    Private Sub wWizard_CancelClicked(sender As Object, e As EventArgs) Handles wWizard.CancelClicked
        ' wpExport and wpFinish disable Cancel, so the worker cannot be left running.
        If MessageBox.Show(Me, "Are you sure you want to cancel the data export?", "Cancel", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Only the file page has a Back target; on any other page Back does nothing here.
    ''' </summary>
    Private Sub wWizard_BackClicked(sender As Object, e As EventArgs) Handles wWizard.BackClicked
        If wWizard.SelectedPage Is wpSelectFile Then
            wWizard.SelectedPage = wpIntroduction
        End If
    End Sub

    Private Sub wWizard_NextClicked(sender As Object, e As EventArgs) Handles wWizard.NextClicked
        If wWizard.SelectedPage Is wpIntroduction Then
            ' Settings are written only when the checkbox differs from the stored value, so
            ' passing through the intro unchanged saves nothing.
            If Settings.ExportWizardSkipIntro <> cbDoNotShow.Checked Then
                Settings.ExportWizardSkipIntro = cbDoNotShow.Checked
                Settings.SaveSettings()
            End If

            wWizard.SelectedPage = wpSelectFile

        ElseIf wWizard.SelectedPage Is wpSelectFile Then
            ' The page changes first so the export page shows before the worker starts. The path
            ' goes in as the worker argument because DoWork runs off the UI thread and must not
            ' read controls.
            wWizard.SelectedPage = wpExport
            bwExport.RunWorkerAsync(txtExportFile.Text)

        ElseIf wWizard.SelectedPage Is wpFinish Then
            Me.DialogResult = Windows.Forms.DialogResult.OK
            Me.Close()
        End If
    End Sub

    Private Sub txtExportFile_TextChanged(sender As Object, e As EventArgs) Handles txtExportFile.TextChanged
        ' An empty path keeps Next disabled; nothing else about the path is checked before the
        ' export runs.
        wpSelectFile.CanNext = (txtExportFile.Text.Length > 0)
    End Sub

    Private Sub butExportFileBrowse_Click(sender As Object, e As EventArgs) Handles butExportFileBrowse.Click
        Using dlgFile As New SaveFileDialog
            dlgFile.Title = "Select Export File"
            dlgFile.Filter = "CSV Files (*.csv)|*.csv"
            dlgFile.DefaultExt = "csv"

            If dlgFile.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                txtExportFile.Text = dlgFile.FileName
            End If
        End Using
    End Sub

    Private Sub bwExport_DoWork(sender As Object, e As DoWorkEventArgs) Handles bwExport.DoWork
        ' An exception thrown by ExportFile is caught by the BackgroundWorker and reaches
        ' RunWorkerCompleted as e.Error.
        e.Result = ExportFile(CStr(e.Argument))
    End Sub

    Private Sub bwExport_RunWorkerCompleted(sender As Object, e As RunWorkerCompletedEventArgs) Handles bwExport.RunWorkerCompleted
        ' On error the user goes back to the file page to try another path. e.Result is read only
        ' after this check, because reading it when Error is set throws.
        If e.Error IsNot Nothing Then
            MessageBox.Show(Me, "There was an error exporting the data." & vbCrLf & vbCrLf & e.Error.Message, "Export Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            wWizard.SelectedPage = wpSelectFile
            Exit Sub
        End If

        wWizard.SelectedPage = wpFinish
        lblFinishStatus.Text = "Export complete. " & CInt(e.Result) & " rows written." & vbCrLf & vbCrLf & "Press Finish to exit."
    End Sub

    ''' <summary>
    ''' Writes the unexported ingredients, grouped by day, vessel, product and material, to a CSV
    ''' file headed by ExportData's display names, then marks them exported. Returns the row count.
    ''' </summary>
    Friend Shared Function ExportFile(strFileName As String) As Integer
        Using scConnection As New SqlConnection(Settings.ConnectionString)
            scConnection.Open()
            Dim dicMaterials As Dictionary(Of String, Materials) = Materials.LoadDictionary(scConnection)
            ' Ingredients sharing a day (time dropped), vessel, product and material become one
            ' CSV row. For example, three scans of one vessel, product and material on one day
            ' with batches X, X and Y give one row whose batch field aggregates X and Y. The
            ' material is looked up with CR LF stripped to match LoadDictionary's keys, and an
            ' unknown material gets an empty description.
            Dim lstRows As List(Of ExportData) =
                (From iItem In Ingredients.LoadUnexported(scConnection)
                 Group iItem By dDay = iItem.Date.Date, iItem.VesselCode, iItem.ProductCode, iItem.MaterialCode Into gItems = Group
                 Select New ExportData(dDay, VesselCode, ProductCode, MaterialCode,
                                       If(dicMaterials.ContainsKey(MaterialCode.Replace(vbCrLf, "")), dicMaterials(MaterialCode.Replace(vbCrLf, "")).MaterialDescription, ""),
                                       StringListAggregate(gItems.Select(Function(i) i.BatchNumber).Distinct()))).ToList()

            ' Properties come back in declaration order, which is the column order.
            Dim apProperties As PropertyInfo() = GetType(ExportData).GetProperties()
            Dim sbCsv As New Text.StringBuilder
            ' Every ExportData property must carry DisplayNameAttribute, since its DisplayName is
            ' read without a Nothing check to build the header.
            sbCsv.AppendLine(String.Join(",", apProperties.Select(Function(p) CsvValue(p.GetCustomAttribute(Of DisplayNameAttribute)().DisplayName))))
            For Each edRow As ExportData In lstRows
                sbCsv.AppendLine(String.Join(",", apProperties.Select(Function(p) CsvValue(p.GetValue(edRow)))))
            Next
            ' The whole file is built in memory and written in one call, replacing any existing
            ' file. This happens before anything is marked, so a failed write leaves the
            ' ingredients unexported for the next run.
            IO.File.WriteAllText(strFileName, sbCsv.ToString())

            Ingredients.MarkAllExported(scConnection)
            ' The count is of grouped CSV rows, not of the ingredients behind them.
            Return lstRows.Count
        End Using
    End Function

    ''' <summary>
    ''' Dates are written as yyyy-MM-dd; a value holding a comma, quote or line break is quoted.
    ''' </summary>
    Private Shared Function CsvValue(objValue As Object) As String
        ' Nothing becomes an empty string. For example, the value a,"b is written as "a,""b":
        ' inner quotes are doubled and the whole value is wrapped in quotes.
        Dim strValue As String = If(TypeOf objValue Is Date, CDate(objValue).ToString("yyyy-MM-dd"), CStr(If(objValue, "")))
        If strValue.IndexOfAny({","c, """"c, ControlChars.Cr, ControlChars.Lf}) >= 0 Then
            Return """" & strValue.Replace("""", """""") & """"
        End If
        Return strValue
    End Function

End Class
