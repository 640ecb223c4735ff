' Text alignment for email report output; it offers only Left or Right.
Namespace Communication.Email.Report
    Public Enum TextAlign
        Left = 1
        Right = 2

    End Enum

End Namespace
