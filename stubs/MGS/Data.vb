' Stand-in for the host ERP framework (MGS / Mabo): its data layer, run here on System.Data.SqlClient
' against the SQL Server stand-in. Only the members the project calls.
Imports System.ComponentModel
Imports System.Data.Common
Imports System.Data.SqlClient
Imports Mabo.Data
Imports MGS.Data.GlobalCompoments

Namespace Mabo.Data

    ''' <summary>
    ''' One open SqlConnection. Failures are kept in LastErrorMsg and answered with Nothing or False.
    ''' </summary>
    Public Class CnnSQLServer
        Public ReadOnly Property Connection As SqlConnection
        Public Property LastErrorMsg As Exception

        Public Sub New(ConnectionString As String)
            Connection = New SqlConnection(ConnectionString)
            Connection.Open()
        End Sub

        Public Function NewTransaction() As DbTransaction
            Return Connection.BeginTransaction()
        End Function

        Private Function CreateCommand(SQL As String, Transaction As DbTransaction, Parameters() As DbParameter) As SqlCommand
            Dim Cmd As New SqlCommand(SQL, Connection)
            Cmd.Transaction = Transaction
            If Parameters IsNot Nothing Then Cmd.Parameters.AddRange(Parameters)
            Return Cmd
        End Function

        Public Function ExecuteRead(SQL As String, ParamArray Parameters() As DbParameter) As SqlDataReader
            Try
                Return CreateCommand(SQL, Nothing, Parameters).ExecuteReader()
            Catch ex As Exception
                LastErrorMsg = ex
                Return Nothing
            End Try
        End Function

        ''' <summary>The first column of every row, as text.</summary>
        Public Function ExecuteReadToArray(SQL As String, ParamArray Parameters() As DbParameter) As String()
            Dim Result As New List(Of String)
            Using RD = ExecuteRead(SQL, Parameters)
                If RD Is Nothing Then Return Result.ToArray()
                Do While RD.Read()
                    Result.Add(RD(0).ToString())
                Loop
            End Using
            Return Result.ToArray()
        End Function

        Public Function ExecuteScalar(SQL As String, ParamArray Parameters() As DbParameter) As Object
            Return ExecuteScalar(SQL, Nothing, Parameters)
        End Function

        Public Function ExecuteScalar(SQL As String, Transaction As DbTransaction, ParamArray Parameters() As DbParameter) As Object
            Try
                Using Cmd = CreateCommand(SQL, Transaction, Parameters)
                    Dim Value = Cmd.ExecuteScalar()
                    Cmd.Parameters.Clear()
                    Return If(IsDBNull(Value), Nothing, Value)
                End Using
            Catch ex As Exception
                LastErrorMsg = ex
                Return Nothing
            End Try
        End Function
    End Class

    Public Class DbField
        Public ReadOnly Property Name As String
        Public ReadOnly Property Type As SqlDbType
        Public ReadOnly Property [Default] As Object
        ''' <summary>An empty text in a nullable field is stored as NULL.</summary>
        Public Property Nullable As Boolean

        Public Sub New(Name As String, Type As SqlDbType, DefaultValue As Object)
            Me.Name = Name
            Me.Type = Type
            Me.Default = DefaultValue
        End Sub
    End Class

    Public Class DbFieldText
        Inherits DbField
        Public ReadOnly Property Size As Integer

        Public Sub New(Name As String, Optional Size As Integer = 0, Optional Nullable As Boolean = False)
            MyBase.New(Name, SqlDbType.NVarChar, "")
            Me.Size = Size
            Me.Nullable = Nullable
        End Sub
    End Class

    Public Class FieldCollection
        Inherits Dictionary(Of String, DbField)

        Public Sub New()
            MyBase.New(StringComparer.OrdinalIgnoreCase)
        End Sub

        Public Sub AddText(Name As String, Optional Size As Integer = 0, Optional Nullable As Boolean = False)
            Add(Name, New DbFieldText(Name, Size, Nullable))
        End Sub

        Public Sub AddBoolean(Name As String)
            Add(Name, New DbField(Name, SqlDbType.Bit, False))
        End Sub

        Public Sub AddNumeric(Name As String)
            Add(Name, New DbField(Name, SqlDbType.Decimal, 0D))
        End Sub

        Public Sub AddBinary(Name As String)
            Add(Name, New DbField(Name, SqlDbType.VarBinary, Nothing))
        End Sub
    End Class

    Public Class DBSaveEventArgs
        Inherits CancelEventArgs
    End Class

End Namespace

Namespace MGS.Data.Common
    ''' <summary>
    ''' A record of one table keyed by the text column ID: read, exists, insert or update, delete and
    ''' search. Field values live in Item; a record that is not found starts from the defaults.
    ''' </summary>
    Public Class DataTable
        Inherits Component

        Public Property TableName As String
        Public Property Schema As String
        Public Property MaxIdLenght As Byte
        Public Property FixedLenght As Boolean
        Public Property QuickMaxRegisters As Short
        Public ReadOnly Property FieldCollection As New FieldCollection
        Public Property ID As String
        Public ReadOnly Property Found As Boolean
            Get
                Return _Found
            End Get
        End Property
        Private _Found As Boolean
        Private _ICONN As CnnSQLServer
        Private ReadOnly Values As New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase)

        <Browsable(False)>
        Public Property ICONN As CnnSQLServer
            Get
                Return If(_ICONN, CurrentConection)
            End Get
            Set(value As CnnSQLServer)
                _ICONN = value
            End Set
        End Property

        <Browsable(False)>
        Public ReadOnly Property SQLTableName As String
            Get
                Return $"{If(Schema, CurrentSchema)}.{TableName}"
            End Get
        End Property

        Default Public Property Item(Name As String) As Object
            Get
                If Values.ContainsKey(Name) Then Return Values(Name)
                Return If(FieldCollection.ContainsKey(Name), FieldCollection(Name).Default, Nothing)
            End Get
            Set(value As Object)
                Values(Name) = value
            End Set
        End Property

        ''' <summary>Starts a new record: no values, not found.</summary>
        Public Sub Clear()
            Values.Clear()
            ID = Nothing
            _Found = False
        End Sub

        Public Function Read(ID As String) As Boolean
            Clear()
            Me.ID = ID
            Using RD = ICONN.ExecuteRead($"SELECT * FROM {SQLTableName} WHERE ID = @ID", New SqlParameter("@ID", ID))
                If RD Is Nothing Then Return False
                If RD.Read() Then LoadRow(RD)
            End Using
            Return _Found
        End Function

        ''' <summary>Reads the first record where Field has Value.</summary>
        Protected Function ReadWhere(Field As String, Value As Object) As Boolean
            Clear()
            Using RD = ICONN.ExecuteRead($"SELECT * FROM {SQLTableName} WHERE {Field} = @Value", New SqlParameter("@Value", Value))
                If RD IsNot Nothing AndAlso RD.Read() Then LoadRow(RD)
            End Using
            Return _Found
        End Function

        Private Sub LoadRow(RD As SqlDataReader)
            For i = 0 To RD.FieldCount - 1
                If FieldCollection.ContainsKey(RD.GetName(i)) Then
                    Values(RD.GetName(i)) = If(RD.IsDBNull(i), FieldCollection(RD.GetName(i)).Default, RD(i))
                End If
            Next
            ID = RD("ID").ToString()
            _Found = True
        End Sub

        Public Function Exists(ID As String, Optional Lock As Boolean = False) As Boolean
            Return ICONN.ExecuteScalar($"SELECT COUNT(*) FROM {SQLTableName} WHERE ID = @ID", New SqlParameter("@ID", ID)) > 0
        End Function

        ''' <summary>Inserts a new record or updates the one read, with every field of FieldCollection.</summary>
        Public Function Save() As Boolean
            Dim Parameters As New List(Of DbParameter) From {New SqlParameter("@ID", ID)}
            Dim Names As New List(Of String)
            For Each Field In FieldCollection.Values
                Dim Value = Item(Field.Name)
                If Value Is Nothing OrElse (Field.Nullable AndAlso Value.ToString() = "") Then Value = DBNull.Value
                Parameters.Add(New SqlParameter("@" & Field.Name, Field.Type) With {.Value = Value})
                Names.Add(Field.Name)
            Next
            Dim SQL As String
            If _Found Then
                SQL = $"UPDATE {SQLTableName} SET {String.Join(", ", Names.Select(Function(n) $"{n} = @{n}"))} WHERE ID = @ID"
            Else
                SQL = $"INSERT INTO {SQLTableName} (ID, {String.Join(", ", Names)}) VALUES (@ID, {String.Join(", ", Names.Select(Function(n) "@" & n))})"
            End If
            ICONN.LastErrorMsg = Nothing
            ICONN.ExecuteScalar(SQL, Parameters.ToArray())
            _Found = ICONN.LastErrorMsg Is Nothing OrElse _Found
            Return ICONN.LastErrorMsg Is Nothing
        End Function

        Public Function Delete() As Boolean
            ICONN.LastErrorMsg = Nothing
            ICONN.ExecuteScalar($"DELETE FROM {SQLTableName} WHERE ID = @ID", New SqlParameter("@ID", ID))
            If ICONN.LastErrorMsg IsNot Nothing Then Return False
            Clear()
            Return True
        End Function

        ''' <summary>
        ''' Opens the search dialog built by OnSearchBegin. The chosen ID goes into Control, and an
        ''' ID box is validated with it.
        ''' </summary>
        Public Function Search(Control As Control) As Boolean
            Dim e As New SearchEventArgs(Me)
            OnSearchBegin(e)
            Using Dialog As New SearchDialog(e)
                If Dialog.ShowDialog(Control.FindForm()) <> DialogResult.OK Then Return False
                Control.Text = Dialog.SelectedID
            End Using
            Dim IDBox = TryCast(Control, Mabo.WinForms.IDTextBox)
            If IDBox IsNot Nothing Then Return IDBox.Validar()
            Control.Focus()
            Return True
        End Function

        ''' <summary>Each table adds its filters, columns and relations to e here.</summary>
        Protected Overridable Sub OnSearchBegin(e As SearchEventArgs)
        End Sub
    End Class
End Namespace

Namespace MGS.Data.GlobalCompoments

    Public Class Empresa
        Public Property ID As String
        Public Property Nombre As String
        Public Property CdArChars As Integer
    End Class

    Public Class Usuario
        Public Property TabNavigation As Boolean = True
    End Class

    ''' <summary>The session: connection, company and user set by Tools.Initialize.</summary>
    Public Module Preferences
        ''' <summary>Read from the connection string "MGS" of the program's .config when not set.</summary>
        Public Property ConnectionString As String
        Public Property CurrentSchema As String
        Public Property CurrentEmpresa As Empresa
        Public Property CurrentConection As Mabo.Data.CnnSQLServer
        Public Property CurrentUser As New Usuario
    End Module

End Namespace

Namespace MGS.Data.DataTools

    Public Class UpgradeDataBaseEventArgs
        Inherits CancelEventArgs
        Public Property Command As SqlCommand
        Public Property Empresas As String()
    End Class

    ''' <summary>The start-up events that Tools.Initialize raises for the program.</summary>
    Public Class DataTools
        Public Shared Event ConnectingToDb(Version As Decimal)
        Public Shared Event CreateMainTables(Command As DbCommand, StatusControl As Control, ProgressBar As ProgressBar)
        Public Shared Event UpgradeDataBase(e As UpgradeDataBaseEventArgs)

        Friend Shared Sub OnConnectingToDb(Version As Decimal)
            RaiseEvent ConnectingToDb(Version)
        End Sub

        Friend Shared Sub OnCreateMainTables(Command As DbCommand, StatusControl As Control, ProgressBar As ProgressBar)
            RaiseEvent CreateMainTables(Command, StatusControl, ProgressBar)
        End Sub

        Friend Shared Sub OnUpgradeDataBase(e As UpgradeDataBaseEventArgs)
            RaiseEvent UpgradeDataBase(e)
        End Sub
    End Class

End Namespace
