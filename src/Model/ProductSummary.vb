Imports System.Xml.Serialization

Namespace Model

Public Class ProductSummary

    ''' <summary>
    ''' Serialized as an unqualified id attribute on the element.
    ''' </summary>
    <XmlAttribute("id")>
    Public Property ID As Integer
    ''' <summary>
    ''' Written as a namespace-qualified XLink href attribute, not a plain href.
    ''' </summary>
    <XmlAttribute(AttributeName:="href", Namespace:="http://www.w3.org/1999/xlink")>
    Public Property url As String

End Class

End Namespace
