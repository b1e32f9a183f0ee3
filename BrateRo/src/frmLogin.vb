Imports System.Data.SqlClient
Imports System.Security.Cryptography
Imports System.Text

Public Class frmLogin

    ''' <summary>
    ''' The user that logged in; Nothing until a login succeeds.
    ''' </summary>
    Public Property User As Users

    Private Sub butOk_Click(sender As Object, e As EventArgs) Handles butOk.Click
        Try
            If CheckLogin() Then
                Me.DialogResult = Windows.Forms.DialogResult.OK
                Me.Close()
            Else
                MessageBox.Show(Me, "The user name or password is wrong.", "Login", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                txtPassword.SelectAll()
                txtPassword.Focus()
            End If
        Catch ex As Exception
            MessageBox.Show(Me, "Failed to log in." & vbCrLf & vbCrLf & ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Sets User when the name (ignoring case) is found and the password hashes to its stored hash.
    ''' </summary>
    Friend Function CheckLogin() As Boolean
        Using scConnection As New SqlConnection(Settings.ConnectionString)
            scConnection.Open()
            Dim uFound As Users = Users.GetUser(scConnection, txtUserName.Text)
            If uFound IsNot Nothing AndAlso HashPassword(uFound.PasswordSalt, txtPassword.Text).SequenceEqual(uFound.PasswordHash) Then
                User = uFound
                Return True
            End If
        End Using
        Return False
    End Function

    ''' <summary>
    ''' SHA-256 of the salt followed by the UTF-8 bytes of the password; frmAddUser stores it.
    ''' </summary>
    Public Shared Function HashPassword(ByVal bytSalt() As Byte, ByVal strPassword As String) As Byte()
        Using shaHash As SHA256 = SHA256.Create()
            Return shaHash.ComputeHash(bytSalt.Concat(Encoding.UTF8.GetBytes(strPassword)).ToArray())
        End Using
    End Function

End Class
