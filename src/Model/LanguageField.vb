' Wraps per-language text as repeated language elements and converts it to and from a plain
' String, writing only language id 1 and reading only the first item.
Imports System.Xml.Serialization

Namespace Model

Public Class LanguageField

    <XmlElement("language")>
    Public Property Items As New List(Of LanguageValue)

    ''' <summary>
    ''' Assigning "Mesa" yields one item with id 1 and text "Mesa".
    ''' </summary>
    Public Shared Widening Operator CType(value As String) As LanguageField
        Dim result As New LanguageField()
        result.Items.Add(New LanguageValue() With {.Id = 1, .Text = value})
        Return result
    End Operator

    ''' <summary>
    ''' A missing or empty field gives Nothing; when there are several languages, the later items
    ''' are ignored.
    ''' </summary>
    Public Shared Widening Operator CType(field As LanguageField) As String
        If field Is Nothing OrElse field.Items Is Nothing OrElse field.Items.Count = 0 Then
            Return Nothing
        Else
            Return field.Items(0).Text
        End If
    End Operator

End Class

End Namespace
