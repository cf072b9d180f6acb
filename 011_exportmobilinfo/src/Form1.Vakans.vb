' Extends Form1 with a nested plain data class, vakans, whose public fields all start at zero or
' empty.
Imports DevComponents.DotNetBar
Imports System.Drawing.Printing
Imports Avisering

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

#Region "Klasser"
    Class vakans
        Public fastid As Long = 0
        Public katnamn As String = ""
        Public summastorlek As Double = 0
        Public antal As Integer = 0
    End Class

#End Region

End Class
