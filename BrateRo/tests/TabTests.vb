Imports System.Data.SqlClient
Imports System.Net
Imports System.Net.Sockets

Public Class TabTests

    ''' <summary>
    ''' Returns the first column of the first row, which is used to read counts and single values
    ''' straight from the table.
    ''' </summary>
    Private Shared Function Scalar(scConnection As SqlConnection, strSql As String) As Object
        Using scCommand As New SqlCommand(strSql, scConnection)
            Return scCommand.ExecuteScalar()
        End Using
    End Function

    <Fact>
    Public Sub ProductsTabSavesRowsAddedEditedAndDeletedInItsGrid()
        Using scConnection = TestDatabase.Open(), f As New frmProducts()
            Dim pLoaded As New Products("P-0", "Loaded")
            pLoaded.Save(scConnection)
            f.Show()
            ' Removing from this bound list directly must delete the row from the table, as the
            ' checks at the end expect.
            Dim blRows = CType(f.dgvData.DataSource, ObservableBindingList(Of Products))
            Assert.Equal(pLoaded.ProductID, blRows.Single().ProductID)

            ' Add Row puts a blank row in the grid, saved once a cell of it is edited.
            ' Mono names generated columns by DisplayName, so the column is found by its property.
            Dim intCode As Integer = f.dgvData.Columns.Cast(Of DataGridViewColumn).Single(Function(c) c.DataPropertyName = "ProductCode").Index
            f.btnAdd.PerformClick()
            ' The table still holds only the loaded product, so the blank row is not written when
            ' it is added.
            Assert.Equal(1, Scalar(scConnection, "SELECT COUNT(*) FROM [Products]"))
            ' Row 0 is the loaded product, so the new blank row is row 1.
            f.dgvData.Rows(1).Cells(intCode).Value = "P-1"
            blRows.RemoveAt(0)

            Assert.Equal("P-1", Scalar(scConnection, "SELECT [ProductCode] FROM [Products]"))
            Assert.Equal(1, Scalar(scConnection, "SELECT COUNT(*) FROM [Products]"))
        End Using
    End Sub

    <Fact>
    Public Sub GridIsLaidOutFromTheRowClassSettings()
        Using scConnection = TestDatabase.Open(), f As New frmIngredients()
            f.Show()
            Dim cols = f.dgvData.Columns
            ' The key and sync-flag properties get no columns. Header, width, format and fill mode
            ' follow the Ingredients class, and no column is sortable.
            Assert.False(cols.Contains("IngredientID"))
            Assert.False(cols.Contains("Synced"))
            Assert.Equal("Process Order No", cols("ProcessOrderNo").HeaderText)
            Assert.Equal(140, cols("Date").Width)
            Assert.Equal("yyyy/MM/dd HH:mm:ss", cols("Date").DefaultCellStyle.Format)
            Assert.Equal(DataGridViewAutoSizeColumnMode.Fill, cols("BatchNumber").AutoSizeMode)
            Assert.All(cols.Cast(Of DataGridViewColumn), Sub(c) Assert.Equal(DataGridViewColumnSortMode.NotSortable, c.SortMode))
        End Using
    End Sub

    <Fact>
    Public Sub ExplorerBarFollowsMenuSettingsAndOpensOneTabPerKind()
        ' Binding to port 0 picks a free port, which is then released so the main form's sync
        ' server can listen on it.
        Dim tlFree As New TcpListener(IPAddress.Loopback, 0)
        tlFree.Start()
        Settings.SyncPort = CType(tlFree.LocalEndpoint, IPEndPoint).Port
        tlFree.Stop()
        Settings.EnableVesselMenu = False
        Using scConnection = TestDatabase.Open(), fMain As New frmMain()
            fMain.Show()
            ' The setting is turned on only after the form is shown, so a disabled Vessels button
            ' shows that it is read when the bar is built.
            Settings.EnableVesselMenu = True
            Dim Button = Function(strKind As String) fMain.UltraExplorerBar1.Controls.OfType(Of Button)().Single(Function(b) b.Text = strKind)
            Dim Click = Sub(strKind As String) Button(strKind).PerformClick()
            Assert.False(Button("Vessels").Enabled)
            Assert.True(Button("Products").Enabled)
            Click("Materials")
            Click("Users")
            ' A second Materials click reuses the open tab rather than adding another.
            Click("Materials")
            Dim fMaterials = fMain.MdiChildren.OfType(Of frmMaterials)().Single()
            Assert.Single(fMain.MdiChildren.OfType(Of frmUsers)())

            fMaterials.Close()
            Click("Materials")
            ' Once its tab is closed, a click opens a new Materials form.
            Assert.NotSame(fMaterials, fMain.MdiChildren.OfType(Of frmMaterials)().Single())
            fMain.Close()
        End Using
    End Sub

End Class
