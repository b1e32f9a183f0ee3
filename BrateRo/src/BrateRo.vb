' Maps rows of the Ingredients and Materials tables to bindable objects and writes changes back
' with parameterised SQL Server commands. Each class reads rows through a private reader
' constructor and tracks two private flags, new and dirty. Save and SaveAll use those flags to run
' an INSERT, an UPDATE or nothing, and clear the flags after each command succeeds. Property
' setters raise PropertyChanged and set the dirty flag only when a value really changes. Private
' factory functions build the commands with fixed parameter names that SetParams fills, so the SQL
' text, the parameter list and SetParams must stay in step. The caller supplies an already open
' connection, and the Materials commands can also join a caller's transaction.
Imports SQLite
Imports System.ComponentModel
Imports System.Data.SqlClient
Imports System.Runtime.CompilerServices

''' <summary>
''' One row of the Ingredients table, whose field values are shown in a grid through the
''' DataGridViewSettings attributes and saved through the shared and instance methods below.
''' </summary>
Public Class Ingredients
    Implements INotifyPropertyChanged

#Region " INotifyPropertyChanged Implementaion "

    ' The event which will be raised when any property within this class changes
    ' Form events tied to this event will detect those changes and update the form
    Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

    ' Used to raise the PropertyChanged event whenever a property value changes
    Private Sub RaisePropertyChanged(ByVal strPropertyName As String)

        ' Raise the event for anything registered to it
        RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(strPropertyName))

    End Sub

#End Region

#Region " Private variables "

    ''' <summary>
    ''' Fields are set directly by the reader constructor, so loading a row raises no
    ''' PropertyChanged events and leaves the object clean.
    ''' </summary>
    Private m_gIngredientID As Guid
    Private m_dDate As Date
    Private m_strVesselCode As String = String.Empty
    Private m_strProductCode As String = String.Empty
    Private m_strMaterialCode As String = String.Empty
    Private m_strBatchNumber As String = String.Empty
    Private m_strProcessOrderNo As String = String.Empty
    Private m_strStatus As String = String.Empty
    ''' <summary>
    ''' Synced is neither read by the reader constructor nor written by SetParams, so its value
    ''' lives only in memory.
    ''' </summary>
    Private m_blnSynced As Boolean

    ''' <summary>
    ''' Set only by the public constructor and cleared after a successful INSERT; Save and SaveAll
    ''' test it before the dirty flag, so a new row is always inserted, never updated.
    ''' </summary>
    Private m_blnIsNew As Boolean                         ' This class hasn't been saved before
    Private m_blnIsDirty As Boolean                       ' This class has changes which have not been saved

#End Region

