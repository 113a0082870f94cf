Option Strict Off
Option Explicit On

Imports ESRI.ArcGIS.Geodatabase

Module modFindFCs
      ''' <summary>
      ''' Returns the full paths of the datasets in a file geodatabase, joined by ";" with no
      ''' trailing separator, or an empty string if none are kept. If the first dataset's name ends
      ''' with "DemographicData" or "Blocks", the listing is taken once from sFGDB\DemographicData
      ''' instead.
      ''' </summary>
      Public Function FindAllFeatureClasses(ByVal sFGDB As String, ByVal bIncludeGens As Boolean) As String
        Dim pWksF As IWorkspaceFactory = New ESRI.ArcGIS.DataSourcesGDB.FileGDBWorkspaceFactory
        Dim pFeatWksN As ESRI.ArcGIS.Geodatabase.IWorkspaceName
        Dim pFeatWks As ESRI.ArcGIS.Geodatabase.IWorkspace

        Dim pName As ESRI.ArcGIS.esriSystem.IName
        Dim pDSN As IDatasetName
        Dim pENumDSN As IEnumDatasetName
        Dim pFiles As ESRI.ArcGIS.esriSystem.IFileNames = New ESRI.ArcGIS.esriSystem.FileNames ' A3DCEA3A-EBD5-11D4-A656-0008C711C8C1 

        Dim sTemp As String

        Dim sFiles As String

        ' Drops a trailing backslash so that appending "\DemographicData" or "\" & name yields a
        ' single separator.
        If sFGDB.EndsWith("\") Then
            sTemp = sFGDB.Remove(sFGDB.Length - 1, 1)
        Else
            sTemp = sFGDB
        End If

FirstTime:

        pFiles.Add(sTemp)

        ' Removing "\DemographicData" before taking the directory makes the second pass open the
        ' same geodatabase as the first.
        pFeatWksN = pWksF.GetWorkspaceName(AddBackslash(Get_DirName(sTemp.Replace("\DemographicData", ""))), pFiles)

        pName = pFeatWksN
        pFeatWks = pName.Open


        pENumDSN = pFeatWks.Datasets(esriDatasetType.esriDTAny)
        pENumDSN.Reset()

        pDSN = pENumDSN.Next

        If Not pDSN Is Nothing AndAlso Not sTemp.EndsWith("\DemographicData") AndAlso (pDSN.Name.EndsWith("DemographicData") Or pDSN.Name.EndsWith("Blocks")) Then
            pFiles = Nothing
            pWksF = Nothing

            ' Collecting and waiting for finalizers lets the released COM wrappers of the factory
            ' and file list be finalized before new ones are created.
            System.GC.Collect()
            System.GC.WaitForPendingFinalizers()

            pFiles = New ESRI.ArcGIS.esriSystem.FileNames ' A3DCEA3A-EBD5-11D4-A656-0008C711C8C1 
            pWksF = New ESRI.ArcGIS.DataSourcesGDB.FileGDBWorkspaceFactory

            sTemp = sTemp + "\DemographicData"
            GoTo FirstTime
        End If

        sFiles = ""

        Do While Not pDSN Is Nothing
            ' Checks are case-insensitive. Names ending "_cent" or containing "_block" are
            ' skipped, and "_gen" names are kept only when bIncludeGens is True.
            If pDSN.Name.ToLower.EndsWith("_cent") Then
            ElseIf pDSN.Name.ToLower.Contains("_block") Then
                ' skip it
            ElseIf pDSN.Name.ToLower.Contains("_gen") And bIncludeGens Then
                sFiles &= sTemp & "\" & pDSN.Name & ";"
            ElseIf Not pDSN.Name.ToLower.Contains("_gen") Then ' only show data fcs and not generalizations
                sFiles &= sTemp & "\" & pDSN.Name & ";"
            End If

            pDSN = pENumDSN.Next
        Loop

        If sFiles.Length > 0 Then
            sFiles = sFiles.Substring(0, sFiles.Length - 1)
        End If

        pWksF = Nothing
        System.GC.Collect()
        System.GC.WaitForPendingFinalizers()

        Return sFiles
    End Function
End Module
