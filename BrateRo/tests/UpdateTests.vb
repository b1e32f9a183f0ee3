''' <summary>
''' Checks the update lookup, which reads an ini beside the program's assembly whose [General] URL
''' points at a manifest, and takes the highest Version found there. The main form's update link is
''' checked against the same lookup. Each test writes both files through Write, and xUnit disposes
''' the class after each test, which deletes them, so no test sees another's ini.
''' </summary>
Public Class UpdateTests
    Implements IDisposable

    ' AdvancedInstallerUpdate reads updater.ini beside BrateRo's assembly.
    Private ReadOnly m_strIni As String = Path.Combine(Path.GetDirectoryName(GetType(AdvancedInstallerUpdate).Assembly.Location), "updater.ini")
    Private ReadOnly m_strManifest As String = Path.GetTempFileName()

    ' Writes the manifest, and the ini (if any) with {0} set to the manifest's file:// URL.
    Private Sub Write(strIni As String, strManifest As String)
        File.WriteAllText(m_strManifest, strManifest)
        If strIni IsNot Nothing Then File.WriteAllText(m_strIni, String.Format(strIni, New Uri(m_strManifest).AbsoluteUri))
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        File.Delete(m_strIni)
        File.Delete(m_strManifest)
    End Sub

    <Fact>
    Public Sub LatestVersionIsTheHighestAcrossSections()
        ' 1.10 must beat 1.9 and 1.2.0, so versions compare by number rather than text, and spaces
        ' around = are allowed.
        Write("[General]" & vbLf & "URL={0}", "[A]" & vbLf & "Version = 1.2.0" & vbLf & "[B]" & vbLf & "Version=1.10" & vbLf & "[C]" & vbLf & "Version=1.9")
        Assert.Equal(New Version(1, 10), AdvancedInstallerUpdate.GetLatestUpdateVersion())
    End Sub

    <Theory>
    <InlineData(Nothing, "Version=2.0")>
    <InlineData("[General]" & vbLf & "Other=1" & vbLf & "[Other]" & vbLf & "URL={0}", "Version=2.0")>
    <InlineData("[General]" & vbLf & "URL={0}", "Version=two")>
    Public Sub LatestVersionIsZeroWithoutIniUrlOrParsableVersion(strIni As String, strManifest As String)
        ' The cases give no ini at all, a URL outside [General], and a version that does not
        ' parse, and each must yield Version 0.0.
        Write(strIni, strManifest)
        Assert.Equal(New Version(), AdvancedInstallerUpdate.GetLatestUpdateVersion())
    End Sub

    <Theory>
    <InlineData("99.0", True)>
    <InlineData("1.0.0.0", False)>
    Public Sub MainFormShowsTheUpdateLinkOnlyForANewerVersion(strVersion As String, blnShown As Boolean)
        Write("[General]" & vbLf & "URL={0}", "[Update]" & vbLf & "Version=" & strVersion)
        Settings.SyncPort = 19514
        Using fMain As New frmMain
            fMain.Show()
            Assert.Equal(blnShown, fMain.llUpdateLabel.Visible)
            fMain.Close()
        End Using
    End Sub

End Class
