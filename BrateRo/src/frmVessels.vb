''' <summary>
''' Vessels tab: GridTab fills the grid on load and saves edits at once, and Add starts a blank row
''' that is saved on its first edit.
''' </summary>
Public Class frmVessels

    Private ReadOnly m_gtData As New GridTab(Of Vessels)(AddressOf Vessels.LoadAll)

    Private Sub frmVessels_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        m_gtData.Populate(dgvData)
    End Sub

    Private Sub btnAdd_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnAdd.Click
        m_gtData.Data.AddNew()
    End Sub

End Class