#Region " Public properties "

    ''' <summary>
    ''' The key is matched by the UPDATE and DELETE WHERE clauses; changing it on a loaded object
    ''' marks nothing dirty, and a later update or delete then targets the new key value.
    ''' </summary>
    <Browsable(False), PrimaryKey>
    Public Property IngredientID() As Guid
        Get
            Return m_gIngredientID
        End Get
        Set(ByVal gIngredientID As Guid)
            m_gIngredientID = gIngredientID
        End Set
    End Property

    ''' <summary>
    ''' Each setter compares the old and new value first, so assigning the same value twice leaves
    ''' the dirty flag and the event untouched; for example, setting VesselCode to "A" when it
    ''' already holds "A" does nothing.
    ''' </summary>
    <DataGridViewSettings(Title:="Date", Format:="yyyy/MM/dd HH:mm:ss", Width:=140), NotNull>
    Public Property [Date]() As DateTime
        Get
            Return m_dDate
        End Get
        Set(ByVal dDate As DateTime)
            ' Object.Equals on two boxed DateTime values compares their values, so an identical
            ' timestamp counts as no change.
            If Not [Object].Equals(m_dDate, dDate) Then
                m_dDate = dDate
                m_blnIsDirty = True
                RaisePropertyChanged("Date")
            End If
        End Set
    End Property

    <DataGridViewSettings(Title:="Vessel Code", Width:=100), NotNull>
    Public Property VesselCode() As String
        Get
            Return m_strVesselCode
        End Get
        Set(ByVal strVesselCode As String)
            If Not [Object].Equals(m_strVesselCode, strVesselCode) Then
                m_strVesselCode = strVesselCode
                m_blnIsDirty = True
                RaisePropertyChanged("VesselCode")
            End If
        End Set
    End Property

    <DataGridViewSettings(Title:="MIN", Width:=100), NotNull>
    Public Property ProductCode() As String
        Get
            Return m_strProductCode
        End Get
        Set(ByVal strProductCode As String)
            If Not [Object].Equals(m_strProductCode, strProductCode) Then
                m_strProductCode = strProductCode
                m_blnIsDirty = True
                RaisePropertyChanged("ProductCode")
            End If
        End Set
    End Property

    <DataGridViewSettings(Title:="Process Order No", Width:=100), NotNull>
    Public Property ProcessOrderNo() As String
        Get
            Return m_strProcessOrderNo
        End Get
        Set(ByVal strProcessOrderNo As String)
            If Not [Object].Equals(m_strProcessOrderNo, strProcessOrderNo) Then
                m_strProcessOrderNo = strProcessOrderNo
                m_blnIsDirty = True
                RaisePropertyChanged("ProcessOrderNo")
            End If
        End Set
    End Property

    <DataGridViewSettings(Title:="Material Code", Width:=100), NotNull>
    Public Property MaterialCode() As String
        Get
            Return m_strMaterialCode
        End Get
        Set(ByVal strMaterialCode As String)
            If Not [Object].Equals(m_strMaterialCode, strMaterialCode) Then
                m_strMaterialCode = strMaterialCode
                m_blnIsDirty = True
                RaisePropertyChanged("MaterialCode")
            End If
        End Set
    End Property

    <DataGridViewSettings(Title:="Status", Width:=100), NotNull>
    Public Property Status() As String
        Get
            Return m_strStatus
        End Get
        Set(ByVal strStatus As String)
            If Not [Object].Equals(m_strStatus, strStatus) Then
                m_strStatus = strStatus
                m_blnIsDirty = True
                RaisePropertyChanged("Status")
            End If
        End Set
    End Property

    <DataGridViewSettings(Title:="Batch Numbers", AutoSizeMode:=DataGridViewAutoSizeColumnMode.Fill), NotNull>
    Public Property BatchNumber() As String
        Get
            Return m_strBatchNumber
        End Get
        Set(ByVal strBatchNumber As String)
            If Not [Object].Equals(m_strBatchNumber, strBatchNumber) Then
                m_strBatchNumber = strBatchNumber
                m_blnIsDirty = True
                RaisePropertyChanged("BatchNumber")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Unlike the other setters, this one raises PropertyChanged but does not set the dirty flag,
    ''' so toggling Synced alone never causes an UPDATE.
    ''' </summary>
    <Browsable(False), DefaultValue(False)>
    Public Property Synced() As Boolean
        Get
            Return m_blnSynced
        End Get
        Set(ByVal IsSynced As Boolean)
            If Not [Object].Equals(m_blnSynced, IsSynced) Then
                m_blnSynced = IsSynced
                RaisePropertyChanged("Synced")
            End If
        End Set
    End Property

#End Region

#Region " Constructors "

    ''' <summary>
    ''' A fresh Guid is generated here, so a new object already has the key it will be inserted
    ''' with; the dirty flag stays False, but the new flag alone is enough for Save to insert it.
    ''' </summary>
    Public Sub New()
        m_gIngredientID = Guid.NewGuid
        m_blnIsNew = True
    End Sub

    ''' <summary>
    ''' Used only by the loaders; both flags stay False, so a loaded row is written back only after
    ''' a setter marks it dirty. CStr on a DBNull column throws, so any NULL in these columns makes
    ''' the whole load fail.
    ''' </summary>
    Private Sub New(ByVal drReader As SqlDataReader)
        m_gIngredientID = CType(drReader("IngredientID"), Guid)
        m_dDate = CDate(drReader("Date"))
        m_strVesselCode = CStr(drReader("VesselCode"))
        m_strProductCode = CStr(drReader("ProductCode"))
        m_strProcessOrderNo = CStr(drReader("ProcessOrderNo"))
        m_strMaterialCode = CStr(drReader("MaterialCode"))
        m_strStatus = CStr(drReader("Status"))
        m_strBatchNumber = CStr(drReader("BatchNumber"))
    End Sub

