' Creates a second sync server set up like the start form's, but this form never starts it; the
' Stop button acts on the servers held by open start forms instead.
Imports System.Net
Public Class frmStopSync
    Private WithEvents m_ssServer As SyncServer
    Private Sub frmStopSync_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        m_ssServer = New SyncServer()
        m_ssServer.ListenAddress = IPAddress.Any
        m_ssServer.SyncPort = 9001
        m_ssServer.SyncPassword = "MyPassword "

    End Sub

    Private Sub butStop_Click(sender As Object, e As EventArgs) Handles butStop.Click
        ' The server to stop is the one that an open start form started.
        For Each fStart As frmStartSync In Application.OpenForms.OfType(Of frmStartSync)()
            ' Every open start form is visited, so with none open nothing is stopped, and with
            ' several open each one's server is stopped.
            fStart.m_ssServer.StopServer()
        Next
    End Sub

    Private Sub m_ssServer_DataBaseSyncRequest(sender As Object, e As SyncServer.DatabaseSyncRequestEventArgs) Handles m_ssServer.DatabaseSyncRequest
        Array.Reverse(e.Database)
    End Sub
End Class
