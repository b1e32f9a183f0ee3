Imports System.ComponentModel
Imports System.Data.SqlClient

''' <summary>
''' The SQL Server data classes against the SQL Server stand-in, called as the program calls them.
''' </summary>
Public Class DataClassTests

    ''' <summary>
    ''' Runs one statement on the open connection. The checks use it to change a table without going
    ''' through the data objects.
    ''' </summary>
    Private Shared Sub Run(scConnection As SqlConnection, strSql As String)
        Using scCommand As New SqlCommand(strSql, scConnection)
            scCommand.ExecuteNonQuery()
        End Using
    End Sub

    ''' <summary>
    ''' Save inserts "a"; SaveAll inserts "b" and "c" and leaves the clean "a" alone, though its row
    ''' was changed behind its back; edits are written by SaveAll and Save; Delete and DeleteAll
    ''' remove the rows, and DeleteAll skips an item never saved.
    ''' </summary>
    Private Shared Sub CheckSaveAndDelete(Of T)(strTable As String, strText As String, fnNew As Func(Of String, T),
                                                fnLoadAll As Func(Of SqlConnection, BindingList(Of T)),
                                                subSaveAll As Action(Of SqlConnection, BindingList(Of T)),
                                                subDeleteAll As Action(Of SqlConnection, BindingList(Of T)))
        Using scConnection = TestDatabase.Open()
            ' Items from fnNew start unsaved. T is known only at run time, so the Save and Delete
            ' calls on oA, oB and oC are late-bound, as in GridTab.Store.
            Dim blData As New BindingList(Of T)({"a", "b", "c"}.Select(fnNew).ToList())
            Dim oA As Object = blData(0), oB As Object = blData(1), oC As Object = blData(2)
            ' Save inserts a. The UPDATE then sets the text column of every stored row, only a's
            ' so far, to 'outside' while oA itself is unchanged.
            oA.Save(scConnection)
            Run(scConnection, "UPDATE [" & strTable & "] SET [" & strText & "] = 'outside'")
            ' This SaveAll must insert b and c and leave the unchanged a alone. If it rewrote a,
            ' 'outside' would be lost and the assertion below would find 'a'.
            subSaveAll(scConnection, blData)
            ' CallByName sets the text property by its name, so one routine serves every table.
            ' The next SaveAll must write this edit as an update, not as another row.
            CallByName(oB, strText, CallType.Let, "b edited")
            subSaveAll(scConnection, blData)
            CallByName(oC, strText, CallType.Let, "c edited")
            ' Save on an item already stored writes its edit as an update.
            oC.Save(scConnection)

            ' Sorting makes the check independent of load order. Exactly three texts also prove
            ' that no extra rows were inserted.
            Dim lstTexts = fnLoadAll(scConnection).Select(Function(o) CStr(CallByName(o, strText, CallType.Get))).OrderBy(Function(s) s)
            Assert.Equal({"b edited", "c edited", "outside"}, lstTexts)

            ' Delete removes a's row, leaving b and c.
            oA.Delete(scConnection)
            Assert.Equal(2, fnLoadAll(scConnection).Count)
            ' d is never saved, so DeleteAll must pass over it; the table still has to end up
            ' empty.
            blData.Add(fnNew("d"))
            subDeleteAll(scConnection, blData)
            Assert.Empty(fnLoadAll(scConnection))
        End Using
    End Sub

    <Fact>
    Public Sub Products_SaveAndDelete()
        ' Products and Materials take code and description in their constructors, and both get the
        ' same letter here.
        CheckSaveAndDelete("Products", "ProductDescription", Function(s) New Products(s, s),
                           AddressOf Products.LoadAll, AddressOf Products.SaveAll, AddressOf Products.DeleteAll)
    End Sub

    <Fact>
    Public Sub Vessels_SaveAndDelete()
        ' The table name is spliced into the UPDATE exactly as passed, capitals included.
        CheckSaveAndDelete("VESSELS", "VesselName", Function(s) New Vessels With {.VesselCode = s, .VesselName = s},
                           AddressOf Vessels.LoadAll, AddressOf Vessels.SaveAll, AddressOf Vessels.DeleteAll)
    End Sub

    <Fact>
    Public Sub Materials_SaveAndDelete()
        CheckSaveAndDelete("Materials", "MaterialDescription", Function(s) New Materials(s, s),
                           AddressOf Materials.LoadAll, AddressOf Materials.SaveAll, AddressOf Materials.DeleteAll)
    End Sub

    <Fact>
    Public Sub Ingredients_SaveAndDelete()
        ' Every ingredient gets the same vessel, product and material codes; only BatchNumber, the
        ' column the check edits, differs.
        CheckSaveAndDelete("Ingredients", "BatchNumber", Function(s) NewIngredient(Date.Now, s),
                           AddressOf Ingredients.LoadAll, AddressOf Ingredients.SaveAll, AddressOf Ingredients.DeleteAll)
    End Sub

    <Fact>
    Public Sub Users_SaveAndDelete()
        ' UserRole is the column the check edits, while UserName keeps the letter.
        CheckSaveAndDelete("Users", "UserRole", Function(s) NewUser(s),
                           AddressOf Users.LoadAll, AddressOf Users.SaveAll, AddressOf Users.DeleteAll)
    End Sub

    Private Shared Function NewIngredient(dDate As Date, strBatch As String) As Ingredients
        Return New Ingredients With {.Date = dDate, .VesselCode = "V1", .ProductCode = "P1", .ProcessOrderNo = "PO1",
            .MaterialCode = "M1", .Status = "Done", .BatchNumber = strBatch}
    End Function

    Private Shared Function NewUser(strName As String) As Users
        ' Fixed hash and salt bytes are stored only to fill the columns; no password is checked
        ' against them.
        Return New Users With {.UserName = strName, .UserRole = "Operator", .PasswordHash = {1, 2, 3}, .PasswordSalt = {0, 255}}
    End Function

    <Fact>
    Public Sub ProductMaterials_SaveInsertsOnlyNewRowsAndDeletes()
        Using scConnection = TestDatabase.Open()
            Dim pA As New Products("A", "Product A"), m1 As New Materials("1", "Material 1"), m2 As New Materials("2", "Material 2")
            pA.Save(scConnection) : m1.Save(scConnection) : m2.Save(scConnection)
            Dim pmA1 As New ProductMaterials(pA.ProductID, m1.MaterialID, "A", "1")
            ' Saving the same link twice, and again through SaveAll, must leave one A1 row. Save
            ' therefore inserts only links not yet stored.
            pmA1.Save(scConnection)
            pmA1.Save(scConnection)
            ProductMaterials.SaveAll(scConnection, New BindingList(Of ProductMaterials) From {pmA1, New ProductMaterials(pA.ProductID, m2.MaterialID, "A", "2")})

            Dim blLoaded = ProductMaterials.LoadAll(scConnection)
            Assert.Equal({"A1", "A2"}, blLoaded.Select(Function(pm) pm.ProductCode & pm.MaterialCode).OrderBy(Function(s) s))
            pmA1.Delete(scConnection)
            Assert.Single(ProductMaterials.LoadAll(scConnection))
            ' blLoaded still holds A1, already deleted; DeleteAll over both must leave the table
            ' empty.
            ProductMaterials.DeleteAll(scConnection, blLoaded)
            Assert.Empty(ProductMaterials.LoadAll(scConnection))
        End Using
    End Sub

    <Fact>
    Public Sub ProductMaterials_SyncMatchesTheIncomingCodePairs()
        Using scConnection = TestDatabase.Open()
            Dim pA As New Products("A", ""), pB As New Products("B", ""), m1 As New Materials("1", ""), m2 As New Materials("2", "")
            Products.SaveAll(scConnection, New BindingList(Of Products) From {pA, pB})
            Materials.SaveAll(scConnection, New BindingList(Of Materials) From {m1, m2})
            ' The starting links are A1 and A2.
            ProductMaterials.SaveAll(scConnection, New BindingList(Of ProductMaterials) From {
                New ProductMaterials(pA.ProductID, m1.MaterialID, "A", "1"), New ProductMaterials(pA.ProductID, m2.MaterialID, "A", "2")})

            ' The incoming pairs are A2, B1 and B1 again. Sync removes A1, keeps A2 and adds B1
            ' once, as the key check below shows.
            ProductMaterials.Sync(scConnection, New BindingList(Of ProductMaterials) From {
                New ProductMaterials(pA.ProductID, m2.MaterialID, "A", "2"),
                New ProductMaterials(pB.ProductID, m1.MaterialID, "B", "1"),
                New ProductMaterials(pB.ProductID, m1.MaterialID, "B", "1")})

            Dim dicLoaded = ProductMaterials.LoadDictionary(scConnection)
            Assert.Equal({("A", "2"), ("B", "1")}, dicLoaded.Keys.OrderBy(Function(k) k.Item1))
        End Using
    End Sub

    <Fact>
    Public Sub TransactionOverloads_RollbackLeavesNothingAndCommitKeeps()
        Using scConnection = TestDatabase.Open()
            ' The same saves run twice, rolled back first and then committed, with fresh objects
            ' built on each pass.
            For Each blnCommit In {False, True}
                Dim p As New Products("A", ""), m As New Materials("1", "")
                Using stTransaction = scConnection.BeginTransaction()
                    Products.SaveAll(scConnection, stTransaction, New BindingList(Of Products) From {p})
                    Materials.SaveAll(scConnection, stTransaction, New BindingList(Of Materials) From {m})
                    ' The link uses the IDs that the SaveAll calls above just gave p and m inside
                    ' the same transaction.
                    ProductMaterials.SaveAll(scConnection, stTransaction, New BindingList(Of ProductMaterials) From {
                        New ProductMaterials(p.ProductID, m.MaterialID, "A", "1")})
                    If blnCommit Then stTransaction.Commit() Else stTransaction.Rollback()
                End Using
                ' After the rollback no link exists; after the commit exactly one does.
                Assert.Equal(If(blnCommit, 1, 0), ProductMaterials.LoadAll(scConnection).Count)
            Next

            Dim lstLinks = ProductMaterials.LoadAll(scConnection).ToList()
            Dim lstMaterials = Materials.LoadAll(scConnection).ToList(), lstProducts = Products.LoadAll(scConnection).ToList()
            ' The deletes run children first (links, then materials, then products), once rolled
            ' back and once committed. After the rollback the link is still there.
            For Each blnCommit In {False, True}
                Using stTransaction = scConnection.BeginTransaction()
                    ProductMaterials.DeleteAll(scConnection, stTransaction, lstLinks)
                    Materials.DeleteAll(scConnection, stTransaction, lstMaterials)
                    Products.DeleteAll(scConnection, stTransaction, lstProducts)
                    If blnCommit Then stTransaction.Commit() Else stTransaction.Rollback()
                End Using
                Assert.Equal(If(blnCommit, 0, 1), ProductMaterials.LoadAll(scConnection).Count)
            Next
        End Using
    End Sub

    <Fact>
    Public Sub LoadDictionary_StripsCrLfFromTheKeyAndTheLastRowWins()
        Using scConnection = TestDatabase.Open()
            ' "A" and "A" with CR LF are distinct stored rows but share a key once CR LF is
            ' stripped. The row loaded last wins, and its stored code keeps the CR LF.
            Products.SaveAll(scConnection, New BindingList(Of Products) From {New Products("A", "first"), New Products("A" & vbCrLf, "second"), New Products("B", "")})
            Materials.SaveAll(scConnection, New BindingList(Of Materials) From {New Materials("A", "first"), New Materials("A" & vbCrLf, "second"), New Materials("B", "")})

            Dim dicProducts = Products.LoadDictionary(scConnection)
            Dim dicMaterials = Materials.LoadDictionary(scConnection)
            Assert.Equal({"A", "B"}, dicProducts.Keys.OrderBy(Function(s) s))
            Assert.Equal({"A", "B"}, dicMaterials.Keys.OrderBy(Function(s) s))
            Assert.Equal("second", dicProducts("A").ProductDescription)
            Assert.Equal("A" & vbCrLf, dicMaterials("A").MaterialCode)
            Assert.Equal("second", dicMaterials("A").MaterialDescription)
        End Using
    End Sub

    <Fact>
    Public Sub Users_GetUserIgnoresCaseAndAddUserFindsOrAddsTheUser()
        Using scConnection = TestDatabase.Open()
            Dim uAdmin = NewUser("Admin")
            ' A 32-byte hash checks that the full byte array comes back unchanged.
            uAdmin.PasswordHash = Enumerable.Range(0, 32).Select(Function(i) CByte(i)).ToArray()
            uAdmin.Save(scConnection)

            ' A name typed in mixed case finds the same user.
            Dim uFound = Users.GetUser(scConnection, "aDMIN")
            Assert.Equal(uAdmin.UserID, uFound.UserID)
            Assert.Equal(uAdmin.PasswordHash, uFound.PasswordHash)
            Assert.Equal(uAdmin.PasswordSalt, uFound.PasswordSalt)
            Assert.Null(Users.GetUser(scConnection, "nobody"))
            ' For a name already present, AddUser returns the existing user instead of adding one.
            Assert.Equal(uAdmin.UserID, Users.AddUser(scConnection, "Admin", "Operator", {1}).UserID)
            ' Login must work for the added user: re-hashing "pw" with the stored salt has to give
            ' the stored hash.
            Dim uAdded = Users.AddUser(scConnection, "nobody", "Operator", frmLogin.HashPassword({}, "pw"))
            Dim uStored = Users.GetUser(scConnection, "nobody")
            Assert.Equal(uAdded.UserID, uStored.UserID)
            Assert.Equal(frmLogin.HashPassword(uStored.PasswordSalt, "pw"), uStored.PasswordHash)
        End Using
    End Sub

    <Fact>
    Public Sub Ingredients_LoadUnexportedUntilMarkAllExported()
        Using scConnection = TestDatabase.Open()
            Dim dLater = New DateTime(2024, 5, 6, 7, 8, 9).AddTicks(1234567)
            ' One ingredient has a time with sub-second ticks and a two-line batch number; the
            ' other has the earliest date and an empty batch. Loaded in date order, both must come
            ' back unchanged.
            Ingredients.SaveAll(scConnection, New BindingList(Of Ingredients) From {NewIngredient(dLater, "B1" & vbCrLf & "B2"), NewIngredient(Date.MinValue, "")})

            Dim blUnexported = Ingredients.LoadUnexported(scConnection)
            Assert.Equal({Date.MinValue, dLater}, blUnexported.Select(Function(i) i.Date))
            Assert.Equal("B1" & vbCrLf & "B2", blUnexported(1).BatchNumber)

            ' After MarkAllExported nothing is unexported, but a row saved afterwards counts as
            ' unexported again.
            Ingredients.MarkAllExported(scConnection)
            Assert.Empty(Ingredients.LoadUnexported(scConnection))
            ' A new ingredient whose status was never set is stored with an empty one.
            Call New Ingredients With {.Date = dLater, .BatchNumber = "new"}.Save(scConnection)
            ' Only the new row is unexported, while LoadAll still returns all three rows.
            Assert.Equal("new", Ingredients.LoadUnexported(scConnection).Single().BatchNumber)
            Assert.Equal(3, Ingredients.LoadAll(scConnection).Count)
        End Using
    End Sub

    <Fact>
    Public Sub Save_DuplicateKeyThrowsSqlException()
        Using scConnection = TestDatabase.Open()
            Dim p As New Products("A", "")
            p.Save(scConnection)
            ' A second product reusing the first one's ID must make Save throw SqlException.
            Dim pDuplicate As New Products("B", "") With {.ProductID = p.ProductID}
            Assert.Throws(Of SqlException)(Sub() pDuplicate.Save(scConnection))
        End Using
    End Sub

End Class
