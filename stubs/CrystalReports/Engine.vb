' Stand-in for the Crystal Reports engine library: only the exception that Model/IdLinkModel.vb
' throws for a link id that is not a number. Nothing reads its error id.
Namespace CrystalDecisions.CrystalReports.Engine

    Public Enum EngineExceptionErrorID
        InvalidArgument = 5376
    End Enum

    Public Class InvalidArgumentException
        Inherits Exception

        Public Sub New(Message As String, ErrorID As EngineExceptionErrorID)
            MyBase.New(Message)
        End Sub
    End Class

End Namespace
