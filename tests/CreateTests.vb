''' <summary>
''' Tests what btnCreate writes, reading the result back through the program's own modFindFCs and
''' modMiscStuff_AO. Each Add call chooses a geodatabase and moves one lbxVars item across, so
''' successive calls build an interleaved selection. FieldsOf renders each field of a written table
''' as name|alias|type|length.
''' </summary>
Public Class CreateTests
    Inherits InstalledData

    Private Sub Add(ByVal sGDB As String, ByVal iVar As Integer)
        Choose(sGDB)
        pForm.lbxVars.SetSelected(iVar, True)
        Press(pForm.btnAddSel)
    End Sub

    Private Function FieldsOf(ByVal sTable As String) As String()
        Dim pWSF As ESRI.ArcGIS.Geodatabase.IWorkspaceFactory = Nothing
        Dim pWS As ESRI.ArcGIS.Geodatabase.IWorkspace = Nothing
        Dim pTable As ESRI.ArcGIS.Geodatabase.ITable = Nothing
        BulkDE.modMiscStuff_AO.OpenFGDBTable(sTable, pWSF, pWS, pTable)
        ' Substring(13) cuts the 13-letter esriFieldType prefix, so esriFieldTypeDouble reads
        ' Double.
        Return Enumerable.Range(0, pTable.Fields.FieldCount).Select(Function(i) pTable.Fields.Field(i)).Select(
            Function(f) f.Name & "|" & f.AliasName & "|" & f.Type.ToString.Substring(13) & "|" & f.Length).ToArray
    End Function

    ' Variables from two geodatabases, interleaved: one table per source geodatabase, its fields in
    ' the list's order with their descriptions as aliases and their source types; a geodatabase of
    ' the same name is replaced.
    <Fact>
    Public Sub CreateWritesOneTablePerSourceGeodatabase()
        Add("Census", 3)
        Add("Spending", 1)
        Add("Census", 0)
        Add("Spending", 0)
        Dim sOut As String = Path.Combine(sRoot, "Out.gdb")
        ' A stale table in an existing Out.gdb; only the two new tables are found afterwards.
        WriteTable(Path.Combine(sOut, "Stale"), "OBJECTID|OBJECTID|OID|4")
        pForm.tbGDBFolder.Text = sRoot
        pForm.tbGDBName.Text = "Out"
        Press(pForm.btnCreate)

        sOut = sRoot & "\Out.gdb"
        Assert.Equal(sOut & "\Census_Tables_2020;" & sOut & "\Spending_Facts_2020", BulkDE.modFindFCs.FindAllFeatureClasses(sOut, False))
        ' TRACT_NAME comes first because Census item 3 was added before item 0; TEXT becomes
        ' String with length 20.
        Assert.Equal({"OBJECTID|OBJECTID|OID|4", "TRACT_NAME|Census Tract|String|20", "TOTPOP_CY|2020 Total Population|Double|0"}, FieldsOf(sOut & "\Census_Tables_2020"))
        Assert.Equal({"OBJECTID|OBJECTID|OID|4", "X1002_X|Meals Out|Integer|0", "X1001_X|2020 Food at Home Spending|Double|0"}, FieldsOf(sOut & "\Spending_Facts_2020"))
        Assert.Equal(4, pForm.ProgressBar.Value)
        Assert.Contains(sOut, pForm.lblProgress.Text)
    End Sub
End Class
