' Stand-in for SpiceLogic's WinForms HTML editor, used to run the project here (not the vendor's code).
' The option types the project's designer sets, the formatting and state-query objects, and the mshtml
' selection the project reads.
Imports SpiceLogic.HtmlEditorControl.Domain.BOs

Namespace mshtml
    ''' <summary>
    ''' Only the type property is kept in this stub, while mshtml's IHTMLSelectionObject also has
    ''' members such as createRange, empty and clear.
    ''' </summary>
    Public Interface IHTMLSelectionObject
        ''' <summary>"Text" when some text is selected, "None" otherwise.</summary>
        ReadOnly Property [type] As String
    End Interface

    ''' <summary>
    ''' Only selection is declared in this stub, while the mshtml interface of this name has many
    ''' more members.
    ''' </summary>
    Public Interface IHTMLDocument2
        ReadOnly Property selection As IHTMLSelectionObject
    End Interface
End Namespace

Namespace SpiceLogic.HtmlEditorControl.Domain.BOs
    Public Enum FormatOptions
        ToggleRemove
    End Enum

    Public Enum ListTypes
        OrderedList
        UnorderedList
    End Enum

    Public Enum EnteryKeyResponses
        OnEnterInsertDiv
    End Enum

    Public Class UserOptions
        Public Property ConvertFileUrlsToLocalPaths As Boolean
        Public Property CustomDOCTYPE As String
        Public Property EnterKeyResponse As EnteryKeyResponses
        Public Property FooterTagNavigatorFont As Font
        Public Property FooterTagNavigatorTextColor As Color
        Public ReadOnly Property FTPSettingsForRemoteResources As New FTPSettings

        Public Class FTPSettings
            Public Enum ConnectionModes
                Passive
            End Enum
            Public Property ConnectionMode As ConnectionModes
            Public Property Host As String
            Public Property Password As String
            Public Property UserName As String
            Public Property RemoteFolderPath As String
            Public Property UrlOfTheRemoteFolderPath As String
            Public Property Port As Integer
            Public Property Timeout As Integer
        End Class
    End Class

    Public Class SpellCheckSettings
        Public Property CurlyUnderlineImageFilePath As String
        Public Property DictionaryFile As DesignTime.DictionaryFileInfo
        Public Property WaitAlertMessage As String
    End Class
End Namespace

Namespace SpiceLogic.HtmlEditorControl.Domain.DesignTime
    Public Class DictionaryFileInfo
        Public Property AffixFilePath As String
        Public Property DictionaryFilePath As String
        Public Property UserDictionaryFilePath As String
        Public Property EnableUserDictionary As Boolean
    End Class
End Namespace

Namespace SpiceLogic.HtmlEditorControl
    ''' <summary>Formatting of the selection; each call leaves the changed fragment selected.</summary>
    Public Class EditorFormatting
        Private ReadOnly Run As Action(Of Action(Of HtmlSource))

        Friend Sub New(run As Action(Of Action(Of HtmlSource)))
            Me.Run = run
        End Sub

        Private Shared Function Hex(c As Color) As String
            Return "#" & c.R.ToString("X2") & c.G.ToString("X2") & c.B.ToString("X2")
        End Function

        Public Sub ChangeFontName(name As String)
            Run(Sub(h) h.SetStyle("font-family", name))
        End Sub
        Public Sub ChangeFontSize(size As String)
            Run(Sub(h) h.SetStyle("font-size", size))
        End Sub
        Public Sub ChangeHighlightColor(c As Color)
            Run(Sub(h) h.SetStyle("background-color", Hex(c)))
        End Sub
        Public Sub ChangeForeColor(c As Color)
            Run(Sub(h) h.SetStyle("color", Hex(c)))
        End Sub
        Public Sub Bold(o As FormatOptions)
            Run(Sub(h) h.Toggle("b", "strong"))
        End Sub
        Public Sub Italic(o As FormatOptions)
            Run(Sub(h) h.Toggle("i", "em"))
        End Sub
        Public Sub Underline(o As FormatOptions)
            Run(Sub(h) h.Toggle("u"))
        End Sub
        Public Sub StrikeThrough(o As FormatOptions)
            Run(Sub(h) h.Toggle("s", "strike", "del"))
        End Sub
        Public Sub Indent()
            Run(Sub(h) h.Indent())
        End Sub
        Public Sub Outdent()
            Run(Sub(h) h.Outdent())
        End Sub
        Public Sub AlignLeft()
            Run(Sub(h) h.Align("left"))
        End Sub
        Public Sub AlignCenter()
            Run(Sub(h) h.Align("center"))
        End Sub
        Public Sub AlignRight()
            Run(Sub(h) h.Align("right"))
        End Sub
        Public Sub ApplyList(type As ListTypes, o As FormatOptions)
            Run(Sub(h) h.List(If(type = ListTypes.OrderedList, "ol", "ul")))
        End Sub
        Public Sub RemoveFormatFromSelection()
            Run(Sub(h) h.RemoveFormat())
        End Sub
    End Class

    ''' <summary>The formatting around the selection, read from the tags that enclose it.</summary>
    Public Class EditorStateQuery
        Private ReadOnly Src As Func(Of HtmlSource)

        Friend Sub New(src As Func(Of HtmlSource))
            Me.Src = src
        End Sub

        Private Function Style(prop As String) As String
            Return Src().Find(Function(t, n) HtmlSource.GetStyle(t, prop))
        End Function

        Private Shared Function ToColor(v As String, otherwise As Color) As Color
            If v Is Nothing Then Return otherwise
            Try
                Return ColorTranslator.FromHtml(v)
            Catch ex As Exception
                Return otherwise
            End Try
        End Function

        Private Function Alignment() As String
            Return Style("text-align")?.ToLowerInvariant()
        End Function

        Public Function GetActiveFontFamilyName() As String
            Return If(Style("font-family"), "Times New Roman").Split(","c)(0).Trim(" "c, """"c, "'"c)
        End Function
        Public Function GetActiveFontSize() As String
            Return If(Style("font-size"), "12pt")
        End Function
        Public Function GetActiveHighlightColor() As Color
            Return ToColor(Style("background-color"), Color.White)
        End Function
        Public Function GetActiveForeColor() As Color
            Return ToColor(Style("color"), Color.Black)
        End Function
        Public Function IsBold() As Boolean
            Return Src().Has("b", "strong")
        End Function
        Public Function IsItalic() As Boolean
            Return Src().Has("i", "em")
        End Function
        Public Function IsUnderline() As Boolean
            Return Src().Has("u")
        End Function
        Public Function IsStrikeThrough() As Boolean
            Return Src().Has("s", "strike", "del")
        End Function
        Public Function IsOrderedList() As Boolean
            Return Src().ListName() = "ol"
        End Function
        Public Function IsUnorderedList() As Boolean
            Return Src().ListName() = "ul"
        End Function
        ''' <summary>Also true when no alignment is set: text is left-aligned by default.</summary>
        Public Function IsJustifyLeft() As Boolean
            Dim v = Alignment()
            Return v Is Nothing OrElse v = "left"
        End Function
        Public Function IsJustifyCenter() As Boolean
            Return Alignment() = "center"
        End Function
        Public Function IsJustifyRight() As Boolean
            Return Alignment() = "right"
        End Function
    End Class
End Namespace
