''' <summary>
''' Selection of the Avtalslista: one owner (or "[Alla]", ID -1) in ComboBox1 and the date the
''' agreements are listed for (period.From = period.Tom = that date).
''' </summary>
Public Class Selkontroll
    Inherits System.Windows.Forms.UserControl

    Friend WithEvents Label1 As New Label With {.Text = "Fastighetsägare:", .Location = New Point(8, 12), .AutoSize = True}
    ''' <summary>
    ''' DropDownList allows only the listed items, so the selection is always one of the entries
    ''' Populate adds.
    ''' </summary>
    Friend WithEvents ComboBox1 As New ComboBox With {.DropDownStyle = ComboBoxStyle.DropDownList, .Location = New Point(110, 8), .Width = 260}
    Friend WithEvents Label2 As New Label With {.Text = "Datum:", .Location = New Point(8, 42), .AutoSize = True}
    Friend WithEvents DateTimePicker1 As New DateTimePicker With {.Format = DateTimePickerFormat.Short, .Location = New Point(110, 38), .Width = 120}

    Public Property progsettings As cl_skapa.progsettings

    Public Sub New()
        Me.Controls.AddRange(New Control() {Label1, ComboBox1, Label2, DateTimePicker1})
        Me.Size = New Size(400, 80)
    End Sub

    Public Sub Populate(ByVal conn As ADODB.Connection, Optional ByVal selektion As String = "")
        ComboBox1.Items.Clear()
        ' The "[Alla]" item with ID -1 is always added first, so index 0 means all owners.
        ComboBox1.Items.Add(New cl_skapa.Fastägare(-1, "[Alla]"))
        Dim rs As New ADODB.Recordset
        rs.Open("SELECT [Fastighetsägare-ID], Namn FROM Fastighetsägare ORDER BY Namn;", conn, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockOptimistic)
        Do While rs.EOF = False
            ' Appending "" turns a null name into an empty string.
            ComboBox1.Items.Add(New cl_skapa.Fastägare(rs.Fields("Fastighetsägare-ID").Value, rs.Fields("Namn").Value & ""))
            rs.MoveNext()
        Loop
        rs.Close()
        ' Every call resets the choice to "[Alla]", even when owners were found.
        ComboBox1.SelectedIndex = 0
    End Sub

    Public ReadOnly Property period() As Rapporter.Rapportdatum
        Get
            Dim per As New Rapporter.Rapportdatum
            ' Uses the short date string in the current culture, so the time of day is dropped.
            per.From = DateTimePicker1.Value.ToShortDateString
            ' From and Tom are the same day, so the period is that single date.
            per.Tom = per.From
            Return per
        End Get
    End Property
End Class
