' Adds a WebLink toolbar button to the article master form that opens FrmWebArt for the article in
' the ID box. The button is enabled only after a record load whose web-article lookup finds a
' match. It is disabled again whenever the fields are cleared.
Imports MGS.Windows.Operaciones.Web
Imports MGS.Windows.Oficinas.ControlVentas

Public Class FrmArticulos
    Inherits MGS.Windows.Maestros.Articulos.FrmArticulos

    Private TWebArt As New Articulos
    Private TsWebLink As ToolStripItem

    Public Sub New()
        Me.MainStrip.Items.Add("-")
        TsWebLink = Me.MainStrip.Items.Add("WebLink", My.Resources.WebLink, AddressOf webLink_Click)
        TsWebLink.Enabled = False
    End Sub

    Private Sub webLink_Click(sender As Object, e As EventArgs)
        Dim webArtForm As New FrmWebArt
        webArtForm.TxtCodigo.Text = Me.IDTextBox.Text
        ' Validating the code box makes FrmWebArt load that article before the form is configured
        ' and shown.
        webArtForm.TxtCodigo.Validar()
        Utils.Utils.ConfigureForm(webArtForm, Me)
    End Sub

    Protected Overrides Sub OnDBLoadFields(e As System.EventArgs)
        MyBase.OnDBLoadFields(e)
        TWebArt.Read(Me.IDTextBox.Text)
        TsWebLink.Enabled = TWebArt.Found
    End Sub

    Protected Overrides Sub OnDBClearFields(e As System.EventArgs)
        TsWebLink.Enabled = False
        MyBase.OnDBClearFields(e)
    End Sub
End Class
