' Records a log entry with a severity, a local timestamp, the calling member and a message; the
' shorter constructors set severity to Information and chain to the full one.
Imports System.Runtime.CompilerServices

Namespace Model

Public Class Events

    Public Property Severity As Severity
    Public Property Fecha As DateTime
    Public Property Modulo As String
    Public Property Message As String

    Public Sub New()

    End Sub

    ''' <summary>
    ''' CallerMemberName fills Modulo with the calling member's name when the argument is left out.
    ''' </summary>
    Public Sub New(Message As String, <CallerMemberName> Optional Modulo As String = Nothing)
        Me.New(Severity.Information, Message, Modulo)
    End Sub

    Public Sub New(Severity As Severity, Message As String, <CallerMemberName> Optional Modulo As String = Nothing)
        Me.Severity = Severity
        Me.Modulo = Modulo
        Me.Message = Message
        Me.Fecha = DateTime.Now
    End Sub

End Class


End Namespace
