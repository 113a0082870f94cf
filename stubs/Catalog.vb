' Stand-in for the GIS host's catalog browse dialog (ESRI.ArcGIS.Catalog and CatalogUI): a plain file
' dialog whose picks come back as catalog objects. The filters are taken and not applied. Nothing in
' the program calls GxDlg.
Namespace ESRI.ArcGIS.Catalog
    Public Interface IGxObject
        ReadOnly Property FullName As String
    End Interface

    Public Interface IEnumGxObject
        Function [Next]() As IGxObject
    End Interface

    Public Interface IGxObjectFilter
    End Interface

    Public Class GxFilterSDCFeatureClasses
        Implements IGxObjectFilter
    End Class

    Public Class GxFilterFGDBFeatureClasses
        Implements IGxObjectFilter
    End Class

    Friend Class GxObjects
        Implements IEnumGxObject
        Private ReadOnly pNames As Queue(Of String)

        Friend Sub New(ByVal sFullNames() As String)
            pNames = New Queue(Of String)(sFullNames)
        End Sub

        Public Function [Next]() As IGxObject Implements IEnumGxObject.Next
            If pNames.Count = 0 Then Return Nothing
            Return New GxObject(pNames.Dequeue)
        End Function
    End Class

    Friend Class GxObject
        Implements IGxObject
        Private ReadOnly sName As String

        Friend Sub New(ByVal sFullName As String)
            sName = sFullName
        End Sub

        Public ReadOnly Property FullName As String Implements IGxObject.FullName
            Get
                Return sName
            End Get
        End Property
    End Class
End Namespace

Namespace ESRI.ArcGIS.CatalogUI
    Public Interface IGxDialog
        Property Title As String
        Property AllowMultiSelect As Boolean
        Function DoModalOpen(ByVal hParent As Integer, ByRef pSelection As IEnumGxObject) As Boolean
    End Interface

    Public Interface IGxObjectFilterCollection
        Sub AddFilter(ByVal pFilter As IGxObjectFilter, ByVal bDefault As Boolean)
    End Interface

    Public Class GxDialog
        Implements IGxDialog, IGxObjectFilterCollection

        Public Property Title As String Implements IGxDialog.Title
        Public Property AllowMultiSelect As Boolean Implements IGxDialog.AllowMultiSelect

        Public Sub AddFilter(ByVal pFilter As IGxObjectFilter, ByVal bDefault As Boolean) Implements IGxObjectFilterCollection.AddFilter
        End Sub

        ''' <summary>
        ''' hParent is ignored and the picks are file paths from a Windows file dialog; the real
        ''' GxDialog browses catalog items, so a .gdb folder cannot be picked here.
        ''' </summary>
        Public Function DoModalOpen(ByVal hParent As Integer, ByRef pSelection As IEnumGxObject) As Boolean Implements IGxDialog.DoModalOpen
            Using dlg As New OpenFileDialog With {.Title = Title, .Multiselect = AllowMultiSelect}
                If dlg.ShowDialog() <> DialogResult.OK Then Return False
                pSelection = New GxObjects(dlg.FileNames)
                Return True
            End Using
        End Function
    End Class
End Namespace
