' Maps rows of the [Users] table, including the password hash and salt byte arrays, to
' change-tracked objects using a new flag and a dirty flag. The reader constructor produces loaded
' objects with neither flag set, while the setters record real changes and raise PropertyChanged.
' LoadAll and GetUser read users, and AddUser returns a matching user or inserts a new one through
' Save. SaveAll, Save and the delete methods choose their statements from the flags and use the
' Create factories, whose parameter names SetParams must match. None of these factories takes a
' transaction.
Imports System.ComponentModel
Imports System.Data.SqlClient
Imports System.Runtime.CompilerServices
Imports SQLite

Public Class Users
    Implements INotifyPropertyChanged

    ''' <summary>
    ''' Raised by the setters through RaisePropertyChanged, so bound lists and grids can refresh the
    ''' row.
    ''' </summary>
    Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

    Private m_gUserID As Guid
    Private m_strUserName As String
    Private m_strUserRole As String
    ''' <summary>
    ''' The salt and hash are kept as raw bytes; the public constructor does not assign them, so
    ''' they stay Nothing until set.
    ''' </summary>
    Private m_bytPasswordSalt() As Byte
    Private m_bytPasswordHash() As Byte

    ''' <summary>
    ''' True from the public constructor until an INSERT runs; the reader constructor leaves it
    ''' False.
    ''' </summary>
    Private m_blnIsNew As Boolean
    ''' <summary>
    ''' Set by any setter except UserID on a real change, and cleared after a successful INSERT or
    ''' UPDATE.
    ''' </summary>
    Private m_blnIsDirty As Boolean

#Region "Properties"
    <Browsable(False), PrimaryKey()>
    Public Property UserID() As Guid
        Get
            Return m_gUserID
        End Get
        Set(value As Guid)
            ' Assigning the key does not mark the object dirty, yet UPDATE and DELETE locate the
            ' row by it.
            m_gUserID = value
        End Set
    End Property

    <NotNull()>
    Public Property UserName() As String
        Get
            Return m_strUserName
        End Get
        Set(value As String)
            ' Strings are compared by value, so assigning an equal name does not dirty the object
            ' or raise the event.
            If Not Object.Equals(m_strUserName, value) Then
                m_strUserName = value
                m_blnIsDirty = True
                RaisePropertyChanged()
            End If
        End Set
    End Property

    <NotNull()>
    Public Property UserRole() As String
        Get
            Return m_strUserRole
        End Get
        Set(value As String)
            If Not Object.Equals(m_strUserRole, value) Then
                m_strUserRole = value
                m_blnIsDirty = True
                RaisePropertyChanged()
            End If
        End Set
    End Property


    <Browsable(False), NotNull()>
    Public Property PasswordSalt() As Byte()
        Get
            Return m_bytPasswordSalt
        End Get
        Set(value() As Byte)
            ' Arrays are compared by content rather than by reference, so assigning a new array
            ' {1, 2} over a stored {1, 2} is not a change; Nothing against Nothing also counts as
            ' equal.
            If Not StructuralComparisons.StructuralEqualityComparer.Equals(m_bytPasswordSalt, value) Then
                m_bytPasswordSalt = value
                m_blnIsDirty = True
                RaisePropertyChanged()
            End If
        End Set
    End Property

    <Browsable(False), NotNull()>
    Public Property PasswordHash() As Byte()
        Get
            Return m_bytPasswordHash
        End Get
        Set(value() As Byte)
            If Not StructuralComparisons.StructuralEqualityComparer.Equals(m_bytPasswordHash, value) Then
                ' The caller's array itself is stored, so later edits to that array alter this
                ' object without marking it dirty.
                m_bytPasswordHash = value
                m_blnIsDirty = True
                RaisePropertyChanged()
            End If
        End Set
    End Property

#End Region


#Region "Construction"
    Public Sub New()
        'Correct defaults for automatic properties
        m_strUserName = String.Empty
        m_strUserRole = String.Empty

        m_gUserID = Guid.NewGuid()
        m_blnIsNew = True
    End Sub

    ''' <summary>
    ''' Both flags stay False, so a loaded user is written back only after a setter changes
    ''' something. The caller must already have called Read on the reader.
    ''' </summary>
    Private Sub New(ByVal drReader As SqlDataReader)
        'Correct defaults for automatic properties
        m_strUserName = String.Empty
        m_strUserRole = String.Empty

        m_gUserID = drReader("UserID")
        m_strUserName = drReader("UserName")
        m_strUserRole = drReader("UserRole")
        m_bytPasswordHash = drReader("PasswordHash")
        m_bytPasswordSalt = drReader("PasswordSalt")
    End Sub
#End Region

