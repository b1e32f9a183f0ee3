' Maps rows of the Vessels table to editable objects that a grid can bind to, and builds the SQL
' commands that load, insert, update and delete them. Each instance carries two flags: whether it
' has been stored yet, and whether a property changed since the last load or save. Save and
' SaveAll use these flags to choose an INSERT, an UPDATE or nothing. Property setters raise
' PropertyChanged only when the value actually changes, so a BindingList can refresh bound
' controls. Every method uses a caller-supplied connection, which must already be open.
Imports System.ComponentModel
Imports SQLite

Public Class Vessels
    Implements INotifyPropertyChanged

#Region " Public Events "

    Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

#End Region

#Region " Private Fields "

    Private m_gVesselID As Guid
    Private m_strVesselCode As String = String.Empty
    Private m_strVesselName As String = String.Empty

    ''' <summary>
    ''' True only for objects made by the parameterless constructor, until their first successful
    ''' insert. Rows read from the database start False.
    ''' </summary>
    Private m_blnIsNew As Boolean
    ''' <summary>
    ''' Set by the property setters when a value differs, and cleared after an insert or update.
    ''' Delete and DeleteAll leave it unchanged.
    ''' </summary>
    Private m_blnIsDirty As Boolean

#End Region

#Region " Public Properties "

    <Browsable(False), PrimaryKey()>
    Public Property VesselId As Guid
        Get
            Return m_gVesselID
        End Get
        Set
            m_gVesselID = Value
        End Set
    End Property

    <DataGridViewSettings(Title:="Code", Width:=100), NotNull()>
    Public Property VesselCode As String
        Get
            Return m_strVesselCode
        End Get
        Set
            ' Equals compares string values, so assigning the same text again neither marks the
            ' object dirty nor raises an event. Nothing and an empty string count as different.
            If Not Equals(m_strVesselCode, Value) Then
                m_strVesselCode = Value
                m_blnIsDirty = True
                RaisePropertyChanged()
            End If
        End Set
    End Property

    <DataGridViewSettings(Title:="Description", AutoSizeMode:=DataGridViewAutoSizeColumnMode.Fill), NotNull()>
    Public Property VesselName As String
        Get
            Return m_strVesselName
        End Get
        Set
            If Not Equals(m_strVesselName, Value) Then
                m_strVesselName = Value
                m_blnIsDirty = True
                RaisePropertyChanged()
            End If
        End Set
    End Property

#End Region

