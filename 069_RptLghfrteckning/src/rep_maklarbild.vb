' An ActiveReports section report that prints one detail block per bound record for a rental
' object, with header, footer and two subreports. The caller sets Conn, progsettings and
' progversion, and may set datum, before the report runs. The detail handler takes the object ID
' from TextBox17 and queries BRFÄgare joined with Hyresgäster through the ADO connection. For each
' owner row it appends one line to several multi-line text boxes, then fills the two subreports
' through OleDb using the same connection string.
Imports Rapporter
Imports cl_skapa
Imports DevComponents.DotNetBar.Controls
Imports DevComponents.DotNetBar
Imports GrapeCity.ActiveReports
Imports GrapeCity.ActiveReports.Export.Pdf
Imports GrapeCity.ActiveReports.Document
Public Class rep_maklarbild
    ''' <summary>
    ''' ADO connection used for the detail recordsets; its ConnectionString is also reused to open
    ''' the OleDb connections for the subreports, so it must be set before the report runs.
    ''' </summary>
    Dim connobj As ADODB.Connection
    Dim nl As String = Chr(13) + Chr(10)
    Dim myversion As String = ""
    Private myAvtcol As AvtalCollection
    Private myprog As progsettings
    ''' <summary>
    ''' Defaults to the moment the report object is created; only the page header shows it.
    ''' </summary>
    Public datum As DateTime = Now
    Public Property Conn() As ADODB.Connection
        Get
            Return connobj
        End Get
        Set(ByVal value As ADODB.Connection)
            connobj = value
        End Set
    End Property
    Public Property Avtcol() As AvtalCollection
        Get
            Return myAvtcol
        End Get
        Set(ByVal value As AvtalCollection)
            myAvtcol = value
        End Set
    End Property

    ''' <summary>
    ''' The footer reads CurrentUser from this object, so it must be assigned before the first page
    ''' is formatted.
    ''' </summary>
    Public Property progsettings() As progsettings
        Get
            Return myprog
        End Get
        Set(ByVal value As progsettings)
            myprog = value
        End Set
    End Property
    Public Property progversion() As String
        Get
            Return myversion
        End Get
        Set(ByVal value As String)
            myversion = value
        End Set
    End Property
    ''' <summary>
    ''' Builds the print stamp from the current time and adds the user name only when a user is set.
    ''' </summary>
    Private Sub PageFooter1_Format(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PageFooter1.Format
        Label1.Text = "Utskrivet " + Now.ToShortDateString + " " + Now.ToShortTimeString
        If Not progsettings.CurrentUser Is Nothing Then

            Label1.Text = Label1.Text + " av " + progsettings.CurrentUser.Namn
        End If

        Label3.Text = "Sida " & PageNumber
        ' Centres the page number: with PrintWidth 7 and label width 1, Left becomes 3.5 - 0.5 =
        ' 3.
        Label3.Left = PrintWidth / 2 - Label3.Width / 2

        Label2.Text = "Utskrivet från dinafastigheter ver " + progversion
        ' Right-aligns the version label against the printable width.
        Label2.Left = Me.PrintWidth - Label2.Width

    End Sub
    ''' <summary>
    ''' Runs once per detail record, after the bound text boxes hold that record's values. The owner
    ''' loop builds parallel columns, one line per owner row, so the lines in TextBox35, 18, 31, 19,
    ''' 34 and 16 stay aligned.
    ''' </summary>
    Private Sub Detail1_Format(ByVal sender As Object, ByVal e As System.EventArgs) Handles Detail1.Format
        Dim sqltext As String = ""
        Dim RS As ADODB.Recordset = Nothing
        Dim c2rs As ADODB.Recordset = Nothing
        Dim nl As String = Chr(13) + Chr(10)
        Dim myavt As avtal = Nothing
        Dim Summa As Double = 0
        Dim myNyttDatum As Boolean = False
        Dim oldDatum As String = ""
        TextBox2.Text = TextBox2.Text + ", " + TextBox4.Text
        TextBox9.Text = TextBox9.Text + ", " + TextBox10.Text + " " + TextBox11.Text
        ' This sentinel date is shown as an empty field.
        If TextBox14.Text = "9998-12-31" Then
            TextBox14.Text = ""
        End If
        ' A true boolean arrives as "-1", as Access and VB store True.
        If TextBox21.Text = "-1" Then
            TextBox13.Text = TextBox13.Text + ", " + "balkong"
        End If
        If TextBox22.Text = "-1" Then
            TextBox13.Text = TextBox13.Text + ", " + "altan"
        End If

        TextBox7.Text = TextBox7.Text + "m²"
        ' These boxes are cleared because the loop below only appends to them, so each record
        ' starts from empty.
        TextBox16.Text = ""
        TextBox18.Text = ""
        TextBox19.Text = ""
        TextBox31.Text = ""
        TextBox34.Text = ""
        TextBox35.Text = ""


        Try
            sqltext = "SELECT BRFÄgare.[Hyresobjekt-ID], BRFÄgare.[Hyresgäst-ID], BRFÄgare.[From], Hyresgäster.Personnummer, Hyresgäster.Namn, BRFÄgare.Andel, BRFÄgare.Tom"
            sqltext = sqltext + " FROM BRFÄgare INNER JOIN Hyresgäster ON BRFÄgare.[Hyresgäst-ID] = Hyresgäster.[Hyresgäst-ID]"
            ' A non-numeric ID makes CLng throw, which jumps to the Catch below.
            sqltext = sqltext & " WHERE (BRFÄgare.[Hyresobjekt-ID] = " & CLng(TextBox17.Text) & ")"
            ' Newest From date first.
            sqltext = sqltext & " ORDER BY BRFÄgare.[Hyresobjekt-ID], BRFÄgare.[From] DESC"
            RS = New ADODB.Recordset
            RS.Open(sqltext, Conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)


            While RS.EOF <> True
                myNyttDatum = False
                ' The From date is printed only when it differs from the previous row; otherwise
                ' an empty line keeps the columns aligned. Two owners with the same From show the
                ' date once.
                If oldDatum <> RS.Fields("From").Value Then
                    TextBox35.Text = TextBox35.Text & RS.Fields("From").Value & nl
                    myNyttDatum = True
                Else
                    TextBox35.Text = TextBox35.Text + nl
                End If

                oldDatum = RS.Fields("From").Value

                TextBox18.Text = TextBox18.Text & RS.Fields("Namn").Value & nl
                TextBox31.Text = TextBox31.Text & RS.Fields("Personnummer").Value & nl
                TextBox19.Text = TextBox19.Text & Format(RS.Fields("Andel").Value, "#,##0.00") + " %" & nl
                ' An empty or mask-only Tom gives a blank line; otherwise the day after Tom is
                ' shown.
                If RS.Fields("Tom").Value <> "" And RS.Fields("Tom").Value <> "____-__-__" Then
                    TextBox34.Text = TextBox34.Text & CDate(RS.Fields("Tom").Value).AddDays(1).ToShortDateString & nl
                Else
                    TextBox34.Text = TextBox34.Text & nl
                End If
                Summa = 0
                Dim Totalandel As Double = 0
                sqltext = "SELECT [Hyresobjekt-ID], [Säljare-ID], [Köpare-ID], Datum, Arv, Andel, Belopp"
                ' Sums Belopp and Andel over transactions where this owner is the buyer, dated on
                ' or before the owner's From.
                sqltext = sqltext & " FROM BRFTransaktioner WHERE ([Hyresobjekt-ID] = " & CLng(TextBox17.Text) & ") AND ([Köpare-ID] = " & CLng(RS.Fields("Hyresgäst-ID").Value) & ")"
                sqltext = sqltext & " AND (Datum <= '" & Replace(RS.Fields("From").Value.ToString(), "'", "''") & "') ORDER BY Datum;"
                c2rs = New ADODB.Recordset
                c2rs.Open(sqltext, Conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                While c2rs.EOF <> True
                    Summa += c2rs.Fields("Belopp").Value
                    Totalandel += c2rs.Fields("Andel").Value
                    c2rs.MoveNext()
                End While
                c2rs.Close()
                c2rs = Nothing
                If Totalandel > 0 Then
                    Try
                        ' The owner's share of the summed amount, rounded half up by Fix(x + 0.5):
                        ' Andel 50, Totalandel 100, Summa 3001 gives 1500.5 + 0.5, printed as 1501
                        ' kr. A failing conversion prints 0 kr instead.
                        TextBox16.Text = TextBox16.Text & Fix(RS.Fields("Andel").Value / Totalandel * Summa + 0.5) & " kr" & nl
                    Catch ex As Exception
                        TextBox16.Text = TextBox16.Text & "0 kr" & nl
                    End Try
                Else
                    TextBox16.Text = TextBox16.Text & "0 kr" & nl

                End If
                RS.MoveNext()
            End While
            RS.Close()
            RS = Nothing

            ' Removes the CR LF appended after the last line of each column.
            If TextBox35.Text.Length > 0 Then
                TextBox35.Text = TextBox35.Text.Substring(0, TextBox35.Text.Length - 2)
            End If
            If TextBox18.Text.Length > 0 Then
                TextBox18.Text = TextBox18.Text.Substring(0, TextBox18.Text.Length - 2)
            End If

            If TextBox31.Text.Length > 0 Then
                TextBox31.Text = TextBox31.Text.Substring(0, TextBox31.Text.Length - 2)
            End If

            If TextBox19.Text.Length > 0 Then
                TextBox19.Text = TextBox19.Text.Substring(0, TextBox19.Text.Length - 2)
            End If
            If TextBox34.Text.Length > 0 Then
                TextBox34.Text = TextBox34.Text.Substring(0, TextBox34.Text.Length - 2)
            End If
            If TextBox16.Text.Length > 0 Then
                TextBox16.Text = TextBox16.Text.Substring(0, TextBox16.Text.Length - 2)
            End If
        Catch ex As Exception
            ' Closes whichever recordset is still open; the exception is swallowed, so the columns
            ' keep the text they had built so far.
            If Not c2rs Is Nothing AndAlso c2rs.State <> ADODB.ObjectStateEnum.adStateClosed Then c2rs.Close()
            If Not RS Is Nothing AndAlso RS.State <> ADODB.ObjectStateEnum.adStateClosed Then RS.Close()

        End Try

        ' Load your report from your created class, e.g.
        Dim mysubrep As subrep1 = New subrep1()

        'subrep 1
        sqltext = "SELECT Pantbrev.[Hyresobjekt-ID], Pantbrev.nr, Pantbrev.[From], Pantbrev.Tom, Externakontakter.Namn, Externakontakter.Orgnummer"
        ' Subreport 1 lists the Pantbrev rows for this object with the lender's name and
        ' Orgnummer, ordered by From.
        sqltext = sqltext + " FROM Pantbrev INNER JOIN Externakontakter ON Pantbrev.[Långivare-ID] = Externakontakter.[Kontakt-ID]"
        sqltext = sqltext & " WHERE (((Pantbrev.[Hyresobjekt-ID])=" & CLng(TextBox17.Text) & "))"
        sqltext = sqltext & " ORDER BY Pantbrev.[From];"


        Dim data As DataSet = New DataSet()
        'Create the ADO.NET objects (OleDbConnection, OleDbDataAdapter, etc.)
        Dim c As System.Data.OleDb.OleDbConnection = New System.Data.OleDb.OleDbConnection(Conn.ConnectionString)
        Dim da As System.Data.OleDb.OleDbDataAdapter = New System.Data.OleDb.OleDbDataAdapter(sqltext, c)
        da.Fill(data)
        mysubrep.DataSource = data
        ' Binds the subreport to the single table that Fill produced.
        mysubrep.DataMember = data.Tables(0).TableName
        Me.SubReport1.Report = mysubrep


        'subrep 2
        Dim mysubrep2 As subrep = New subrep()
        sqltext = "SELECT Hyresobjekt.[HyresObjekt-ID], Hyresgäster.Namn, Andrahand.[from], Andrahand.tom, Andrahand.Kommentar"
        ' Subreport 2 reaches the Andrahand tenants through Avtal and shows each tenant's name
        ' from Hyresgäster.
        sqltext = sqltext + " FROM ((Hyresobjekt INNER JOIN Avtal ON Hyresobjekt.[HyresObjekt-ID] = Avtal.[Hyresobjekt-ID]) INNER JOIN Andrahand ON Avtal.[Avtals-ID] = Andrahand.[Avtals-ID]) INNER JOIN Hyresgäster ON Andrahand.[Andrahandshyresgäst-ID] = Hyresgäster.[Hyresgäst-ID]"
        sqltext = sqltext & " WHERE (((Hyresobjekt.[HyresObjekt-ID])=" & CLng(TextBox17.Text) & "))"
        sqltext = sqltext & " ORDER BY Andrahand.[from];"

        ' A fresh DataSet, so Tables(0) is the second query's result rather than the first.
        data = New DataSet()
        'Create the ADO.NET objects (OleDbConnection, OleDbDataAdapter, etc.)
        c = New System.Data.OleDb.OleDbConnection(Conn.ConnectionString)
        da = New System.Data.OleDb.OleDbDataAdapter(sqltext, c)
        da.Fill(data)
        mysubrep2.DataSource = data
        mysubrep2.DataMember = data.Tables(0).TableName
        Me.SubReport2.Report = mysubrep2

    End Sub

    ''' <summary>
    ''' Any formatting error is swallowed, which leaves the label unchanged.
    ''' </summary>
    Private Sub PageHeader1_Format(ByVal sender As Object, ByVal e As System.EventArgs) Handles PageHeader1.Format
        Try
            Label28.Text = "för datum " + datum.ToShortDateString

        Catch ex As Exception
        End Try
    End Sub

End Class