#Region "Methods"
    Private Sub RaisePropertyChanged(<CallerMemberName> Optional ByVal strPropertyName As String = Nothing)
        RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(strPropertyName))
    End Sub

    ''' <summary>
    ''' Sets values by parameter name, so the command must come from CreateInsert or CreateUpdate,
    ''' which both declare all five.
    ''' </summary>
    Private Sub SetParams(ByVal scCommand As SqlCommand)
        scCommand.Parameters("@UserID").Value = m_gUserID
        scCommand.Parameters("@UserName").Value = m_strUserName
        scCommand.Parameters("@UserRole").Value = m_strUserRole
        scCommand.Parameters("@PasswordHash").Value = m_bytPasswordHash
        scCommand.Parameters("@PasswordSalt").Value = m_bytPasswordSalt
    End Sub
#End Region

#Region "Collection methods"
    ''' <summary>
    ''' Loads every user, with hash and salt, through a reader on the already open connection.
    ''' </summary>
    Public Shared Function LoadAll(ByVal scConnection As SqlConnection) As BindingList(Of Users)
        Dim blNew As New BindingList(Of Users)
        Dim strSelect As String =
            "SELECT [UserID], [UserName], [UserRole], [PasswordHash], [PasswordSalt] " &
            "FROM [Users]"

        Using scCommand As New SqlCommand(strSelect, scConnection)
            Using drReader As SqlDataReader = scCommand.ExecuteReader()
                Try
                    While drReader.Read()
                        blNew.Add(New Users(drReader))
                    End While
                Finally
                    drReader.Close()
                End Try
            End Using
        End Using

        Return blNew
    End Function

    ''' <summary>
    ''' Performs a case-insensitive lookup: both the column and the argument are lowered, so "Admin"
    ''' finds a stored "ADMIN". It returns Nothing when no row matches and only the first row read
    ''' when several do. ToLower is called on strUsername, so the argument must not be Nothing.
    ''' </summary>
    Public Shared Function GetUser(ByVal scConnection As SqlConnection, _
                                    ByVal strUsername As String) As Users

        Dim strSelect As String
        Dim usrUser As Users = Nothing

        strSelect = "SELECT [UserID], [UserName], [UserRole], [PasswordHash], [PasswordSalt] " & _
            "FROM [Users] " & _
            "WHERE LOWER([UserName]) = @UserName"
        Using scCmd As New SqlCommand(strSelect, scConnection)
            scCmd.Parameters.Add("@UserName", SqlDbType.VarChar).Value = strUsername.ToLower
            scCmd.Parameters.Add("@UserRole", SqlDbType.VarChar).Value = strUsername.ToLower

            Using drReader As SqlDataReader = scCmd.ExecuteReader()
                Try
                    If drReader.Read() Then
                        usrUser = New Users(drReader)
                    End If
                Finally
                    drReader.Close()
                End Try
            End Using
        End Using

        Return usrUser
    End Function

    ''' <summary>
    ''' Returns the user stored under this exact name; when there is none, the user is inserted
    ''' with an empty salt, so the hash is that of the password alone.
    ''' </summary>
    Public Shared Function AddUser(ByVal scConnection As SqlConnection, _
                                    ByVal strUsername As String, _
                                    ByVal strUserRole As String, _
                                    ByVal bytPasswordHash() As Byte) As Users

        Dim strSelect As String
        Dim usrUser As Users = Nothing

        ' No LOWER is applied here, unlike in GetUser, so matching depends only on how the column
        ' compares strings.
        strSelect = "SELECT [UserID], [UserName], [UserRole], [PasswordHash], [PasswordSalt] " & _
            "FROM [Users] " & _
            "WHERE [UserName] = @UserName"
        Using scCmd As New SqlCommand(strSelect, scConnection)
            scCmd.Parameters.Add("@UserName", SqlDbType.VarChar).Value = strUsername
            scCmd.Parameters.Add("@UserRole", SqlDbType.VarChar).Value = strUserRole
            scCmd.Parameters.Add("@PasswordHash", SqlDbType.VarBinary).Value = bytPasswordHash

            Using drReader As SqlDataReader = scCmd.ExecuteReader()
                Try
                    If drReader.Read() Then
                        usrUser = New Users(drReader)
                    End If
                Finally
                    drReader.Close()
                End Try
            End Using
        End Using

        ' A user that already exists is returned as stored; the role and hash passed in are not
        ' applied to it.
        If usrUser Is Nothing Then
            ' The initializer goes through the property setters, so the object is both new and
            ' dirty; Save then takes the INSERT branch and clears both flags.
            usrUser = New Users With {.UserName = strUsername, .UserRole = strUserRole, _
                                      .PasswordHash = bytPasswordHash, .PasswordSalt = New Byte() {}}
            usrUser.Save(scConnection)
        End If

        Return usrUser
    End Function

    ''' <summary>
    ''' Creates the commands once and reuses them for each user, with SetParams overwriting the
    ''' values. Flags are cleared only after each statement succeeds, so a failure partway through
    ''' leaves the remaining users pending.
    ''' </summary>
    Public Shared Sub SaveAll(ByVal scConnection As SqlConnection, _
                              ByVal blData As BindingList(Of Users))
        Using scInsert As SqlCommand = CreateInsert(scConnection), _
            scUpdate As SqlCommand = CreateUpdate(scConnection)

            For Each oUser As Users In blData
                If oUser.m_blnIsNew Then
                    oUser.SetParams(scInsert)
                    scInsert.ExecuteNonQuery()

                    oUser.m_blnIsNew = False
                    oUser.m_blnIsDirty = False
                ElseIf oUser.m_blnIsDirty Then
                    oUser.SetParams(scUpdate)
                    scUpdate.ExecuteNonQuery()

                    oUser.m_blnIsDirty = False
                End If
            Next
        End Using
    End Sub

    ''' <summary>
    ''' Users still marked new have no row and are skipped; no flags are changed.
    ''' </summary>
    Public Shared Sub DeleteAll(ByVal scConnection As SqlConnection, _
                                ByVal blData As BindingList(Of Users))
        Using scDelete As SqlCommand = CreateDelete(scConnection)

            For Each oUser As Users In blData
                If Not oUser.m_blnIsNew Then
                    scDelete.Parameters("@UserID").Value = oUser.m_gUserID
                    scDelete.ExecuteNonQuery()
                End If
            Next
        End Using
    End Sub

