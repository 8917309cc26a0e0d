' Root wrapper that serializes a list of specific price records under a specific_prices element.
Imports System.Xml.Serialization

Namespace Model

<XmlRoot("prestashop")>
Public Class PrestaShopPrices

    <XmlArray("specific_prices")>
    <XmlArrayItem("specific_price")>
    Public Prices As New List(Of SpecificPrice)

End Class

End Namespace
