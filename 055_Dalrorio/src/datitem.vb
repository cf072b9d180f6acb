''' <summary>A date offered in a period list (the vacancy journal's from/to months).</summary>
Public Class datitem
    Public datum As Date

    Public Overrides Function ToString() As String
        Return datum.ToString("yyyy-MM")
    End Function
End Class

''' <summary>A notice-file date holder the AG and e-invoice steps declare (nothing is stored in it).</summary>
Public Class cl_dat
End Class
