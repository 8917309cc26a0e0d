' Stand-in for the host ERP framework (MGS / Mabo): its controls, bound to a table field by
' DataBaseField, and the tabs the main window opens forms in.
Imports System.ComponentModel

Namespace Mabo.WinForms

    ''' <summary>A control that BaseWindow fills from, and copies into, the field DataBaseField.</summary>
    Public Interface IDataBaseControl
        Property DataBaseField As String
        Property DataBaseValue As Object
    End Interface

    Public Enum ValidationFailsReason
        Empty
        NotNullable
    End Enum

    Public Class ValidationFailsEventArgs
        Inherits EventArgs
        Public ReadOnly Property FailReason As ValidationFailsReason
        Public Sub New(FailReason As ValidationFailsReason)
            Me.FailReason = FailReason
        End Sub
    End Class

    ''' <summary>RelatedControl shows the field FieldName of the record the box's code points to.</summary>
    Public Class FieldRelation
        Public Property FieldName As String
        Public Property RelatedControl As Control
    End Class

    Public Class Label
        Inherits System.Windows.Forms.Label
    End Class

    Public Class TextBox
        Inherits System.Windows.Forms.TextBox
        Implements IDataBaseControl

        Public Property DataBaseField As String Implements IDataBaseControl.DataBaseField
        Public Property FillCharacter As Char = "0"c
        Public Property FocusedBackColor As Color
        Public Property ReadOnlyBackColor As Color
        Public Property IsRequired As Boolean
        ''' <summary>Pads a shorter code with FillCharacter up to MaxLength when validated.</summary>
        Public Property AutoFill As Boolean
        Public Property RelatedForm As Type
        Public Property RelatedTable As MGS.Data.Common.DataTable
        <DesignerSerializationVisibility(DesignerSerializationVisibility.Content)>
        Public ReadOnly Property RelatedFields As New List(Of FieldRelation)

        Public Event ValidationFails(sender As Object, e As ValidationFailsEventArgs)

        Public Property DataBaseValue As Object Implements IDataBaseControl.DataBaseValue
            Get
                Return Text
            End Get
            Set(value As Object)
                Text = If(value Is Nothing OrElse IsDBNull(value), "", value.ToString())
            End Set
        End Property

        Protected Overrides Sub OnValidating(e As CancelEventArgs)
            If AutoFill AndAlso Text <> "" AndAlso MaxLength > 0 AndAlso Text.Length < MaxLength Then Text = Text.PadLeft(MaxLength, FillCharacter)
            If IsRequired AndAlso Not [ReadOnly] AndAlso Text.Trim() = "" Then
                RaiseEvent ValidationFails(Me, New ValidationFailsEventArgs(ValidationFailsReason.Empty))
                e.Cancel = True
            End If
            MyBase.OnValidating(e)
        End Sub

        ''' <summary>A code from RelatedTable shows its related fields in their controls.</summary>
        Protected Overrides Sub OnTextChanged(e As EventArgs)
            MyBase.OnTextChanged(e)
            If RelatedTable Is Nothing OrElse RelatedTable.ICONN Is Nothing Then Return
            Dim Found = Text <> "" AndAlso RelatedTable.Read(Text)
            For Each Relation In RelatedFields.Where(Function(r) r.RelatedControl IsNot Nothing)
                Relation.RelatedControl.Text = If(Found, RelatedTable(Relation.FieldName)?.ToString(), "")
            Next
        End Sub
    End Class

    ''' <summary>
    ''' The record's code box. Validating it raises PreviewValidating first; a cancelled preview
    ''' keeps the focus and the record is not read.
    ''' </summary>
    Public Class IDTextBox
        Inherits TextBox

        Public Event PreviewValidating(sender As Object, e As CancelEventArgs)

        <Browsable(False)> Public Shadows Property AcceptsReturn As Boolean
        <Browsable(False)> Public Shadows Property AcceptsTab As Boolean
        <Browsable(False)> Public Shadows Property AutoCompleteCustomSource As Boolean
        <Browsable(False)> Public Shadows Property AutoCompleteMode As Boolean
        <Browsable(False)> Public Shadows Property AutoCompleteSource As Boolean
        <Browsable(False)> Public Shadows Property Lines As Boolean
        <Browsable(False)> Public Shadows Property ScrollBars As Boolean

        Protected Overrides Sub OnValidating(e As CancelEventArgs)
            RaiseEvent PreviewValidating(Me, e)
            If Not e.Cancel Then MyBase.OnValidating(e)
        End Sub

        ''' <summary>Validates the box as leaving it would; True when it was not cancelled.</summary>
        Public Function Validar() As Boolean
            Dim e As New CancelEventArgs
            OnValidating(e)
            If Not e.Cancel Then OnValidated(EventArgs.Empty)
            Return Not e.Cancel
        End Function

        Protected Overrides Function ProcessDialogKey(keyData As Keys) As Boolean
            If keyData = Keys.Enter Then
                If Validar() Then FindForm()?.SelectNextControl(Me, True, True, True, True)
                Return True
            End If
            Return MyBase.ProcessDialogKey(keyData)
        End Function
    End Class

    Public Class CheckBox
        Inherits System.Windows.Forms.CheckBox
        Implements IDataBaseControl

        Public Property DataBaseField As String Implements IDataBaseControl.DataBaseField

        Public Property DataBaseValue As Object Implements IDataBaseControl.DataBaseValue
            Get
                Return Checked
            End Get
            Set(value As Object)
                Checked = Not IsDBNull(value) AndAlso CBool(value)
            End Set
        End Property
    End Class

    Public Class NumericUpdown
        Inherits System.Windows.Forms.NumericUpDown
        Implements IDataBaseControl

        Public Property DataBaseField As String Implements IDataBaseControl.DataBaseField
        Public Property FocusedBackColor As Color

        Public Property DataBaseValue As Object Implements IDataBaseControl.DataBaseValue
            Get
                Return Value
            End Get
            Set(value As Object)
                Me.Value = Math.Min(Maximum, Math.Max(Minimum, If(IsDBNull(value), 0D, CDec(value))))
            End Set
        End Property
    End Class

    Public Class ListView
        Inherits System.Windows.Forms.ListView
        Public Property AllowRemove As Boolean
        Public Property AllowSort As Boolean

        ''' <summary>Not shown: the program's only list gives its headers no tool-tip text.</summary>
        Public Sub SetHeaderToolTip(Column As ColumnHeader, ToolTip As String)
        End Sub

        ''' <summary>Not kept: the program's only list does not sort (AllowSort is off).</summary>
        Public Sub SetSortDataType(Column As ColumnHeader, DataType As String)
        End Sub
    End Class

    ''' <summary>The main window's tab strip; each tab holds one form.</summary>
    Public Class TabWindows
        Inherits TabControl

        Public Shadows ReadOnly Property TabPages As TabCollection

        Public Sub New()
            TabPages = New TabCollection(Me)
        End Sub

        Public Shared Function GetTabFromForm(Form As Form) As Tab
            Return TryCast(Form.Parent, Tab)
        End Function

        Public Class Tab
            Inherits TabPage
            Public ReadOnly Property Form As Form

            Public Sub New(Form As Form)
                MyBase.New(Form.Text)
                Me.Form = Form
                Form.TopLevel = False
                Form.FormBorderStyle = FormBorderStyle.None
                Form.Dock = DockStyle.Fill
                Controls.Add(Form)
            End Sub

            Public Shadows ReadOnly Property Parent As TabWindows
                Get
                    Return MyBase.Parent
                End Get
            End Property

            Public Shadows Sub [Select]()
                Parent.SelectedTab = Me
            End Sub
        End Class

        Public Class TabCollection
            Private ReadOnly Owner As TabWindows

            Public Sub New(Owner As TabWindows)
                Me.Owner = Owner
            End Sub

            ''' <summary>Shows Form in a new tab; closing the form closes its tab.</summary>
            Public Sub Add(Form As Form)
                Dim Tab As New Tab(Form)
                Dim Pages = CType(Owner, TabControl).TabPages
                Pages.Add(Tab)
                AddHandler Form.FormClosed, Sub() Pages.Remove(Tab)
                Form.Show()
                Tab.Select()
            End Sub
        End Class
    End Class

End Namespace

Namespace MGS.Windows.BaseControls
    Public Class TextBox
        Inherits Mabo.WinForms.TextBox
    End Class

    Public Class IDTextBox
        Inherits Mabo.WinForms.IDTextBox
    End Class
End Namespace
