' ActiveReports section report whose format events fill each section. Each detail row can also be
' checked against the database for unpaid amounts on its agreement. Before rendering, the caller
' must set Conn and progsettings, and progversion for the footer; visaobetalt and datum must be
' set before the report starts. hoid carries the previous row's key between detail format calls.
Imports GrapeCity.ActiveReports

Public Class rpt_rostlangd
    Private connobj As ADODB.Connection
    Property Conn As ADODB.Connection
        Get
            Conn = connobj
        End Get
        Set(ByVal value As ADODB.Connection)
            connobj = value
        End Set
    End Property
    Private myAvtcol As cl_skapa.AvtalCollection
    Property Avtcol As cl_skapa.AvtalCollection
        Get
            Avtcol = myAvtcol
        End Get
        Set(ByVal value As cl_skapa.AvtalCollection)
            myAvtcol = value
        End Set
    End Property
    Private myprog As cl_skapa.progsettings
    Property progsettings As cl_skapa.progsettings
        Get
            progsettings = myprog
        End Get
        Set(ByVal value As cl_skapa.progsettings)
            myprog = value
        End Set
    End Property
    Private myversion As String = ""
    Property progversion As String
        Get
            progversion = myversion
        End Get
        Set(ByVal value As String)
            myversion = value
        End Set
    End Property


    ''' <summary>
    ''' The page number is centred: with PrintWidth 7 and Label3.Width 1, Left becomes 3. Label2 is
    ''' pushed flush to the right edge.
    ''' </summary>
    Private Sub PageFooter1_Format(sender As Object, e As EventArgs) Handles PageFooter1.Format
        With Me

            .Label1.Text = "Utskrivet " & Now.ToShortDateString & " " & Now.ToShortTimeString

            ' progsettings must already be assigned, or this line throws.
            If Not progsettings.CurrentUser Is Nothing Then .Label1.Text = .Label1.Text & " av " & progsettings.CurrentUser.Namn

            .Label3.Text = "Sida " & .PageNumber
            .Label3.Left = (.PrintWidth / 2) - (.Label3.Width / 2)

            .Label2.Text = "Utskrivet från dinafastigheter ver " & progversion
            .Label2.Left = .PrintWidth - .Label2.Width


        End With

    End Sub

    Dim nl As String = vbNewLine
    ''' <summary>
    ''' Holds the TextBox5 value of the previous detail row and starts at 0.
    ''' </summary>
    Dim hoid As Long = 0
    Private Sub Detail1_Format(sender As Object, e As EventArgs) Handles Detail1.Format
        With Me

            Dim sSQL As String = ""
            Dim rs As ADODB.Recordset = Nothing
            Dim lngAvtaleid As Long = 0
            Dim dblNuvarandeanmas As Double = 0

            .Shape1.Visible = True
            .Shape2.Visible = True

            .TextBox8.Text = "Nej"

            Try
                ' Numeric text such as "25" is shown as "25%". Any text that fails to convert
                ' throws, which blanks the field.
                dblNuvarandeanmas = .TextBox12.Text
                .TextBox12.Text = .TextBox12.Text & "%"
            Catch ex As Exception
                dblNuvarandeanmas = 0
                .TextBox12.Text = ""
            End Try

            Try
                ' Empty or non-numeric text gives 0, which skips the unpaid query below.
                lngAvtaleid = .TextBox9.Text
            Catch ex As Exception
                lngAvtaleid = 0
            End Try

            ' When a row repeats the previous row's TextBox5 value, TextBox1 and TextBox2 are
            ' blanked so they print only once per run of equal keys.
            If hoid = .TextBox5.Text Then
                .TextBox1.Text = ""
                .TextBox2.Text = ""
            End If

            hoid = .TextBox5.Text

            If progsettings.visapersonnummerpårapporter = False Then
                .TextBox7.Text = ""
            End If

            If lngAvtaleid > 0 Then


                'hämta summa obetalda
                sSQL = "SELECT Sum(Avier.Rest) AS SummaförRest FROM Avier"
                ' Only invoices due on or before today are summed, compared against the short date
                ' string.
                sSQL = sSQL & " WHERE (((Avier.[Avtals-ID])=" & lngAvtaleid & ") AND ((Avier.FFDatum)<='" & Now.ToShortDateString & "'))"
                ' HAVING returns no row when the sum is 0 or less, so TextBox8 keeps "Nej".
                sSQL = sSQL & " HAVING (((Sum(Avier.Rest))>0));"

                rs = New ADODB.Recordset
                rs.Open(sSQL, Conn, 2, 3)

                If rs.EOF = False Then
                    Try
                        ' The sum is formatted with digit grouping, so 12345.6 prints as 12,346
                        ' under the current culture's separators. A failed comparison or format
                        ' falls back to plain "Ja".
                        If rs.Fields("SummaförRest").Value > 0 Then .TextBox8.Text = "Ja, " & Format(rs.Fields("SummaförRest").Value, "#,##0") & " kr"
                    Catch ex As Exception
                        .TextBox8.Text = "Ja"
                    End Try

                End If

                ' A new recordset is opened and closed for every detail row that has an agreement
                ' ID.
                rs.Close()
                rs = Nothing

            End If

        End With
    End Sub

    Public datum As DateTime = Now
    
    Private Sub PageHeader1_Format(sender As Object, e As EventArgs) Handles PageHeader1.Format
        With Me
            ' datum defaults to the report's creation time unless the caller sets it.
            .Label12.Text = "för datum " & datum.ToShortDateString

        End With

    End Sub
    Public visaobetalt As Boolean = False


    Private Sub rpt_rostlangd_ReportStart(sender As Object, e As EventArgs) Handles Me.ReportStart
        With Me

            ' When visaobetalt is false, the column's label and field are hidden, but the query
            ' still runs per row.
            If visaobetalt = False Then
                .Label13.Visible = False
                .TextBox8.Visible = False
            End If

        End With

    End Sub
    Private Sub GroupHeader2_Format(sender As Object, e As EventArgs) Handles GroupHeader2.Format

        With Me

            ' Appends TextBox11 after a comma, so "A" and "B" become "A, B".
            .TextBox10.Text = .TextBox10.Text & ", " & .TextBox11.Text

        End With

    End Sub


End Class
