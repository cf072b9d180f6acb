' Fills ListView3 with the rental notices (avier) of the rental object whose id is hoid, in two
' sections: first notices with a nonzero Rest, then, under a "Betalda/Krediterade/Backade:"
' heading, notices whose Rest is zero. Each section builds one SQL query that joins Avier through
' Avtal, Hyresgäster, Hyresobjekt and Fastigheter to Fastighetsägare. The query is filtered by the
' year chosen in ComboBox1, or by the age cutoff when "[Alla]" is chosen, and ordered by the form
' field avicolsort. Rows are read in that order, and a bold subtotal row is written each time the
' tenant id changes between consecutive rows. Per-notice queries on Avirader supply the payment
' date, a "krediterad" mark and notes. If an avi is passed, its row is selected afterwards.
Imports ADODB
Imports Avisering
Partial Public Class frm_minaobjekt
    Inherits Form

    Sub VisaAvier(ByVal hoid As Long, Optional ByVal avin As avi = Nothing)
        ' avisumman and Ttotbelopp sum Rest and Belopp over the whole first section and feed the
        ' "Totalt:" row.
        Dim avisumman As Double
        ' Zero means no tenant has been read yet, so no subtotal row is written before the first
        ' notice of a section.
        Dim hgid As Long ' hyresgäst-id
        Dim ägstr As String
        Dim Ttotbelopp As Double
        ' Rest and Belopp sums for the current run of rows with the same tenant. They are printed
        ' in the bold subtotal row and reset to zero after it.
        Dim GrTotbelopp, GrTotrest As Double
        Dim italfont, tjockfont As Font
        Dim rs, rs2 As Recordset
        Dim SQL As String = ""
        Dim valtår As String
        Dim Krederad As String = ""
        Dim Avidat2 As String = ""
        Dim itm As ListViewItem, itm2 As ListViewItem
        ' Places Button34 at the same horizontal position as BetalaAvi.
        Button34.Left = BetalaAvi.Left

        ' Bold font shared by every subtotal row in both sections.
        tjockfont = New Font(ListView3.Font, FontStyle.Bold)

        ' The literal item "[Alla]" means all years. Any other item is used as a four-digit year
        ' in text date ranges further down.
        valtår = ComboBox1.SelectedItem
        ' The list is rebuilt from scratch on every call, so old rows and any earlier selection
        ' are dropped.
        ListView3.Items.Clear()
        ' A positive setting is a number of years. The cutoff is today minus that many years as a
        ' yyyy-MM-dd string, compared as text with Avier.[From] in the [Alla] queries. Zero or
        ' less leaves Avidat2 empty and turns the age limit off.
        If progsetting.läsejingamlaavier > 0 Then
            Avidat2 = Now.AddYears(-1 * progsetting.läsejingamlaavier).ToString("yyyy-MM-dd", System.Globalization.CultureInfo.InvariantCulture)
        End If
        If valtår <> "[Alla]" Then ' visa bara avier för valt år
            ' The first section fetches notices with Rest <> 0 whose [From] text falls inside the
            ' chosen year. A year Y gives the range 'Y-01-01' to 'Y-12-31', compared as strings.
            SQL = "SELECT Avier.[Avi-ID], Avier.[Avtals-ID], Avier.Backad, Avier.Belopp, Avier.Rest, Avier.Period, Avier.Fullbetald, Avier.Avinummer, Avier.Inkasso, Avier.FFDatum, Avier.depositionsavi, Avier.anståndsdatum, Avier.annatffdatum, Avier.Tilläggsavi, Avtal.[Hyresobjekt-ID], Avtal.bgpg, Hyresgäster.[Hyresgäst-ID], Hyresgäster.Namn, Fastighetsägare.Plusgiro, Fastighetsägare.Bankgiro"
            SQL = SQL & " FROM ((((Avier INNER JOIN Avtal ON Avier.[Avtals-ID] = Avtal.[Avtals-ID]) INNER JOIN Hyresgäster ON Avtal.[Hyresgäst-ID] = Hyresgäster.[Hyresgäst-ID]) INNER JOIN Hyresobjekt ON Avtal.[Hyresobjekt-ID] = Hyresobjekt.[HyresObjekt-ID]) INNER JOIN Fastigheter ON Hyresobjekt.[Fastighets-ID] = Fastigheter.[Fastighets-ID]) INNER JOIN Fastighetsägare ON Fastigheter.[Fastighetsägare-ID] = Fastighetsägare.[Fastighetsägare-ID]"
            SQL = SQL & " WHERE (((Avtal.[Hyresobjekt-ID])=" & hoid & ") AND ((Avier.Rest)<>0) AND (Avier.[From] >= '" & Replace(valtår, "'", "''") & "-01-01' AND Avier.[From] <= '" & Replace(valtår, "'", "''") & "-12-31'))"
            ' In this year-filtered branch, only the codes -1, 0, 1, 2, 3, 4 and 7 are handled.
            ' Every other code, including the descending ones used below, falls through to FFDatum
            ' ascending. Avi-ID is always the last sort key, so rows with equal sort values keep a
            ' fixed order.
            If avicolsort = -1 Then
                SQL = SQL & " ORDER BY Avier.FFDatum, Avier.[Avi-ID];"
            ElseIf avicolsort = 0 Then
                SQL = SQL & " ORDER BY Avier.Avinummer, Avier.[Avi-ID];"
            ElseIf avicolsort = 1 Then
                SQL = SQL & " ORDER BY Hyresgäster.Namn, Avier.FFDatum, Avier.[Avi-ID];"
            ElseIf avicolsort = 2 Then
                SQL = SQL & " ORDER BY Avier.Fullbetald, Avier.[Avi-ID];"
            ElseIf avicolsort = 3 Then
                SQL = SQL & " ORDER BY Avier.[From], Avier.[Avi-ID];"
            ElseIf avicolsort = 4 Then
                SQL = SQL & " ORDER BY Avier.Belopp, Avier.[Avi-ID];"
            ElseIf avicolsort = 7 Then
                ' Here code 7 sorts FFDatum ascending, the same as the default.
                SQL = SQL & " ORDER BY Avier.[FFDatum], Avier.[Avi-ID];"
            Else
                SQL = SQL & " ORDER BY Avier.FFDatum, Avier.[Avi-ID];"
            End If
        Else ' visa alla
            SQL = "SELECT Avier.[Avi-ID], Avier.[Avtals-ID], Avier.Backad, Avier.Belopp, Avier.Rest, Avier.Period, Avier.Fullbetald, Avier.Avinummer, Avier.Inkasso, Avier.FFDatum, Avier.depositionsavi, Avier.anståndsdatum, Avier.annatffdatum, Avier.Tilläggsavi, Avtal.[Hyresobjekt-ID], Avtal.bgpg, Hyresgäster.[Hyresgäst-ID], Hyresgäster.Namn, Fastighetsägare.Plusgiro, Fastighetsägare.Bankgiro"
            SQL = SQL & " FROM ((((Avier INNER JOIN Avtal ON Avier.[Avtals-ID] = Avtal.[Avtals-ID]) INNER JOIN Hyresgäster ON Avtal.[Hyresgäst-ID] = Hyresgäster.[Hyresgäst-ID]) INNER JOIN Hyresobjekt ON Avtal.[Hyresobjekt-ID] = Hyresobjekt.[HyresObjekt-ID]) INNER JOIN Fastigheter ON Hyresobjekt.[Fastighets-ID] = Fastigheter.[Fastighets-ID]) INNER JOIN Fastighetsägare ON Fastigheter.[Fastighetsägare-ID] = Fastighetsägare.[Fastighetsägare-ID]"
            ' With a cutoff set, a notice whose [From] is before the cutoff still shows only if
            ' its Fullbetald column equals the literal '____-__-__' text.
            If Avidat2 <> "" Then
                SQL = SQL & " WHERE (((Avtal.[Hyresobjekt-ID])=" & hoid & ") AND (((Avier.Rest)<>0) AND ((Avier.[From] >= '" & Avidat2 & "') OR (Avier.[From] < '" & Avidat2 & "' AND Avier.Fullbetald = '____-__-__'))))"
            Else
                SQL = SQL & " WHERE (((Avtal.[Hyresobjekt-ID])=" & hoid & ") AND ((Avier.Rest)<>0))"
            End If
            ' In the "[Alla]" branch, a code multiplied by ten (100 for code 0) selects the same
            ' column in descending order. Here 7 is descending and 70 is ascending.
            If avicolsort = -1 Then
                SQL = SQL & " ORDER BY Avier.FFDatum, Avier.[Avi-ID];"
            ElseIf avicolsort = 0 Then
                SQL = SQL & " ORDER BY Avier.Avinummer, Avier.[Avi-ID];"
            ElseIf avicolsort = 100 Then
                SQL = SQL & " ORDER BY Avier.Avinummer DESC, Avier.[Avi-ID];"
            ElseIf avicolsort = 1 Then
                SQL = SQL & " ORDER BY Hyresgäster.Namn, Avier.FFDatum, Avier.[Avi-ID];"
            ElseIf avicolsort = 10 Then
                SQL = SQL & " ORDER BY Hyresgäster.Namn DESC, Avier.FFDatum, Avier.[Avi-ID];"
            ElseIf avicolsort = 2 Then
                SQL = SQL & " ORDER BY Avier.Fullbetald, Avier.[Avi-ID];"
            ElseIf avicolsort = 20 Then
                SQL = SQL & " ORDER BY Avier.Fullbetald DESC, Avier.[Avi-ID];"
            ElseIf avicolsort = 3 Then
                SQL = SQL & " ORDER BY Avier.[From], Avier.[Avi-ID];"
            ElseIf avicolsort = 30 Then
                SQL = SQL & " ORDER BY Avier.[From] DESC, Avier.[Avi-ID];"
            ElseIf avicolsort = 4 Then
                SQL = SQL & " ORDER BY Avier.Belopp, Avier.[Avi-ID];"
            ElseIf avicolsort = 40 Then
                SQL = SQL & " ORDER BY Avier.Belopp DESC, Avier.[Avi-ID];"
            ElseIf avicolsort = 7 Then
                SQL = SQL & " ORDER BY Avier.[FFDatum] DESC, Avier.[Avi-ID];" 'senaste först
            ElseIf avicolsort = 70 Then
                SQL = SQL & " ORDER BY Avier.[FFDatum], Avier.[Avi-ID];"
            Else
                SQL = SQL & " ORDER BY Avier.FFDatum, Avier.[Avi-ID];"
            End If
        End If
        ' connobj is the open ADO connection used by every query in this method. The recordset is
        ' walked forward once with MoveNext.
        rs = New Recordset
        rs.Open(SQL, connobj, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
        Do Until rs.EOF = True
            Krederad = ""
            ' Subtotals cover runs of consecutive rows with the same tenant. A tenant gets one
            ' subtotal only when the chosen order keeps that tenant's rows together, as the name
            ' orders 1 and 10 do.
            If hgid <> rs.Fields("Hyresgäst-ID").Value And hgid <> 0 Then
                itm = ListView3.Items.Add("")
                itm.Font = tjockfont
                itm.SubItems.Add("")
                itm.SubItems.Add("")
                itm.SubItems.Add("")
                ' Subtotal values go in subitems 4 and 6, which line up with the Belopp and Rest
                ' columns of the notice rows.
                itm.SubItems.Add(Format(GrTotbelopp, "##,##0") & " kr")
                itm.SubItems.Add("")
                itm.SubItems.Add(Format(GrTotrest, "##,##0") & " kr")
                GrTotbelopp = 0
                GrTotrest = 0
            End If
            hgid = rs.Fields("Hyresgäst-ID").Value
            ' Item text is Avinummer. Tag holds Avi-ID, and the selection step at the end matches
            ' on it. Rows without a Tag are subtotal, spacer or header rows.
            itm = ListView3.Items.Add(rs.Fields("Avinummer").Value)
            ' Icon 5 marks Inkasso = 1. Otherwise icon 13 is used when anståndsdatum differs from
            ' FFDatum, but only if progsetting.stegversion is above 1.
            If rs.Fields("Inkasso").Value = 1 Then
                itm.ImageIndex = 5
            ElseIf rs.Fields("anståndsdatum").Value <> rs.Fields("FFDatum").Value And progsetting.stegversion > 1 Then
                itm.ImageIndex = 13
            End If
            ' A "T" suffix is added to the notice number for Tilläggsavi notices.
            If rs.Fields("Tilläggsavi").Value = True Then
                itm.Text = itm.Text & "T"
            End If
            itm.Tag = rs.Fields("Avi-ID").Value

            itm.SubItems.Add(rs.Fields("Namn").Value)
            ' A Fullbetald value that parses as a date is shown as the paid date. Otherwise the
            ' paid date comes from Avirader.
            If IsDate(rs.Fields("Fullbetald").Value) Then
                itm.SubItems.Add(rs.Fields("Fullbetald").Value)
            Else ' bestäm betaldatum
                ' Only payment or credit rows with ångrad = 0 count. Datum DESC puts the newest
                ' first, and only that first row is read, for its date and its kreditering flag.
                SQL = "SELECT Datum, kreditering, betalning FROM Avirader WHERE Avirader.[Avi-ID] = " & rs.Fields("Avi-ID").Value & " AND ((betalning = 1 OR kreditering = 1) AND ångrad = 0) ORDER BY Datum DESC;"
                rs2 = New Recordset
                rs2.Open(SQL, connobj, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)

                If Not rs2.EOF Then
                    itm.SubItems.Add(rs2.Fields("Datum").Value)

                    If rs2.Fields("kreditering").Value = 1 Then
                        Krederad = "krediterad"
                    End If
                Else
                    ' An empty string keeps the subitem positions fixed, so the later columns stay
                    ' aligned when no payment row exists.
                    itm.SubItems.Add("")

                End If
                rs2.Close()
                rs2 = Nothing
            End If
            itm.SubItems.Add(rs.Fields("Period").Value)

            itm.SubItems.Add(Format(rs.Fields("Belopp").Value, "##,##0") & " kr")
            ' The paid column is Belopp minus Rest. For example, Belopp 5000 with Rest 1200 shows
            ' 3 800 kr (digit grouping per the "##,##0" format).
            itm.SubItems.Add(Format(rs.Fields("Belopp").Value - rs.Fields("Rest").Value, "##,##0") & " kr")
            itm.SubItems.Add(Format(rs.Fields("Rest").Value, "##,##0") & " kr")

            avisumman += rs.Fields("Rest").Value
            Ttotbelopp += rs.Fields("Belopp").Value
            GrTotrest += rs.Fields("Rest").Value
            GrTotbelopp += rs.Fields("Belopp").Value

            ' The due-date column shows anståndsdatum when it differs from FFDatum, otherwise
            ' FFDatum.
            If rs.Fields("anståndsdatum").Value <> rs.Fields("FFDatum").Value Then
                itm.SubItems.Add(rs.Fields("anståndsdatum").Value)
            Else
                itm.SubItems.Add(rs.Fields("FFDatum").Value)
            End If
            ' Column 8 is the status column. For a Backad notice it holds "Backad", and ägstr
            ' starts as that text plus ";" so further marks can be appended.
            If rs.Fields("Backad").Value = -1 Then 'backad
                itm.SubItems.Add("Backad")
                ägstr = itm.SubItems(8).Text & ";"
            Else
                ' For a Tilläggsavi notice with no Backad, krediterad mark or notes, ägstr stays
                ' empty and the "Tilläggsavi" label is kept. If any of those exist, the label is
                ' replaced.
                If rs.Fields("Tilläggsavi").Value = True Then
                    itm.SubItems.Add("Tilläggsavi")
                Else
                    itm.SubItems.Add("")
                End If
                ägstr = ""
            End If

            ' ägstr is a semicolon-terminated list, for example "Backad;krediterad;note text;",
            ' written over column 8 at the end.
            If Krederad <> "" Then
                ägstr = ägstr & Krederad & ";"
            End If
            ' Any error while reading notes is swallowed. The row keeps whatever ägstr held before
            ' the failure and the loop goes on to the next notice.
            Try
                SQL = "SELECT Avirader.[Avi-ID], Avirader.[Avirad-ID], Avirader.Notering"
                SQL = SQL & " FROM (Avirader)"
                ' Null notes are filtered out in SQL, and empty strings are skipped in the loop,
                ' so only real text is appended in Avirad-ID order.
                SQL = SQL & " WHERE (((Avirader.[Avi-ID])=" & rs.Fields("Avi-ID").Value & ") AND ((Avirader.Notering) Is Not Null))"
                SQL = SQL & " ORDER BY Avirader.[Avi-ID], Avirader.[Avirad-ID];"
                rs2 = New Recordset
                rs2.Open(SQL, connobj, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                Do While rs2.EOF = False
                    If rs2.Fields("Notering").Value <> "" Then
                        ägstr = ägstr & rs2.Fields("Notering").Value & ";"
                    End If
                    rs2.MoveNext()
                Loop
                rs2.Close()
            Catch ex As Exception

            End Try
            ' Column 8 is overwritten only when something was collected. Otherwise the "Backad",
            ' "Tilläggsavi" or empty value set above stays.
            If ägstr <> "" Then
                itm.SubItems(8).Text = ägstr
            End If
            rs.MoveNext()
        Loop

        ' After the loop, the last tenant's subtotal is written without checking hgid. If the
        ' query returned no rows, this row shows 0 kr in both columns.
        rs.Close()
        rs = Nothing
        ' avgör totsumma etc.
        itm = ListView3.Items.Add("")
        itm.Font = tjockfont
        itm.SubItems.Add("")
        itm.SubItems.Add("")
        itm.SubItems.Add("")
        itm.SubItems.Add(Format(GrTotbelopp, "##,##0") & " kr")
        itm.SubItems.Add("")
        itm.SubItems.Add(Format(GrTotrest, "##,##0") & " kr")
        ' An empty spacer row comes before the grand total.
        itm = ListView3.Items.Add("")
        ' The "Totalt:" row uses avisumman and Ttotbelopp as they stand now, so it covers only the
        ' outstanding section. Sums added in the second section are never displayed.
        itm = ListView3.Items.Add("Totalt:")
        itm.Font = New Font(ListView3.Font, FontStyle.Bold)
        itm.SubItems.Add("")
        itm.SubItems.Add("")
        itm.SubItems.Add("")
        itm.SubItems.Add(Format(Ttotbelopp, "##,##0") & " kr")
        itm.SubItems.Add("")
        itm.SubItems.Add(Format(avisumman, "##,##0") & " kr")
        ' The selection search runs before the paid section is added, so only an outstanding
        ' notice can be selected. Rows with no Tag are skipped before CLng, and the search stops
        ' at the first Avi-ID that matches avin.id.
        If Not avin Is Nothing Then

            For Each itm2 In ListView3.Items
                If Not itm2.Tag Is Nothing Then
                    If CLng(itm2.Tag) = avin.id Then
                        itm2.Selected = True
                        Exit For
                    End If

                End If
            Next

        End If
        ' The section header is built as its own ListViewItem so its bold italic font is set
        ' before it is added.
        italfont = New Font(ListView3.Font, FontStyle.Bold Or FontStyle.Italic)
        ' An empty row separates the totals from the second section.
        itm = ListView3.Items.Add("")
        itm = New ListViewItem
        itm.Text = "Betalda/Krediterade/Backade:"
        itm.Font = italfont
        ListView3.Items.Add(itm)
        ' These resets start the second section fresh. Without them, the first paid notice would
        ' trigger a subtotal for the last tenant of the outstanding section.
        hgid = 0
        GrTotbelopp = 0
        GrTotrest = 0
        If valtår <> "[Alla]" Then ' visa bara avier för valt år
            SQL = "SELECT Avier.[Avi-ID], Avier.[Avtals-ID], Avier.Backad, Avier.Belopp, Avier.Rest, Avier.Period, Avier.Fullbetald, Avier.Avinummer, Avier.Inkasso, Avier.FFDatum, Avier.depositionsavi, Avier.anståndsdatum, Avier.annatffdatum, Avier.Tilläggsavi, Avtal.[Hyresobjekt-ID], Avtal.bgpg, Hyresgäster.[Hyresgäst-ID], Hyresgäster.Namn, Fastighetsägare.Plusgiro, Fastighetsägare.Bankgiro"
            SQL = SQL & " FROM ((((Avier INNER JOIN Avtal ON Avier.[Avtals-ID] = Avtal.[Avtals-ID]) INNER JOIN Hyresgäster ON Avtal.[Hyresgäst-ID] = Hyresgäster.[Hyresgäst-ID]) INNER JOIN Hyresobjekt ON Avtal.[Hyresobjekt-ID] = Hyresobjekt.[HyresObjekt-ID]) INNER JOIN Fastigheter ON Hyresobjekt.[Fastighets-ID] = Fastigheter.[Fastighets-ID]) INNER JOIN Fastighetsägare ON Fastigheter.[Fastighetsägare-ID] = Fastighetsägare.[Fastighetsägare-ID]"
            ' The second section uses the same joins and year range as the first, but keeps only
            ' notices with Rest = 0.
            SQL = SQL & " WHERE (((Avtal.[Hyresobjekt-ID])=" & hoid & ") AND ((Avier.Rest)=0) AND (Avier.[From] >= '" & Replace(valtår, "'", "''") & "-01-01' AND Avier.[From] <= '" & Replace(valtår, "'", "''") & "-12-31'))"
            ' In this section code -1 and the default sort FFDatum descending, newest first,
            ' unlike the ascending default of the first section.
            If avicolsort = -1 Then
                SQL = SQL & " ORDER BY Avier.FFDatum DESC, Avier.[Avi-ID];"
            ElseIf avicolsort = 0 Then
                SQL = SQL & " ORDER BY Avier.Avinummer, Avier.[Avi-ID];"
            ElseIf avicolsort = 100 Then
                SQL = SQL & " ORDER BY Avier.Avinummer DESC, Avier.[Avi-ID];"
            ElseIf avicolsort = 1 Then
                SQL = SQL & " ORDER BY Hyresgäster.Namn, Avier.FFDatum, Avier.[Avi-ID];"
            ElseIf avicolsort = 10 Then
                SQL = SQL & " ORDER BY Hyresgäster.Namn DESC, Avier.FFDatum, Avier.[Avi-ID];"
            ElseIf avicolsort = 2 Then
                SQL = SQL & " ORDER BY Avier.Fullbetald, Avier.[Avi-ID];"
            ElseIf avicolsort = 20 Then
                SQL = SQL & " ORDER BY Avier.Fullbetald DESC, Avier.[Avi-ID];"
            ElseIf avicolsort = 3 Then
                SQL = SQL & " ORDER BY Avier.[From], Avier.[Avi-ID];"
            ElseIf avicolsort = 30 Then
                SQL = SQL & " ORDER BY Avier.[From] DESC, Avier.[Avi-ID];"
            ElseIf avicolsort = 4 Then
                SQL = SQL & " ORDER BY Avier.Belopp, Avier.[Avi-ID];"
            ElseIf avicolsort = 40 Then
                SQL = SQL & " ORDER BY Avier.Belopp DESC, Avier.[Avi-ID];"
            ElseIf avicolsort = 7 Then
                SQL = SQL & " ORDER BY Avier.[FFDatum] DESC, Avier.[Avi-ID];" 'senaste först
            ElseIf avicolsort = 70 Then
                SQL = SQL & " ORDER BY Avier.[FFDatum], Avier.[Avi-ID];"
            Else
                SQL = SQL & " ORDER BY Avier.FFDatum DESC, Avier.[Avi-ID];"
            End If
        Else ' visa alla
            SQL = "SELECT Avier.[Avi-ID], Avier.[Avtals-ID], Avier.Backad, Avier.Belopp, Avier.Rest, Avier.Period, Avier.Fullbetald, Avier.Avinummer, Avier.Inkasso, Avier.FFDatum, Avier.depositionsavi, Avier.anståndsdatum, Avier.annatffdatum, Avier.Tilläggsavi, Avtal.[Hyresobjekt-ID], Avtal.bgpg, Hyresgäster.[Hyresgäst-ID], Hyresgäster.Namn, Fastighetsägare.Plusgiro, Fastighetsägare.Bankgiro"
            SQL = SQL & " FROM ((((Avier INNER JOIN Avtal ON Avier.[Avtals-ID] = Avtal.[Avtals-ID]) INNER JOIN Hyresgäster ON Avtal.[Hyresgäst-ID] = Hyresgäster.[Hyresgäst-ID]) INNER JOIN Hyresobjekt ON Avtal.[Hyresobjekt-ID] = Hyresobjekt.[HyresObjekt-ID]) INNER JOIN Fastigheter ON Hyresobjekt.[Fastighets-ID] = Fastigheter.[Fastighets-ID]) INNER JOIN Fastighetsägare ON Fastigheter.[Fastighetsägare-ID] = Fastighetsägare.[Fastighetsägare-ID]"
            If Avidat2 <> "" Then
                ' The same cutoff rule as in the first section applies here, with Rest = 0.
                SQL = SQL & " WHERE (((Avtal.[Hyresobjekt-ID])=" & hoid & ") AND (((Avier.Rest)=0) AND ((Avier.[From] >= '" & Avidat2 & "') OR (Avier.[From] < '" & Avidat2 & "' AND Avier.Fullbetald = '____-__-__'))))"
            Else
                SQL = SQL & " WHERE (((Avtal.[Hyresobjekt-ID])=" & hoid & ") AND ((Avier.Rest)=0))"
            End If
            If avicolsort = -1 Then
                SQL = SQL & " ORDER BY Avier.FFDatum DESC, Avier.[Avi-ID];"
            ElseIf avicolsort = 0 Then
                SQL = SQL & " ORDER BY Avier.Avinummer, Avier.[Avi-ID];"
            ElseIf avicolsort = 100 Then
                SQL = SQL & " ORDER BY Avier.Avinummer DESC, Avier.[Avi-ID];"
            ElseIf avicolsort = 1 Then
                SQL = SQL & " ORDER BY Hyresgäster.Namn, Avier.FFDatum, Avier.[Avi-ID];"
            ElseIf avicolsort = 10 Then
                SQL = SQL & " ORDER BY Hyresgäster.Namn DESC, Avier.FFDatum, Avier.[Avi-ID];"
            ElseIf avicolsort = 2 Then
                SQL = SQL & " ORDER BY Avier.Fullbetald, Avier.[Avi-ID];"
            ElseIf avicolsort = 20 Then
                SQL = SQL & " ORDER BY Avier.Fullbetald DESC, Avier.[Avi-ID];"
            ElseIf avicolsort = 3 Then
                SQL = SQL & " ORDER BY Avier.[From], Avier.[Avi-ID];"
            ElseIf avicolsort = 30 Then
                SQL = SQL & " ORDER BY Avier.[From] DESC, Avier.[Avi-ID];"
            ElseIf avicolsort = 4 Then
                SQL = SQL & " ORDER BY Avier.Belopp, Avier.[Avi-ID];"
            ElseIf avicolsort = 40 Then
                SQL = SQL & " ORDER BY Avier.Belopp DESC, Avier.[Avi-ID];"
            ElseIf avicolsort = 7 Then
                SQL = SQL & " ORDER BY Avier.[FFDatum] DESC, Avier.[Avi-ID];" 'senaste först
            ElseIf avicolsort = 70 Then
                SQL = SQL & " ORDER BY Avier.[FFDatum], Avier.[Avi-ID];"
            Else
                SQL = SQL & " ORDER BY Avier.FFDatum DESC, Avier.[Avi-ID];"
            End If
        End If
        rs = New Recordset
        rs.Open(SQL, connobj, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
        Do Until rs.EOF = True
            ' ö collects the status text for a paid notice in the same way as ägstr, but without
            ' reading Avirader notes.
            Dim ö As String
            ö = ""
            Krederad = ""
            ' The same tenant-change subtotal rule applies. Since every row here has Rest = 0, the
            ' Rest subtotal is always 0 kr.
            If hgid <> rs.Fields("Hyresgäst-ID").Value And hgid <> 0 Then
                itm = ListView3.Items.Add("")
                itm.Font = tjockfont
                itm.SubItems.Add("")
                itm.SubItems.Add("")
                itm.SubItems.Add("")
                itm.SubItems.Add(Format(GrTotbelopp, "##,##0") & " kr")
                itm.SubItems.Add("")
                itm.SubItems.Add(Format(GrTotrest, "##,##0") & " kr")
                GrTotbelopp = 0
                GrTotrest = 0
            End If
            hgid = rs.Fields("Hyresgäst-ID").Value
            ' Rows with Avi-ID of zero or less add no list item. hgid is still updated above, so
            ' they can still trigger or split subtotal groups.
            If rs.Fields("Avi-ID").Value > 0 Then
                itm = ListView3.Items.Add(rs.Fields("Avinummer").Value)
                If rs.Fields("Inkasso").Value = 1 Then
                    itm.ImageIndex = 5
                ElseIf rs.Fields("anståndsdatum").Value <> rs.Fields("FFDatum").Value And progsetting.stegversion > 1 Then
                    itm.ImageIndex = 13
                End If
                ' Tilläggsavi takes precedence over depositionsavi: a notice that is both gets
                ' only "T". The "D" suffix appears only in this section.
                If rs.Fields("Tilläggsavi").Value = True Then
                    itm.Text = itm.Text & "T"
                ElseIf rs.Fields("depositionsavi").Value = True Then
                    itm.Text = itm.Text & "D"
                End If
                itm.Tag = rs.Fields("Avi-ID").Value

                itm.SubItems.Add(rs.Fields("Namn").Value)
                ' When Fullbetald is a date, it fills the paid-date column. Avirader is still
                ' queried, but only for the kreditering flag of the newest counted row.
                If IsDate(rs.Fields("Fullbetald").Value) Then
                    itm.SubItems.Add(rs.Fields("Fullbetald").Value)
                    SQL = "SELECT Datum, kreditering, betalning FROM Avirader WHERE Avirader.[Avi-ID] = " & rs.Fields("Avi-ID").Value & " AND ((betalning = 1 OR kreditering = 1) AND ångrad = 0) ORDER BY Datum DESC;"
                    rs2 = New Recordset
                    rs2.Open(SQL, connobj, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                    If Not rs2.EOF Then
                        If rs2.Fields("kreditering").Value = 1 Then
                            Krederad = "krediterad"
                        End If

                    End If
                    rs2.Close()
                    rs2 = Nothing

                Else
                    ' Without a Fullbetald date, the newest counted payment or credit row supplies
                    ' both the paid date and the krediterad mark. An empty subitem keeps the
                    ' columns aligned when there is none.
                    SQL = "SELECT Datum,kreditering FROM Avirader WHERE Avirader.[Avi-ID] = " & rs.Fields("Avi-ID").Value & " AND ((betalning = 1 OR kreditering = 1) AND ångrad = 0) ORDER BY Datum DESC;"
                    rs2 = New Recordset
                    rs2.Open(SQL, connobj, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                    If Not rs2.EOF Then
                        itm.SubItems.Add(rs2.Fields("Datum").Value)
                        If rs2.Fields("kreditering").Value = 1 Then
                            Krederad = "krediterad"
                        End If


                    Else
                        itm.SubItems.Add("")

                    End If
                    rs2.Close()
                    rs2 = Nothing

                End If
                itm.SubItems.Add(rs.Fields("Period").Value)
                itm.SubItems.Add(Format(rs.Fields("Belopp").Value, "##,##0") & " kr")
                itm.SubItems.Add(Format(rs.Fields("Belopp").Value - rs.Fields("Rest").Value, "##,##0") & " kr")
                itm.SubItems.Add(Format(rs.Fields("Rest").Value, "##,##0") & " kr")
                ' These additions reach avisumman and Ttotbelopp after the "Totalt:" row is
                ' already written, so only the subtotals display them.
                avisumman += rs.Fields("Rest").Value
                Ttotbelopp += rs.Fields("Belopp").Value
                GrTotrest += rs.Fields("Rest").Value
                GrTotbelopp += rs.Fields("Belopp").Value
                ' In this section the due column always shows FFDatum. Column 8 is only "Backad"
                ' or empty; the Tilläggsavi label is not used here.
                itm.SubItems.Add(rs.Fields("FFDatum").Value)

                If rs.Fields("Backad").Value = -1 Then 'backad
                    itm.SubItems.Add("Backad")
                    ö = itm.SubItems(8).Text & ";"
                Else
                    itm.SubItems.Add("")
                End If
                If Krederad <> "" Then
                    ö = ö & Krederad & ";"
                End If
                ' For example, a backed and credited notice ends with "Backad;krediterad;" in
                ' column 8.
                If ö <> "" Then
                    itm.SubItems(8).Text = ö
                End If
            End If

            rs.MoveNext()
        Loop
        ' Unlike the first section, the closing subtotal here is written only when at least one
        ' row with a nonzero Hyresgäst-ID was read.
        If hgid <> 0 Then
            itm = ListView3.Items.Add("")
            itm.Font = tjockfont
            itm.SubItems.Add("")
            itm.SubItems.Add("")
            itm.SubItems.Add("")
            itm.SubItems.Add(Format(GrTotbelopp, "##,##0") & " kr")
            itm.SubItems.Add("")
            itm.SubItems.Add(Format(GrTotrest, "##,##0") & " kr")
        End If


        rs.Close()
        rs = Nothing
    End Sub

End Class
