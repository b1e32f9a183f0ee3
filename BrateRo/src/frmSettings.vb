''' <summary>
''' Shows the shared Settings object in a property grid and, on OK, saves it and closes with an OK
''' result.
''' </summary>
Public Class frmSettings

	Private Sub frmSettings_Load(sender As Object, e As EventArgs) Handles MyBase.Load
		Me.pgSettings.SelectedObject = Settings
	End Sub

	Private Sub butOk_Click(sender As Object, e As EventArgs) Handles butOk.Click
		Settings.SaveSettings()
		Me.DialogResult = Windows.Forms.DialogResult.OK
		Me.Close()
	End Sub
End Class
