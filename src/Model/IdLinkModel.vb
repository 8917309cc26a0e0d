' Represents an XML link made of a numeric id element and an xlink href attribute; widening
' conversions let an Integer or a numeric String be used wherever a link is expected.
Imports System.Xml.Serialization

Namespace Model


Public Class IdLinkModel

    <XmlElement("id")>
    Public Property ID As Integer
    <XmlAttribute(AttributeName:="href", Namespace:="http://www.w3.org/1999/xlink")>
    Public Property Href As String

    ''' <summary>
    ''' XmlSerializer skips Href when this returns False, so it is still read from XML but never
    ''' written.
    ''' </summary>
    Public Function ShouldSerializeHref() As Boolean
        Return False
    End Function

    ''' <summary>
    ''' Integer.TryParse accepts surrounding spaces and a sign, so " 42 " gives ID 42, while "abc",
    ''' an empty string or Nothing throw the exception below.
    ''' </summary>
    Public Shared Widening Operator CType(value As String) As IdLinkModel
        Dim val As Integer

        ' Try to convert string to Integer
        If Integer.TryParse(value, val) Then

            ' Handle successful cases
            Return New IdLinkModel() With {.ID = val}

            ' Handle failed cases
        Else
            Throw New CrystalDecisions.CrystalReports.Engine.InvalidArgumentException("Value debe ser una cadena formada únicamente por números", CType(5376, CrystalDecisions.CrystalReports.Engine.EngineExceptionErrorID))
        End If
    End Operator

    Public Shared Widening Operator CType(value As Integer) As IdLinkModel
        Return New IdLinkModel() With {.ID = value}
    End Operator

End Class

End Namespace
