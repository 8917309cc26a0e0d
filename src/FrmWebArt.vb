' Edits the web data of one article. The user types an article code, which is checked against the
' article master and may be normalized first. The form then fills the descriptive boxes from
' TArticulos and moves the web header and description between the two HTML editors and
' TArticulosWeb on load, save and clear. The toolbar buttons and keyboard shortcuts start the web
' sync or open the article master form, and clicking the two section labels collapses or restores
' their layout rows.
Imports System.ComponentModel
Imports Mabo.Data
Imports Mabo.Threading
Imports MGS.Data.GlobalCompoments
Imports MGS.Windows.Maestros.Articulos
Imports Milevel.WebLink.Model

Public Class FrmWebArt

   Public Sub New()

      ' Llamada necesaria para el diseñador.
      InitializeComponent()
      ' Agregue cualquier inicialización después de la llamada a InitializeComponent().
      ToolStripManager.Merge(SecondaryStrip, MainStrip)
      ' Forzamos la longitud máxima del código de artículo
      TArticulos.MaxIdLenght = Preferences.CurrentEmpresa.CdArChars
      TArticulosWeb.MaxIdLenght = Preferences.CurrentEmpresa.CdArChars
      ' Focus starts in the code box, since every other field depends on which article is chosen.
      TxtCodigo.Select()
   End Sub

   Protected Overrides Sub OnDBSaveFields(ByRef e As DBSaveEventArgs)
      ' Cargamos el valor del HTML en el campo
      TArticulosWeb.Cabecera = HtmlCabecera.HTMLValue
      ' The editors' HTML is copied into the record before the base save runs; otherwise the base
      ' save would store the previous Cabecera and Descripcion.
      TArticulosWeb.Descripcion = HtmlDescripción.HTMLValue

      MyBase.OnDBSaveFields(e)
   End Sub

   Protected Overrides Sub OnDBLoadFields(e As EventArgs)
      ' The code read here is whatever TxtCodigo_PreviewValidating left in the box, which may
      ' already be a barcode's article ID or a padded code.
      TArticulos.Read(TxtCodigo.Text)
      TxtNombre.Text = TArticulos.Nombre
      TxtFamilia.Text = TArticulos.Familia
      TxtSubFamilia.Text = TArticulos.SubFamilia
      TxtTipo.Text = TArticulos.Tipo
      TxtMarca.Text = TArticulos.Marca
      ' Lanzamos los datos al HTML
      HtmlCabecera.HTMLValue = TArticulosWeb.Cabecera
      HtmlDescripción.HTMLValue = TArticulosWeb.Descripcion
      MyBase.OnDBLoadFields(e)
   End Sub

   Protected Overrides Sub OnDBClearFields(e As EventArgs)
      ' LImpiamos los datos del HTML
      HtmlCabecera.Clear()
      HtmlDescripción.Clear()
      MyBase.OnDBClearFields(e)
   End Sub

   Protected Overrides Sub WndProc(ByRef m As Message)
      ' &H10 is WM_CLOSE. Disabling AutoValidate lets the form close even while the focused
      ' control would fail validation, such as an empty code box.
      If m.Msg = &H10 Then '  close button clicked
         ' cancel click
         AutoValidate = AutoValidate.Disable
      End If
      MyBase.WndProc(m)
   End Sub

   Protected Overrides Function ProcessCmdKey(ByRef msg As Message, keyData As Keys) As Boolean

      ' The event args object is built only to split keyData into KeyCode and modifier flags.
      Dim e As PreviewKeyDownEventArgs = New PreviewKeyDownEventArgs(keyData)
      ' Ctrl+F10 triggers the sync button. F8 is matched on KeyCode alone, so it opens the article
      ' form with or without modifiers. Returning True consumes the key.
      If e.KeyCode = Keys.F10 AndAlso e.Control Then
         TsSincronizar.PerformClick()
         Return True
      End If

      If e.KeyCode = Keys.F8 Then
         TsEditArticulo.PerformClick()
         Return True
      End If


      Return MyBase.ProcessCmdKey(msg, keyData)
   End Function

   Private Sub LblCabecera_Click(sender As Object, e As EventArgs) Handles LblCabecera.Click

      ' Restores row 4 to 50 if it is collapsed, otherwise row 6. Only when both are shown does it
      ' collapse row 6. With both at 50, one click sets row 6 to 0 and the next brings it back.
      ' Through these two handlers, one of the rows always stays visible.
      If MainLayout.RowStyles(4).Height = 0 Then
         MainLayout.RowStyles(4).Height = 50
         Return
      End If

      If MainLayout.RowStyles(6).Height = 0 Then
         MainLayout.RowStyles(6).Height = 50
         Return
      End If

      MainLayout.RowStyles(6).Height = 0
   End Sub

   Private Sub LblDescripcion_Click(sender As Object, e As EventArgs) Handles LblDescripcion.Click
      ' Mirror of the header handler: restores row 6 first, then row 4, and otherwise collapses
      ' row 4.
      If MainLayout.RowStyles(6).Height = 0 Then
         MainLayout.RowStyles(6).Height = 50
         Return
      End If

      If MainLayout.RowStyles(4).Height = 0 Then
         MainLayout.RowStyles(4).Height = 50
         Return
      End If

      MainLayout.RowStyles(4).Height = 0

   End Sub

   Private Sub TxtCodigo_PreviewValidating(ByVal sender As Object, ByVal e As CancelEventArgs) Handles TxtCodigo.PreviewValidating
      ' Comrprobamos que hay un código de artículo 
      ' y luego comprobamos que este existe en el maestro.
      If TxtCodigo.Text = String.Empty Then
         MessageBox.Show(
            "Debe indicar un código de artículo!",
            "Datos requeridos",
            MessageBoxButtons.OK,
            MessageBoxIcon.Information)
         e.Cancel = True
      ElseIf TxtCodigo.Text.Length <= Preferences.CurrentEmpresa.CdArChars AndAlso TxtCodigo.Text.Trim().EndsWith(".") Then
         MessageBox.Show(
            "Debe indicar un código de artículo!",
            "Datos requeridos",
            MessageBoxButtons.OK,
            MessageBoxIcon.Information)
         e.Cancel = True
      Else
         ' Lookup order: the exact code first, then the code as a barcode, then the code padded or
         ' cut to the company length.
         If Not TArticulos.Exists(TxtCodigo.Text, False) Then
            If TArticulos.ReadByBarcode(TxtCodigo.Text, Nothing, Nothing, 0D) Then
               TxtCodigo.Text = TArticulos.ID
            Else
               Dim code As String = TxtCodigo.Text.Trim()

               ' With CdArChars = 6, "123" becomes "000123" and "12345678" becomes "123456".
               If code.Length < Preferences.CurrentEmpresa.CdArChars Then code = code.PadLeft(Preferences.CurrentEmpresa.CdArChars, "0"c)
               If code.Length > Preferences.CurrentEmpresa.CdArChars Then code = code.Substring(0, Preferences.CurrentEmpresa.CdArChars)

               TxtCodigo.Text = code

               If Not TArticulos.Exists(TxtCodigo.Text, False) Then
                  MessageBox.Show(
                     "El artículo seleccionado no existe!!" & vbNewLine &
                     "Si es un artículo nuevo primero debes crearlo en el almacén.",
                     "El artículo no existe",
                     MessageBoxButtons.OK,
                     MessageBoxIcon.Warning)

                  ' Cancelling keeps focus in the code box until a valid article is entered.
                  e.Cancel = True
               End If
            End If
         End If
      End If
   End Sub

   Private Sub TsBuscaArticulo_Click(sender As Object, e As EventArgs) Handles TsBuscaArticulo.Click
      TArticulos.Search(TxtCodigo)
   End Sub

   Private Sub TxtNombreWeb_Validated(sender As Object, e As EventArgs) Handles TxtNombreWeb.Validated
      ErrorProvider.SetError(TxtNombreWeb, Nothing)
   End Sub

   Private Sub TxtNombreWeb_ValidationFails(sender As Object, e As Mabo.WinForms.ValidationFailsEventArgs) Handles TxtNombreWeb.ValidationFails
      If e.FailReason = Mabo.WinForms.ValidationFailsReason.Empty Then
         ' A negative padding of the icon width plus 2 draws the error icon inside the box's right
         ' edge instead of beside it.
         ErrorProvider.SetIconPadding(TxtNombreWeb, ErrorProvider.Icon.Width * -1 - 2)
         ErrorProvider.SetError(TxtNombreWeb, "Debe indicar un nombre para la web")
      End If
   End Sub

   Private Sub TxtLink_Validated(sender As Object, e As EventArgs) Handles TxtLink.Validated
      ErrorProvider.SetError(TxtLink, Nothing)
   End Sub

   Private Sub TsSincronizar_Click(sender As Object, e As EventArgs) Handles TsSincronizar.Click

      Dim result As DialogResult = MessageBox.Show(
         "El proceso de actualización es JODIDA Y PULEÑETERAMENTE LENTO." & vbNewLine &
         "¿Que? ¿Damoslle pra diante?", "¿Fosar na jueb?", MessageBoxButtons.YesNo,
         MessageBoxIcon.Question, MessageBoxDefaultButton.Button2)

      ' Button2, the No answer, is the default, so pressing Enter does not start the sync.
      If result = DialogResult.No Then Return

      ' The progress dialog runs Utils.Utils.WebSync. The log list given to Start is then shown in
      ' FrmOperationLog as a modal dialog.
      Dim sync = New ProgressDialog(AddressOf Utils.Utils.WebSync)
      Dim log As New List(Of Events)

      sync.Start("Enviando datos a la web...", True, log)

      Using frm As New FrmOperationLog(log)
         frm.ShowDialog(Me)
      End Using
   End Sub

   Private Sub TxtNombreWeb_TextChanged(sender As Object, e As EventArgs) Handles TxtNombreWeb.TextChanged
      ' The link is recomputed on every change to the web name, which overwrites any link typed by
      ' hand.
      TxtLink.Text = Utils.Utils.GetLinkFromName(TxtNombreWeb.Text)
   End Sub

   Private Sub TsEditArticulo_Click(sender As Object, e As EventArgs) Handles TsEditArticulo.Click
      Dim frm As New FrmArticulos()
      ' The master article form is opened on the current code, and its ID box is validated before
      ' Utils.Utils.ConfigureForm sets it up against this form.
      frm.IDTextBox.Text = TxtCodigo.Text
      frm.IDTextBox.Validar()
      Utils.Utils.ConfigureForm(frm, Me)
   End Sub

   Private Sub TxtLink_Validating(sender As Object, e As CancelEventArgs) Handles TxtLink.Validating
      ErrorProvider.SetIconPadding(TxtLink, ErrorProvider.Icon.Width * -1 - 2)

      ' The typed link goes through the same conversion as the name before it is checked. It must
      ' be non-blank and must not already be used by another web article.
      TxtLink.Text = Utils.Utils.GetLinkFromName(TxtLink.Text)

      If String.IsNullOrWhiteSpace(TxtLink.Text) Then
         ErrorProvider.SetError(TxtLink, "Debe proporcionar una URL Amigable.")
         e.Cancel = True
      ElseIf TArticulosWeb.IsLinkDuplicated(TxtLink.Text) Then
         ErrorProvider.SetError(TxtLink, "La URL amigable que ha proporcionado está duplicada.")
         e.Cancel = True
      End If
   End Sub

   Private Function ConvertImage(Binary() As Byte) As String
      ' Decodes any supported image format and re-encodes it as JPEG in memory, returning the
      ' bytes as Base64 text.
      Using ms = New System.IO.MemoryStream(Binary)
         Using mso = New System.IO.MemoryStream
            Using image = System.Drawing.Image.FromStream(ms)
               image.Save(mso, System.Drawing.Imaging.ImageFormat.Jpeg)
               Return Convert.ToBase64String(mso.ToArray)
            End Using
         End Using
      End Using
   End Function

End Class
