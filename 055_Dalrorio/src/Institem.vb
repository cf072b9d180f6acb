''' <summary>
''' One page of the settings dialog (frm_inställningar): the GroupBox that holds the page's controls
''' and the name shown in the page list. visad is set once the page has been shown, and
''' DalrorioMDI.Visainställningar saves only the shown pages.
''' </summary>
Public Class Institem
    Public box As GroupBox
    Public Namn As String
    Public visad As Boolean

    Public Sub New(ByVal box As GroupBox, ByVal namn As String)
        Me.box = box
        Me.Namn = namn
    End Sub

    Public Overrides Function ToString() As String
        Return Namn
    End Function
End Class