#Region " Public Constructors "

    Public Sub New()
        m_gVesselID = Guid.NewGuid()
        m_blnIsNew = True
    End Sub

    ''' <summary>
    ''' Fills the fields directly rather than through the setters, so a loaded row starts neither
    ''' new nor dirty and raises no events. Each column is converted implicitly and must hold a
    ''' value of the matching type.
    ''' </summary>
    Public Sub New(ByVal drReader As SqlClient.SqlDataReader)
        m_gVesselID = drReader("VesselID")
        m_strVesselCode = drReader("VesselCode")
        m_strVesselName = drReader("VesselName")
    End Sub

#End Region

#Region " Private Methods "

    Private Sub RaisePropertyChanged(<Runtime.CompilerServices.CallerMemberName> Optional strPropertyName As String = Nothing)
        RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(strPropertyName))
    End Sub

    Private Sub SetParams(ByVal scCommand As SqlClient.SqlCommand)
        scCommand.Parameters("@VesselID").Value = m_gVesselID
        scCommand.Parameters("@VesselCode").Value = m_strVesselCode
        scCommand.Parameters("@VesselName").Value = m_strVesselName
    End Sub

#End Region

#Region " Public Shared Methods "

    ''' <summary>
    ''' Every row becomes an object that is neither new nor dirty, so saving the list right after
    ''' loading writes nothing. An empty table gives an empty list.
    ''' </summary>
    Public Shared Function LoadAll(ByVal scConnection As SqlClient.SqlConnection) As BindingList(Of Vessels)
        Dim blData As New BindingList(Of Vessels)

        Dim strQuery As String = "SELECT [VesselID],[VesselCode],[VesselName] FROM [VESSELS]"
        Using scCommand As New SqlClient.SqlCommand(strQuery, scConnection)
            Using drReader As SqlClient.SqlDataReader = scCommand.ExecuteReader()
                Try
                    Do While drReader.Read()
                        blData.Add(New Vessels(drReader))
                    Loop
                Finally
                    drReader.Close()
                End Try
            End Using
        End Using

        Return blData
    End Function

    ''' <summary>
    ''' One insert command and one update command are built once and reused for every item, with
    ''' only their parameter values changing. For example, a list holding one new, one edited and
    ''' one unchanged vessel runs one INSERT, one UPDATE and nothing for the third. No transaction
    ''' is used, so if a command throws, the earlier items are already stored and marked clean while
    ''' the rest keep their flags.
    ''' </summary>
    Public Shared Sub SaveAll(ByVal scConnection As SqlClient.SqlConnection, ByVal blData As BindingList(Of Vessels))
        Using scInsert As SqlClient.SqlCommand = CreateInsert(scConnection)
            Using scUpdate As SqlClient.SqlCommand = CreateUpdate(scConnection)
                For Each oVessel As Vessels In blData
                    If oVessel.m_blnIsNew Then
                        oVessel.SetParams(scInsert)
                        scInsert.ExecuteNonQuery()
                        oVessel.m_blnIsNew = False
                        oVessel.m_blnIsDirty = False
                    ElseIf oVessel.m_blnIsDirty Then
                        oVessel.SetParams(scUpdate)
                        scUpdate.ExecuteNonQuery()
                        oVessel.m_blnIsDirty = False
                    End If
                Next
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' Items still flagged new are skipped because no row was ever inserted for them.
    ''' </summary>
    Public Shared Sub DeleteAll(ByVal scConnection As SqlClient.SqlConnection, ByVal blData As BindingList(Of Vessels))
        Using scCommand As SqlClient.SqlCommand = CreateDelete(scConnection)
            For Each oVessel As Vessels In blData
                If Not oVessel.m_blnIsNew Then
                    scCommand.Parameters("@VesselID").Value = oVessel.m_gVesselID
                    scCommand.ExecuteNonQuery()
                End If
            Next
        End Using
    End Sub

#End Region

#Region " Public Methods "

    ''' <summary>
    ''' Makes the same choice as SaveAll for a single object, but builds a new command on each call.
    ''' Flags are cleared only after ExecuteNonQuery returns, so a failed command leaves them set.
    ''' </summary>
    Public Sub Save(ByVal scConnection As SqlClient.SqlConnection)
        If m_blnIsNew Then
            Using scCommand As SqlClient.SqlCommand = CreateInsert(scConnection)
                SetParams(scCommand)
                scCommand.ExecuteNonQuery()
            End Using
            m_blnIsNew = False
            m_blnIsDirty = False
        ElseIf m_blnIsDirty Then
            Using scCommand As SqlClient.SqlCommand = CreateUpdate(scConnection)
                SetParams(scCommand)
                scCommand.ExecuteNonQuery()
            End Using
            m_blnIsDirty = False
        End If
    End Sub

    ''' <summary>
    ''' Deletes by key without checking the new flag; for an object never inserted, the statement
    ''' matches no row.
    ''' </summary>
    Public Sub Delete(ByVal scConnection As SqlClient.SqlConnection)
        Using scCommand As SqlClient.SqlCommand = CreateDelete(scConnection)
            scCommand.Parameters("@VesselID").Value = m_gVesselID
            scCommand.ExecuteNonQuery()
        End Using
    End Sub

#End Region

#Region " Private Shared Methods "

    Private Shared Function CreateInsert(ByVal scConnection As SqlClient.SqlConnection) As SqlClient.SqlCommand
        Dim strQuery As String = "INSERT INTO [Vessels] (" &
            "[VesselID], " &
            "[VesselCode], " &
            "[VesselName]) VALUES (" &
            "@VesselID, " &
            "@VesselCode, " &
            "@VesselName)"

        Dim scCommand As New SqlClient.SqlCommand(strQuery, scConnection)
        scCommand.Parameters.Add("@VesselID", SqlDbType.UniqueIdentifier)
        scCommand.Parameters.Add("@VesselCode", SqlDbType.VarChar)
        scCommand.Parameters.Add("@VesselName", SqlDbType.VarChar)
        Return scCommand
    End Function

    Private Shared Function CreateUpdate(ByVal scConnection As SqlClient.SqlConnection) As SqlClient.SqlCommand
        Dim strQuery As String = "UPDATE [Vessels] SET " &
            "[VesselCode] = @VesselCode, " &
            "[VesselName] = @VesselName " &
            "WHERE [VesselID] = @VesselID"

        Dim scCommand As New SqlClient.SqlCommand(strQuery, scConnection)
        scCommand.Parameters.Add("@VesselID", SqlDbType.UniqueIdentifier)
        scCommand.Parameters.Add("@VesselCode", SqlDbType.VarChar)
        scCommand.Parameters.Add("@VesselName", SqlDbType.VarChar)
        Return scCommand
    End Function

    Private Shared Function CreateDelete(ByVal scConnection As SqlClient.SqlConnection) As SqlClient.SqlCommand
        Dim strQuery As String = "DELETE FROM [Vessels] WHERE [VesselID] = @VesselID"

        Dim scCommand As New SqlClient.SqlCommand(strQuery, scConnection)
        scCommand.Parameters.Add("@VesselID", SqlDbType.UniqueIdentifier)
        Return scCommand
    End Function

#End Region

End Class
