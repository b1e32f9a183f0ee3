Imports System.ComponentModel

Public Class StartupTests

    ''' <summary>
    ''' Raises PropertyChanged on each Name assignment, which is how the binding list learns of
    ''' edits to an item it already holds.
    ''' </summary>
    Public Class Row
        Implements INotifyPropertyChanged
        Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged
        Private m_strName As String
        Public Property Name As String
            Get
                Return m_strName
            End Get
            Set(value As String)
                m_strName = value
                RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs("Name"))
            End Set
        End Property
    End Class

    <Fact>
    Public Sub ObservableBindingListRaisesRowEventsOnlyWhenEnabled()
        Dim lstLog As New List(Of String)
        Dim blRows As New ObservableBindingList(Of Row)
        AddHandler blRows.RowAdded, Sub(s, e) lstLog.Add("added " & e.Row.Name)
        AddHandler blRows.RowUpdated, Sub(s, e) lstLog.Add("updated " & e.Row.Name)
        ' The count is read inside the handler, so the expected 2 shows that RowDeleting fires
        ' before the row leaves the list.
        AddHandler blRows.RowDeleting, Sub(s, e) lstLog.Add("deleting " & e.Row.Name & " " & blRows.Count)

        blRows.EnableEvents = False
        blRows.Add(New Row With {.Name = "quiet"})
        blRows(0).Name = "still quiet"
        blRows.EnableEvents = True
        blRows.Add(New Row With {.Name = "a"})
        blRows(1).Name = "b"
        blRows.RemoveAt(1)
        blRows.EnableEvents = False
        blRows.RemoveAt(0)

        ' The first row is added, edited and removed while events are off, so it leaves no
        ' entries.
        Assert.Equal({"added a", "updated b", "deleting b 2"}, lstLog)
    End Sub

    <Fact>
    Public Sub AddUserRefusesBadInputAndSavesSaltedHash()
        Using scConnection = TestDatabase.Open()
            Using f As New frmAddUser()
                f.txtUserName.Text = "Anna"
                ' SaveUser returns Nothing on success and something else when it refuses. Here it
                ' refuses a missing password, then a differing confirmation, accepts valid input,
                ' and last refuses a name that repeats an existing one apart from case.
                Assert.NotNull(f.SaveUser())
                f.txtPassword.Text = "secret"
                f.txtConfirm.Text = "other"
                Assert.NotNull(f.SaveUser())
                f.txtConfirm.Text = "secret"
                Assert.Null(f.SaveUser())
                f.txtUserName.Text = "ANNA"
                Assert.NotNull(f.SaveUser())
            End Using

            ' Only the one accepted user was stored.
            Dim uSaved = Users.LoadAll(scConnection).Single()
            Assert.Equal(Settings.UserRole, uSaved.UserRole)
            Assert.Equal(32, uSaved.PasswordSalt.Length)
            ' The stored hash must equal HashPassword applied to the stored salt and the plain
            ' password.
            Assert.Equal(frmLogin.HashPassword(uSaved.PasswordSalt, "secret"), uSaved.PasswordHash)

            Using f As New frmLogin()
                ' The name is typed in another case, so the lookup ignores case while the password
                ' must match, and a failed check leaves User as Nothing.
                f.txtUserName.Text = "aNNa"
                f.txtPassword.Text = "wrong"
                Assert.False(f.CheckLogin())
                Assert.Null(f.User)
                f.txtPassword.Text = "secret"
                Assert.True(f.CheckLogin())
                Assert.Equal(uSaved.UserID, f.User.UserID)
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub SettingsFallBackToTheBackupWhenTheFileIsUnreadable()
        ' The machine's own settings files are put back afterwards.
        Dim astrFiles = {SettingsStore.SettingsFile, SettingsStore.SettingsFileBackup}
        ' Each file's bytes are kept, or Nothing when it does not exist, so the Finally block can
        ' restore it or delete it.
        Dim abytKept = astrFiles.Select(Function(f) If(File.Exists(f), File.ReadAllBytes(f), Nothing)).ToArray()
        Try
            Call New SettingsStore() With {.UserRole = "Backup role"}.SaveSettings()
            File.WriteAllText(SettingsStore.SettingsFile, "not xml")
            ' Only the backup still holds the saved role, so saving must have written the backup
            ' too, and loading must fall back to it when the main file is not XML.
            Assert.Equal("Backup role", SettingsStore.LoadSettings().UserRole)
        Finally
            For i As Integer = 0 To 1
                If abytKept(i) Is Nothing Then File.Delete(astrFiles(i)) Else File.WriteAllBytes(astrFiles(i), abytKept(i))
            Next
        End Try
    End Sub

End Class
