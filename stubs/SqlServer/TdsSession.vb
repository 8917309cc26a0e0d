' Stand-in for Microsoft SQL Server, used to run the project here: one TDS connection (pre-login without
' encryption, login, SQL batch, RPC sp_executesql, transaction requests). Each statement is
' translated (TSql) and run on this session's own PostgreSQL connection; results go back as TDS tokens.
Imports System.Data.SqlTypes
Imports System.Globalization
Imports System.IO
Imports System.Net.Sockets
Imports System.Text
Imports System.Text.RegularExpressions
Imports Npgsql
Imports NpgsqlTypes

''' <summary>
''' Serves one client connection: Run reads each TDS message, reassembled from its packets, and
''' dispatches on the message type to pre-login, login, batch, RPC or transaction handling. Login
''' opens the PostgreSQL connection that all later requests in the session share. Each handler
''' writes its tokens into the Out buffer, and Send then cuts them into response packets numbered by
''' PacketId; RunSql finds the last DONE through LastDone to clear its "more" bit.
''' </summary>
Public Class TdsSession
    Private ReadOnly Client As TcpClient, Net As NetworkStream, PgBase As String
    Private Pg As NpgsqlConnection
    Private PacketSize As Integer = 4096, PacketId As Byte, TranId As Long
    Private ReadOnly Out As New MemoryStream, W As BinaryWriter
    Private LastDone As Long = -1
    Private Shared ReadOnly Collation As Byte() = {&H9, &H4, &HD0, 0, &H34}     ' SQL_Latin1_General_CP1_CI_AS

    Sub New(C As TcpClient, PgConnection As String)
        Client = C : Net = C.GetStream() : PgBase = PgConnection : W = New BinaryWriter(Out)
        C.NoDelay = True
    End Sub

    ''' <summary>Answers the client's messages one by one until it leaves.</summary>
    Public Sub Run()
        Try
            Do
                Dim Type As Byte, Data = ReadMessage(Type)
                If Data Is Nothing Then Exit Do
                Select Case Type
                    Case 18 : PreLogin()
                    Case 16 : If Not Login(Data) Then Exit Do
                    Case 1 : RunSql(Encoding.Unicode.GetString(Data, BitConverter.ToInt32(Data, 0), Data.Length - BitConverter.ToInt32(Data, 0)), Nothing)
                    Case 3 : Rpc(Data)
                    Case 14 : TranRequest(Data)
                End Select
            Loop
        Catch ex As Exception
            Console.WriteLine("Session ended: " & ex.Message)
        Finally
            Pg?.Dispose()
            Client.Close()
        End Try
    End Sub

    ' ---- packets ----
    Private Function ReadMessage(ByRef Type As Byte) As Byte()
        Dim Body As New MemoryStream, H(7) As Byte
        Do
            If Not ReadFull(H) Then Return Nothing
            Dim B((H(2) * 256 + H(3)) - 9) As Byte
            If Not ReadFull(B) Then Return Nothing
            Type = H(0)
            Body.Write(B, 0, B.Length)
        Loop Until (H(1) And 1) <> 0
        Return Body.ToArray()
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

    Private Sub EnvChange(Type As Byte, NewValue As Byte(), OldValue As Byte())
        W.Write(CByte(&HE3)) : W.Write(CUShort(1 + NewValue.Length + OldValue.Length)) : W.Write(Type)
        W.Write(NewValue) : W.Write(OldValue)
    End Sub

    ''' <summary>DONE (FD), DONEPROC (FE) or DONEINPROC (FF). Status: 1 more, 2 error, 0x10 count.</summary>
    Private Sub Done(Token As Byte, Status As Integer, CurCmd As Integer, Count As Long)
        W.Write(Token) : W.Flush() : LastDone = Out.Position
        W.Write(CUShort(Status)) : W.Write(CUShort(CurCmd)) : W.Write(Count)
    End Sub

    Private Sub ErrorToken(Number As Integer, Cls As Byte, Message As String)
        W.Write(CByte(&HAA)) : W.Write(CUShort(4 + 1 + 1 + 2 + Message.Length * 2 + 1 + 20 + 1 + 4))
        W.Write(Number) : W.Write(CByte(1)) : W.Write(Cls)
        W.Write(CUShort(Message.Length)) : W.Write(Encoding.Unicode.GetBytes(Message))
        ' The server name is fixed, the procedure always empty and the line always 1, whereas SQL
        ' Server reports its own name and the line of the failing statement.
        BVarChar("SQLSTANDIN") : BVarChar("") : W.Write(1)             ' server, procedure, line
    End Sub

    ' ---- pre-login and login ----
    Private Sub PreLogin()
        ' VERSION, ENCRYPTION = NOT_SUP (no TLS at all)
        Dim Opts = {(0, New Byte() {14, 0, 0, 0, 0, 0}), (1, New Byte() {2})}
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
        PacketSize = BitConverter.ToInt32(P, 8)
        Dim Db = Encoding.Unicode.GetString(P, BitConverter.ToUInt16(P, 68), BitConverter.ToUInt16(P, 70) * 2)
        Dim PgDb = If(Db.ToLowerInvariant() = "master", "postgres", Db.ToLowerInvariant())
        Try
            Pg = New NpgsqlConnection(New NpgsqlConnectionStringBuilder(PgBase) With {.Database = PgDb, .Pooling = False}.ConnectionString)
            Pg.Open() : PgExec(TSql.Setup)
        Catch ex As Exception
            ' 18456, not 4060: SqlClient retries 4060 (transient) for 10 s.
            ErrorToken(18456, 14, $"Cannot open database ""{Db}"" requested by the login. The login failed. ({ex.Message})")
            Done(&HFD, 2, 0, 0) : Send()
            Return False
        End Try
        ' Only the collation ENVCHANGE is sent at login; SQL Server also reports the database,
        ' language and packet size here.
        EnvChange(7, {5, &H9, &H4, &HD0, 0, &H34}, {0})
        Const Prog = "Microsoft SQL Server"
        W.Write(CByte(&HAD)) : W.Write(CUShort(1 + 4 + 1 + Prog.Length * 2 + 4)) : W.Write(CByte(1))
        W.Write(New Byte() {&H74, 0, 0, 4}) : BVarChar(Prog) : W.Write(New Byte() {14, 0, 0, 0})   ' TDS 7.4, version 14
        Done(&HFD, 0, 0, 0) : Send()
        Return True
    End Function

    ' ---- requests ----
    Private Sub PgExec(Sql As String)
        Using C As New NpgsqlCommand(Sql, Pg)
            C.ExecuteNonQuery()
        End Using
    End Sub

    ''' <summary>Transaction manager request: begin, commit or rollback (what SqlTransaction sends).</summary>
    Private Sub TranRequest(P As Byte())
        Dim Kind = BitConverter.ToUInt16(P, BitConverter.ToInt32(P, 0))
        Dim Id = New Byte() {8}.Concat(BitConverter.GetBytes(TranId + If(Kind = 5, 1, 0))).ToArray()
        If Kind = 5 Then
            PgExec("BEGIN") : TranId += 1
            EnvChange(8, Id, {0})
        Else
            ' Any request other than begin or commit rolls back, including a savepoint request,
            ' and the isolation level and name sent with a begin are ignored, unlike SQL Server.
            PgExec(If(Kind = 7, "COMMIT", "ROLLBACK"))
            EnvChange(CByte(If(Kind = 7, 9, 10)), {0}, Id)
        End If
        Done(&HFD, 0, 0, 0) : Send()
    End Sub

    ''' <summary>RPC sp_executesql (SqlClient sends it by id): statement, declarations, then the parameters.</summary>
    Private Sub Rpc(P As Byte())
        Dim R As New BinaryReader(New MemoryStream(P))
        ' The procedure name or id is never checked, so every RPC request runs as sp_executesql,
        ' where SQL Server runs the procedure it names.
        R.BaseStream.Position = BitConverter.ToInt32(P, 0) + 6                 ' name length &HFFFF, id 10, option flags
        Dim Ps As New List(Of (Name As String, Value As (Object, NpgsqlDbType)))
        While R.BaseStream.Position < P.Length
            Dim Name = Encoding.Unicode.GetString(R.ReadBytes(R.ReadByte() * 2))
            R.ReadByte()                                                    ' status (output parameters are not returned)
            Ps.Add((Name, ReadValue(R)))
        End While
        Dim Pars As New Dictionary(Of String, (Object, NpgsqlDbType))(StringComparer.OrdinalIgnoreCase)
        ' The declaration list in the second parameter is not read; each parameter's type comes
        ' only from the TDS type of its value, whereas SQL Server uses the declarations.
        For I = 2 To Ps.Count - 1 : Pars(Ps(I).Name) = Ps(I).Value : Next
        RunSql(CStr(Ps(0).Value.Item1), Pars)
    End Sub

    ''' <summary>Runs a batch (Pars Nothing) or the text of sp_executesql, statement by statement; stops at the first error.</summary>
    Private Sub RunSql(Sql As String, Pars As Dictionary(Of String, (Object, NpgsqlDbType)))
        Dim Failed = False
        Try
            For Each S In TSql.Split(TSql.Tokenize(Sql))
                ' PostgreSQL parameters of this statement, numbered in order of first use.
                Dim Map As New Dictionary(Of String, Integer), Vals As New List(Of (Object, NpgsqlDbType))
                For Each T In S
                    If T.Kind = "P"c AndAlso Pars IsNot Nothing AndAlso Pars.ContainsKey(T.Text) AndAlso Not Map.ContainsKey(T.Text.ToLowerInvariant()) Then
                        Vals.Add(Pars(T.Text)) : Map(T.Text.ToLowerInvariant()) = Vals.Count
                    End If
                Next
                For Each Q In TSql.Translate(S, Map)
                    Execute(Q, Vals, CByte(If(Pars Is Nothing, &HFD, &HFF)))
                Next
            Next
        Catch ex As PostgresException
            Failed = True
            ' Every PostgreSQL error other than a missing table is reported as 50000, whereas SQL
            ' Server gives each error its own number.
            ErrorToken(If(ex.SqlState = "42P01", 208, 50000), 16, ex.MessageText)      ' 208: SQL Server's number for a missing table
        End Try
        If Pars IsNot Nothing Then
            Done(&HFE, If(Failed, 2, 0), 0, 0)
        ElseIf Failed Then
            Done(&HFD, 2, 0, 0)
        Else
            W.Flush() : Out.GetBuffer()(CInt(LastDone)) = Out.GetBuffer()(CInt(LastDone)) And CByte(&HFE)   ' last DONE: no more
        End If
        Send()
    End Sub

    ''' <summary>Runs one PostgreSQL statement and writes its result set and DONE.</summary>
    Private Sub Execute(Sql As String, Vals As List(Of (Object, NpgsqlDbType)), DoneTok As Byte)
        Using Cmd As New NpgsqlCommand(Sql, Pg)
            For Each V In Vals
                Cmd.Parameters.Add(New NpgsqlParameter With {.NpgsqlDbType = V.Item2, .Value = V.Item1})
            Next
            Using Rd = Cmd.ExecuteReader()
                Dim Verb = Sql.TrimStart().Split(" "c, "("c)(0).ToUpperInvariant()
                If Rd.FieldCount > 0 Then
                    Dim Rows As New List(Of Object())
                    While Rd.Read()
                        Dim A(Rd.FieldCount - 1) As Object
                        Rd.GetValues(A) : Rows.Add(A)
                    End While
                    WriteResult(Rd, Rows)
                    Done(DoneTok, &H11, &HC1, Rows.Count)
                Else
                    Rd.Close()
                    If {"INSERT", "UPDATE", "DELETE"}.Contains(Verb) Then
                        Done(DoneTok, &H11, If(Verb = "INSERT", &HC3, If(Verb = "DELETE", &HC4, &HC5)), Rd.RecordsAffected)
                    Else
                        Done(DoneTok, 1, 0, 0)
                    End If
                End If
            End Using
        End Using
    End Sub

    ' ---- results ----
    ''' <summary>COLMETADATA and ROWs. int2 is bit; varchar(n) is nvarchar(n), other values nvarchar(max) text;
    ''' bytea is varbinary(max); numeric keeps its precision and scale (else the data's scale).</summary>
    Private Sub WriteResult(Rd As NpgsqlDataReader, Rows As List(Of Object()))
        Dim N = Rd.FieldCount, K(N - 1) As Char, Prec(N - 1) As Byte, Scale(N - 1) As Byte
        W.Write(CByte(&H81)) : W.Write(CUShort(N))
        For I = 0 To N - 1
            Dim M = Regex.Match(Rd.GetDataTypeName(I), "\((\d+)(?:,\s*(\d+))?\)"), J = I
            W.Write(0) : W.Write(CUShort(1))                                ' user type; nullable
            Select Case Rd.GetDataTypeOID(I)
                Case 21 : K(I) = "b"c : W.Write(New Byte() {&H68, 1})
                Case 23 : K(I) = "i"c : W.Write(New Byte() {&H26, 4})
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
                    Dim Len = If(M.Success AndAlso Rd.GetDataTypeOID(I) = 1043UI, CInt(M.Groups(1).Value) * 2, &HFFFF)
                    K(I) = If(Len = &HFFFF, "S"c, "s"c)
                    W.Write(CByte(&HE7)) : W.Write(CUShort(Len)) : W.Write(Collation)
            End Select
            BVarChar(Rd.GetName(I))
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
            Case "m"c
                Dim D = SqlDecimal.ConvertToPrecScale(New SqlDecimal(CDec(V)), Prec, Scale)
                W.Write(CByte(17)) : W.Write(CByte(If(D.IsPositive, 1, 0)))
                For Each X In D.Data : W.Write(X) : Next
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
        Dim T = R.ReadByte(), B As Byte()
        If T = &HE7 OrElse T = &HA5 Then                                             ' NVARCHAR VARBINARY
            Dim Max = R.ReadUInt16()
            If T = &HE7 Then R.ReadBytes(5)                                         ' collation
            If Max = &HFFFF Then
                B = ReadPlp(R)
            Else
                Dim L = R.ReadUInt16()
                B = If(L = &HFFFF, Nothing, R.ReadBytes(L))
            End If
            If T = &HA5 Then Return (If(B Is Nothing, DBNull.Value, CObj(B)), NpgsqlDbType.Bytea)
            Return (If(B Is Nothing, DBNull.Value, CObj(Encoding.Unicode.GetString(B))), NpgsqlDbType.Unknown)
        End If
        ' Only NVARCHAR, VARBINARY, INTN, BITN and NUMERICN values are decoded; any other TDS type
        ' byte is read as if it were NUMERICN.
        Dim Info = R.ReadBytes(If(T = &H6C, 3, 1))                                   ' length; NUMERICN: and precision, scale
        B = R.ReadBytes(R.ReadByte())
        If B.Length = 0 Then Return (DBNull.Value, NpgsqlDbType.Unknown)
        Select Case T
            Case &H26 : Return (BitConverter.ToInt32(B, 0), NpgsqlDbType.Integer)     ' INTN
            Case &H68 : Return (CShort(B(0)), NpgsqlDbType.Smallint)                 ' BITN
            Case Else                                                                ' NUMERICN: sign, then the value
                Array.Resize(B, 17)
                Return (New Decimal(BitConverter.ToInt32(B, 1), BitConverter.ToInt32(B, 5), BitConverter.ToInt32(B, 9), B(0) = 0, Info(2)), NpgsqlDbType.Numeric)
        End Select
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
End Class
