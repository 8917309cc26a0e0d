' Root wrapper for a response whose products element holds the product list.
Imports System.Xml.Serialization

Namespace Model

<XmlRoot(ElementName:="prestashop")>
Public Class PrestashopProductsResponse

    <XmlElement("products")>
    Public Property Products As ProductsContainer

End Class

End Namespace
