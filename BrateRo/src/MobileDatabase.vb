Imports System.ComponentModel
Imports System.Data.SqlClient
Imports SQLite

''' <summary>
''' The handheld's SQLite database, read and written through sqlite-net. The SQLite attributes on
''' the data classes give the table layout. Dispose closes the file.
''' </summary>
Public Class MobileDatabase
    Implements IDisposable

    Private m_scDatabase As SQLiteConnection
    Private m_blScans As BindingList(Of Ingredients)

    Public Sub New(ByVal strPath As String)
        m_scDatabase = New SQLiteConnection(strPath)
    End Sub

    ''' <summary>
    ''' Saves the scans not yet synced into SQL Server and returns their count. Rows read from the
    ''' file are built by Ingredients.New(), so they count as new and are inserted.
    ''' </summary>
    Public Function DownloadScans(ByVal scConnection As SqlConnection) As Integer
        m_scDatabase.CreateTable(Of Ingredients)()
        m_blScans = New BindingList(Of Ingredients)(m_scDatabase.Table(Of Ingredients)().Where(Function(iScan) Not iScan.Synced).ToList())
        Ingredients.SaveAll(scConnection, m_blScans)
        Return m_blScans.Count
    End Function

    ''' <summary>
    ''' Marks the scans of the last DownloadScans as Synced in the file.
    ''' </summary>
    Public Sub ClearScans()
        For Each iScan As Ingredients In m_blScans
            iScan.Synced = True
        Next
        m_scDatabase.UpdateAll(m_blScans)
    End Sub

    ''' <summary>
    ''' Replaces the file's reference tables with the server's current rows.
    ''' </summary>
    Public Sub UploadData(ByVal scConnection As SqlConnection)
        ReplaceTable(Products.LoadAll(scConnection))
        ReplaceTable(Vessels.LoadAll(scConnection))
        ReplaceTable(Materials.LoadAll(scConnection))
        ReplaceTable(ProductMaterials.LoadAll(scConnection))
        ReplaceTable(Users.LoadAll(scConnection))
    End Sub

    Private Sub ReplaceTable(Of T)(ByVal blRows As BindingList(Of T))
        m_scDatabase.CreateTable(GetType(T))
        m_scDatabase.DeleteAll(m_scDatabase.GetMapping(GetType(T)))
        m_scDatabase.InsertAll(blRows, GetType(T))
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        If m_scDatabase IsNot Nothing Then
            m_scDatabase.Dispose()
            m_scDatabase = Nothing
        End If
    End Sub

End Class
