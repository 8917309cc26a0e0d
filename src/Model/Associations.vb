' Holds a product's category and image link lists as XML arrays; because ShouldSerializeImages
' returns False, XmlSerializer reads images but never writes them.
Imports System.Xml.Serialization

Namespace Model

Public Class Associations
    <XmlArray("categories")>
    <XmlArrayItem("category")>
    Public Property Categories As New List(Of IdLinkModel)
    <XmlArray("images")>
    <XmlArrayItem("image")>
    Public Property Images As New List(Of IdLinkModel)

    Public Function ShouldSerializeImages() As Boolean
        Return False
    End Function

End Class

End Namespace
