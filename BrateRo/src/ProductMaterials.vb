' Moves product-to-material link rows between SQL Server and in-memory lists. Rows built in code
' are flagged new, and only those are inserted on save; rows read from the database count as
' stored, and only those are deleted. Sync ties these together: it loads the current links keyed
' by their product and material code pair, inserts incoming pairs that are absent and deletes
' stored pairs that the incoming list lacks. The single-row and batch operations share the command
' builders, and the transaction overloads differ only in attaching the given transaction.
Imports System.ComponentModel
Imports System.Data.SqlClient

Public Class ProductMaterials
	<System.ComponentModel.Browsable(False)>
	<SQLite.PrimaryKey()>
	Public Property ProductMaterialID As Guid
	<SQLite.NotNull()>
	Public Property ProductID As Guid
	<SQLite.NotNull()>
	Public Property MaterialID As Guid

	<SQLite.Ignore()>
	Public ReadOnly Property ProductCode As String
	<SQLite.Ignore()>
	Public ReadOnly Property MaterialCode As String

	''' <summary>
	''' True only for objects built by the public constructor, until their insert runs. It gates
	''' both saving and deleting.
	''' </summary>
	Private m_blnIsNew As Boolean

#Region " CONSTRUCTORS "

	''' <summary>
	''' Generates a fresh ProductMaterialID and marks the row new, so the next Save or SaveAll
	''' inserts it.
	''' </summary>
	Public Sub New(gProductID As Guid, gMaterialID As Guid, strProductCode As String, strMaterialCode As String)
		Me.ProductMaterialID = Guid.NewGuid
		Me.ProductID = gProductID
		Me.MaterialID = gMaterialID
		Me._ProductCode = strProductCode
		Me._MaterialCode = strMaterialCode

		Me.m_blnIsNew = True
	End Sub

	''' <summary>
	''' Leaves m_blnIsNew False, so loaded rows are never reinserted and can be deleted. The reader
	''' must expose the ProductID, MaterialID, ProductCode and MaterialCode columns.
	''' </summary>
	Private Sub New(drReader As SqlDataReader)
		Me.ProductMaterialID = Guid.NewGuid

		Me.ProductID = drReader("ProductID")
		Me.MaterialID = drReader("MaterialID")
		Me._ProductCode = drReader("ProductCode")
		Me._MaterialCode = drReader("MaterialCode")
	End Sub

