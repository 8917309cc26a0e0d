Imports System.Collections.ObjectModel
Imports System.Reflection
Imports System.Threading
Imports Microsoft.VisualBasic.ApplicationServices
Imports MGS.Data.DataTools

''' <summary>
''' Runs the program's forms on one UI thread, as the program does, and answers the modal dialogs
''' they open: each new dialog takes the next queued answer, and is closed when none is queued.
''' </summary>
Public Module UI
    Private Host As Control
    Private ReadOnly Answers As New Queue(Of Action(Of Form))
    Private ReadOnly Answered As New HashSet(Of Form)
    ''' <summary>Caption and text of every dialog answered, in order.</summary>
    Public ReadOnly Dialogs As New List(Of String)

    ''' <summary>Starts the UI thread once (not in a type initializer, which that thread would wait for).</summary>
    Private Sub Started()
        If Host IsNot Nothing Then Return
        Dim Ready As New ManualResetEvent(False)
        Dim UIThread As New Thread(Sub()
                                       Dim Control As New Control
                                       Control.CreateControl()
                                       Dim Handle = Control.Handle
                                       Dim Watch As New Windows.Forms.Timer With {.Interval = 50}
                                       AddHandler Watch.Tick, AddressOf Answer
                                       Watch.Start()
                                       Host = Control
                                       Ready.Set()
                                       Application.Run()
                                   End Sub)
        UIThread.IsBackground = True
        UIThread.SetApartmentState(ApartmentState.STA)
        UIThread.Start()
        Ready.WaitOne()
    End Sub

    Public Function Run(Of T)(Work As Func(Of T)) As T
        Started()
        Return Host.Invoke(Work)
    End Function

    Public Sub Run(Work As Action)
        Started()
        Host.Invoke(Work)
    End Sub

    Public Sub Expect(ParamArray Answer() As Action(Of Form))
        SyncLock Answers
            For Each A In Answer
                Answers.Enqueue(A)
            Next
        End SyncLock
    End Sub


    Private Sub Answer(sender As Object, e As EventArgs)
        For Each Dialog In Application.OpenForms.Cast(Of Form).Where(Function(f) f.Modal AndAlso f.Visible AndAlso Not Answered.Contains(f)).ToList()
            Answered.Add(Dialog)
            Dim Text = Dialog.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)?.GetValue(Dialog)
            Dialogs.Add($"{Dialog.Text}|{Text}")
            Dim Next_ As Action(Of Form) = Nothing
            SyncLock Answers
                If Answers.Count > 0 Then Next_ = Answers.Dequeue()
            End SyncLock
            If Next_ Is Nothing Then Dialog.Close() Else Next_(Dialog)
        Next
    End Sub

    ''' <summary>Opens the main window and clicks Menu → Item; returns the form of the new tab.</summary>
    Public Function Open(Of T As Form)(Menu As String, Item As String) As T
        Dim Main As New Global.Milevel.WebLink.FrmInicio
        Main.Show()
        Dim Entry = Main.MainMenuStrip.Items.OfType(Of ToolStripMenuItem).First(Function(i) i.Text = Menu).DropDownItems.Cast(Of ToolStripItem).First(Function(i) i.Text = Item)
        Entry.PerformClick()
        Return CType(CType(Main.Tabs.SelectedTab, Mabo.WinForms.TabWindows.Tab).Form, T)
    End Function

    ''' <summary>Every control of type T inside Parent.</summary>
    Public Function All(Of T As Control)(Parent As Control) As IEnumerable(Of T)
        Return Parent.Controls.Cast(Of Control).SelectMany(Function(c) All(Of T)(c).Concat(If(TypeOf c Is T, {CType(c, T)}, {}))).ToList()
    End Function

    ''' <summary>Finds a control by name anywhere inside Parent.</summary>
    Public Function Find(Of T As Control)(Parent As Control, Name As String) As T
        Return Parent.Controls.Find(Name, True).OfType(Of T).First()
    End Function
End Module

''' <summary>Databases on the SQL Server stand-in, and the program's start on one of them.</summary>
Public Module Program
    Public Const Server As String = "Data Source=127.0.0.1,1433;User ID=sa;Password=sa;Initial Catalog="

    Public Function NewDatabase() As String
        Dim Name = "weblink_" & Guid.NewGuid().ToString("N").Substring(0, 10)
        Sql("master", $"CREATE DATABASE {Name}")
        Return Name
    End Function

    ''' <summary>A new database, started, holding the rows Inserts ("Table (...) VALUES (...)" of EMP001).</summary>
    Public Function Seeded(ParamArray Inserts() As String) As String
        Dim Name = NewDatabase()
        Assert.True(Start(Name))
        For Each Insert In Inserts
            Sql(Name, "INSERT INTO EMP001." & Insert)
        Next
        Return Name
    End Function

    Public Function Sql(Database As String, Text As String, ParamArray Parameters() As SqlParameter) As Object
        Using Cnn As New SqlConnection(Server & Database), Cmd As New SqlCommand(Text, Cnn)
            Cnn.Open()
            Cmd.Parameters.AddRange(Parameters)
            Return Cmd.ExecuteScalar()
        End Using
    End Function

    ''' <summary>Points the host at Database, with none of the program's handlers, as in a new process.</summary>
    Public Sub NewProcess(Database As String, Optional Connection As String = Server)
        MGS.Data.GlobalCompoments.Preferences.ConnectionString = Connection & Database
        For Each Name In {"ConnectingToDbEvent", "CreateMainTablesEvent", "UpgradeDataBaseEvent"}
            GetType(DataTools).GetField(Name, BindingFlags.NonPublic Or BindingFlags.Static).SetValue(Nothing, Nothing)
        Next
    End Sub

    ''' <summary>
    ''' Starts the program on Database as My.Application does, with the handlers of a new process;
    ''' False when start-up is cancelled.
    ''' </summary>
    Public Function Start(Database As String, Optional Connection As String = Server) As Boolean
        NewProcess(Database, Connection)
        Return UI.Run(Function()
                          Dim App As New Global.Milevel.WebLink.My.MyApplication
                          Dim e As New StartupEventArgs(New ReadOnlyCollection(Of String)(New String() {}))
                          App.GetType().GetMethod("MyApplication_Startup", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(App, {Nothing, e})
                          Return Not e.Cancel
                      End Function)
    End Function
End Module
