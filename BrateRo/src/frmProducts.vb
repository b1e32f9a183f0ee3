''' <summary>
''' Products tab: GridTab fills the grid on load and saves each edit at once, and Add starts a blank
''' row that is saved when first edited.
''' </summary>
Public Class frmProducts

    Private ReadOnly m_gtData As New GridTab(Of Products)(AddressOf Products.LoadAll)

    Private Sub frmProducts_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        PopulateProducts()
    End Sub

    Public Sub PopulateProducts()
        m_gtData.Populate(dgvData)
    End Sub

    Private Sub btnAdd_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnAdd.Click
        m_gtData.Data.AddNew()
    End Sub

End Class
