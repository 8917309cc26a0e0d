' One language element, with the id attribute defaulting to 1 and the translated text as element
' content.
Imports System.ComponentModel
Imports System.Xml.Serialization

Namespace Model

Public Class LanguageValue

    <XmlAttribute("id")>
    <EditorBrowsable(EditorBrowsableState.Never)>
    Public Property Id As Integer = 1

    <XmlText()>
    Public Property Text As String

End Class

End Namespace
