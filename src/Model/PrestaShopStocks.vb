' Root wrapper that carries stock availability records as stock_available items inside
' stock_availables.
Imports System.Xml.Serialization

Namespace Model

<XmlRoot("prestashop")>
Public Class PrestaShopStocks

    <XmlArray("stock_availables")>
    <XmlArrayItem("stock_available")>
    Public Existencias As New List(Of StockAvailable)

End Class

End Namespace