#End Region

#Region "CRUD Methods"
    ''' <summary>
    ''' Inserts a new user, updates a dirty one, or does nothing; each call creates and disposes its
    ''' own command.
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
    ''' Runs the DELETE regardless of the flags and leaves them unchanged.
    ''' </summary>
    Public Sub Delete(ByVal scConnection As SqlConnection)
        Using scDelete As SqlCommand = CreateDelete(scConnection)
            scDelete.Parameters("@UserID").Value = m_gUserID
            scDelete.ExecuteNonQuery()
        End Using
    End Sub

#End Region

#Region "SQL Commands"
    ''' <summary>
    ''' Declares typed parameters without values, and SetParams must fill all five before the
    ''' command executes.
    ''' </summary>
    Private Shared Function CreateInsert(ByVal scConnection As SqlConnection) As SqlCommand
        Dim strInsert As String =
            "INSERT INTO [Users] (" &
                "[UserID], [UserName], [UserRole], [PasswordHash], [PasswordSalt]) " &
            "VALUES (@UserID, @UserName, @UserRole, @PasswordHash, @PasswordSalt)"

        Dim scCommand As New SqlCommand(strInsert, scConnection)
        scCommand.Parameters.Add("@UserID", SqlDbType.UniqueIdentifier)
        scCommand.Parameters.Add("@UserName", SqlDbType.VarChar)
        scCommand.Parameters.Add("@UserRole", SqlDbType.VarChar)
        scCommand.Parameters.Add("@PasswordHash", SqlDbType.VarBinary)
        scCommand.Parameters.Add("@PasswordSalt", SqlDbType.VarBinary)
        Return scCommand
    End Function

    Private Shared Function CreateUpdate(ByVal scConnection As SqlConnection) As SqlCommand
        ' Every column except the key is rewritten, so changing only the role also sends the
        ' stored hash and salt again.
        Dim strUpdate As String =
            "UPDATE [Users] " &
            "SET [UserName] = @UserName,[UserRole] = @UserRole, [PasswordHash] = @PasswordHash, [PasswordSalt] = @PasswordSalt " &
            "WHERE [UserID] = @UserID"
        Dim scCommand As New SqlCommand(strUpdate, scConnection)
        scCommand.Parameters.Add("@UserID", SqlDbType.UniqueIdentifier)
        scCommand.Parameters.Add("@UserName", SqlDbType.VarChar)
        scCommand.Parameters.Add("@UserRole", SqlDbType.VarChar)
        scCommand.Parameters.Add("@PasswordHash", SqlDbType.VarBinary)
        scCommand.Parameters.Add("@PasswordSalt", SqlDbType.VarBinary)
        Return scCommand
    End Function

    Private Shared Function CreateDelete(ByVal scConnection As SqlConnection) As SqlCommand
        Dim strDelete As String = "DELETE FROM [Users] " &
            "WHERE [UserID] = @UserID"
        Dim scCommand As New SqlCommand(strDelete, scConnection)
        scCommand.Parameters.Add("@UserID", SqlDbType.UniqueIdentifier)
        Return scCommand
    End Function

#End Region
End Class
