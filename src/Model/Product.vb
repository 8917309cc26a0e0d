' Maps a product for XML exchange with the shop API, combining editable fields, hidden fields with
' fixed defaults, and derived values. Multilingual texts go through LanguageField, so assigning a
' String sets language 1. MetaTitulo, Available and indexed are computed from Nombre and Active,
' and their empty setters discard values read from XML. ShouldSerializeID and
' ShouldSerializePosicion leave out elements that carry no meaningful value.
Imports System.ComponentModel
Imports System.Xml.Serialization

Namespace Model

Public Class Product

    <XmlElement("id")>
    Public Property ID As Integer?

    <XmlElement("id_manufacturer")>
    Public Property Marca As String
    <XmlElement("id_category_default")>
    Public Property Categoria As Integer?
    <XmlElement("id_tax_rules_group")>
    Public Property TipoIVA As Byte
    <XmlElement("position_in_category")>
    Public Property Posicion As Integer
    <XmlElement("reference")>
    Public Property Reference As String
    <XmlElement("on_sale")>
    Public Property Oferta As Byte
    <XmlElement("ean13")>
    Public Property CodigoBarras As String
    <XmlElement("price")>
    Public Property Precio As Decimal
    <XmlElement("active")>
    Public Property Active As Byte

    ''' <summary>
    ''' Created non-null, so category links can be added without a null check.
    ''' </summary>
    <XmlElement("associations")>
    Public Property Associations As New Associations

    <XmlElement("name")>
    Public Property Nombre As LanguageField
    <XmlElement("meta_description")>
    Public Property MetaDescripcion As LanguageField
    <XmlElement("link_rewrite")>
    Public Property EnlaceWeb As LanguageField
    <XmlElement("description")>
    Public Property Descripcion As LanguageField
    <XmlElement("description_short")>
    Public Property Cabecera As LanguageField

    ''' <summary>
    ''' These fixed values are hidden from IntelliSense but are still written with their defaults on
    ''' every serialization, since none of them has a ShouldSerialize method.
    ''' </summary>
    <XmlElement("type")>
    <EditorBrowsable(EditorBrowsableState.Never)>
    Public Property WebType As String = "simple"

    <XmlElement("product_type")>
    <EditorBrowsable(EditorBrowsableState.Never)>
    Public Property product_type As String = "standard"

    <XmlElement("redirect_type")>
    <EditorBrowsable(EditorBrowsableState.Never)>
    Public Property redirect_type As String = "default"

    <XmlElement("id_shop_default")>
    <EditorBrowsable(EditorBrowsableState.Never)>
    Public Property IdTienda As Byte = 1
    <XmlElement("additional_delivery_times")>
    <EditorBrowsable(EditorBrowsableState.Never)>
    Public Property additional_delivery_times As Byte = 1
    <XmlElement("minimal_quantity")>
    <EditorBrowsable(EditorBrowsableState.Never)>
    Public Property CantidadMinima As Byte = 1
    <XmlElement("show_price")>
    <EditorBrowsable(EditorBrowsableState.Never)>
    Public Property MostrarPrecio As Byte = 1

    <XmlElement("state")>
    <EditorBrowsable(EditorBrowsableState.Never)>
    Public Property State As Byte = 1

    <XmlElement("meta_title")>
    <EditorBrowsable(EditorBrowsableState.Never)>
    Public Property MetaTitulo As LanguageField
        Get
            ' Builds the meta title from the first name text plus a fixed suffix; with no name it
            ' returns Nothing, and XmlSerializer then writes no meta_title element.
            If Nombre Is Nothing OrElse Nombre.Items Is Nothing OrElse Nombre.Items.Count = 0 Then
                Return Nothing
            Else
                Return Nombre.Items(0).Text & " | Tienda Ejemplo"
            End If
        End Get
        Set(value As LanguageField)

        End Set
    End Property

    <XmlElement("available_for_order")>
    <EditorBrowsable(EditorBrowsableState.Never)>
    Public Property Available As Byte
        Get
            ' Available and indexed both mirror Active, so a product with Active 1 is sent as
            ' orderable and indexed.
            Return Me.Active

        End Get
        Set(value As Byte)

        End Set
    End Property

    <XmlElement("indexed")>
    <EditorBrowsable(EditorBrowsableState.Never)>
    Public Property indexed As Byte
        Get
            Return Me.Active

        End Get
        Set(value As Byte)

        End Set
    End Property

    ''' <summary>
    ''' Leaves out the id element when ID is Nothing, for example for a product not yet created
    ''' remotely.
    ''' </summary>
    Public Function ShouldSerializeID() As Boolean
        Return Me.ID.HasValue
    End Function

    ''' <summary>
    ''' A Posicion of 0 or less leaves position_in_category out of the output.
    ''' </summary>
    Public Function ShouldSerializePosicion() As Boolean
        Return Me.Posicion > 0
    End Function

End Class

End Namespace
