' Stand-in for the host ERP framework (MGS / Mabo): start-up, type injection, the progress dialog
' and small tools.
Imports System.Configuration
Imports System.Data.SqlClient
Imports System.Threading
Imports Mabo.Data
Imports MGS.Data.DataTools
Imports MGS.Data.GlobalCompoments

Namespace MGS.Windows.Tools

    Public Class Tools

        ''' <summary>
        ''' Connects, creates the host's tables in a new database, then lets the program create and
        ''' upgrade its own (DataTools events) in one transaction. False, with a message, on failure.
        ''' </summary>
        Public Shared Function Initialize(AppID As String) As Boolean
            Dim Trans As SqlTransaction = Nothing
            Try
                If ConnectionString Is Nothing Then ConnectionString = ConfigurationManager.ConnectionStrings("MGS").ConnectionString
                Dim Cnn As New CnnSQLServer(ConnectionString)
                Dim Cmd = Cnn.Connection.CreateCommand()
                Cmd.CommandText = "SELECT COUNT(*) FROM INFORMATION_SCHEMA.TABLES WHERE UPPER(TABLE_SCHEMA) = 'MAIN' AND UPPER(TABLE_NAME) = 'EMPRESAS'"
                If CInt(Cmd.ExecuteScalar()) = 0 Then
                    Trans = Cnn.Connection.BeginTransaction()
                    Cmd.Transaction = Trans
                    Cmd.CommandText = Data.Maestros.Articulos.HostSchema.MainTables
                    Cmd.ExecuteNonQuery()
                    Cmd.CommandText = Data.Maestros.Articulos.HostSchema.CompanyTables
                    Cmd.ExecuteNonQuery()
                    Trans.Commit()
                End If
                Dim Empresas As New List(Of Empresa)
                Cmd.CommandText = "SELECT ID, Nombre, CdArChars FROM Main.Empresas ORDER BY ID"
                Using RD = Cmd.ExecuteReader()
                    Do While RD.Read()
                        Empresas.Add(New Empresa With {.ID = RD("ID"), .Nombre = RD("Nombre"), .CdArChars = RD("CdArChars")})
                    Loop
                End Using
                CurrentConection = Cnn
                CurrentEmpresa = Empresas(0)
                CurrentSchema = "EMP" & CurrentEmpresa.ID

                Cmd.CommandText = "SELECT MAX(Version) FROM Main.DBV WHERE AppID = @AppID"
                Cmd.Parameters.AddWithValue("@AppID", AppID)
                Dim Version = Cmd.ExecuteScalar()
                Cmd.Parameters.Clear()
                DataTools.OnConnectingToDb(If(IsDBNull(Version), 0D, CDec(Version)))

                Trans = Cnn.Connection.BeginTransaction()
                Cmd.Transaction = Trans
                If IsDBNull(Version) Then DataTools.OnCreateMainTables(Cmd, New Label, New ProgressBar)
                Dim e As New UpgradeDataBaseEventArgs With {.Command = Cmd, .Empresas = Empresas.Select(Function(x) x.ID).ToArray()}
                DataTools.OnUpgradeDataBase(e)
                If e.Cancel Then
                    Trans.Rollback()
                    MessageBox.Show("La actualización de la base de datos se ha cancelado.", "Inicio", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Return False
                End If
                Trans.Commit()
                Return True
            Catch ex As Exception
                If Trans?.Connection IsNot Nothing Then Trans.Rollback()
                MessageBox.Show("No se ha podido iniciar la base de datos:" & Environment.NewLine & ex.Message, "Inicio", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return False
            End Try
        End Function

        ''' <summary>The colour dialog, starting on Color; Color again when it is cancelled.</summary>
        Public Shared Function SelectColor(Color As Color) As Color
            Using Dialog As New ColorDialog With {.Color = Color, .FullOpen = True}
                Return If(Dialog.ShowDialog() = DialogResult.OK, Dialog.Color, Color)
            End Using
        End Function

    End Class

End Namespace

Namespace Mabo.Injection

    ''' <summary>Lets a program replace a host form type by its own subclass.</summary>
    Public Class Injection
        Private Shared ReadOnly Registered As New Dictionary(Of Type, Type)

        Public Shared Sub RegisterType(BaseType As Type, NewType As Type)
            Registered(BaseType) = NewType
        End Sub

        Public Shared Function CreateInstance(BaseType As Type) As Object
            Return Activator.CreateInstance(If(Registered.ContainsKey(BaseType), Registered(BaseType), BaseType))
        End Function
    End Class

End Namespace

Namespace Mabo.IO.Path
    Public Class Path
        ''' <summary>Text without the characters a file name can't hold.</summary>
        Public Shared Function ClearPath(Text As String) As String
            Return String.Concat(Text.Where(Function(c) Not System.IO.Path.GetInvalidFileNameChars().Contains(c) AndAlso Not "\/:*?""<>|".Contains(c)))
        End Function
    End Class
End Namespace

Namespace Mabo.Threading

    Public Delegate Sub ProgressWork(Parameters As Object, PA As ProgressArguments)

    ''' <summary>What a job reports to its progress dialog; Changed is raised on the job's thread.</summary>
    Public Class ProgressArguments
        Public Property Title As String
        Public Property Info As String
        Public Property Value As Integer
        Public Property Maximum As Integer
        Public Event Changed As EventHandler

        Public Sub UpdateTitle(Title As String)
            Me.Title = Title
            RaiseEvent Changed(Me, EventArgs.Empty)
        End Sub

        Public Sub UpdateInfo(Info As String)
            Me.Info = Info
            RaiseEvent Changed(Me, EventArgs.Empty)
        End Sub

        Public Sub UpdateProgress(Value As Integer, Maximum As Integer)
            Me.Maximum = Maximum
            UpdateProgress(Value)
        End Sub

        Public Sub UpdateProgress(Value As Integer)
            Me.Value = Math.Min(Value, Maximum)
            RaiseEvent Changed(Me, EventArgs.Empty)
        End Sub
    End Class

    ''' <summary>Runs a job off the UI thread behind a dialog with its title, info and progress bar.</summary>
    Public Class ProgressDialog
        Inherits Form
        Private ReadOnly Work As ProgressWork
        Private ReadOnly LblInfo As New Label With {.Dock = DockStyle.Top, .Height = 40}
        Private ReadOnly Bar As New ProgressBar With {.Dock = DockStyle.Top}
        Private ReadOnly PA As New ProgressArguments

        Public Sub New(Work As ProgressWork)
            Me.Work = Work
            Size = New Size(500, 130)
            FormBorderStyle = FormBorderStyle.FixedDialog
            StartPosition = FormStartPosition.CenterScreen
            ControlBox = False
            Controls.AddRange({Bar, LblInfo})
            AddHandler PA.Changed, Sub() BeginInvoke(New Action(AddressOf ShowProgress))
        End Sub

        Private Sub ShowProgress()
            If PA.Title IsNot Nothing Then Text = PA.Title
            LblInfo.Text = PA.Info
            Bar.Maximum = Math.Max(PA.Maximum, 1)
            Bar.Value = Math.Min(PA.Value, Bar.Maximum)
        End Sub

        ''' <summary>Shows the dialog modally and runs the job with Parameters; it closes when the job ends.</summary>
        Public Sub Start(Info As String, Modal As Boolean, Parameters As Object)
            Text = Info
            LblInfo.Text = Info
            Dim Failure As Exception = Nothing
            AddHandler Shown, Sub()
                                  Dim Job As New Thread(Sub()
                                                            Try
                                                                Work(Parameters, PA)
                                                            Catch ex As Exception
                                                                Failure = ex
                                                            End Try
                                                            BeginInvoke(New Action(AddressOf Close))
                                                        End Sub)
                                  Job.IsBackground = True
                                  Job.Start()
                              End Sub
            ShowDialog()
            If Failure IsNot Nothing Then MessageBox.Show(Failure.Message, Info, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Sub
    End Class

End Namespace
