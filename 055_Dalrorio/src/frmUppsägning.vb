' Windows form whose constructor builds its controls through InitializeComponent, and whose
' Dispose frees the components container only when disposing is True and it exists, then always
' calls the base form's Dispose.
Partial Public Class frmUppsägning
    Inherits System.Windows.Forms.Form

    Dim NL As String = vbNewLine
    Dim avt_till As New cl_skapa.TilläggCollection
    Dim uppdelning As Boolean = False
    Dim myombyggnadsåtgärder As New cl_teknik.ÅtgColl
    Friend oldtom As String = ""

    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

End Class
