' Maps rows of the [Products] table to change-tracked objects that a bound grid can edit and that
' SqlClient commands can write back. Loading goes through the private reader constructor, which
' leaves both state flags False. The public constructors mark an object new, and the code and
' description setters mark it dirty and raise PropertyChanged. Save, SaveAll and the delete
' methods read those flags to choose INSERT, UPDATE or nothing, build their commands from the
' shared Create factories and fill them through SetParams, whose parameter names must match each
' factory's. The flags are cleared only after a statement has executed.
Imports System.ComponentModel
Imports System.Data.SqlClient
Imports System.Runtime.CompilerServices
Imports SQLite

Public Class Products
    Implements System.ComponentModel.INotifyPropertyChanged

    ''' <summary>
    ''' Raised by the setters through RaisePropertyChanged, so a BindingList holding this object can
    ''' report the row as changed.
    ''' </summary>
    Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

    ''' <summary>
    ''' The primary key, generated by the public constructors or taken from the row when the object
    ''' is loaded.
    ''' </summary>
    Private m_gProductID As Guid
    Private m_strProductCode As String
    Private m_strProductDescription As String

    ''' <summary>
    ''' True from a public constructor until an INSERT runs; the reader constructor leaves it False,
    ''' so loaded rows are updated and never inserted.
    ''' </summary>
    Private m_blnIsNew As Boolean
    ''' <summary>
    ''' Set by the code and description setters on a real change, and cleared after a successful
    ''' INSERT or UPDATE.
    ''' </summary>
    Private m_blnIsDirty As Boolean

#Region "Properties"
    <Browsable(False), PrimaryKey()>
    Public Property ProductID() As Guid
        Get
            Return m_gProductID
        End Get
        Set(value As Guid)
            ' Unlike the other setters, assigning the key neither marks the object dirty nor
            ' raises PropertyChanged; because UPDATE and DELETE match on this value, changing it
            ' on a loaded object points them at a different row.
            m_gProductID = value
        End Set
    End Property

    <DataGridViewSettings(Title:="Code", Width:=100)>
    <DisplayName("Code"), NotNull()>
    Public Property ProductCode() As String
        Get
            Return m_strProductCode
        End Get
        Set(value As String)
            ' Object.Equals compares strings by value and treats two Nothing values as equal, so
            ' assigning "A1" over "A1" leaves the dirty flag and the event untouched.
            If Not Object.Equals(m_strProductCode, value) Then
                m_strProductCode = value
                m_blnIsDirty = True
                ' CallerMemberName supplies "ProductCode" here, so the event names the property
                ' without a literal.
                RaisePropertyChanged()
            End If
        End Set
    End Property


    <DataGridViewSettings(Title:="Description", [AutoSizeMode]:=DataGridViewAutoSizeColumnMode.Fill)>
    <NotNull()>
    Public Property ProductDescription() As String
        Get
            Return m_strProductDescription
        End Get
        Set(value As String)
            If Not Object.Equals(m_strProductDescription, value) Then
                m_strProductDescription = value
                m_blnIsDirty = True
                RaisePropertyChanged()
            End If
        End Set
    End Property

    <Browsable(False), Ignore()>
    Public ReadOnly Property NeedsSaving() As Boolean
        Get
            ' A new object needs an INSERT even if no setter ever ran, so either flag alone is
            ' enough.
            Return m_blnIsNew OrElse m_blnIsDirty
        End Get
    End Property
#End Region

#Region "Construction"
    Public Sub New()
        'Correct defaults for automatic properties
        m_strProductCode = String.Empty
        m_strProductDescription = String.Empty

        ' A fresh Guid means the key is known before the row exists, so the INSERT supplies it
        ' rather than the database.
        m_gProductID = Guid.NewGuid()
        m_blnIsNew = True
    End Sub

    Public Sub New(ByVal strProductCode As String, ByVal strProductDescription As String)
        'Correct defaults for automatic properties
        m_strProductCode = String.Empty
        m_strProductDescription = String.Empty

        m_gProductID = Guid.NewGuid()
        ' These are assigned to the fields directly, bypassing the setters, so the object starts
        ' new but not dirty; NeedsSaving is still True through the new flag.
        m_strProductCode = strProductCode
        m_strProductDescription = strProductDescription
        m_blnIsNew = True
    End Sub

    Private Sub New(ByVal drReader As SqlDataReader)
        'Correct defaults for automatic properties
        m_strProductCode = String.Empty
        m_strProductDescription = String.Empty

        ' Values are read by column name from the reader's current row, so the caller must already
        ' have called Read; m_blnIsNew stays False.
        m_gProductID = drReader("ProductID")
        m_strProductCode = drReader("ProductCode")
        m_strProductDescription = drReader("ProductDescription")
    End Sub
#End Region

