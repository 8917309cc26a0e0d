' Stand-in for SpiceLogic's WinForms HTML editor, used to run the project here (not the vendor's code).
' The control edits the HTML source in a multi-line TextBox; the selection is the TextBox's selected text.
Imports SpiceLogic.HtmlEditorControl
Imports SpiceLogic.HtmlEditorControl.Domain.BOs

Namespace SpiceLogic.WinHTMLEditor.WinForm
    Public Class WinFormHtmlEditor
        Inherits UserControl

        ''' <summary>Raised when the selection changes: keyboard, mouse, code, or a formatting call.</summary>
        Public Event SelectionChanged As EventHandler

        Private ReadOnly Box As New TextBox With {.Name = "SourceBox", .Multiline = True, .ScrollBars = ScrollBars.Vertical,
            .HideSelection = False, .AcceptsTab = True, .Dock = DockStyle.Fill}
        Private ReadOnly Poll As New Timer With {.Interval = 150}
        Private LastStart As Integer = -1, LastLength As Integer = -1, Busy As Boolean

        Public ReadOnly Property Formatting As EditorFormatting
        Public ReadOnly Property StateQuery As EditorStateQuery
        Public ReadOnly Property ToolbarItemOverrider As ToolbarItemOverrider
        Public ReadOnly Property Options As New UserOptions
        Public ReadOnly Property SpellCheckOptions As New SpellCheckSettings
        Public ReadOnly Property Toolbar1 As New ToolStrip
        Public ReadOnly Property Toolbar2 As New ToolStrip
        Public ReadOnly Property ToolbarFooter As New ToolStrip
        Public ReadOnly BtnNew, BtnOpen, BtnSave, BtnCut, BtnCopy, BtnPaste, BtnPasteFromMSWord, BtnBold, BtnItalic,
            BtnUnderline, BtnFormatReset, BtnFormatUndo, BtnFormatRedo, BtnPrint, BtnSpellCheck, BtnSearch,
            BtnHighlightColor, BtnFontColor, BtnHyperlink, BtnImage, BtnInsertYouTubeVideo, BtnTable, BtnSymbol,
            BtnHorizontalRule, BtnOrderedList, BtnUnOrderedList, BtnAlignLeft, BtnAlignCenter, BtnAlignRight,
            BtnOutdent, BtnIndent, BtnStrikeThrough, BtnSuperScript, BtnSubscript, BtnBodyStyle As New ToolStripButton
        Public ReadOnly CmbFontName, CmbFontSize, CmbTitleInsert As New ToolStripComboBox
        Public ReadOnly ToolStripSeparator1, ToolStripSeparator2, ToolStripSeparator3, ToolStripSeparator4, ToolStripSeparator5,
            ToolStripSeparator6, ToolStripSeparator7, ToolStripSeparator8, ToolStripSeparator9 As New ToolStripSeparator
        Public Property HeaderStyleContentElementID As String
        Public Property ToolbarContextMenuStrip As ContextMenuStrip
        Public Property z__ignore As Boolean
        Public Shadows Property HorizontalScroll As HScrollProperties
        Public Shadows Property VerticalScroll As VScrollProperties
        Public Property EditorContextMenuStrip As ContextMenuStrip

        Sub New()
            Formatting = New EditorFormatting(Sub(f) Edit(f))
            StateQuery = New EditorStateQuery(AddressOf Source)
            ToolbarItemOverrider = New ToolbarItemOverrider(Me)
            Controls.Add(Box)
            ' Mono's TextBox repaints (Invalidated) as soon as code moves the selection; the timer covers the rest.
            AddHandler Box.Invalidated, Sub() Notify(False)
            AddHandler Poll.Tick, Sub() Notify(False)
            Poll.Start()
        End Sub

        Public Property BodyHtml As String
            Get
                Return Box.Text
            End Get
            Set(value As String)
                Busy = True
                Box.Text = If(value, "")
                Box.Select(0, 0)
                Busy = False
                Notify(True)
            End Set
        End Property

        Public Function GetMshtmlDoc2() As mshtml.IHTMLDocument2
            Return New SourceDocument(Box.SelectedText.Length > 0)
        End Function

        ''' <summary>The source and the selection as they are now.</summary>
        Friend Function Source() As HtmlSource
            Return New HtmlSource(Box.Text, Box.SelectionStart, Box.SelectionStart + Box.SelectedText.Length)
        End Function

        ''' <summary>Runs a change on the source and shows its result, with the changed fragment selected.</summary>
        Friend Sub Edit(change As Action(Of HtmlSource), Optional h As HtmlSource = Nothing)
            h = If(h, Source())
            change(h)
            Busy = True
            If h.Html <> Box.Text Then Box.Text = h.Html
            Box.Select(0, 0)
            Box.Select(h.A, h.B - h.A)
            Busy = False
            Notify(True)
        End Sub

        Private Sub Notify(force As Boolean)
            If Busy OrElse IsDisposed Then Return
            If Not force AndAlso Box.SelectionStart = LastStart AndAlso Box.SelectionLength = LastLength Then Return
            LastStart = Box.SelectionStart : LastLength = Box.SelectionLength
            RaiseEvent SelectionChanged(Me, EventArgs.Empty)
        End Sub

        Protected Overrides Sub Dispose(disposing As Boolean)
            If disposing Then Poll.Dispose()
            MyBase.Dispose(disposing)
        End Sub

        Private Class SourceDocument
            Implements mshtml.IHTMLDocument2, mshtml.IHTMLSelectionObject
            Private ReadOnly HasText As Boolean

            Sub New(hasText As Boolean)
                Me.HasText = hasText
            End Sub

            Public ReadOnly Property selection As mshtml.IHTMLSelectionObject Implements mshtml.IHTMLDocument2.selection
                Get
                    Return Me
                End Get
            End Property

            ''' <summary>
            ''' In mshtml this can also be "Control" when an element such as an image is selected,
            ''' but this stub only gives "Text" or "None", depending on whether the TextBox had
            ''' selected text when GetMshtmlDoc2 was called.
            ''' </summary>
            Public ReadOnly Property [type] As String Implements mshtml.IHTMLSelectionObject.type
                Get
                    Return If(HasText, "Text", "None")
                End Get
            End Property
        End Class
    End Class
End Namespace

Namespace SpiceLogic.WinHTMLEditor
    Public Class ToolbarItemOverrider
        Private ReadOnly Owner As WinForm.WinFormHtmlEditor

        Friend Sub New(owner As WinForm.WinFormHtmlEditor)
            Me.Owner = owner
        End Sub

        ''' <summary>Asks for a URL (the form "Hyperlink": a TextBox, OK and Cancel) and links the selection to it.</summary>
        Public Sub OnHyperLinkButtonClicked(sender As Object, e As EventArgs)
            Dim h = Owner.Source()
            Dim href = h.Find(Function(t, n) If(n = "a", HtmlSource.GetAttr(t, "href"), Nothing))
            Using f As New Form With {.Name = "HyperlinkDialog", .Text = "Hyperlink", .FormBorderStyle = FormBorderStyle.FixedDialog,
                    .StartPosition = FormStartPosition.CenterParent, .ClientSize = New Size(380, 76), .MinimizeBox = False,
                    .MaximizeBox = False, .ShowInTaskbar = False}
                Dim url As New TextBox With {.Name = "TxtUrl", .Text = If(Net.WebUtility.HtmlDecode(href), "http://"), .Bounds = New Rectangle(48, 10, 320, 20)}
                Dim ok As New Button With {.Name = "BtnOk", .Text = "OK", .DialogResult = DialogResult.OK, .Bounds = New Rectangle(212, 42, 75, 24)}
                Dim cancel As New Button With {.Name = "BtnCancel", .Text = "Cancel", .DialogResult = DialogResult.Cancel, .Bounds = New Rectangle(293, 42, 75, 24)}
                f.Controls.AddRange({New Label With {.Text = "URL:", .Bounds = New Rectangle(8, 13, 40, 20)}, url, ok, cancel})
                f.AcceptButton = ok : f.CancelButton = cancel
                If f.ShowDialog(Owner.FindForm()) = DialogResult.OK AndAlso url.Text.Trim() <> "" Then
                    Owner.Edit(Sub(x) x.Link(url.Text.Trim()), h)
                End If
            End Using
        End Sub
    End Class
End Namespace
