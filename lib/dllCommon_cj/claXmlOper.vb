'XML 文件的读取
Imports System.Xml

Public Class claXmlOper

    ''' <summary>已载入的文档；文件不存在或格式（编码）有误时为 Nothing。</summary>
    Public zo_Document As XmlDocument

    ''' <summary>
    ''' Any failure to load, such as a missing file or malformed XML, leaves zo_Document as Nothing.
    ''' Both GetChilNodesAttr overloads test for that and return Nothing.
    ''' </summary>
    Public Sub New(ByVal cXmlFile As String)
        Try
            Dim oDoc As New XmlDocument
            oDoc.Load(cXmlFile)
            zo_Document = oDoc
        Catch ex As Exception
            zo_Document = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' 由 XPath 找到的节点下，各子元素的属性 cAttr 之值（没有该属性的子元素跳过）。
    ''' 文档未载入或节点不存在时返回 Nothing。
    ''' </summary>
    Public Function GetChilNodesAttr(ByVal cXPath As String, ByVal cAttr As String) As String()
        ' Without a loaded document there is nothing to query. A non-matching XPath gives a
        ' Nothing node, which the node overload also turns into Nothing.
        If zo_Document Is Nothing Then Return Nothing
        Dim oNode As XmlNode = zo_Document.SelectSingleNode(cXPath)
        Return GetChilNodesAttr(oNode, cAttr)
    End Function

    ''' <summary>节点 oNode 的各子元素的属性 cAttr 之值（没有该属性的子元素跳过）。</summary>
    Public Function GetChilNodesAttr(ByVal oNode As XmlNode, ByVal cAttr As String) As String()
        If oNode Is Nothing Then Return Nothing
        Dim oList As New List(Of String)
        For Each oChild As XmlNode In oNode.ChildNodes
            ' Only element children can carry attributes, so text, whitespace and comment nodes
            ' are skipped before Attributes is read.
            If oChild.NodeType <> XmlNodeType.Element Then Continue For
            Dim oAttr As XmlAttribute = oChild.Attributes(cAttr)
            If oAttr IsNot Nothing Then oList.Add(oAttr.Value)
        Next
        ' A node whose children lack cAttr yields an empty array, not Nothing, so callers can tell
        ' "no node" from "no values".
        Return oList.ToArray
    End Function

End Class
