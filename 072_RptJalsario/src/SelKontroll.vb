' The selection control RentRollReport shows; it was missing and is written from the provider's calls (ComboBox1 with
' the owner as its selected item, DateTimePicker1 the report date, progsettings, Populate). Plainest layout.
Imports cl_skapa

Public Class SelKontroll
    Private myprog As cl_skapa.progsettings

    Public Property progsettings() As cl_skapa.progsettings
        Get
            Return myprog
        End Get
        Set(ByVal Value As cl_skapa.progsettings)
            myprog = Value
        End Set
    End Property

    ''' <summary>progsettings must be set first: its owners fill the list.</summary>
    Public Sub Populate(ByVal conn As ADODB.Connection, ByVal selektion As String)
        ComboBox1.Items.Clear()
        For Each ägare As Fastägare In progsettings.ägcoll
            ComboBox1.Items.Add(ägare)
        Next
        If ComboBox1.Items.Count > 0 Then ComboBox1.SelectedIndex = 0
        DateTimePicker1.Value = Now.Date
    End Sub
End Class
