Public Class frmIngredients

    ' A new Ingredients row has the earliest date, so rows added in the grid start with the
    ' current time.
    Private ReadOnly m_gtData As New GridTab(Of Ingredients)(AddressOf Ingredients.LoadAll,
        Function() New Ingredients() With {.Date = Date.Now})

    Private Sub frmIngredients_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        PopulateIngredients()
    End Sub

    Public Sub PopulateIngredients()
        m_gtData.Populate(dgvData)
    End Sub

    Private Sub btnAdd_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnAdd.Click
        m_gtData.Data.AddNew()
    End Sub

End Class
