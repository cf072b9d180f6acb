' Adds a private, parameterless method to the LäsDatabas form's partial class definition.
Imports ADODB
Imports System.Math
Imports System.Security.Principal
Partial Public Class LäsDatabas
    Inherits System.Windows.Forms.Form

#Region "Läs In SQL Objects"
    Private Sub LäsInSQLUsingDataset()
    End Sub
#End Region

End Class
