' Stand-in for Microsoft SQL Server, used to run the project here: turns the T-SQL that the project
' and the host send into PostgreSQL statements (names, types, rowversion, bit, TOP, ISNULL, LIKE,
' sp_rename, ALTER COLUMN, positional INSERT ...). PostgreSQL does all the work.
Imports System.Text

''' <summary>A T-SQL token. Kind: W word, Q [quoted] name, S string, N number, X hex, P @param, O operator.</summary>
Public Class Tok
    Public Kind As Char, Text As String, Sp As Boolean
    Public ReadOnly Property U As String
        Get
            Return If(Kind = "W"c, Text.ToUpperInvariant(), Text)
        End Get
    End Property
End Class

Public Class TSql
    ' Statement starters, used to split a batch whose statements are not separated by ";".
    Private Shared ReadOnly Starters As New HashSet(Of String) From {"CREATE", "ALTER", "DROP", "INSERT", "DELETE", "UPDATE",
        "EXEC", "EXECUTE", "TRUNCATE", "DECLARE", "PRINT", "USE", "GO", "SP_RENAME", "SELECT", "SET"}
    Private Shared ReadOnly Funcs As New Dictionary(Of String, String) From {{"ISNULL", "coalesce"}, {"LEN", "length"},
        {"DATALENGTH", "octet_length"}, {"NEWID", "gen_random_uuid"}, {"DB_NAME", "current_database"}}
    Private Shared ReadOnly Hints As New HashSet(Of String) From {"NOLOCK", "ROWLOCK", "UPDLOCK", "HOLDLOCK", "READPAST",
        "TABLOCK", "PAD_INDEX", "FILLFACTOR", "IGNORE_DUP_KEY", "STATISTICS_NORECOMPUTE", "ALLOW_ROW_LOCKS", "ALLOW_PAGE_LOCKS",
        "DATA_COMPRESSION", "OPTIMIZE_FOR_SEQUENTIAL_KEY"}
    Private Shared ReadOnly NotColumns As New HashSet(Of String) From {"CONSTRAINT", "PRIMARY", "UNIQUE", "FOREIGN", "CHECK", "INDEX"}
    Public Const RowVersionType As String = "public.tds_rowversion"

    Public Shared Function Tokenize(Sql As String) As List(Of Tok)
        Dim R As New List(Of Tok), I = 0, N = Sql.Length, Sp = False
        While I < N
            Dim C = Sql(I), St = I, K = "O"c
            Dim Nx As Char = If(I + 1 < N, Sql(I + 1), ChrW(0))
            If Char.IsWhiteSpace(C) Then
                Sp = True : I += 1 : Continue While
            ElseIf C = "-"c AndAlso Nx = "-"c Then
                While I < N AndAlso Sql(I) <> vbLf : I += 1 : End While
                Sp = True : Continue While
            ElseIf C = "/"c AndAlso Nx = "*"c Then
                Dim E = Sql.IndexOf("*/", I + 2)
                I = If(E < 0, N, E + 2) : Sp = True : Continue While
            End If
            Dim Txt As String
            If (C = "N"c OrElse C = "n"c) AndAlso Nx = "'"c Then I += 1 : C = "'"c : St = I
            If C = "'"c Then
                I += 1
                While I < N AndAlso Not (Sql(I) = "'"c AndAlso (I + 1 >= N OrElse Sql(I + 1) <> "'"c))
                    I += If(Sql(I) = "'"c, 2, 1)
                End While
                I += 1 : K = "S"c : Txt = Sql.Substring(St, Math.Min(I, N) - St)
            ElseIf C = "["c OrElse C = """"c Then
                Dim Cl = If(C = "["c, "]"c, """"c), Sb As New StringBuilder
                I += 1
                While I < N
                    If Sql(I) = Cl Then
                        If I + 1 < N AndAlso Sql(I + 1) = Cl Then Sb.Append(Cl) : I += 2 : Continue While
                        Exit While
                    End If
                    Sb.Append(Sql(I)) : I += 1
                End While
                I += 1 : K = "Q"c : Txt = Sb.ToString()
            ElseIf C = "0"c AndAlso (Nx = "x"c OrElse Nx = "X"c) Then
                I += 2
                While I < N AndAlso Uri.IsHexDigit(Sql(I)) : I += 1 : End While
                K = "X"c : Txt = Sql.Substring(St + 2, I - St - 2)
            ElseIf Char.IsDigit(C) OrElse (C = "."c AndAlso Char.IsDigit(Nx)) Then
                While I < N AndAlso (Char.IsLetterOrDigit(Sql(I)) OrElse Sql(I) = "."c) : I += 1 : End While
                K = "N"c : Txt = Sql.Substring(St, I - St)
            ElseIf Char.IsLetter(C) OrElse C = "_"c OrElse C = "#"c OrElse C = "@"c Then
                I += 1
                While I < N AndAlso (Char.IsLetterOrDigit(Sql(I)) OrElse "_$#@".Contains(Sql(I))) : I += 1 : End While
                Txt = Sql.Substring(St, I - St)
                K = If(C = "@"c AndAlso Nx <> "@"c, "P"c, "W"c)
            Else
                I += 1
                If I < N AndAlso ((C = "<"c AndAlso (Sql(I) = ">"c OrElse Sql(I) = "="c)) OrElse ((C = ">"c OrElse C = "!"c) AndAlso Sql(I) = "="c)) Then I += 1
                Txt = Sql.Substring(St, I - St)
            End If
            R.Add(New Tok With {.Kind = K, .Text = Txt, .Sp = Sp})
            Sp = False
        End While
        Return R
    End Function

    ''' <summary>Splits a batch into statements: at ";" and where a new statement visibly starts.</summary>
    Public Shared Function Split(Toks As List(Of Tok)) As List(Of List(Of Tok))
        Dim R As New List(Of List(Of Tok)), Cur As New List(Of Tok), Depth = 0
        For I = 0 To Toks.Count - 1
            Dim T = Toks(I)
            If T.Text = "(" Then Depth += 1
            If T.Text = ")" Then Depth -= 1
            If T.Kind = "O"c AndAlso T.Text = ";" AndAlso Depth <= 0 Then
                If Cur.Count > 0 Then R.Add(Cur) : Cur = New List(Of Tok)
                Continue For
            End If
            If Depth = 0 AndAlso Cur.Count > 0 AndAlso T.Kind = "W"c AndAlso Starters.Contains(T.U) Then
                Dim First = Cur(0).U, Prev = Cur(Cur.Count - 1).U
                Dim NextU = If(I + 1 < Toks.Count, Toks(I + 1).U, "")
                Dim Starts = Prev <> "ON" AndAlso Prev <> "FOR" AndAlso NextU <> "COLUMN" AndAlso NextU <> "CONSTRAINT"
                If T.U = "SELECT" Then Starts = Starts AndAlso Not {"INSERT", "CREATE", "ALTER", "WITH"}.Contains(First) AndAlso
                    Not {"UNION", "ALL", "EXCEPT", "INTERSECT", "AS"}.Contains(Prev)
                If T.U = "SET" Then Starts = Starts AndAlso First <> "UPDATE" AndAlso First <> "MERGE"
                If Starts Then R.Add(Cur) : Cur = New List(Of Tok)
            End If
            Cur.Add(T)
        Next
        If Cur.Count > 0 Then R.Add(Cur)
        Return R
    End Function

    ''' <summary>PostgreSQL type for a T-SQL type name and its "(...)" arguments.</summary>
    Public Shared Function PgType(Name As String, Args As String) As String
        Dim A = Args.Replace(" ", "").ToUpperInvariant()
        Select Case Name.ToUpperInvariant()
            Case "NVARCHAR", "VARCHAR", "SYSNAME" : Return If(A = "(MAX)", "text", "varchar" & A)
            Case "NCHAR", "CHAR" : Return "char" & A
            Case "NTEXT", "TEXT", "XML" : Return "text"
            Case "VARBINARY", "BINARY", "IMAGE" : Return "bytea"
            Case "ROWVERSION", "TIMESTAMP" : Return RowVersionType
            Case "BIT" : Return "smallint"                     ' int2 is kept for bit: it comes back as TDS bit
            Case "TINYINT", "SMALLINT", "INT", "INTEGER" : Return "integer"
            Case "BIGINT" : Return "bigint"
            Case "DECIMAL", "NUMERIC", "DEC" : Return "numeric" & If(A = "", "(18,0)", A)
            Case "MONEY" : Return "numeric(19,4)"
            Case "SMALLMONEY" : Return "numeric(10,4)"
            Case "FLOAT" : Return If(A <> "" AndAlso Val(A.Trim("("c, ")"c)) <= 24, "real", "double precision")
            Case "REAL" : Return "real"
            Case "DATETIME", "SMALLDATETIME" : Return "timestamp(3)"
            Case "DATETIME2" : Return "timestamp"
            Case "DATE", "TIME" : Return Name.ToLowerInvariant()
            Case "DATETIMEOFFSET" : Return "timestamptz"
            Case "UNIQUEIDENTIFIER" : Return "uuid"
        End Select
        Return Nothing
    End Function

    Private Shared Function IsType(T As Tok) As Boolean
        Return (T.Kind = "W"c OrElse T.Kind = "Q"c) AndAlso PgType(T.Text, "") IsNot Nothing
    End Function

    ''' <summary>Text of the tokens From..To-1 as they came (for arguments of types and names).</summary>
    Private Shared Function Raw(S As List(Of Tok), From As Integer, [To] As Integer) As String
        Dim Sb As New StringBuilder
        For I = From To [To] - 1
            Sb.Append(Name(S, I))
        Next
        Return Sb.ToString()
    End Function

    ''' <summary>A name as PostgreSQL reads it: [x] is "x" in lower case, schema dbo is public.</summary>
    Private Shared Function Name(S As List(Of Tok), I As Integer) As String
        If I + 1 < S.Count AndAlso S(I + 1).Text = "." AndAlso S(I).Text.ToLowerInvariant() = "dbo" Then Return "public"
        If S(I).Kind = "Q"c OrElse (S(I).Kind = "W"c AndAlso S(I).Text.Any(Function(Ch) AscW(Ch) > 127)) Then Return """" & S(I).Text.ToLowerInvariant() & """"
        Return S(I).Text                                                    ' PostgreSQL folds only A-Z itself
    End Function

    ''' <summary>Index just past the ")" matching the "(" at index I.</summary>
    Private Shared Function Close(S As List(Of Tok), I As Integer) As Integer
        Dim D = 0
        Do While I < S.Count
            If S(I).Text = "(" AndAlso S(I).Kind = "O"c Then D += 1
            If S(I).Text = ")" AndAlso S(I).Kind = "O"c Then D -= 1 : If D = 0 Then Return I + 1
            I += 1
        Loop
        Return I
    End Function

    ''' <summary>Positions of "(" at Open, of the commas directly inside, and just past the matching ")".</summary>
    Private Shared Function Commas(S As List(Of Tok), Open As Integer) As List(Of Integer)
        Dim R As New List(Of Integer) From {Open}
        If Open >= S.Count OrElse S(Open).Text <> "(" Then Return New List(Of Integer)
        Dim E = Close(S, Open), D = 0
        For J = Open + 1 To E - 2
            If S(J).Text = "(" Then D += 1
            If S(J).Text = ")" Then D -= 1
            If D = 0 AndAlso S(J).Text = "," Then R.Add(J)
        Next
        R.Add(E - 1) : R.Add(E)
        Return R
    End Function

    Private Shared Function Unquote(S As String) As String
        Return S.Substring(1, S.Length - 2).Replace("''", "'").Replace("[", "").Replace("]", "")
    End Function

    ''' <summary>
    ''' Translates one statement. Params maps "@name" to its PostgreSQL position; Columns(table, count) gives the
    ''' column list of a positional INSERT; Vars holds the session's @@ values. Returns the PostgreSQL statements (none for SET, USE, GO, PRINT).
    ''' </summary>
    Public Shared Function Translate(S As List(Of Tok), Params As Dictionary(Of String, Integer),
                                     Columns As Func(Of String, Integer, String), Vars As Dictionary(Of String, String)) As List(Of String)
        Dim R As New List(Of String)
        If S(0).U = "EXEC" OrElse S(0).U = "EXECUTE" Then S = S.Skip(1).ToList()
        If S.Count = 0 Then Return R
        Dim F = S(0).U, S2 = If(S.Count > 1, S(1).U, "")
        If {"SET", "USE", "GO", "PRINT"}.Contains(F) Then Return R
        If F = "SP_RENAME" Then
            Dim A = S.Where(Function(T) T.Kind = "S"c).Select(Function(T) Unquote(T.Text)).ToList()
            Dim Dot = A(0).LastIndexOf("."c)
            If A.Count > 2 AndAlso A(2).ToUpperInvariant() = "COLUMN" Then
                R.Add($"ALTER TABLE {A(0).Substring(0, Dot)} RENAME COLUMN {A(0).Substring(Dot + 1)} TO {A(1)}")
            ElseIf A.Count > 2 AndAlso A(2).ToUpperInvariant() = "INDEX" Then
                R.Add($"ALTER INDEX {A(0).Substring(0, A(0).IndexOf("."c))}.{A(0).Substring(Dot + 1)} RENAME TO {A(1)}")
            Else
                R.Add($"ALTER TABLE {A(0)} RENAME TO {A(1)}")
            End If
            Return R
        End If
        ' CONVERT(type, expr[, style]) becomes CAST(expr AS type); CAST(x AS int) truncates in SQL Server
        ' where PostgreSQL rounds, so it becomes CAST(public.tds_trunc(x) AS int).
        Dim At = 0
        Do While At < S.Count - 2
            Dim C = Commas(S, At + 1)
            If S(At).U = "CONVERT" AndAlso C.Count > 3 Then
                S = S.Take(At).Concat({New Tok With {.Kind = "W"c, .Text = "CAST", .Sp = S(At).Sp}, S(At + 1)}).Concat(S.GetRange(C(1) + 1, C(2) - C(1) - 1)).
                    Concat({New Tok With {.Kind = "W"c, .Text = "AS", .Sp = True}}).Concat(S.GetRange(At + 2, C(1) - At - 2)).Concat(S.Skip(C.Last - 1)).ToList()
                C = Commas(S, At + 1)
            End If
            If S(At).U = "CAST" AndAlso C.Count = 3 Then
                Dim A = -1, D = 0
                For J = At + 2 To C(1) - 1
                    D += If(S(J).Text = "(", 1, If(S(J).Text = ")", -1, 0))
                    If D = 0 AndAlso S(J).U = "AS" Then A = J
                Next
                If A > 0 AndAlso {"INT", "INTEGER", "BIGINT", "SMALLINT", "TINYINT"}.Contains(S(A + 1).U) Then
                    S = S.Take(At + 2).Concat({New Tok With {.Kind = "W"c, .Text = "public.tds_trunc"}, New Tok With {.Kind = "O"c, .Text = "("}}).
                        Concat(S.GetRange(At + 2, A - At - 2)).Concat({New Tok With {.Kind = "O"c, .Text = ")"}}).Concat(S.Skip(A)).ToList()
                End If
            End If
            At += 1
        Loop

        Dim IsTable = (F = "CREATE" OrElse F = "ALTER") AndAlso S2 = "TABLE"
        Dim Sb As New StringBuilder, Depth = 0, Limits As New Dictionary(Of Integer, String), After As New Dictionary(Of Integer, String)
        Dim PendingAfter As String = Nothing, RowVersion = False, AlterMode = "", TableName = ""
        Dim Emit = Sub(Txt As String, Sp As Boolean)
                       If Sp AndAlso Sb.Length > 0 Then Sb.Append(" "c)
                       Sb.Append(Txt)
                   End Sub
        ' Emits a column definition's name and type at S(I); returns the index after the type.
        Dim ColumnDef = Function(I As Integer) As Integer
                            Emit(Raw(S, I, I + 1), S(I).Sp)
                            If I + 1 >= S.Count OrElse Not IsType(S(I + 1)) Then Return I + 1
                            Dim E = I + 2
                            If E < S.Count AndAlso S(E).Text = "(" Then E = Close(S, E)
                            Dim Ty = PgType(S(I + 1).Text, Raw(S, I + 2, E))
                            RowVersion = RowVersion OrElse Ty = RowVersionType
                            Emit(Ty, True)
                            Return E
                        End Function
        Dim K = 0
        If F = "INSERT" AndAlso S2 <> "INTO" Then Emit("INSERT INTO", False) : K = 1
        If F = "DELETE" AndAlso S2 <> "FROM" Then Emit("DELETE FROM", False) : K = 1
        If IsTable Then
            K = 2 : Emit(F & " TABLE", False)
            Do While K < S.Count AndAlso (S(K).Kind = "W"c OrElse S(K).Kind = "Q"c OrElse S(K).Text = ".") AndAlso
                     Not {"ADD", "ALTER", "DROP", "WITH"}.Contains(S(K).U)
                TableName &= Raw(S, K, K + 1) : K += 1
            Loop
            Emit(TableName, True)
        End If
        Do While K < S.Count
            Dim T = S(K), U = T.U, Nx = If(K + 1 < S.Count, S(K + 1), New Tok With {.Text = ""})
            Select Case T.Kind
                Case "Q"c : Emit(Raw(S, K, K + 1), T.Sp)
                Case "S"c : Emit(T.Text, T.Sp)
                Case "X"c : Emit("'\x" & T.Text & "'::bytea", T.Sp)
                Case "P"c
                    Dim Pos As Integer
                    Emit(If(Params.TryGetValue(T.Text.ToLowerInvariant(), Pos), "$" & Pos, T.Text), T.Sp)
                Case "O"c
                    If T.Text = "(" Then
                        Depth += 1 : Limits.Remove(Depth) : After.Remove(Depth)
                        If PendingAfter IsNot Nothing Then After(Depth) = PendingAfter : PendingAfter = Nothing
                        Emit("(", T.Sp)
                        ' CREATE TABLE column list: a column definition follows "(".
                        If IsTable AndAlso Depth = 1 AndAlso F = "CREATE" AndAlso Not NotColumns.Contains(Nx.U) Then K = ColumnDef(K + 1) : Continue Do
                    ElseIf T.Text = ")" Then
                        If Limits.ContainsKey(Depth) Then Emit(Limits(Depth), True)
                        Emit(")", T.Sp)
                        If After.ContainsKey(Depth) Then Emit(After(Depth), False)
                        Depth -= 1
                    ElseIf T.Text = "," AndAlso IsTable Then
                        Emit(",", T.Sp)
                        If Depth = 1 AndAlso F = "CREATE" AndAlso Not NotColumns.Contains(Nx.U) Then K = ColumnDef(K + 1) : Continue Do
                        If Depth = 0 AndAlso AlterMode = "ADD" Then
                            Emit("ADD", True)
                            If Not NotColumns.Contains(Nx.U) Then K = ColumnDef(K + 1) : Continue Do
                        End If
                        If Depth = 0 AndAlso AlterMode = "DROP" AndAlso Nx.U <> "DROP" Then Emit("DROP COLUMN", True)
                    Else
                        Emit(T.Text, T.Sp)
                    End If
                Case Else
                    If U = "TOP" AndAlso (Nx.Kind = "N"c OrElse Nx.Text = "(") Then
                        Dim E = If(Nx.Text = "(", Close(S, K + 1), K + 2)
                        Dim Lim = String.Join("", S.GetRange(K + 1, E - K - 1).Select(Function(X) If(X.Kind = "P"c AndAlso Params.ContainsKey(X.Text.ToLowerInvariant()), "$" & Params(X.Text.ToLowerInvariant()), X.Text)))
                        Limits(Depth) = "LIMIT " & Lim
                        K = E : Continue Do
                    ElseIf (U = "GETDATE" OrElse U = "SYSDATETIME" OrElse U = "GETUTCDATE") AndAlso Nx.Text = "(" Then
                        Emit(If(U = "GETUTCDATE", "CAST(timezone('utc', clock_timestamp()) AS timestamp(3))", "CAST(clock_timestamp() AS timestamp(3))"), T.Sp)
                        K = Close(S, K + 1) : Continue Do
                    ElseIf Vars IsNot Nothing AndAlso Vars.ContainsKey(U) Then
                        Emit(Vars(U), T.Sp)                                         ' @@TRANCOUNT, @@IDENTITY
                    ElseIf U = "SCOPE_IDENTITY" AndAlso Nx.Text = "(" AndAlso Vars IsNot Nothing Then
                        Emit(Vars("@@IDENTITY"), T.Sp) : K = Close(S, K + 1) : Continue Do
                    ElseIf Funcs.ContainsKey(U) AndAlso Nx.Text = "(" Then
                        Emit(Funcs(U), T.Sp)
                    ElseIf U = "COUNT" AndAlso Nx.Text = "(" Then
                        Emit("CAST(count", T.Sp) : PendingAfter = " AS integer)"      ' SQL Server's COUNT is an int
                    ElseIf U = "LIKE" Then
                        Emit("ILIKE", T.Sp)                                         ' case-insensitive collation
                    ElseIf U = "AS" AndAlso IsType(Nx) AndAlso K + 2 < S.Count AndAlso (S(K + 2).Text = ")" OrElse S(K + 2).Text = "(") Then
                        Dim E = K + 2
                        If S(E).Text = "(" Then E = Close(S, E)
                        Emit("AS " & PgType(Nx.Text, Raw(S, K + 2, E)), T.Sp)
                        K = E : Continue Do
                    ElseIf U = "WITH" AndAlso Nx.Text = "(" AndAlso K + 2 < S.Count AndAlso Hints.Contains(S(K + 2).U) Then
                        K = Close(S, K + 1) : Continue Do                            ' table hints and index options
                    ElseIf (U = "CLUSTERED" OrElse U = "NONCLUSTERED" OrElse (IsTable AndAlso U = "ASC")) AndAlso (F = "CREATE" OrElse F = "ALTER") Then
                        ' not in PostgreSQL
                    ElseIf IsTable AndAlso ((U = "ON" AndAlso Nx.Kind = "Q"c) OrElse U = "TEXTIMAGE_ON") Then
                        K += 2 : Continue Do                                        ' ON [PRIMARY]
                    ElseIf IsTable AndAlso U = "IDENTITY" Then
                        Dim E = K + 1, Args = ""
                        If Nx.Text = "(" Then
                            E = Close(S, K + 1)
                            Dim V = Raw(S, K + 2, E - 1).Split(","c)
                            If V.Length = 2 Then Args = $" (START WITH {V(0)} INCREMENT BY {V(1)})"
                        End If
                        Emit("GENERATED BY DEFAULT AS IDENTITY" & Args, T.Sp)
                        K = E : Continue Do
                    ElseIf IsTable AndAlso Depth = 0 AndAlso U = "ADD" Then
                        AlterMode = "ADD" : Emit("ADD", T.Sp)
                        If Nx.U = "COLUMN" Then Emit("COLUMN", True) : K += 1
                        If Not NotColumns.Contains(S(K + 1).U) Then K = ColumnDef(K + 1) : Continue Do
                    ElseIf IsTable AndAlso Depth = 0 AndAlso U = "DROP" AndAlso Nx.U = "COLUMN" Then
                        AlterMode = "DROP" : Emit("DROP", T.Sp)
                    ElseIf IsTable AndAlso Depth = 0 AndAlso U = "ALTER" AndAlso Nx.U = "COLUMN" Then
                        ' ALTER COLUMN c type [NULL | NOT NULL]: type change, then nullability as SQL Server sets it.
                        Dim Col = Raw(S, K + 2, K + 3), E = K + 4
                        If E < S.Count AndAlso S(E).Text = "(" Then E = Close(S, E)
                        Dim Ty = PgType(S(K + 3).Text, Raw(S, K + 4, E))
                        Dim NotNull = S.Skip(E).Any(Function(X) X.U = "NOT")
                        Emit($"ALTER COLUMN {Col} TYPE {Ty} USING {Col}::{Ty}, ALTER COLUMN {Col} {If(NotNull, "SET", "DROP")} NOT NULL", T.Sp)
                        Exit Do
                    ElseIf F = "INSERT" AndAlso U = "VALUES" AndAlso Nx.Text = "(" AndAlso Columns IsNot Nothing AndAlso Not Sb.ToString().TrimEnd().EndsWith(")") Then
                        ' Positional VALUES: SQL Server skips identity and rowversion columns.
                        Dim Tb = Sb.ToString().Substring(Sb.ToString().ToUpperInvariant().IndexOf("INTO") + 4).Trim()
                        Dim Cols = Columns(Tb, Commas(S, K + 1).Count - 2)
                        If Cols IsNot Nothing Then Emit("(" & Cols & ")", True)
                        Emit("VALUES", T.Sp)
                    Else
                        Emit(Name(S, K), T.Sp)
                    End If
            End Select
            K += 1
        Loop
        If Limits.ContainsKey(0) Then Emit(Limits(0), True)
        If F = "DROP" AndAlso S2 = "DATABASE" Then Emit("WITH (FORCE)", True)
        R.Add(Sb.ToString())
        If RowVersion Then
            R.Add($"DROP TRIGGER IF EXISTS tds_rowversion ON {TableName}")
            R.Add($"CREATE TRIGGER tds_rowversion BEFORE INSERT OR UPDATE ON {TableName} FOR EACH ROW EXECUTE FUNCTION public.tds_rowversion_trg()")
        End If
        Return R
    End Function

    ''' <summary>Table named by INSERT [INTO] t, as PostgreSQL reads it.</summary>
    Public Shared Function InsertTable(S As List(Of Tok)) As String
        Dim I = If(S.Count > 1 AndAlso S(1).U = "INTO", 2, 1), E = I
        While E < S.Count AndAlso (S(E).Kind = "Q"c OrElse S(E).Text = "." OrElse (S(E).Kind = "W"c AndAlso S(E).U <> "VALUES" AndAlso S(E).U <> "SELECT" AndAlso S(E).U <> "DEFAULT"))
            E += 1
        End While
        Return Raw(S, I, E).Replace("'", "''")
    End Function

    ''' <summary>Spelling of every name in the statement, to give result columns the case the query uses.</summary>
    Public Shared Sub CollectNames(S As List(Of Tok), Names As Dictionary(Of String, String))
        For I = 0 To S.Count - 1                                            ' an alias (after AS) wins
            If (S(I).Kind = "W"c OrElse S(I).Kind = "Q"c) AndAlso (Not Names.ContainsKey(S(I).Text.ToLowerInvariant()) OrElse (I > 0 AndAlso S(I - 1).U = "AS")) Then
                Names(S(I).Text.ToLowerInvariant()) = S(I).Text
            End If
        Next
    End Sub

    ''' <summary>Objects each PostgreSQL database needs: the rowversion domain, sequence and trigger, and string "+".</summary>
    Public Const Setup As String = "DO $$BEGIN