#End Region

#Region " Protected and Private functions "

    ''' <summary>
    ''' Fills the parameters by name on a command from CreateInsert or CreateUpdate; both declare
    ''' the same eight names, so one routine serves both statements.
    ''' </summary>
    Private Sub SetParams(ByVal scCommand As SqlCommand)
        scCommand.Parameters("@IngredientID").Value = m_gIngredientID
        scCommand.Parameters("@Date").Value = m_dDate
        scCommand.Parameters("@VesselCode").Value = m_strVesselCode
        scCommand.Parameters("@ProductCode").Value = m_strProductCode
        scCommand.Parameters("@ProcessOrderNo").Value = m_strProcessOrderNo
        scCommand.Parameters("@MaterialCode").Value = m_strMaterialCode
        scCommand.Parameters("@Status").Value = m_strStatus
        scCommand.Parameters("@BatchNumber").Value = m_strBatchNumber
    End Sub

#End Region

#Region " Shared functions "

    ' Load all the data from the ingredients table into a BindingList
    Public Shared Function LoadAll(ByVal scConnection As SqlConnection) As BindingList(Of Ingredients)
        ' Rows are added in reader order, which the query sorts oldest Date first; an exception
        ' from any row ends the load and the partly filled list is not returned.
        Dim blData As New BindingList(Of Ingredients)

        Dim strSQL As String = "SELECT [IngredientID], [Date], [VesselCode], [ProductCode],[ProcessOrderNo], [MaterialCode], [Status], [BatchNumber] FROM [Ingredients] ORDER BY [Date] ASC"
        Using scCommand As New SqlCommand(strSQL, scConnection)
            Using drReader As SqlDataReader = scCommand.ExecuteReader()
                Try
                    While drReader.Read()
                        blData.Add(New Ingredients(drReader))
                    End While
                Finally
                    drReader.Close()
                End Try
            End Using
        End Using
        Return blData
    End Function

    ' Load all un-exported Ingredients
    Public Shared Function LoadUnexported(ByVal scConnection As SqlConnection) As BindingList(Of Ingredients)
        Dim blData As New BindingList(Of Ingredients)

        ' Only rows whose Exported flag is 0 are returned, still in ascending Date order.
        Dim strSQL As String = "SELECT [IngredientID], [Date], [VesselCode], [ProductCode],[ProcessOrderNo], [MaterialCode], [Status], [BatchNumber]  FROM [Ingredients] WHERE [Exported] = 0 ORDER BY [Date] ASC"
        Using scCommand As New SqlCommand(strSQL, scConnection)
            Using drReader As SqlDataReader = scCommand.ExecuteReader()
                Try
                    While drReader.Read()
                        blData.Add(New Ingredients(drReader))
                    End While
                Finally
                    drReader.Close()
                End Try
            End Using
        End Using
        Return blData
    End Function

    ' Mark all unexported Ingredients as exported
    Public Shared Sub MarkAllExported(ByVal scConnection As SqlConnection)
        ' Marks every row with Exported 0 at the time it runs, not only the rows an earlier
        ' LoadUnexported returned, so rows added between the two calls are marked as well.
        Dim strSQL As String = "UPDATE [Ingredients] SET [Exported] = 1 WHERE [Exported] = 0"
        Using scCommand As New SqlCommand(strSQL, scConnection)
            scCommand.ExecuteNonQuery()
        End Using
    End Sub

    ' Save all the Ingredients in a collection of Ingredients
    Public Shared Sub SaveAll(ByVal scConnection As SqlConnection, ByVal blData As BindingList(Of Ingredients))
        ' One INSERT and one UPDATE command are built once and reused for every item, with only
        ' the parameter values changing per row.
        Using scInsert As SqlCommand = CreateInsert(scConnection)
            Using scUpdate As SqlCommand = CreateUpdate(scConnection)
                For Each IngredientItem As Ingredients In blData
                    ' Flags are cleared only after ExecuteNonQuery returns, so if a command throws
                    ' partway through, earlier items stay marked saved while the failing item and
                    ' later items keep their flags and can be retried.
                    If (IngredientItem.m_blnIsNew) Then
                        IngredientItem.SetParams(scInsert)
                        scInsert.ExecuteNonQuery()
                        IngredientItem.m_blnIsNew = False
                        IngredientItem.m_blnIsDirty = False
                    ElseIf (IngredientItem.m_blnIsDirty) Then
                        ' Items that are neither new nor dirty fall through both branches and cost
                        ' no database call.
                        IngredientItem.SetParams(scUpdate)
                        scUpdate.ExecuteNonQuery()
                        IngredientItem.m_blnIsDirty = False
                    End If
                Next
            End Using
        End Using
    End Sub

    ' Delete all the Ingredients in a collection
    Public Shared Sub DeleteAll(ByVal scConnection As SqlConnection, ByVal blData As BindingList(Of Ingredients))
        ' Items still flagged new were never inserted, so they are skipped. Deleted items keep
        ' their flags and remain in the list.
        Using scCommand As SqlCommand = CreateDelete(scConnection)
            For Each IngredientItem As Ingredients In blData
                If Not IngredientItem.m_blnIsNew Then
                    scCommand.Parameters("@IngredientID").Value = IngredientItem.m_gIngredientID
                    scCommand.ExecuteNonQuery()
                End If
            Next
        End Using
    End Sub

