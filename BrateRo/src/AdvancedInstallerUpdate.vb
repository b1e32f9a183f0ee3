' Finds the newest available version and launches an external updater that sits beside the running
' assembly. GetLatestUpdateVersion reads a manifest URL from the [General] section of updater.ini,
' downloads that manifest as text and keeps the highest Version value in it. Any exception along
' that path is swallowed and the result falls back to an empty Version. PerformUpdate does not
' depend on the check and simply starts the updater with its check argument.
Imports System.IO
Imports System.Net

Public Class AdvancedInstallerUpdate
    Private Const UPDATER_EXE As String = "updater.exe"
    Private Const UPDATER_INI As String = "updater.ini"

    ''' <summary>
    ''' Returns 0.0 when the ini file is missing, has no URL key, the download fails or a Version
    ''' value cannot be parsed. For example, a manifest listing 1.2 and 1.10 yields 1.10, because
    ''' Version compares each part as a number.
    ''' </summary>
    Public Shared Function GetLatestUpdateVersion() As Version
        Try
            Dim strManifestUrl As String = GetUpdateManifestUrl()
            ' A null URL means there is no usable ini entry, so no network call is made.
            If strManifestUrl IsNot Nothing Then
                Dim strManifest As String = DownloadFile(strManifestUrl)
                Return GetLatestVersionFromManifest(strManifest)
            End If
        Catch ex As Exception
            ' Ignored.
        End Try
        Return New Version()
    End Function

    ''' <summary>
    ''' Does not wait for the updater to finish. The returned Process is closed at once, so the
    ''' caller learns nothing about how the update went.
    ''' </summary>
    Public Shared Sub PerformUpdate()
        Const UPDATER_ARGS = "/checknow"

        ' Starts the updater executable and releases the process handle.
        System.Diagnostics.Process.Start(GetUpdaterExePath(), UPDATER_ARGS).Close()
    End Sub

    Private Shared Function GetUpdaterExePath() As String
        Return Path.Combine(Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly.Location), UPDATER_EXE)
    End Function

    Private Shared Function GetUpdaterIniPath() As String
        Return Path.Combine(Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly.Location), UPDATER_INI)
    End Function

    ''' <summary>
    ''' Tracks whether each line lies under a [General] header, which must match exactly apart from
    ''' case. The first URL key found there wins, and everything after its first '=' is returned
    ''' untrimmed, so 'URL=a=b' gives 'a=b'. Reaching the end without a match returns Nothing.
    ''' </summary>
    Private Shared Function GetUpdateManifestUrl() As String
        Dim strUpdaterIniPath As String = GetUpdaterIniPath()
        If File.Exists(strUpdaterIniPath) Then
            Dim strUpdaterIni As String = File.ReadAllText(strUpdaterIniPath)
            Dim blGeneralSection As Boolean = False
            Using _
                Reader As StringReader = New StringReader(strUpdaterIni)
                Dim strLine As String
                Dim strKeyValue As String()
                Do
                    strLine = Reader.ReadLine()
                    If strLine Is Nothing Then
                        Return Nothing
                    End If
                    If strLine.Equals("[General]", StringComparison.OrdinalIgnoreCase) Then
                        ' We're in the General section of the INI file.
                        blGeneralSection = True
                    ElseIf strLine.StartsWith("[") Then
                        ' We're in a different section.
                        blGeneralSection = False
                    ElseIf blGeneralSection Then
                        If strLine.Length > 0 Then
                            If strLine.Contains("=") Then
                                ' This appears to be a key/value pair.
                                strKeyValue = strLine.Split(New Char() {"="c}, 2)
                                ' The key is compared without trimming, so 'URL = x' is not
                                ' recognised here, unlike the Version key in the manifest.
                                If strKeyValue(0).Equals("URL", StringComparison.OrdinalIgnoreCase) Then
                                    ' This is the URL that we're looking for.
                                    Exit Do
                                End If
                            End If
                        End If
                    End If
                Loop
                Return strKeyValue(1)
            End Using
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' Section headers are skipped but not tracked, so Version keys from every section compete. A
    ''' malformed value makes Version.Parse throw, and the caller's catch turns that into 0.0.
    ''' </summary>
    Private Shared Function GetLatestVersionFromManifest(strManifest As String) As Version
        Dim verLatestVersion As Version
        Dim verFromManifest As Version
        verLatestVersion = New Version()

        Using _
            Reader As StringReader = New StringReader(strManifest)
            Dim strLine As String
            Dim strKeyValue As String()
            Do
                strLine = Reader.ReadLine()
                If strLine Is Nothing Then
                    Exit Do
                End If
                If Not strLine.StartsWith("[") Then
                    ' We're not reading a section heading.
                    If strLine.Length > 0 Then
                        If strLine.Contains("=") Then
                            ' This appears to be a key/value pair.
                            strKeyValue = strLine.Split(New Char() {"="c}, 2)
                            If strKeyValue(0).Trim().Equals("Version", StringComparison.OrdinalIgnoreCase) Then
                                ' This is the line that declares the product version.
                                verFromManifest = Version.Parse(strKeyValue(1).Trim())
                                If verFromManifest > verLatestVersion Then
                                    ' We've found a more recent version.
                                    verLatestVersion = verFromManifest
                                End If
                            End If
                        End If
                    End If
                End If
            Loop
        End Using
        Return verLatestVersion
    End Function

    ''' <summary>
    ''' Blocks until the whole response is read, and network errors propagate to
    ''' GetLatestUpdateVersion.
    ''' </summary>
    Private Shared Function DownloadFile(strUrl As String) As String
        Using _
            Client As WebClient = New WebClient()
            Return Client.DownloadString(strUrl)
        End Using
    End Function
End Class
