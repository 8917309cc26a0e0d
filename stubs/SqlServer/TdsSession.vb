' Stand-in for Microsoft SQL Server, used to run the project here: one TDS connection (pre-login without
' encryption, login, SQL batch, RPC sp_executesql, transaction requests, attention). Each statement is
' translated (TSql) and run on this session's own PostgreSQL connection; results go back as TDS tokens.
Imports System.Collections.Concurrent
Imports System.Data.SqlTypes
Imports System.Globalization
Imports System.IO
Imports System.Net.Sockets
Imports System.Text
Imports System.Text.RegularExpressions
Imports Npgsql
Imports NpgsqlTypes

Public Class TdsSession
    Private ReadOnly Client As TcpClient, Net As NetworkStream, PgBase As String
    Private Pg As NpgsqlConnection, PgConn As String, Current As NpgsqlCommand
    Private PacketSize As Integer = 4096, PacketId As Byte, InTran As Boolean, TranId As Long, Cancelled As Boolean
    Private ReadOnly Out As New MemoryStream, W As BinaryWriter
    Private LastDone As Long = -1, LastInsert As String = ""          ' table of the last INSERT, for SCOPE_IDENTITY()
    Private Shared ReadOnly Collation As Byte() = {&H9, &H4, &HD0, 0, &H34}     ' SQL_Latin1_General_CP1_CI_AS
    Private Shared ReadOnly Epoch As New DateTime(1900, 1, 1)
    Private Shared ReadOnly Trace As Boolean = Environment.GetEnvironmentVariable("TDS_TRACE") IsNot Nothing
    ' SQL Server's error numbers for the PostgreSQL SQLSTATEs a caller may look at (others are 50000).
    Private Shared ReadOnly Numbers As New Dictionary(Of String, Integer) From {{"23505", 2627}, {"23502", 515}, {"23503", 547},
        {"42P01", 208}, {"42703", 207}, {"42P07", 2714}, {"42P06", 2714}, {"42701", 2705}, {"42601", 102}, {"22012", 8134},
        {"22001", 8152}, {"40P01", 1205}, {"57014", 3621}}

    Private Class Msg
        Public Type, Status As Byte, Data As Byte()
    End Class

    Sub New(C As TcpClient, PgConnection As String)
        Client = C : Net = C.GetStream() : PgBase = PgConnection : W = New BinaryWriter(Out)
        C.NoDelay = True
    End Sub

    ''' <summary>A reader thread queues the client's messages (and cancels on attention); this thread answers them.</summary>
    Public Sub Run()
        Dim Q As New BlockingCollection(Of Msg)
        Dim Reader As New Threading.Thread(
            Sub()
                Try
                    Do
                        Dim M = ReadMessage()
                        If M Is Nothing Then Exit Do
                        If Trace Then Console.WriteLine($"{Now:HH:mm:ss.fff} <- type {M.Type} status {M.Status} len {M.Data.Length}")
                        If M.Type = 6 Then Cancelled = True : Current?.Cancel()
                        Q.Add(M)
                    Loop
                    Current?.Cancel()                                       ' client gone: stop its statement
                Catch
                End Try
                Q.CompleteAdding()
            End Sub) With {.IsBackground = True}
        Reader.Start()
        Try
            For Each M In Q.GetConsumingEnumerable()
                If (M.Status And 8) <> 0 AndAlso InTran Then PgExec("ROLLBACK") : InTran = False    ' pooled connection reset
                Select Case M.Type
                    Case 18 : PreLogin()
                    Case 16 : If Not Login(M.Data) Then Exit For
                    Case 1 : RunSql(Encoding.Unicode.GetString(M.Data, BitConverter.ToInt32(M.Data, 0), M.Data.Length - BitConverter.ToInt32(M.Data, 0)), Nothing)
                    Case 3 : Rpc(M.Data)
                    Case 14 : TranRequest(M.Data)
                    Case 6 : Cancelled = False : Done(&HFD, &H20, 0, 0) : Send()
                End Select
            Next
        Catch ex As Exception
            Console.WriteLine("Session ended: " & ex.Message)
        Finally
            Try
                If InTran Then PgExec("ROLLBACK")
            Catch
            End Try
            Pg?.Dispose()
            Client.Close()
        End Try
    End Sub

    ' ---- packets ----
    Private Function ReadMessage() As Msg
        Dim M As Msg = Nothing, Body As New MemoryStream, H(7) As Byte
        Do
            If Not ReadFull(H) Then Return Nothing
            Dim B((H(2) * 256 + H(3)) - 9) As Byte
            If Not ReadFull(B) Then Return Nothing
            If M Is Nothing Then M = New Msg With {.Type = H(0), .Status = H(1)}
            Body.Write(B, 0, B.Length)
        Loop Until (H(1) And 1) <> 0
        M.Data = Body.ToArray()
        Return M
    End Function

    Private Function ReadFull(B As Byte()) As Boolean
        Dim Pos = 0
        While Pos < B.Length
            Dim N = Net.Read(B, Pos, B.Length - Pos)
            If N <= 0 Then Return False
            Pos += N
        End While
        Return True
    End Function

    ''' <summary>Sends the tokens written so far as one message, in packets of the agreed size.</summary>
    Private Sub Send()
        W.Flush()
        Dim Data = Out.ToArray(), Pos = 0
        Out.SetLength(0) : LastDone = -1
        Do
            Dim N = Math.Min(PacketSize - 8, Data.Length - Pos), P(N + 7) As Byte
            P(0) = 4 : P(1) = If(Pos + N >= Data.Length, 1, 0) : P(2) = CByte((N + 8) >> 8) : P(3) = CByte((N + 8) And 255)
            P(6) = PacketId : PacketId = CByte((PacketId + 1) Mod 256)
            Buffer.BlockCopy(Data, Pos, P, 8, N)
            Net.Write(P, 0, P.Length)
            Pos += N
        Loop While Pos < Data.Length
    End Sub

    ' ---- tokens ----
    Private Sub BVarChar(S As String)
        W.Write(CByte(S.Length)) : W.Write(Encoding.Unicode.GetBytes(S))
    End Sub

    Private Shared Function BVar(S As String) As Byte()
        Return {CByte(S.Length)}.Concat(Encoding.Unicode.GetBytes(S)).ToArray()
    End Function

    Private Sub EnvChange(Type As Byte, NewValue As Byte(), OldValue As Byte())
        W.Write(CByte(&HE3)) : W.Write(CUShort(1 + NewValue.Length + OldValue.Length)) : W.Write(Type)
        W.Write(NewValue) : W.Write(OldValue)
    End Sub

    ''' <summary>DONE (FD), DONEPROC (FE) or DONEINPROC (FF). Status: 1 more, 2 error, 0x10 count, 0x20 attention.</summary>
    Private Sub Done(Token As Byte, Status As Integer, CurCmd As Integer, Count As Long)
        W.Write(Token) : W.Flush() : LastDone = Out.Position
        W.Write(CUShort(Status Or If(InTran, 4, 0))) : W.Write(CUShort(CurCmd)) : W.Write(Count)
    End Sub

    Private Sub ErrorToken(Number As Integer, Cls As Byte, Message As String)
        Message = Left(Message, 2000)
        W.Write(CByte(&HAA)) : W.Write(CUShort(4 + 1 + 1 + 2 + Message.Length * 2 + 1 + 20 + 1 + 4))
        W.Write(Number) : W.Write(CByte(1)) : W.Write(Cls)
        W.Write(CUShort(Message.Length)) : W.Write(Encoding.Unicode.GetBytes(Message))
        BVarChar("SQLSTANDIN") : BVarChar("") : W.Write(1)             ' server, procedure, line
    End Sub

    ' ---- pre-login and login ----
    Private Sub PreLogin()
        ' VERSION, ENCRYPTION = NOT_SUP (no TLS at all), INSTOPT = 0, MARS = off
        Dim Opts = {(0, New Byte() {14, 0, 0, 0, 0, 0}), (1, New Byte() {2}), (2, New Byte() {0}), (4, New Byte() {0})}
        Dim Off = Opts.Length * 5 + 1
        For Each O In Opts
            W.Write(New Byte() {CByte(O.Item1), 0, CByte(Off), 0, CByte(O.Item2.Length)})
            Off += O.Item2.Length
        Next
        W.Write(CByte(&HFF))
        For Each O In Opts : W.Write(O.Item2) : Next
        Send()
    End Sub

    ''' <summary>LOGIN7: any user and password; the database names the PostgreSQL database (master is postgres).</summary>
    Private Function Login(P As Byte()) As Boolean
        PacketSize = Math.Max(512, Math.Min(32767, BitConverter.ToInt32(P, 8)))
        Dim Db = Encoding.Unicode.GetString(P, BitConverter.ToUInt16(P, 68), BitConverter.ToUInt16(P, 70) * 2)
        If Db = "" Then Db = "master"
        Dim PgDb = If(Db.ToLowerInvariant() = "master", "postgres", Db.ToLowerInvariant())
        Try
            PgConn = New NpgsqlConnectionStringBuilder(PgBase) With {.Database = PgDb, .Pooling = False}.ConnectionString
            Pg = New NpgsqlConnection(PgConn) : Pg.Open() : PgExec(TSql.Setup)
        Catch ex As Exception
            ' 18456, not 4060: SqlClient retries 4060 (transient) for 10 s.
            ErrorToken(18456, 14, $"Cannot open database ""{Db}"" requested by the login. The login failed. ({ex.Message})")
            Done(&HFD, 2, 0, 0) : Send()
            Return False
        End Try
        EnvChange(1, BVar(Db), BVar("master"))
        EnvChange(7, {5, &H9, &H4, &HD0, 0, &H34}, {0})
        Const Prog = "Microsoft SQL Server"
        W.Write(CByte(&HAD)) : W.Write(CUShort(1 + 4 + 1 + Prog.Length * 2 + 4)) : W.Write(CByte(1))
        W.Write(New Byte() {&H74, 0, 0, 4}) : BVarChar(Prog) : W.Write(New Byte() {14, 0, 0, 0})   ' TDS 7.4, version 14
        EnvChange(4, BVar(PacketSize.ToString()), BVar(PacketSize.ToString()))
        Done(&HFD, 0, 0, 0) : Send()
        Return True
    End Function

    ' ---- requests ----
    Private Sub PgExec(Sql As String)
        Using C As New NpgsqlCommand(Sql, Pg)
            C.ExecuteNonQuery()
        End Using
    End Sub

    ''' <summary>Transaction manager request: begin, commit, rollback, save (what SqlTransaction sends).</summary>
    Private Sub TranRequest(P As Byte())
        Dim R As New BinaryReader(New MemoryStream(P))
        R.BaseStream.Position = BitConverter.ToInt32(P, 0)
        Dim Kind = R.ReadUInt16(), Id = New Byte() {8}.Concat(BitConverter.GetBytes(TranId + If(Kind = 5, 1, 0))).ToArray()
        Try
            If Kind = 5 Then
                Dim Iso = R.ReadByte()
                PgExec("BEGIN ISOLATION LEVEL " & If(Iso = 1, "READ UNCOMMITTED", If(Iso = 3 OrElse Iso = 5, "REPEATABLE READ", If(Iso = 4, "SERIALIZABLE", "READ COMMITTED"))))
                InTran = True : TranId += 1
                EnvChange(8, Id, {0})
            Else
                Dim Name = Encoding.Unicode.GetString(R.ReadBytes(R.ReadByte()))     ' SqlClient sends the length in bytes
                If Kind = 9 Then
                    PgExec($"SAVEPOINT ""{Name}""")
                ElseIf Kind = 8 AndAlso Name <> "" Then
                    PgExec($"ROLLBACK TO SAVEPOINT ""{Name}""")
                Else
                    PgExec(If(Kind = 7, "COMMIT", "ROLLBACK")) : InTran = False
                    EnvChange(CByte(If(Kind = 7, 9, 10)), {0}, Id)
                End If
            End If
            Done(&HFD, 0, 0, 0)
        Catch ex As Exception
            ErrorToken(3902, 16, ex.Message) : Done(&HFD, 2, 0, 0)
        End Try
        Send()
    End Sub

    ''' <summary>RPC: only sp_executesql (by id 10 or by name): statement, declarations, then the parameters.</summary>
    Private Sub Rpc(P As Byte())
        Dim R As New BinaryReader(New MemoryStream(P))
        R.BaseStream.Position = BitConverter.ToInt32(P, 0)
        Dim NameLen = R.ReadUInt16()
        Dim Proc = If(NameLen = &HFFFF, If(R.ReadUInt16() = 10, "sp_executesql", "?"), Encoding.Unicode.GetString(R.ReadBytes(NameLen * 2)))
        R.ReadUInt16()
        Dim Ps As New List(Of (Name As String, Value As (Object, NpgsqlDbType)))
        Try
            While R.BaseStream.Position < P.Length
                Dim Name = Encoding.Unicode.GetString(R.ReadBytes(R.ReadByte() * 2))
                R.ReadByte()                                                ' status (output parameters are not returned)
                Ps.Add((Name, ReadValue(R)))
            End While
            If Proc.ToLowerInvariant() <> "sp_executesql" OrElse Ps.Count = 0 Then Throw New NotSupportedException($"Could not find stored procedure '{Proc}'.")
        Catch ex As Exception
            ErrorToken(2812, 16, ex.Message) : Done(&HFE, 2, 0, 0) : Send()
            Return
        End Try
        Dim Pars As New Dictionary(Of String, (Object, NpgsqlDbType))(StringComparer.OrdinalIgnoreCase)
        For I = 2 To Ps.Count - 1 : Pars(Ps(I).Name) = Ps(I).Value : Next
        RunSql(CStr(Ps(0).Value.Item1), Pars)
    End Sub

    ''' <summary>Runs a batch (Pars Nothing) or the text of sp_executesql, statement by statement; stops at the first error.</summary>
    Private Sub RunSql(Sql As String, Pars As Dictionary(Of String, (Object, NpgsqlDbType)), Optional Again As Boolean = False)
        W.Flush()
        Dim Failed = False, Start = Out.Position, Mark = Start, MarkDone = LastDone
        Try
            For Each S In TSql.Split(TSql.Tokenize(Sql))
                If Cancelled Then Exit For
                ' PostgreSQL parameters of this statement, numbered in order of first use.
                Dim Map As New Dictionary(Of String, Integer), Vals As New List(Of (Object, NpgsqlDbType)), Names As New Dictionary(Of String, String)
                For Each T In S
                    If T.Kind = "P"c AndAlso Pars IsNot Nothing AndAlso Pars.ContainsKey(T.Text) AndAlso Not Map.ContainsKey(T.Text.ToLowerInvariant()) Then
                        Vals.Add(Pars(T.Text)) : Map(T.Text.ToLowerInvariant()) = Vals.Count
                    End If
                Next
                TSql.CollectNames(S, Names)
                Dim Vars As New Dictionary(Of String, String) From {{"@@TRANCOUNT", If(InTran, "1", "0")},
                    {"@@IDENTITY", $"(SELECT CAST(currval(pg_get_serial_sequence('{LastInsert}', attname)) AS numeric(38,0)) FROM pg_attribute WHERE attrelid = to_regclass('{LastInsert}') AND attidentity <> '' LIMIT 1)"}}
                If S(0).U = "INSERT" Then LastInsert = TSql.InsertTable(S)
                For Each Q In TSql.Translate(S, Map, AddressOf Columns, Vars)
                    W.Flush() : Mark = Out.Position : MarkDone = LastDone
                    Execute(Q, Vals, Names, CByte(If(Pars Is Nothing, &HFD, &HFF)), 0)
                Next
            Next
        Catch ex As Exception When Not Again AndAlso Not InTran AndAlso Pg.FullState <> Data.ConnectionState.Open AndAlso Mark = Start
            ' The PostgreSQL connection was lost (e.g. its database dropped and made again) before anything ran: reconnect.
            Pg.Dispose() : Pg = New NpgsqlConnection(PgConn) : Pg.Open() : PgExec(TSql.Setup)
            Out.SetLength(Start) : RunSql(Sql, Pars, True)
            Return
        Catch ex As Exception
            Failed = True
            W.Flush() : Out.SetLength(Mark) : LastDone = MarkDone          ' drop a half-written result
            If Trace Then Console.WriteLine(ex.ToString())
            Dim Pe = TryCast(ex, PostgresException), Number = 50000
            If Pe IsNot Nothing Then Numbers.TryGetValue(Pe.SqlState, Number)
            ErrorToken(Number, 16, If(Pe Is Nothing, ex.Message, Pe.MessageText))
        End Try
        If Pars IsNot Nothing Then
            W.Write(CByte(&H79)) : W.Write(0)                               ' RETURNSTATUS 0
            Done(&HFE, If(Failed, 2, 0), 0, 0)
        ElseIf Failed OrElse LastDone < 0 Then
            Done(&HFD, If(Failed, 2, 0), 0, 0)
        Else
            W.Flush() : Out.GetBuffer()(CInt(LastDone)) = Out.GetBuffer()(CInt(LastDone)) And CByte(&HFE)   ' last DONE: no more
        End If
        Send()
    End Sub

    ''' <summary>Runs one PostgreSQL statement and writes its result set and DONE. In a transaction a failed
    ''' statement is undone alone (savepoint), as SQL Server does. Mode 1 sends typed parameters as text (SQL Server
    ''' converts them to the column's type), mode 2 sends untyped strings as text (where PostgreSQL cannot infer a type).</summary>
    Private Sub Execute(Sql As String, Vals As List(Of (Object, NpgsqlDbType)), Names As Dictionary(Of String, String), DoneTok As Byte, Mode As Integer)
        Using Cmd As New NpgsqlCommand(Sql, Pg)
            For Each V In Vals
                Dim P As New NpgsqlParameter With {.NpgsqlDbType = V.Item2, .Value = V.Item1}
                If Mode = 1 AndAlso V.Item2 <> NpgsqlDbType.Bytea Then
                    P.NpgsqlDbType = NpgsqlDbType.Unknown
                    P.Value = If(TypeOf V.Item1 Is DateTime, CDate(V.Item1).ToString("yyyy-MM-dd HH:mm:ss.fffffff"), If(IsDBNull(V.Item1), V.Item1, Convert.ToString(V.Item1, CultureInfo.InvariantCulture)))
                End If
                If Mode = 2 AndAlso V.Item2 = NpgsqlDbType.Unknown Then P.NpgsqlDbType = NpgsqlDbType.Text
                Cmd.Parameters.Add(P)
            Next
            If InTran Then PgExec("SAVEPOINT tds_stmt")
            Current = Cmd
            Try
                Using Rd = Cmd.ExecuteReader()
                    Dim Verb = Sql.TrimStart().Split(" "c, "("c)(0).ToUpperInvariant()
                    If Rd.FieldCount > 0 Then
                        Dim Rows As New List(Of Object())
                        While Rd.Read()
                            Dim A(Rd.FieldCount - 1) As Object
                            Rd.GetValues(A) : Rows.Add(A)
                        End While
                        WriteResult(Rd, Rows, Names)
                        Done(DoneTok, &H11, If(Verb = "SELECT", &HC1, &HC3), Rows.Count)
                    Else
                        Rd.Close()
                        If {"INSERT", "UPDATE", "DELETE", "MERGE"}.Contains(Verb) Then
                            Done(DoneTok, &H11, If(Verb = "INSERT", &HC3, If(Verb = "DELETE", &HC4, &HC5)), Rd.RecordsAffected)
                        Else
                            Done(DoneTok, 1, 0, 0)
                        End If
                    End If
                End Using
                If InTran Then PgExec("RELEASE SAVEPOINT tds_stmt")
            Catch ex As PostgresException
                If InTran Then PgExec("ROLLBACK TO SAVEPOINT tds_stmt") : PgExec("RELEASE SAVEPOINT tds_stmt")
                If Mode = 0 AndAlso {"42883", "42804"}.Contains(ex.SqlState) AndAlso Vals.Any(Function(V) V.Item2 <> NpgsqlDbType.Unknown) Then
                    Execute(Sql, Vals, Names, DoneTok, 1) : Return
                ElseIf Mode < 2 AndAlso {"42P08", "42P18", "42725"}.Contains(ex.SqlState) AndAlso Vals.Any(Function(V) V.Item2 = NpgsqlDbType.Unknown) Then
                    Execute(Sql, Vals, Names, DoneTok, 2) : Return
                End If
                Throw
            Finally
                Current = Nothing
            End Try
        End Using
    End Sub

    ''' <summary>Column list of a positional INSERT when the count of values leaves out identity and rowversion columns.</summary>
    Private Function Columns(Table As String, Count As Integer) As String
        Using Cmd As New NpgsqlCommand("SELECT string_agg(quote_ident(attname), ',' ORDER BY attnum) FILTER (WHERE attidentity = '' AND atttypid <> to_regtype('" &
                                       TSql.RowVersionType & "')), count(*) FROM pg_attribute WHERE attrelid = to_regclass($1) AND attnum > 0 AND NOT attisdropped", Pg)
            Cmd.Parameters.Add(New NpgsqlParameter With {.Value = Table})
            Using Rd = Cmd.ExecuteReader()
                Rd.Read()
                Return If(Rd.IsDBNull(0) OrElse Rd.GetInt64(1) = Count, Nothing, Rd.GetString(0))
            End Using
        End Using
    End Function

    ' ---- results ----
    ''' <summary>COLMETADATA and ROWs. int2 and boolean are bit; varchar(n) up to 4000 is nvarchar(n), other values
    ''' nvarchar(max) text; bytea is varbinary(max); numeric keeps its precision and scale (else the data's scale).
    ''' Columns get the spelling the query uses.</summary>
    Private Sub WriteResult(Rd As NpgsqlDataReader, Rows As List(Of Object()), Names As Dictionary(Of String, String))
        Dim N = Rd.FieldCount, K(N - 1) As Char, Prec(N - 1) As Byte, Scale(N - 1) As Byte
        W.Write(CByte(&H81)) : W.Write(CUShort(N))
        For I = 0 To N - 1
            Dim M = Regex.Match(Rd.GetDataTypeName(I), "\((\d+)(?:,\s*(\d+))?\)"), J = I
            W.Write(0) : W.Write(CUShort(1))                                ' user type; nullable
            Select Case Rd.GetDataTypeOID(I)
                Case 16, 21 : K(I) = "b"c : W.Write(New Byte() {&H68, 1})
                Case 23 : K(I) = "i"c : W.Write(New Byte() {&H26, 4})
                Case 20 : K(I) = "l"c : W.Write(New Byte() {&H26, 8})
                Case 700 : K(I) = "f"c : W.Write(New Byte() {&H6D, 4})
                Case 701 : K(I) = "d"c : W.Write(New Byte() {&H6D, 8})
                Case 1114, 1184, 1082 : K(I) = "t"c : W.Write(New Byte() {&H6F, 8})
                Case 17 : K(I) = "B"c : W.Write(CByte(&HA5)) : W.Write(UShort.MaxValue)
                Case 1700
                    K(I) = "m"c : Prec(I) = 38
                    If M.Success Then
                        Prec(I) = CByte(M.Groups(1).Value) : Scale(I) = CByte("0" & M.Groups(2).Value)
                    Else
                        Scale(I) = CByte(Rows.Select(Function(R) If(IsDBNull(R(J)), 0, (Decimal.GetBits(CDec(R(J)))(3) >> 16) And 255)).DefaultIfEmpty(0).Max())
                    End If
                    W.Write(New Byte() {&H6A, 17, Prec(I), Scale(I)})
                Case Else
                    Dim Len = If(M.Success AndAlso {1042UI, 1043UI}.Contains(Rd.GetDataTypeOID(I)) AndAlso CInt(M.Groups(1).Value) <= 4000, CInt(M.Groups(1).Value) * 2, &HFFFF)
                    K(I) = If(Len = &HFFFF, "S"c, "s"c)
                    W.Write(CByte(&HE7)) : W.Write(CUShort(Len)) : W.Write(Collation)
            End Select
            Dim Name = Rd.GetName(I), Orig As String = Nothing
            If Name = "?column?" Then Name = ""
            BVarChar(If(Names.TryGetValue(Name, Orig), Orig, Name))
        Next
        For Each Row In Rows
            W.Write(CByte(&HD1))
            For I = 0 To N - 1
                WriteValue(K(I), Row(I), Prec(I), Scale(I))
            Next
        Next
    End Sub

    Private Sub WriteValue(K As Char, V As Object, Prec As Byte, Scale As Byte)
        If IsDBNull(V) Then
            If K = "S"c OrElse K = "B"c Then W.Write(ULong.MaxValue) Else If K = "s"c Then W.Write(UShort.MaxValue) Else W.Write(CByte(0))
            Return
        End If
        Select Case K
            Case "b"c : W.Write(CByte(1)) : W.Write(CByte(If(CBool(V), 1, 0)))
            Case "i"c : W.Write(CByte(4)) : W.Write(CInt(V))
            Case "l"c : W.Write(CByte(8)) : W.Write(CLng(V))
            Case "f"c : W.Write(CByte(4)) : W.Write(CSng(V))
            Case "d"c : W.Write(CByte(8)) : W.Write(CDbl(V))
            Case "m"c
                Dim D = SqlDecimal.ConvertToPrecScale(New SqlDecimal(CDec(V)), Prec, Scale)
                W.Write(CByte(17)) : W.Write(CByte(If(D.IsPositive, 1, 0)))
                For Each X In D.Data : W.Write(X) : Next
            Case "t"c
                Dim T = If(TypeOf V Is DateOnly, CType(V, DateOnly).ToDateTime(TimeOnly.MinValue), CDate(V))
                If T.Kind = DateTimeKind.Utc Then T = T.ToLocalTime()
                W.Write(CByte(8)) : W.Write(CInt((T.Date - Epoch).TotalDays)) : W.Write(CUInt(Math.Min(25919999L, CLng(T.TimeOfDay.Ticks * 3 / 100000.0))))
            Case "B"c : Plp(CType(V, Byte()))
            Case Else
                Dim B = Encoding.Unicode.GetBytes(Convert.ToString(V, CultureInfo.InvariantCulture))
                If K = "s"c Then W.Write(CUShort(B.Length)) : W.Write(B) Else Plp(B)
        End Select
    End Sub

    Private Sub Plp(B As Byte())
        W.Write(CULng(B.Length))
        If B.Length > 0 Then W.Write(B.Length) : W.Write(B)
        W.Write(0)
    End Sub

    ' ---- RPC parameter values: strings go untyped (PostgreSQL infers them from context), bit as smallint ----
    Private Shared Function ReadValue(R As BinaryReader) As (Object, NpgsqlDbType)
        Dim T = R.ReadByte(), L As Integer, B As Byte()
        Select Case T
            Case &H30, &H32, &H34, &H38, &H7F, &H3E, &H3D, &H3C                          ' fixed-length types
                L = If(T = &H30 OrElse T = &H32, 1, If(T = &H34, 2, If(T = &H38, 4, 8)))
                Return Fixed(T, L, R.ReadBytes(L))
            Case &H26, &H68, &H6D, &H6F, &H6E, &H24                                      ' INTN BITN FLTN DATETIMN MONEYN GUID
                L = R.ReadByte()
                Dim Len = R.ReadByte()
                Return Fixed(T, L, If(Len = 0, Nothing, R.ReadBytes(Len)))
            Case &H6A, &H6C                                                              ' DECIMALN NUMERICN
                R.ReadBytes(2)
                Dim Sc = R.ReadByte()
                L = R.ReadByte()
                If L = 0 Then Return (DBNull.Value, NpgsqlDbType.Numeric)
                Dim Positive = R.ReadByte() = 1
                B = R.ReadBytes(L - 1) : Array.Resize(B, 16)
                Return (New Decimal(BitConverter.ToInt32(B, 0), BitConverter.ToInt32(B, 4), BitConverter.ToInt32(B, 8), Not Positive, Sc), NpgsqlDbType.Numeric)
            Case &H28, &H2A                                                              ' DATE DATETIME2
                Dim Sc = If(T = &H28, 7, R.ReadByte()), TL = If(T = &H28, 0, If(Sc <= 2, 3, If(Sc <= 4, 4, 5))), Time = 0L
                L = R.ReadByte()
                If L = 0 Then Return (DBNull.Value, NpgsqlDbType.Timestamp)
                B = R.ReadBytes(L)
                For J = TL - 1 To 0 Step -1 : Time = Time * 256 + B(J) : Next
                Return (New DateTime(1, 1, 1).AddDays(B(TL) + B(TL + 1) * 256 + B(TL + 2) * 65536).AddTicks(Time * CLng(10 ^ (7 - Sc))), NpgsqlDbType.Timestamp)
            Case &HA5, &HAD, &HA7, &HAF, &HE7, &HEF                                      ' var/fixed binary and strings
                Dim Max = R.ReadUInt16()
                If T <> &HA5 AndAlso T <> &HAD Then R.ReadBytes(5)
                If Max = &HFFFF Then
                    B = ReadPlp(R)
                Else
                    L = R.ReadUInt16()
                    B = If(L = &HFFFF, Nothing, R.ReadBytes(L))
                End If
            Case &H22, &H23, &H63                                                        ' IMAGE TEXT NTEXT
                R.ReadInt32()
                If T <> &H22 Then R.ReadBytes(5)
                L = R.ReadInt32()
                B = If(L < 0, Nothing, R.ReadBytes(L))
            Case Else
                Throw New NotSupportedException($"TDS type 0x{T:X2} is not supported in parameters")
        End Select
        If T = &HA5 OrElse T = &HAD OrElse T = &H22 Then Return (If(B Is Nothing, CObj(DBNull.Value), B), NpgsqlDbType.Bytea)
        If B Is Nothing Then Return (DBNull.Value, NpgsqlDbType.Unknown)
        Return (If(T = &HE7 OrElse T = &HEF OrElse T = &H63, Encoding.Unicode, Encoding.GetEncoding(1252)).GetString(B), NpgsqlDbType.Unknown)
    End Function

    Private Shared Function ReadPlp(R As BinaryReader) As Byte()
        If R.ReadUInt64() = ULong.MaxValue Then Return Nothing
        Dim Ms As New MemoryStream
        Do
            Dim L = R.ReadInt32()
            If L = 0 Then Return Ms.ToArray()
            Ms.Write(R.ReadBytes(L), 0, L)
        Loop
    End Function

    Private Shared Function Fixed(T As Byte, Len As Integer, B As Byte()) As (Object, NpgsqlDbType)
        If T = &H32 OrElse T = &H68 Then Return (If(B Is Nothing, DBNull.Value, CObj(CShort(If(B(0) <> 0, 1, 0)))), NpgsqlDbType.Smallint)
        If Len = 8 AndAlso (T = &H26 OrElse T = &H7F) Then Return (If(B Is Nothing, DBNull.Value, CObj(BitConverter.ToInt64(B, 0))), NpgsqlDbType.Bigint)
        If T = &H6D OrElse T = &H3E Then Return (If(B Is Nothing, DBNull.Value, If(Len = 4, CObj(BitConverter.ToSingle(B, 0)), BitConverter.ToDouble(B, 0))), If(Len = 4, NpgsqlDbType.Real, NpgsqlDbType.Double))
        If T = &H24 Then Return (If(B Is Nothing, DBNull.Value, CObj(New Guid(B))), NpgsqlDbType.Uuid)
        If T = &H6E OrElse T = &H3C Then Return (If(B Is Nothing, DBNull.Value, CObj(If(Len = 8, (CLng(BitConverter.ToInt32(B, 0)) << 32) Or BitConverter.ToUInt32(B, 4), BitConverter.ToInt32(B, 0)) / 10000D)), NpgsqlDbType.Numeric)
        If T = &H6F OrElse T = &H3D Then
            Return (If(B Is Nothing, DBNull.Value, CObj(If(Len = 8, Epoch.AddDays(BitConverter.ToInt32(B, 0)).AddTicks(CLng(BitConverter.ToUInt32(B, 4) * 100000.0 / 3)),
                Epoch.AddDays(BitConverter.ToUInt16(B, 0)).AddMinutes(BitConverter.ToUInt16(B, 2))))), NpgsqlDbType.Timestamp)
        End If
        Return (If(B Is Nothing, DBNull.Value, CObj(If(Len = 1, CInt(B(0)), If(Len = 2, CInt(BitConverter.ToInt16(B, 0)), BitConverter.ToInt32(B, 0))))), NpgsqlDbType.Integer)
    End Function
End Class
