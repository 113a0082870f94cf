''' <summary>
''' Tests frmMian's choosing and editing of variables on the data InstalledData builds, which xUnit
''' makes afresh for each test. Choose picks the data set, which fills cbxGDB, then a geodatabase,
''' which fills lbxVars. Press runs a control's OnClick or a handler named by string, and Answering
''' records and answers each modal box that a step opens. Expected entries read "description \
''' field" in lbxVars and "description \ field \ geodatabase" in lbxSelected.
''' </summary>
Public Class ChoosingTests
    Inherits InstalledData

    ' From the first DemographyDataDir naming "Demographic Data": the geodatabases with BlockGroups_bg
    ' (at the top or in DemographicData) and without 2019_MAPPING_CEX, by bare name.
    <Fact>
    Public Sub ChoosingDataSetListsBlockGroupGeodatabases()
        Using pKey As RegistryKey = Registry.CurrentUser.OpenSubKey(sKey, True)
            pKey.DeleteValue("DemographyDataDir1")
            Choose()
            ' Sorted, so the order the form lists them in doesn't matter. Mapping_Sets_2019 holds
            ' 2019_MAPPING_CEX, Tracts_Only_2020 has no BlockGroups_bg, and Notes is not a .gdb,
            ' so none of these is listed.
            Assert.Equal({"Census_Tables_2020", "Plain_Data_2020", "Spending_Facts_2020"}, pForm.cbxGDB.Items.Cast(Of String).OrderBy(Function(s) s))
            ' No value names a "Demographic Data" folder: no geodatabase is listed.
            pKey.DeleteValue("DemographyDataDir2")
            pKey.DeleteValue("DemographyDataDir3")
            pKey.SetValue("DemographyDataDir9", Path.Combine(sRoot, "Retail Data"))
            ' A second entry lets the selection move to index 1, which makes the form choose the
            ' data set again and read the changed key.
            pForm.cbxDataset.Items.Add("TestData_2020")
            pForm.cbxDataset.SelectedIndex = 1
            Assert.Empty(pForm.cbxGDB.Items)
        End Using
    End Sub

    <Fact>
    Public Sub ChoosingGeodatabaseListsFieldsFromBdsLinkedFileOrAliases()
        ' .bds with described fields; the rest by alias, RG_NAME by its region label.
        Choose("Census")
        ' Fields keep their table order. The .bds text " 2020 Total Population " comes back
        ' trimmed, and TRACT_NAME shows its .bds text rather than its alias Tract Name. OBJECTID,
        ' Shape, ID, NAME and POP_C are not listed.
        Assert.Equal({"2020 Total Population \ TOTPOP_CY", "Region Name \ RG_NAME", "Median Age \ MEDAGE_CY", "Census Tract \ TRACT_NAME"}, Items(pForm.lbxVars))
        Assert.True(pForm.tbSearch.Enabled)
        ' .bds whose Summarizations has no children: described by its linkFile.
        Choose("Spending")
        ' X1001_X takes its text from masterfields.xml rather than its alias Food At Home; X1002_X
        ' is not in that file and keeps its alias.
        Assert.Equal({"2020 Food at Home Spending \ X1001_X", "Meals Out \ X1002_X"}, Items(pForm.lbxVars))
        ' No .bds: aliases, RG_ABBREV by its region label.
        Choose("Plain")
        Assert.Equal({"Region Abbreviation \ RG_ABBREV", "Household Income \ HHINC_CY"}, Items(pForm.lbxVars))
    End Sub

    <Fact>
    Public Sub SearchFiltersAndClearRestores()
        Choose("Census")
        ' Matching ignores case: "tOTal" finds only "2020 Total Population".
        pForm.tbSearch.Text = "tOTal"
        Assert.Equal({"2020 Total Population \ TOTPOP_CY"}, Items(pForm.lbxVars))
        Assert.True(pForm.btnClear.Enabled)
        Press(pForm.btnClear)
        Assert.Equal(4, pForm.lbxVars.Items.Count)
        Assert.Equal("", pForm.tbSearch.Text)
        Assert.False(pForm.btnClear.Enabled)

        ' A term that no item holds opens a Not Found box and leaves all four items listed.
        Assert.Equal({"Not Found: String ""zzz"" was not found."}, Answering(Sub() pForm.tbSearch.Text = "zzz"))
        Assert.Equal(4, pForm.lbxVars.Items.Count)
    End Sub

    <Fact>
    Public Sub AddingSelectedFieldsSkipsChosenStubsAndStopsAt1000()
        Choose("Census")
        ' Items 0 and 3 are TOTPOP_CY and TRACT_NAME, and each goes across with its geodatabase
        ' name appended.
        pForm.lbxVars.SetSelected(0, True)
        pForm.lbxVars.SetSelected(3, True)
        Press(pForm.btnAddSel)
        Assert.Equal({"2020 Total Population \ TOTPOP_CY \ Census_Tables_2020", "Census Tract \ TRACT_NAME \ Census_Tables_2020"}, Items(pForm.lbxSelected))
        Assert.Equal("2", pForm.lblCount.Text)

        ' Items 0 and 2 are now selected. TOTPOP_CY is already chosen, so the double click adds
        ' only MEDAGE_CY.
        pForm.lbxVars.SetSelected(3, False)
        pForm.lbxVars.SetSelected(2, True)
        Press(pForm.lbxVars, "OnMouseDoubleClick", New MouseEventArgs(MouseButtons.Left, 2, 5, 5, 0))
        Assert.Equal({"2020 Total Population \ TOTPOP_CY \ Census_Tables_2020", "Census Tract \ TRACT_NAME \ Census_Tables_2020", "Median Age \ MEDAGE_CY \ Census_Tables_2020"}, Items(pForm.lbxSelected))
        Assert.Equal("3", pForm.lblCount.Text)

        ' 997 fillers bring the list to exactly 1000 entries, so adding RG_NAME is refused with a
        ' box and nothing is added.
        For i As Integer = 3 To 999
            pForm.lbxSelected.Items.Add("Other \ V" & i & " \ Elsewhere")
        Next
        pForm.lbxVars.ClearSelected()
        pForm.lbxVars.SetSelected(1, True)
        Assert.Equal({"Maximum Reached: Bulk Data Enrichment is limited to 1000 variables.  This limit has been reached."}, Answering(Sub() Press(pForm.btnAddSel)))
        Assert.Equal(1000, pForm.lbxSelected.Items.Count)
        Assert.Equal("1000", pForm.lblCount.Text)
    End Sub

    Private Sub Pick(ParamArray iItems() As Integer)
        pForm.lbxSelected.ClearSelected()
        For Each i As Integer In iItems
            pForm.lbxSelected.SetSelected(i, True)
        Next
    End Sub

    <Fact>
    Public Sub RemovingAndReorderingSelectedVariables()
        pForm.lbxSelected.Items.AddRange({"a", "b", "c", "d", "e", "f"})
        Pick(2, 4)
        Press(pForm.btnTop)
        Assert.Equal({"c", "e", "a", "b", "d", "f"}, Items(pForm.lbxSelected))
        ' Of the picked b (3) and f (5), only b moves up, as the expected list shows.
        Pick(3, 5)
        Press(pForm.btnUp1)
        Assert.Equal({"c", "e", "b", "a", "d", "f"}, Items(pForm.lbxSelected))
        ' Up on the top item, and later down on the bottom item, leave the list unchanged.
        Pick(0)
        Press(pForm.btnUp1)
        Pick(1)
        Press(pForm.btnDown1)
        Assert.Equal({"c", "b", "e", "a", "d", "f"}, Items(pForm.lbxSelected))
        Pick(5)
        Press(pForm.btnDown1)
        Pick(0, 2)
        Press(pForm.btnBottom)
        Assert.Equal({"b", "a", "d", "f", "c", "e"}, Items(pForm.lbxSelected))
        Pick(1, 3)
        Press(pForm.btnRem1)
        Assert.Equal({"b", "d", "c", "e"}, Items(pForm.lbxSelected))
        Assert.Equal("4", pForm.lblCount.Text)
    End Sub

    <Fact>
    Public Sub CreateIsEnabledOnlyWithVariablesFolderAndName()
        Choose("Plain")
        pForm.lbxVars.SetSelected(0, True)
        Press(pForm.btnAddSel)
        pForm.tbGDBName.Text = "Out"
        ' A name and a variable without a folder leave Create disabled.
        Assert.False(pForm.btnCreate.Enabled)
        pForm.tbGDBFolder.Text = sRoot
        ' Button1's box is answered with OK. The folder stays sRoot, and Create becomes enabled.
        Answering(Sub() Press(pForm.Button1), "OK")
        Assert.Equal(sRoot, pForm.tbGDBFolder.Text)
        Assert.True(pForm.btnCreate.Enabled)
        pForm.tbGDBName.Text = ""
        Assert.False(pForm.btnCreate.Enabled)
        pForm.tbGDBName.Text = "Out"
        pForm.lbxSelected.SetSelected(0, True)
        Press(pForm.btnRem1)
        Assert.False(pForm.btnCreate.Enabled)
    End Sub

    ' The current user's InstallDir, else the machine's when the user's folder or key is missing.
    <Fact>
    Public Sub HelpSaysWhenHelpFileIsMissing()
        ' This local constant hides InstalledData.sKey, so each sKey below is the GlobalProperties
        ' key.
        Const sKey As String = "SOFTWARE\ESRI\BusinessAnalyst\GlobalProperties"
        Dim sMachineDir As String = Path.Combine(sRoot, "Machine")
        Directory.CreateDirectory(sMachineDir)
        Try
            Registry.CurrentUser.CreateSubKey(sKey).SetValue("InstallDir", sRoot)
            Assert.Equal({"File not found: Could not locate help file: " & sRoot & "\help\Business_analyst.chm"}, Answering(Sub() Press(pForm.btnHelp)))
            ' An empty file at the path that is looked for is enough to stop the box.
            WriteTable(Path.Combine(sRoot, "help", "Business_analyst.chm"))
            Assert.Empty(Answering(Sub() Press(pForm.btnHelp)))

            ' The user's InstallDir names a missing folder, so the machine's InstallDir is used,
            ' as it also is once the user's key is deleted.
            Registry.CurrentUser.CreateSubKey(sKey).SetValue("InstallDir", Path.Combine(sRoot, "Gone"))
            Registry.LocalMachine.CreateSubKey(sKey).SetValue("InstallDir", sMachineDir)
            Assert.Equal({"File not found: Could not locate help file: " & sMachineDir & "\help\Business_analyst.chm"}, Answering(Sub() Press(pForm.btnHelp)))
            Registry.CurrentUser.DeleteSubKeyTree(sKey)
            Assert.Equal({"File not found: Could not locate help file: " & sMachineDir & "\help\Business_analyst.chm"}, Answering(Sub() Press(pForm.btnHelp)))
        Finally
            Registry.CurrentUser.DeleteSubKeyTree(sKey, False)
            Registry.LocalMachine.DeleteSubKeyTree(sKey, False)
        End Try
    End Sub
End Class
