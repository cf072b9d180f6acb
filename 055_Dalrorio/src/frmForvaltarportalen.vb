' Keeps form-wide state for this partial class, namely a current portalkund, a SQL connection and
' two data readers that all start as Nothing, and builds the designer controls when constructed.
Imports MaxTextBox
Partial Public Class frmForvaltarportalen
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Dim currpk As cl_skapa.portalkund = Nothing
    Dim nl As String = vbNewLine
    Dim testconn As SqlClient.SqlConnection = Nothing
    Dim dr As SqlClient.SqlDataReader = Nothing
    Dim dr1 As SqlClient.SqlDataReader = Nothing
    Dim dontshow As Boolean = False

    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' This sits in Finally so the base form is still disposed even if releasing the
            ' components throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
