''' <summary>
''' Runs start-up in order: test the database, ensure at least one user exists, log in, then run the
''' main window. The connection test uses the configured string with a five-second timeout and
''' treats any exception, including a malformed string, as failure. While it fails, the user may
''' open the settings dialog and the test repeats, or decline and Main returns. Declining or
''' cancelling the first-user dialog, or cancelling login, also returns before the main form runs.
''' CurrentUser is set only by a successful login. StringListAggregate joins with a comma and space,
''' so {"A","B"} gives "A, B".
''' </summary>
Friend Module modMain

    Private m_uCurrentUser As Users

    Public ReadOnly Property CurrentUser As Users
        Get
            Return m_uCurrentUser
        End Get
    End Property

    <STAThread>
    Public Sub Main()
        Application.EnableVisualStyles()

        If Not CheckDatabaseConnection() Then
            Do
                If MessageBox.Show("Failed to connect to database." & vbCrLf & vbCrLf & "Do you want to reconfigure the application?", "Connection Failed", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
                    Using f As New frmSettings()
                        f.ShowDialog()
                    End Using
                Else
                    Return
                End If
            Loop Until CheckDatabaseConnection()
        End If

        If Not CheckUsersExist() Then
            If MessageBox.Show("There were no users found in the database." & vbCrLf & vbCrLf & "Do you want to add a user now?", "No Users", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
                Using f As New frmAddUser()
                    If f.ShowDialog() <> DialogResult.OK Then
                        Return
                    End If
                End Using
            Else
                Return
            End If
        End If

        Using f As New frmLogin()
            If f.ShowDialog() = DialogResult.OK Then
                m_uCurrentUser = f.User
            Else
                Return
            End If
        End Using

        Using f As New frmMain()
            Application.Run(f)
        End Using
    End Sub

    Private Function CheckDatabaseConnection() As Boolean
        Try
            Dim scBuilder As New SqlClient.SqlConnectionStringBuilder(Settings.ConnectionString)
            scBuilder.ConnectTimeout = 5
            Using scConnection As New SqlClient.SqlConnection(scBuilder.ConnectionString)
                scConnection.Open()
                Using scCommand As New SqlClient.SqlCommand("SELECT 1", scConnection)
                    scCommand.ExecuteScalar()
                End Using
                scConnection.Close()
            End Using
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    Private Function CheckUsersExist() As Boolean
        Dim intCount As Integer
        Using scConnection As New SqlClient.SqlConnection(Settings.ConnectionString)
            scConnection.Open()
            intCount = Users.LoadAll(scConnection).Count
            scConnection.Close()
        End Using
        Return intCount > 0
    End Function

    Public Function StringListAggregate(ByVal eSource As IEnumerable(Of String)) As String
        Return String.Join(", ", eSource.ToArray())
    End Function

End Module