#End Region

#Region " Public functions "

    ''' <summary>
    ''' Does the same as one pass of the SaveAll loop, but it builds and disposes its own command
    ''' for this object only.
    ''' </summary>
    Public Sub Save(ByVal scConnection As SqlConnection)
        If (m_blnIsNew) Then
            Using scInsert As SqlCommand = CreateInsert(scConnection)
                SetParams(scInsert)
                scInsert.ExecuteNonQuery()
            End Using
            m_blnIsNew = False       ' Remember not to save this again in the future
            m_blnIsDirty = False
        ElseIf (m_blnIsDirty) Then
            Using scUpdate As SqlCommand = CreateUpdate(scConnection)
                SetParams(scUpdate)
                scUpdate.ExecuteNonQuery()
            End Using
            m_blnIsDirty = False
        End If
    End Sub

    ''' <summary>
    ''' Runs the DELETE whatever the flags hold and leaves them unchanged; a DELETE for a key not in
    ''' the table affects no rows and does not throw.
    ''' </summary>
    Public Sub Delete(ByVal scConnection As SqlConnection)
        Using scCommand As SqlCommand = CreateDelete(scConnection)
            scCommand.Parameters("@IngredientID").Value = m_gIngredientID
            scCommand.ExecuteNonQuery()
        End Using
    End Sub

#End Region

