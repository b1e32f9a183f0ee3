Imports System.ComponentModel
Imports System.Data.SqlClient

''' <summary>
''' What the five tabs share: a grid filled from a LoadAll function through an
''' ObservableBindingList and laid out with DataGridViewSettingsAttribute. Each row added, edited
''' or deleted in the grid is saved at once through the row's own Save or Delete.
''' </summary>
Friend Class GridTab(Of T As {Class, New})

    Private ReadOnly m_fLoadAll As Func(Of SqlConnection, IEnumerable(Of T))
    Private ReadOnly m_fNewRow As Func(Of T)
    Private WithEvents m_blData As ObservableBindingList(Of T)
    Private m_tGridNew As Object

    ''' <summary>
    ''' fNewRow builds the grid's new rows; without it they come from T's parameterless
    ''' constructor.
    ''' </summary>
    Public Sub New(ByVal fLoadAll As Func(Of SqlConnection, IEnumerable(Of T)), Optional ByVal fNewRow As Func(Of T) = Nothing)
        m_fLoadAll = fLoadAll
        m_fNewRow = fNewRow
    End Sub

    Public ReadOnly Property Data As ObservableBindingList(Of T)
        Get
            Return m_blData
        End Get
    End Property

    ''' <summary>
    ''' The rows are read before the grid is touched, so a failed load leaves the grid as it was.
    ''' </summary>
    Public Sub Populate(ByVal dgvGrid As DataGridView)
        Try
            Dim blData As New ObservableBindingList(Of T)
            blData.EnableEvents = False
            Using scConnection As New SqlConnection(Settings.ConnectionString)
                scConnection.Open()
                For Each tRow As T In m_fLoadAll(scConnection)
                    blData.Add(tRow)
                Next
            End Using
            blData.EnableEvents = True

            m_blData = blData
            dgvGrid.DataSource = m_blData
            DataGridViewSettingsAttribute.Apply(Of T)(dgvGrid)
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error")
        End Try
    End Sub

    Private Sub m_blData_AddingNew(ByVal sender As Object, ByVal e As AddingNewEventArgs) Handles m_blData.AddingNew
        m_tGridNew = If(m_fNewRow IsNot Nothing, m_fNewRow(), New T())
        e.NewObject = m_tGridNew
    End Sub

    ''' <summary>
    ''' The blank row that the Add Row button puts in the list through AddNew is not saved until a
    ''' cell of it is edited (its first Save inserts it), so a row left blank never reaches the
    ''' database. Rows added to the list any other way are saved at once.
    ''' </summary>
    Private Sub m_blData_RowAdded(ByVal sender As Object, ByVal e As ObservableBindingList(Of T).RowEventArgs(Of T)) Handles m_blData.RowAdded
        If e.Row IsNot m_tGridNew Then
            Store(e.Row, False)
        End If
    End Sub

    Private Sub m_blData_RowUpdated(ByVal sender As Object, ByVal e As ObservableBindingList(Of T).RowEventArgs(Of T)) Handles m_blData.RowUpdated
        Store(e.Row, False)
    End Sub

    Private Sub m_blData_RowDeleting(ByVal sender As Object, ByVal e As ObservableBindingList(Of T).RowEventArgs(Of T)) Handles m_blData.RowDeleting
        Store(e.Row, True)
    End Sub

    ''' <summary>
    ''' The row classes share no interface, so Save and Delete are called late-bound (Option
    ''' Strict is Off).
    ''' </summary>
    Private Sub Store(ByVal oRow As Object, ByVal blnDelete As Boolean)
        Try
            Using scConnection As New SqlConnection(Settings.ConnectionString)
                scConnection.Open()
                If blnDelete Then
                    oRow.Delete(scConnection)
                Else
                    oRow.Save(scConnection)
                End If
            End Using
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error")
        End Try
    End Sub

End Class
