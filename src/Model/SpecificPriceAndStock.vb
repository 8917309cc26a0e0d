' Defines two XML-serializable records: one for a per-product price rule and one for stock
' availability. XmlElement attributes map their properties onto snake_case element names. Each
' constructor fills the less-used fields with fixed defaults, so callers set only the product,
' quantity, discount or group values they need. PrestashopPrice and PrestashopStock hold these
' objects under a shared prestashop root element.
Imports System.ComponentModel
Imports System.Xml.Serialization
Namespace Model
    ''' <summary>
    ''' Written as the specific_price element when held by PrestashopPrice. The constructor leaves
    ''' ID, Producto, Grupo and Descuento for the caller to set.
    ''' </summary>
    Public Class SpecificPrice
#Region "Constructores"

        ''' <summary>
        ''' Assigns every hidden field so none keeps its type default. The two date strings matter
        ''' most here, because XmlSerializer omits an element whose string value is Nothing instead
        ''' of writing it.
        ''' </summary>
        Public Sub New()
            ConImpuestos = 1
            Currency = 0
            Country = 0
            Customer = 0
            Desde = "0000-00-00 00:00:00"
            DesdeCantidad = 1
            Hasta = "0000-00-00 00:00:00"
            IDCarrito = 0
            Price = -1
            ProductAttribute = 0
            Shop = 1
            ShopGroup = 0
            ' Any Descuento value is sent with this reduction_type unless the caller changes
            ' TipoDto.
            TipoDto = "percentage"
        End Sub

#End Region

#Region "Propiedades del OBJETO"

        ''' <summary>
        ''' Nullable so that a new record can carry no id; the constructor never sets it.
        ''' </summary>
        <XmlElement("id")>
        Public Property ID As Nullable(Of Integer)

        <XmlElement("id_product")>
        Public Property Producto As Integer

        <XmlElement("id_group")>
        Public Property Grupo As Integer

        <XmlElement("reduction")>
        Public Property Descuento As Decimal

        <XmlElement("reduction_type")>
        <EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)>
        Public Property TipoDto As String

        <XmlElement("id_shop")>
        <EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)>
        Public Property Shop As Integer

        <XmlElement("id_shop_group")>
        <EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)>
        Public Property ShopGroup As Integer

        <XmlElement("id_cart")>
        <EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)>
        Public Property IDCarrito As Integer

        <XmlElement("id_currency")>
        <EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)>
        Public Property Currency As Integer

        <XmlElement("id_country")>
        <EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)>
        Public Property Country As Integer

        <XmlElement("id_customer")>
        <EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)>
        Public Property Customer As Integer

        <XmlElement("id_product_attribute")>
        <EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)>
        Public Property ProductAttribute As Integer

        <XmlElement("price")>
        <EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)>
        Public Property Price As Integer

        <XmlElement("from_quantity")>
        <EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)>
        Public Property DesdeCantidad As Integer

        <XmlElement("reduction_tax")>
        <EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)>
        Public Property ConImpuestos As Integer

        <XmlElement("from")>
        <EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)>
        Public Property Desde As String

        <XmlElement("to")>
        <EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)>
        Public Property Hasta As String

#End Region

    End Class

    ''' <summary>
    ''' Written as the stock_available element when held by PrestashopStock. The caller must set
    ''' Producto and Cantidad, because the constructor sets only the other fields.
    ''' </summary>
    Public Class StockAvailable
#Region "Constructores"

        Public Sub New()
            ProductAttribute = 0
            Shop = 1
            ShopGroup = 0
            Depends = 0
            OutOfStock = 0
        End Sub

#End Region

#Region "Propiedades del OBJETO"

        <XmlElement("id")>
        Public Property ID As Nullable(Of Integer)

        <XmlElement("id_product")>
        Public Property Producto As Integer

        <XmlElement("quantity")>
        Public Property Cantidad As Integer

        <XmlElement("id_product_attribute")>
        <EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)>
        Public Property ProductAttribute As Integer

        <XmlElement("id_shop")>
        <EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)>
        Public Property Shop As Integer

        <XmlElement("id_shop_group")>
        <EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)>
        Public Property ShopGroup As Integer

        <XmlElement("depends_on_stock")>
        <EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)>
        Public Property Depends As Integer

        <XmlElement("out_of_stock")>
        <EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)>
        Public Property OutOfStock As Integer

#End Region

    End Class
End Namespace