#Region " SQL Commands "

    ''' <summary>
    ''' The parameters are declared without sizes and get their values later from SetParams; Date
    ''' uses DateTime2, which keeps the full precision of a .NET DateTime.
    ''' </summary>
    Private Shared Function CreateInsert(ByVal scConnection As SqlConnection) As SqlCommand
        Dim strSQL As String = "INSERT INTO [Ingredients] ([IngredientID], [Date], [VesselCode], [ProductCode],[ProcessOrderNo], [MaterialCode], [Status], [BatchNumber]) " & _
           "Values (@IngredientID, @Date, @VesselCode, @ProductCode, @ProcessOrderNo, @MaterialCode, @Status, @BatchNumber)"
        Dim scInsert As New SqlCommand(strSQL, scConnection)
        scInsert.Parameters.Add("@IngredientID", SqlDbType.UniqueIdentifier)
        scInsert.Parameters.Add("@Date", SqlDbType.DateTime2)
        scInsert.Parameters.Add("@VesselCode", SqlDbType.VarChar)
        scInsert.Parameters.Add("@ProductCode", SqlDbType.VarChar)
        scInsert.Parameters.Add("@ProcessOrderNo", SqlDbType.VarChar)
        scInsert.Parameters.Add("@MaterialCode", SqlDbType.VarChar)
        scInsert.Parameters.Add("@Status", SqlDbType.VarChar)
        scInsert.Parameters.Add("@BatchNumber", SqlDbType.VarChar)
        Return scInsert
    End Function

    ''' <summary>
    ''' IngredientID appears only in the WHERE clause, so an UPDATE never changes a row's key; if no
    ''' row has that key, it affects nothing.
    ''' </summary>
    Private Shared Function CreateUpdate(ByVal scConnection As SqlConnection) As SqlCommand
        Dim strSQL As String = "UPDATE [Ingredients] SET [Date] = @Date, [VesselCode] = @VesselCode, [ProductCode] = @ProductCode, [ProcessOrderNo] = @ProcessOrderNo, " & _
                              "[MaterialCode] = @MaterialCode, [Status] = @Status, [BatchNumber] = @BatchNumber WHERE [IngredientID] " & _
             " = @IngredientID"
        Dim scUpdate As New SqlCommand(strSQL, scConnection)
        scUpdate.Parameters.Add("@IngredientID", SqlDbType.UniqueIdentifier)
        scUpdate.Parameters.Add("@Date", SqlDbType.DateTime2)
        scUpdate.Parameters.Add("@VesselCode", SqlDbType.VarChar)
        scUpdate.Parameters.Add("@ProductCode", SqlDbType.VarChar)
        scUpdate.Parameters.Add("@ProcessOrderNo", SqlDbType.VarChar)
        scUpdate.Parameters.Add("@MaterialCode", SqlDbType.VarChar)
        scUpdate.Parameters.Add("@Status", SqlDbType.VarChar)
        scUpdate.Parameters.Add("@BatchNumber", SqlDbType.VarChar)
        Return scUpdate
    End Function

    ''' <summary>
    ''' Only the key parameter is needed. DeleteAll and Delete assign it directly, without
    ''' SetParams.
    ''' </summary>
    Private Shared Function CreateDelete(ByVal scConnection As SqlConnection) As SqlCommand
        Dim strSQL As String = "DELETE FROM [Ingredients] WHERE [IngredientID] = @IngredientID"
        Dim scDelete As New SqlCommand(strSQL, scConnection)
        scDelete.Parameters.Add("@IngredientID", SqlDbType.UniqueIdentifier)
        Return scDelete
    End Function

#End Region

End Class

''' <summary>
''' A row of the Materials table with the same new-or-dirty save pattern as Ingredients, plus
''' overloads that run inside a caller's SqlTransaction.
''' </summary>
Public Class Materials
    Implements INotifyPropertyChanged

#Region " INotifyPropertyChanged Implementaion "

    ' The event which will be raised when any property within this class changes
    ' Form events tied to this event will detect those changes and update the form
    Public Event PropertyChanged _
    As PropertyChangedEventHandler _
    Implements INotifyPropertyChanged.PropertyChanged

    ' Used to raise the PropertyChanged event whenever a property value changes
    Private Sub RaisePropertyChanged(<CallerMemberName> Optional _
    ByVal strPropertyName As String = Nothing)

        ' Raise the event for anything registered to it
        RaiseEvent PropertyChanged(Me, _
        New PropertyChangedEventArgs(strPropertyName))

    End Sub

#End Region

#Region " Private Variables "

    ''' <summary>
    ''' Filled directly by the constructors, so creating or loading an object raises no change
    ''' events.
    ''' </summary>
    Private m_gMaterialID As Guid
    Private m_strMaterialCode As String = String.Empty
    Private m_strMaterialDescription As String = String.Empty

    Private m_blnIsNew As Boolean                         ' This class hasn't been saved before
    Private m_blnIsDirty As Boolean                       ' This class has changes which have not been saved

#End Region

