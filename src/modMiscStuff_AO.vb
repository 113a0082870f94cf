' Wraps ArcObjects catalog, geoprocessing and geodatabase calls behind string-based helpers. GxDlg
' shows a modal browse dialog and returns the chosen datasets as one semicolon-joined string.
' CreateFGDB and CreateTable each put a new geoprocessor into the module-level gp, and AddField
' reuses whatever instance is stored there. OpenFGDBTable splits a full table path into
' geodatabase and table name and hands back the factory, workspace and table, which CloseFGDBTable
' later releases.
Imports ESRI.ArcGIS.Geodatabase
Imports ESRI.ArcGIS.Catalog
Imports ESRI.ArcGIS.CatalogUI
Imports ESRI.ArcGIS.DataSourcesGDB
Imports System.Runtime.InteropServices

Module modMiscStuff_AO
    ''' <summary>
    ''' Late-bound geoprocessor shared by the GPObjects helpers; CreateTable and CreateFGDB replace
    ''' it, and CreateFGDB clears it when done.
    ''' </summary>
    Private gp As Object

#Region "GxDlg"
    ''' <summary>
    ''' Returns True and fills sSelectedDataset when the user confirms; on cancel it returns False
    ''' with an empty string; any failure building or showing the dialog is rethrown as
    ''' ArgumentException.
    ''' </summary>
    Function GxDlg(ByRef bUseSDC As Boolean, ByRef bMulti As Boolean, ByRef sSelectedDataset As String) As Boolean
        Dim pEnumGxObject As IEnumGxObject = Nothing
        Try
            Dim pGxDialog As IGxDialog = New GxDialog
            Dim pGxObjectFilter As IGxObjectFilter
            Dim pFilterCollection As IGxObjectFilterCollection = CType(pGxDialog, IGxObjectFilterCollection)
            ' The chosen filter is added as the default, so the dialog opens showing only SDC
            ' feature classes or only file geodatabase items.
            If bUseSDC = True Then
                pGxObjectFilter = New GxFilterSDCFeatureClasses
                pFilterCollection.AddFilter(pGxObjectFilter, True)
                pGxDialog.Title = "Browse for SDC Data"
            Else
                pGxObjectFilter = New GxFilterFGDBFeatureClasses
                pFilterCollection.AddFilter(pGxObjectFilter, True)
                pGxDialog.Title = "Browse for File Geodatabase Feature Class or Table"
            End If

            pGxDialog.AllowMultiSelect = bMulti

            If Not pGxDialog.DoModalOpen(0, pEnumGxObject) Then
                sSelectedDataset = ""
                Return False
            End If
            GxDlg = True

        Catch ex As Exception
            Throw New ArgumentException("GxDialog failed.  ArcObjects initialized?" & vbNewLine & vbNewLine & ex.Message)
        End Try

        sSelectedDataset = ""
        ' Each selected FullName is appended with a trailing ";"; the loop ends on an empty name
        ' or when Next yields nothing and reading FullName throws.
        Dim sDataset As String = pEnumGxObject.Next.FullName
        While sDataset.Length > 0
            sSelectedDataset = sSelectedDataset & sDataset & ";"
            Try
                sDataset = pEnumGxObject.Next.FullName
            Catch
                Exit While
            End Try
        End While
        ' Drops the final separator, e.g. picks "a" and "b" build "a;b;" and become "a;b".
        sSelectedDataset = sSelectedDataset.Substring(0, sSelectedDataset.Length - 1)
    End Function
#End Region

#Region "GPObjects"

    Public Sub CreateTable(ByVal sFGDB As String, ByVal sTable As String)     'Create a new table
        gp = CreateObject("esriGeoprocessing.GPDispatch.1")
        Try
            gp.CreateTable_management(sFGDB, sTable)
        Catch ex As Exception
            Throw New Exception(ex.Message + vbCrLf + vbCrLf + "CreateTable Error Message: " + gp.GetMessages())
        End Try
    End Sub

    Public Sub AddField(ByVal sFC As String, ByVal sField As String, ByVal sFieldType As String, Optional ByVal nFieldLength_TextOnly As Integer = 100, Optional ByVal sAlias As String = "", Optional ByVal sIsNullable As String = "NON_NULLABLE", Optional ByVal sRequired As String = "REQUIRED")   'Add a field
        Dim nLength As Integer = 0
        ' Only TEXT fields get a length; other types pass 0, and precision and scale are always
        ' passed as 0.
        If sFieldType.ToUpper = "TEXT" Then nLength = nFieldLength_TextOnly
        Dim sFieldAlias As String

        ' An empty alias falls back to the field name.
        If sAlias.Length = 0 Then
            sFieldAlias = sField
        Else
            sFieldAlias = sAlias
        End If
        Try
            gp.addfield(sFC, sField, sFieldType, 0, 0, nLength, sFieldAlias, sIsNullable, sRequired)
        Catch ex As Exception
            Throw New Exception(ex.Message + vbCrLf + vbCrLf + "AddField Error Message: " + gp.GetMessages())
        End Try
    End Sub

    Public Sub CreateFGDB(ByVal sFGDB As String)    'Create a new file geodatabase
        gp = CreateObject("esriGeoprocessing.GPDispatch.1")
        ' Anything already at the target path is deleted with all contents, so creation starts
        ' from an empty location.
        modMiscStuff.Delete_Directory(sFGDB, FileIO.DeleteDirectoryOption.DeleteAllContents)
        Try
            gp.CreateFileGDB(System.IO.Path.GetDirectoryName(sFGDB), modMiscStuff.Get_FileName(sFGDB))
        Catch ex As Exception
            Throw New Exception(ex.Message + vbCrLf + vbCrLf + "CreateFGDB Error Message " + gp.GetMessages())
        End Try
        ' Dropping the geoprocessor and forcing collection lets its COM wrapper be finalized
        ' before returning.
        gp = Nothing
        GC.Collect()
        GC.WaitForPendingFinalizers()
    End Sub
#End Region

#Region "OpenFGDBTable"
    Public Function OpenFGDBTable(ByVal sFGDB As String, ByRef pWSF As IWorkspaceFactory, ByRef pWS As IWorkspace, ByRef pST As ITable, Optional ByVal bThrowEx As Boolean = True) As Boolean
        Dim bOpen As Boolean = True

        ' Index just past ".gdb", e.g. "C:\d\x.gdb\t" gives 10, so the workspace is "C:\d\x.gdb"
        ' and the table, taken after the last backslash, is "t"; a path without ".gdb" gives 3.
        Dim i As Integer = sFGDB.ToLower.IndexOf(".gdb") + 4

        Dim sFGDB_Path As String = sFGDB.Substring(0, i)
        Dim sTable As String = sFGDB.Substring(sFGDB.LastIndexOf("\") + 1)
        Try
            pWSF = New FileGDBWorkspaceFactory
            pWS = pWSF.OpenFromFile(sFGDB_Path, 0)
            pST = CType(pWS, IFeatureWorkspace).OpenTable(sTable)
        Catch ex As Exception
            bOpen = False
            ' With bThrowEx False the error is swallowed and False returned; outputs set before
            ' the failure stay set.
            If bThrowEx = True Then Throw New Exception("OpenFGDBTable.OpenFromFile failed." & vbNewLine & vbNewLine & ex.Message)
        End Try

        Return bOpen
    End Function

    Public Sub CloseFGDBTable(ByRef pWSF As IWorkspaceFactory, ByRef pWS As IWorkspace, ByRef pST As ITable)
        Try
            ' Releases the table before the factory and workspace, then nulls the caller's
            ' references and forces collection.
            If Marshal.IsComObject(pST) Then Marshal.ReleaseComObject(pST)
            If Marshal.IsComObject(pWSF) Then Marshal.ReleaseComObject(pWSF)
            If Marshal.IsComObject(pWS) Then Marshal.ReleaseComObject(pWS)
        Catch ex As Exception
            Throw New Exception("CloseFGDBTable.Marshaling Failed" & vbNewLine & vbNewLine & ex.Message)
        End Try
        pST = Nothing
        pWSF = Nothing
        pWS = Nothing
        GC.Collect()
        GC.WaitForPendingFinalizers()
    End Sub
#End Region
End Module
