<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ColorMenu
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ColorMenu))
        Me.ToolColores = New System.Windows.Forms.ToolStrip()
        Me.TsBlanco = New System.Windows.Forms.ToolStripButton()
        Me.TsNegro = New System.Windows.Forms.ToolStripButton()
        Me.TsGrisOscuro = New System.Windows.Forms.ToolStripButton()
        Me.TsGrisClaro = New System.Windows.Forms.ToolStripButton()
        Me.TsLavanda = New System.Windows.Forms.ToolStripButton()
        Me.TsAmarilloClaro = New System.Windows.Forms.ToolStripButton()
        Me.TsOcre = New System.Windows.Forms.ToolStripButton()
        Me.TsRojo = New System.Windows.Forms.ToolStripButton()
        Me.TsVerde = New System.Windows.Forms.ToolStripButton()
        Me.TsAzul = New System.Windows.Forms.ToolStripButton()
        Me.TsAzulMarino = New System.Windows.Forms.ToolStripButton()
        Me.TsAmarillo = New System.Windows.Forms.ToolStripButton()
        Me.TsDorado = New System.Windows.Forms.ToolStripButton()
        Me.TsMarron = New System.Windows.Forms.ToolStripButton()
        Me.TsNaranja = New System.Windows.Forms.ToolStripButton()
        Me.TsLima = New System.Windows.Forms.ToolStripButton()
        Me.TsRosa = New System.Windows.Forms.ToolStripButton()
        Me.TsVioleta = New System.Windows.Forms.ToolStripButton()
        Me.TsTurquesa = New System.Windows.Forms.ToolStripButton()
        Me.TsAzulGris = New System.Windows.Forms.ToolStripButton()
        Me.TsVerdeMilitar = New System.Windows.Forms.ToolStripButton()
        Me.ToolMenu = New System.Windows.Forms.ToolStrip()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.TsPersonalizado = New System.Windows.Forms.ToolStripButton()
        Me.ToolColores.SuspendLayout()
        Me.ToolMenu.SuspendLayout()
        Me.SuspendLayout()
        '
        'ToolColores
        '
        Me.ToolColores.BackColor = System.Drawing.SystemColors.Control
        Me.ToolColores.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolColores.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TsBlanco, Me.TsNegro, Me.TsGrisOscuro, Me.TsGrisClaro, Me.TsLavanda, Me.TsAmarilloClaro, Me.TsOcre, Me.TsRojo, Me.TsVerde, Me.TsAzul, Me.TsAzulMarino, Me.TsAmarillo, Me.TsDorado, Me.TsMarron, Me.TsNaranja, Me.TsLima, Me.TsRosa, Me.TsVioleta, Me.TsTurquesa, Me.TsAzulGris, Me.TsVerdeMilitar})
        Me.ToolColores.LayoutStyle = System.Windows.Forms.ToolStripLayoutStyle.Flow
        Me.ToolColores.Location = New System.Drawing.Point(0, 0)
        Me.ToolColores.Name = "ToolColores"
        Me.ToolColores.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        Me.ToolColores.Size = New System.Drawing.Size(162, 69)
        Me.ToolColores.TabIndex = 0
        Me.ToolColores.Text = "ToolStrip1"
        '
        'TsBlanco
        '
        Me.TsBlanco.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.TsBlanco.Image = CType(resources.GetObject("TsBlanco.Image"), System.Drawing.Image)
        Me.TsBlanco.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TsBlanco.Name = "TsBlanco"
        Me.TsBlanco.Size = New System.Drawing.Size(23, 20)
        Me.TsBlanco.Text = "Blanco"
        '
        'TsNegro
        '
        Me.TsNegro.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.TsNegro.Image = CType(resources.GetObject("TsNegro.Image"), System.Drawing.Image)
        Me.TsNegro.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TsNegro.Name = "TsNegro"
        Me.TsNegro.Size = New System.Drawing.Size(23, 20)
        Me.TsNegro.Text = "Negro"
        '
        'TsGrisOscuro
        '
        Me.TsGrisOscuro.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.TsGrisOscuro.Image = CType(resources.GetObject("TsGrisOscuro.Image"), System.Drawing.Image)
        Me.TsGrisOscuro.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TsGrisOscuro.Name = "TsGrisOscuro"
        Me.TsGrisOscuro.Size = New System.Drawing.Size(23, 20)
        Me.TsGrisOscuro.Text = "Gris Oscuro"
        '
        'TsGrisClaro
        '
        Me.TsGrisClaro.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.TsGrisClaro.Image = CType(resources.GetObject("TsGrisClaro.Image"), System.Drawing.Image)
        Me.TsGrisClaro.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TsGrisClaro.Name = "TsGrisClaro"
        Me.TsGrisClaro.Size = New System.Drawing.Size(23, 20)
        Me.TsGrisClaro.Text = "Gris Claro"
        '
        'TsLavanda
        '
        Me.TsLavanda.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.TsLavanda.Image = CType(resources.GetObject("TsLavanda.Image"), System.Drawing.Image)
        Me.TsLavanda.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TsLavanda.Name = "TsLavanda"
        Me.TsLavanda.Size = New System.Drawing.Size(23, 20)
        Me.TsLavanda.Text = "Lavanda"
        '
        'TsAmarilloClaro
        '
        Me.TsAmarilloClaro.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.TsAmarilloClaro.Image = CType(resources.GetObject("TsAmarilloClaro.Image"), System.Drawing.Image)
        Me.TsAmarilloClaro.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TsAmarilloClaro.Name = "TsAmarilloClaro"
        Me.TsAmarilloClaro.Size = New System.Drawing.Size(23, 20)
        Me.TsAmarilloClaro.Text = "Amarillo Claro"
        '
        'TsOcre
        '
        Me.TsOcre.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.TsOcre.Image = CType(resources.GetObject("TsOcre.Image"), System.Drawing.Image)
        Me.TsOcre.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TsOcre.Name = "TsOcre"
        Me.TsOcre.Size = New System.Drawing.Size(23, 20)
        Me.TsOcre.Text = "Rojo Oscuro"
        '
        'TsRojo
        '
        Me.TsRojo.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.TsRojo.Image = CType(resources.GetObject("TsRojo.Image"), System.Drawing.Image)
        Me.TsRojo.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TsRojo.Name = "TsRojo"
        Me.TsRojo.Size = New System.Drawing.Size(23, 20)
        Me.TsRojo.Text = "Rojo"
        '
        'TsVerde
        '
        Me.TsVerde.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.TsVerde.Image = CType(resources.GetObject("TsVerde.Image"), System.Drawing.Image)
        Me.TsVerde.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TsVerde.Name = "TsVerde"
        Me.TsVerde.Size = New System.Drawing.Size(23, 20)
        Me.TsVerde.Text = "Verde"
        '
        'TsAzul
        '
        Me.TsAzul.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.TsAzul.Image = CType(resources.GetObject("TsAzul.Image"), System.Drawing.Image)
        Me.TsAzul.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TsAzul.Name = "TsAzul"
        Me.TsAzul.Size = New System.Drawing.Size(23, 20)
        Me.TsAzul.Text = "Azul"
        '
        'TsAzulMarino
        '
        Me.TsAzulMarino.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.TsAzulMarino.Image = CType(resources.GetObject("TsAzulMarino.Image"), System.Drawing.Image)
        Me.TsAzulMarino.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TsAzulMarino.Name = "TsAzulMarino"
        Me.TsAzulMarino.Size = New System.Drawing.Size(23, 20)
        Me.TsAzulMarino.Text = "Azul Marino"
        '
        'TsAmarillo
        '
        Me.TsAmarillo.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.TsAmarillo.Image = CType(resources.GetObject("TsAmarillo.Image"), System.Drawing.Image)
        Me.TsAmarillo.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TsAmarillo.Name = "TsAmarillo"
        Me.TsAmarillo.Size = New System.Drawing.Size(23, 20)
        Me.TsAmarillo.Text = "Amarillo"
        '
        'TsDorado
        '
        Me.TsDorado.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.TsDorado.Image = CType(resources.GetObject("TsDorado.Image"), System.Drawing.Image)
        Me.TsDorado.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TsDorado.Name = "TsDorado"
        Me.TsDorado.Size = New System.Drawing.Size(23, 20)
        Me.TsDorado.Text = "Dorado"
        '
        'TsMarron
        '
        Me.TsMarron.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.TsMarron.Image = CType(resources.GetObject("TsMarron.Image"), System.Drawing.Image)
        Me.TsMarron.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TsMarron.Name = "TsMarron"
        Me.TsMarron.Size = New System.Drawing.Size(23, 20)
        Me.TsMarron.Text = "Marrón"
        '
        'TsNaranja
        '
        Me.TsNaranja.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.TsNaranja.Image = CType(resources.GetObject("TsNaranja.Image"), System.Drawing.Image)
        Me.TsNaranja.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TsNaranja.Name = "TsNaranja"
        Me.TsNaranja.Size = New System.Drawing.Size(23, 20)
        Me.TsNaranja.Text = "Naranja"
        '
        'TsLima
        '
        Me.TsLima.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.TsLima.Image = CType(resources.GetObject("TsLima.Image"), System.Drawing.Image)
        Me.TsLima.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TsLima.Name = "TsLima"
        Me.TsLima.Size = New System.Drawing.Size(23, 20)
        Me.TsLima.Text = "Lima"
        '
        'TsRosa
        '
        Me.TsRosa.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.TsRosa.Image = CType(resources.GetObject("TsRosa.Image"), System.Drawing.Image)
        Me.TsRosa.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TsRosa.Name = "TsRosa"
        Me.TsRosa.Size = New System.Drawing.Size(23, 20)
        Me.TsRosa.Text = "Rosa"
        '
        'TsVioleta
        '
        Me.TsVioleta.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.TsVioleta.Image = CType(resources.GetObject("TsVioleta.Image"), System.Drawing.Image)
        Me.TsVioleta.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TsVioleta.Name = "TsVioleta"
        Me.TsVioleta.Size = New System.Drawing.Size(23, 20)
        Me.TsVioleta.Text = "Violeta"
        '
        'TsTurquesa
        '
        Me.TsTurquesa.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.TsTurquesa.Image = CType(resources.GetObject("TsTurquesa.Image"), System.Drawing.Image)
        Me.TsTurquesa.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TsTurquesa.Name = "TsTurquesa"
        Me.TsTurquesa.Size = New System.Drawing.Size(23, 20)
        Me.TsTurquesa.Text = "Azul Cielo"
        '
        'TsAzulGris
        '
        Me.TsAzulGris.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.TsAzulGris.Image = CType(resources.GetObject("TsAzulGris.Image"), System.Drawing.Image)
        Me.TsAzulGris.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TsAzulGris.Name = "TsAzulGris"
        Me.TsAzulGris.Size = New System.Drawing.Size(23, 20)
        Me.TsAzulGris.Text = "Azul Grisáceo"
        '
        'TsVerdeMilitar
        '
        Me.TsVerdeMilitar.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.TsVerdeMilitar.Image = CType(resources.GetObject("TsVerdeMilitar.Image"), System.Drawing.Image)
        Me.TsVerdeMilitar.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TsVerdeMilitar.Name = "TsVerdeMilitar"
        Me.TsVerdeMilitar.Size = New System.Drawing.Size(23, 20)
        Me.TsVerdeMilitar.Text = "Verde Militar"
        '
        'ToolMenu
        '
        Me.ToolMenu.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolMenu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripSeparator1, Me.TsPersonalizado})
        Me.ToolMenu.LayoutStyle = System.Windows.Forms.ToolStripLayoutStyle.VerticalStackWithOverflow
        Me.ToolMenu.Location = New System.Drawing.Point(0, 69)
        Me.ToolMenu.Name = "ToolMenu"
        Me.ToolMenu.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        Me.ToolMenu.Size = New System.Drawing.Size(162, 49)
        Me.ToolMenu.TabIndex = 1
        Me.ToolMenu.Text = "ToolStrip2"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(160, 6)
        '
        'TsPersonalizado
        '
        Me.TsPersonalizado.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.TsPersonalizado.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TsPersonalizado.Name = "TsPersonalizado"
        Me.TsPersonalizado.Size = New System.Drawing.Size(160, 19)
        Me.TsPersonalizado.Text = "Color Personalizado"
        '
        'ColorMenu
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.ToolMenu)
        Me.Controls.Add(Me.ToolColores)
        Me.MaximumSize = New System.Drawing.Size(162, 98)
        Me.MinimumSize = New System.Drawing.Size(162, 98)
        Me.Name = "ColorMenu"
        Me.Size = New System.Drawing.Size(162, 98)
        Me.ToolColores.ResumeLayout(False)
        Me.ToolColores.PerformLayout()
        Me.ToolMenu.ResumeLayout(False)
        Me.ToolMenu.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ToolColores As System.Windows.Forms.ToolStrip
    Friend WithEvents TsNaranja As System.Windows.Forms.ToolStripButton
    Friend WithEvents TsNegro As System.Windows.Forms.ToolStripButton
    Friend WithEvents TsGrisOscuro As System.Windows.Forms.ToolStripButton
    Friend WithEvents TsOcre As System.Windows.Forms.ToolStripButton
    Friend WithEvents TsRojo As System.Windows.Forms.ToolStripButton
    Friend WithEvents TsAmarillo As System.Windows.Forms.ToolStripButton
    Friend WithEvents TsVerde As System.Windows.Forms.ToolStripButton
    Friend WithEvents TsAzul As System.Windows.Forms.ToolStripButton
    Friend WithEvents TsAzulMarino As System.Windows.Forms.ToolStripButton
    Friend WithEvents TsVioleta As System.Windows.Forms.ToolStripButton
    Friend WithEvents TsBlanco As System.Windows.Forms.ToolStripButton
    Friend WithEvents TsGrisClaro As System.Windows.Forms.ToolStripButton
    Friend WithEvents TsMarron As System.Windows.Forms.ToolStripButton
    Friend WithEvents TsRosa As System.Windows.Forms.ToolStripButton
    Friend WithEvents TsDorado As System.Windows.Forms.ToolStripButton
    Friend WithEvents TsAmarilloClaro As System.Windows.Forms.ToolStripButton
    Friend WithEvents TsLima As System.Windows.Forms.ToolStripButton
    Friend WithEvents TsTurquesa As System.Windows.Forms.ToolStripButton
    Friend WithEvents TsLavanda As System.Windows.Forms.ToolStripButton
    Friend WithEvents TsAzulGris As System.Windows.Forms.ToolStripButton
    Friend WithEvents TsVerdeMilitar As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolMenu As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents TsPersonalizado As System.Windows.Forms.ToolStripButton

End Class