#Region " Public Properties "

    ''' <summary>
    ''' The key is used by the UPDATE and DELETE WHERE clauses; setting it does not mark the object
    ''' dirty.
    ''' </summary>
    <Browsable(False), PrimaryKey>
    Public Property MaterialID() As Guid
        Get
            Return m_gMaterialID
        End Get
        Set(ByVal gMaterialID As Guid)
            m_gMaterialID = gMaterialID
        End Set
    End Property

    <DataGridViewSettings(Title:="Code", Width:=100), NotNull>
    Public Property MaterialCode() As String
        Get
            Return m_strMaterialCode
        End Get
        Set(ByVal strMaterialCode As String)
            If Not [Object].Equals(m_strMaterialCode, strMaterialCode) Then
                m_strMaterialCode = strMaterialCode
                m_blnIsDirty = True
                RaisePropertyChanged("MaterialCode")
            End If
        End Set
    End Property

    <DataGridViewSettings(Title:="Description", AutoSizeMode:=DataGridViewAutoSizeColumnMode.Fill), NotNull>
    Public Property MaterialDescription() As String
        Get
            Return m_strMaterialDescription
        End Get
        Set(ByVal strMaterialDescription As String)
            If Not [Object].Equals(m_strMaterialDescription, strMaterialDescription) Then
                m_strMaterialDescription = strMaterialDescription
                m_blnIsDirty = True
                RaisePropertyChanged("MaterialDescription")
            End If
        End Set
    End Property

#End Region

