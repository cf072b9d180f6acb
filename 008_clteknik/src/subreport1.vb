' Renders one detail row per room from a Collection data source, showing the room's name and the
' verdict from the latest earlier inspection of the same rental object. DataInitialize takes the
' collection, FetchData sets the current room, and Detail_Format then queries through the conn and
' bes properties. Callers must set conn and bes before the report runs.
Imports System.Drawing
Imports GrapeCity.ActiveReports
Imports GrapeCity.ActiveReports.Document
Imports GrapeCity.ActiveReports.Document.Section

Public Class subreport1
    Inherits GrapeCity.ActiveReports.SectionReport
    Dim myrum As rum
    Dim myconn As ADODB.Connection
    Dim Arrlist As ArrayList
    Dim CurrPage As Integer
    Dim bc As Collection
    Dim mybes As besiktning

    ''' <summary>
    ''' Row parity flag: 0 gives the next row a transparent background and 1 gives light gray, so
    ''' rows alternate starting with transparent.
    ''' </summary>
    Dim col As Integer = 0
    Public Property conn() As ADODB.Connection
        Get
            conn = myconn
        End Get
        Set(ByVal value As ADODB.Connection)
            myconn = value
        End Set
    End Property
    Public Property bes() As besiktning
        Get
            bes = mybes
        End Get
        Set(ByVal value As besiktning)
            mybes = value
        End Set
    End Property
    Private Sub Detail_Format(sender As Object, e As EventArgs) Handles Detail.Format

        Dim strSQL As String = ""
        TextBox5.Text = myrum.Namn
        If col = 0 Then
            col = 1 'Ändra nästa gång
            Me.Detail.BackColor = Color.Transparent
        Else
            col = 0
            Me.Detail.BackColor = Color.LightGray
        End If
        strSQL = "SELECT Besiktning.[Hyresobjekt-ID], Besiktning.Datum, Besiktningsrum.[Rum-ID], Besiktningsrum.utlåtande, Besiktningsrum.notering"
        strSQL = strSQL & " FROM Besiktning INNER JOIN Besiktningsrum ON Besiktning.[Bes-ID] = Besiktningsrum.[Bes-ID]"
        ' The date is compared as quoted text with single quotes doubled, so only inspections
        ' dated before bes.datum for this object and room match.
        strSQL = strSQL & " WHERE (((Besiktning.[Hyresobjekt-ID])=" & mybes.ho.HyresobjektID & ") AND ((Besiktning.Datum)<'" & Replace(mybes.datum, "'", "''") & "') AND ((Besiktningsrum.[Rum-ID])=" & myrum.id & "))"
        ' Newest first, so the row read below is the most recent earlier inspection, and any later
        ' rows are ignored.
        strSQL = strSQL & " ORDER BY Besiktning.Datum DESC;"
        Dim rs As New ADODB.Recordset
        rs.Open(strSQL, conn, 2, 3)
        If Not rs.EOF Then
            ' Codes 1 to 3 append the date and note, and code 0 shows only Saknas. Any other code
            ' leaves TextBox8 holding the previous row's text.
            If rs.Fields("utlåtande").Value = 0 Then
                TextBox8.Text = "Saknas"
            End If
            If rs.Fields("utlåtande").Value = 1 Then
                TextBox8.Text = "Bra (" & rs.Fields("Datum").Value & ") " & rs.Fields("notering").Value
            End If
            If rs.Fields("utlåtande").Value = 2 Then
                TextBox8.Text = "Godkänt (" & rs.Fields("Datum").Value & ") " & rs.Fields("notering").Value
            End If
            If rs.Fields("utlåtande").Value = 3 Then
                TextBox8.Text = "Dåligt (" & rs.Fields("Datum").Value & ") " & rs.Fields("notering").Value
            End If
        Else
            TextBox8.Text = ""
        End If
        rs.Close()
        rs = Nothing


        Line.Top = Me.Detail.Height
        Line1.Height = Me.Detail.Height
        Line2.Height = Me.Detail.Height
        Line3.Height = Me.Detail.Height
        Line4.Height = Me.Detail.Height
        Line5.Height = Me.Detail.Height
    End Sub

    Private Sub subreport1_FetchData(sender As Object, eArgs As SectionReport.FetchEventArgs) Handles Me.FetchData
        If eArgs.EOF = True Then
            Exit Sub
        End If
        ' Collection is 1-based, so the first call bumps CurrPage from 0 to 1, reads item 1 and
        ' leaves CurrPage at 2 for the next row.
        If CurrPage = 0 Then
            CurrPage = CurrPage + 1
        End If
        myrum = CType(bc.Item(CurrPage), rum)
        CurrPage = CurrPage + 1
    End Sub

    Private Sub subreport1_DataInitialize(sender As Object, e As EventArgs) Handles Me.DataInitialize
        bc = CType(Me.DataSource, Collection)
    End Sub
End Class