#End Region

	''' <summary>
	''' Expects a command from CreateInsert, because it writes all four parameters by name.
	''' </summary>
	Private Sub SetParams(scCommand As SqlCommand)
		scCommand.Parameters("@ProductID").Value = Me.ProductID
		scCommand.Parameters("@MaterialID").Value = Me.MaterialID

		scCommand.Parameters("@ProductCode").Value = Me.ProductCode
		scCommand.Parameters("@MaterialCode").Value = Me.MaterialCode
	End Sub

	''' <summary>
	''' Keys each row by its (ProductCode, MaterialCode) pair. Dictionary.Add throws if the join
	''' returns the same pair twice.
	''' </summary>
	Public Shared Function LoadDictionary(scConnection As SqlConnection) As Dictionary(Of (String, String), ProductMaterials)
		Dim dicData As New Dictionary(Of (String, String), ProductMaterials)

		Dim strSQL As String = "SELECT pm.[ProductID], pm.[MaterialID], p.[ProductCode], m.[MaterialCode] " &
			"FROM [ProductMaterials] pm INNER JOIN [Products] p ON p.[ProductID] = pm.[ProductID] " &
				"INNER JOIN [Materials] m ON m.[MaterialID] = pm.[MaterialID]"
		Using scCommand As New SqlCommand(strSQL, scConnection)
			Using drReader As SqlDataReader = scCommand.ExecuteReader
				Try
					While drReader.Read
						dicData.Add((drReader("ProductCode"), drReader("MaterialCode")), New ProductMaterials(drReader))
					End While
				Finally
					drReader.Close()
				End Try
			End Using
		End Using

		Return dicData
	End Function

	Public Shared Function LoadAll(scConnection As SqlConnection) As BindingList(Of ProductMaterials)
		Dim lstData As New BindingList(Of ProductMaterials)

		Dim strSQL As String = "SELECT pm.[ProductID], pm.[MaterialID], p.[ProductCode], m.[MaterialCode] " &
			"FROM [ProductMaterials] pm INNER JOIN [Products] p ON p.[ProductID] = pm.[ProductID] " &
				"INNER JOIN [Materials] m ON m.[MaterialID] = pm.[MaterialID]"
		Using scCommand As New SqlCommand(strSQL, scConnection)
			Using drReader As SqlDataReader = scCommand.ExecuteReader
				Try
					While drReader.Read
						lstData.Add(New ProductMaterials(drReader))
					End While
				Finally
					drReader.Close()
				End Try
			End Using
		End Using

		Return lstData
	End Function

	''' <summary>
	''' Clears the new flag row by row as each insert succeeds. If it fails part-way, earlier rows
	''' stay marked saved, so calling it again inserts only the rest.
	''' </summary>
	Public Shared Sub SaveAll(scConnection As SqlConnection, blData As BindingList(Of ProductMaterials))
		Using scInsert As SqlCommand = CreateInsert(scConnection)
			For Each pmCurrent As ProductMaterials In blData
				If pmCurrent.m_blnIsNew Then
					pmCurrent.SetParams(scInsert)
					scInsert.ExecuteNonQuery()
					pmCurrent.m_blnIsNew = False
				End If
			Next
		End Using
	End Sub

	Public Shared Sub SaveAll(scConnection As SqlConnection, stTransaction As SqlTransaction, blData As BindingList(Of ProductMaterials))
		Using scInsert As SqlCommand = CreateInsert(scConnection, stTransaction)
			For Each pmCurrent As ProductMaterials In blData
				If pmCurrent.m_blnIsNew Then
					pmCurrent.SetParams(scInsert)
					scInsert.ExecuteNonQuery()
					pmCurrent.m_blnIsNew = False
				End If
			Next
		End Using
	End Sub

	''' <summary>
	''' Skips rows flagged new, because they were never stored. Rows are matched on ProductID and
	''' MaterialID, not on ProductMaterialID.
	''' </summary>
	Public Shared Sub DeleteAll(scConnection As SqlConnection, blData As BindingList(Of ProductMaterials))
		Using scDelete As SqlCommand = CreateDelete(scConnection)
			For Each pmCurrent As ProductMaterials In blData
				If Not pmCurrent.m_blnIsNew Then
					scDelete.Parameters("@ProductID").Value = pmCurrent.ProductID
					scDelete.Parameters("@MaterialID").Value = pmCurrent.MaterialID
					scDelete.ExecuteNonQuery()
				End If
			Next
		End Using
	End Sub

	Public Shared Sub DeleteAll(scConnection As SqlConnection, stTransaction As SqlTransaction, lstData As List(Of ProductMaterials))
		Using scDelete As SqlCommand = CreateDelete(scConnection, stTransaction)
			For Each pmCurrent As ProductMaterials In lstData
				If Not pmCurrent.m_blnIsNew Then
					scDelete.Parameters("@ProductID").Value = pmCurrent.ProductID
					scDelete.Parameters("@MaterialID").Value = pmCurrent.MaterialID
					scDelete.ExecuteNonQuery()
				End If
			Next
		End Using
	End Sub

	''' <summary>
	''' Works by code pairs, not IDs. Example: with stored {(P1,M1),(P1,M2)} and incoming
	''' {(P1,M2),(P2,M1),(P2,M1)}, it deletes (P1,M1) and inserts (P2,M1) once, because lstAdded
	''' filters the repeat. Deletes run before inserts, and neither runs in a transaction.
	''' </summary>
	Public Shared Sub Sync(scConnection As SqlConnection, blIncoming As BindingList(Of ProductMaterials))
		Dim dicIncoming As New Dictionary(Of (String, String), ProductMaterials)
		Dim lstAdded As New List(Of (String, String))
		Dim pmIncoming As ProductMaterials
		Dim blSave As New BindingList(Of ProductMaterials)
		Dim blDelete As New BindingList(Of ProductMaterials)

		Dim dicCurrent As Dictionary(Of (String, String), ProductMaterials) = ProductMaterials.LoadDictionary(scConnection)

		' Only the first incoming row for each pair is kept, and this map decides which stored
		' rows survive.
		For Each pmIncoming In blIncoming
			If Not dicIncoming.ContainsKey((pmIncoming.ProductCode, pmIncoming.MaterialCode)) Then
				dicIncoming.Add((pmIncoming.ProductCode, pmIncoming.MaterialCode), pmIncoming)
			End If
		Next pmIncoming

		For Each pmIncoming In blIncoming
			If Not dicCurrent.ContainsKey((pmIncoming.ProductCode, pmIncoming.MaterialCode)) AndAlso Not lstAdded.Contains((pmIncoming.ProductCode, pmIncoming.MaterialCode)) Then
				blSave.Add(pmIncoming)
				lstAdded.Add((pmIncoming.ProductCode, pmIncoming.MaterialCode))
			End If
		Next

		For Each kvpCurrent As KeyValuePair(Of (String, String), ProductMaterials) In dicCurrent
			If Not dicIncoming.ContainsKey(kvpCurrent.Key) Then
				blDelete.Add(kvpCurrent.Value)
			End If
		Next kvpCurrent

		' The rows to delete come from dicCurrent, so they carry the stored IDs that the delete
		' matches on.
		If blDelete.Count > 0 Then
			ProductMaterials.DeleteAll(scConnection, blDelete)
		End If
		If blSave.Count > 0 Then
			ProductMaterials.SaveAll(scConnection, blSave)
		End If
	End Sub

	Public Sub Save(scConnection As SqlConnection)
		If Me.m_blnIsNew Then
			Using scInsert As SqlCommand = CreateInsert(scConnection)
				SetParams(scInsert)
				scInsert.ExecuteNonQuery()
			End Using
			Me.m_blnIsNew = False
		End If
	End Sub

	''' <summary>
	''' Runs whatever the new flag says; for a row never inserted it affects no stored row unless
	''' one already has the same ProductID and MaterialID.
	''' </summary>
	Public Sub Delete(scConnection As SqlConnection)
		Using scDelete As SqlCommand = CreateDelete(scConnection)
			scDelete.Parameters("@ProductID").Value = Me.ProductID
			scDelete.Parameters("@MaterialID").Value = Me.MaterialID
			scDelete.ExecuteNonQuery()
		End Using
	End Sub

	''' <summary>
	''' With the default transaction of Nothing, the command runs outside any transaction. The
	''' VarChar parameters have no size set, so each length is taken from the value assigned.
	''' </summary>
	Private Shared Function CreateInsert(scConnection As SqlConnection, Optional stTransaction As SqlTransaction = Nothing) As SqlCommand
		Dim strInsert As String = "INSERT INTO [ProductMaterials] ([ProductID], [MaterialID], [ProductCode], [MaterialCode]) " &
			"VALUES (@ProductID, @MaterialID, @ProductCode, @MaterialCode)"
		Dim scCommand As New SqlCommand(strInsert, scConnection, stTransaction)

		scCommand.Parameters.Add("@ProductID", SqlDbType.UniqueIdentifier)
		scCommand.Parameters.Add("@MaterialID", SqlDbType.UniqueIdentifier)

		scCommand.Parameters.Add("@ProductCode", SqlDbType.VarChar)
		scCommand.Parameters.Add("@MaterialCode", SqlDbType.VarChar)

		Return scCommand
	End Function

	Private Shared Function CreateDelete(scConnection As SqlConnection, Optional stTransaction As SqlTransaction = Nothing) As SqlCommand
		Dim strDelete As String = "DELETE FROM [ProductMaterials] WHERE [ProductID] = @ProductID AND [MaterialID] = @MaterialID"
		Dim scCommand As New SqlCommand(strDelete, scConnection, stTransaction)

		scCommand.Parameters.Add("@ProductID", SqlDbType.UniqueIdentifier)
		scCommand.Parameters.Add("@MaterialID", SqlDbType.UniqueIdentifier)

		Return scCommand
	End Function

End Class
