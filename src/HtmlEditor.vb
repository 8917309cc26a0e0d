' Wraps an HTML editing control, Wysiwyg, in a user control with its own toolstrip, and turns each
' toolbar action into a call on Wysiwyg.Formatting. The constructor fills the font list, hooks the
' two combo boxes and places two ColorMenu controls in the color button drop-downs. When the
' editor selection changes, the formatting buttons are enabled only for a text selection, and the
' font, size, style, list and alignment buttons are synced from Wysiwyg.StateQuery. Clear disables
' the control and the HTMLValue setter enables it again.
Imports SpiceLogic.HtmlEditorControl
Imports SpiceLogic.HtmlEditorControl.Domain.BOs
Imports SpiceLogic.WinHTMLEditor
Imports SpiceLogic.WinHTMLEditor.WinForm
Imports System.Drawing
Namespace WinFormHtmlEditor

Public Class HtmlEditor

    ''' <summary>
    ''' WithEvents lets the Handles clauses further down receive ColorSelected and CustomColorDialog
    ''' from this menu, which the constructor hosts in the background-color drop-down.
    ''' </summary>
    Private WithEvents BackColorSelector As New ColorMenu
    Private WithEvents ForeColorSelector As New ColorMenu


    Sub New()

        ' Llamada necesaria para el diseñador.
        InitializeComponent()

        ' Agregue cualquier inicialización después de la llamada a InitializeComponent().


        'Agregamos los tipos de fuentes disponibles
        For Each fm As FontFamily In System.Drawing.FontFamily.Families
            ' The font combo holds family names as strings, so the active font name set in
            ' Wysiwyg_SelectionChanged is matched against these strings.
            Me.TsFontSelector.Items.Add(fm.Name)
        Next

        'Llenamos los tamaños de fuente
        AddHandler Me.TsFontSize.ComboBox.SelectionChangeCommitted, AddressOf TsFontSize_Changed
        AddHandler Me.TsFontSelector.ComboBox.SelectionChangeCommitted, AddressOf TsFontSelector_Changed


        'Agregamos el menu de colores
        'Colores de Fondo
        Dim ColorHost As New System.Windows.Forms.ToolStripControlHost(Me.BackColorSelector)
        ' A ToolStripDropDown can only show a control through a ToolStripControlHost, so each
        ' ColorMenu gets its own host and its own drop-down.
        Dim ColorDropDown As New System.Windows.Forms.ToolStripDropDown
        ColorDropDown.Items.Add(ColorHost)
        Me.TsColorFondo.DropDown = ColorDropDown
        'Colores de texto
        ColorHost = New System.Windows.Forms.ToolStripControlHost(Me.ForeColorSelector)
        ColorDropDown = New System.Windows.Forms.ToolStripDropDown
        ColorDropDown.Items.Add(ColorHost)
        Me.TsColorTexto.DropDown = ColorDropDown
    End Sub

    Public Property HTMLValue() As String
        Get
            Return Me.Wysiwyg.BodyHtml
        End Get
        Set(ByVal value As String)
            ' Clear leaves the control disabled, so assigning content turns editing back on.
            Me.Enabled = True
            Me.Wysiwyg.BodyHtml = value
        End Set
    End Property


    Private Sub Wysiwyg_SelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Wysiwyg.SelectionChanged
        Dim enabled As Boolean
        Dim Selection As mshtml.IHTMLSelectionObject = Wysiwyg.GetMshtmlDoc2.selection
        Try
            ' Only the "Text" selection type enables the formatting buttons. Any other type, such
            ' as a selected image, or a failure while reading it, disables them.
            enabled = (Selection.type = "Text")
        Catch ex As Exception
            enabled = False
        End Try
        ' The alignment and link buttons are not in this list, so they stay enabled whatever the
        ' selection is.
        Me.TsFontSelector.Enabled = enabled
        Me.TsFontSize.Enabled = enabled
        Me.TsSizeUp.Enabled = enabled
        Me.TsSizeDown.Enabled = enabled
        Me.TsNegrita.Enabled = enabled
        Me.TsCursiva.Enabled = enabled
        Me.TsSubrayado.Enabled = enabled
        Me.TsTachado.Enabled = enabled
        Me.TsColorFondo.Enabled = enabled
        Me.TsColorTexto.Enabled = enabled
        Me.TsIndent.Enabled = enabled
        Me.TsOutdent.Enabled = enabled
        Me.TsOrderedList.Enabled = enabled
        Me.TsUnorderedList.Enabled = enabled
        Me.TsRemoveFormat.Enabled = enabled

        If enabled Then
            'si es un fragmento debemos saber si nos mostramos las fuentes
            Me.TsFontSelector.SelectedItem = Me.Wysiwyg.StateQuery.GetActiveFontFamilyName
            'Tamaño de fuente
            Dim Tamano As String = Me.Wysiwyg.StateQuery.GetActiveFontSize
            ' A size the editor reports that is not in the list yet is appended, because
            ' SelectedItem cannot select a missing value. The list therefore grows in the order
            ' sizes are met, and this order is what size up and size down step through.
            If Not Me.TsFontSize.Items.Contains(Tamano) Then Me.TsFontSize.Items.Add(Tamano)
            Me.TsFontSize.SelectedItem = Tamano
            'Negrita
            Me.TsNegrita.Checked = Me.Wysiwyg.StateQuery.IsBold
            'Cursiva
            Me.TsCursiva.Checked = Me.Wysiwyg.StateQuery.IsItalic
            'Subrayado
            Me.TsSubrayado.Checked = Me.Wysiwyg.StateQuery.IsUnderline
            'Tachado
            Me.TsTachado.Checked = Me.Wysiwyg.StateQuery.IsStrikeThrough
            'Viñetas
            Me.TsUnorderedList.Checked = Me.Wysiwyg.StateQuery.IsUnorderedList
            'Viñetas Ordenadas
            Me.TsOrderedList.Checked = Me.Wysiwyg.StateQuery.IsOrderedList
            'Alinear al centro
            Me.TsAlignCenter.Checked = Me.Wysiwyg.StateQuery.IsJustifyCenter
            ' Each alignment button is set on its own, so this sync does not force exactly one of
            ' them to be checked.
            Me.TsAlignLeft.Checked = Me.Wysiwyg.StateQuery.IsJustifyLeft
            Me.TsAlignRight.Checked = Me.Wysiwyg.StateQuery.IsJustifyRight
        End If
    End Sub

    Private Sub TsFontSelector_Changed(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Me.Wysiwyg.Formatting.ChangeFontName(Me.TsFontSelector.SelectedItem)
    End Sub

    Private Sub TsFontSize_Changed(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Me.Wysiwyg.Formatting.ChangeFontSize(Me.TsFontSize.SelectedItem)
    End Sub

    Private Sub TsSizeUp_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles TsSizeUp.Click
        ' Size up moves to the next item in list order, not to a larger number. With 3 items and
        ' index 2, 2+1<3 is false and nothing happens. With index -1 it moves to item 0.
        If Me.TsFontSize.SelectedIndex + 1 < Me.TsFontSize.Items.Count Then
            Me.TsFontSize.SelectedIndex += 1
            ' Setting SelectedIndex in code does not raise SelectionChangeCommitted, so the new
            ' size must be applied here explicitly.
            Me.Wysiwyg.Formatting.ChangeFontSize(Me.TsFontSize.Text)
        End If
    End Sub

    Private Sub TsSizeDown_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles TsSizeDown.Click
        ' Nothing happens at index 0 or when nothing is selected (-1).
        If Me.TsFontSize.SelectedIndex > 0 Then
            Me.TsFontSize.SelectedIndex -= 1
            Me.Wysiwyg.Formatting.ChangeFontSize(Me.TsFontSize.Text)
        End If
    End Sub

    Private Sub TsNegrita_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles TsNegrita.Click
        ' ToggleRemove is passed so a repeated click turns the style off again. The same option is
        ' used for italic, underline, strike-through and lists.
        Me.Wysiwyg.Formatting.Bold(FormatOptions.ToggleRemove)
    End Sub

    Private Sub TsCursiva_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles TsCursiva.Click
        Me.Wysiwyg.Formatting.Italic(FormatOptions.ToggleRemove)
    End Sub

    Private Sub TsSubrayado_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles TsSubrayado.Click
        Me.Wysiwyg.Formatting.Underline(FormatOptions.ToggleRemove)
    End Sub

    Private Sub TsTachado_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles TsTachado.Click
        Me.Wysiwyg.Formatting.StrikeThrough(FormatOptions.ToggleRemove)
    End Sub

    Private Sub BackColorSelector_ColorSelected(ByVal sender As Object, ByVal e As Milevel.WebLink.ColorSelectedEventArgs) Handles BackColorSelector.ColorSelected
        ' The background-color menu sets the highlight color, and the text-color menu below sets
        ' the fore color.
        Me.Wysiwyg.Formatting.ChangeHighlightColor(e.Color)
    End Sub

    Private Sub ForeColorSelector_ColorSelected(ByVal sender As Object, ByVal e As Milevel.WebLink.ColorSelectedEventArgs) Handles ForeColorSelector.ColorSelected
        Me.Wysiwyg.Formatting.ChangeForeColor(e.Color)
    End Sub

    Private Sub BackColorSelector_CustomColorDialog(ByVal sender As Object, ByVal e As Milevel.WebLink.ColorSelectedEventArgs) Handles BackColorSelector.CustomColorDialog
        ' The selection's current highlight color is written into the event args, so the ColorMenu
        ' gets it back through e.Color.
        e.Color = Me.Wysiwyg.StateQuery.GetActiveHighlightColor()

    End Sub

    Private Sub ForeColorSelector_CustomColorDialog(ByVal sender As Object, ByVal e As Milevel.WebLink.ColorSelectedEventArgs) Handles ForeColorSelector.CustomColorDialog
        ' Same as above, but with the current text color of the selection.
        e.Color = Me.Wysiwyg.StateQuery.GetActiveForeColor()
    End Sub


    Private Sub TsIndent_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles TsIndent.Click
        Me.Wysiwyg.Formatting.Indent()
    End Sub

    Private Sub TsOutdent_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles TsOutdent.Click
        Me.Wysiwyg.Formatting.Outdent()
    End Sub

    Private Sub TsAlignLeft_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles TsAlignLeft.Click
        Me.Wysiwyg.Formatting.AlignLeft()
    End Sub

    Private Sub TsAlignCenter_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles TsAlignCenter.Click
        Me.Wysiwyg.Formatting.AlignCenter()
    End Sub

    Private Sub TsAlignRight_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles TsAlignRight.Click
        Me.Wysiwyg.Formatting.AlignRight()
    End Sub


    Private Sub TsLink_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles TsLink.Click
        ' The link button reuses the editor's own hyperlink toolbar handler, called with no
        ' sender.
        Me.Wysiwyg.ToolbarItemOverrider.OnHyperLinkButtonClicked(Nothing, EventArgs.Empty)
    End Sub

    Private Sub TsZoomIn_Click(ByVal sender As Object, ByVal e As System.EventArgs)
    End Sub

    Private Sub TsZoomOut_Click(ByVal sender As Object, ByVal e As System.EventArgs)
    End Sub

    Private Sub TsRestoreZoom_Click(ByVal sender As Object, ByVal e As System.EventArgs)
    End Sub

    Private Sub TsOrderedList_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles TsOrderedList.Click
        ' Ordered and unordered lists go through the same ApplyList call and differ only in the
        ' ListTypes value.
        Me.Wysiwyg.Formatting.ApplyList(ListTypes.OrderedList, FormatOptions.ToggleRemove)
    End Sub

    Private Sub TsUnorderedList_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles TsUnorderedList.Click
        Me.Wysiwyg.Formatting.ApplyList(ListTypes.UnorderedList, FormatOptions.ToggleRemove)
    End Sub

    Public Sub Clear()
        ' Disabling the control first blocks editing until HTMLValue is assigned again.
        Me.Enabled = False
        Me.Wysiwyg.BodyHtml = String.Empty

    End Sub

    Private Sub TsRemoveFormat_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles TsRemoveFormat.Click
        ' This acts on the current selection only, and the button is enabled only when that
        ' selection is text.
        Me.Wysiwyg.Formatting.RemoveFormatFromSelection()
    End Sub
End Class
End Namespace
