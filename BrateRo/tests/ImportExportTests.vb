Imports System.ComponentModel

Public Class ImportExportTests

    <Fact>
    Public Sub ImportUpdatesAddsAndLinksByCode()
        Using scConnection = TestDatabase.Open()
            Call New Products("P1", "Old").Save(scConnection)
            Dim strFile As String = Path.GetTempFileName()
            ' P1's description is a quoted field that spans a line break, and the P2,M1 pair
            ' appears twice.
            File.WriteAllText(strFile, "Prod,PDesc,Mat,MDesc" & vbCrLf &
                "P1,""New" & vbCrLf & "one"",M1,Mat one" & vbCrLf &
                "P2,Two,M1,Mat one" & vbCrLf & "P2,Two,M2,Mat two" & vbCrLf & "P2,Two,M1,Mat one" & vbCrLf)
            Dim aMappings = {New ColumnMapper.MappingEntry("Prod", "ProductCode"), New ColumnMapper.MappingEntry("PDesc", "ProductDescription"),
                             New ColumnMapper.MappingEntry("Mat", "MaterialCode"), New ColumnMapper.MappingEntry("MDesc", "MaterialDescription")}

            ' The counts cover new rows only. P2 is counted, while P1 already exists and is only
            ' updated. M1 and M2 are counted, and there are three distinct links, because the
            ' repeated P2,M1 row adds no link.
            Dim tCounts = frmImportDataWizard.ImportFile(strFile, aMappings)

            Assert.Equal((1, 2, 3), (tCounts.Products, tCounts.Materials, tCounts.Links))
            Dim dicProducts = Products.LoadDictionary(scConnection)
            Assert.Equal({"P1", "P2"}, dicProducts.Keys.OrderBy(Function(s) s))
            Assert.Equal("New" & vbCrLf & "one", dicProducts("P1").ProductDescription)
            Assert.Equal("Mat two", Materials.LoadDictionary(scConnection)("M2").MaterialDescription)
            ' Link keys are (product code, material code) tuples, ordered here by their joined
            ' text.
            Assert.Equal({("P1", "M1"), ("P2", "M1"), ("P2", "M2")}, ProductMaterials.LoadDictionary(scConnection).Keys.OrderBy(Function(k) k.Item1 & k.Item2))
        End Using
    End Sub

    <Fact>
    Public Sub ExportGroupsByDayAndMarksExported()
        Using scConnection = TestDatabase.Open()
            Call New Materials("M1", "Mat, one").Save(scConnection)
            Dim blIngredients As New BindingList(Of Ingredients)
            ' Three scans fall on the first day, two of them batch B1, and one falls on the next
            ' day.
            For Each tRow In {(#2024-01-01 10:00#, "B1"), (#2024-01-01 11:00#, "B2"), (#2024-01-01 12:00#, "B1"), (#2024-01-02 09:00#, "B3")}
                blIngredients.Add(New Ingredients With {.Date = tRow.Item1, .VesselCode = "V1", .ProductCode = "P1", .MaterialCode = "M1", .Status = "", .BatchNumber = tRow.Item2})
            Next
            Ingredients.SaveAll(scConnection, blIngredients)
            Dim strFile As String = Path.GetTempFileName()

            ' The result counts data lines: one per day for the same vessel, product and material.
            ' Batches are joined with duplicates dropped, and fields holding commas are quoted.
            Assert.Equal(2, frmExportDataWizard.ExportFile(strFile))
            Assert.Equal({"Date,VESSEL,MIN,Raw material,RM Description,Batches",
                          "2024-01-01,V1,P1,M1,""Mat, one"",""B1, B2""",
                          "2024-01-02,V1,P1,M1,""Mat, one"",B3"}, File.ReadAllLines(strFile))
            ' Exported scans are flagged, so none is left unexported.
            Assert.Empty(Ingredients.LoadUnexported(scConnection))

            ' A second run finds nothing to export, returns 0 and writes only the header.
            Assert.Equal(0, frmExportDataWizard.ExportFile(strFile))
            Assert.Single(File.ReadAllLines(strFile))
        End Using
    End Sub

    <Fact>
    Public Sub ColumnMapperKeepsPairsOneToOne()
        Using cmMapper As New ColumnMapper
            Dim lstCounts As New List(Of Integer)
            AddHandler cmMapper.ColumnMatchesChanged, Sub(s, e) lstCounts.Add(e.MatchCount)
            cmMapper.SourceColumns = New List(Of String) From {"A", "B"}
            cmMapper.DestColumns = New List(Of String) From {"X", "Y"}

            cmMapper.AddMapping("A", "X")
            cmMapper.AddMapping("B", "Y")
            cmMapper.AddMapping("A", "Y")

            ' Setting each column list raises a count of 0. Adding A,X and then B,Y raises it to 1
            ' and then 2. Adding A,Y drops both A,X (same source) and B,Y (same target), which
            ' leaves 1.
            Assert.Equal({0, 0, 1, 2, 1}, lstCounts)
            Assert.Equal({("A", "Y")}, cmMapper.GetMappings().Select(Function(m) (m.SourceColumn, m.DestColumn)))
        End Using
    End Sub

End Class
