Imports System.Data.SqlClient

' Every test class here shares one database, so test classes run one after another.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Points BrateRo's settings at the SQL Server stand-in that .ci/run starts, and empties its tables.
''' </summary>
Public Module TestDatabase

    Public ReadOnly Property ConnectionString As String
        Get
            Dim strValue As String = Environment.GetEnvironmentVariable("BRATERO_TEST_CONNECTION")
            If String.IsNullOrEmpty(strValue) Then
                strValue = "Server=127.0.0.1,14333;Database=BrateRo;User ID=sa;Password=BrateRo;"
            End If
            Return strValue
        End Get
    End Property

    ''' <summary>
    ''' Empties every table and sets the program's connection string to the test database.
    ''' </summary>
    Public Function Open() As SqlConnection
        Settings.ConnectionString = ConnectionString
        Dim scConnection As New SqlConnection(ConnectionString)
        scConnection.Open()
        For Each strTable As String In {"ProductMaterials", "Ingredients", "Products", "Vessels", "Materials", "Users"}
            Using scCommand As New SqlCommand("DELETE FROM [" & strTable & "]", scConnection)
                scCommand.ExecuteNonQuery()
            End Using
        Next
        Return scConnection
    End Function

End Module
