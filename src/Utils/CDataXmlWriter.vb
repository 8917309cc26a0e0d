Imports System.Xml

Namespace Utils
    ''' <summary>
    ''' Passes everything to the wrapped writer, but writes element text as CDATA sections, as
    ''' PrestaShop wants it. Attribute values stay plain text.
    ''' </summary>
    Public Class CDataXmlWriter
        Inherits XmlWriter

        ''' <summary>
        ''' The writer that every call is passed to. This class keeps no state of its own, so
        ''' WriteState and the output both come from this writer alone.
        ''' </summary>
        Private ReadOnly Writer As XmlWriter

        Public Sub New(Writer As XmlWriter)
            Me.Writer = Writer
        End Sub

        ''' <summary>
        ''' The wrapped writer's state decides the form. Inside an attribute (between
        ''' WriteStartAttribute and WriteEndAttribute) the text is escaped as usual. Anywhere else
        ''' it is written as a CDATA section, so "a&lt;b" as element content comes out as
        ''' &lt;![CDATA[a&lt;b]]&gt; rather than a&amp;lt;b.
        ''' </summary>
        Public Overrides Sub WriteString(text As String)
            If Writer.WriteState = WriteState.Attribute Then
                Writer.WriteString(text)
            Else
                Writer.WriteCData(text)
            End If
        End Sub

        ''' <summary>
        ''' Reporting the inner writer's state lets WriteString tell attribute text from element
        ''' text. XmlWriter helpers such as WriteElementString and WriteAttributeString, which call
        ''' WriteString between their start and end calls, then take the right branch.
        ''' </summary>
        Public Overrides ReadOnly Property WriteState As WriteState
            Get
                Return Writer.WriteState
            End Get
        End Property

        Public Overrides Sub Flush()
            Writer.Flush()
        End Sub

        Public Overrides Function LookupPrefix(ns As String) As String
            Return Writer.LookupPrefix(ns)
        End Function

        Public Overrides Sub WriteBase64(buffer() As Byte, index As Integer, count As Integer)
            Writer.WriteBase64(buffer, index, count)
        End Sub

        ''' <summary>
        ''' A direct CDATA call goes straight through instead of through WriteString, so its text is
        ''' not wrapped a second time.
        ''' </summary>
        Public Overrides Sub WriteCData(text As String)
            Writer.WriteCData(text)
        End Sub

        Public Overrides Sub WriteCharEntity(ch As Char)
            Writer.WriteCharEntity(ch)
        End Sub

        ''' <summary>
        ''' This goes through WriteString instead of the inner WriteChars, so text given as a char
        ''' array also becomes CDATA outside attributes. Index and count pick the slice: index 2 and
        ''' count 3 of "abcdef" write "cde".
        ''' </summary>
        Public Overrides Sub WriteChars(buffer() As Char, index As Integer, count As Integer)
            WriteString(New String(buffer, index, count))
        End Sub

        Public Overrides Sub WriteComment(text As String)
            Writer.WriteComment(text)
        End Sub

        Public Overrides Sub WriteDocType(name As String, pubid As String, sysid As String, subset As String)
            Writer.WriteDocType(name, pubid, sysid, subset)
        End Sub

        Public Overrides Sub WriteEndAttribute()
            Writer.WriteEndAttribute()
        End Sub

        Public Overrides Sub WriteEndDocument()
            Writer.WriteEndDocument()
        End Sub

        Public Overrides Sub WriteEndElement()
            Writer.WriteEndElement()
        End Sub

        Public Overrides Sub WriteEntityRef(name As String)
            Writer.WriteEntityRef(name)
        End Sub

        Public Overrides Sub WriteFullEndElement()
            Writer.WriteFullEndElement()
        End Sub

        Public Overrides Sub WriteProcessingInstruction(name As String, text As String)
            Writer.WriteProcessingInstruction(name, text)
        End Sub

        ''' <summary>
        ''' Raw text skips the CDATA wrapping and reaches the output unchanged.
        ''' </summary>
        Public Overrides Sub WriteRaw(buffer() As Char, index As Integer, count As Integer)
            Writer.WriteRaw(buffer, index, count)
        End Sub

        Public Overrides Sub WriteRaw(data As String)
            Writer.WriteRaw(data)
        End Sub

        Public Overrides Sub WriteStartAttribute(prefix As String, localName As String, ns As String)
            Writer.WriteStartAttribute(prefix, localName, ns)
        End Sub

        Public Overrides Sub WriteStartDocument()
            Writer.WriteStartDocument()
        End Sub

        Public Overrides Sub WriteStartDocument(standalone As Boolean)
            Writer.WriteStartDocument(standalone)
        End Sub

        Public Overrides Sub WriteStartElement(prefix As String, localName As String, ns As String)
            Writer.WriteStartElement(prefix, localName, ns)
        End Sub

        Public Overrides Sub WriteSurrogateCharEntity(lowChar As Char, highChar As Char)
            Writer.WriteSurrogateCharEntity(lowChar, highChar)
        End Sub

        ''' <summary>
        ''' Whitespace is passed on as whitespace, so indentation between elements does not turn
        ''' into CDATA sections.
        ''' </summary>
        Public Overrides Sub WriteWhitespace(ws As String)
            Writer.WriteWhitespace(ws)
        End Sub
    End Class
End Namespace
