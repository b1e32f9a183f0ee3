Imports System.Net
Imports System.Net.Sockets
Imports System.Security.Cryptography
Imports System.Text
Imports SQLite

Public Class SyncTests

    <Fact>
    Public Sub MobileDatabaseDownloadsMarksAndUploads()
        Using scServer = TestDatabase.Open()
            Dim pProduct As New Products("P1", "Product")
            Dim mMaterial As New Materials("M1", "Material")
            pProduct.Save(scServer)
            mMaterial.Save(scServer)
            Dim pmLink As New ProductMaterials(pProduct.ProductID, mMaterial.MaterialID, "P1", "M1")
            Dim vVessel As New Vessels With {.VesselCode = "V1", .VesselName = "Vessel"}
            Dim uUser As New Users With {.UserName = "u", .UserRole = "Admin", .PasswordHash = {1}, .PasswordSalt = {2}}
            pmLink.Save(scServer)
            vVessel.Save(scServer)
            uUser.Save(scServer)

            Dim strFile = Path.GetTempFileName()
            Using scFile As New SQLiteConnection(strFile)
                scFile.CreateTable(Of Ingredients)()
                scFile.CreateTable(Of Products)()
                ' A stale product sits in the handheld file. Afterwards only P1 remains, so the
                ' upload replaces the handheld's product table rather than merging into it.
                scFile.Insert(New Products("OLD", "Stale"))
                For Each strBatch In {"B0", "B1", "B2"}
                    ' B0 is already flagged as synced, while B1 and B2 are not.
                    scFile.Insert(New Ingredients With {.Date = Now, .VesselCode = "V1", .ProductCode = "P1", .ProcessOrderNo = "1",
                                  .MaterialCode = "M1", .Status = "OK", .BatchNumber = strBatch, .Synced = (strBatch = "B0")})
                Next
            End Using

            Using mdb As New MobileDatabase(strFile)
                ' Only the two unsynced scans are copied to the server.
                Assert.Equal(2, mdb.DownloadScans(scServer))
                mdb.ClearScans()
                mdb.UploadData(scServer)
            End Using

            Assert.Equal({"B1", "B2"}, Ingredients.LoadAll(scServer).Select(Function(i) i.BatchNumber).OrderBy(Function(s) s))
            Using scFile As New SQLiteConnection(strFile)
                ' Every scan left in the handheld file must be flagged as synced, and each
                ' reference table there must hold exactly the one server row.
                Assert.All(scFile.Table(Of Ingredients)(), Sub(i) Assert.True(i.Synced))
                Assert.Equal("P1", scFile.Table(Of Products)().Single().ProductCode)
                For Each strTable In {"Vessels", "Materials", "ProductMaterials", "Users"}
                    Assert.Equal(1, scFile.ExecuteScalar(Of Integer)("SELECT COUNT(*) FROM [" & strTable & "]"))
                Next
            End Using
            File.Delete(strFile)
        End Using
    End Sub

    <Fact>
    Public Sub MainWindowHandsBackTheScansMarkedSyncedWhenTheUploadFails()
        Using scServer = TestDatabase.Open(), fMain As New frmMain()
            Call New Products("P1", "Product").Save(scServer)
            ' The handheld's Products table has a required column that the server's products lack.
            Dim strFile = Path.GetTempFileName()
            Using scFile As New SQLiteConnection(strFile)
                scFile.CreateTable(Of Ingredients)()
                scFile.Insert(New Ingredients With {.Date = Now, .Status = "OK", .BatchNumber = "B1"})
                scFile.Execute("CREATE TABLE [Products] ([ProductID] varchar(36) PRIMARY KEY NOT NULL, [Weight] integer NOT NULL)")
            End Using
            ' The event arguments carry the handheld file's bytes, and the handler replaces
            ' Database with the file to send back.
            Dim eRequest As New SyncServer.DatabaseSyncRequestEventArgs(File.ReadAllBytes(strFile))

            ' The handler shows the failure in a message box; the timer closes it.
            Using tClose As New Timer With {.Interval = 200, .Enabled = True}
                AddHandler tClose.Tick, Sub() Application.OpenForms.Cast(Of Form)().Where(Function(f) f.Text = "Error").ToList().ForEach(Sub(f) f.Close())
                ' The handler is private, so it is found by name through reflection and invoked
                ' with the form as sender.
                GetType(frmMain).GetMethod("m_ssServer_DataBaseSyncRequest", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(fMain, {fMain, eRequest})
            End Using

            ' The scan reached the server even though writing the server data into the handheld
            ' file failed.
            Assert.Equal("B1", Ingredients.LoadAll(scServer).Single().BatchNumber)
            File.WriteAllBytes(strFile, eRequest.Database)
            Using scFile As New SQLiteConnection(strFile)
                ' The returned file still flags the scan as synced, so a later download skips it.
                Assert.True(scFile.Table(Of Ingredients)().Single().Synced)
            End Using
            File.Delete(strFile)
        End Using
    End Sub

    ' Plays the handheld against a SyncServer whose handler reverses the file; Nothing means a NAK.
    Private Shared Function Handheld(intPort As Integer, strPassword As String, abytFile() As Byte, Optional abytMD5() As Byte = Nothing) As Byte()
        ' The server always expects "secret", and the caller's password is what the client proves,
        ' so any other value gets a refusal.
        Dim ssServer As New SyncServer With {.ListenAddress = IPAddress.Loopback, .SyncPort = intPort, .SyncPassword = "secret"}
        AddHandler ssServer.DatabaseSyncRequest, Sub(s, e) e.Database = e.Database.Reverse().ToArray()
        ssServer.StartServer()
        Try
            Using tcClient As New TcpClient("127.0.0.1", intPort)
                Dim nsStream = tcClient.GetStream()
                Dim brReader As New BinaryReader(nsStream)
                Dim abytNonce(15) As Byte
                nsStream.Write(abytNonce, 0, 16)
                ' The client sends a 16-byte nonce, reads the server's 16-byte challenge, and
                ' answers with the 20-byte SHA-1 of challenge, nonce and UTF-8 password, in that
                ' order.
                Dim abytAuth = SHA1.Create().ComputeHash(brReader.ReadBytes(16).Concat(abytNonce).Concat(Encoding.UTF8.GetBytes(strPassword)).ToArray())
                nsStream.Write(abytAuth, 0, 20)
                ' A zero status byte means the server refused the login.
                If brReader.ReadByte() = 0 Then Return Nothing

                Dim msCommand As New MemoryStream
                Dim bwCommand As New BinaryWriter(msCommand)
                bwCommand.Write(CByte(1))
                ' The length field counts what follows it: 4 bytes of file length, the file and
                ' the 16-byte MD5. A 3-byte file therefore gives 23.
                bwCommand.Write(abytFile.Length + 20)
                bwCommand.Write(abytFile.Length)
                bwCommand.Write(abytFile)
                ' Callers may pass their own digest to exercise the server's check.
                bwCommand.Write(If(abytMD5, MD5.Create().ComputeHash(abytFile)))
                nsStream.Write(msCommand.ToArray(), 0, CInt(msCommand.Length))
                ' A second zero status byte means the command was refused.
                If brReader.ReadByte() = 0 Then Return Nothing

                ' After the status byte the reply holds an outer length, skipped here, then the
                ' file length, the file and its MD5, which must match the bytes received.
                brReader.ReadInt32()
                Dim abytResult = brReader.ReadBytes(brReader.ReadInt32())
                Assert.Equal(MD5.Create().ComputeHash(abytResult), brReader.ReadBytes(16))
                Return abytResult
            End Using
        Finally
            ' The listener is stopped even on an early return or a failed assertion.
            ssServer.StopServer()
        End Try
    End Function

    <Fact>
    Public Sub SyncServerReturnsTheHandlersFile()
        ' The handler reverses the bytes, so {1, 2, 3} comes back as {3, 2, 1}.
        Assert.Equal(New Byte() {3, 2, 1}, Handheld(19511, "secret", {1, 2, 3}))
    End Sub

    <Fact>
    Public Sub SyncServerRefusesAWrongPassword()
        ' Each test uses its own port, so their listeners do not collide.
        Assert.Null(Handheld(19512, "wrong", {1, 2, 3}))
    End Sub

    <Fact>
    Public Sub SyncServerRefusesAFileWithABadMD5()
        Assert.Null(Handheld(19513, "secret", {1, 2, 3}, New Byte(15) {}))
    End Sub

End Class
