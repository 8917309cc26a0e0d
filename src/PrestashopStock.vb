' Wraps one StockAvailable under a prestashop root element as its stock_available child.
' XmlSerializer needs the empty constructor, which leaves Stock as Nothing.
Imports System.Xml.Serialization
Imports Milevel.WebLink.Model
<XmlRoot("prestashop")> _
Public Class PrestashopStock

#Region "Constructores"

    Public Sub New()

    End Sub

    Public Sub New(ByVal Stock As StockAvailable)
        Me.Stock = Stock
    End Sub
#End Region

#Region "Propiedades del OBJETO"
    Private _Stock As StockAvailable
    <XmlElement("stock_available")>
    Public Property Stock As StockAvailable
        Get
            Return _Stock
        End Get
        Set(value As StockAvailable)
            _Stock = value
        End Set
    End Property
#End Region

End Class
