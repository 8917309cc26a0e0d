' Maps one image element of the shop API: its own id, the owning product id, an optional position,
' the cover flag as text and a per-language legend.
Imports System.Xml.Serialization

Namespace Model

Public Class Image

    <XmlElement("id")>
    Public Property ID As Integer

    <XmlElement("id_product")>
    Public Property ProductID As Integer

    <XmlElement("position")>
    Public Property Position As Integer?

    <XmlElement("cover")>
    Public Property Cover As String

    <XmlElement("legend")>
    Public Property Legend As LanguageField

End Class

End Namespace
