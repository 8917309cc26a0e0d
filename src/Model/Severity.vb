' Four severity levels, valued 0 through 3 in declaration order.
Namespace Model
    Public Enum Severity
        Information
        Warning
        ''' <summary>
        ''' Brackets are needed because Error is a Visual Basic keyword.
        ''' </summary>
        [Error]
        Exception
    End Enum
End Namespace
