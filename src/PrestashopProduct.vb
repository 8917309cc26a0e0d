' Wraps one Product under a prestashop root element as its product child. XmlSerializer needs the
' empty constructor, which leaves Product as Nothing.
Imports System.Xml.Serialization
Imports Milevel.WebLink.Model
<XmlRoot("prestashop")> _
Public Class PrestashopProduct

#Region "Constructores"

    Public Sub New()

    End Sub

    Public Sub New(ByVal product As Product)
        Me.Product = product
    End Sub
#End Region

#Region "Propiedades del OBJETO"
    Private _Product As Product
    <XmlElement("product")>
    Public Property Product As Product
        Get
            Return _Product
        End Get
        Set(value As Product)
            _Product = value
        End Set
    End Property
#End Region

End Class
