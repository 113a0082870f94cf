' Stand-in for the GIS host's geoprocessor, which CreateObject("esriGeoprocessing.GPDispatch.1") makes.
' Its tools write the folder layout that the file geodatabase stand-in (FileGdb.vb) reads.
Namespace ESRI.ArcGIS.Geoprocessing
    <System.Runtime.InteropServices.ProgId("esriGeoprocessing.GPDispatch.1")>
    Public Class GPDispatch
        Private sMessages As String = ""

        Public Sub CreateFileGDB(ByVal sFolder As String, ByVal sName As String)
            sMessages = "Executing: CreateFileGDB " & sFolder & " " & sName
            ' The folder takes sName exactly; the real tool adds the .gdb extension when sName
            ' lacks it.
            Directory.CreateDirectory(Path.Combine(sFolder, sName))
        End Sub

        ' A new table holds its OBJECTID field.
        Public Sub CreateTable_management(ByVal sGDB As String, ByVal sTable As String)
            sMessages = "Executing: CreateTable " & sGDB & " " & sTable
            File.WriteAllText(Path.Combine(sGDB, sTable), "OBJECTID" & vbTab & "OBJECTID" & vbTab & "OID" & vbTab & "4" & vbNewLine)
        End Sub

        Public Sub AddField(ByVal sTable As String, ByVal sField As String, ByVal sType As String, ByVal nPrecision As Integer, ByVal nScale As Integer, ByVal nLength As Integer, ByVal sAlias As String, ByVal sIsNullable As String, ByVal sRequired As String)
            sMessages = "Executing: AddField " & sTable & " " & sField & " " & sType
            If Not File.Exists(sTable) Then Throw New FileNotFoundException("Table does not exist: " & sTable)
            File.AppendAllText(sTable, sField & vbTab & sAlias & vbTab & sType.ToUpper & vbTab & nLength & vbNewLine)
        End Sub

        Public Function GetMessages() As String
            Return sMessages
        End Function
    End Class
End Namespace