#Region " Constructors "

    ''' <summary>
    ''' A new Guid becomes the key that the INSERT will write; only the new flag is set.
    ''' </summary>
    Public Sub New()
        m_gMaterialID = Guid.NewGuid
        m_blnIsNew = True
    End Sub

    ''' <summary>
    ''' Sets the fields directly rather than through the properties, so no events fire and the dirty
    ''' flag stays False; the new flag alone makes Save insert the object.
    ''' </summary>
    Public Sub New(ByVal strMaterialCode As String, ByVal strMaterialDescription As String)
        m_gMaterialID = Guid.NewGuid
        m_strMaterialCode = strMaterialCode
        m_strMaterialDescription = strMaterialDescription
        m_blnIsNew = True
    End Sub

    ''' <summary>
    ''' Loaded objects start with both flags False, so they are written back only after an edit. A
    ''' NULL in either text column makes CStr throw and ends the load.
    ''' </summary>
    Private Sub New(ByVal drReader As SqlDataReader)
        m_gMaterialID = CType(drReader("MaterialID"), Guid)
        m_strMaterialCode = CStr(drReader("MaterialCode"))
        m_strMaterialDescription = CStr(drReader("MaterialDescription"))
    End Sub

#End Region

#Region " Protected and Private Functions "

    ''' <summary>
    ''' The three parameter names must match those declared by CreateInsert and CreateUpdate, which
    ''' both build their commands with the same set.
    ''' </summary>
    Private Sub SetParams(ByVal scCommand As SqlCommand)
        scCommand.Parameters("@MaterialID").Value = m_gMaterialID
        scCommand.Parameters("@MaterialCode").Value = m_strMaterialCode
        scCommand.Parameters("@MaterialDescription").Value = m_strMaterialDescription
    End Sub

#End Region

#Region " Shared functions "

    ' Load all Materials items from the database into a BindingList Collection
    Public Shared Function LoadAll(ByVal scConnection As SqlConnection) As BindingList(Of Materials)
        ' There is no ORDER BY, so the list follows whatever order the server returns. Codes and
        ' descriptions are kept exactly as stored, including any CR/LF.
        Dim blData As New BindingList(Of Materials)

        ' Note: Materials Code and Materials Description may contain <CR><LF> characters which should be removed
        Dim strSQL As String = "SELECT [MaterialID], [MaterialCode], [MaterialDescription] FROM [Materials]"
        Using scCommand As New SqlCommand(strSQL, scConnection)
            Using drReader As SqlDataReader = scCommand.ExecuteReader()
                Try
                    While drReader.Read()
                        blData.Add(New Materials(drReader))
                    End While
                Finally
                    drReader.Close()
                End Try
            End Using
        End Using

        Return blData
    End Function

    ''' <summary>
    ''' Builds a lookup from material code to object. The key has CR/LF pairs removed, but the
    ''' Materials object keeps the code exactly as stored.
    ''' </summary>
    Public Shared Function LoadDictionary(ByVal scConnection As SqlConnection) As Dictionary(Of String, Materials)
        Dim dctData As New Dictionary(Of String, Materials)
        Dim strSQL As String
        Dim strKey As String = ""

        strSQL = "SELECT [MaterialID], [MaterialCode], [MaterialDescription] FROM [Materials]"
        Using scCommand As New SqlCommand(strSQL, scConnection)
            Using drReader As SqlDataReader = scCommand.ExecuteReader()
                Try
                    While drReader.Read()
                        ' For example, a stored code "M1" followed by a CR/LF gives the key "M1".
                        ' Replace is called on the column value before CStr converts it.
                        strKey = CStr(drReader("MaterialCode").Replace(vbCrLf, ""))
                        ' When two rows give the same key after stripping, the later row
                        ' overwrites the earlier one, so each key holds the last matching row
                        ' read.
                        If dctData.ContainsKey(strKey) Then
                            dctData(strKey) = New Materials(drReader)
                        Else
                            dctData.Add(strKey, New Materials(drReader))
                        End If
                    End While
                Finally
                    drReader.Close()
                End Try
            End Using
        End Using

        Return dctData
    End Function

    ' Save all the Materials in a collection of Materials
    Public Shared Sub SaveAll(ByVal scConnection As SqlConnection, _
                              ByVal blData As BindingList(Of Materials))

        ' Passing Nothing builds commands outside any transaction; otherwise this overload behaves
        ' the same as the transaction overload below.
        Using scInsert As SqlCommand = CreateInsert(scConnection, Nothing)
            Using scUpdate As SqlCommand = CreateUpdate(scConnection, Nothing)
                For Each MaterialItem As Materials In blData
                    If (MaterialItem.m_blnIsNew) Then
                        MaterialItem.SetParams(scInsert)
                        scInsert.ExecuteNonQuery()
                        MaterialItem.m_blnIsNew = False
                        MaterialItem.m_blnIsDirty = False
                    ElseIf (MaterialItem.m_blnIsDirty) Then
                        MaterialItem.SetParams(scUpdate)
                        scUpdate.ExecuteNonQuery()
                        MaterialItem.m_blnIsDirty = False
                    End If
                Next
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' Every command joins stTransaction. If the transaction is later rolled back, the items still
    ''' have their flags cleared from this pass, so they will not be written again unless edited.
    ''' </summary>
    Public Shared Sub SaveAll(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal blData As BindingList(Of Materials))

        Using scInsert As SqlCommand = CreateInsert(scConnection, stTransaction)
            Using scUpdate As SqlCommand = CreateUpdate(scConnection, stTransaction)
                For Each MaterialItem As Materials In blData
                    If (MaterialItem.m_blnIsNew) Then
                        MaterialItem.SetParams(scInsert)
                        scInsert.ExecuteNonQuery()
                        MaterialItem.m_blnIsNew = False
                        MaterialItem.m_blnIsDirty = False
                    ElseIf (MaterialItem.m_blnIsDirty) Then
                        MaterialItem.SetParams(scUpdate)
                        scUpdate.ExecuteNonQuery()
                        MaterialItem.m_blnIsDirty = False
                    End If
                Next
            End Using
        End Using
    End Sub

    ' Delete all the Materials in a collection
    Public Shared Sub DeleteAll(ByVal scConnection As SqlConnection, ByVal blData As BindingList(Of Materials))
        ' Skips items that were never inserted and leaves every item's flags unchanged.
        Using scCommand As SqlCommand = CreateDelete(scConnection, Nothing)
            For Each MaterialItem As Materials In blData
                If Not MaterialItem.m_blnIsNew Then
                    scCommand.Parameters("@MaterialID").Value = MaterialItem.m_gMaterialID
                    scCommand.ExecuteNonQuery()
                End If
            Next
        End Using
    End Sub

    ' Delete all the Materials in a collection
    Public Shared Sub DeleteAll(ByVal scConnection As SqlConnection, _
                                ByVal stTransaction As SqlTransaction, _
                                ByVal lstData As List(Of Materials))

        ' Same as the overload above, but it runs inside the caller's transaction and takes a List
        ' rather than a BindingList.
        Using scCommand As SqlCommand = CreateDelete(scConnection, stTransaction)
            For Each MaterialItem As Materials In lstData
                If Not MaterialItem.m_blnIsNew Then
                    scCommand.Parameters("@MaterialID").Value = MaterialItem.m_gMaterialID
                    scCommand.ExecuteNonQuery()
                End If
            Next
        End Using
    End Sub

#End Region

#Region " PUBLIC functions "

    ''' <summary>
    ''' Always runs outside any transaction, because the commands are built with Nothing.
    ''' </summary>
    Public Sub Save(ByVal scConnection As SqlConnection)
        If (m_blnIsNew) Then
            Using scInsert As SqlCommand = CreateInsert(scConnection, Nothing)
                SetParams(scInsert)
                scInsert.ExecuteNonQuery()
            End Using
            m_blnIsNew = False       ' Remember not to save this again in the future
            m_blnIsDirty = False
        ElseIf (m_blnIsDirty) Then
            Using scUpdate As SqlCommand = CreateUpdate(scConnection, Nothing)
                SetParams(scUpdate)
                scUpdate.ExecuteNonQuery()
            End Using
            m_blnIsDirty = False
        End If
    End Sub

    ''' <summary>
    ''' Deletes by key without checking the new flag and leaves the flags unchanged, so an object
    ''' never inserted simply affects no rows.
    ''' </summary>
    Public Sub Delete(ByVal scConnection As SqlConnection)
        Using scCommand As SqlCommand = CreateDelete(scConnection, Nothing)
            scCommand.Parameters("@MaterialID").Value = m_gMaterialID
            scCommand.ExecuteNonQuery()
        End Using
    End Sub