PERFORM pg_advisory_xact_lock(14331433);
IF to_regtype('public.tds_rowversion') IS NULL THEN
  CREATE SEQUENCE IF NOT EXISTS public.tds_rowversion_seq;
  CREATE DOMAIN public.tds_rowversion AS bytea NOT NULL DEFAULT int8send(nextval('public.tds_rowversion_seq'));
  CREATE OR REPLACE FUNCTION public.tds_rowversion_trg() RETURNS trigger LANGUAGE plpgsql AS $f$
  DECLARE c name;
  BEGIN
    FOR c IN SELECT attname FROM pg_attribute WHERE attrelid = TG_RELID AND atttypid = 'public.tds_rowversion'::regtype AND NOT attisdropped LOOP
      NEW := jsonb_populate_record(NEW, jsonb_build_object(c, int8send(nextval('public.tds_rowversion_seq'))));
    END LOOP;
    RETURN NEW;
  END $f$;
  CREATE OPERATOR public.+ (LEFTARG = text, RIGHTARG = text, FUNCTION = textcat);
END IF;
IF to_regprocedure('public.tds_trunc(text)') IS NULL THEN
  CREATE FUNCTION public.tds_trunc(numeric) RETURNS numeric LANGUAGE sql IMMUTABLE AS 'SELECT trunc($1)';
  CREATE FUNCTION public.tds_trunc(double precision) RETURNS double precision LANGUAGE sql IMMUTABLE AS 'SELECT trunc($1)';
  CREATE FUNCTION public.tds_trunc(integer) RETURNS integer LANGUAGE sql IMMUTABLE AS 'SELECT $1';
  CREATE FUNCTION public.tds_trunc(bigint) RETURNS bigint LANGUAGE sql IMMUTABLE AS 'SELECT $1';
  CREATE FUNCTION public.tds_trunc(text) RETURNS text LANGUAGE sql IMMUTABLE AS 'SELECT $1';
END IF;
END$$"
End Class
