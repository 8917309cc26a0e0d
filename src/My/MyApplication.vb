' Adds the web tables to the database lifecycle that DataTools drives, and swaps in the web
' versions of the article and ticket forms. Startup subscribes the connection, creation and
' upgrade handlers and registers the form replacements. The connection handler records the stored
' version, and the upgrade handler compares it against each step's threshold. Startup is cancelled
' if tool initialization with the application ID fails.
Imports Mabo.Injection
Imports Mabo.MainLibrary.EA_GrupoPermiso
Imports MGS.Data.DataTools
Imports MGS.Data.Report
Imports MGS.Windows.Maestros
Imports MGS.Windows.Movimientos

Namespace My
    Partial Friend Class MyApplication
        Private Const Revision As String = "09/10/2015"
        Private Const AppID As String = "1433272716"
        Private Const DBVersion As Decimal = 1.001D
        ''' <summary>
        ''' Read by UpgradeDataBase, so ConnectingToDb must run first; if it does not, it stays 0
        ''' and every upgrade step runs.
        ''' </summary>
        Private CurrentVersion As Decimal

        ''' <summary>
        ''' Keeps the version stored for this program, 0 in a new database.
        ''' </summary>
        Private Sub ConnectingToDb(Version As Decimal)
            CurrentVersion = Version
        End Sub

        ''' <summary>
        ''' Creates the web tables as they stood at 1.000, in the current company's schema; the
        ''' upgrade then brings them to the current version.
        ''' </summary>
        Private Sub CreateMainTables(Command As Common.DbCommand, StatusControl As Windows.Forms.Control, ProgressBar As ProgressBar)
            ' Every "EMP001" placeholder in the creation script becomes the current schema.
            Command.CommandText = My.Resources.CreateTables.Replace("EMP001", MGS.Data.GlobalCompoments.Preferences.CurrentSchema)
            Command.ExecuteNonQuery()
        End Sub

        Private Sub UpgradeDataBase(e As UpgradeDataBaseEventArgs)
            Dim BResult = True
            ' A step runs only if every earlier step succeeded and the stored version is below its
            ' threshold: at 1.000 this step runs, and at 1.001 it is skipped.
            If BResult AndAlso CurrentVersion < 1.001D Then
                BResult = UpdateTo_1_001(e.Command, e.Empresas)
            End If
            e.Cancel = Not BResult
        End Sub

        Private Function UpdateTo_1_001(CMD As SqlClient.SqlCommand, Empresas() As String) As Boolean
            For Each Empresa In Empresas
                CMD.CommandText = $"DROP TABLE EMP{Empresa}.WEB_DBV"
                CMD.ExecuteNonQuery()
                CMD.CommandText = $"ALTER TABLE EMP{Empresa}.WEB_ART DROP COLUMN Familia"
                CMD.ExecuteNonQuery()
                CMD.CommandText = $"DROP TABLE EMP{Empresa}.WEB_FAM"
                CMD.ExecuteNonQuery()
                CMD.CommandText = $"ALTER TABLE EMP{Empresa}.WEB_ART ADD Link nvarchar(100) NULL"
                CMD.ExecuteNonQuery()

                ' The old text is blanked before the column becomes NOT NULL nvarchar(500), so no
                ' existing nulls or longer values block the alter; it is then renamed and refilled
                ' from Nombre.
                CMD.CommandText = $"UPDATE EMP{Empresa}.Web_Art SET Caracteristicas = ''"
                CMD.ExecuteNonQuery()
                CMD.CommandText = $"ALTER TABLE EMP{Empresa}.Web_Art ALTER COLUMN Caracteristicas nvarchar(500) NOT NULL"
                CMD.ExecuteNonQuery()
                CMD.CommandText = $"sp_rename 'EMP{Empresa}.Web_Art.Caracteristicas', 'MetaDescription', 'COLUMN'"
                CMD.ExecuteNonQuery()
                CMD.CommandText = $"UPDATE EMP{Empresa}.WEB_ART SET MetaDescription = Nombre"
                CMD.ExecuteNonQuery()

                CMD.CommandText = $"SELECT ID, Nombre FROM EMP{Empresa}.WEB_ART"
                Dim arts As New Dictionary(Of String, String)
                Using RD = CMD.ExecuteReader
                    Do While RD.Read
                        Dim Link = Milevel.WebLink.Utils.Utils.GetLinkFromName(RD("Nombre"))
                        ' The dictionary is keyed by link, so links end up unique. Three names
                        ' that all map to "silla" get "silla", "silla-1" and "silla-2".
                        If Not arts.ContainsKey(Link) Then
                            arts(Link) = RD("ID")
                        Else
                            Dim i = 1
                            Do While arts.ContainsKey($"{Link}-{i.ToString}")
                                i += 1
                            Loop
                            arts($"{Link}-{i.ToString}") = RD("ID")
                        End If
                    Loop
                End Using

                ' The parameters are created once and reused for each row, then cleared so later
                ' commands for the next company do not carry them.
                CMD.Parameters.Add(New SqlClient.SqlParameter("@ID", SqlDbType.NVarChar))
                CMD.Parameters.Add(New SqlClient.SqlParameter("@Link", SqlDbType.NVarChar))
                CMD.CommandText = $"UPDATE EMP{Empresa}.WEB_ART SET Link = @Link WHERE ID = @ID"
                For Each Link In arts.Keys
                    CMD.Parameters(0).Value = arts(Link)
                    CMD.Parameters(1).Value = Link
                    CMD.ExecuteNonQuery()
                Next
                CMD.Parameters.Clear()

                ' This is added only after every row read above has received its link.
                CMD.CommandText = $"ALTER TABLE EMP{Empresa}.WEB_ART ADD CONSTRAINT UNQ_EMP{Empresa}_LINK UNIQUE (Link);"
                CMD.ExecuteNonQuery()
            Next

            ' A single version row is written after all companies are upgraded.
            CMD.CommandText = $"INSERT INTO Main.DBV (Version, Revision, AppID) VALUES (1.001, '20260420', {AppID})"
            CMD.ExecuteNonQuery()

            Return True
        End Function

        Private Sub MyApplication_Startup(sender As Object, e As ApplicationServices.StartupEventArgs) Handles Me.Startup
            AddHandler DataTools.ConnectingToDb, AddressOf ConnectingToDb
            AddHandler DataTools.CreateMainTables, AddressOf CreateMainTables
            AddHandler DataTools.UpgradeDataBase, AddressOf UpgradeDataBase

            Injection.RegisterType(GetType(MGS.Windows.Maestros.Articulos.FrmArticulos), GetType(Milevel.WebLink.FrmArticulos))
            Injection.RegisterType(GetType(TPV.FrmTickets), GetType(Milevel.WebLink.FrmTickets))

            e.Cancel = Not MGS.Windows.Tools.Tools.Initialize(AppID)
        End Sub
    End Class
End Namespace
