' After the base save, clears the form and sends an Enter keystroke to the focused control.
Imports System.Windows.Forms
Public Class FrmTickets
    Inherits MGS.Windows.Movimientos.TPV.FrmTickets

    Protected Overrides Sub CmdSave_Click(sender As Object, e As EventArgs)
        MyBase.CmdSave_Click(sender, e)
        Me.ClearForm()
        SendKeys.Send("{ENTER}")
    End Sub

End Class
