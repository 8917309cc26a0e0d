' Stand-in for Microsoft SQL Server, used to run the project here: turns the T-SQL that the project
' and the host send into PostgreSQL statements (types, rowversion, bit, ISNULL, LIKE, sp_rename,
' ALTER COLUMN ...). PostgreSQL does all the work.
Imports System.Text

''' <summary>A T-SQL token. Kind: W word, S string, N number, P @param, O operator.</summary>
Public Class Tok
    Public Kind As Char, Text As String, Sp As Boolean
    Public ReadOnly Property U As String
        Get
            Return If(Kind = "W"c, Text.ToUpperInvariant(), Text)
        End Get
    End Property
End Class

Public Class TSql
    Public Const RowVersionType As String = "public.tds_rowversion"

    Public Shared Function Tokenize(Sql As String) As List(Of Tok)
        Dim R As New List(Of Tok), I = 0, N = Sql.Length, Sp = False
        While I < N
            Dim C = Sql(I), St = I, K = "O"c
            Dim Nx As Char = If(I + 1 < N, Sql(I + 1), ChrW(0))
            If Char.IsWhiteSpace(C) Then
                Sp = True : I += 1 : Continue While
            End If
            Dim Txt As String
            If (C = "N"c OrElse C = "n"c) AndAlso Nx = "'"c Then I += 1 : C = "'"c : St = I
            If C = "'"c Then
                I += 1
                While I < N AndAlso Not (Sql(I) = "'"c AndAlso (I + 1 >= N OrElse Sql(I + 1) <> "'"c))
                    I += If(Sql(I) = "'"c, 2, 1)
                End While
                I += 1 : K = "S"c : Txt = Sql.Substring(St, Math.Min(I, N) - St)
            ElseIf Char.IsDigit(C) Then
                While I < N AndAlso (Char.IsLetterOrDigit(Sql(I)) OrElse Sql(I) = "."c) : I += 1 : End While
                K = "N"c : Txt = Sql.Substring(St, I - St)
            ElseIf Char.IsLetter(C) OrElse C = "_"c OrElse C = "@"c Then
                I += 1
                While I < N AndAlso (Char.IsLetterOrDigit(Sql(I)) OrElse Sql(I) = "_"c) : I += 1 : End While
                Txt = Sql.Substring(St, I - St)
                K = If(C = "@"c, "P"c, "W"c)
            Else
                I += 1
                Txt = C
            End If
            R.Add(New Tok With {.Kind = K, .Text = Txt, .Sp = Sp})
            Sp = False
        End While
        Return R
    End Function

    ''' <summary>Splits a batch into statements at ";".</summary>
    Public Shared Function Split(Toks As List(Of Tok)) As List(Of List(Of Tok))
        Dim R As New List(Of List(Of Tok)), Cur As New List(Of Tok), Depth = 0
        For Each T In Toks
            If T.Text = "(" Then Depth += 1
            If T.Text = ")" Then Depth -= 1
            If T.Kind = "O"c AndAlso T.Text = ";" AndAlso Depth <= 0 Then
                If Cur.Count > 0 Then R.Add(Cur) : Cur = New List(Of Tok)
                Continue For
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
            Case "NVARCHAR" : Return If(A = "(MAX)", "text", "varchar" & A)
            Case "VARBINARY" : Return "bytea"
            Case "ROWVERSION" : Return RowVersionType
            Case "BIT" : Return "smallint"                     ' int2 is kept for bit: it comes back as TDS bit
            Case "INT" : Return "integer"
            Case "DECIMAL" : Return "numeric" & A
            Case "DATETIME" : Return "timestamp(3)"
        End Select
        Return Nothing
    End Function

    ''' <summary>Text of the tokens From..To-1 as they came (for arguments of types).</summary>
    Private Shared Function Raw(S As List(Of Tok), From As Integer, [To] As Integer) As String
        Return String.Concat(S.Skip(From).Take([To] - From).Select(Function(T) T.Text))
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

    ''' <summary>
    ''' Translates one statement. Params maps "@name" to its PostgreSQL position. Returns the PostgreSQL statements.
    ''' </summary>
    Public Shared Function Translate(S As List(Of Tok), Params As Dictionary(Of String, Integer)) As List(Of String)
        Dim R As New List(Of String)
        If S(0).U = "SP_RENAME" Then                                             ' sp_rename 'table.column', 'name', 'COLUMN'
            Dim A = S.Where(Function(T) T.Kind = "S"c).Select(Function(T) T.Text.Trim("'"c)).ToList(), Dot = A(0).LastIndexOf("."c)
            R.Add($"ALTER TABLE {A(0).Substring(0, Dot)} RENAME COLUMN {A(0).Substring(Dot + 1)} TO {A(1)}")
            Return R
        End If
        ' CAST(x AS int) truncates in SQL Server where PostgreSQL rounds, so it becomes CAST(trunc(x) AS int).
        For At = S.Count - 2 To 0 Step -1
            Dim E = If(S(At).U = "CAST" AndAlso S(At + 1).Text = "(", Close(S, At + 1), 0)
            If E > 0 AndAlso S(E - 2).U = "INT" Then
                S.Insert(E - 3, New Tok With {.Kind = "O"c, .Text = ")"})
                S.InsertRange(At + 2, {New Tok With {.Kind = "W"c, .Text = "trunc"}, New Tok With {.Kind = "O"c, .Text = "("}})
            End If
        Next

        Dim Sb As New StringBuilder, Depth = 0, After As New Dictionary(Of Integer, String)
        Dim PendingAfter As String = Nothing, RowVersion = False
        Dim Emit = Sub(Txt As String, Sp As Boolean)
                       If Sp AndAlso Sb.Length > 0 Then Sb.Append(" "c)
                       Sb.Append(Txt)
                   End Sub
        Dim K = 0
        Do While K < S.Count
            Dim T = S(K), U = T.U, Nx = If(K + 1 < S.Count, S(K + 1), New Tok With {.Text = ""})
            If T.Kind = "P"c Then
                Dim Pos As Integer
                Emit(If(Params.TryGetValue(T.Text.ToLowerInvariant(), Pos), "$" & Pos, T.Text), T.Sp)
            ElseIf T.Text = "(" Then
                Depth += 1 : After.Remove(Depth)
                If PendingAfter IsNot Nothing Then After(Depth) = PendingAfter : PendingAfter = Nothing
                Emit("(", T.Sp)
            ElseIf T.Text = ")" Then
                Emit(")", T.Sp)
                If After.ContainsKey(Depth) Then Emit(After(Depth), False)
                Depth -= 1
            ElseIf T.Kind <> "W"c Then
                Emit(T.Text, T.Sp)
            ElseIf PgType(T.Text, "") IsNot Nothing Then
                Dim E = If(Nx.Text = "(", Close(S, K + 1), K + 1)
                Dim Ty = PgType(T.Text, Raw(S, K + 1, E))
                RowVersion = RowVersion OrElse Ty = RowVersionType
                Emit(Ty, T.Sp)
                K = E : Continue Do
            ElseIf U = "GETDATE" Then
                Emit("CAST(clock_timestamp() AS timestamp(3))", T.Sp)
                K = Close(S, K + 1) : Continue Do
            ElseIf U = "ISNULL" Then
                Emit("coalesce", T.Sp)
            ElseIf U = "COUNT" Then
                Emit("CAST(count", T.Sp) : PendingAfter = " AS integer)"          ' SQL Server's COUNT is an int
            ElseIf U = "LIKE" Then
                Emit("ILIKE", T.Sp)                                             ' case-insensitive collation
            ElseIf U = "IDENTITY" Then
                Emit("GENERATED BY DEFAULT AS IDENTITY", T.Sp)                  ' IDENTITY(1,1)
                K = Close(S, K + 1) : Continue Do
            ElseIf U = "ALTER" AndAlso Nx.U = "COLUMN" Then
                ' ALTER COLUMN c type [NULL | NOT NULL]: type change, then nullability as SQL Server sets it.
                Dim Col = S(K + 2).Text, E = If(K + 4 < S.Count AndAlso S(K + 4).Text = "(", Close(S, K + 4), K + 4)
                Dim NotNull = S.Skip(E).Any(Function(X) X.U = "NOT")
                Emit($"ALTER COLUMN {Col} TYPE {PgType(S(K + 3).Text, Raw(S, K + 4, E))}, ALTER COLUMN {Col} {If(NotNull, "SET", "DROP")} NOT NULL", T.Sp)
                Exit Do
            Else
                Emit(T.Text, T.Sp)
            End If
            K += 1
        Loop
        R.Add(Sb.ToString())
        If RowVersion Then                                                  ' CREATE TABLE name (...)
            Dim Table = Raw(S, 2, S.FindIndex(Function(X) X.Text = "("))
            R.Add($"CREATE TRIGGER tds_rowversion BEFORE INSERT OR UPDATE ON {Table} FOR EACH ROW EXECUTE FUNCTION public.tds_rowversion_trg()")
        End If
        Return R
    End Function

    ''' <summary>Objects each PostgreSQL database needs: the rowversion domain, sequence and trigger, and string "+".</summary>
    Public Const Setup As String = "DO $$BEGIN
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
END$$"
End Class
