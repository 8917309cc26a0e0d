' Root wrapper around a single image element for XML exchange.
Imports System.Xml.Serialization

Namespace Model

<XmlRoot(ElementName:="prestashop")>
Public Class PrestashopImage

    <XmlElement("image")>
    Public Property Image As Image

End Class

End Namespace
