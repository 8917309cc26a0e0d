<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmFamilias
    Inherits MGS.Windows.Components.BaseWindow

    'Form reemplaza a Dispose para limpiar la lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    'NOTA: el Diseñador de Windows Forms necesita el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.TFamilias = New Milevel.WebLink.Familias()
        Me.LblCodigo = New Mabo.WinForms.Label()
        Me.LblNombre = New Mabo.WinForms.Label()
        Me.IdTxt = New Mabo.WinForms.IDTextBox()
        Me.TxtNombre = New Mabo.WinForms.TextBox()
        CType(Me.ErrorProvider, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'TFamilias
        '
        Me.TFamilias.MaxIdLenght = CType(6, Byte)
        Me.TFamilias.TableName = "WEB_FAM"
        '
        'LblCodigo
        '
        Me.LblCodigo.AutoSize = True
        Me.LblCodigo.Location = New System.Drawing.Point(12, 46)
        Me.LblCodigo.Margin = New System.Windows.Forms.Padding(3, 3, 3, 0)
        Me.LblCodigo.Name = "LblCodigo"
        Me.LblCodigo.Size = New System.Drawing.Size(40, 13)
        Me.LblCodigo.TabIndex = 0
        Me.LblCodigo.Text = "Código"
        '
        'LblNombre
        '
        Me.LblNombre.AutoSize = True
        Me.LblNombre.Location = New System.Drawing.Point(106, 46)
        Me.LblNombre.Margin = New System.Windows.Forms.Padding(3, 3, 3, 0)
        Me.LblNombre.Name = "LblNombre"
        Me.LblNombre.Size = New System.Drawing.Size(44, 13)
        Me.LblNombre.TabIndex = 2
        Me.LblNombre.Text = "Nombre"
        '
        'IdTxt
        '
        Me.IdTxt.AcceptsReturn = False
        Me.IdTxt.AcceptsTab = False
        Me.IdTxt.AutoCompleteCustomSource = False
        Me.IdTxt.AutoCompleteMode = False
        Me.IdTxt.AutoCompleteSource = False
        Me.IdTxt.BackColor = System.Drawing.SystemColors.Window
        Me.IdTxt.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.IdTxt.FillCharacter = Global.Microsoft.VisualBasic.ChrW(48)
        Me.IdTxt.FocusedBackColor = System.Drawing.Color.Azure
        Me.IdTxt.Lines = False
        Me.IdTxt.Location = New System.Drawing.Point(12, 62)
        Me.IdTxt.MaxLength = 6
        Me.IdTxt.Name = "IdTxt"
        Me.IdTxt.ReadOnlyBackColor = System.Drawing.SystemColors.Info
        Me.IdTxt.ScrollBars = False
        Me.IdTxt.Size = New System.Drawing.Size(89, 20)
        Me.IdTxt.TabIndex = 1
        '
        'TxtNombre
        '
        Me.TxtNombre.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TxtNombre.BackColor = System.Drawing.SystemColors.Window
        Me.TxtNombre.DataBaseField = "Nombre"
        Me.TxtNombre.DataBaseValue = ""
        Me.TxtNombre.FillCharacter = Global.Microsoft.VisualBasic.ChrW(48)
        Me.TxtNombre.FocusedBackColor = System.Drawing.Color.Azure
        Me.TxtNombre.IsRequired = True
        Me.TxtNombre.Location = New System.Drawing.Point(107, 62)
        Me.TxtNombre.MaxLength = 40
        Me.TxtNombre.Name = "TxtNombre"
        Me.TxtNombre.ReadOnlyBackColor = System.Drawing.SystemColors.Info
        Me.TxtNombre.RelatedForm = Nothing
        Me.TxtNombre.RelatedTable = Nothing
        Me.TxtNombre.Size = New System.Drawing.Size(367, 20)
        Me.TxtNombre.TabIndex = 3
        '
        'FrmFamilias
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.ClientSize = New System.Drawing.Size(486, 87)
        Me.Controls.Add(Me.LblCodigo)
        Me.Controls.Add(Me.LblNombre)
        Me.Controls.Add(Me.IdTxt)
        Me.Controls.Add(Me.TxtNombre)
        Me.DB = Me.TFamilias
        Me.IDTextBox = Me.IdTxt
        Me.MinimumSize = New System.Drawing.Size(500, 125)
        Me.Name = "FrmFamilias"
        Me.Text = "Familias Web"
        Me.Controls.SetChildIndex(Me.TxtNombre, 0)
        Me.Controls.SetChildIndex(Me.IdTxt, 0)
        Me.Controls.SetChildIndex(Me.LblNombre, 0)
        Me.Controls.SetChildIndex(Me.LblCodigo, 0)
        CType(Me.ErrorProvider, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TFamilias As Familias
    Friend WithEvents LblCodigo As Mabo.WinForms.Label
    Friend WithEvents LblNombre As Mabo.WinForms.Label
    Friend WithEvents IdTxt As Mabo.WinForms.IDTextBox
    Friend WithEvents TxtNombre As Mabo.WinForms.TextBox

End Class
