Imports System.Reflection

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

' Drives frmMian as a user would, behind the licence check: the form is made and not shown, so its
' buttons are pressed through OnClick, and each modal box they open is answered and recorded.
Module Driver
    Friend Sub Press(ByVal pControl As Control, Optional ByVal sMethod As String = "OnClick", Optional ByVal e As EventArgs = Nothing)
        Try
            pControl.GetType.GetMethod(sMethod, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(pControl, {If(e, EventArgs.Empty)})
        Catch ex As TargetInvocationException
            Throw ex.InnerException
        End Try
    End Sub

    ' Runs pAction; each modal box it opens is recorded as "caption: text" and then answered with the
    ' button named sButton, or closed.
    Friend Function Answering(ByVal pAction As Action, Optional ByVal sButton As String = Nothing) As List(Of String)
        Dim sSeen As New List(Of String)
        Using pTimer As New Timer With {.Interval = 100}
            AddHandler pTimer.Tick, Sub()
                                        For Each pBox As Form In Application.OpenForms.Cast(Of Form).Where(Function(f) f.Modal).ToArray
                                            Dim pText As FieldInfo = pBox.GetType.GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
                                            sSeen.Add(pBox.Text & ": " & If(pText Is Nothing, "", pText.GetValue(pBox)))
                                            Dim pButton As Control = FindButton(pBox, sButton)
                                            If pButton Is Nothing Then pBox.Close() Else Press(pButton)
                                        Next
                                    End Sub
            pTimer.Start()
            pAction()
        End Using
        Return sSeen
    End Function

    Private Function FindButton(ByVal pParent As Control, ByVal sText As String) As Control
        For Each pChild As Control In pParent.Controls
            If TypeOf pChild Is Button AndAlso pChild.Text = sText Then Return pChild
            Dim pFound As Control = FindButton(pChild, sText)
            If pFound IsNot Nothing Then Return pFound
        Next
        Return Nothing
    End Function

    Friend Function Items(ByVal pList As ListBox) As String()
        Return pList.Items.Cast(Of Object).Select(Function(o) o.ToString).ToArray
    End Function

    ' A table in the file geodatabase stand-in's layout; each field is "name|alias|type|length".
    Friend Sub WriteTable(ByVal sFile As String, ByVal ParamArray sFields() As String)
        Directory.CreateDirectory(Path.GetDirectoryName(sFile))
        File.WriteAllLines(sFile, sFields.Select(Function(f) f.Replace("|", vbTab)))
    End Sub
End Module

' Installed data made for each test of a class that inherits this, with the form to try it on: a
' data set registry key whose DemographyDataDir2 is the first to name a "Demographic Data" folder,
' holding three block-group geodatabases (one with a .bds that describes its fields, one in a
' DemographicData feature dataset whose .bds links to masterfields.xml, one with no .bds) beside
' geodatabases and folders that are not to be listed.
Public MustInherit Class InstalledData
    Implements IDisposable
    Public Const sKey As String = "SOFTWARE\ESRI\BusinessAnalyst\Datasets\TestData_2020"
    Public ReadOnly sRoot As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
    Public ReadOnly sDemo As String = Path.Combine(sRoot, "Demographic Data")
    Public ReadOnly pForm As New BulkDE.frmMian

    Public Sub New()
        Dim sBG As String() = {"OBJECTID|OBJECTID|OID|4", "Shape|Shape|GEOMETRY|0", "ID|ID|TEXT|12"}
        WriteTable(Path.Combine(sDemo, "Census_Tables_2020.gdb", "BlockGroups_bg"), sBG.Concat({"NAME|Name|TEXT|40",
                   "TOTPOP_CY|Total Population|DOUBLE|0", "RG_NAME|RG_NAME|TEXT|30", "POP_C|Population Code|LONG|0",
                   "MEDAGE_CY|Median Age|FLOAT|0", "TRACT_NAME|Tract Name|TEXT|20"}).ToArray)
        WriteTable(Path.Combine(sDemo, "Census_Tables_2020.gdb", "BlockGroups_bg_cent"), sBG)
        File.WriteAllText(Path.Combine(sDemo, "blockgroups_bg_Tables.bds"),
                          "<LayerProperties><Summarizations><Field name=""TOTPOP_CY"" longdescription="" 2020 Total Population ""/>" &
                          "<Field name=""TRACT_NAME"" longdescription=""Census Tract""/></Summarizations></LayerProperties>")
        WriteTable(Path.Combine(sDemo, "Spending_Facts_2020.gdb", "DemographicData", "BlockGroups_bg"), sBG.Concat({
                   "X1001_X|Food At Home|DOUBLE|0", "X1002_X|Meals Out|LONG|0"}).ToArray)
        WriteTable(Path.Combine(sDemo, "Spending_Facts_2020.gdb", "DemographicData", "Tracts_tr"), sBG)
        File.WriteAllText(Path.Combine(sDemo, "blockgroups_bg_Facts.bds"), "<LayerProperties><Summarizations linkFile=""masterfields.xml""/></LayerProperties>")
        File.WriteAllText(Path.Combine(sDemo, "masterfields.xml"),
                          "<Fields><Summarizations><Field name=""X1001_X"" longdescription=""2020 Food at Home Spending""/></Summarizations></Fields>")
        WriteTable(Path.Combine(sDemo, "Plain_Data_2020.gdb", "BlockGroups_bg"), sBG.Concat({"RG_ABBREV|Abbrev|TEXT|4", "HHINC_CY|Household Income|DOUBLE|0"}).ToArray)
        WriteTable(Path.Combine(sDemo, "Mapping_Sets_2019.gdb", "2019_MAPPING_CEX"), sBG)
        WriteTable(Path.Combine(sDemo, "Mapping_Sets_2019.gdb", "BlockGroups_bg"), sBG)
        WriteTable(Path.Combine(sDemo, "Tracts_Only_2020.gdb", "Tracts_tr"), sBG)
        WriteTable(Path.Combine(sDemo, "Notes", "BlockGroups_bg"), sBG)
        WriteTable(Path.Combine(sRoot, "Retail Data", "Retail_2020.gdb", "BlockGroups_bg"), sBG)
        WriteTable(Path.Combine(sRoot, "Old Demographic Data", "Old_2018.gdb", "BlockGroups_bg"), sBG)
        Using pKey As RegistryKey = Registry.CurrentUser.CreateSubKey(sKey)
            pKey.SetValue("DemographyDataDir1", Path.Combine(sRoot, "Retail Data"))
            pKey.SetValue("DemographyDataDir2", sDemo)
            pKey.SetValue("DemographyDataDir3", Path.Combine(sRoot, "Old Demographic Data"))
        End Using
    End Sub

    ' Chooses the data set in cbxDataset, then the geodatabase whose name starts with sGDB.
    Public Sub Choose(Optional ByVal sGDB As String = Nothing)
        If pForm.cbxDataset.Items.Count = 0 Then
            pForm.cbxDataset.Items.Add("TestData_2020")
            pForm.cbxDataset.SelectedIndex = 0
        End If
        If sGDB IsNot Nothing Then pForm.cbxGDB.SelectedIndex = pForm.cbxGDB.FindString(sGDB)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        pForm.Dispose()
        Registry.CurrentUser.DeleteSubKeyTree(sKey, False)
        Directory.Delete(sRoot, True)
    End Sub
End Class
