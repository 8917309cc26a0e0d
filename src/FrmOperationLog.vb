' Shows a list of Model.Events in a virtual-mode list view and exports it to XML. The constructor
' sizes the virtual list from the event count. Each row is then built on demand when the list view
' asks for it, and cached by index. Export writes the whole list to a user-chosen file and then
' tries to open that file.
Imports System.Xml.Serialization
Imports System.IO

Public Class FrmOperationLog
    Private Log As List(Of Model.Events)
    ''' <summary>
    ''' Rows built once per index and reused, so scrolling back does not rebuild them.
    ''' </summary>
    Private ItemCache As New Dictionary(Of Integer, ListViewItem)

    Public Sub New(Log As List(Of Model.Events))

        ' Llamada necesaria para el diseñador.
        InitializeComponent()

        ' Agregue cualquier inicialización después de la llamada a InitializeComponent().
        Me.Log = Log
        ' The virtual list asks only for indices below this count, so every Log(e.ItemIndex)
        ' lookup stays in range.
        Me.LstLog.VirtualListSize = Log.Count

    End Sub

    Private Sub LstLog_RetrieveVirtualItem(sender As Object, e As RetrieveVirtualItemEventArgs) Handles LstLog.RetrieveVirtualItem
        If ItemCache.ContainsKey(e.ItemIndex) Then
            e.Item = ItemCache(e.ItemIndex)
        Else
            Dim [Event] As Model.Events = Log(e.ItemIndex)
            ' The Severity value also serves as the image index for the row's icon.
            e.Item = New ListViewItem(New String() {[Event].Severity.ToString, [Event].Fecha.ToString, [Event].Modulo, [Event].Message}, [Event].Severity)
            ItemCache(e.ItemIndex) = e.Item
        End If
    End Sub

    Private Sub CmdClose_Click(sender As Object, e As EventArgs) Handles CmdClose.Click
        Me.Close()
    End Sub

    Private Sub CmdExport_Click(sender As Object, e As EventArgs) Handles CmdExport.Click
        Using F As New SaveFileDialog
            F.OverwritePrompt = True
            F.CheckPathExists = True
            F.ValidateNames = True
            F.InitialDirectory = Environment.GetFolderPath(Environment.SpecialFolder.Desktop)
            F.Title = "Exportar archivo de log"
            F.Filter = "Archivos XML|*.xml|Todos los archivos|*.*"
            F.DefaultExt = "xml"

            ' Cancelling the dialog writes nothing.
            If F.ShowDialog(Me) <> DialogResult.OK Then Exit Sub
            Try
                ' FileMode.Create truncates an existing file, after the dialog has already asked
                ' to overwrite it.
                Using stream As New FileStream(F.FileName, FileMode.Create)
                    Dim xmldes As New XmlSerializer(GetType(List(Of Model.Events)))
                    xmldes.Serialize(stream, Log)
                End Using
            Catch ex As Exception
                MessageBox.Show(Me, ex.Message, "Error exportando el fichero", MessageBoxButtons.OK, MessageBoxIcon.Error)
                ' Leaves before the open step, so a failed or partial export is never opened.
                Exit Sub
            End Try
            Try
                Using proc As New Process
                    proc.StartInfo.FileName = "explorer"
                    ' Quoting keeps a path with spaces as one argument.
                    proc.StartInfo.Arguments = String.Format("""{0}""", F.FileName)
                    proc.Start()
                End Using
            Catch ex As Exception
                MessageBox.Show(Me, "El fichero se ha generado correctamente, pero no se ha podido abrir:" & Environment.NewLine & ex.Message, "Error abriendo el fichero", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End Try
        End Using

    End Sub
End Class
