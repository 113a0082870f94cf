' Lets the user pick Business Analyst demographic variables and build a new file geodatabase with
' fields of matching type and length. Loading the form lists datasets from the current user's
' registry. Choosing a dataset finds its demographic folder, keeps it in sDemoPath, and lists the
' geodatabases that hold a BlockGroups_bg class. Choosing a geodatabase lists that table's fields,
' labelled from a .bds XML file when one is usable, and keeps the full list in sAvailable for the
' search box. Picked entries go to lbxSelected as "Description \ Stub \ GDB" text, which
' CheckForExisting and btnCreate_Click later split apart again.
Imports ESRI.ArcGIS.esriSystem
Imports Microsoft.Win32
Imports System.IO

Public Class frmMian
    ''' <summary>
    ''' Passed to InitAO.InitializeArcObjects when the form loads, before any geodatabase is opened.
    ''' </summary>
    Private m_pAoInitialize As IAoInitialize
    ''' <summary>
    ''' sDemoPath is set only in cbxDataset_SelectedIndexChanged and read when a geodatabase is
    ''' listed or the output is created.
    ''' </summary>
    Private sDemoPath, sGenPath As String
    ''' <summary>
    ''' One registry key handle, reused by the dataset, demographic-folder and help lookups.
    ''' </summary>
    Dim RK As RegistryKey
    ''' <summary>
    ''' Every "Description \ Stub" entry for the current geodatabase. tbSearch_TextChanged filters
    ''' from this copy because lbxVars itself is cleared on each search.
    ''' </summary>
    Dim sAvailable() As String

    Public Sub New()
        InitializeComponent()
        ' btnCreate_Click has no Handles clause, so this line is what connects the button to it.
        AddHandler btnCreate.Click, AddressOf btnCreate_Click
    End Sub

    Private Sub frmMian_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        InitAO.InitializeArcObjects(m_pAoInitialize, True)

        RK = Registry.CurrentUser.OpenSubKey("SOFTWARE\ESRI\BusinessAnalyst\Datasets")
        ' A missing Datasets key gives an empty list, so only the placeholder entry is added
        ' below.
        Dim sSubKeys() As String = If(RK Is Nothing, New String() {}, RK.GetSubKeyNames)
        Dim i As Integer
        For i = 0 To sSubKeys.GetLength(0) - 1
            If sSubKeys(i).ToUpper.Contains("USA_ESRI") Then
                ' The four characters from index 9 are compared as text. For a key such as
                ' USA_ESRI_2018 they are "2018", which sorts at or after "2017", so the key is
                ' kept.
                If sSubKeys(i).Substring(9, 4) >= "2017" Then cbxDataset.Items.Add(sSubKeys(i))
            End If
        Next
        If cbxDataset.Items.Count = 0 Then cbxDataset.Items.Add("*** NO DATASETS FOUND **")
        ' Selecting the last entry raises cbxDataset_SelectedIndexChanged, which fills cbxGDB. The
        ' placeholder starts with "**", so that handler ignores it.
        cbxDataset.SelectedIndex = cbxDataset.Items.Count - 1
    End Sub

    Private Sub cbxDataset_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbxDataset.SelectedIndexChanged
        If cbxDataset.Text.StartsWith("**") Then Exit Sub

        RK = Registry.CurrentUser.OpenSubKey("SOFTWARE\ESRI\BusinessAnalyst\Datasets\" & cbxDataset.Text)
        Dim i As Integer
        ' DemographyDataDir1 to 9 are read in order, a missing one as empty; the first containing
        ' "Demographic Data" is used, and if none does, no geodatabase is listed.
        For i = 1 To 9
            sDemoPath = RK.GetValue("DemographyDataDir" & i.ToString, "")
            ' This is a plain substring test on the folder path.
            If sDemoPath.Contains("Demographic Data") Then
                sDemoPath = AddBackslash(sDemoPath)
                Exit For
            End If
        Next

        'Add contents of the demo path to the combobox
        cbxGDB.Items.Clear()
        ' A For loop left without Exit For ends with i at 10. So this means no DemographyDataDir
        ' value matched, and cbxGDB stays empty.
        If i > 9 Then Exit Sub
        Dim sDirs() As String = Directory.GetDirectories(sDemoPath)
        Dim sFC As String
        For i = 0 To sDirs.GetLength(0) - 1
            If sDirs(i).ToUpper.EndsWith(".GDB") Then
                ' The returned text is only tested with Contains, so a class name that merely
                ' contains these strings also counts.
                sFC = FindAllFeatureClasses(sDirs(i), False)
                ' A geodatabase with this class is skipped even when it also has BLOCKGROUPS_BG.
                If sFC.ToUpper.Contains("2019_MAPPING_CEX") Then Continue For
                ' The extension is stripped in both cases because later code appends ".gdb" to the
                ' combo text to rebuild the path.
                If sFC.ToUpper.Contains("BLOCKGROUPS_BG") Then cbxGDB.Items.Add(Get_FileName(sDirs(i)).Replace(".gdb", "").Replace(".GDB", ""))
            End If
        Next
    End Sub

    Private Sub cbxGDB_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbxGDB.SelectedIndexChanged
        Dim pWSF As ESRI.ArcGIS.Geodatabase.IWorkspaceFactory
        Dim pWS As ESRI.ArcGIS.Geodatabase.IWorkspace
        Dim pTable As ESRI.ArcGIS.Geodatabase.ITable

        tbSearch.Enabled = True

        ' The table stays open through both listing paths and is closed at the end of each.
        OpenFGDBTable(AddBackslash(sDemoPath) & cbxGDB.Text & ".gdb\BlockGroups_bg", pWSF, pWS, pTable, True)
        lbxVars.Items.Clear()
        Do_Events()

        Dim i, element As Integer
        Dim sDS As String
        Dim sTemp As String = cbxGDB.Text
        ' This keeps the text up to the last underscore, then drops the part up to the first
        ' underscore and removes the underscores. For "A_B_C" the first step gives "A_B_", the
        ' second "B_", and the result is "B", so the file is blockgroups_bg_B.bds.
        sTemp = sTemp.Substring(0, sTemp.LastIndexOf("_") + 1)
        sTemp = sTemp.Substring(sTemp.IndexOf("_") + 1).Replace("_", "").Trim
        sDS = AddBackslash(sDemoPath) & "blockgroups_bg_" & sTemp & ".bds"

        Dim xml As MSXML2.DOMDocument
        Dim sumNode, propertiesNode As MSXML2.IXMLDOMNode

        If Not File_Exists(sDS) Then GoTo NoLayerProperties
        xml = Nothing
        xml = New MSXML2.DOMDocument
        xml.load(sDS)
        sumNode = xml.selectSingleNode("//Summarizations")

        ' An empty Summarizations element has no child 0. That case is treated as a file that
        ' points elsewhere through its linkFile attribute.
        propertiesNode = sumNode.childNodes(0) 'blockgroups_bg.bds does not link to masterfields.xml...
        If propertiesNode Is Nothing Then
            'so derive the variables from the specified linkFile 
            sDS = AddBackslash(Get_DirName(sDS)) & sumNode.attributes.getNamedItem("linkFile").text
            If Not File_Exists(sDS) Then GoTo NoLayerProperties
            xml = Nothing
            xml = New MSXML2.DOMDocument
            xml.load(sDS)
            sumNode = xml.selectSingleNode("//Summarizations")

            propertiesNode = sumNode.childNodes(0)
        End If
        If propertiesNode Is Nothing Then GoTo NoLayerProperties

        'redim the array of AVAILABLE variables
        ReDim sAvailable(0)
        ' The array starts with one slot, and element starts at -1. The first listed field then
        ' raises element to 0 and fills that slot instead of leaving it blank.
        element = -1

        ' Field index 0 is never listed.
        For i = 1 To pTable.Fields.FieldCount - 1
            ' This finds any element in the loaded XML whose name attribute equals the field name.
            ' The result is used only for fields that pass the filter below.
            sumNode = xml.selectSingleNode("//*[@name=""" & pTable.Fields.Field(i).Name & """]")
            'these variables are not enrichable
            If pTable.Fields.Field(i).Name <> "Shape" And
                pTable.Fields.Field(i).Name <> "NAME" And
                pTable.Fields.Field(i).Name <> "ID" And
                pTable.Fields.Field(i).Name <> "STATE_NAME" And
                pTable.Fields.Field(i).Name <> "ST_ABBREV" And
                pTable.Fields.Field(i).Name <> "AREA" And
                pTable.Fields.Field(i).Name <> "Shape_Length" And
                pTable.Fields.Field(i).Name <> "Shape_Area" And
                pTable.Fields.Field(i).Name <> "DPR_C_CY" And
                pTable.Fields.Field(i).Name <> "POP_C" And
                pTable.Fields.Field(i).Name <> "HH_C" And
                pTable.Fields.Field(i).Name <> "HU_C" And
                pTable.Fields.Field(i).Name <> "BUS_C_CY" And
                pTable.Fields.Field(i).Name <> "DPW_C_CY" Then

                'make sure that our variable has descriptive docs in masterfields.xml
                element += 1
                ReDim Preserve sAvailable(element)

                ' Fields without an XML entry fall back to their alias. The two region aliases get
                ' fixed readable labels.
                If sumNode Is Nothing Then
                    If pTable.Fields.Field(i).AliasName = "RG_NAME" Then
                        sAvailable(element) = "Region Name \ " & pTable.Fields.Field(i).Name
                    ElseIf pTable.Fields.Field(i).AliasName = "RG_ABBREV" Then
                        sAvailable(element) = "Region Abbreviation \ " & pTable.Fields.Field(i).Name
                    Else
                        sAvailable(element) = pTable.Fields.Field(i).AliasName & " \ " & pTable.Fields.Field(i).Name
                    End If
                Else
                    ' Both the long description and the field name come from the matched XML node,
                    ' so the stub shown is the XML's spelling.
                    sAvailable(element) = sumNode.attributes.getNamedItem("longdescription").text.Trim & " \ " & sumNode.attributes.getNamedItem("name").text.Trim
                End If
                lbxVars.Items.Add(sAvailable(element))
            End If
        Next
        CloseFGDBTable(pWSF, pWS, pTable)
        xml = Nothing
        Exit Sub

' Fallback used when no usable .bds exists. sAvailable stores the text listed, region labels
' included, so a search shows the same entries.
NoLayerProperties:
        ' This path can be reached from either XML file check, and it always starts a fresh
        ' sAvailable.
        ReDim sAvailable(0)
        element = -1
        For i = 1 To pTable.Fields.FieldCount - 1
            If pTable.Fields.Field(i).Name <> "Shape" And
                pTable.Fields.Field(i).Name <> "NAME" And
                pTable.Fields.Field(i).Name <> "ID" And
                pTable.Fields.Field(i).Name <> "STATE_NAME" And
                pTable.Fields.Field(i).Name <> "ST_ABBREV" And
                pTable.Fields.Field(i).Name <> "AREA" And
                pTable.Fields.Field(i).Name <> "Shape_Length" And
                pTable.Fields.Field(i).Name <> "Shape_Area" And
                pTable.Fields.Field(i).Name <> "DPR_C_CY" And
                pTable.Fields.Field(i).Name <> "POP_C" And
                pTable.Fields.Field(i).Name <> "HH_C" And
                pTable.Fields.Field(i).Name <> "HU_C" And
                pTable.Fields.Field(i).Name <> "BUS_C_CY" And
                pTable.Fields.Field(i).Name <> "DPW_C_CY" Then
                ' Unlike the XML path, this branch tests the field Name, not its AliasName, for
                ' the region labels.
                If pTable.Fields.Field(i).Name = "RG_NAME" Then
                    lbxVars.Items.Add("Region Name \ " & pTable.Fields.Field(i).Name)
                ElseIf pTable.Fields.Field(i).Name = "RG_ABBREV" Then
                    lbxVars.Items.Add("Region Abbreviation \ " & pTable.Fields.Field(i).Name)
                Else
                    lbxVars.Items.Add(pTable.Fields.Field(i).AliasName & " \ " & pTable.Fields.Field(i).Name)
                End If

                element += 1
                ReDim Preserve sAvailable(element)
                ' The stored text is read back from the list box so that sAvailable matches the
                ' listed text exactly, region labels included.
                sAvailable(element) = lbxVars.Items(lbxVars.Items.Count - 1)
            End If
        Next
        CloseFGDBTable(pWSF, pWS, pTable)
    End Sub

    ''' <summary>
    ''' sVar is "Description \ Stub \ GDB". The match string " \ Stub \ " ignores the geodatabase
    ''' part, so the same stub picked from any geodatabase counts as a duplicate.
    ''' </summary>
    Private Function CheckForExisting(ByVal sender As System.Object, ByVal sVar As String) As Boolean
        'remove the last piece (field stub name) and the first piece (descriptive goop)
        Dim i As Integer
        Dim sTemp As String = sVar
        RemoveFirstPhrase(sTemp, "\")
        RemoveLastPhrase(sTemp, "\")
        CheckForExisting = False
        For i = 0 To lbxSelected.Items.Count - 1
            ' Any selected entry whose middle piece is this stub counts as already present.
            If lbxSelected.Items(i).ToString.Contains(" \ " & sTemp.Trim & " \ ") Then
                CheckForExisting = True
                Exit For
            End If
        Next
    End Function

    Private Sub lbxVars_MouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lbxVars.MouseDoubleClick
        ' A double-click adds whatever is selected, exactly as the add button does.
        btnAddSel_Click(sender, e)
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' Presetting SelectedPath means a cancelled dialog writes the old folder back, leaving
        ' tbGDBFolder unchanged.
        FolderDlg.SelectedPath = tbGDBFolder.Text
        If FolderDlg.ShowDialog <> DialogResult.None Then
            tbGDBFolder.Text = FolderDlg.SelectedPath
        End If
        EnableCreateButton(sender)
    End Sub

    Private Sub btnCreate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim pWSF As ESRI.ArcGIS.Geodatabase.IWorkspaceFactory
        Dim pWS As ESRI.ArcGIS.Geodatabase.IWorkspace
        Dim pTable As ESRI.ArcGIS.Geodatabase.ITable
        Dim pField As ESRI.ArcGIS.Geodatabase.IField
        ' The output path is built from the two text boxes; EnableCreateButton keeps the button
        ' disabled while either box is empty.
        Dim sFGDB As String = AddBackslash(tbGDBFolder.Text) & tbGDBName.Text & ".gdb"
        Dim sTables As New List(Of String)
        Dim sVar, sStub, sGDB, sType As String
        Dim i As Integer

        ' The geodatabase is created once before the loop. Each table is made inside the loop when
        ' the first variable from its source geodatabase arrives.
        CreateFGDB(sFGDB)
        lblProgress.Text = ""
        ' The maximum is the entry count and the value is set to i + 1 after each entry, so the
        ' bar fills after the last one.
        ProgressBar.Maximum = lbxSelected.Items.Count
        ProgressBar.Value = 0
        ProgressBar.Visible = True
        For i = 0 To lbxSelected.Items.Count - 1
            ' Entries read "Description \ Stub \ GDB"; the description is what is left.
            sVar = lbxSelected.Items(i).ToString
            ' RemoveLastPhrase returns the trailing piece and shortens sVar. Two calls therefore
            ' peel off the geodatabase, then the stub.
            sGDB = RemoveLastPhrase(sVar, "\").Trim
            sStub = RemoveLastPhrase(sVar, "\").Trim

            ' One table per source GDB, named after it, made when its first variable comes.
            If Not sTables.Contains(sGDB) Then
                CreateTable(sFGDB, sGDB)
                sTables.Add(sGDB)
            End If

            ' The field takes the type and length it has in the source GDB's BlockGroups_bg table.
            OpenFGDBTable(AddBackslash(sDemoPath) & sGDB & ".gdb\BlockGroups_bg", pWSF, pWS, pTable, True)
            ' The field is looked up by the stub name parsed from the entry, so an entry's middle
            ' piece must still match a field in that table.
            pField = pTable.Fields.Field(pTable.Fields.FindField(sStub))
            Select Case pField.Type
                Case ESRI.ArcGIS.Geodatabase.esriFieldType.esriFieldTypeString : sType = "TEXT"
                Case ESRI.ArcGIS.Geodatabase.esriFieldType.esriFieldTypeInteger : sType = "LONG"
                Case ESRI.ArcGIS.Geodatabase.esriFieldType.esriFieldTypeSmallInteger : sType = "SHORT"
                Case ESRI.ArcGIS.Geodatabase.esriFieldType.esriFieldTypeSingle : sType = "FLOAT"
                Case ESRI.ArcGIS.Geodatabase.esriFieldType.esriFieldTypeDate : sType = "DATE"
                ' Any other source type, including double, is created as DOUBLE.
                Case Else : sType = "DOUBLE"
            End Select
            ' The output table path is the new geodatabase plus the source geodatabase name. The
            ' description left in sVar is passed as the last argument.
            AddField(AddBackslash(sFGDB) & sGDB, sStub, sType, pField.Length, sVar.Trim)
            CloseFGDBTable(pWSF, pWS, pTable)

            ProgressBar.Value = i + 1
            Do_Events()
        Next
        ProgressBar.Visible = False
        lblProgress.Text = "Created " & sFGDB
    End Sub

    Private Sub EnableCreateButton(ByVal sender As System.Object)
        ' All three conditions must hold: at least one selected variable, a folder and a name.
        btnCreate.Enabled = lbxSelected.Items.Count > 0 And tbGDBFolder.Text.Length > 0 And tbGDBName.Text.Length > 0
    End Sub

    Private Sub btnOne_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' This passes through lbxVars_MouseDoubleClick to btnAddSel_Click, so it adds the
        ' selection the same way.
        lbxVars_MouseDoubleClick(sender, e)
    End Sub

    Private Sub btnAddSel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAddSel.Click
        If lbxVars.Items.Count = 0 Then Exit Sub

        Dim i As Integer
        For i = 0 To lbxVars.SelectedItems.Count - 1
            'add selected item to the lbxSelected listbox
            If CheckForExisting(sender, lbxVars.SelectedItems(i) + " \ " + cbxGDB.Text) = False Then
                ' The limit is checked before each add. Once 1000 entries exist, the remaining
                ' selected items are dropped and the loop stops.
                If lbxSelected.Items.Count = 1000 Then
                    MsgBox("Bulk Data Enrichment is limited to 1000 variables.  This limit has been reached.", vbExclamation, "Maximum Reached")
                    Exit For
                Else
                    lbxSelected.Items.Add(lbxVars.SelectedItems(i) + " \ " + cbxGDB.Text)
                    lblCount.Text = lbxSelected.Items.Count.ToString
                    Do_Events()
                End If
            End If
        Next
        lblCount.Text = lbxSelected.Items.Count.ToString
        EnableCreateButton(sender)
    End Sub

    Private Sub tbGDBName_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tbGDBName.TextChanged
        EnableCreateButton(sender)
    End Sub

    Private Sub RemoveItems(ByVal sender As System.Object)
        Dim i As Integer
        ' Removing from the highest selected index down keeps the lower indices still to be
        ' removed valid.
        For i = lbxSelected.SelectedIndices.Count - 1 To 0 Step -1
            lbxSelected.Items.RemoveAt(lbxSelected.SelectedIndices(i))
        Next
        lblCount.Text = lbxSelected.Items.Count
        EnableCreateButton(sender)
    End Sub

    Private Sub btnRem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRem1.Click
        RemoveItems(sender)
    End Sub

    Private Sub tbSearch_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tbSearch.TextChanged
        btnClear.Enabled = tbSearch.Text.Length > 0
        ' With no geodatabase chosen there is nothing to search, so any typed text is cleared.
        If lbxVars.Items.Count = 0 And cbxGDB.Text.Length = 0 Then
            tbSearch.Text = ""
            Exit Sub
        End If

        ' An empty list with a geodatabase chosen is refilled from sAvailable, and the search text
        ' is reset.
        If lbxVars.Items.Count = 0 Then
            'no GDB selected
            If tbSearch.Text.Length > 0 Then MsgBox("String """ & tbSearch.Text & """ was not found.", vbOKOnly, "Not Found")
            Dim i As Integer
            For i = 0 To sAvailable.Count - 1
                lbxVars.Items.Add(sAvailable(i))
            Next
            ' Clearing the text raises this handler again. By then the list is filled, so the
            ' empty-text branch below rebuilds it from sAvailable.
            tbSearch.Text = ""
            Exit Sub
        End If

        lbxVars.Items.Clear()
        If tbSearch.Text.Length = 0 Then
            Dim i As Integer
            For i = 0 To sAvailable.Count - 1
                lbxVars.Items.Add(sAvailable(i))
            Next
        Else
            Dim i As Integer
            For i = 0 To sAvailable.Count - 1
                ' The match is a case-insensitive substring test on the whole "Description \ Stub"
                ' text, so either a description word or a field name finds an entry.
                If sAvailable(i).ToUpper.Contains(tbSearch.Text.ToUpper) Then
                    lbxVars.Items.Add(sAvailable(i))
                End If
            Next
            If lbxVars.Items.Count = 0 Then
                MsgBox("String """ & tbSearch.Text & """ was not found.", vbExclamation, "Not Found")
                ' Clearing the text re-enters this handler with empty text, which restores the
                ' full list.
                tbSearch.Text = ""
            End If
        End If
    End Sub

    Private Sub btnTop_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTop.Click
        If lbxSelected.SelectedItems.Count = 0 Then Exit Sub

        'Copy all selected items and remove them
        Dim iSelCount As Integer = lbxSelected.SelectedItems.Count
        ' Selected texts are copied first because removing items changes SelectedItems.
        Dim sTemp(iSelCount - 1) As String
        Dim i, j As Integer
        For i = 0 To lbxSelected.SelectedItems.Count - 1
            sTemp(i) = lbxSelected.SelectedItems(i).ToString
        Next

        For i = iSelCount - 1 To 0 Step -1
            For j = lbxSelected.Items.Count - 1 To 0 Step -1
                ' Items are matched by text from the end, so if two entries have identical text,
                ' the later one is removed.
                If sTemp(i) = lbxSelected.Items.Item(j) Then
                    lbxSelected.Items.RemoveAt(j)
                    Exit For
                End If
            Next
        Next
        For i = 0 To iSelCount - 1
            ' Inserting at positions 0, 1, 2… keeps the selected items in their original relative
            ' order. With A,B,C,D and B,D selected, removal leaves A,C, and the result is B,D,A,C.
            lbxSelected.Items.Insert(i, sTemp(i))
        Next
        ' After the move, only the first item stays selected.
        lbxSelected.SelectedIndex = 0
    End Sub

    Private Sub btnUp1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUp1.Click
        If lbxSelected.SelectedIndex <= 0 Then Exit Sub

        Dim sTemp As String
        ' The index is saved first because RemoveAt clears the selection. With the item at
        ' position 3, it is reinserted at 2 and reselected there.
        Dim p As Integer = lbxSelected.SelectedIndex
        sTemp = lbxSelected.Items(lbxSelected.SelectedIndex)
        lbxSelected.Items.RemoveAt(lbxSelected.SelectedIndex)
        lbxSelected.Items.Insert(p - 1, sTemp)
        lbxSelected.SelectedIndex = p - 1
    End Sub

    Private Sub btnDown1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDown1.Click
        If lbxSelected.SelectedIndex < 0 Then Exit Sub
        ' The last item cannot move down. The check also protects the Insert at p + 1 from going
        ' past the end.
        If lbxSelected.SelectedIndex = (lbxSelected.Items.Count - 1) Then Exit Sub

        Dim p As Integer
        Dim sTemp As String
        p = lbxSelected.SelectedIndex
        sTemp = lbxSelected.Items(lbxSelected.SelectedIndex)
        lbxSelected.Items.RemoveAt(lbxSelected.SelectedIndex)
        lbxSelected.Items.Insert(p + 1, sTemp)
        lbxSelected.SelectedIndex = p + 1
    End Sub

    Private Sub btnBottom_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBottom.Click
        If lbxSelected.SelectedItems.Count = 0 Then Exit Sub

        'Copy all selected items and remove them
        Dim iSelCount As Integer = lbxSelected.SelectedItems.Count
        Dim sTemp(iSelCount - 1) As String
        Dim i, j As Integer
        For i = 0 To lbxSelected.SelectedItems.Count - 1
            sTemp(i) = lbxSelected.SelectedItems(i).ToString
        Next

        For i = iSelCount - 1 To 0 Step -1
            For j = lbxSelected.Items.Count - 1 To 0 Step -1
                If sTemp(i) = lbxSelected.Items.Item(j) Then
                    lbxSelected.Items.RemoveAt(j)
                    Exit For
                End If
            Next
        Next
        For i = 0 To iSelCount - 1
            ' Appending in the copied order keeps relative order. With A,B,C,D and B,D selected,
            ' the result is A,C,B,D.
            lbxSelected.Items.Add(sTemp(i))
        Next
        ' After the move, only the last item stays selected.
        lbxSelected.SelectedIndex = lbxSelected.Items.Count - 1

    End Sub

    Private Sub btnClear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClear.Click
        ' This raises tbSearch_TextChanged, which restores the full variable list.
        tbSearch.Text = ""
    End Sub

    Private Sub btnHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHelp.Click
        RK = Registry.CurrentUser.OpenSubKey("SOFTWARE\ESRI\BusinessAnalyst\GlobalProperties")

        Dim sInstallDir As String = If(RK Is Nothing, "", RK.GetValue("InstallDir", ""))
        ' The local machine key is tried when the user value is empty or names a folder that does
        ' not exist.
        If sInstallDir.Length = 0 Or Not Directory_Exists(sInstallDir) Then
            RK = Registry.LocalMachine.OpenSubKey("SOFTWARE\ESRI\BusinessAnalyst\GlobalProperties")
            sInstallDir = RK.GetValue("InstallDir", "")
            ' With no install folder found in either place, no help is shown and no message
            ' appears.
            If sInstallDir.Length = 0 Then Exit Sub
        End If

        ' The help file is expected in a help subfolder of the install folder.
        sInstallDir = AddBackslash(sInstallDir) + "help\Business_analyst.chm"

        If Not File_Exists(sInstallDir) Then
            MsgBox("Could not locate help file: " + sInstallDir, vbCritical, "File not found")
            Exit Sub
        End If

        'The call to the ShowHelp() procedure (top-level help selection)
        'no longer works due to lack of html support by Microsoft. I have found
        'no other way to show the help file other than using a Topic and to force
        'the .chm to load - don't know why.....!
        Help.ShowHelp(Nothing, sInstallDir, HelpNavigator.Topic, "000z0000015n000000.htm")
    End Sub
End Class
