Public Class frmUsers

    Private ReadOnly m_gtData As New GridTab(Of Users)(AddressOf Users.LoadAll)

    Private Sub frmUsers_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        PopulateUsers()
    End Sub

    ''' <summary>
    ''' Only the role can be edited in the grid; users are added through frmAddUser.
    ''' </summary>
    Private Sub PopulateUsers()
        m_gtData.Populate(dgvData)
        If dgvData.Columns.Contains("UserName") Then
            dgvData.Columns("UserName").ReadOnly = True
        End If
    End Sub

    Private Sub btnAdd_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnAdd.Click
        Using f As New frmAddUser()
            If f.ShowDialog(Me) = DialogResult.OK Then
                PopulateUsers()
            End If
        End Using
    End Sub

    ''' <summary>
    ''' Removing the row from the list deletes it from the database through RowDeleting.
    ''' </summary>
    Private Sub btnDelete_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnDelete.Click
        If dgvData.CurrentRow IsNot Nothing Then
            m_gtData.Data.Remove(CType(dgvData.CurrentRow.DataBoundItem, Users))
        End If
    End Sub

End Class
