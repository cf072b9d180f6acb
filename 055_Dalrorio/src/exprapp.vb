' A plain data holder with eight public string fields, each starting as an empty string rather
' than Nothing.
Imports System.Web
Public Class exprapp
    Public rapport As String = ""
    Public datum As String = ""
    Public avvem As String = ""
    Public ägare As String = ""
    Public intervall As String = ""
    Public start As String = ""
    Public till As String = ""
    Public månader As String = ""

End Class
