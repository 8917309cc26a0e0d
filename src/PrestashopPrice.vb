' Wraps one SpecificPrice under a prestashop root element as its specific_price child.
' XmlSerializer needs the empty constructor, which leaves Price as Nothing.
Imports System.Xml.Serialization
Imports Milevel.WebLink.Model
<XmlRoot("prestashop")> _
Public Class PrestashopPrice

#Region "Constructores"

    Public Sub New()

    End Sub

    Public Sub New(ByVal price As SpecificPrice)
        Me.Price = price
    End Sub
#End Region

#Region "Propiedades del OBJETO"
    Private _Price As SpecificPrice
    <XmlElement("specific_price")>
    Public Property Price As SpecificPrice
        Get
            Return _Price
        End Get
        Set(value As SpecificPrice)
            _Price = value
        End Set
    End Property
#End Region

End Class
