' Stand-in for the GIS host's file geodatabase access (ESRI.ArcGIS.Geodatabase, DataSourcesGDB and the
' IName and FileNames parts of esriSystem), over one folder layout: a geodatabase is a folder named
' *.gdb, a feature dataset is a subfolder of it, and a table or feature class is a text file named
' after it, one line per field: name, alias, type keyword and length, separated by tabs.
Namespace ESRI.ArcGIS.esriSystem
    Public Interface IName
        Function Open() As Object
    End Interface

    Public Interface IFileNames
        Sub Add(ByVal sName As String)
    End Interface

    Public Class FileNames
        Implements IFileNames
        Friend ReadOnly Names As New List(Of String)

        Public Sub Add(ByVal sName As String) Implements IFileNames.Add
            Names.Add(sName)
        End Sub
    End Class
End Namespace

Namespace ESRI.ArcGIS.Geodatabase
    Public Enum esriDatasetType
        esriDTAny
    End Enum

    ' In the order of the type keywords in Table.Keywords.
    Public Enum esriFieldType
        esriFieldTypeOID
        esriFieldTypeString
        esriFieldTypeDouble
        esriFieldTypeInteger
        esriFieldTypeSmallInteger
        esriFieldTypeSingle
        esriFieldTypeDate
        esriFieldTypeGeometry
    End Enum

    Public Interface IWorkspaceFactory
        Function GetWorkspaceName(ByVal sParentDir As String, ByVal pFileNames As IFileNames) As IWorkspaceName
        Function OpenFromFile(ByVal sPath As String, ByVal hWnd As Integer) As IWorkspace
    End Interface

    Public Interface IWorkspaceName
    End Interface

    Public Interface IWorkspace
        Function Datasets(ByVal eType As esriDatasetType) As IEnumDatasetName
    End Interface

    Public Interface IFeatureWorkspace
        Function OpenTable(ByVal sName As String) As ITable
    End Interface

    Public Interface IDatasetName
        ReadOnly Property Name As String
    End Interface

    Public Interface IEnumDatasetName
        Sub Reset()
        Function [Next]() As IDatasetName
    End Interface

    Public Interface ITable
        ReadOnly Property Fields As IFields
    End Interface

    Public Interface IFields
        ReadOnly Property FieldCount As Integer
        ReadOnly Property Field(ByVal i As Integer) As IField
        Function FindField(ByVal sName As String) As Integer
    End Interface

    Public Interface IField
        ReadOnly Property Name As String
        ReadOnly Property AliasName As String
        ReadOnly Property Type As esriFieldType
        ReadOnly Property Length As Integer
    End Interface

    ' A geodatabase, or a feature dataset inside one, by its folder.
    Friend Class Workspace
        Implements IWorkspaceName, IName, IWorkspace, IFeatureWorkspace
        Private ReadOnly sFolder As String

        Friend Sub New(ByVal sPath As String)
            sFolder = sPath
        End Sub

        Public Function Open() As Object Implements IName.Open
            Return Me
        End Function

        ' Feature datasets first, then tables and feature classes, each in name order.
        Public Function Datasets(ByVal eType As esriDatasetType) As IEnumDatasetName Implements IWorkspace.Datasets
            Dim sFolders() As String = Directory.GetDirectories(sFolder)
            Dim sFiles() As String = Directory.GetFiles(sFolder)
            Array.Sort(sFolders, StringComparer.OrdinalIgnoreCase)
            Array.Sort(sFiles, StringComparer.OrdinalIgnoreCase)
            Return New DatasetNames(sFolders.Concat(sFiles))
        End Function

        ' The table is looked for in the geodatabase and in its feature datasets.
        Public Function OpenTable(ByVal sName As String) As ITable Implements IFeatureWorkspace.OpenTable
            Dim sFound() As String = Directory.GetFiles(sFolder, sName, SearchOption.AllDirectories)
            ' A missing table throws FileNotFoundException here, where the real workspace raises a
            ' COMException; sName also acts as a file search pattern, so wildcards in it match.
            If sFound.Length = 0 Then Throw New FileNotFoundException("Table " & sName & " not found in " & sFolder)
            Return New Table(sFound(0))
        End Function
    End Class

    Friend Class DatasetNames
        Implements IEnumDatasetName
        Private ReadOnly sPaths() As String
        Private iPos As Integer

        Friend Sub New(ByVal sItems As IEnumerable(Of String))
            sPaths = sItems.ToArray
        End Sub

        Public Sub Reset() Implements IEnumDatasetName.Reset
            iPos = 0
        End Sub

        Public Function [Next]() As IDatasetName Implements IEnumDatasetName.Next
            If iPos >= sPaths.Length Then Return Nothing
            iPos += 1
            Return New DatasetName(Path.GetFileName(sPaths(iPos - 1)))
        End Function
    End Class

    Friend Class DatasetName
        Implements IDatasetName
        Private ReadOnly sName As String

        Friend Sub New(ByVal sDatasetName As String)
            sName = sDatasetName
        End Sub

        Public ReadOnly Property Name As String Implements IDatasetName.Name
            Get
                Return sName
            End Get
        End Property
    End Class

    Friend Class Table
        Implements ITable, IFields
        Friend Shared ReadOnly Keywords() As String = {"OID", "TEXT", "DOUBLE", "LONG", "SHORT", "FLOAT", "DATE", "GEOMETRY"}
        Private ReadOnly pFields As New List(Of Field)

        Friend Sub New(ByVal sFile As String)
            For Each sLine As String In File.ReadAllLines(sFile)
                If sLine.Length > 0 Then pFields.Add(New Field(sLine.Split(ControlChars.Tab)))
            Next
        End Sub

        Public ReadOnly Property Fields As IFields Implements ITable.Fields
            Get
                Return Me
            End Get
        End Property

        Public ReadOnly Property FieldCount As Integer Implements IFields.FieldCount
            Get
                Return pFields.Count
            End Get
        End Property

        Public ReadOnly Property Field(ByVal i As Integer) As IField Implements IFields.Field
            Get
                Return pFields(i)
            End Get
        End Property

        Public Function FindField(ByVal sName As String) As Integer Implements IFields.FindField
            Return pFields.FindIndex(Function(f) f.Name.Equals(sName, StringComparison.OrdinalIgnoreCase))
        End Function
    End Class

    Friend Class Field
        Implements IField
        Private ReadOnly sParts() As String

        Friend Sub New(ByVal sLineParts() As String)
            sParts = sLineParts
        End Sub

        Public ReadOnly Property Name As String Implements IField.Name
            Get
                Return sParts(0)
            End Get
        End Property

        Public ReadOnly Property AliasName As String Implements IField.AliasName
            Get
                Return sParts(1)
            End Get
        End Property

        Public ReadOnly Property Type As esriFieldType Implements IField.Type
            Get
                Return CType(Array.IndexOf(Table.Keywords, sParts(2).ToUpper), esriFieldType)
            End Get
        End Property

        Public ReadOnly Property Length As Integer Implements IField.Length
            Get
                ' The length is the number in the file, 0 for the numeric fields written here,
                ' where the real IField gives numeric fields their storage size, 8 for a double.
                Return CInt(sParts(3))
            End Get
        End Property
    End Class
End Namespace

Namespace ESRI.ArcGIS.DataSourcesGDB
    Public Class FileGDBWorkspaceFactory
        Implements IWorkspaceFactory

        ' The workspace is the folder that the first file name holds: a geodatabase, or a feature
        ' dataset inside one.
        Public Function GetWorkspaceName(ByVal sParentDir As String, ByVal pFileNames As IFileNames) As IWorkspaceName Implements IWorkspaceFactory.GetWorkspaceName
            Return New Workspace(CType(pFileNames, FileNames).Names(0))
        End Function

        Public Function OpenFromFile(ByVal sPath As String, ByVal hWnd As Integer) As IWorkspace Implements IWorkspaceFactory.OpenFromFile
            ' Any existing folder opens and hWnd is ignored; the real factory opens only a file
            ' geodatabase and raises a COMException for a plain folder or a missing path.
            If Not Directory.Exists(sPath) Then Throw New DirectoryNotFoundException("No file geodatabase at " & sPath)
            Return New Workspace(sPath)
        End Function
    End Class
End Namespace
