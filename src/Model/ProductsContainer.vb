' Holds the repeated product elements of a products list response.
Imports System.Xml.Serialization

Namespace Model

Public Class ProductsContainer

    <XmlElement("product")>
    Public Property ProductList As New List(Of ProductSummary)

End Class

End Namespace
