Public Class Proba

    Private Sub Proba_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        WebBrowser1.Navigate("About:Blank")
    End Sub

    ' Navigate returns before the page is loaded, so design mode is switched on once it is.
    Private Sub WebBrowser1_DocumentCompleted(sender As Object, e As WebBrowserDocumentCompletedEventArgs) Handles WebBrowser1.DocumentCompleted
        Dim oDoc = WebBrowser1.ActiveXInstance
        oDoc.document.designmode = "On"

    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click

        Dim oDoc = WebBrowser1.ActiveXInstance
        ' Design mode is switched off while the text is written and on again afterwards.
        oDoc.document.designmode = "Off"

        WebBrowser1.Document.Write("Novo texto")
        oDoc.document.designmode = "On"
    End Sub

   
End Class
