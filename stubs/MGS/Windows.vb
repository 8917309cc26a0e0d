' Stand-in for the host ERP framework (MGS / Mabo): the record form, the main window with its menus
' and tabs, and the host's article and ticket forms.
Imports System.ComponentModel
Imports System.Data.SqlClient
Imports Mabo.Data
Imports Mabo.WinForms
Imports MGS.Data.GlobalCompoments

Namespace MGS.Windows.Components

    ''' <summary>
    ''' The record form: MainStrip saves, clears, deletes and searches the record of DB whose code is
    ''' in IDTextBox. Controls with a DataBaseField are filled from, and copied into, that field.
    ''' </summary>
    Public Class BaseWindow
        Inherits Form

        Public ReadOnly MainStrip As New ToolStrip With {.Name = "MainStrip", .ImageScalingSize = New Size(32, 32)}
        Public ReadOnly ErrorProvider As New ErrorProvider
        Public ReadOnly WarningProvider As New ErrorProvider
        Public Property DB As MGS.Data.Common.DataTable
        Private _IDTextBox As Mabo.WinForms.IDTextBox
        ''' <summary>The code of the record shown, so validating it again does not read it again.</summary>
        Private LoadedID As String

        Public Sub New()
            ErrorProvider.ContainerControl = Me
            WarningProvider.ContainerControl = Me
            MainStrip.Items.Add(New ToolStripButton("Guardar", Nothing, Sub() SaveRecord()) With {.Name = "TsSave"})
            MainStrip.Items.Add(New ToolStripButton("Limpiar", Nothing, Sub() ClearForm()) With {.Name = "TsClear"})
            MainStrip.Items.Add(New ToolStripButton("Borrar", Nothing, Sub() DeleteRecord()) With {.Name = "TsDelete"})
            MainStrip.Items.Add(New ToolStripButton("Buscar", Nothing, Sub() DB.Search(IDTextBox)) With {.Name = "TsSearch"})
            Controls.Add(MainStrip)
        End Sub

        Public Property IDTextBox As Mabo.WinForms.IDTextBox
            Get
                Return _IDTextBox
            End Get
            Set(value As Mabo.WinForms.IDTextBox)
                If _IDTextBox IsNot Nothing Then RemoveHandler _IDTextBox.Validating, AddressOf IDTextBox_Validating
                _IDTextBox = value
                AddHandler _IDTextBox.Validating, AddressOf IDTextBox_Validating
            End Set
        End Property

        Private Sub IDTextBox_Validating(sender As Object, e As CancelEventArgs)
            If e.Cancel OrElse IDTextBox.Text = "" OrElse IDTextBox.Text = LoadedID Then Return
            If DB.FixedLenght AndAlso DB.MaxIdLenght > 0 Then IDTextBox.Text = IDTextBox.Text.PadLeft(DB.MaxIdLenght, IDTextBox.FillCharacter)
            DB.ICONN.LastErrorMsg = Nothing
            If Not DB.Read(IDTextBox.Text) AndAlso DB.ICONN.LastErrorMsg IsNot Nothing Then
                MessageBox.Show(Me, DB.ICONN.LastErrorMsg.Message, Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
                e.Cancel = True
                Return
            End If
            LoadedID = IDTextBox.Text
            OnDBLoadFields(EventArgs.Empty)
        End Sub

        ''' <summary>The host's controls inside Parent; only those with a DataBaseField when Bound.</summary>
        Private Iterator Function BoundControls(Parent As Control, Optional Bound As Boolean = True) As IEnumerable(Of IDataBaseControl)
            For Each Child As Control In Parent.Controls
                Dim Host = TryCast(Child, IDataBaseControl)
                If Host IsNot Nothing AndAlso Not (Bound AndAlso String.IsNullOrEmpty(Host.DataBaseField)) Then Yield Host
                For Each Inner In BoundControls(Child, Bound)
                    Yield Inner
                Next
            Next
        End Function

        Protected Overridable Sub OnDBLoadFields(e As EventArgs)
            For Each Bound In BoundControls(Me)
                Bound.DataBaseValue = DB(Bound.DataBaseField)
            Next
        End Sub

        Protected Overridable Sub OnDBSaveFields(ByRef e As DBSaveEventArgs)
            For Each Bound In BoundControls(Me)
                DB(Bound.DataBaseField) = Bound.DataBaseValue
            Next
        End Sub

        ''' <summary>Every host control goes back to its field's default; one without a field is emptied.</summary>
        Protected Overridable Sub OnDBClearFields(e As EventArgs)
            For Each Host In BoundControls(Me, False)
                Host.DataBaseValue = If(String.IsNullOrEmpty(Host.DataBaseField), Nothing, DB.FieldCollection(Host.DataBaseField).Default)
            Next
        End Sub

        ''' <summary>Validates the controls, then inserts or updates the record; False when refused.</summary>
        Public Function SaveRecord() As Boolean
            If IDTextBox.Text = "" OrElse Not ValidateChildren() Then Return False
            Dim e As New DBSaveEventArgs
            OnDBSaveFields(e)
            If e.Cancel Then Return False
            DB.ID = IDTextBox.Text
            If DB.Save() Then Return True
            MessageBox.Show(Me, DB.ICONN.LastErrorMsg.Message, Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End Function

        Private Sub DeleteRecord()
            If DB.Found AndAlso DB.Delete() Then ClearForm()
        End Sub

        ''' <summary>Empties the form as it opens, with the cursor in the code box; the boxes emptied are not validated.</summary>
        Public Sub ClearForm()
            Dim Leaving = ActiveControl
            Dim Validates = Leaving IsNot Nothing AndAlso Leaving.CausesValidation
            If Validates AndAlso Leaving IsNot IDTextBox Then Leaving.CausesValidation = False
            DB.Clear()
            LoadedID = Nothing
            IDTextBox.Text = ""
            OnDBClearFields(EventArgs.Empty)
            ErrorProvider.Clear()
            IDTextBox.Select()
            If Validates Then Leaving.CausesValidation = True
        End Sub
    End Class

    ''' <summary>A menu entry that opens Form, as registered in Injection, in a tab of the main window.</summary>
    Public Class AutomatedMenuItem
        Inherits ToolStripMenuItem
        Public Property Form As Type
        Public Property Report As Object

        Protected Overrides Sub OnClick(e As EventArgs)
            MyBase.OnClick(e)
            Dim Item As ToolStripItem = Me
            Do While Item.OwnerItem IsNot Nothing
                Item = Item.OwnerItem
            Loop
            CType(Item.Owner.FindForm(), MGS.Windows.FrmInicio).Tabs.TabPages.Add(Mabo.Injection.Injection.CreateInstance(Form))
        End Sub
    End Class

End Namespace

Namespace MGS.Windows

    ''' <summary>The main window: menus Maestros and TPV, and the tabs the forms open in.</summary>
    Public Class FrmInicio
        Inherits Form
        Protected Friend ReadOnly MnuMaestros As New ToolStripMenuItem("Maestros") With {.Name = "MnuMaestros"}
        Protected Friend ReadOnly MnuTPV As New ToolStripMenuItem("TPV") With {.Name = "MnuTPV"}
        Public ReadOnly Tabs As New TabWindows With {.Dock = DockStyle.Fill, .TabStop = False}

        Public Sub New()
            Text = $"MGS - {CurrentEmpresa?.Nombre}"
            Size = New Size(1100, 750)
            MnuMaestros.DropDownItems.Add(New Components.AutomatedMenuItem With {.Text = "Artículos", .Name = "MnuArticulos", .Form = GetType(Maestros.Articulos.FrmArticulos)})
            MnuTPV.DropDownItems.Add(New Components.AutomatedMenuItem With {.Text = "Tickets", .Name = "MnuTickets", .Form = GetType(Movimientos.TPV.FrmTickets)})
            Dim Menu As New MenuStrip
            Menu.Items.AddRange({MnuMaestros, MnuTPV})
            Controls.Add(Tabs)
            Controls.Add(Menu)
            MainMenuStrip = Menu
        End Sub
    End Class

End Namespace

Namespace MGS.Windows.Maestros.Articulos

    ''' <summary>The host's article record form.</summary>
    Public Class FrmArticulos
        Inherits Components.BaseWindow

        Public Sub New()
            Text = "Artículos"
            DB = New MGS.Data.Maestros.Articulos.Articulos()
            Dim Layout As New TableLayoutPanel With {.Dock = DockStyle.Fill, .ColumnCount = 2, .AutoScroll = True}
            IDTextBox = New BaseControls.IDTextBox With {.Name = "TxtCodigo", .CharacterCasing = CharacterCasing.Upper, .MaxLength = DB.MaxIdLenght}
            Layout.Controls.AddRange({New Label With {.Text = "Código"}, IDTextBox})
            For Each Field In {"Nombre", "Familia", "SubFamilia", "Tipo", "Marca", "CodBarras"}
                Layout.Controls.AddRange({New Label With {.Text = Field}, New BaseControls.TextBox With {.Name = "Txt" & Field, .DataBaseField = Field, .Width = 300}})
            Next
            For Each Field In {"PVP1", "PVP2", "TipoIva", "Dto1", "Dto2"}
                Layout.Controls.AddRange({New Label With {.Text = Field}, New NumericUpdown With {.Name = "Txt" & Field, .DataBaseField = Field, .DecimalPlaces = 2, .Maximum = 999999}})
            Next
            Controls.Add(Layout)
            Layout.BringToFront()
        End Sub
    End Class

End Namespace

Namespace MGS.Windows.Movimientos.TPV

    ''' <summary>The host's ticket form: an article and a quantity, stored in Tickets.</summary>
    Public Class FrmTickets
        Inherits Form
        Public ReadOnly TxtArticulo As New System.Windows.Forms.TextBox With {.Name = "TxtArticulo", .Width = 200}
        Public ReadOnly TxtCantidad As New System.Windows.Forms.NumericUpDown With {.Name = "TxtCantidad", .DecimalPlaces = 3, .Maximum = 999999}
        Public ReadOnly CmdSave As New Button With {.Name = "CmdSave", .Text = "Guardar"}

        Public Sub New()
            Text = "Tickets"
            Dim Layout As New FlowLayoutPanel With {.Dock = DockStyle.Fill}
            Layout.Controls.AddRange({New Label With {.Text = "Artículo"}, TxtArticulo, New Label With {.Text = "Cantidad"}, TxtCantidad, CmdSave})
            Controls.Add(Layout)
            AddHandler CmdSave.Click, AddressOf CmdSave_Click
        End Sub

        Protected Overridable Sub CmdSave_Click(sender As Object, e As EventArgs)
            Dim Cnn = CurrentConection
            Cnn.LastErrorMsg = Nothing
            Cnn.ExecuteScalar($"INSERT INTO {CurrentSchema}.Tickets (Fecha, Articulo, Cantidad) VALUES (GETDATE(), @Articulo, @Cantidad)",
                              New SqlParameter("@Articulo", TxtArticulo.Text), New SqlParameter("@Cantidad", TxtCantidad.Value))
            If Cnn.LastErrorMsg IsNot Nothing Then MessageBox.Show(Me, Cnn.LastErrorMsg.Message, Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Sub

        Public Sub ClearForm()
            TxtArticulo.Text = ""
            TxtCantidad.Value = 0
            TxtArticulo.Select()
        End Sub
    End Class

End Namespace
