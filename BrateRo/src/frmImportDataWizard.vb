Imports System.ComponentModel
Imports System.Data.SqlClient
Imports Microsoft.VisualBasic.FileIO

Public Class frmImportDataWizard

    ''' <summary>
    ''' These four exact names are the only targets the mapper offers. ColumnMatchesChanged and
    ''' ImportFile look them up by these same strings.
    ''' </summary>
    Private Sub frmImportDataWizard_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        cbDoNotShow.Checked = Settings.ImportWizardSkipIntro
        cmMapper.DestColumns = New List(Of String) From {"ProductCode", "ProductDescription", "MaterialCode", "MaterialDescription"}

        If Settings.ImportWizardSkipIntro Then
            wWizard.SelectedPage = wpSelectFile
        Else
            wWizard.SelectedPage = wpIntroduction
        End If
    End Sub

    Private Sub wWizard_CancelClicked(sender As Object, e As EventArgs) Handles wWizard.CancelClicked
        ' wpImport and wpFinish disable Cancel, so the worker cannot be left running.
        If MessageBox.Show(Me, "Are you sure you want to cancel the data import?", "Cancel", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
            Me.Close()
        End If
    End Sub

    Private Sub wWizard_BackClicked(sender As Object, e As EventArgs) Handles wWizard.BackClicked
        ' Back steps one page at a time through the three input pages; the import and finish pages
        ' have no Back target.
        If wWizard.SelectedPage Is wpSelectFile Then
            wWizard.SelectedPage = wpIntroduction
        ElseIf wWizard.SelectedPage Is wpMapColumns Then
            wWizard.SelectedPage = wpSelectFile
        End If
    End Sub

    Private Sub wWizard_NextClicked(sender As Object, e As EventArgs) Handles wWizard.NextClicked
        If wWizard.SelectedPage Is wpIntroduction Then
            If Settings.ImportWizardSkipIntro <> cbDoNotShow.Checked Then
                Settings.ImportWizardSkipIntro = cbDoNotShow.Checked
                Settings.SaveSettings()
            End If

            wWizard.SelectedPage = wpSelectFile

        ElseIf wWizard.SelectedPage Is wpSelectFile Then
            ' The first row holds the column names offered on the mapping page.
            Try
                ' Only the header row is read here, and the parser is closed at once. ImportFile
                ' reopens the file and reads the header again to turn the mapped names into field
                ' indexes, so the file must keep the same header between the two reads.
                Using tfpReader As TextFieldParser = OpenCsv(txtImportFile.Text)
                    cmMapper.SourceColumns = New List(Of String)(tfpReader.ReadFields())
                End Using
            Catch ex As Exception
                MessageBox.Show(Me, "The file could not be read." & vbCrLf & vbCrLf & ex.Message, "Import Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                ' Exit Sub leaves the wizard on the file page when the header cannot be read.
                Exit Sub
            End Try

            wWizard.SelectedPage = wpMapColumns

        ElseIf wWizard.SelectedPage Is wpMapColumns Then
            wWizard.SelectedPage = wpImport
            ' The page changes before the worker starts, as in the export wizard. RunWorkerAsync
            ' takes one argument, so the path and the mappings are packed into an array that
            ' bwImport_DoWork unpacks in the same order.
            bwImport.RunWorkerAsync(New Object() {txtImportFile.Text, cmMapper.GetMappings()})

        ElseIf wWizard.SelectedPage Is wpFinish Then
            Me.DialogResult = Windows.Forms.DialogResult.OK
            Me.Close()
        End If
    End Sub

    Private Sub txtImportFile_TextChanged(sender As Object, e As EventArgs) Handles txtImportFile.TextChanged
        wpSelectFile.CanNext = (txtImportFile.Text.Length > 0)
    End Sub

    Private Sub butImportFileBrowse_Click(sender As Object, e As EventArgs) Handles butImportFileBrowse.Click
        Using dlgFile As New OpenFileDialog
            dlgFile.Title = "Select Import File"
            dlgFile.Filter = "CSV Files (*.csv)|*.csv|All Files (*.*)|*.*"

            If dlgFile.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                txtImportFile.Text = dlgFile.FileName
            End If
        End Using
    End Sub

    Private Sub cmMapper_ColumnMatchesChanged(sender As Object, e As ColumnMapper.ColumnMatchesChangedEventArgs) Handles cmMapper.ColumnMatchesChanged
        ' Both codes must be mapped; the descriptions are optional.
        Dim lstDest As List(Of String) = cmMapper.GetMappings().Select(Function(lme) lme.DestColumn).ToList()
        ' The check is recomputed from the full mapping list on every change, so unmapping either
        ' code disables Next again.
        wpMapColumns.CanNext = lstDest.Contains("ProductCode") AndAlso lstDest.Contains("MaterialCode")
    End Sub

    Private Sub bwImport_DoWork(sender As Object, e As DoWorkEventArgs) Handles bwImport.DoWork
        Dim objArgs As Object() = DirectCast(e.Argument, Object())
        ' Index 0 is the path and index 1 the mapping array, matching the array built in
        ' wWizard_NextClicked; another order would fail these casts.
        e.Result = ImportFile(CStr(objArgs(0)), DirectCast(objArgs(1), ColumnMapper.MappingEntry()))
    End Sub

    Private Sub bwImport_RunWorkerCompleted(sender As Object, e As RunWorkerCompletedEventArgs) Handles bwImport.RunWorkerCompleted
        ' On error the wizard returns to the file page, and e.Result is not read.
        If e.Error IsNot Nothing Then
            MessageBox.Show(Me, "There was an error importing the file." & vbCrLf & vbCrLf & e.Error.Message, "Import Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            wWizard.SelectedPage = wpSelectFile
            Exit Sub
        End If

        ' e.Result arrives as Object and is converted back to the three-count tuple that
        ' ImportFile returned.
        Dim tCounts As (Products As Integer, Materials As Integer, Links As Integer) = e.Result
        wWizard.SelectedPage = wpFinish
        lblFinishStatus.Text = "Import complete. " & tCounts.Products & " products, " & tCounts.Materials & " materials and " & tCounts.Links & " links added." & vbCrLf & vbCrLf & "Press Finish to exit."
    End Sub

    ''' <summary>
    ''' The caller owns the returned parser and must dispose it. Quoted fields are honoured, so a
    ''' comma inside quotes stays in one field.
    ''' </summary>
    Private Shared Function OpenCsv(strFileName As String) As TextFieldParser
        Dim tfpReader As New TextFieldParser(strFileName)
        tfpReader.TextFieldType = FieldType.Delimited
        tfpReader.SetDelimiters(",")
        tfpReader.HasFieldsEnclosedInQuotes = True
        Return tfpReader
    End Function

    ''' <summary>
    ''' Reads the CSV with the given source-to-destination mappings, updates or adds the products
    ''' and materials by code (CR LF removed) in one transaction, then makes the product-material
    ''' links match the file. Returns how many products, materials and links were added.
    ''' </summary>
    Friend Shared Function ImportFile(strFileName As String, aMappings As ColumnMapper.MappingEntry()) As (Products As Integer, Materials As Integer, Links As Integer)
        ' All three counts start at zero. blLinks gets one entry for every row naming both a
        ' product and a material, repeats included, and is handed to Sync at the end.
        Dim tCounts As (Products As Integer, Materials As Integer, Links As Integer)
        Dim blLinks As New BindingList(Of ProductMaterials)

        Using scConnection As New SqlConnection(Settings.ConnectionString)
            scConnection.Open()
            ' These dictionaries are keyed by code with CR LF stripped, so a file code matches a
            ' stored row whose code ends in CR LF.
            Dim dicProducts As Dictionary(Of String, Products) = Products.LoadDictionary(scConnection)
            Dim dicMaterials As Dictionary(Of String, Materials) = Materials.LoadDictionary(scConnection)
            ' Pairs already linked or already seen in the file are not counted as added.
            Dim hsLinks As New HashSet(Of (String, String))(ProductMaterials.LoadDictionary(scConnection).Keys)

            Using tfpReader As TextFieldParser = OpenCsv(strFileName)
                ' The header is read again to map each source name to its index. A source name
                ' absent from the header gets index -1, and ToDictionary throws if two mappings
                ' name the same destination.
                Dim lstHeader As New List(Of String)(tfpReader.ReadFields())
                ' Destination column name -> field index in each row.
                Dim dicIndex As Dictionary(Of String, Integer) = aMappings.ToDictionary(Function(lme) lme.DestColumn, Function(lme) lstHeader.IndexOf(lme.SourceColumn))
                ' GetField returns Nothing when the destination is unmapped, when its index is -1,
                ' or when the row is too short for the index. A short row therefore reads as
                ' missing values instead of throwing.
                Dim GetField = Function(astrFields As String(), strDest As String) As String
                                   If dicIndex.ContainsKey(strDest) AndAlso dicIndex(strDest) >= 0 AndAlso dicIndex(strDest) < astrFields.Length Then Return astrFields(dicIndex(strDest))
                                   Return Nothing
                               End Function

                While Not tfpReader.EndOfData
                    Dim astrFields As String() = tfpReader.ReadFields()
                    ' A missing code becomes empty, so that side of the row is skipped.
                    ' Descriptions stay Nothing when unmapped, which below means "keep the stored
                    ' description", not "clear it".
                    Dim strProductCode As String = If(GetField(astrFields, "ProductCode"), "").Replace(vbCrLf, "")
                    Dim strMaterialCode As String = If(GetField(astrFields, "MaterialCode"), "").Replace(vbCrLf, "")
                    Dim strProductDescription As String = GetField(astrFields, "ProductDescription")
                    Dim strMaterialDescription As String = GetField(astrFields, "MaterialDescription")
                    Dim pProduct As Products = Nothing
                    Dim mMaterial As Materials = Nothing

                    ' Example: a row with new code P7 creates and counts a product. A later row
                    ' with P7 finds it and, if a description is mapped, overwrites it, so the last
                    ' row's description wins.
                    If strProductCode.Length > 0 Then
                        If Not dicProducts.TryGetValue(strProductCode, pProduct) Then
                            pProduct = New Products(strProductCode, If(strProductDescription, ""))
                            dicProducts.Add(strProductCode, pProduct)
                            tCounts.Products += 1
                        ElseIf strProductDescription IsNot Nothing Then
                            pProduct.ProductDescription = strProductDescription
                        End If
                    End If

                    If strMaterialCode.Length > 0 Then
                        If Not dicMaterials.TryGetValue(strMaterialCode, mMaterial) Then
                            mMaterial = New Materials(strMaterialCode, If(strMaterialDescription, ""))
                            dicMaterials.Add(strMaterialCode, mMaterial)
                            tCounts.Materials += 1
                        ElseIf strMaterialDescription IsNot Nothing Then
                            mMaterial.MaterialDescription = strMaterialDescription
                        End If
                    End If

                    ' A link needs both sides, but a row with only one code still adds or updates
                    ' that product or material.
                    If pProduct IsNot Nothing AndAlso mMaterial IsNot Nothing Then
                        ' Stored codes are used so the pairs match ProductMaterials.LoadDictionary.
                        Dim tKey As (String, String) = (pProduct.ProductCode, mMaterial.MaterialCode)
                        ' HashSet.Add returns False for a pair already stored or already seen in
                        ' this file, so only the first sighting is counted. The link still goes
                        ' into blLinks every time.
                        If hsLinks.Add(tKey) Then tCounts.Links += 1
                        blLinks.Add(New ProductMaterials(pProduct.ProductID, mMaterial.MaterialID, tKey.Item1, tKey.Item2))
                    End If
                End While
            End Using

            ' If either SaveAll throws, disposing the uncommitted transaction rolls both back. The
            ' exception then reaches bwImport_RunWorkerCompleted as e.Error.
            Using stTransaction As SqlTransaction = scConnection.BeginTransaction()
                ' Every product in the dictionary is passed, including ones loaded from the server
                ' that the file never mentioned.
                Products.SaveAll(scConnection, stTransaction, New BindingList(Of Products)(dicProducts.Values.ToList()))
                Materials.SaveAll(scConnection, stTransaction, New BindingList(Of Materials)(dicMaterials.Values.ToList()))
                stTransaction.Commit()
            End Using

            ' Sync runs after the commit and outside the transaction. Per the tests, it makes the
            ' stored links equal the incoming pairs, so links missing from this file are removed.
            ProductMaterials.Sync(scConnection, blLinks)
        End Using

        ' Only additions are counted; updated descriptions and removed links do not appear in the
        ' totals.
        Return tCounts
    End Function

End Class
