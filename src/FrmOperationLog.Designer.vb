<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmOperationLog
    Inherits System.Windows.Forms.Form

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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmOperationLog))
        Me.LstLog = New Mabo.WinForms.ListView()
        Me.ClType = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ClDate = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ClFunction = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ClDescription = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.MyImageList = New System.Windows.Forms.ImageList(Me.components)
        Me.CmdClose = CType(New System.Windows.Forms.Button(), System.Windows.Forms.Button)
        Me.CmdExport = CType(New System.Windows.Forms.Button(), System.Windows.Forms.Button)
        Me.SuspendLayout()
        '
        'LstLog
        '
        Me.LstLog.AllowRemove = False
        Me.LstLog.AllowSort = False
        Me.LstLog.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LstLog.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ClType, Me.ClDate, Me.ClFunction, Me.ClDescription})
        Me.LstLog.FullRowSelect = True
        Me.LstLog.HideSelection = False
        Me.LstLog.Location = New System.Drawing.Point(12, 12)
        Me.LstLog.Name = "LstLog"
        Me.LstLog.Size = New System.Drawing.Size(978, 501)
        Me.LstLog.SmallImageList = Me.MyImageList
        Me.LstLog.TabIndex = 0
        Me.LstLog.UseCompatibleStateImageBehavior = False
        Me.LstLog.View = System.Windows.Forms.View.Details
        Me.LstLog.VirtualMode = True
        '
        'ClType
        '
        Me.LstLog.SetHeaderToolTip(Me.ClType, "")
        Me.LstLog.SetSortDataType(Me.ClType, "String")
        Me.ClType.Text = "Tipo"
        Me.ClType.Width = 107
        '
        'ClDate
        '
        Me.LstLog.SetHeaderToolTip(Me.ClDate, "")
        Me.LstLog.SetSortDataType(Me.ClDate, "DateTime")
        Me.ClDate.Text = "Fecha y hora"
        Me.ClDate.Width = 117
        '
        'ClFunction
        '
        Me.LstLog.SetHeaderToolTip(Me.ClFunction, "")
        Me.LstLog.SetSortDataType(Me.ClFunction, "String")
        Me.ClFunction.Text = "Función"
        Me.ClFunction.Width = 118
        '
        'ClDescription
        '
        Me.LstLog.SetHeaderToolTip(Me.ClDescription, "")
        Me.LstLog.SetSortDataType(Me.ClDescription, "String")
        Me.ClDescription.Text = "Descripción"
        Me.ClDescription.Width = 387
        '
        'MyImageList
        '
        Me.MyImageList.ImageStream = CType(resources.GetObject("MyImageList.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.MyImageList.TransparentColor = System.Drawing.Color.Transparent
        Me.MyImageList.Images.SetKeyName(0, "icons8-información-16.png")
        Me.MyImageList.Images.SetKeyName(1, "icons8-emoji-de-advertencia-16.png")
        Me.MyImageList.Images.SetKeyName(2, "icons8-error-16.png")
        Me.MyImageList.Images.SetKeyName(3, "icons8-explosión-16.png")
        '
        'CmdClose
        '
        Me.CmdClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CmdClose.Location = New System.Drawing.Point(915, 519)
        Me.CmdClose.Name = "CmdClose"
        Me.CmdClose.Size = New System.Drawing.Size(75, 23)
        Me.CmdClose.TabIndex = 1
        Me.CmdClose.Text = "Salir"
        Me.CmdClose.UseVisualStyleBackColor = True
        '
        'CmdExport
        '
        Me.CmdExport.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.CmdExport.Location = New System.Drawing.Point(12, 519)
        Me.CmdExport.Name = "CmdExport"
        Me.CmdExport.Size = New System.Drawing.Size(75, 23)
        Me.CmdExport.TabIndex = 1
        Me.CmdExport.Text = "Exportar"
        Me.CmdExport.UseVisualStyleBackColor = True
        '
        'FrmOperationLog
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1002, 554)
        Me.Controls.Add(Me.CmdExport)
        Me.Controls.Add(Me.CmdClose)
        Me.Controls.Add(Me.LstLog)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimumSize = New System.Drawing.Size(800, 400)
        Me.Name = "FrmOperationLog"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Log de la operación"
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents LstLog As Mabo.WinForms.ListView
    Friend WithEvents ClType As ColumnHeader
    Friend WithEvents ClDate As ColumnHeader
    Friend WithEvents ClFunction As ColumnHeader
    Friend WithEvents ClDescription As ColumnHeader
    Friend WithEvents CmdClose As Button
    Friend WithEvents MyImageList As ImageList
    Friend WithEvents CmdExport As Button
End Class
