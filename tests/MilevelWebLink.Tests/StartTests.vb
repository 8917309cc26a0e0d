Imports MGS.Windows.Tools
Imports MyResources = Milevel.WebLink.My.Resources.Resources

''' <summary>The program's start: a new database, an old 1.000 one, and no server.</summary>
Public Class StartTests

    Private Shared Function Columns(Database As String, Table As String) As String
        ' The table name is compared with UPPER(TABLE_NAME), so callers pass it in upper case.
        ' Column names come back lower-cased and joined with commas.
        Return Sql(Database, $"SELECT STRING_AGG(LOWER(COLUMN_NAME), ',') FROM INFORMATION_SCHEMA.COLUMNS WHERE UPPER(TABLE_SCHEMA) = 'EMP001' AND UPPER(TABLE_NAME) = '{Table}'").ToString()
    End Function

    Private Shared Function TableExists(Database As String, Table As String) As Boolean
        Return CInt(Sql(Database, $"SELECT COUNT(*) FROM INFORMATION_SCHEMA.TABLES WHERE UPPER(TABLE_SCHEMA) = 'EMP001' AND UPPER(TABLE_NAME) = '{Table}'")) = 1
    End Function

    <Fact>
    Public Sub NewDatabase_GetsTheWebTablesAt1001_AndTheMainWindowShows()
        Dim Db = NewDatabase()
        Assert.True(Start(Db))

        ' A new database gets a single DBV row at 1.001.
        Assert.Equal("1.001", Sql(Db, "SELECT STRING_AGG(CAST(Version AS nvarchar), ',') FROM Main.DBV").ToString())
        Assert.Contains("link", Columns(Db, "WEB_ART").Split(","c))
        Assert.Contains("metadescription", Columns(Db, "WEB_ART").Split(","c))
        Assert.DoesNotContain("familia", Columns(Db, "WEB_ART").Split(","c))
        Assert.False(TableExists(Db, "WEB_FAM"))
        Assert.True(TableExists(Db, "WEB_SYNCART"))

        Dim Menu = UI.Run(Function()
                              Using Main As New FrmInicio
                                  Main.Show()
                                  Dim Maestros = Main.MainMenuStrip.Items.OfType(Of ToolStripMenuItem).First(Function(i) i.Text = "Maestros")
                                  Return String.Join("|", Maestros.DropDownItems.Cast(Of ToolStripItem).Select(Function(i) If(TypeOf i Is ToolStripSeparator, "-", i.Text)))
                              End Using
                          End Function)
        ' Separators are written as "-", so the menu lists the host articles, a separator, and
        ' then the web articles.
        Assert.Equal("Artículos|-|Artículos Web", Menu)
    End Sub

    <Fact>
    Public Sub Database1000_IsUpgraded_AndASecondStartChangesNothing()
        Dim Db = NewDatabase()
        ' The host's own start makes the host tables; the web tables stand as at 1.000.
        NewProcess(Db)
        Assert.True(UI.Run(Function() Tools.Initialize("other")))
        Sql(Db, MyResources.CreateTables)
        ' Records the database as 1.000 so that the next start runs the upgrade.
        Sql(Db, "INSERT INTO Main.DBV (Version, Revision, AppID) VALUES (1.000, '20150910', '1433272716')")
        ' Both "Mesa Roble" entries and "Mesa  roble" map to mesa-roble. The upgrade numbers the
        ' repeats in ID order as -1 and -2.
        Dim Names = {"Mesa Roble", "Mesa Roble", "Silla", "Mesa  roble", "Lámpara"}
        For i = 0 To Names.Length - 1
            Sql(Db, "INSERT INTO EMP001.WEB_ART (ID, Nombre, Familia, Caracteristicas, NoActualizar, Posicion) VALUES (@ID, @Nombre, '000001', 'old', 0, 0)",
                New SqlParameter("@ID", $"00000{i + 1}"), New SqlParameter("@Nombre", Names(i)))
        Next

        Assert.True(Start(Db))
        ' The second pass runs after another Start, and every check must come out the same.
        For Pass = 1 To 2
            Assert.Equal("000001=mesa-roble,000002=mesa-roble-1,000003=silla,000004=mesa-roble-2,000005=lampara",
                         Sql(Db, "SELECT STRING_AGG(ID + '=' + Link, ',') FROM (SELECT ID, Link FROM EMP001.WEB_ART ORDER BY ID) L").ToString())
            ' The upgrade filled MetaDescription with each article's name.
            Assert.Equal(0, CInt(Sql(Db, "SELECT COUNT(*) FROM EMP001.WEB_ART WHERE MetaDescription <> Nombre")))
            Assert.Equal("1.000,1.001", Sql(Db, "SELECT STRING_AGG(CAST(Version AS nvarchar), ',') FROM (SELECT Version FROM Main.DBV ORDER BY Version) V").ToString())
            Assert.False(TableExists(Db, "WEB_FAM"))
            Assert.False(TableExists(Db, "WEB_DBV"))
            Assert.DoesNotContain("familia", Columns(Db, "WEB_ART").Split(","c))
            If Pass = 1 Then Assert.True(Start(Db))
        Next
        ' Links are unique: giving 000001 the link 'silla', which 000003 holds, is rejected by the
        ' server.
        Assert.Throws(Of SqlException)(Sub() Sql(Db, "UPDATE EMP001.WEB_ART SET Link = 'silla' WHERE ID = '000001'"))
    End Sub

    <Fact>
    Public Sub NoServer_CancelsTheStartWithAMessage()
        Dim Before = UI.Dialogs.Count
        ' Nothing listens on port 1, and the short connect timeout makes the failure quick.
        Assert.False(Start("weblink", "Data Source=127.0.0.1,1;User ID=sa;Password=sa;Connect Timeout=3;Initial Catalog="))
        ' The start is cancelled and the message dialog, captioned "Inicio", is recorded by the
        ' harness.
        Assert.StartsWith("Inicio|No se ha podido iniciar la base de datos", UI.Dialogs(Before))
    End Sub

End Class
