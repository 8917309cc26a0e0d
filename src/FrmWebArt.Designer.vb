<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmWebArt
    Inherits MGS.Windows.Components.BaseWindow

    'Form overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim relNombreFamilia As Mabo.WinForms.FieldRelation = New Mabo.WinForms.FieldRelation()
        Dim relNombreSubFamilia As Mabo.WinForms.FieldRelation = New Mabo.WinForms.FieldRelation()
        Dim relNombreTipo As Mabo.WinForms.FieldRelation = New Mabo.WinForms.FieldRelation()
        Dim relNombreMarca As Mabo.WinForms.FieldRelation = New Mabo.WinForms.FieldRelation()
        Dim relLink As Mabo.WinForms.FieldRelation = New Mabo.WinForms.FieldRelation()
        Dim relMeta As Mabo.WinForms.FieldRelation = New Mabo.WinForms.FieldRelation()
        Dim relFamilia As Mabo.WinForms.FieldRelation = New Mabo.WinForms.FieldRelation()
        Dim relSubFamilia As Mabo.WinForms.FieldRelation = New Mabo.WinForms.FieldRelation()
        Dim relTipo As Mabo.WinForms.FieldRelation = New Mabo.WinForms.FieldRelation()
        Dim relMarca As Mabo.WinForms.FieldRelation = New Mabo.WinForms.FieldRelation()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmWebArt))
        Me.TxtNombreFamilia = New MGS.Windows.BaseControls.TextBox()
        Me.TxtNombreSubFamilia = New MGS.Windows.BaseControls.TextBox()
        Me.TxtNombreTipo = New MGS.Windows.BaseControls.TextBox()
        Me.TxtNombreMarca = New MGS.Windows.BaseControls.TextBox()
        Me.MainLayout = New System.Windows.Forms.TableLayoutPanel()
        Me.TlpRow01 = New System.Windows.Forms.TableLayoutPanel()
        Me.LblPosicion = New Mabo.WinForms.Label()
        Me.LblCodigo = New Mabo.WinForms.Label()
        Me.LblNombre = New Mabo.WinForms.Label()
        Me.LblNombreWeb = New Mabo.WinForms.Label()
        Me.LblLink = New Mabo.WinForms.Label()
        Me.TxtCodigo = New MGS.Windows.BaseControls.IDTextBox()
        Me.TxtNombre = New MGS.Windows.BaseControls.TextBox()
        Me.TxtNombreWeb = New MGS.Windows.BaseControls.TextBox()
        Me.TxtLink = New MGS.Windows.BaseControls.TextBox()
        Me.ChkNoActualizar = New Mabo.WinForms.CheckBox()
        Me.TxtPosicion = New Mabo.WinForms.NumericUpdown()
        Me.TlpRow02 = New System.Windows.Forms.TableLayoutPanel()
        Me.TxtMetaDescription = New MGS.Windows.BaseControls.TextBox()
        Me.LblMetaDescription = New Mabo.WinForms.Label()
        Me.HtmlCabecera = New WinFormHtmlEditor.HtmlEditor()
        Me.HtmlDescripción = New WinFormHtmlEditor.HtmlEditor()
        Me.LblCabecera = New Mabo.WinForms.Label()
        Me.LblDescripcion = New Mabo.WinForms.Label()
        Me.TlpRow03 = New System.Windows.Forms.TableLayoutPanel()
        Me.TxtFamilia = New MGS.Windows.BaseControls.TextBox()
        Me.TFamilias = New MGS.Data.Maestros.Articulos.Familias()
        Me.LblFamilia = New System.Windows.Forms.Label()
        Me.LblNombreFamilia = New System.Windows.Forms.Label()
        Me.LblSubFamilia = New System.Windows.Forms.Label()
        Me.LblNombreSubFamilia = New System.Windows.Forms.Label()
        Me.LblTipo = New System.Windows.Forms.Label()
        Me.LblNombreTipo = New System.Windows.Forms.Label()
        Me.LblMarca = New System.Windows.Forms.Label()
        Me.LblNombreMarca = New System.Windows.Forms.Label()
        Me.TxtSubFamilia = New MGS.Windows.BaseControls.TextBox()
        Me.TSubFamilias = New MGS.Data.Maestros.Articulos.SubFamilias()
        Me.TxtTipo = New MGS.Windows.BaseControls.TextBox()
        Me.TTiposArticulo = New MGS.Data.Maestros.Articulos.TiposArticulo()
        Me.TxtMarca = New MGS.Windows.BaseControls.TextBox()
        Me.TMarcas = New MGS.Data.Maestros.Articulos.Marcas()
        Me.TArticulosWeb = New Milevel.WebLink.Articulos()
        Me.TArticulos = New MGS.Data.Maestros.Articulos.Articulos()
        Me.SecondaryStrip = New System.Windows.Forms.ToolStrip()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.TsBuscaArticulo = New System.Windows.Forms.ToolStripButton()
        Me.TsEditArticulo = New System.Windows.Forms.ToolStripButton()
        Me.TsSincronizar = New System.Windows.Forms.ToolStripButton()
        CType(Me.ErrorProvider, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.WarningProvider, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.MainLayout.SuspendLayout()
        Me.TlpRow01.SuspendLayout()
        CType(Me.TxtPosicion, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TlpRow02.SuspendLayout()
        Me.TlpRow03.SuspendLayout()
        Me.SecondaryStrip.SuspendLayout()
        Me.SuspendLayout()
        '
        'TxtNombreFamilia
        '
        Me.TxtNombreFamilia.BackColor = System.Drawing.SystemColors.Window
        Me.TxtNombreFamilia.CharacterCasing = System.Windows.Forms.CharacterCasing.Lower
        Me.TxtNombreFamilia.DataBaseField = ""
        Me.TxtNombreFamilia.DataBaseValue = ""
        Me.TxtNombreFamilia.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TxtNombreFamilia.FillCharacter = Global.Microsoft.VisualBasic.ChrW(48)
        Me.TxtNombreFamilia.FocusedBackColor = System.Drawing.Color.Azure
        Me.TxtNombreFamilia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtNombreFamilia.ForeColor = System.Drawing.SystemColors.ControlText
        Me.TxtNombreFamilia.IsRequired = True
        Me.TxtNombreFamilia.Location = New System.Drawing.Point(83, 21)
        Me.TxtNombreFamilia.MaxLength = 0
        Me.TxtNombreFamilia.Name = "TxtNombreFamilia"
        Me.TxtNombreFamilia.ReadOnly = True
        Me.TxtNombreFamilia.ReadOnlyBackColor = System.Drawing.SystemColors.Info
        relNombreFamilia.FieldName = "Nombre"
        relNombreFamilia.RelatedControl = Nothing
        Me.TxtNombreFamilia.RelatedFields.Add(relNombreFamilia)
        Me.TxtNombreFamilia.RelatedForm = Nothing
        Me.TxtNombreFamilia.RelatedTable = Nothing
        Me.TxtNombreFamilia.Size = New System.Drawing.Size(170, 20)
        Me.TxtNombreFamilia.TabIndex = 3
        Me.TxtNombreFamilia.TabStop = False
        '
        'TxtNombreSubFamilia
        '
        Me.TxtNombreSubFamilia.BackColor = System.Drawing.SystemColors.Window
        Me.TxtNombreSubFamilia.CharacterCasing = System.Windows.Forms.CharacterCasing.Lower
        Me.TxtNombreSubFamilia.DataBaseField = ""
        Me.TxtNombreSubFamilia.DataBaseValue = ""
        Me.TxtNombreSubFamilia.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TxtNombreSubFamilia.FillCharacter = Global.Microsoft.VisualBasic.ChrW(48)
        Me.TxtNombreSubFamilia.FocusedBackColor = System.Drawing.Color.Azure
        Me.TxtNombreSubFamilia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtNombreSubFamilia.ForeColor = System.Drawing.SystemColors.ControlText
        Me.TxtNombreSubFamilia.IsRequired = True
        Me.TxtNombreSubFamilia.Location = New System.Drawing.Point(339, 21)
        Me.TxtNombreSubFamilia.MaxLength = 0
        Me.TxtNombreSubFamilia.Name = "TxtNombreSubFamilia"
        Me.TxtNombreSubFamilia.ReadOnly = True
        Me.TxtNombreSubFamilia.ReadOnlyBackColor = System.Drawing.SystemColors.Info
        relNombreSubFamilia.FieldName = "Nombre"
        relNombreSubFamilia.RelatedControl = Nothing
        Me.TxtNombreSubFamilia.RelatedFields.Add(relNombreSubFamilia)
        Me.TxtNombreSubFamilia.RelatedForm = Nothing
        Me.TxtNombreSubFamilia.RelatedTable = Nothing
        Me.TxtNombreSubFamilia.Size = New System.Drawing.Size(170, 20)
        Me.TxtNombreSubFamilia.TabIndex = 7
        Me.TxtNombreSubFamilia.TabStop = False
        '
        'TxtNombreTipo
        '
        Me.TxtNombreTipo.BackColor = System.Drawing.SystemColors.Window
        Me.TxtNombreTipo.CharacterCasing = System.Windows.Forms.CharacterCasing.Lower
        Me.TxtNombreTipo.DataBaseField = ""
        Me.TxtNombreTipo.DataBaseValue = ""
        Me.TxtNombreTipo.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TxtNombreTipo.FillCharacter = Global.Microsoft.VisualBasic.ChrW(48)
        Me.TxtNombreTipo.FocusedBackColor = System.Drawing.Color.Azure
        Me.TxtNombreTipo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtNombreTipo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.TxtNombreTipo.IsRequired = True
        Me.TxtNombreTipo.Location = New System.Drawing.Point(595, 21)
        Me.TxtNombreTipo.MaxLength = 0
        Me.TxtNombreTipo.Name = "TxtNombreTipo"
        Me.TxtNombreTipo.ReadOnly = True
        Me.TxtNombreTipo.ReadOnlyBackColor = System.Drawing.SystemColors.Info
        relNombreTipo.FieldName = "Nombre"
        relNombreTipo.RelatedControl = Nothing
        Me.TxtNombreTipo.RelatedFields.Add(relNombreTipo)
        Me.TxtNombreTipo.RelatedForm = Nothing
        Me.TxtNombreTipo.RelatedTable = Nothing
        Me.TxtNombreTipo.Size = New System.Drawing.Size(170, 20)
        Me.TxtNombreTipo.TabIndex = 11
        Me.TxtNombreTipo.TabStop = False
        '
        'TxtNombreMarca
        '
        Me.TxtNombreMarca.BackColor = System.Drawing.SystemColors.Window
        Me.TxtNombreMarca.CharacterCasing = System.Windows.Forms.CharacterCasing.Lower
        Me.TxtNombreMarca.DataBaseField = ""
        Me.TxtNombreMarca.DataBaseValue = ""
        Me.TxtNombreMarca.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TxtNombreMarca.FillCharacter = Global.Microsoft.VisualBasic.ChrW(48)
        Me.TxtNombreMarca.FocusedBackColor = System.Drawing.Color.Azure
        Me.TxtNombreMarca.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtNombreMarca.ForeColor = System.Drawing.SystemColors.ControlText
        Me.TxtNombreMarca.IsRequired = True
        Me.TxtNombreMarca.Location = New System.Drawing.Point(851, 21)
        Me.TxtNombreMarca.MaxLength = 0
        Me.TxtNombreMarca.Name = "TxtNombreMarca"
        Me.TxtNombreMarca.ReadOnly = True
        Me.TxtNombreMarca.ReadOnlyBackColor = System.Drawing.SystemColors.Info
        relNombreMarca.FieldName = "Nombre"
        relNombreMarca.RelatedControl = Nothing
        Me.TxtNombreMarca.RelatedFields.Add(relNombreMarca)
        Me.TxtNombreMarca.RelatedForm = Nothing
        Me.TxtNombreMarca.RelatedTable = Nothing
        Me.TxtNombreMarca.Size = New System.Drawing.Size(172, 20)
        Me.TxtNombreMarca.TabIndex = 15
        Me.TxtNombreMarca.TabStop = False
        '
        'MainLayout
        '
        Me.MainLayout.ColumnCount = 1
        Me.MainLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.MainLayout.Controls.Add(Me.TlpRow01, 0, 0)
        Me.MainLayout.Controls.Add(Me.TlpRow02, 0, 1)
        Me.MainLayout.Controls.Add(Me.HtmlCabecera, 0, 4)
        Me.MainLayout.Controls.Add(Me.HtmlDescripción, 0, 6)
        Me.MainLayout.Controls.Add(Me.LblCabecera, 0, 3)
        Me.MainLayout.Controls.Add(Me.LblDescripcion, 0, 5)
        Me.MainLayout.Controls.Add(Me.TlpRow03, 0, 2)
        Me.MainLayout.Dock = System.Windows.Forms.DockStyle.Fill
        Me.MainLayout.Location = New System.Drawing.Point(0, 31)
        Me.MainLayout.Name = "MainLayout"
        Me.MainLayout.RowCount = 7
        Me.MainLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 50.0!))
        Me.MainLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 50.0!))
        Me.MainLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 50.0!))
        Me.MainLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.MainLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.MainLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.MainLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.MainLayout.Size = New System.Drawing.Size(1032, 475)
        Me.MainLayout.TabIndex = 1
        '
        'TlpRow01
        '
        Me.TlpRow01.ColumnCount = 6
        Me.TlpRow01.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 100.0!))
        Me.TlpRow01.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 33.33445!))
        Me.TlpRow01.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 33.33445!))
        Me.TlpRow01.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 33.33111!))
        Me.TlpRow01.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 80.0!))
        Me.TlpRow01.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 108.0!))
        Me.TlpRow01.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TlpRow01.Controls.Add(Me.LblPosicion, 4, 0)
        Me.TlpRow01.Controls.Add(Me.LblCodigo, 0, 0)
        Me.TlpRow01.Controls.Add(Me.LblNombre, 1, 0)
        Me.TlpRow01.Controls.Add(Me.LblNombreWeb, 2, 0)
        Me.TlpRow01.Controls.Add(Me.LblLink, 3, 0)
        Me.TlpRow01.Controls.Add(Me.TxtCodigo, 0, 1)
        Me.TlpRow01.Controls.Add(Me.TxtNombre, 1, 1)
        Me.TlpRow01.Controls.Add(Me.TxtNombreWeb, 2, 1)
        Me.TlpRow01.Controls.Add(Me.TxtLink, 3, 1)
        Me.TlpRow01.Controls.Add(Me.ChkNoActualizar, 5, 1)
        Me.TlpRow01.Controls.Add(Me.TxtPosicion, 4, 1)
        Me.TlpRow01.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TlpRow01.Location = New System.Drawing.Point(3, 3)
        Me.TlpRow01.Name = "TlpRow01"
        Me.TlpRow01.RowCount = 2
        Me.TlpRow01.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 18.0!))
        Me.TlpRow01.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TlpRow01.Size = New System.Drawing.Size(1026, 44)
        Me.TlpRow01.TabIndex = 0
        '
        'LblPosicion
        '
        Me.LblPosicion.AutoSize = True
        Me.LblPosicion.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LblPosicion.Location = New System.Drawing.Point(840, 0)
        Me.LblPosicion.Name = "LblPosicion"
        Me.LblPosicion.Size = New System.Drawing.Size(74, 18)
        Me.LblPosicion.TabIndex = 10
        Me.LblPosicion.Text = "Posición"
        '
        'LblCodigo
        '
        Me.LblCodigo.AutoSize = True
        Me.LblCodigo.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LblCodigo.Location = New System.Drawing.Point(3, 0)
        Me.LblCodigo.Name = "LblCodigo"
        Me.LblCodigo.Size = New System.Drawing.Size(94, 18)
        Me.LblCodigo.TabIndex = 0
        Me.LblCodigo.Text = "Código"
        '
        'LblNombre
        '
        Me.LblNombre.AutoSize = True
        Me.LblNombre.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LblNombre.Location = New System.Drawing.Point(103, 0)
        Me.LblNombre.Name = "LblNombre"
        Me.LblNombre.Size = New System.Drawing.Size(240, 18)
        Me.LblNombre.TabIndex = 2
        Me.LblNombre.Text = "Nombre"
        '
        'LblNombreWeb
        '
        Me.LblNombreWeb.AutoSize = True
        Me.LblNombreWeb.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LblNombreWeb.Location = New System.Drawing.Point(349, 0)
        Me.LblNombreWeb.Name = "LblNombreWeb"
        Me.LblNombreWeb.Size = New System.Drawing.Size(240, 18)
        Me.LblNombreWeb.TabIndex = 4
        Me.LblNombreWeb.Text = "Nombre Web"
        '
        'LblLink
        '
        Me.LblLink.AutoSize = True
        Me.LblLink.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LblLink.Location = New System.Drawing.Point(595, 0)
        Me.LblLink.Name = "LblLink"
        Me.LblLink.Size = New System.Drawing.Size(239, 18)
        Me.LblLink.TabIndex = 6
        Me.LblLink.Text = "URL Amigable"
        '
        'TxtCodigo
        '
        Me.TxtCodigo.AcceptsReturn = False
        Me.TxtCodigo.AcceptsTab = False
        Me.TxtCodigo.AutoCompleteCustomSource = False
        Me.TxtCodigo.AutoCompleteMode = False
        Me.TxtCodigo.AutoCompleteSource = False
        Me.TxtCodigo.AutoFill = False
        Me.TxtCodigo.BackColor = System.Drawing.SystemColors.Window
        Me.TxtCodigo.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.TxtCodigo.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TxtCodigo.FillCharacter = Global.Microsoft.VisualBasic.ChrW(48)
        Me.TxtCodigo.FocusedBackColor = System.Drawing.Color.Azure
        Me.TxtCodigo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtCodigo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.TxtCodigo.Lines = False
        Me.TxtCodigo.Location = New System.Drawing.Point(3, 21)
        Me.TxtCodigo.Name = "TxtCodigo"
        Me.TxtCodigo.ReadOnlyBackColor = System.Drawing.Color.Khaki
        Me.TxtCodigo.ScrollBars = False
        Me.TxtCodigo.Size = New System.Drawing.Size(94, 20)
        Me.TxtCodigo.TabIndex = 1
        '
        'TxtNombre
        '
        Me.TxtNombre.BackColor = System.Drawing.SystemColors.Window
        Me.TxtNombre.DataBaseField = Nothing
        Me.TxtNombre.DataBaseValue = ""
        Me.TxtNombre.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TxtNombre.FillCharacter = Global.Microsoft.VisualBasic.ChrW(48)
        Me.TxtNombre.FocusedBackColor = System.Drawing.Color.Azure
        Me.TxtNombre.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtNombre.ForeColor = System.Drawing.SystemColors.ControlText
        Me.TxtNombre.Location = New System.Drawing.Point(103, 21)
        Me.TxtNombre.Name = "TxtNombre"
        Me.TxtNombre.ReadOnly = True
        Me.TxtNombre.ReadOnlyBackColor = System.Drawing.Color.Khaki
        Me.TxtNombre.RelatedForm = Nothing
        Me.TxtNombre.RelatedTable = Nothing
        Me.TxtNombre.Size = New System.Drawing.Size(240, 20)
        Me.TxtNombre.TabIndex = 3
        Me.TxtNombre.TabStop = False
        '
        'TxtNombreWeb
        '
        Me.TxtNombreWeb.BackColor = System.Drawing.SystemColors.Window
        Me.TxtNombreWeb.DataBaseField = "Nombre"
        Me.TxtNombreWeb.DataBaseValue = ""
        Me.TxtNombreWeb.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TxtNombreWeb.FillCharacter = Global.Microsoft.VisualBasic.ChrW(48)
        Me.TxtNombreWeb.FocusedBackColor = System.Drawing.Color.Azure
        Me.TxtNombreWeb.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtNombreWeb.ForeColor = System.Drawing.SystemColors.ControlText
        Me.TxtNombreWeb.IsRequired = True
        Me.TxtNombreWeb.Location = New System.Drawing.Point(349, 21)
        Me.TxtNombreWeb.Name = "TxtNombreWeb"
        Me.TxtNombreWeb.ReadOnlyBackColor = System.Drawing.SystemColors.Info
        Me.TxtNombreWeb.RelatedForm = Nothing
        Me.TxtNombreWeb.RelatedTable = Nothing
        Me.TxtNombreWeb.Size = New System.Drawing.Size(240, 20)
        Me.TxtNombreWeb.TabIndex = 5
        '
        'TxtLink
        '
        Me.TxtLink.BackColor = System.Drawing.SystemColors.Window
        Me.TxtLink.CharacterCasing = System.Windows.Forms.CharacterCasing.Lower
        Me.TxtLink.DataBaseField = "Link"
        Me.TxtLink.DataBaseValue = ""
        Me.TxtLink.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TxtLink.FillCharacter = Global.Microsoft.VisualBasic.ChrW(48)
        Me.TxtLink.FocusedBackColor = System.Drawing.Color.Azure
        Me.TxtLink.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtLink.ForeColor = System.Drawing.SystemColors.ControlText
        Me.TxtLink.Location = New System.Drawing.Point(595, 21)
        Me.TxtLink.MaxLength = 100
        Me.TxtLink.Name = "TxtLink"
        Me.TxtLink.ReadOnlyBackColor = System.Drawing.SystemColors.Info
        relLink.FieldName = "Nombre"
        relLink.RelatedControl = Nothing
        Me.TxtLink.RelatedFields.Add(relLink)
        Me.TxtLink.RelatedForm = Nothing
        Me.TxtLink.RelatedTable = Nothing
        Me.TxtLink.Size = New System.Drawing.Size(239, 20)
        Me.TxtLink.TabIndex = 7
        '
        'ChkNoActualizar
        '
        Me.ChkNoActualizar.AutoSize = True
        Me.ChkNoActualizar.DataBaseField = "NoActualizar"
        Me.ChkNoActualizar.DataBaseValue = False
        Me.ChkNoActualizar.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ChkNoActualizar.Location = New System.Drawing.Point(926, 21)
        Me.ChkNoActualizar.Margin = New System.Windows.Forms.Padding(9, 3, 3, 3)
        Me.ChkNoActualizar.Name = "ChkNoActualizar"
        Me.ChkNoActualizar.Size = New System.Drawing.Size(97, 20)
        Me.ChkNoActualizar.TabIndex = 12
        Me.ChkNoActualizar.TabStop = False
        Me.ChkNoActualizar.Text = "Deshabilitar"
        Me.ChkNoActualizar.UseVisualStyleBackColor = True
        '
        'TxtPosicion
        '
        Me.TxtPosicion.BackColor = System.Drawing.SystemColors.Window
        Me.TxtPosicion.DataBaseField = "Posicion"
        Me.TxtPosicion.DataBaseValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.TxtPosicion.FocusedBackColor = System.Drawing.Color.Azure
        Me.TxtPosicion.Location = New System.Drawing.Point(840, 21)
        Me.TxtPosicion.Maximum = New Decimal(New Integer() {9999, 0, 0, 0})
        Me.TxtPosicion.Name = "TxtPosicion"
        Me.TxtPosicion.Size = New System.Drawing.Size(74, 20)
        Me.TxtPosicion.TabIndex = 11
        Me.TxtPosicion.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'TlpRow02
        '
        Me.TlpRow02.ColumnCount = 1
        Me.TlpRow02.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TlpRow02.Controls.Add(Me.TxtMetaDescription, 0, 1)
        Me.TlpRow02.Controls.Add(Me.LblMetaDescription, 0, 0)
        Me.TlpRow02.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TlpRow02.Location = New System.Drawing.Point(3, 53)
        Me.TlpRow02.Name = "TlpRow02"
        Me.TlpRow02.RowCount = 2
        Me.TlpRow02.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 18.0!))
        Me.TlpRow02.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TlpRow02.Size = New System.Drawing.Size(1026, 44)
        Me.TlpRow02.TabIndex = 1
        '
        'TxtMetaDescription
        '
        Me.TxtMetaDescription.BackColor = System.Drawing.SystemColors.Window
        Me.TxtMetaDescription.DataBaseField = "MetaDescription"
        Me.TxtMetaDescription.DataBaseValue = ""
        Me.TxtMetaDescription.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TxtMetaDescription.FillCharacter = Global.Microsoft.VisualBasic.ChrW(48)
        Me.TxtMetaDescription.FocusedBackColor = System.Drawing.Color.Azure
        Me.TxtMetaDescription.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtMetaDescription.ForeColor = System.Drawing.SystemColors.ControlText
        Me.TxtMetaDescription.Location = New System.Drawing.Point(3, 21)
        Me.TxtMetaDescription.MaxLength = 500
        Me.TxtMetaDescription.Name = "TxtMetaDescription"
        Me.TxtMetaDescription.ReadOnlyBackColor = System.Drawing.SystemColors.Info
        relMeta.FieldName = "Nombre"
        relMeta.RelatedControl = Nothing
        Me.TxtMetaDescription.RelatedFields.Add(relMeta)
        Me.TxtMetaDescription.RelatedForm = Nothing
        Me.TxtMetaDescription.RelatedTable = Nothing
        Me.TxtMetaDescription.Size = New System.Drawing.Size(1020, 20)
        Me.TxtMetaDescription.TabIndex = 1
        '
        'LblMetaDescription
        '
        Me.LblMetaDescription.AutoSize = True
        Me.LblMetaDescription.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LblMetaDescription.Location = New System.Drawing.Point(3, 0)
        Me.LblMetaDescription.Name = "LblMetaDescription"
        Me.LblMetaDescription.Size = New System.Drawing.Size(1020, 18)
        Me.LblMetaDescription.TabIndex = 0
        Me.LblMetaDescription.Text = "Meta-Descripción"
        '
        'HtmlCabecera
        '
        Me.HtmlCabecera.Dock = System.Windows.Forms.DockStyle.Fill
        Me.HtmlCabecera.HTMLValue = "<meta name=""GENERATOR"" content=""MSHTML 11.00.10240.16566"" />"
        Me.HtmlCabecera.Location = New System.Drawing.Point(3, 173)
        Me.HtmlCabecera.Name = "HtmlCabecera"
        Me.HtmlCabecera.Size = New System.Drawing.Size(1026, 136)
        Me.HtmlCabecera.TabIndex = 4
        '
        'HtmlDescripción
        '
        Me.HtmlDescripción.Dock = System.Windows.Forms.DockStyle.Fill
        Me.HtmlDescripción.HTMLValue = "<meta name=""GENERATOR"" content=""MSHTML 11.00.10240.16566"" />"
        Me.HtmlDescripción.Location = New System.Drawing.Point(3, 335)
        Me.HtmlDescripción.Name = "HtmlDescripción"
        Me.HtmlDescripción.Size = New System.Drawing.Size(1026, 137)
        Me.HtmlDescripción.TabIndex = 6
        '
        'LblCabecera
        '
        Me.LblCabecera.AutoSize = True
        Me.LblCabecera.BackColor = System.Drawing.Color.RoyalBlue
        Me.LblCabecera.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LblCabecera.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblCabecera.ForeColor = System.Drawing.Color.AliceBlue
        Me.LblCabecera.Location = New System.Drawing.Point(3, 150)
        Me.LblCabecera.Name = "LblCabecera"
        Me.LblCabecera.Size = New System.Drawing.Size(1026, 20)
        Me.LblCabecera.TabIndex = 3
        Me.LblCabecera.Text = "Cabecera"
        Me.LblCabecera.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LblDescripcion
        '
        Me.LblDescripcion.AutoSize = True
        Me.LblDescripcion.BackColor = System.Drawing.Color.RoyalBlue
        Me.LblDescripcion.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LblDescripcion.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblDescripcion.ForeColor = System.Drawing.Color.AliceBlue
        Me.LblDescripcion.Location = New System.Drawing.Point(3, 312)
        Me.LblDescripcion.Name = "LblDescripcion"
        Me.LblDescripcion.Size = New System.Drawing.Size(1026, 20)
        Me.LblDescripcion.TabIndex = 5
        Me.LblDescripcion.Text = "Descripción"
        Me.LblDescripcion.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'TlpRow03
        '
        Me.TlpRow03.ColumnCount = 8
        Me.TlpRow03.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 80.0!))
        Me.TlpRow03.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.TlpRow03.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 80.0!))
        Me.TlpRow03.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.TlpRow03.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 80.0!))
        Me.TlpRow03.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.TlpRow03.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 80.0!))
        Me.TlpRow03.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.TlpRow03.Controls.Add(Me.TxtFamilia, 0, 1)
        Me.TlpRow03.Controls.Add(Me.LblFamilia, 0, 0)
        Me.TlpRow03.Controls.Add(Me.LblNombreFamilia, 1, 0)
        Me.TlpRow03.Controls.Add(Me.LblSubFamilia, 2, 0)
        Me.TlpRow03.Controls.Add(Me.LblNombreSubFamilia, 3, 0)
        Me.TlpRow03.Controls.Add(Me.LblTipo, 4, 0)
        Me.TlpRow03.Controls.Add(Me.LblNombreTipo, 5, 0)
        Me.TlpRow03.Controls.Add(Me.LblMarca, 6, 0)
        Me.TlpRow03.Controls.Add(Me.LblNombreMarca, 7, 0)
        Me.TlpRow03.Controls.Add(Me.TxtNombreFamilia, 1, 1)
        Me.TlpRow03.Controls.Add(Me.TxtSubFamilia, 2, 1)
        Me.TlpRow03.Controls.Add(Me.TxtNombreSubFamilia, 3, 1)
        Me.TlpRow03.Controls.Add(Me.TxtTipo, 4, 1)
        Me.TlpRow03.Controls.Add(Me.TxtNombreTipo, 5, 1)
        Me.TlpRow03.Controls.Add(Me.TxtMarca, 6, 1)
        Me.TlpRow03.Controls.Add(Me.TxtNombreMarca, 7, 1)
        Me.TlpRow03.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TlpRow03.Location = New System.Drawing.Point(3, 103)
        Me.TlpRow03.Name = "TlpRow03"
        Me.TlpRow03.RowCount = 2
        Me.TlpRow03.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 18.0!))
        Me.TlpRow03.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TlpRow03.Size = New System.Drawing.Size(1026, 44)
        Me.TlpRow03.TabIndex = 2
        '
        'TxtFamilia
        '
        Me.TxtFamilia.AutoFill = True
        Me.TxtFamilia.BackColor = System.Drawing.SystemColors.Window
        Me.TxtFamilia.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.TxtFamilia.DataBaseField = ""
        Me.TxtFamilia.DataBaseValue = ""
        Me.TxtFamilia.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TxtFamilia.FillCharacter = Global.Microsoft.VisualBasic.ChrW(48)
        Me.TxtFamilia.FocusedBackColor = System.Drawing.Color.Azure
        Me.TxtFamilia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtFamilia.ForeColor = System.Drawing.SystemColors.ControlText
        Me.TxtFamilia.IsRequired = True
        Me.TxtFamilia.Location = New System.Drawing.Point(3, 21)
        Me.TxtFamilia.MaxLength = 6
        Me.TxtFamilia.Name = "TxtFamilia"
        Me.TxtFamilia.ReadOnly = True
        Me.TxtFamilia.ReadOnlyBackColor = System.Drawing.SystemColors.Info
        relFamilia.FieldName = "Nombre"
        relFamilia.RelatedControl = Me.TxtNombreFamilia
        Me.TxtFamilia.RelatedFields.Add(relFamilia)
        Me.TxtFamilia.RelatedForm = Nothing
        Me.TxtFamilia.RelatedTable = Me.TFamilias
        Me.TxtFamilia.Size = New System.Drawing.Size(74, 20)
        Me.TxtFamilia.TabIndex = 1
        Me.TxtFamilia.TabStop = False
        '
        'TFamilias
        '
        Me.TFamilias.MaxIdLenght = CType(6, Byte)
        Me.TFamilias.QuickMaxRegisters = CType(30, Short)
        Me.TFamilias.TableName = "Familias"
        '
        'LblFamilia
        '
        Me.LblFamilia.AutoSize = True
        Me.LblFamilia.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LblFamilia.Location = New System.Drawing.Point(3, 0)
        Me.LblFamilia.Name = "LblFamilia"
        Me.LblFamilia.Size = New System.Drawing.Size(74, 18)
        Me.LblFamilia.TabIndex = 0
        Me.LblFamilia.Text = "Familia"
        '
        'LblNombreFamilia
        '
        Me.LblNombreFamilia.AutoSize = True
        Me.LblNombreFamilia.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LblNombreFamilia.Location = New System.Drawing.Point(83, 0)
        Me.LblNombreFamilia.Name = "LblNombreFamilia"
        Me.LblNombreFamilia.Size = New System.Drawing.Size(170, 18)
        Me.LblNombreFamilia.TabIndex = 2
        Me.LblNombreFamilia.Text = "Descripción"
        '
        'LblSubFamilia
        '
        Me.LblSubFamilia.AutoSize = True
        Me.LblSubFamilia.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LblSubFamilia.Location = New System.Drawing.Point(259, 0)
        Me.LblSubFamilia.Name = "LblSubFamilia"
        Me.LblSubFamilia.Size = New System.Drawing.Size(74, 18)
        Me.LblSubFamilia.TabIndex = 4
        Me.LblSubFamilia.Text = "Sub-Familia"
        '
        'LblNombreSubFamilia
        '
        Me.LblNombreSubFamilia.AutoSize = True
        Me.LblNombreSubFamilia.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LblNombreSubFamilia.Location = New System.Drawing.Point(339, 0)
        Me.LblNombreSubFamilia.Name = "LblNombreSubFamilia"
        Me.LblNombreSubFamilia.Size = New System.Drawing.Size(170, 18)
        Me.LblNombreSubFamilia.TabIndex = 6
        Me.LblNombreSubFamilia.Text = "Descripción"
        '
        'LblTipo
        '
        Me.LblTipo.AutoSize = True
        Me.LblTipo.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LblTipo.Location = New System.Drawing.Point(515, 0)
        Me.LblTipo.Name = "LblTipo"
        Me.LblTipo.Size = New System.Drawing.Size(74, 18)
        Me.LblTipo.TabIndex = 8
        Me.LblTipo.Text = "Tipo"
        '
        'LblNombreTipo
        '
        Me.LblNombreTipo.AutoSize = True
        Me.LblNombreTipo.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LblNombreTipo.Location = New System.Drawing.Point(595, 0)
        Me.LblNombreTipo.Name = "LblNombreTipo"
        Me.LblNombreTipo.Size = New System.Drawing.Size(170, 18)
        Me.LblNombreTipo.TabIndex = 10
        Me.LblNombreTipo.Text = "Descripción"
        '
        'LblMarca
        '
        Me.LblMarca.AutoSize = True
        Me.LblMarca.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LblMarca.Location = New System.Drawing.Point(771, 0)
        Me.LblMarca.Name = "LblMarca"
        Me.LblMarca.Size = New System.Drawing.Size(74, 18)
        Me.LblMarca.TabIndex = 12
        Me.LblMarca.Text = "Marca"
        '
        'LblNombreMarca
        '
        Me.LblNombreMarca.AutoSize = True
        Me.LblNombreMarca.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LblNombreMarca.Location = New System.Drawing.Point(851, 0)
        Me.LblNombreMarca.Name = "LblNombreMarca"
        Me.LblNombreMarca.Size = New System.Drawing.Size(172, 18)
        Me.LblNombreMarca.TabIndex = 14
        Me.LblNombreMarca.Text = "Descripción"
        '
        'TxtSubFamilia
        '
        Me.TxtSubFamilia.AutoFill = True
        Me.TxtSubFamilia.BackColor = System.Drawing.SystemColors.Window
        Me.TxtSubFamilia.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.TxtSubFamilia.DataBaseField = ""
        Me.TxtSubFamilia.DataBaseValue = ""
        Me.TxtSubFamilia.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TxtSubFamilia.FillCharacter = Global.Microsoft.VisualBasic.ChrW(48)
        Me.TxtSubFamilia.FocusedBackColor = System.Drawing.Color.Azure
        Me.TxtSubFamilia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtSubFamilia.ForeColor = System.Drawing.SystemColors.ControlText
        Me.TxtSubFamilia.IsRequired = True
        Me.TxtSubFamilia.Location = New System.Drawing.Point(259, 21)
        Me.TxtSubFamilia.MaxLength = 6
        Me.TxtSubFamilia.Name = "TxtSubFamilia"
        Me.TxtSubFamilia.ReadOnly = True
        Me.TxtSubFamilia.ReadOnlyBackColor = System.Drawing.SystemColors.Info
        relSubFamilia.FieldName = "Nombre"
        relSubFamilia.RelatedControl = Me.TxtNombreSubFamilia
        Me.TxtSubFamilia.RelatedFields.Add(relSubFamilia)
        Me.TxtSubFamilia.RelatedForm = Nothing
        Me.TxtSubFamilia.RelatedTable = Me.TSubFamilias
        Me.TxtSubFamilia.Size = New System.Drawing.Size(74, 20)
        Me.TxtSubFamilia.TabIndex = 5
        Me.TxtSubFamilia.TabStop = False
        '
        'TSubFamilias
        '
        Me.TSubFamilias.MaxIdLenght = CType(6, Byte)
        Me.TSubFamilias.QuickMaxRegisters = CType(30, Short)
        Me.TSubFamilias.TableName = "SubFamilias"
        '
        'TxtTipo
        '
        Me.TxtTipo.AutoFill = True
        Me.TxtTipo.BackColor = System.Drawing.SystemColors.Window
        Me.TxtTipo.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.TxtTipo.DataBaseField = ""
        Me.TxtTipo.DataBaseValue = ""
        Me.TxtTipo.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TxtTipo.FillCharacter = Global.Microsoft.VisualBasic.ChrW(48)
        Me.TxtTipo.FocusedBackColor = System.Drawing.Color.Azure
        Me.TxtTipo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtTipo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.TxtTipo.IsRequired = True
        Me.TxtTipo.Location = New System.Drawing.Point(515, 21)
        Me.TxtTipo.MaxLength = 6
        Me.TxtTipo.Name = "TxtTipo"
        Me.TxtTipo.ReadOnly = True
        Me.TxtTipo.ReadOnlyBackColor = System.Drawing.SystemColors.Info
        relTipo.FieldName = "Nombre"
        relTipo.RelatedControl = Me.TxtNombreTipo
        Me.TxtTipo.RelatedFields.Add(relTipo)
        Me.TxtTipo.RelatedForm = Nothing
        Me.TxtTipo.RelatedTable = Me.TTiposArticulo
        Me.TxtTipo.Size = New System.Drawing.Size(74, 20)
        Me.TxtTipo.TabIndex = 9
        Me.TxtTipo.TabStop = False
        '
        'TTiposArticulo
        '
        Me.TTiposArticulo.MaxIdLenght = CType(6, Byte)
        Me.TTiposArticulo.QuickMaxRegisters = CType(30, Short)
        Me.TTiposArticulo.TableName = "TiposArticulo"
        '
        'TxtMarca
        '
        Me.TxtMarca.AutoFill = True
        Me.TxtMarca.BackColor = System.Drawing.SystemColors.Window
        Me.TxtMarca.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.TxtMarca.DataBaseField = ""
        Me.TxtMarca.DataBaseValue = ""
        Me.TxtMarca.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TxtMarca.FillCharacter = Global.Microsoft.VisualBasic.ChrW(48)
        Me.TxtMarca.FocusedBackColor = System.Drawing.Color.Azure
        Me.TxtMarca.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtMarca.ForeColor = System.Drawing.SystemColors.ControlText
        Me.TxtMarca.IsRequired = True
        Me.TxtMarca.Location = New System.Drawing.Point(771, 21)
        Me.TxtMarca.MaxLength = 6
        Me.TxtMarca.Name = "TxtMarca"
        Me.TxtMarca.ReadOnly = True
        Me.TxtMarca.ReadOnlyBackColor = System.Drawing.SystemColors.Info
        relMarca.FieldName = "Nombre"
        relMarca.RelatedControl = Me.TxtNombreMarca
        Me.TxtMarca.RelatedFields.Add(relMarca)
        Me.TxtMarca.RelatedForm = Nothing
        Me.TxtMarca.RelatedTable = Me.TMarcas
        Me.TxtMarca.Size = New System.Drawing.Size(74, 20)
        Me.TxtMarca.TabIndex = 13
        Me.TxtMarca.TabStop = False
        '
        'TMarcas
        '
        Me.TMarcas.MaxIdLenght = CType(6, Byte)
        Me.TMarcas.QuickMaxRegisters = CType(30, Short)
        Me.TMarcas.TableName = "Marcas"
        '
        'TArticulosWeb
        '
        Me.TArticulosWeb.FixedLenght = False
        Me.TArticulosWeb.MaxIdLenght = CType(15, Byte)
        Me.TArticulosWeb.NoActualizar = False
        Me.TArticulosWeb.TableName = "WEB_ART"
        '
        'TArticulos
        '
        Me.TArticulos.FixedLenght = False
        Me.TArticulos.MaxIdLenght = CType(0, Byte)
        Me.TArticulos.QuickMaxRegisters = CType(30, Short)
        Me.TArticulos.TableName = "Articulos"
        '
        'SecondaryStrip
        '
        Me.SecondaryStrip.ImageScalingSize = New System.Drawing.Size(32, 32)
        Me.SecondaryStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripSeparator1, Me.TsBuscaArticulo, Me.TsEditArticulo, Me.TsSincronizar})
        Me.SecondaryStrip.Location = New System.Drawing.Point(0, 31)
        Me.SecondaryStrip.Name = "SecondaryStrip"
        Me.SecondaryStrip.Size = New System.Drawing.Size(1032, 39)
        Me.SecondaryStrip.TabIndex = 2
        Me.SecondaryStrip.Text = "ToolStrip1"
        Me.SecondaryStrip.Visible = False
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 39)
        '
        'TsBuscaArticulo
        '
        Me.TsBuscaArticulo.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.TsBuscaArticulo.Image = CType(resources.GetObject("TsBuscaArticulo.Image"), System.Drawing.Image)
        Me.TsBuscaArticulo.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TsBuscaArticulo.Name = "TsBuscaArticulo"
        Me.TsBuscaArticulo.Size = New System.Drawing.Size(36, 36)
        Me.TsBuscaArticulo.Text = "Buscar Artículo"
        '
        'TsEditArticulo
        '
        Me.TsEditArticulo.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.TsEditArticulo.Image = CType(resources.GetObject("TsEditArticulo.Image"), System.Drawing.Image)
        Me.TsEditArticulo.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TsEditArticulo.Name = "TsEditArticulo"
        Me.TsEditArticulo.Size = New System.Drawing.Size(36, 36)
        Me.TsEditArticulo.Text = "Buscar Artículo"
        Me.TsEditArticulo.ToolTipText = "Buscar Artículo (F8)"
        '
        'TsSincronizar
        '
        Me.TsSincronizar.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.TsSincronizar.Image = CType(resources.GetObject("TsSincronizar.Image"), System.Drawing.Image)
        Me.TsSincronizar.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TsSincronizar.Name = "TsSincronizar"
        Me.TsSincronizar.Size = New System.Drawing.Size(36, 36)
        Me.TsSincronizar.Text = "Sincronización WEB"
        Me.TsSincronizar.ToolTipText = "Sincroniza TODOS los artículos con la web (CTRL + F10)"
        '
        'FrmWebArt
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1032, 506)
        Me.Controls.Add(Me.SecondaryStrip)
        Me.Controls.Add(Me.MainLayout)
        Me.DB = Me.TArticulosWeb
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.IDTextBox = Me.TxtCodigo
        Me.Name = "FrmWebArt"
        Me.Text = "Web Link"
        Me.Controls.SetChildIndex(Me.MainLayout, 0)
        Me.Controls.SetChildIndex(Me.SecondaryStrip, 0)
        CType(Me.ErrorProvider, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.WarningProvider, System.ComponentModel.ISupportInitialize).EndInit()
        Me.MainLayout.ResumeLayout(False)
        Me.MainLayout.PerformLayout()
        Me.TlpRow01.ResumeLayout(False)
        Me.TlpRow01.PerformLayout()
        CType(Me.TxtPosicion, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TlpRow02.ResumeLayout(False)
        Me.TlpRow02.PerformLayout()
        Me.TlpRow03.ResumeLayout(False)
        Me.TlpRow03.PerformLayout()
        Me.SecondaryStrip.ResumeLayout(False)
        Me.SecondaryStrip.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents MainLayout As TableLayoutPanel
    Friend WithEvents TlpRow01 As TableLayoutPanel
    Friend WithEvents HtmlCabecera As WinFormHtmlEditor.HtmlEditor
    Friend WithEvents LblCodigo As Mabo.WinForms.Label
    Friend WithEvents LblNombre As Mabo.WinForms.Label
    Friend WithEvents LblNombreWeb As Mabo.WinForms.Label
    Friend WithEvents LblLink As Mabo.WinForms.Label
    Friend WithEvents TxtNombre As MGS.Windows.BaseControls.TextBox
    Friend WithEvents TxtNombreWeb As MGS.Windows.BaseControls.TextBox
    Friend WithEvents TxtLink As MGS.Windows.BaseControls.TextBox
    Friend WithEvents TArticulosWeb As Articulos
    Friend WithEvents TArticulos As MGS.Data.Maestros.Articulos.Articulos
    Friend WithEvents HtmlDescripción As WinFormHtmlEditor.HtmlEditor
    Public WithEvents LblCabecera As Mabo.WinForms.Label
    Friend WithEvents LblDescripcion As Mabo.WinForms.Label
    Friend WithEvents SecondaryStrip As ToolStrip
    Friend WithEvents ToolStripSeparator1 As ToolStripSeparator
    Friend WithEvents TsBuscaArticulo As ToolStripButton
    Friend WithEvents TsSincronizar As ToolStripButton
    Friend WithEvents ChkNoActualizar As Mabo.WinForms.CheckBox
    Friend WithEvents LblPosicion As Mabo.WinForms.Label
    Friend WithEvents TxtPosicion As Mabo.WinForms.NumericUpdown
    Friend WithEvents LblMetaDescription As Mabo.WinForms.Label
    Friend WithEvents TxtMetaDescription As MGS.Windows.BaseControls.TextBox
    Friend WithEvents TlpRow02 As TableLayoutPanel
    Friend WithEvents TlpRow03 As TableLayoutPanel
    Friend WithEvents TxtFamilia As MGS.Windows.BaseControls.TextBox
    Friend WithEvents LblFamilia As System.Windows.Forms.Label
    Friend WithEvents LblNombreFamilia As System.Windows.Forms.Label
    Friend WithEvents LblSubFamilia As System.Windows.Forms.Label
    Friend WithEvents LblNombreSubFamilia As System.Windows.Forms.Label
    Friend WithEvents LblTipo As System.Windows.Forms.Label
    Friend WithEvents LblNombreTipo As System.Windows.Forms.Label
    Friend WithEvents LblMarca As System.Windows.Forms.Label
    Friend WithEvents LblNombreMarca As System.Windows.Forms.Label
    Friend WithEvents TxtNombreFamilia As MGS.Windows.BaseControls.TextBox
    Friend WithEvents TxtSubFamilia As MGS.Windows.BaseControls.TextBox
    Friend WithEvents TxtNombreSubFamilia As MGS.Windows.BaseControls.TextBox
    Friend WithEvents TxtTipo As MGS.Windows.BaseControls.TextBox
    Friend WithEvents TxtNombreTipo As MGS.Windows.BaseControls.TextBox
    Friend WithEvents TxtMarca As MGS.Windows.BaseControls.TextBox
    Friend WithEvents TxtNombreMarca As MGS.Windows.BaseControls.TextBox
    Friend WithEvents TFamilias As MGS.Data.Maestros.Articulos.Familias
    Friend WithEvents TSubFamilias As MGS.Data.Maestros.Articulos.SubFamilias
    Friend WithEvents TTiposArticulo As MGS.Data.Maestros.Articulos.TiposArticulo
    Friend WithEvents TMarcas As MGS.Data.Maestros.Articulos.Marcas
    Friend WithEvents TsEditArticulo As ToolStripButton
    Friend WithEvents TxtCodigo As MGS.Windows.BaseControls.IDTextBox
End Class
