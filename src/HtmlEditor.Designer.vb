Imports SpiceLogic.HtmlEditorControl
Imports SpiceLogic.HtmlEditorControl.Domain.BOs
Namespace WinFormHtmlEditor


<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class HtmlEditor
    Inherits System.Windows.Forms.UserControl

    'UserControl reemplaza a Dispose para limpiar la lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    'NOTA: el Diseñador de Windows Forms necesita el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(HtmlEditor))
        Dim DictionaryFileInfo1 As SpiceLogic.HtmlEditorControl.Domain.DesignTime.DictionaryFileInfo = New SpiceLogic.HtmlEditorControl.Domain.DesignTime.DictionaryFileInfo()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.TsFontSelector = New System.Windows.Forms.ToolStripComboBox()
        Me.TsFontSize = New System.Windows.Forms.ToolStripComboBox()
        Me.TsSizeUp = New System.Windows.Forms.ToolStripButton()
        Me.TsSizeDown = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.TsNegrita = New System.Windows.Forms.ToolStripButton()
        Me.TsCursiva = New System.Windows.Forms.ToolStripButton()
        Me.TsSubrayado = New System.Windows.Forms.ToolStripButton()
        Me.TsTachado = New System.Windows.Forms.ToolStripButton()
        Me.TsColorFondo = New System.Windows.Forms.ToolStripDropDownButton()
        Me.TsColorTexto = New System.Windows.Forms.ToolStripDropDownButton()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.TsIndent = New System.Windows.Forms.ToolStripButton()
        Me.TsOutdent = New System.Windows.Forms.ToolStripButton()
        Me.TsAlignLeft = New System.Windows.Forms.ToolStripButton()
        Me.TsAlignCenter = New System.Windows.Forms.ToolStripButton()
        Me.TsAlignRight = New System.Windows.Forms.ToolStripButton()
        Me.TsUnorderedList = New System.Windows.Forms.ToolStripButton()
        Me.TsOrderedList = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.TsRemoveFormat = New System.Windows.Forms.ToolStripButton()
        Me.TsLink = New System.Windows.Forms.ToolStripButton()
        Me.Wysiwyg = New SpiceLogic.WinHTMLEditor.WinForm.WinFormHtmlEditor()
        Me.ToolStrip1.SuspendLayout()
        Me.Wysiwyg.Toolbar1.SuspendLayout()
        Me.Wysiwyg.Toolbar2.SuspendLayout()
        Me.Wysiwyg.SuspendLayout()
        Me.SuspendLayout()
        '
        'ToolStrip1
        '
        Me.ToolStrip1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TsFontSelector, Me.TsFontSize, Me.TsSizeUp, Me.TsSizeDown, Me.ToolStripSeparator1, Me.TsNegrita, Me.TsCursiva, Me.TsSubrayado, Me.TsTachado, Me.TsColorFondo, Me.TsColorTexto, Me.ToolStripSeparator2, Me.TsIndent, Me.TsOutdent, Me.TsAlignLeft, Me.TsAlignCenter, Me.TsAlignRight, Me.TsUnorderedList, Me.TsOrderedList, Me.ToolStripSeparator3, Me.TsRemoveFormat, Me.TsLink})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(989, 25)
        Me.ToolStrip1.TabIndex = 0
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'TsFontSelector
        '
        Me.TsFontSelector.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.TsFontSelector.Name = "TsFontSelector"
        Me.TsFontSelector.Size = New System.Drawing.Size(180, 25)
        '
        'TsFontSize
        '
        Me.TsFontSize.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.TsFontSize.Items.AddRange(New Object() {"7pt", "8pt", "9pt", "10pt", "11pt", "12pt", "14pt", "16pt", "18pt", "20pt", "22pt", "24pt", "26pt", "28pt", "32pt", "36pt"})
        Me.TsFontSize.Name = "TsFontSize"
        Me.TsFontSize.Size = New System.Drawing.Size(75, 25)
        '
        'TsSizeUp
        '
        Me.TsSizeUp.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.TsSizeUp.Image = CType(resources.GetObject("TsSizeUp.Image"), System.Drawing.Image)
        Me.TsSizeUp.ImageTransparentColor = System.Drawing.Color.FromArgb(CType(CType(214, Byte), Integer), CType(CType(214, Byte), Integer), CType(CType(214, Byte), Integer))
        Me.TsSizeUp.Name = "TsSizeUp"
        Me.TsSizeUp.Size = New System.Drawing.Size(23, 22)
        Me.TsSizeUp.Text = "Aumentar tamaño de fuente"
        '
        'TsSizeDown
        '
        Me.TsSizeDown.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.TsSizeDown.Image = CType(resources.GetObject("TsSizeDown.Image"), System.Drawing.Image)
        Me.TsSizeDown.ImageTransparentColor = System.Drawing.Color.FromArgb(CType(CType(214, Byte), Integer), CType(CType(214, Byte), Integer), CType(CType(214, Byte), Integer))
        Me.TsSizeDown.Name = "TsSizeDown"
        Me.TsSizeDown.Size = New System.Drawing.Size(23, 22)
        Me.TsSizeDown.Text = "Reducir tamaño de fuente"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 25)
        '
        'TsNegrita
        '
        Me.TsNegrita.CheckOnClick = True
        Me.TsNegrita.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.TsNegrita.Image = CType(resources.GetObject("TsNegrita.Image"), System.Drawing.Image)
        Me.TsNegrita.ImageTransparentColor = System.Drawing.Color.FromArgb(CType(CType(214, Byte), Integer), CType(CType(214, Byte), Integer), CType(CType(214, Byte), Integer))
        Me.TsNegrita.Name = "TsNegrita"
        Me.TsNegrita.Size = New System.Drawing.Size(23, 22)
        Me.TsNegrita.Text = "Negrita"
        '
        'TsCursiva
        '
        Me.TsCursiva.CheckOnClick = True
        Me.TsCursiva.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.TsCursiva.Image = CType(resources.GetObject("TsCursiva.Image"), System.Drawing.Image)
        Me.TsCursiva.ImageTransparentColor = System.Drawing.Color.FromArgb(CType(CType(214, Byte), Integer), CType(CType(214, Byte), Integer), CType(CType(214, Byte), Integer))
        Me.TsCursiva.Name = "TsCursiva"
        Me.TsCursiva.Size = New System.Drawing.Size(23, 22)
        Me.TsCursiva.Text = "Cursiva"
        '
        'TsSubrayado
        '
        Me.TsSubrayado.CheckOnClick = True
        Me.TsSubrayado.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.TsSubrayado.Image = CType(resources.GetObject("TsSubrayado.Image"), System.Drawing.Image)
        Me.TsSubrayado.ImageTransparentColor = System.Drawing.Color.FromArgb(CType(CType(214, Byte), Integer), CType(CType(214, Byte), Integer), CType(CType(214, Byte), Integer))
        Me.TsSubrayado.Name = "TsSubrayado"
        Me.TsSubrayado.Size = New System.Drawing.Size(23, 22)
        Me.TsSubrayado.Text = "Subrayado"
        '
        'TsTachado
        '
        Me.TsTachado.CheckOnClick = True
        Me.TsTachado.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.TsTachado.Image = CType(resources.GetObject("TsTachado.Image"), System.Drawing.Image)
        Me.TsTachado.ImageTransparentColor = System.Drawing.Color.FromArgb(CType(CType(214, Byte), Integer), CType(CType(214, Byte), Integer), CType(CType(214, Byte), Integer))
        Me.TsTachado.Name = "TsTachado"
        Me.TsTachado.Size = New System.Drawing.Size(23, 22)
        Me.TsTachado.Text = "Tachado"
        '
        'TsColorFondo
        '
        Me.TsColorFondo.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.TsColorFondo.Image = CType(resources.GetObject("TsColorFondo.Image"), System.Drawing.Image)
        Me.TsColorFondo.ImageTransparentColor = System.Drawing.Color.FromArgb(CType(CType(214, Byte), Integer), CType(CType(214, Byte), Integer), CType(CType(214, Byte), Integer))
        Me.TsColorFondo.Name = "TsColorFondo"
        Me.TsColorFondo.Size = New System.Drawing.Size(29, 22)
        Me.TsColorFondo.Text = "Color de fondo"
        '
        'TsColorTexto
        '
        Me.TsColorTexto.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.TsColorTexto.Image = CType(resources.GetObject("TsColorTexto.Image"), System.Drawing.Image)
        Me.TsColorTexto.ImageTransparentColor = System.Drawing.Color.FromArgb(CType(CType(214, Byte), Integer), CType(CType(214, Byte), Integer), CType(CType(214, Byte), Integer))
        Me.TsColorTexto.Name = "TsColorTexto"
        Me.TsColorTexto.Size = New System.Drawing.Size(29, 22)
        Me.TsColorTexto.Text = "Color de texto"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(6, 25)
        '
        'TsIndent
        '
        Me.TsIndent.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.TsIndent.Image = CType(resources.GetObject("TsIndent.Image"), System.Drawing.Image)
        Me.TsIndent.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TsIndent.Name = "TsIndent"
        Me.TsIndent.Size = New System.Drawing.Size(23, 22)
        Me.TsIndent.Text = "Aumentar Sangría"
        '
        'TsOutdent
        '
        Me.TsOutdent.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.TsOutdent.Image = CType(resources.GetObject("TsOutdent.Image"), System.Drawing.Image)
        Me.TsOutdent.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TsOutdent.Name = "TsOutdent"
        Me.TsOutdent.Size = New System.Drawing.Size(23, 22)
        Me.TsOutdent.Text = "Reducir Sangría"
        '
        'TsAlignLeft
        '
        Me.TsAlignLeft.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.TsAlignLeft.Image = CType(resources.GetObject("TsAlignLeft.Image"), System.Drawing.Image)
        Me.TsAlignLeft.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TsAlignLeft.Name = "TsAlignLeft"
        Me.TsAlignLeft.Size = New System.Drawing.Size(23, 22)
        Me.TsAlignLeft.Text = "Alinear a la izquierda"
        '
        'TsAlignCenter
        '
        Me.TsAlignCenter.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.TsAlignCenter.Image = CType(resources.GetObject("TsAlignCenter.Image"), System.Drawing.Image)
        Me.TsAlignCenter.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TsAlignCenter.Name = "TsAlignCenter"
        Me.TsAlignCenter.Size = New System.Drawing.Size(23, 22)
        Me.TsAlignCenter.Text = "Alinear al centro"
        '
        'TsAlignRight
        '
        Me.TsAlignRight.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.TsAlignRight.Image = CType(resources.GetObject("TsAlignRight.Image"), System.Drawing.Image)
        Me.TsAlignRight.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TsAlignRight.Name = "TsAlignRight"
        Me.TsAlignRight.Size = New System.Drawing.Size(23, 22)
        Me.TsAlignRight.Text = "Alinear a la derecha"
        '
        'TsUnorderedList
        '
        Me.TsUnorderedList.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.TsUnorderedList.Image = CType(resources.GetObject("TsUnorderedList.Image"), System.Drawing.Image)
        Me.TsUnorderedList.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TsUnorderedList.Name = "TsUnorderedList"
        Me.TsUnorderedList.Size = New System.Drawing.Size(23, 22)
        Me.TsUnorderedList.Text = "Viñetas"
        '
        'TsOrderedList
        '
        Me.TsOrderedList.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.TsOrderedList.Image = CType(resources.GetObject("TsOrderedList.Image"), System.Drawing.Image)
        Me.TsOrderedList.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TsOrderedList.Name = "TsOrderedList"
        Me.TsOrderedList.Size = New System.Drawing.Size(23, 22)
        Me.TsOrderedList.Text = "Lista Ordenada"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(6, 25)
        '
        'TsRemoveFormat
        '
        Me.TsRemoveFormat.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.TsRemoveFormat.Image = CType(resources.GetObject("TsRemoveFormat.Image"), System.Drawing.Image)
        Me.TsRemoveFormat.ImageTransparentColor = System.Drawing.Color.Black
        Me.TsRemoveFormat.Name = "TsRemoveFormat"
        Me.TsRemoveFormat.Size = New System.Drawing.Size(23, 22)
        Me.TsRemoveFormat.Text = "Eliminar formato"
        '
        'TsLink
        '
        Me.TsLink.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.TsLink.Image = CType(resources.GetObject("TsLink.Image"), System.Drawing.Image)
        Me.TsLink.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TsLink.Name = "TsLink"
        Me.TsLink.Size = New System.Drawing.Size(23, 22)
        Me.TsLink.Text = "Editar Vínculo"
        '
        'Wysiwyg
        '
        '
        '
        '
        Me.Wysiwyg.AutoScrollMargin = New System.Drawing.Size(0, 0)
        Me.Wysiwyg.AutoScrollMinSize = New System.Drawing.Size(0, 0)
        Me.Wysiwyg.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.Wysiwyg.BtnAlignCenter.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.Wysiwyg.BtnAlignCenter.Image = CType(resources.GetObject("Wysiwyg.BtnAlignCenter.Image"), System.Drawing.Image)
        Me.Wysiwyg.BtnAlignCenter.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.Wysiwyg.BtnAlignCenter.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.Wysiwyg.BtnAlignCenter.Name = "_factoryBtnAlignCenter"
        Me.Wysiwyg.BtnAlignCenter.Size = New System.Drawing.Size(26, 26)
        Me.Wysiwyg.BtnAlignCenter.Text = "Align Centre"
        '
        '
        '
        Me.Wysiwyg.BtnAlignLeft.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.Wysiwyg.BtnAlignLeft.Image = CType(resources.GetObject("Wysiwyg.BtnAlignLeft.Image"), System.Drawing.Image)
        Me.Wysiwyg.BtnAlignLeft.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.Wysiwyg.BtnAlignLeft.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.Wysiwyg.BtnAlignLeft.Name = "_factoryBtnAlignLeft"
        Me.Wysiwyg.BtnAlignLeft.Size = New System.Drawing.Size(26, 26)
        Me.Wysiwyg.BtnAlignLeft.Text = "Align Left"
        '
        '
        '
        Me.Wysiwyg.BtnAlignRight.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.Wysiwyg.BtnAlignRight.Image = CType(resources.GetObject("Wysiwyg.BtnAlignRight.Image"), System.Drawing.Image)
        Me.Wysiwyg.BtnAlignRight.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.Wysiwyg.BtnAlignRight.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.Wysiwyg.BtnAlignRight.Name = "_factoryBtnAlignRight"
        Me.Wysiwyg.BtnAlignRight.Size = New System.Drawing.Size(26, 26)
        Me.Wysiwyg.BtnAlignRight.Text = "Align Right"
        '
        '
        '
        Me.Wysiwyg.BtnBodyStyle.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.Wysiwyg.BtnBodyStyle.Image = CType(resources.GetObject("Wysiwyg.BtnBodyStyle.Image"), System.Drawing.Image)
        Me.Wysiwyg.BtnBodyStyle.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.Wysiwyg.BtnBodyStyle.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.Wysiwyg.BtnBodyStyle.Name = "_factoryBtnBodyStyle"
        Me.Wysiwyg.BtnBodyStyle.Size = New System.Drawing.Size(27, 26)
        Me.Wysiwyg.BtnBodyStyle.Text = "Document Style "
        '
        '
        '
        Me.Wysiwyg.BtnBold.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.Wysiwyg.BtnBold.Image = CType(resources.GetObject("Wysiwyg.BtnBold.Image"), System.Drawing.Image)
        Me.Wysiwyg.BtnBold.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.Wysiwyg.BtnBold.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.Wysiwyg.BtnBold.Name = "_factoryBtnBold"
        Me.Wysiwyg.BtnBold.Size = New System.Drawing.Size(23, 26)
        Me.Wysiwyg.BtnBold.Text = "Bold"
        '
        '
        '
        Me.Wysiwyg.BtnCopy.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.Wysiwyg.BtnCopy.Image = CType(resources.GetObject("Wysiwyg.BtnCopy.Image"), System.Drawing.Image)
        Me.Wysiwyg.BtnCopy.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.Wysiwyg.BtnCopy.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.Wysiwyg.BtnCopy.Name = "_factoryBtnCopy"
        Me.Wysiwyg.BtnCopy.Size = New System.Drawing.Size(23, 26)
        Me.Wysiwyg.BtnCopy.Text = "Copy"
        '
        '
        '
        Me.Wysiwyg.BtnCut.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.Wysiwyg.BtnCut.Image = CType(resources.GetObject("Wysiwyg.BtnCut.Image"), System.Drawing.Image)
        Me.Wysiwyg.BtnCut.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.Wysiwyg.BtnCut.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.Wysiwyg.BtnCut.Name = "_factoryBtnCut"
        Me.Wysiwyg.BtnCut.Size = New System.Drawing.Size(23, 26)
        Me.Wysiwyg.BtnCut.Text = "Cut"
        '
        '
        '
        Me.Wysiwyg.BtnFontColor.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.Wysiwyg.BtnFontColor.Image = CType(resources.GetObject("Wysiwyg.BtnFontColor.Image"), System.Drawing.Image)
        Me.Wysiwyg.BtnFontColor.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.Wysiwyg.BtnFontColor.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.Wysiwyg.BtnFontColor.Name = "_factoryBtnFontColor"
        Me.Wysiwyg.BtnFontColor.Size = New System.Drawing.Size(23, 26)
        Me.Wysiwyg.BtnFontColor.Text = "Apply Font Color"
        '
        '
        '
        Me.Wysiwyg.BtnFormatRedo.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.Wysiwyg.BtnFormatRedo.Image = CType(resources.GetObject("Wysiwyg.BtnFormatRedo.Image"), System.Drawing.Image)
        Me.Wysiwyg.BtnFormatRedo.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.Wysiwyg.BtnFormatRedo.Name = "_factoryBtnRedo"
        Me.Wysiwyg.BtnFormatRedo.Size = New System.Drawing.Size(23, 26)
        Me.Wysiwyg.BtnFormatRedo.Text = "Redo"
        '
        '
        '
        Me.Wysiwyg.BtnFormatReset.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.Wysiwyg.BtnFormatReset.Image = CType(resources.GetObject("Wysiwyg.BtnFormatReset.Image"), System.Drawing.Image)
        Me.Wysiwyg.BtnFormatReset.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.Wysiwyg.BtnFormatReset.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.Wysiwyg.BtnFormatReset.Name = "_factoryBtnFormatReset"
        Me.Wysiwyg.BtnFormatReset.Size = New System.Drawing.Size(34, 26)
        Me.Wysiwyg.BtnFormatReset.Text = "Remove Format"
        '
        '
        '
        Me.Wysiwyg.BtnFormatUndo.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.Wysiwyg.BtnFormatUndo.Image = CType(resources.GetObject("Wysiwyg.BtnFormatUndo.Image"), System.Drawing.Image)
        Me.Wysiwyg.BtnFormatUndo.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.Wysiwyg.BtnFormatUndo.Name = "_factoryBtnUndo"
        Me.Wysiwyg.BtnFormatUndo.Size = New System.Drawing.Size(23, 26)
        Me.Wysiwyg.BtnFormatUndo.Text = "Undo"
        '
        '
        '
        Me.Wysiwyg.BtnHighlightColor.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.Wysiwyg.BtnHighlightColor.Image = CType(resources.GetObject("Wysiwyg.BtnHighlightColor.Image"), System.Drawing.Image)
        Me.Wysiwyg.BtnHighlightColor.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.Wysiwyg.BtnHighlightColor.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.Wysiwyg.BtnHighlightColor.Name = "_factoryBtnHighlightColor"
        Me.Wysiwyg.BtnHighlightColor.Size = New System.Drawing.Size(27, 26)
        Me.Wysiwyg.BtnHighlightColor.Text = "Apply Highlight Color"
        '
        '
        '
        Me.Wysiwyg.BtnHorizontalRule.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.Wysiwyg.BtnHorizontalRule.Image = CType(resources.GetObject("Wysiwyg.BtnHorizontalRule.Image"), System.Drawing.Image)
        Me.Wysiwyg.BtnHorizontalRule.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.Wysiwyg.BtnHorizontalRule.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.Wysiwyg.BtnHorizontalRule.Name = "_factoryBtnHorizontalRule"
        Me.Wysiwyg.BtnHorizontalRule.Size = New System.Drawing.Size(24, 26)
        Me.Wysiwyg.BtnHorizontalRule.Text = "Insert Horizontal Rule"
        '
        '
        '
        Me.Wysiwyg.BtnHyperlink.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.Wysiwyg.BtnHyperlink.Image = CType(resources.GetObject("Wysiwyg.BtnHyperlink.Image"), System.Drawing.Image)
        Me.Wysiwyg.BtnHyperlink.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.Wysiwyg.BtnHyperlink.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.Wysiwyg.BtnHyperlink.Name = "_factoryBtnHyperlink"
        Me.Wysiwyg.BtnHyperlink.Size = New System.Drawing.Size(23, 26)
        Me.Wysiwyg.BtnHyperlink.Text = "Hyperlink"
        '
        '
        '
        Me.Wysiwyg.BtnImage.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.Wysiwyg.BtnImage.Image = CType(resources.GetObject("Wysiwyg.BtnImage.Image"), System.Drawing.Image)
        Me.Wysiwyg.BtnImage.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.Wysiwyg.BtnImage.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.Wysiwyg.BtnImage.Name = "_factoryBtnImage"
        Me.Wysiwyg.BtnImage.Size = New System.Drawing.Size(23, 26)
        Me.Wysiwyg.BtnImage.Text = "Image"
        '
        '
        '
        Me.Wysiwyg.BtnIndent.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.Wysiwyg.BtnIndent.Image = CType(resources.GetObject("Wysiwyg.BtnIndent.Image"), System.Drawing.Image)
        Me.Wysiwyg.BtnIndent.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.Wysiwyg.BtnIndent.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.Wysiwyg.BtnIndent.Name = "_factoryBtnIndent"
        Me.Wysiwyg.BtnIndent.Size = New System.Drawing.Size(27, 26)
        Me.Wysiwyg.BtnIndent.Text = "Indent"
        '
        '
        '
        Me.Wysiwyg.BtnInsertYouTubeVideo.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.Wysiwyg.BtnInsertYouTubeVideo.Image = CType(resources.GetObject("Wysiwyg.BtnInsertYouTubeVideo.Image"), System.Drawing.Image)
        Me.Wysiwyg.BtnInsertYouTubeVideo.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.Wysiwyg.BtnInsertYouTubeVideo.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.Wysiwyg.BtnInsertYouTubeVideo.Name = "_factoryBtnInsertYouTubeVideo"
        Me.Wysiwyg.BtnInsertYouTubeVideo.Size = New System.Drawing.Size(23, 26)
        Me.Wysiwyg.BtnInsertYouTubeVideo.Text = "Insert YouTube Video"
        '
        '
        '
        Me.Wysiwyg.BtnItalic.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.Wysiwyg.BtnItalic.Image = CType(resources.GetObject("Wysiwyg.BtnItalic.Image"), System.Drawing.Image)
        Me.Wysiwyg.BtnItalic.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.Wysiwyg.BtnItalic.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.Wysiwyg.BtnItalic.Name = "_factoryBtnItalic"
        Me.Wysiwyg.BtnItalic.Size = New System.Drawing.Size(23, 26)
        Me.Wysiwyg.BtnItalic.Text = "Italic"
        '
        '
        '
        Me.Wysiwyg.BtnNew.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.Wysiwyg.BtnNew.Image = CType(resources.GetObject("Wysiwyg.BtnNew.Image"), System.Drawing.Image)
        Me.Wysiwyg.BtnNew.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.Wysiwyg.BtnNew.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.Wysiwyg.BtnNew.Name = "_factoryBtnNew"
        Me.Wysiwyg.BtnNew.Size = New System.Drawing.Size(23, 26)
        Me.Wysiwyg.BtnNew.Text = "New"
        '
        '
        '
        Me.Wysiwyg.BtnOpen.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.Wysiwyg.BtnOpen.Image = CType(resources.GetObject("Wysiwyg.BtnOpen.Image"), System.Drawing.Image)
        Me.Wysiwyg.BtnOpen.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.Wysiwyg.BtnOpen.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.Wysiwyg.BtnOpen.Name = "_factoryBtnOpen"
        Me.Wysiwyg.BtnOpen.Size = New System.Drawing.Size(23, 26)
        Me.Wysiwyg.BtnOpen.Text = "Open"
        '
        '
        '
        Me.Wysiwyg.BtnOrderedList.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.Wysiwyg.BtnOrderedList.Image = CType(resources.GetObject("Wysiwyg.BtnOrderedList.Image"), System.Drawing.Image)
        Me.Wysiwyg.BtnOrderedList.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.Wysiwyg.BtnOrderedList.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.Wysiwyg.BtnOrderedList.Name = "_factoryBtnOrderedList"
        Me.Wysiwyg.BtnOrderedList.Size = New System.Drawing.Size(24, 26)
        Me.Wysiwyg.BtnOrderedList.Text = "Numbered List"
        '
        '
        '
        Me.Wysiwyg.BtnOutdent.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.Wysiwyg.BtnOutdent.Image = CType(resources.GetObject("Wysiwyg.BtnOutdent.Image"), System.Drawing.Image)
        Me.Wysiwyg.BtnOutdent.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.Wysiwyg.BtnOutdent.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.Wysiwyg.BtnOutdent.Name = "_factoryBtnOutdent"
        Me.Wysiwyg.BtnOutdent.Size = New System.Drawing.Size(27, 26)
        Me.Wysiwyg.BtnOutdent.Text = "Outdent"
        '
        '
        '
        Me.Wysiwyg.BtnPaste.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.Wysiwyg.BtnPaste.Image = CType(resources.GetObject("Wysiwyg.BtnPaste.Image"), System.Drawing.Image)
        Me.Wysiwyg.BtnPaste.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.Wysiwyg.BtnPaste.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.Wysiwyg.BtnPaste.Name = "_factoryBtnPaste"
        Me.Wysiwyg.BtnPaste.Size = New System.Drawing.Size(23, 26)
        Me.Wysiwyg.BtnPaste.Text = "Paste"
        '
        '
        '
        Me.Wysiwyg.BtnPasteFromMSWord.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.Wysiwyg.BtnPasteFromMSWord.Image = CType(resources.GetObject("Wysiwyg.BtnPasteFromMSWord.Image"), System.Drawing.Image)
        Me.Wysiwyg.BtnPasteFromMSWord.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.Wysiwyg.BtnPasteFromMSWord.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.Wysiwyg.BtnPasteFromMSWord.Name = "_factoryBtnPasteFromMSWord"
        Me.Wysiwyg.BtnPasteFromMSWord.Size = New System.Drawing.Size(23, 26)
        Me.Wysiwyg.BtnPasteFromMSWord.Text = "Paste the Content that you Copied from MS Word"
        '
        '
        '
        Me.Wysiwyg.BtnPrint.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.Wysiwyg.BtnPrint.Image = CType(resources.GetObject("Wysiwyg.BtnPrint.Image"), System.Drawing.Image)
        Me.Wysiwyg.BtnPrint.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.Wysiwyg.BtnPrint.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.Wysiwyg.BtnPrint.Name = "_factoryBtnPrint"
        Me.Wysiwyg.BtnPrint.Size = New System.Drawing.Size(23, 26)
        Me.Wysiwyg.BtnPrint.Text = "Print"
        '
        '
        '
        Me.Wysiwyg.BtnSave.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.Wysiwyg.BtnSave.Image = CType(resources.GetObject("Wysiwyg.BtnSave.Image"), System.Drawing.Image)
        Me.Wysiwyg.BtnSave.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.Wysiwyg.BtnSave.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.Wysiwyg.BtnSave.Name = "_factoryBtnSave"
        Me.Wysiwyg.BtnSave.Size = New System.Drawing.Size(23, 26)
        Me.Wysiwyg.BtnSave.Text = "Save"
        '
        '
        '
        Me.Wysiwyg.BtnSearch.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.Wysiwyg.BtnSearch.Image = CType(resources.GetObject("Wysiwyg.BtnSearch.Image"), System.Drawing.Image)
        Me.Wysiwyg.BtnSearch.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.Wysiwyg.BtnSearch.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.Wysiwyg.BtnSearch.Name = "_factoryBtnSearch"
        Me.Wysiwyg.BtnSearch.Size = New System.Drawing.Size(24, 26)
        Me.Wysiwyg.BtnSearch.Text = "Search"
        '
        '
        '
        Me.Wysiwyg.BtnSpellCheck.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.Wysiwyg.BtnSpellCheck.Image = CType(resources.GetObject("Wysiwyg.BtnSpellCheck.Image"), System.Drawing.Image)
        Me.Wysiwyg.BtnSpellCheck.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.Wysiwyg.BtnSpellCheck.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.Wysiwyg.BtnSpellCheck.Name = "_factoryBtnSpellCheck"
        Me.Wysiwyg.BtnSpellCheck.Size = New System.Drawing.Size(26, 26)
        Me.Wysiwyg.BtnSpellCheck.Text = "Check Spelling"
        '
        '
        '
        Me.Wysiwyg.BtnStrikeThrough.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.Wysiwyg.BtnStrikeThrough.Image = CType(resources.GetObject("Wysiwyg.BtnStrikeThrough.Image"), System.Drawing.Image)
        Me.Wysiwyg.BtnStrikeThrough.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.Wysiwyg.BtnStrikeThrough.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.Wysiwyg.BtnStrikeThrough.Name = "_factoryBtnStrikeThrough"
        Me.Wysiwyg.BtnStrikeThrough.Size = New System.Drawing.Size(24, 26)
        Me.Wysiwyg.BtnStrikeThrough.Text = "Strike Thru"
        '
        '
        '
        Me.Wysiwyg.BtnSubscript.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.Wysiwyg.BtnSubscript.Image = CType(resources.GetObject("Wysiwyg.BtnSubscript.Image"), System.Drawing.Image)
        Me.Wysiwyg.BtnSubscript.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.Wysiwyg.BtnSubscript.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.Wysiwyg.BtnSubscript.Name = "_factoryBtnSubscript"
        Me.Wysiwyg.BtnSubscript.Size = New System.Drawing.Size(27, 26)
        Me.Wysiwyg.BtnSubscript.Text = "Subscript"
        '
        '
        '
        Me.Wysiwyg.BtnSuperScript.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.Wysiwyg.BtnSuperScript.Image = CType(resources.GetObject("Wysiwyg.BtnSuperScript.Image"), System.Drawing.Image)
        Me.Wysiwyg.BtnSuperScript.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.Wysiwyg.BtnSuperScript.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.Wysiwyg.BtnSuperScript.Name = "_factoryBtnSuperScript"
        Me.Wysiwyg.BtnSuperScript.Size = New System.Drawing.Size(27, 26)
        Me.Wysiwyg.BtnSuperScript.Text = "Superscript"
        '
        '
        '
        Me.Wysiwyg.BtnSymbol.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.Wysiwyg.BtnSymbol.Image = CType(resources.GetObject("Wysiwyg.BtnSymbol.Image"), System.Drawing.Image)
        Me.Wysiwyg.BtnSymbol.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.Wysiwyg.BtnSymbol.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.Wysiwyg.BtnSymbol.Name = "_factoryBtnSymbol"
        Me.Wysiwyg.BtnSymbol.Size = New System.Drawing.Size(23, 26)
        Me.Wysiwyg.BtnSymbol.Text = "Insert Symbols"
        '
        '
        '
        Me.Wysiwyg.BtnTable.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.Wysiwyg.BtnTable.Image = CType(resources.GetObject("Wysiwyg.BtnTable.Image"), System.Drawing.Image)
        Me.Wysiwyg.BtnTable.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.Wysiwyg.BtnTable.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.Wysiwyg.BtnTable.Name = "_factoryBtnTable"
        Me.Wysiwyg.BtnTable.Size = New System.Drawing.Size(24, 26)
        Me.Wysiwyg.BtnTable.Text = "Table"
        '
        '
        '
        Me.Wysiwyg.BtnUnderline.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.Wysiwyg.BtnUnderline.Image = CType(resources.GetObject("Wysiwyg.BtnUnderline.Image"), System.Drawing.Image)
        Me.Wysiwyg.BtnUnderline.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.Wysiwyg.BtnUnderline.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.Wysiwyg.BtnUnderline.Name = "_factoryBtnUnderline"
        Me.Wysiwyg.BtnUnderline.Size = New System.Drawing.Size(23, 26)
        Me.Wysiwyg.BtnUnderline.Text = "Underline"
        '
        '
        '
        Me.Wysiwyg.BtnUnOrderedList.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.Wysiwyg.BtnUnOrderedList.Image = CType(resources.GetObject("Wysiwyg.BtnUnOrderedList.Image"), System.Drawing.Image)
        Me.Wysiwyg.BtnUnOrderedList.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.Wysiwyg.BtnUnOrderedList.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.Wysiwyg.BtnUnOrderedList.Name = "_factoryBtnUnOrderedList"
        Me.Wysiwyg.BtnUnOrderedList.Size = New System.Drawing.Size(24, 26)
        Me.Wysiwyg.BtnUnOrderedList.Text = "Bullet List"
        '
        '
        '
        Me.Wysiwyg.CmbFontName.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.Wysiwyg.CmbFontName.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.Wysiwyg.CmbFontName.MaxDropDownItems = 17
        Me.Wysiwyg.CmbFontName.Name = "_factoryCmbFontName"
        Me.Wysiwyg.CmbFontName.Size = New System.Drawing.Size(125, 29)
        Me.Wysiwyg.CmbFontName.Text = "Times New Roman"
        '
        '
        '
        Me.Wysiwyg.CmbFontSize.Name = "_factoryCmbFontSize"
        Me.Wysiwyg.CmbFontSize.Size = New System.Drawing.Size(75, 29)
        Me.Wysiwyg.CmbFontSize.Text = "12pt"
        '
        '
        '
        Me.Wysiwyg.CmbTitleInsert.Name = "_factoryCmbTitleInsert"
        Me.Wysiwyg.CmbTitleInsert.Size = New System.Drawing.Size(100, 29)
        Me.Wysiwyg.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Wysiwyg.EditorContextMenuStrip = Nothing
        Me.Wysiwyg.HeaderStyleContentElementID = "page_style"
        Me.Wysiwyg.HorizontalScroll = Nothing
        Me.Wysiwyg.Location = New System.Drawing.Point(0, 25)
        Me.Wysiwyg.Name = "Wysiwyg"
        Me.Wysiwyg.Options.ConvertFileUrlsToLocalPaths = True
        Me.Wysiwyg.Options.CustomDOCTYPE = Nothing
        Me.Wysiwyg.Options.EnterKeyResponse = SpiceLogic.HtmlEditorControl.Domain.BOs.EnteryKeyResponses.OnEnterInsertDiv
        Me.Wysiwyg.Options.FooterTagNavigatorFont = Nothing
        Me.Wysiwyg.Options.FooterTagNavigatorTextColor = System.Drawing.Color.Teal
        Me.Wysiwyg.Options.FTPSettingsForRemoteResources.ConnectionMode = SpiceLogic.HtmlEditorControl.Domain.BOs.UserOptions.FTPSettings.ConnectionModes.Passive
        Me.Wysiwyg.Options.FTPSettingsForRemoteResources.Host = Nothing
        Me.Wysiwyg.Options.FTPSettingsForRemoteResources.Password = Nothing
        Me.Wysiwyg.Options.FTPSettingsForRemoteResources.Port = Nothing
        Me.Wysiwyg.Options.FTPSettingsForRemoteResources.RemoteFolderPath = Nothing
        Me.Wysiwyg.Options.FTPSettingsForRemoteResources.Timeout = 4000
        Me.Wysiwyg.Options.FTPSettingsForRemoteResources.UrlOfTheRemoteFolderPath = Nothing
        Me.Wysiwyg.Options.FTPSettingsForRemoteResources.UserName = Nothing
        Me.Wysiwyg.Size = New System.Drawing.Size(989, 409)
        '
        '
        '
        Me.Wysiwyg.SpellCheckOptions.CurlyUnderlineImageFilePath = Nothing
        DictionaryFileInfo1.AffixFilePath = Nothing
        DictionaryFileInfo1.DictionaryFilePath = Nothing
        DictionaryFileInfo1.EnableUserDictionary = True
        DictionaryFileInfo1.UserDictionaryFilePath = Nothing
        Me.Wysiwyg.SpellCheckOptions.DictionaryFile = DictionaryFileInfo1
        Me.Wysiwyg.SpellCheckOptions.WaitAlertMessage = "Searching next misspelled word..... (please wait)"
        Me.Wysiwyg.TabIndex = 1
        '
        '
        '
        Me.Wysiwyg.ToolStripSeparator1.Name = "_toolStripSeparator1"
        Me.Wysiwyg.ToolStripSeparator1.Size = New System.Drawing.Size(6, 29)
        '
        '
        '
        Me.Wysiwyg.ToolStripSeparator2.Name = "_toolStripSeparator2"
        Me.Wysiwyg.ToolStripSeparator2.Size = New System.Drawing.Size(6, 29)
        '
        '
        '
        Me.Wysiwyg.ToolStripSeparator3.Name = "_toolStripSeparator3"
        Me.Wysiwyg.ToolStripSeparator3.Size = New System.Drawing.Size(6, 29)
        '
        '
        '
        Me.Wysiwyg.ToolStripSeparator4.Name = "_toolStripSeparator4"
        Me.Wysiwyg.ToolStripSeparator4.Size = New System.Drawing.Size(6, 29)
        '
        '
        '
        Me.Wysiwyg.Toolbar1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Wysiwyg.BtnNew, Me.Wysiwyg.BtnOpen, Me.Wysiwyg.BtnSave, Me.Wysiwyg.ToolStripSeparator1, Me.Wysiwyg.CmbFontName, Me.Wysiwyg.CmbFontSize, Me.Wysiwyg.ToolStripSeparator2, Me.Wysiwyg.BtnCut, Me.Wysiwyg.BtnCopy, Me.Wysiwyg.BtnPaste, Me.Wysiwyg.BtnPasteFromMSWord, Me.Wysiwyg.ToolStripSeparator3, Me.Wysiwyg.BtnBold, Me.Wysiwyg.BtnItalic, Me.Wysiwyg.BtnUnderline, Me.Wysiwyg.ToolStripSeparator4, Me.Wysiwyg.BtnFormatReset, Me.Wysiwyg.BtnFormatUndo, Me.Wysiwyg.BtnFormatRedo, Me.Wysiwyg.BtnPrint, Me.Wysiwyg.BtnSpellCheck, Me.Wysiwyg.BtnSearch})
        Me.Wysiwyg.Toolbar1.Location = New System.Drawing.Point(0, 0)
        Me.Wysiwyg.Toolbar1.Name = "WinFormHtmlEditor_Toolbar1"
        Me.Wysiwyg.Toolbar1.Size = New System.Drawing.Size(989, 29)
        Me.Wysiwyg.Toolbar1.TabIndex = 0
        Me.Wysiwyg.Toolbar1.Visible = False
        '
        '
        '
        Me.Wysiwyg.ToolStripSeparator5.Name = "_toolStripSeparator5"
        Me.Wysiwyg.ToolStripSeparator5.Size = New System.Drawing.Size(6, 29)
        '
        '
        '
        Me.Wysiwyg.ToolStripSeparator6.Name = "_toolStripSeparator6"
        Me.Wysiwyg.ToolStripSeparator6.Size = New System.Drawing.Size(6, 29)
        '
        '
        '
        Me.Wysiwyg.ToolStripSeparator7.Name = "_toolStripSeparator7"
        Me.Wysiwyg.ToolStripSeparator7.Size = New System.Drawing.Size(6, 29)
        '
        '
        '
        Me.Wysiwyg.ToolStripSeparator8.Name = "_toolStripSeparator8"
        Me.Wysiwyg.ToolStripSeparator8.Size = New System.Drawing.Size(6, 29)
        '
        '
        '
        Me.Wysiwyg.ToolStripSeparator9.Name = "_toolStripSeparator9"
        Me.Wysiwyg.ToolStripSeparator9.Size = New System.Drawing.Size(6, 29)
        '
        '
        '
        Me.Wysiwyg.Toolbar2.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Wysiwyg.CmbTitleInsert, Me.Wysiwyg.BtnHighlightColor, Me.Wysiwyg.BtnFontColor, Me.Wysiwyg.ToolStripSeparator5, Me.Wysiwyg.BtnHyperlink, Me.Wysiwyg.BtnImage, Me.Wysiwyg.BtnInsertYouTubeVideo, Me.Wysiwyg.BtnTable, Me.Wysiwyg.BtnSymbol, Me.Wysiwyg.BtnHorizontalRule, Me.Wysiwyg.ToolStripSeparator6, Me.Wysiwyg.BtnOrderedList, Me.Wysiwyg.BtnUnOrderedList, Me.Wysiwyg.ToolStripSeparator7, Me.Wysiwyg.BtnAlignLeft, Me.Wysiwyg.BtnAlignCenter, Me.Wysiwyg.BtnAlignRight, Me.Wysiwyg.ToolStripSeparator8, Me.Wysiwyg.BtnOutdent, Me.Wysiwyg.BtnIndent, Me.Wysiwyg.ToolStripSeparator9, Me.Wysiwyg.BtnStrikeThrough, Me.Wysiwyg.BtnSuperScript, Me.Wysiwyg.BtnSubscript, Me.Wysiwyg.BtnBodyStyle})
        Me.Wysiwyg.Toolbar2.Location = New System.Drawing.Point(0, 29)
        Me.Wysiwyg.Toolbar2.Name = "WinFormHtmlEditor_Toolbar2"
        Me.Wysiwyg.Toolbar2.Size = New System.Drawing.Size(989, 29)
        Me.Wysiwyg.Toolbar2.TabIndex = 0
        Me.Wysiwyg.Toolbar2.Visible = False
        '
        '
        '
        Me.Wysiwyg.ToolbarContextMenuStrip = Nothing
        Me.Wysiwyg.ToolbarFooter.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Wysiwyg.ToolbarFooter.Location = New System.Drawing.Point(0, 384)
        Me.Wysiwyg.ToolbarFooter.Name = "WinFormHtmlEditor_ToolbarFooter"
        Me.Wysiwyg.ToolbarFooter.Size = New System.Drawing.Size(989, 25)
        Me.Wysiwyg.ToolbarFooter.TabIndex = 7
        Me.Wysiwyg.VerticalScroll = Nothing
        Me.Wysiwyg.z__ignore = True
        '
        'HtmlEditor
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.Wysiwyg)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Name = "HtmlEditor"
        Me.Size = New System.Drawing.Size(989, 434)
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.Wysiwyg.Toolbar1.ResumeLayout(False)
        Me.Wysiwyg.Toolbar1.PerformLayout()
        Me.Wysiwyg.Toolbar2.ResumeLayout(False)
        Me.Wysiwyg.Toolbar2.PerformLayout()
        Me.Wysiwyg.ResumeLayout(False)
        Me.Wysiwyg.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents TsFontSelector As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents TsSizeDown As System.Windows.Forms.ToolStripButton
    Friend WithEvents TsFontSize As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents TsSizeUp As System.Windows.Forms.ToolStripButton
    Friend WithEvents TsNegrita As System.Windows.Forms.ToolStripButton
    Friend WithEvents TsCursiva As System.Windows.Forms.ToolStripButton
    Friend WithEvents TsSubrayado As System.Windows.Forms.ToolStripButton
    Friend WithEvents TsTachado As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents TsIndent As System.Windows.Forms.ToolStripButton
    Friend WithEvents TsOutdent As System.Windows.Forms.ToolStripButton
    Friend WithEvents TsLink As System.Windows.Forms.ToolStripButton
    Friend WithEvents TsAlignCenter As System.Windows.Forms.ToolStripButton
    Friend WithEvents TsAlignLeft As System.Windows.Forms.ToolStripButton
    Friend WithEvents TsAlignRight As System.Windows.Forms.ToolStripButton
    Friend WithEvents TsUnorderedList As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents TsColorFondo As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents TsColorTexto As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents TsRemoveFormat As System.Windows.Forms.ToolStripButton
    Friend WithEvents Wysiwyg As SpiceLogic.WinHTMLEditor.WinForm.WinFormHtmlEditor
    Friend WithEvents TsOrderedList As System.Windows.Forms.ToolStripButton

End Class
End Namespace
