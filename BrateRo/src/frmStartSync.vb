' Builds a sync server on load, listening on every local address at port 9001; the Start button
' starts it, and each sync request has its database array reversed in place.
Imports System.Net
Public Class frmStartSync
    ''' <summary>
    ''' Friend access lets the stop form reach this instance and stop it.
    ''' </summary>
    Friend WithEvents m_ssServer As SyncServer

    Private Sub frmStartSync_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        m_ssServer = New SyncServer()
        m_ssServer.ListenAddress = IPAddress.Any
        m_ssServer.SyncPort = 9001
        m_ssServer.SyncPassword = "MyPassword "

    End Sub

    Private Sub butStart_Click(sender As Object, e As EventArgs) Handles butStart.Click
        m_ssServer.StartServer()
    End Sub

    Private Sub m_ssServer_DataBaseSyncRequest(sender As Object, e As SyncServer.DatabaseSyncRequestEventArgs) Handles m_ssServer.DatabaseSyncRequest
        Array.Reverse(e.Database)
    End Sub
End Class
