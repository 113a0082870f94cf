Public Class RulesTests
    Implements IDisposable
    Private ReadOnly sGDB As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName() & ".gdb")

    Public Sub Dispose() Implements IDisposable.Dispose
        Directory.Delete(sGDB, True)
    End Sub

    ' Centroids and block layers are never listed; generalizations only when asked for.
    <Fact>
    Public Sub FindAllFeatureClassesSkipsCentroidsBlocksAndGeneralizations()
        For Each sName As String In {"BlockGroups_bg", "BlockGroups_bg_cent", "Counties_block", "States_gen", "Zips"}
            WriteTable(Path.Combine(sGDB, sName), "OBJECTID|OBJECTID|OID|4")
        Next
        Assert.Equal(sGDB & "\BlockGroups_bg;" & sGDB & "\Zips", BulkDE.modFindFCs.FindAllFeatureClasses(sGDB, False))
        Assert.Equal(sGDB & "\BlockGroups_bg;" & sGDB & "\States_gen;" & sGDB & "\Zips", BulkDE.modFindFCs.FindAllFeatureClasses(sGDB & "\", True))
    End Sub

    <Fact>
    Public Sub OpenFGDBTableFailsOnMissingTableUnlessAskedNotToThrow()
        Directory.CreateDirectory(sGDB)
        Dim pWSF As ESRI.ArcGIS.Geodatabase.IWorkspaceFactory = Nothing
        Dim pWS As ESRI.ArcGIS.Geodatabase.IWorkspace = Nothing
        Dim pTable As ESRI.ArcGIS.Geodatabase.ITable = Nothing
        Dim ex As Exception = Assert.Throws(Of Exception)(Sub() BulkDE.modMiscStuff_AO.OpenFGDBTable(sGDB & "\BlockGroups_bg", pWSF, pWS, pTable))
        Assert.StartsWith("OpenFGDBTable.OpenFromFile failed.", ex.Message)
        Assert.False(BulkDE.modMiscStuff_AO.OpenFGDBTable(sGDB & "\BlockGroups_bg", pWSF, pWS, pTable, False))
    End Sub
End Class
