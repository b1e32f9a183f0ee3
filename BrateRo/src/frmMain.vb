' Hosts the MDI shell that opens one child form per explorer-bar item, runs the import, export and
' device-sync dialogs from the ribbon, and serves database sync requests from handhelds. Each
' child form is held in a field that is set when its tab opens and cleared when its tab closes, so
' a second click while the tab is open does nothing. After a successful import or export, only the
' open child lists that the wizard could have changed are refreshed. On load, the sync server
' starts listening on every local address with the configured port and password, and then an
' update check runs. Closing the form stops the server.
Imports System.Net
Imports SQLite
Imports System.Data.SqlClient
Imports System.IO
Imports Synetors.Win.UltraWinToolbars
Imports Synetors.Win.UltraWinExplorerBar
Imports Synetors.Win


Public Class frmMain

  ''' <summary>
  ''' Each child-form field is Nothing while its tab is closed. ItemClick creates a form only when
  ''' its field is Nothing, and TabClosing resets the field.
  ''' </summary>
  Private m_fProducts As frmProducts
  Private m_fVessels As frmVessels
  Private m_fMaterials As frmMaterials
  Private m_fIngredients As frmIngredients
  Private m_fUsers As frmUsers
  ''' <summary>
  ''' WithEvents lets DataBaseSyncRequest handle the server's DatabaseSyncRequest event. Load
  ''' creates the server unless the field is already set.
  ''' </summary>
  Private WithEvents m_ssServer As SyncServer

  ''' <summary>
  ''' CheckForUpdates sets this flag, and the link label starts an update only while it is True.
  ''' </summary>
  Private m_blnUpdateAvailable As Boolean = False

  Private Sub UltraExplorerBar1_ItemClick(ByVal sender As Object, ByVal e As ItemEventArgs) Handles UltraExplorerBar1.ItemClick
    Try

      Select Case e.Item.Key
        Case "Products"
          ' An already open Products tab is neither recreated nor refocused, so the click has no
          ' effect.
          If m_fProducts Is Nothing Then
            m_fProducts = New frmProducts
            m_fProducts.MdiParent = Me
            m_fProducts.Show()
            m_fProducts.Focus()
          End If
        Case "Vessels"
          If m_fVessels Is Nothing Then
            m_fVessels = New frmVessels
            m_fVessels.MdiParent = Me
            m_fVessels.Show()
            m_fVessels.Focus()
          End If

        Case "Materials"
          If m_fMaterials Is Nothing Then
            m_fMaterials = New frmMaterials
            m_fMaterials.MdiParent = Me
            m_fMaterials.Show()
            m_fMaterials.Focus()
          End If
        Case "Ingredients"
          If m_fIngredients Is Nothing Then
            m_fIngredients = New frmIngredients
            m_fIngredients.MdiParent = Me
            m_fIngredients.Show()
            m_fIngredients.Focus()
          End If
        Case "Users"
          If m_fUsers Is Nothing Then
            m_fUsers = New frmUsers
            m_fUsers.MdiParent = Me
            m_fUsers.Show()
            m_fUsers.Focus()
            ' After Users is shown, the ribbon switches to the child's User Management tab,
            ' through its attached parent tab, if the active child manager has one.
            If Not (utmToolbar.ActiveMdiChildManager Is Nothing) Then
              If utmToolbar.ActiveMdiChildManager.Ribbon.Tabs.Exists("User Management") Then
                utmToolbar.Ribbon.SelectedTab = Me.utmToolbar.ActiveMdiChildManager.Ribbon.Tabs("User Management").AttachedParentTab
              End If
            End If

          End If

      End Select
    Catch ex As Exception
      MessageBox.Show(Me, "Failed to open tab." + vbNewLine + vbNewLine + ex.Message, "Ërror", MessageBoxButtons.OK, MessageBoxIcon.Error)
    End Try

  End Sub

  Private Sub utmToolbar_ToolClick(ByVal sender As Object, ByVal e As Synetors.Win.UltraWinToolbars.ToolClickEventArgs) Handles utmToolbar.ToolClick
    Try
      Select Case e.Tool.Key
        Case "Import"
          ' A successful import may change products and materials, so only those of the two lists
          ' that are open get repopulated.
          Using fImportData As frmImportDataWizard = New frmImportDataWizard
            If fImportData.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
              If Not (m_fProducts Is Nothing) Then
                m_fProducts.PopulateProducts()
              End If
              If Not (m_fMaterials Is Nothing) Then
                m_fMaterials.PopulateMaterials()
              End If
            End If
          End Using
        Case "Export"
          Using fExportData As frmExportDataWizard = New frmExportDataWizard
            If fExportData.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
              If Not (m_fIngredients Is Nothing) Then
                m_fIngredients.PopulateIngredients()
              End If
            End If
          End Using
        Case "SyncDeviceDatabase"
          ' Unlike import and export, sync repopulates Ingredients whatever the dialog returns.
          Using fDeviceSync As frmDeviceSync = New frmDeviceSync
            fDeviceSync.ShowDialog(Me)
          End Using

          'Populating also for possible change in weights for ingredients
          If Not (m_fIngredients Is Nothing) Then
            m_fIngredients.PopulateIngredients()
          End If
      End Select
    Catch ex As Exception
      MessageBox.Show(ex.Message, "Error")
    End Try
  End Sub

  Private Sub UltraTabbedMdiManager1_TabClosing(ByVal sender As Object, ByVal e As Synetors.Win.UltraWinTabbedMdi.CancelableMdiTabEventArgs) Handles UltraTabbedMdiManager1.TabClosing
    Try
      ' Clearing the matching field lets the next explorer-bar click create a fresh form for that
      ' item.
      If TypeOf e.Tab.Form Is frmProducts Then
        m_fProducts = Nothing
      ElseIf TypeOf e.Tab.Form Is frmVessels Then
        m_fVessels = Nothing
      ElseIf TypeOf e.Tab.Form Is frmMaterials Then
        m_fMaterials = Nothing
      ElseIf TypeOf e.Tab.Form Is frmIngredients Then
        m_fIngredients = Nothing
      ElseIf TypeOf e.Tab.Form Is frmUsers Then
        m_fUsers = Nothing
      End If
    Catch ex As Exception
      MessageBox.Show(ex.Message, "Error")
    End Try
  End Sub

  ''' <summary>
  ''' The handheld's database arrives as bytes and is worked on in a temporary file. Whatever bytes
  ''' are left in e.Database when this returns are what the handler hands back: the file as the
  ''' sync left it, even when a step failed, so scans already marked synced are not sent again.
  ''' </summary>
  Private Sub m_ssServer_DataBaseSyncRequest(ByVal sender As Object, ByVal e As SyncServer.DatabaseSyncRequestEventArgs) Handles m_ssServer.DatabaseSyncRequest

    ' GetTempFileName creates an empty file, and Finally deletes it on every path.
    Dim strTempFile As String = Path.GetTempFileName
    ' This flag guards the Catch: if writing failed, e.Database keeps the bytes it arrived with
    ' instead of being read back from an empty file.
    Dim blnWritten As Boolean = False
    Try
      File.WriteAllBytes(strTempFile, e.Database)
      blnWritten = True

      ' DownloadScans runs before ClearScans, so the file loses its scans only after they have
      ' gone to the SQL connection. UploadData then runs last on the same open connection.
      Using oMDB As MobileDatabase = New MobileDatabase(strTempFile)
        Using oSQL As SqlConnection = New SqlConnection(modSettings.Settings.ConnectionString)
          oSQL.Open()

          ' Download points from database:

          oMDB.DownloadScans(oSQL)

          ' Clear scanned points from database:

          oMDB.ClearScans()

          ' Upload scanned points from database

          oMDB.UploadData(oSQL)

          oSQL.Close()
        End Using
      End Using

      ' Reading the file after both Using blocks end means the MobileDatabase has already been
      ' disposed when its file is read.
      e.Database = File.ReadAllBytes(strTempFile)
    Catch ex As Exception
      MessageBox.Show(ex.Message, "Error")
      If blnWritten Then e.Database = File.ReadAllBytes(strTempFile)
    Finally
      File.Delete(strTempFile)
    End Try

  End Sub

  Private Sub frmMain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
    Try
      ' Groups(0) must hold Products and Vessels items. If either is missing, the indexer throws,
      ' the Catch shows the message, and the server is never started.
      UltraExplorerBar1.Groups(0).Items("Products").Enabled = modSettings.Settings.EnableProductMenu
      UltraExplorerBar1.Groups(0).Items("Vessels").Enabled = modSettings.Settings.EnableVesselMenu

      If m_ssServer Is Nothing Then
        m_ssServer = New SyncServer
      End If

      ' IPAddress.Any accepts connections on all local interfaces.
      m_ssServer.ListenAddress = IPAddress.Any
      m_ssServer.SyncPort = modSettings.Settings.SyncPort
      m_ssServer.SyncPassword = modSettings.Settings.SyncPassword

      m_ssServer.StartServer()
      ' The caption changes only if StartServer returned without throwing.
      utmToolbar.Tools.Item("SyncState").SharedProps.Caption = "Sync Started"

      ' CheckForUpdates catches its own errors, so a failed check shows a message but leaves the
      ' started server running.
      CheckForUpdates()
    Catch ex As Exception
      MessageBox.Show(ex.Message, "Error")
    End Try

  End Sub

  Private Sub frmMain_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
    Try
      If Not (m_ssServer Is Nothing) Then
        m_ssServer.StopServer()
        utmToolbar.Tools.Item("SyncState").SharedProps.Caption = "Sync Stopped"
      End If
    Catch ex As Exception
      MessageBox.Show(ex.Message, "Error")
    End Try
  End Sub

  Private Sub CheckForUpdates()
    Try
      Dim verCurrent = Reflection.Assembly.GetExecutingAssembly.GetName.Version
      Dim verLatest = AdvancedInstallerUpdate.GetLatestUpdateVersion
      If verCurrent < verLatest Then m_blnUpdateAvailable = True Else m_blnUpdateAvailable = False
      llUpdateLabel.Visible = m_blnUpdateAvailable

    Catch ex As Exception
      MessageBox.Show(ex.Message, "Error")
    End Try
  End Sub

  Private Sub tUpdateTimer_Tick(sender As System.Object, e As System.EventArgs) Handles tUpdateTimer.Tick
    Try
      CheckForUpdates()
      ' CheckForUpdates handles its own exceptions, so the timer is re-enabled even when the check
      ' fails.
      tUpdateTimer.Enabled = True
    Catch ex As Exception
      MsgBox(ex.Message, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Error - tUpdateTimer_Tick")
    End Try
  End Sub

  Private Sub llUpdateLabel_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles llUpdateLabel.LinkClicked
    Try
      ' Clicking does nothing unless the last check found a newer version.
      If m_blnUpdateAvailable Then
        AdvancedInstallerUpdate.PerformUpdate()
      End If
    Catch ex As Exception
      MessageBox.Show(ex.Message, "Error")
    End Try
  End Sub
End Class
