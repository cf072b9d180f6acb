''' <summary>Shows a help text file (Class1.VisaHjälp) in RichTextBox1; fil names the file shown.</summary>
Partial Public Class frmShowHelp

    Public fil As String = ""
End Class
