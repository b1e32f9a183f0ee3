' Holds the application options as read/write properties that are annotated for a property grid,
' and persists the whole object as XML through XmlSerializer. SaveSettings writes the main file
' and then copies it over a backup file. LoadSettings reads the main file and, if that fails for
' any reason, reads the backup instead. Both files sit in the machine-wide common application data
' folder, so every user of the computer shares one set of settings. Properties missing from a
' loaded file keep the defaults from their field initializers.
Imports System.ComponentModel
Imports System.Drawing.Design
Imports System.IO
Imports System.Xml.Serialization
Imports Existco.PropertyGridEditors

''' <summary>
''' Represents the application settings.
''' </summary>
Public Class SettingsStore
    ''' <summary>
    ''' Subfolder of the machine-wide common application data folder that holds both the settings
    ''' file and its backup.
    ''' </summary>
    Const APPDATA_FOLDER_NAME As String = "Fabrikam Software\BrateRo Sync"

    ''' <summary>
    ''' XmlSerializer builds instances through this public parameterless constructor when loading,
    ''' so field initializer defaults are in place before values from the file are set.
    ''' </summary>
    Public Sub New()

    End Sub

    Private _ConnectionString As String = String.Empty

    ''' <summary>
    ''' Category, Description and Editor only govern how the property is shown and edited in a
    ''' property grid.
    ''' </summary>
    <Category("Database")>
    <Description("The connection string sued to connect to the BrateRo Mobility database.")>
    <Editor(GetType(ConnectionStringEditor), GetType(UITypeEditor))>
    Public Property ConnectionString As String
        Get
            Return _ConnectionString
        End Get
        Set(value As String)
            _ConnectionString = value
        End Set
    End Property

    Private _EnableProductMenu As Boolean = True

    <Category("User Interface")>
    <Description("When True, the product menu will be enabled on the main view.")>
    Public Property EnableProductMenu As Boolean
        Get
            Return _EnableProductMenu
        End Get
        Set(value As Boolean)
            _EnableProductMenu = value
        End Set
    End Property

    Private _EnableVesselMenu As Boolean = True

    <Category("User Interface")>
    <Description("When True, the vessel menu will be enabled on the main view.")>
    Public Property EnableVesselMenu As Boolean
        Get
            Return _EnableVesselMenu
        End Get
        Set(value As Boolean)
            _EnableVesselMenu = value
        End Set
    End Property

    Private _SyncWizardSkipIntro As Boolean = False

    <Category("User Interface")>
    <Description("When True, the ""Introduction"" page of the sync wizard is not shown.")>
    Public Property SyncWizardSkipIntro As Boolean
        Get
            Return _SyncWizardSkipIntro
        End Get
        Set(value As Boolean)
            _SyncWizardSkipIntro = value
        End Set
    End Property

    Private _ImportWizardSkipIntro As Boolean = False

    <Category("User Interface")>
    <Description("When True, the ""Introduction"" page of the data import wizard is not shown.")>
    Public Property ImportWizardSkipIntro As Boolean
        Get
            Return _ImportWizardSkipIntro
        End Get
        Set(value As Boolean)
            _ImportWizardSkipIntro = value
        End Set
    End Property

    Private _ExportWizardSkipIntro As Boolean = False

    <Category("User Interface")>
    <Description("When True, the ""Introduction"" page of the data export wizard is not shown.")>
    Public Property ExportWizardSkipIntro As Boolean
        Get
            Return _ExportWizardSkipIntro
        End Get
        Set(value As Boolean)
            _ExportWizardSkipIntro = value
        End Set
    End Property


    Private _SyncIpAddress As String = "192.168.32.76"

    <Category("Syncing")>
    <Description("Sync Ip address.")>
    Public Property SyncIpAddress As String
        Get
            Return _SyncIpAddress
        End Get
        Set(value As String)
            _SyncIpAddress = value
        End Set
    End Property

    Private _SyncPassword As String = "MyPassword"

    <Category("Syncing")>
    <Description("Sync password.")>
    Public Property SyncPassword As String
        Get
            Return _SyncPassword
        End Get
        Set(value As String)
            _SyncPassword = value
        End Set
    End Property

    ''' <summary>
    ''' There is no range check here, so any integer, including zero or a negative, is stored and
    ''' serialized as given.
    ''' </summary>
    Private _SyncPort As Integer = 9501

    <Category("Syncing")>
    <Description("Sync port.")>
    Public Property SyncPort As Integer
        Get
            Return _SyncPort
        End Get
        Set(value As Integer)
            _SyncPort = value
        End Set
    End Property

    Private _UserRole As String = "Admin"

    <Category("Users")>
    <Description("UserRole.")>
    Public Property UserRole As String
        Get
            Return _UserRole
        End Get
        Set(value As String)
            _UserRole = value
        End Set
    End Property

    ''' <summary>
    ''' FileMode.Create truncates an existing settings file, so the file is replaced rather than
    ''' appended to. The backup is copied only after the main file has been fully written and
    ''' closed. If serialization throws, the previous backup is left untouched.
    ''' </summary>
    Public Sub SaveSettings()
        Dim fiSettings As New FileInfo(SettingsFile)
        If Not fiSettings.Directory.Exists Then
            fiSettings.Directory.Create()
        End If

        Using fsSettings As New FileStream(fiSettings.FullName, FileMode.Create)
            Dim xsSerializer As New XmlSerializer(GetType(SettingsStore))
            xsSerializer.Serialize(fsSettings, Me)
            fsSettings.Flush()
            fsSettings.Close()
        End Using

        ' Overwrite is True, so each successful save replaces the backup with the file just
        ' written.
        File.Copy(SettingsFile, SettingsFileBackup, True)
    End Sub

    ''' <summary>
    ''' Any exception from the main file, whether it is missing, unreadable or not valid XML for
    ''' this type, sends the load to the backup. An exception from the backup is not caught here and
    ''' reaches the caller.
    ''' </summary>
    Public Shared Function LoadSettings() As SettingsStore
        Try
            Return LoadSettings(SettingsFile)
        Catch ex As Exception
            Return LoadSettings(SettingsFileBackup)
        End Try

    End Function

    ''' <summary>
    ''' Creates the settings directory even on a read. It throws FileNotFoundException for an absent
    ''' file, so the public overload treats a missing file the same as a corrupt one.
    ''' </summary>
    Private Shared Function LoadSettings(ByVal strPath As String) As SettingsStore
        Dim fiSettings As New FileInfo(strPath)

        If Not fiSettings.Directory.Exists Then
            fiSettings.Directory.Create()
        End If

        If fiSettings.Exists Then
            Using fsSettings As New FileStream(fiSettings.FullName, FileMode.Open)
                Dim xsSerializer As New XmlSerializer(GetType(SettingsStore))
                Dim ssReturn As SettingsStore = xsSerializer.Deserialize(fsSettings)
                fsSettings.Close()
                Return ssReturn
            End Using
        Else
            Throw New FileNotFoundException("Settings file not found.", strPath)
        End If
    End Function

    Public Shared ReadOnly Property SettingsFile As String
        Get
            Return Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData), APPDATA_FOLDER_NAME, "settings.xml")
        End Get
    End Property

    Public Shared ReadOnly Property SettingsFileBackup As String
        Get
            Return Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData), APPDATA_FOLDER_NAME, "settings_backup.xml")
        End Get
    End Property

End Class