#Region "Methods"
    Private Sub RaisePropertyChanged(<CallerMemberName> Optional ByVal strPropertyName As String = Nothing)
        RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(strPropertyName))
    End Sub

    ''' <summary>
    ''' Sets values by parameter name, so the command must come from CreateInsert or CreateUpdate,
    ''' which both declare all three; the state flags are not touched.
    ''' </summary>
    Private Sub SetParams(ByVal scCommand As SqlCommand)
        scCommand.Parameters("@ProductID").Value = m_gProductID
        scCommand.Parameters("@ProductCode").Value = m_strProductCode
        scCommand.Parameters("@ProductDescription").Value = m_strProductDescription
    End Sub

#End Region

#Region "Collection methods"
    ''' <summary>
    ''' Keys each product by its code with line breaks removed, so a stored "A1" followed by
    ''' vbNewLine becomes the key "A1". When two rows produce the same key, the row read later
    ''' replaces the earlier one, so the dictionary can hold fewer products than the table has rows.
    ''' </summary>
    Public Shared Function LoadDictionary(ByVal scConnection As SqlConnection) As Dictionary(Of String, Products)
        Dim dctNew As New Dictionary(Of String, Products)
        Dim strCode As String = ""
        Dim strSelect As String =
            "SELECT [ProductID], [ProductCode], [ProductDescription] " & _
            "FROM [Products]"

        Using scCommand As New SqlCommand(strSelect, scConnection)
            ' ExecuteReader needs scConnection to be open already; none of these methods open or
            ' close the connection.
            Using drReader As SqlDataReader = scCommand.ExecuteReader()
                Try
                    While drReader.Read()
                        strCode = drReader("ProductCode").Replace(vbNewLine, "")
                        If dctNew.ContainsKey(strCode) Then
                            dctNew(strCode) = New Products(drReader)
                        Else
                            dctNew.Add(strCode, New Products(drReader))
                        End If
                    End While
                Finally
                    drReader.Close()
                End Try
            End Using
        End Using

        Return dctNew
    End Function


    ''' <summary>
    ''' Returns one object per row, each neither new nor dirty and ready to bind. There is no ORDER
    ''' BY, so the order is whatever the server returns.
    ''' </summary>
    Public Shared Function LoadAll(ByVal scConnection As SqlConnection) As BindingList(Of Products)
        Dim blNew As New BindingList(Of Products)
        Dim strSelect As String =
            "SELECT [ProductID], [ProductCode], [ProductDescription] " & _
            "FROM [Products]"

        Using scCommand As New SqlCommand(strSelect, scConnection)
            Using drReader As SqlDataReader = scCommand.ExecuteReader()
                Try
                    While drReader.Read()
                        blNew.Add(New Products(drReader))
                    End While
                Finally
                    drReader.Close()
                End Try
            End Using
        End Using

        Return blNew
    End Function


    ''' <summary>
    ''' One INSERT command and one UPDATE command are created once and reused, with SetParams
    ''' overwriting their values for each item, and items with neither flag set are skipped. If
    ''' ExecuteNonQuery throws, the items already processed keep their cleared flags and the rest
    ''' stay pending, so a second call retries only the remainder.
    ''' </summary>
    Public Shared Sub SaveAll(ByVal scConnection As SqlConnection, _
                              ByVal blData As BindingList(Of Products))
        Using scInsert As SqlCommand = CreateInsert(scConnection), _
            scUpdate As SqlCommand = CreateUpdate(scConnection)

            For Each oProduct As Products In blData
                If oProduct.m_blnIsNew Then
                    oProduct.SetParams(scInsert)
                    scInsert.ExecuteNonQuery()

                    ' Both flags are cleared only after the statement runs, so the next save
                    ' updates this object instead of inserting it again.
                    oProduct.m_blnIsNew = False
                    oProduct.m_blnIsDirty = False
                ElseIf oProduct.m_blnIsDirty Then
                    oProduct.SetParams(scUpdate)
                    scUpdate.ExecuteNonQuery()

                    oProduct.m_blnIsDirty = False
                End If
            Next
        End Using
    End Sub

    ''' <summary>
    ''' Follows the same walk as the other overload, but both commands run inside stTransaction; the
    ''' flags are cleared as each statement runs, not when the caller commits.
    ''' </summary>
    Public Shared Sub SaveAll(ByVal scConnection As SqlConnection, _
                              ByVal stTransaction As SqlTransaction, _
                              ByVal blData As BindingList(Of Products))
        Using scInsert As SqlCommand = CreateInsert(scConnection, stTransaction), _
            scUpdate As SqlCommand = CreateUpdate(scConnection, stTransaction)

            For Each oProduct As Products In blData
                If oProduct.m_blnIsNew Then
                    oProduct.SetParams(scInsert)
                    scInsert.ExecuteNonQuery()

                    oProduct.m_blnIsNew = False
                    oProduct.m_blnIsDirty = False
                ElseIf oProduct.m_blnIsDirty Then
                    oProduct.SetParams(scUpdate)
                    scUpdate.ExecuteNonQuery()

                    oProduct.m_blnIsDirty = False
                End If
            Next
        End Using
    End Sub

    ''' <summary>
    ''' Items still marked new have no row yet and are skipped. No flags are changed, and the list
    ''' itself is left as it is.
    ''' </summary>
    Public Shared Sub DeleteAll(ByVal scConnection As SqlConnection, _
                                ByVal blData As BindingList(Of Products))
        Using scDelete As SqlCommand = CreateDelete(scConnection)

            For Each oProduct As Products In blData
                If Not oProduct.m_blnIsNew Then
                    scDelete.Parameters("@ProductID").Value = oProduct.m_gProductID
                    scDelete.ExecuteNonQuery()
                End If
            Next
        End Using
    End Sub


    ''' <summary>
    ''' Takes a List instead of a BindingList; otherwise it matches the other overload, with the
    ''' DELETE enlisted in stTransaction.
    ''' </summary>
    Public Shared Sub DeleteAll(ByVal scConnection As SqlConnection, _
                                ByVal stTransaction As SqlTransaction, _
                                ByVal lstData As List(Of Products))
        Using scDelete As SqlCommand = CreateDelete(scConnection, stTransaction)

            For Each oProduct As Products In lstData
                If Not oProduct.m_blnIsNew Then
                    scDelete.Parameters("@ProductID").Value = oProduct.m_gProductID
                    scDelete.ExecuteNonQuery()
                End If
            Next
        End Using
    End Sub


#End Region

#Region "CRUD Methods"
    ''' <summary>
    ''' Single-object counterpart of SaveAll: a new object is inserted, a dirty one is updated, and
    ''' otherwise no statement runs. Each call builds and disposes its own command.
    ''' </summary>
    Public Sub Save(ByVal scConnection As SqlConnection)
        If m_blnIsNew Then
            Using scInsert As SqlCommand = CreateInsert(scConnection)
                SetParams(scInsert)
                scInsert.ExecuteNonQuery()
            End Using

            m_blnIsNew = False
            m_blnIsDirty = False
        ElseIf m_blnIsDirty Then
            Using scUpdate As SqlCommand = CreateUpdate(scConnection)
                SetParams(scUpdate)
                scUpdate.ExecuteNonQuery()
            End Using

            m_blnIsDirty = False
        End If
    End Sub

    ''' <summary>
    ''' Issues the DELETE whatever the flags say, and leaves the flags unchanged; for an object that
    ''' was never saved, the statement matches no row.
    ''' </summary>
    Public Sub Delete(ByVal scConnection As SqlConnection)
        Using scDelete As SqlCommand = CreateDelete(scConnection)
            scDelete.Parameters("@ProductID").Value = m_gProductID
            scDelete.ExecuteNonQuery()
        End Using
    End Sub

#End Region

#Region "SQL Commands"
    ''' <summary>
    ''' The optional transaction lets one factory serve both the plain and the transactional
    ''' SaveAll. Parameters are declared without values, and SetParams supplies them.
    ''' </summary>
    Private Shared Function CreateInsert(ByVal scConnection As SqlConnection, _
                                         Optional ByVal stTransaction As SqlTransaction = Nothing) As SqlCommand
        Dim strInsert As String =
            "INSERT INTO [Products] (" &
                "[ProductID], [ProductCode], [ProductDescription]) " &
            "VALUES (@ProductID, @ProductCode, @ProductDescription)"

        Dim scCommand As New SqlCommand(strInsert, scConnection, stTransaction)
        scCommand.Parameters.Add("@ProductID", SqlDbType.UniqueIdentifier)
        scCommand.Parameters.Add("@ProductCode", SqlDbType.VarChar)
        scCommand.Parameters.Add("@ProductDescription", SqlDbType.VarChar)
        Return scCommand
    End Function

    Private Shared Function CreateUpdate(ByVal scConnection As SqlConnection, _
                                         Optional ByVal stTransaction As SqlTransaction = Nothing) As SqlCommand
        ' The key appears only in the WHERE clause, so an UPDATE never changes a product's ID.
        Dim strUpdate As String =
            "UPDATE [Products] " &
            "SET [ProductCode] = @ProductCode, [ProductDescription] = @ProductDescription " &
            "WHERE [ProductID] = @ProductID"
        Dim scCommand As New SqlCommand(strUpdate, scConnection, stTransaction)
        scCommand.Parameters.Add("@ProductID", SqlDbType.UniqueIdentifier)
        scCommand.Parameters.Add("@ProductCode", SqlDbType.VarChar)
        scCommand.Parameters.Add("@ProductDescription", SqlDbType.VarChar)
        Return scCommand
    End Function

    Private Shared Function CreateDelete(ByVal scConnection As SqlConnection, _
                                         Optional ByVal stTransaction As SqlTransaction = Nothing) As SqlCommand
        ' Only the key is needed; the caller sets @ProductID before each execution.
        Dim strDelete As String = "DELETE FROM [Products] WHERE [ProductID] = @ProductID"

        Dim scCommand As New SqlCommand(strDelete, scConnection, stTransaction)
        scCommand.Parameters.Add("@ProductID", SqlDbType.UniqueIdentifier)
        Return scCommand
    End Function
#End Region
End Class
