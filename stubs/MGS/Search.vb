' Stand-in for the host ERP framework (MGS / Mabo): the record search dialog. OnSearchBegin fills
' a SearchEventArgs; the dialog builds the query from it, with the typed values as parameters.
Imports System.Data.SqlClient

Namespace Mabo.Data

    Public Enum SearchCondition
        Contains
        Initial
        Equal
    End Enum

    Public Enum RelationType
        LeftRelation
    End Enum

    ''' <summary>Value: the chosen item's text is compared; Criterea: its index.</summary>
    Public Enum DbContentType
        Value
        Criterea
    End Enum

    Public Class SearchFilter
        Public Property Label As String
        Public Property Condition As SearchCondition
        Public Property Fields As String()
        ''' <summary>Nothing for a text filter.</summary>
        Public Property Items As String()
        Public Property ResultType As DbContentType
    End Class

    ''' <summary>A LEFT join (the one RelationType) from the parent's ParentField to this table's Field, with nested joins.</summary>
    Public Class SearchRelation
        Public Property Schema As String
        Public Property Table As String
        Public Property ParentField As String
        Public Property Field As String
        Public Property [Alias] As String
        Public Property Relations As SearchRelation()

        Public Sub New(Schema As String, Table As String, ParentField As String, Field As String, Type As RelationType, [Alias] As String, ParamArray Relations() As SearchRelation)
            Me.Schema = Schema
            Me.Table = Table
            Me.ParentField = ParentField
            Me.Field = Field
            Me.Alias = [Alias]
            Me.Relations = Relations
        End Sub

        Friend Function ToSQL(Parent As String) As String
            Dim SQL = $" LEFT JOIN {Schema}.{Table} {[Alias]} ON {[Alias]}.{Field} = {Parent}.{ParentField}"
            Return SQL & String.Concat(Relations.Select(Function(r) r.ToSQL([Alias])))
        End Function
    End Class

    Public Class SearchEventArgs
        Inherits EventArgs
        Public ReadOnly Property Table As MGS.Data.Common.DataTable
        Public Property Title As String
        Public ReadOnly Property Filters As New List(Of SearchFilter)
        Public ReadOnly Property Relations As New List(Of SearchRelation)
        ''' <summary>Label and SQL expression of each column.</summary>
        Public ReadOnly Property Columns As New List(Of KeyValuePair(Of String, String))

        Public Sub New(Table As MGS.Data.Common.DataTable)
            Me.Table = Table
        End Sub

        Public Function AddTextFilter(Label As String, Condition As SearchCondition, ParamArray Fields() As String) As SearchFilter
            Dim Filter As New SearchFilter With {.Label = Label, .Condition = Condition, .Fields = Fields}
            Filters.Add(Filter)
            Return Filter
        End Function

        Public Function AddComboBoxFilter(Label As String, Condition As SearchCondition, Items() As String, ParamArray Fields() As String) As SearchFilter
            Dim Filter = AddTextFilter(Label, Condition, Fields)
            Filter.Items = Items
            Return Filter
        End Function

        Public Sub AddRelation(Schema As String, Table As String, ParentField As String, Field As String, Type As RelationType, [Alias] As String, ParamArray Relations() As SearchRelation)
            Me.Relations.Add(New SearchRelation(Schema, Table, ParentField, Field, Type, [Alias], Relations))
        End Sub

        Public Sub AddColumn(Label As String, Optional Expression As String = Nothing)
            Columns.Add(New KeyValuePair(Of String, String)(Label, If(Expression, Label)))
        End Sub

        ''' <summary>The query for the values given, one per filter (Nothing or "" leaves it out).</summary>
        Public Function BuildQuery(Values() As Object, Parameters As List(Of SqlParameter)) As String
            Dim Where As New List(Of String)
            For i = 0 To Filters.Count - 1
                Dim Filter = Filters(i), Value = Values(i)
                If Value Is Nothing OrElse Value.ToString() = "" Then Continue For
                If Filter.Condition = SearchCondition.Contains Then Value = $"%{Value}%"
                If Filter.Condition = SearchCondition.Initial Then Value = $"{Value}%"
                Dim Op = If(Filter.Condition = SearchCondition.Equal, "=", "LIKE")
                Parameters.Add(New SqlParameter($"@F{i}", Value))
                Where.Add("(" & String.Join(" OR ", Filter.Fields.Select(Function(f) $"{f} {Op} @F{i}")) & ")")
            Next
            Return $"SELECT {Table.TableName}.ID{String.Concat(Columns.Select(Function(c) ", " & c.Value))} FROM {Table.SQLTableName}" &
                String.Concat(Relations.Select(Function(r) r.ToSQL(Table.TableName))) &
                If(Where.Count > 0, " WHERE " & String.Join(" AND ", Where), "") & $" ORDER BY {Table.TableName}.ID"
        End Function
    End Class

    ''' <summary>Filters above, the rows found below; Aceptar (or a double click) takes the chosen row's ID.</summary>
    Public Class SearchDialog
        Inherits Form
        Private ReadOnly Args As SearchEventArgs
        Private ReadOnly FilterControls As New List(Of Control)
        Public ReadOnly LstResults As New ListView With {.Name = "LstResults", .View = View.Details, .FullRowSelect = True, .Dock = DockStyle.Fill, .MultiSelect = False}
        Public ReadOnly Property SelectedID As String

        Public Sub New(Args As SearchEventArgs)
            Me.Args = Args
            Text = Args.Title
            Size = New Size(700, 450)
            StartPosition = FormStartPosition.CenterParent
            Dim Filters As New TableLayoutPanel With {.Dock = DockStyle.Top, .AutoSize = True, .ColumnCount = 2}
            For Each SF In Args.Filters
                Dim Box As Control
                If SF.Items Is Nothing Then
                    Box = New TextBox
                Else
                    Dim Combo As New ComboBox With {.DropDownStyle = ComboBoxStyle.DropDownList}
                    Combo.Items.AddRange(SF.Items)
                    Box = Combo
                End If
                Box.Name = "Filter" & FilterControls.Count
                Box.Width = 300
                FilterControls.Add(Box)
                Filters.Controls.Add(New Label With {.Text = SF.Label, .AutoSize = True})
                Filters.Controls.Add(Box)
            Next
            Dim CmdSearch As New Button With {.Name = "CmdSearch", .Text = "Buscar"}
            AddHandler CmdSearch.Click, Sub() RunSearch()
            Filters.Controls.Add(CmdSearch)
            LstResults.Columns.Add("ID", 100)
            For Each Column In Args.Columns
                LstResults.Columns.Add(Column.Key, 160)
            Next
            AddHandler LstResults.DoubleClick, Sub() Accept()
            Dim CmdAccept As New Button With {.Name = "CmdAccept", .Text = "Aceptar", .Dock = DockStyle.Bottom}
            AddHandler CmdAccept.Click, Sub() Accept()
            Controls.Add(LstResults)
            Controls.Add(Filters)
            Controls.Add(CmdAccept)
            AcceptButton = CmdSearch
            ActiveControl = FilterControls.FirstOrDefault()
        End Sub

        Public Sub RunSearch()
            Dim Values = FilterControls.Select(Function(c, i) As Object
                                                   Dim Combo = TryCast(c, ComboBox)
                                                   If Combo Is Nothing Then Return c.Text
                                                   If Combo.SelectedIndex < 0 Then Return Nothing
                                                   Return If(Args.Filters(i).ResultType = DbContentType.Criterea, CObj(Combo.SelectedIndex), Combo.Text)
                                               End Function).ToArray()
            LstResults.Items.Clear()
            Dim Cnn = Args.Table.ICONN
            Dim Parameters As New List(Of SqlParameter)
            Dim SQL = Args.BuildQuery(Values, Parameters)
            Using RD = Cnn.ExecuteRead(SQL, Parameters.ToArray())
                If RD Is Nothing Then
                    MessageBox.Show(Me, Cnn.LastErrorMsg.Message, Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Return
                End If
                Do While RD.Read()
                    LstResults.Items.Add(New ListViewItem(Enumerable.Range(0, RD.FieldCount).Select(Function(i) RD(i).ToString()).ToArray()))
                Loop
            End Using
        End Sub

        Private Sub Accept()
            If LstResults.SelectedItems.Count = 0 Then Return
            _SelectedID = LstResults.SelectedItems(0).Text
            DialogResult = DialogResult.OK
        End Sub
    End Class

End Namespace
