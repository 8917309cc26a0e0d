Imports System.Data
Imports System.Data.SqlClient
Imports Xunit

' Own database on the SQL Server stand-in (SQLSERVER_STANDIN, default 127.0.0.1,1433).
Public Class StandInDatabase
    Implements IDisposable
    Shared ReadOnly Server As String = If(Environment.GetEnvironmentVariable("SQLSERVER_STANDIN"), "127.0.0.1,1433")
    Public ReadOnly Name As String = "RoundTrip" & Now.Ticks

    Public Sub New()
        Exec("CREATE DATABASE " & Name)
    End Sub

    Public Shared Function Open(Db As String) As SqlConnection
        Open = New SqlConnection($"Data Source={Server};Initial Catalog={Db};User ID=sa;Password=sa") : Open.Open()
    End Function

    Private Shared Sub Exec(Q As String)
        Using C = Open("master") : Call New SqlCommand(Q, C).ExecuteNonQuery() : End Using
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Exec("DROP DATABASE " & Name)
    End Sub
End Class

' SqlClient round trips through the stand-in to PostgreSQL.
Public Class SqlServerRoundTripTests
    Implements IClassFixture(Of StandInDatabase)
    Private ReadOnly Cn As SqlConnection

    Public Sub New(Db As StandInDatabase)
        Cn = StandInDatabase.Open(Db.Name)
    End Sub

    Private Function Run(Q As String, ParamArray Ps() As Object) As SqlCommand
        Run = New SqlCommand(Q, Cn)
        For I = 0 To Ps.Length - 1 Step 2 : Run.Parameters.AddWithValue(CStr(Ps(I)), Ps(I + 1)) : Next
    End Function
    Private Function Exec(Q As String, ParamArray Ps() As Object) As Integer
        Using Cmd = Run(Q, Ps) : Return Cmd.ExecuteNonQuery() : End Using
    End Function
    Private Function Scalar(Q As String, ParamArray Ps() As Object) As Object
        Using Cmd = Run(Q, Ps) : Return Cmd.ExecuteScalar() : End Using
    End Function

    <Fact>
    Public Sub TypesRoundTrip()
        Exec("CREATE TABLE T1 (N int IDENTITY(1,1) PRIMARY KEY, S nvarchar(max), V nvarchar(20), B bigint, Sm smallint, D decimal(10,2), F float, Dt datetime, Bin varbinary(max), Bt bit)")
        Dim Vals = New Object() {New String("ñ"c, 6000), "abc", 9000000000L, 7, 12345.67D, 1.5, New DateTime(2024, 2, 29, 13, 45, 10, 123),
            Enumerable.Repeat(CByte(7), 50000).ToArray(), True}
        Exec("INSERT INTO T1 (S, V, B, Sm, D, F, Dt, Bin, Bt) VALUES (@p0, @p1, @p2, @p3, @p4, @p5, @p6, @p7, @p8); INSERT INTO T1 (S) VALUES (NULL)",
            Vals.SelectMany(Function(V, I) {"@p" & I, V}).ToArray())
        Dim Table As New DataTable
        Using Rd = Run("SELECT N, S, V, B, Sm, D, F, Dt, Bin, Bt FROM T1 ORDER BY N").ExecuteReader()
            Assert.Equal({"int", "nvarchar", "nvarchar", "bigint", "int", "decimal", "float", "datetime", "varbinary", "bit"},
            Enumerable.Range(0, Rd.FieldCount).Select(Function(I) Rd.GetDataTypeName(I)))
            Table.Load(Rd)
        End Using
        Assert.Equal(Vals, Table.Rows(0).ItemArray.Skip(1))
        Assert.True(Table.Rows(1).ItemArray.Skip(1).All(Function(V) IsDBNull(V)))
    End Sub

    <Fact>
    Public Sub ParametersAndRowCounts()
        Exec("CREATE TABLE T2 (ID int NOT NULL, Code nvarchar(10) NULL); INSERT INTO T2 VALUES (1, 'a'), (2, 'b'), (3, NULL)")
        Assert.Equal(2, Exec("UPDATE T2 SET Code = @c WHERE ID >= @id", "@c", "z", "@id", "2"))
        Assert.Equal(1, Scalar("SELECT COUNT(*) FROM T2 WHERE Code = @c OR ID = @n", "@c", "a", "@n", DBNull.Value))
        Assert.Equal(3, Exec("INSERT INTO T2 (ID) VALUES (4); DELETE FROM T2 WHERE ID > 2"))
        Using Rd = Run("SELECT ID FROM T2 WHERE ID = @i; SELECT Code FROM T2 WHERE ID = 2", "@i", 1).ExecuteReader()
            Assert.True(Rd.Read() AndAlso Rd(0).Equals(1) AndAlso Rd.NextResult() AndAlso Rd.Read() AndAlso Rd(0).Equals("z"))
        End Using
    End Sub

    <Fact>
    Public Sub RowVersionOnInsertAndUpdate()
        Exec("CREATE TABLE T3 (ID nvarchar(5) PRIMARY KEY, Name nvarchar(20), Version rowversion)
            CREATE TABLE C3 (ID nvarchar(5), Copy varbinary(8))
            INSERT INTO T3 (ID, Name) VALUES ('a', 'x'); INSERT INTO T3 (ID) VALUES ('b')")
        Dim V = Function(Id As String) CType(Scalar("SELECT Version FROM T3 WHERE ID = @id", "@id", Id), Byte())
        Dim A1 = V("a"), B1 = V("b")
        Exec("INSERT INTO C3 VALUES (@id, @v)", "@id", "a", "@v", A1)
        Assert.Equal(1, Scalar("SELECT COUNT(*) FROM T3 JOIN C3 ON C3.ID = T3.ID WHERE Version = Copy AND Version = @v", "@v", A1))
        Exec("UPDATE T3 SET Name = 'z' WHERE ID = 'a'")
        Dim A2 = V("a"), Hex = Function(B As Byte()) BitConverter.ToString(B)
        Assert.True(A2.Length = 8 AndAlso Hex(B1) > Hex(A1) AndAlso Hex(A2) > Hex(B1))
        Assert.Equal(1, Scalar("SELECT COUNT(*) FROM T3 JOIN C3 ON C3.ID = T3.ID WHERE Version <> Copy"))
    End Sub

    <Fact>
    Public Sub BitAsInSqlServer()
        Exec("CREATE TABLE T4 (ID int, Flag bit NOT NULL); INSERT INTO T4 VALUES (1, 1); INSERT INTO T4 VALUES (2, 0); INSERT INTO T4 VALUES (3, @f)", "@f", True)
        Assert.Equal(2, Scalar("SELECT COUNT(*) FROM T4 WHERE Flag = 1"))
        Assert.Equal(1, Scalar("SELECT COUNT(*) FROM T4 WHERE Flag = @p", "@p", 0))
        Assert.Equal(2, Scalar("SELECT COUNT(*) FROM T4 WHERE Flag = @p", "@p", True))
        Assert.Equal("NO", Scalar("SELECT CASE T.Flag WHEN 1 THEN 'SI' ELSE 'NO' END FROM T4 T WHERE ID = 2"))
        Assert.Equal(True, Scalar("SELECT Flag FROM T4 WHERE ID = 3"))
    End Sub

    <Fact>
    Public Sub StringsCastIsNullAndLike()
        Exec("CREATE TABLE T5 (RemoteProduct int, RemoteID int, Name nvarchar(30)); INSERT INTO T5 VALUES (10, 20, N'Camiseta Roja')")
        Assert.Equal("10,20-", Scalar("SELECT CAST(RemoteProduct as nvarchar) + ',' + CAST(RemoteID as nvarchar) + ISNULL(NULL, N'-') AS ID FROM T5"))
        Assert.Equal(1, Scalar("SELECT COUNT(*) FROM T5 WHERE Name LIKE N'%ROJA' AND Name LIKE '%' + @p + '%'", "@p", "camis"))
        Assert.Equal("Camiseta Roja", Scalar("SELECT TOP 1 CAST(Name AS nvarchar(50)) FROM T5 WHERE EXISTS (SELECT 1 FROM T5)"))
    End Sub

    <Fact>
    Public Sub UpgradeSchemaChanges()
        Exec("CREATE SCHEMA EMP001; CREATE TABLE EMP001.WEB_ART (ID nvarchar(20) NOT NULL PRIMARY KEY, Nombre nvarchar(100), Familia nvarchar(10),
            Caracteristicas ntext NULL); INSERT INTO EMP001.WEB_ART VALUES ('1', 'Uno', 'F', 'c')")
        For Each Q In {"ALTER TABLE EMP001.WEB_ART DROP COLUMN Familia", "ALTER TABLE EMP001.WEB_ART ADD Link nvarchar(100) NULL",
            "ALTER TABLE EMP001.Web_Art ALTER COLUMN Caracteristicas nvarchar(500) NOT NULL",
            "sp_rename 'EMP001.Web_Art.Caracteristicas', 'MetaDescription', 'COLUMN'",
            "UPDATE EMP001.WEB_ART SET MetaDescription = Nombre, Link = 'uno'",
            "ALTER TABLE EMP001.WEB_ART ADD CONSTRAINT UNQ_EMP001_LINK UNIQUE (Link);"}
            Exec(Q)
        Next
        Assert.Equal("Uno", Scalar("SELECT MetaDescription FROM EMP001.WEB_ART WHERE Link = 'uno'"))
        For Each Bad In {"NULL, 'x'", "'d', 'uno'"}
            Assert.Throws(Of SqlException)(Sub() Exec($"INSERT INTO EMP001.WEB_ART (ID, MetaDescription, Link) VALUES ('2', {Bad})"))
        Next
    End Sub

    <Fact>
    Public Sub RollbackAndCommit()
        Exec("CREATE TABLE T7 (ID int)")
        For Each Commit In {False, True}
            Using Tr = Cn.BeginTransaction(), Cmd = Run("INSERT INTO T7 VALUES (@id)", "@id", If(Commit, 2, 1))
            Cmd.Transaction = Tr : Cmd.ExecuteNonQuery()
            If Commit Then Tr.Commit() Else Tr.Rollback()
            End Using
        Next
        Assert.Equal(2, Scalar("SELECT MAX(ID) FROM T7 HAVING COUNT(*) = 1"))
    End Sub

    <Fact>
    Public Sub ErrorsBecomeSqlException()
        Dim Ex = Assert.Throws(Of SqlException)(Sub() Scalar("SELECT * FROM Missing_Table"))
        Assert.True(Ex.Number = 208 AndAlso Ex.Message.Contains("missing_table"))
        Assert.Throws(Of SqlException)(Sub() StandInDatabase.Open("NoSuchDb" & Now.Ticks))
    End Sub
End Class
