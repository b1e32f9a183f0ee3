Imports System.Data.SqlClient
Imports System.Security.Cryptography

Public Class frmAddUser

    ''' <summary>
    ''' SaveUser returns a refusal as text, which shows as a warning and leaves the dialog open. An
    ''' exception, such as a failed connection, goes to the Catch and shows as an error instead.
    ''' </summary>
    Private Sub butOk_Click(sender As Object, e As EventArgs) Handles butOk.Click
        Try
            Dim strError As String = SaveUser()
            If strError Is Nothing Then
                Me.DialogResult = Windows.Forms.DialogResult.OK
                Me.Close()
            Else
                MessageBox.Show(Me, strError, "Add User", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        Catch ex As Exception
            MessageBox.Show(Me, "Failed to add the user." & vbCrLf & vbCrLf & ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Saves a new user from the entered values with a random salt and the hash of salt and
    ''' password. Returns the reason for refusing, or Nothing once the user is saved.
    ''' </summary>
    Friend Function SaveUser() As String
        ' Both checks run before any connection is opened, so an empty field or a mismatched
        ' confirmation is refused without touching the database.
        If txtUserName.Text.Length = 0 OrElse txtPassword.Text.Length = 0 Then
            Return "Enter a user name and a password."
        End If
        If txtPassword.Text <> txtConfirm.Text Then
            Return "The password and its confirmation differ."
        End If

        Using scConnection As New SqlConnection(Settings.ConnectionString)
            scConnection.Open()
            ' The name check shares the open connection with the Save below. GetUser ignores case,
            ' so "admin" is refused when "Admin" exists.
            If Users.GetUser(scConnection, txtUserName.Text) IsNot Nothing Then
                Return "A user with this name already exists."
            End If

            ' Bounds 0 to 31 give a 32-byte salt. frmLogin.CheckLogin re-hashes the typed password
            ' with this stored salt, so salt and hash must be saved together on the same user.
            Dim bytSalt(31) As Byte
            Using rngSalt As New RNGCryptoServiceProvider()
                rngSalt.GetBytes(bytSalt)
            End Using

            Dim uNew As New Users()
            uNew.UserName = txtUserName.Text
            uNew.UserRole = Settings.UserRole
            uNew.PasswordSalt = bytSalt
            uNew.PasswordHash = frmLogin.HashPassword(bytSalt, txtPassword.Text)
            uNew.Save(scConnection)
        End Using
        Return Nothing
    End Function

End Class