#End Region

#Region " SQL Commands "

    Private Shared Function CreateInsert(ByVal scConnection As SqlConnection, _
           Optional ByVal stTransaction As SqlTransaction = Nothing) As SqlCommand
        Dim strSQL As String = "INSERT INTO [Materials] " & _
            "([MaterialID], [MaterialCode], [MaterialDescription]) " & _
            "VALUES (@MaterialID, @MaterialCode, @MaterialDescription)"
        ' The three-argument SqlCommand constructor accepts Nothing for the transaction, so one
        ' factory serves both the plain and the transactional callers.
        Dim scInsert As New SqlCommand(strSQL, scConnection, stTransaction)
        scInsert.Parameters.Add("@MaterialID", SqlDbType.UniqueIdentifier)
        scInsert.Parameters.Add("@MaterialCode", SqlDbType.VarChar)
        scInsert.Parameters.Add("@MaterialDescription", SqlDbType.VarChar)
        Return scInsert
    End Function

    Private Shared Function CreateUpdate(ByVal scConnection As SqlConnection, _
           Optional ByVal stTransaction As SqlTransaction = Nothing) As SqlCommand
        ' MaterialID is used only in the WHERE clause, so an update never changes the key.
        Dim strSQL As String = "UPDATE [Materials] SET " & _
            "[MaterialCode] = @MaterialCode, " & _
            "[MaterialDescription] = @MaterialDescription " & _
            "WHERE [MaterialID] = @MaterialID"
        Dim scUpdate As New SqlCommand(strSQL, scConnection, stTransaction)
        scUpdate.Parameters.Add("@MaterialID", SqlDbType.UniqueIdentifier)
        scUpdate.Parameters.Add("@MaterialCode", SqlDbType.VarChar)
        scUpdate.Parameters.Add("@MaterialDescription", SqlDbType.VarChar)
        Return scUpdate
    End Function

    Private Shared Function CreateDelete(ByVal scConnection As SqlConnection, _
           Optional ByVal stTransaction As SqlTransaction = Nothing) As SqlCommand
        ' When a transaction is supplied it must belong to scConnection, since the command is
        ' bound to both.
        Dim strSQL As String = "DELETE FROM [Materials]" & _
            " WHERE [MaterialID] = @MaterialID"
        Dim scDelete As New SqlCommand(strSQL, scConnection, stTransaction)
        scDelete.Parameters.Add("@MaterialID", SqlDbType.UniqueIdentifier)
        Return scDelete
    End Function

#End Region

End Class
