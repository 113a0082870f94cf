' Stand-in for MSXML2's DOM over System.Xml: the document, its nodes, node lists and attribute maps,
' with just the members the program calls.
Namespace MSXML2
    Public Class IXMLDOMNode
        Protected ReadOnly pNode As Xml.XmlNode

        Friend Sub New(ByVal pXmlNode As Xml.XmlNode)
            pNode = pXmlNode
        End Sub

        Friend Shared Function Wrap(ByVal pXmlNode As Xml.XmlNode) As IXMLDOMNode
            If pXmlNode Is Nothing Then Return Nothing
            Return New IXMLDOMNode(pXmlNode)
        End Function

        Public Function selectSingleNode(ByVal sXPath As String) As IXMLDOMNode
            Return Wrap(pNode.SelectSingleNode(sXPath))
        End Function

        Public ReadOnly Property childNodes As IXMLDOMNodeList
            Get
                Return New IXMLDOMNodeList(pNode.ChildNodes)
            End Get
        End Property

        Public ReadOnly Property attributes As IXMLDOMNamedNodeMap
            Get
                Return New IXMLDOMNamedNodeMap(pNode.Attributes)
            End Get
        End Property

        Public ReadOnly Property text As String
            Get
                Return pNode.InnerText
            End Get
        End Property
    End Class

    Public Class DOMDocument
        Inherits IXMLDOMNode

        Public Sub New()
            MyBase.New(New Xml.XmlDocument)
        End Sub

        ' False when the file can't be read or parsed, as the document then stays empty.
        Public Function load(ByVal sPath As String) As Boolean
            Try
                ' Only a local file path is read here; MSXML's load also takes a URL.
                Using pStream As Stream = File.OpenRead(sPath)
                    CType(pNode, Xml.XmlDocument).Load(pStream)
                End Using
                Return True
            Catch ex As Exception
                Return False
            End Try
        End Function
    End Class

    Public Class IXMLDOMNodeList
        Private ReadOnly pList As Xml.XmlNodeList

        Friend Sub New(ByVal pXmlList As Xml.XmlNodeList)
            pList = pXmlList
        End Sub

        ' Nothing past the last node.
        Default Public ReadOnly Property Item(ByVal i As Integer) As IXMLDOMNode
            Get
                Return IXMLDOMNode.Wrap(pList.Item(i))
            End Get
        End Property
    End Class

    Public Class IXMLDOMNamedNodeMap
        Private ReadOnly pMap As Xml.XmlAttributeCollection

        Friend Sub New(ByVal pXmlMap As Xml.XmlAttributeCollection)
            pMap = pXmlMap
        End Sub

        Public Function getNamedItem(ByVal sName As String) As IXMLDOMNode
            Return IXMLDOMNode.Wrap(pMap.GetNamedItem(sName))
        End Function
    End Class
End Namespace
