''' <summary>
''' Runs xUnit checks against a throwaway geodatabase folder that each test instance fills through
''' WriteTable or CreateDirectory. Dispose removes that folder afterwards, so every test starts from
''' an empty folder.
''' </summary>
Public Class RulesTests
    Implements IDisposable
    ''' <summary>
    ''' A random name per instance keeps tests from sharing tables, and nothing is created on disk
    ''' until a test writes.
    ''' </summary>
    Private ReadOnly sGDB As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName() & ".gdb")

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Deleting recursively also removes nested feature-dataset folders such as
        ' DemographicData.
        Directory.Delete(sGDB, True)
    End Sub

    ' Centroids and block layers are never listed; generalizations only when asked for.
    <Fact>
    Public Sub FindAllFeatureClassesSkipsCentroidsBlocksAndGeneralizations()
        For Each sName As String In {"BlockGroups_bg", "BlockGroups_bg_cent", "Counties_block", "States_gen", "Zips"}
            WriteTable(Path.Combine(sGDB, sName), "OBJECTID|OBJECTID|OID|4")
        Next
        ' Results come back as full paths joined by ";" with no trailing separator. Names ending
        ' "_cent" and "_block" are dropped, and "_gen" is dropped while the flag is False.
        Assert.Equal(sGDB & "\BlockGroups_bg;" & sGDB & "\Zips", BulkDE.modFindFCs.FindAllFeatureClasses(sGDB, False))
        ' The trailing backslash on the input still gives single-backslash paths.
        Assert.Equal(sGDB & "\BlockGroups_bg;" & sGDB & "\States_gen;" & sGDB & "\Zips", BulkDE.modFindFCs.FindAllFeatureClasses(sGDB & "\", True))
    End Sub

    ' No dataset lists nothing; a DemographicData feature dataset first is listed within, once, even
    ' when its own first entry ends with "Blocks".
    <Fact>
    Public Sub FindAllFeatureClassesOnEmptyGeodatabaseAndInDemographicData()
        Directory.CreateDirectory(sGDB)
        Assert.Equal("", BulkDE.modFindFCs.FindAllFeatureClasses(sGDB, False))
        WriteTable(Path.Combine(sGDB, "DemographicData", "Area_Blocks"), "OBJECTID|OBJECTID|OID|4")
        WriteTable(Path.Combine(sGDB, "DemographicData", "BlockGroups_bg"), "OBJECTID|OBJECTID|OID|4")
        Assert.Equal(sGDB & "\DemographicData\BlockGroups_bg", BulkDE.modFindFCs.FindAllFeatureClasses(sGDB, False))
    End Sub

    <Fact>
    Public Sub CopyFileCopiesToPathNotYetThere()
        WriteTable(Path.Combine(sGDB, "a"), "x")
        BulkDE.modMiscStuff.Copy_File(Path.Combine(sGDB, "a"), Path.Combine(sGDB, "b"))
        Assert.Equal({"x"}, File.ReadAllLines(Path.Combine(sGDB, "b")))
    End Sub

    <Fact>
    Public Sub OpenFGDBTableFailsOnMissingTableUnlessAskedNotToThrow()
        Directory.CreateDirectory(sGDB)
        Dim pWSF As ESRI.ArcGIS.Geodatabase.IWorkspaceFactory = Nothing
        Dim pWS As ESRI.ArcGIS.Geodatabase.IWorkspace = Nothing
        Dim pTable As ESRI.ArcGIS.Geodatabase.ITable = Nothing
        ' Assert.Throws matches the exact type, so a subclass of Exception would fail this test.
        Dim ex As Exception = Assert.Throws(Of Exception)(Sub() BulkDE.modMiscStuff_AO.OpenFGDBTable(sGDB & "\BlockGroups_bg", pWSF, pWS, pTable))
        Assert.StartsWith("OpenFGDBTable.OpenFromFile failed.", ex.Message)
        ' Passing False as the last argument turns the same failure into a False result instead of
        ' an exception.
        Assert.False(BulkDE.modMiscStuff_AO.OpenFGDBTable(sGDB & "\BlockGroups_bg", pWSF, pWS, pTable, False))
    End Sub
End Class
