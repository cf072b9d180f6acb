' Builds a rent-roll workbook in Excel for one date, either for every owner or for one owner, as a
' report behind the IRapportData interface. GetRapport produces nothing until
' GetRapportSelektering has created the selection control. GetRapport then passes that control's
' owner and date to Print_Rentroll. Print_Rentroll runs one joined query over all rental units and
' writes one sheet row per record from row 8 on, rewriting running totals in row 4 after every
' row. For each contract it runs two further queries, one for positive supplements and one for
' negative ones, and it offers a dialog to save the sheet as .xls. The SectionReport return type
' is never used: every path returns Nothing.
Imports Rapporter.RapportData
Imports cl_skapa

Public Class RentRollReport
    Implements IRapportData

    ''' <summary>
    ''' Created once by GetRapportSelektering and reused after that; GetRapport reads its ComboBox1
    ''' and DateTimePicker1.
    ''' </summary>
    Private myselektering As SelKontroll
    ''' <summary>
    ''' When False, both the empty-result message and the error message in Print_Rentroll are
    ''' skipped; GetRapport sets it from showmess.
    ''' </summary>
    Private visamess As Boolean = True
    Private myprog As cl_skapa.progsettings
    Private connobj As ADODB.Connection
    Private myavtcol As cl_skapa.AvtalCollection
    Private myver As String
    ''' <summary>
    ''' Written only by the stegversion setter; the getter returns 1 whatever is stored here.
    ''' </summary>
    Private mysteg As Integer
    Private mytf As Boolean
    ''' <summary>
    ''' Written only by the nyckel setter; the getter returns a fixed string instead.
    ''' </summary>
    Private mynyckel As String = ""
    Private mybrf As Boolean


    ''' <summary>
    ''' Writes the rent roll for date dat into a new Excel workbook. When äg is Nothing or its ID is
    ''' 0 or less, all owners are listed. The result is Nothing in every case: saved, cancelled,
    ''' empty query or error. On error, Excel is closed and the message is shown only if visamess is
    ''' set.
    ''' </summary>
    Public Function Print_Rentroll(ByVal äg As Fastägare, ByVal dat As Date) As GrapeCity.ActiveReports.SectionReport

        Dim strSQL As String = ""
        Dim rs As ADODB.Recordset
        Dim avtal As cl_skapa.avtal = Nothing
        Dim Br As GrapeCity.ActiveReports.SectionReport = New GrapeCity.ActiveReports.SectionReport
        Dim cr As String = vbCrLf
        Dim ds As New DataSet
        ' Running totals over all rows, each written into row 4 after every row, so the last pass
        ' leaves the report totals there.
        Dim summasummatotyta As Double = 0
        ' Let area (S4), which is also the divisor for the per-kvm totals in X4, AF4 and AI4.
        Dim summasummatotuthyrt As Double = 0
        Dim summasummatotvakant As Double = 0
        Dim summasummahy As Double = 0
        Dim summasummaindex As Double = 0
        ' Running sum of column W (rent including index, or Belopp), used for X4.
        Dim summasummatillag As Double = 0
        Dim hyrlös As Double = 0
        Dim summasummatillag_minus As Double = 0
        ' Per-row income written to AH: rent including index (or Belopp) plus positive and
        ' negative supplements; reset to 0 at the top of each row.
        Dim exlmoms As Double = 0
        Dim summasumrabatt As Double = 0
        ' Sums each contract row's exlmoms for AH4, while summasumrabatt holds only the negative
        ' supplements for AG4.
        Dim rabatt As Double = 0
        Dim mytextstr As String
        Dim i As Integer
        Dim rad As Integer
        Dim xlApp As Microsoft.Office.Interop.Excel.Application
        Dim bashy As Double
        Dim wb As Microsoft.Office.Interop.Excel.Workbook

        Try


            ' Every unit is listed: the contract and contract row in force on dat are LEFT JOINs (a
            ' Tomdatum of '____-__-__' is open-ended; the stored dates are compared as text against
            ' dat.ToShortDateString), so a vacant unit comes with no contract and counts as vacant
            ' below. Indexuppräkning is a LEFT JOIN too, so contracts without indexation appear
            ' with Bashyra as DBNull and fall into the Belopp branch below.
            strSQL = "SELECT Fastighetsägare.Namn, Fastigheter.Fastighetsnummer, Fastigheter.Fastighetsnamn, " & _
            "FastighetsAdresser.Kommun, FastighetsAdresser.Gata, Hyresobjekt.Namn AS HONamn, " & _
            "Kategorier.KategoriNamn, HyresobjektTyper.TypNamn, Hyresgäster.Namn AS HGNamn, " & _
            "Avtal.[Avtals-ID], Avtal.Uppsagt, Avtalsrader.Moms, Avtal.Fromdatum, Avtal.Tomdatum, " & _
            "Avtalsrader.Belopp, Avtalsrader.Fromdatum AS Radfromdatum, Avtalsrader.Tomdatum AS Radtomdatum, " & _
            "Förlängning.Månader AS Förlmånader, Uppsägning.Månader AS Uppsmånader, Hyresobjekt.Storlek, Indexuppräkning.Bashyra"
            strSQL = strSQL & " FROM ((((((((((Fastighetsägare " & _
            "INNER JOIN Fastigheter ON Fastighetsägare.[Fastighetsägare-ID] = Fastigheter.[Fastighetsägare-ID]) " & _
            "INNER JOIN Hyresobjekt ON Fastigheter.[Fastighets-ID] = Hyresobjekt.[Fastighets-ID]) " & _
            "INNER JOIN Kategorier ON Hyresobjekt.[Kategori-ID] = Kategorier.[Kategori-ID]) " & _
            "INNER JOIN HyresobjektTyper ON Hyresobjekt.[HyresobjektTyp-ID] = HyresobjektTyper.[HyresobjektTyp-ID]) " & _
            "LEFT JOIN Avtal ON Hyresobjekt.[HyresObjekt-ID] = Avtal.[Hyresobjekt-ID] AND Avtal.Fromdatum <= '" & dat.ToShortDateString & "' AND (Avtal.Tomdatum >= '" & dat.ToShortDateString & "' Or Avtal.Tomdatum = '____-__-__')) " & _
            "INNER JOIN FastighetsAdresser ON Hyresobjekt.[Adress-ID] = FastighetsAdresser.[Adress-ID]) " & _
            "LEFT JOIN Hyresgäster ON Avtal.[Hyresgäst-ID] = Hyresgäster.[Hyresgäst-ID]) " & _
            "LEFT JOIN Avtalsrader ON Avtal.[Avtals-ID] = Avtalsrader.[Avtals-ID] AND Avtalsrader.Fromdatum <= '" & dat.ToShortDateString & "' AND (Avtalsrader.Tomdatum >= '" & dat.ToShortDateString & "' Or Avtalsrader.Tomdatum = '____-__-__')) " & _
            "LEFT JOIN Förlängning ON Avtal.[FörlängningsTid-ID] = Förlängning.[Förlängnings-ID]) " & _
            "LEFT JOIN Uppsägning ON Avtal.[UppsägningsTid-ID] = Uppsägning.[Uppsägnings-ID]) " & _
            "LEFT JOIN Indexuppräkning ON Avtal.[Avtals-ID] = Indexuppräkning.[Avtals-ID]"

            ' Sorting by owner, property number, property name and unit keeps each property's
            ' units together on consecutive sheet rows.
            strSQL = strSQL & " ORDER BY Fastighetsägare.Namn, Fastigheter.Fastighetsnummer, Fastigheter.Fastighetsnamn, Hyresobjekt.Namn;"

            ' An owner with an ID above 0 replaces the query with the same joins plus a WHERE on
            ' that owner's ID. It also selects Fastighetsägare-ID, which the loop does not read.
            If Not äg Is Nothing Then
                If äg.ID > 0 Then
                    strSQL = "SELECT Fastighetsägare.Namn, Fastighetsägare.[Fastighetsägare-ID], Fastigheter.Fastighetsnummer, Fastigheter.Fastighetsnamn, " & _
                       "FastighetsAdresser.Kommun, FastighetsAdresser.Gata, Hyresobjekt.Namn AS HONamn, " & _
                       "Kategorier.KategoriNamn, HyresobjektTyper.TypNamn, Hyresgäster.Namn AS HGNamn, " & _
                       "Avtal.[Avtals-ID], Avtal.Uppsagt, Avtalsrader.Moms, Avtal.Fromdatum, Avtal.Tomdatum, " & _
                       "Avtalsrader.Belopp, Avtalsrader.Fromdatum AS Radfromdatum, Avtalsrader.Tomdatum AS Radtomdatum, " & _
                       "Förlängning.Månader AS Förlmånader, Uppsägning.Månader AS Uppsmånader, Hyresobjekt.Storlek, Indexuppräkning.Bashyra"
                    strSQL = strSQL & " FROM ((((((((((Fastighetsägare " & _
                    "INNER JOIN Fastigheter ON Fastighetsägare.[Fastighetsägare-ID] = Fastigheter.[Fastighetsägare-ID]) " & _
                    "INNER JOIN Hyresobjekt ON Fastigheter.[Fastighets-ID] = Hyresobjekt.[Fastighets-ID]) " & _
                    "INNER JOIN Kategorier ON Hyresobjekt.[Kategori-ID] = Kategorier.[Kategori-ID]) " & _
                    "INNER JOIN HyresobjektTyper ON Hyresobjekt.[HyresobjektTyp-ID] = HyresobjektTyper.[HyresobjektTyp-ID]) " & _
                    "LEFT JOIN Avtal ON Hyresobjekt.[HyresObjekt-ID] = Avtal.[Hyresobjekt-ID] AND Avtal.Fromdatum <= '" & dat.ToShortDateString & "' AND (Avtal.Tomdatum >= '" & dat.ToShortDateString & "' Or Avtal.Tomdatum = '____-__-__')) " & _
                    "INNER JOIN FastighetsAdresser ON Hyresobjekt.[Adress-ID] = FastighetsAdresser.[Adress-ID]) " & _
                    "LEFT JOIN Hyresgäster ON Avtal.[Hyresgäst-ID] = Hyresgäster.[Hyresgäst-ID]) " & _
                    "LEFT JOIN Avtalsrader ON Avtal.[Avtals-ID] = Avtalsrader.[Avtals-ID] AND Avtalsrader.Fromdatum <= '" & dat.ToShortDateString & "' AND (Avtalsrader.Tomdatum >= '" & dat.ToShortDateString & "' Or Avtalsrader.Tomdatum = '____-__-__')) " & _
                    "LEFT JOIN Förlängning ON Avtal.[FörlängningsTid-ID] = Förlängning.[Förlängnings-ID]) " & _
                    "LEFT JOIN Uppsägning ON Avtal.[UppsägningsTid-ID] = Uppsägning.[Uppsägnings-ID]) " & _
                    "LEFT JOIN Indexuppräkning ON Avtal.[Avtals-ID] = Indexuppräkning.[Avtals-ID]"


                    strSQL = strSQL & " WHERE (((Fastighetsägare.[Fastighetsägare-ID])=" & äg.ID & "))"

                    strSQL = strSQL & " ORDER BY Fastighetsägare.Namn, Fastigheter.Fastighetsnummer, Fastigheter.Fastighetsnamn, Hyresobjekt.Namn;"

                End If
            End If

            rs = New ADODB.Recordset
            ' Uses the Conn property, so a connection must already be set; GetRapport sets it
            ' before calling this.
            rs.Open(strSQL, Conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
            If Not rs.EOF Then

                mytextstr = ""
                i = 0
                ' Rows 6 and 7 hold the two heading levels and rad is incremented before each
                ' write, so the first unit lands on row 8.
                rad = 7

                ' The save dialog later opens in the main directory when progsettings.SQL is set,
                ' otherwise in the database path.
                If progsettings.SQL Then
                    mytextstr = progsettings.huvudkatalog
                Else
                    mytextstr = progsettings.databaspath
                End If

                'Starta Excel och bok
                xlApp = New Microsoft.Office.Interop.Excel.Application


                bashy = 0
                wb = xlApp.Workbooks.Add()
                Dim ws As Microsoft.Office.Interop.Excel.Worksheet = wb.Worksheets(1)
                Dim cell As Microsoft.Office.Interop.Excel.Range


                ' Shades the whole heading block, from column A to AP, the last column the
                ' headings use.
                cell = ws.Range("A6", "AP7")
                cell.Interior.Color = System.Drawing.ColorTranslator.ToOle(System.Drawing.Color.LightGreen)

                cell = ws.Range("A1")
                cell.Value2 = "Jalsario & Son - Rent-Roll"

                cell = ws.Range("A2")
                If Not äg Is Nothing Then
                End If
                cell.Value2 = "Bolag:"

                cell = ws.Range("A3")

                cell.Value2 = "Rapportering: N&S totalt " & dat.ToShortDateString

                'rubriker fakana i exel
                cell = ws.Range("A6")
                ' Row 6 holds group headings placed over the first column of each group; row 7
                ' holds the column headings beneath them.
                cell.Value2 = "Fastighetsinfo"
                cell = ws.Range("A7")
                cell.Value2 = "Rst"

                cell = ws.Range("F6")
                cell.Value2 = "Hyresobjekt"

                cell = ws.Range("I6")
                cell.Value2 = "Hyresavtal"

                cell = ws.Range("R6")
                cell.Value2 = "Area"

                cell = ws.Range("U6")
                cell.Value2 = "Bashyra"

                cell = ws.Range("V6")
                cell.Value2 = "Index"

                cell = ws.Range("W6")
                cell.Value2 = "Hyra inkl index"

                cell = ws.Range("Y6")
                cell.Value2 = "Tillägg"

                cell = ws.Range("AE6")
                cell.Value2 = "Summa tillägg"

                cell = ws.Range("AH6")
                cell.Value2 = "Hyresintäkt"

                cell = ws.Range("AJ6")
                cell.Value2 = "Vakanshyror"

                cell = ws.Range("AL6")
                cell.Value2 = "Hyresvärde"


                cell = ws.Range("B7")
                cell.Value2 = "Fastighet"

                cell = ws.Range("C7")
                cell.Value2 = "Kommun"

                cell = ws.Range("D7")
                cell.Value2 = "Adress"

                cell = ws.Range("E7")
                cell.Value2 = "Bolag"

                cell = ws.Range("F7")
                cell.Value2 = "Objekt Nr"

                cell = ws.Range("G7")
                cell.Value2 = "Objektkategori"

                cell = ws.Range("H7")
                cell.Value2 = "Typ"

                cell = ws.Range("I7")
                cell.Value2 = "Hyresgäst"

                cell = ws.Range("J7")
                cell.Value2 = "Uppsagt (Ja eller Nej)"

                cell = ws.Range("K7")
                cell.Value2 = "Moms Ja/Nej"

                cell = ws.Range("L7")
                cell.Value2 = "Avtal Nr"

                cell = ws.Range("M7")
                cell.Value2 = "Avtal Fr.o.m."

                cell = ws.Range("N7")
                cell.Value2 = "Avtal T.o.m."

                cell = ws.Range("O7")
                cell.Value2 = "Avtal Förl. T.o.m"

                cell = ws.Range("P7")
                cell.Value2 = "Förl Tid Mån"

                cell = ws.Range("Q7")
                cell.Value2 = "Upps Tid Mån Hg"

                cell = ws.Range("R7")
                cell.Value2 = "Tot kvm"

                cell = ws.Range("S7")
                cell.Value2 = "Uthyrt kvm"

                cell = ws.Range("T7")
                cell.Value2 = "Vakant kvm"

                cell = ws.Range("U7")
                cell.Value2 = "Kr"

                cell = ws.Range("V7")
                cell.Value2 = "Kr"

                cell = ws.Range("W7")
                cell.Value2 = "Kr"

                cell = ws.Range("X7")
                cell.Value2 = "Kr/kvm"

                cell = ws.Range("Y7")
                cell.Value2 = "FSkatt"

                cell = ws.Range("Z7")
                cell.Value2 = "EL"

                cell = ws.Range("AA7")
                cell.Value2 = "Värme"

                cell = ws.Range("AB7")
                cell.Value2 = "Renhållning"

                cell = ws.Range("AC7")
                cell.Value2 = "Hg anpassningar"

                cell = ws.Range("AD7")
                cell.Value2 = "Övrigt"

                cell = ws.Range("AE7")
                cell.Value2 = "Kr"

                cell = ws.Range("AF7")
                cell.Value2 = "Kr/kvm"

                cell = ws.Range("AG7")
                cell.Value2 = "Rabatt"

                cell = ws.Range("AH7")
                cell.Value2 = "Kr"

                cell = ws.Range("AI7")
                cell.Value2 = "Kr/kvm"

                cell = ws.Range("AJ7")
                cell.Value2 = "Kr"

                cell = ws.Range("AK7")
                cell.Value2 = "Kr/kvm Vakans"

                cell = ws.Range("AL7")
                cell.Value2 = "Kr"

                cell = ws.Range("AM7")
                cell.Value2 = "Kr/kvm"

                cell = ws.Range("AN7")
                cell.Value2 = "Bastal"

                cell = ws.Range("AO7")
                cell.Value2 = "Index- andel"

                cell = ws.Range("AP7")
                cell.Value2 = "Fskatt andel %"


                ' One sheet row per recordset row. Because contract rows and indexation records
                ' are joined, a contract with several of them in force on dat appears on several
                ' sheet rows and is added to the totals each time.
                Do While Not rs.EOF
                    avtal = Nothing

                    exlmoms = 0

                    ' avtal stays Nothing for a unit with no contract in force, and every
                    ' let/vacant branch below depends on it. Avtcol must be set, or the lookup
                    ' throws into the Catch.
                    If Not rs.Fields("Avtals-ID").Value Is System.DBNull.Value Then
                        avtal = Avtcol.GetObjektFromID(rs.Fields("Avtals-ID").Value)
                    End If

                    rad += 1
                    cell = ws.Range("A" & rad)
                    cell.Value2 = rs.Fields("Fastighetsnummer").Value
                    cell = ws.Range("B" & rad)
                    cell.Value2 = rs.Fields("Fastighetsnamn").Value
                    cell = ws.Range("C" & rad)
                    cell.Value2 = rs.Fields("Kommun").Value
                    cell = ws.Range("D" & rad)
                    cell.Value2 = rs.Fields("Gata").Value
                    cell = ws.Range("E" & rad)
                    cell.Value2 = rs.Fields("Namn").Value
                    cell = ws.Range("F" & rad)
                    cell.Value2 = rs.Fields("HONamn").Value
                    cell = ws.Range("G" & rad)
                    cell.Value2 = rs.Fields("KategoriNamn").Value
                    cell = ws.Range("H" & rad)
                    cell.Value2 = rs.Fields("TypNamn").Value
                    cell = ws.Range("I" & rad)
                    cell.Value2 = rs.Fields("HGNamn").Value
                    cell = ws.Range("J" & rad)
                    cell.Value2 = "Nej"
                    ' Only a field value of -1 shows Ja. DBNull, which a vacant unit or a missing
                    ' contract row gives, shows Nej, as does any other value.
                    If rs.Fields("Uppsagt").Value IsNot System.DBNull.Value AndAlso rs.Fields("Uppsagt").Value = -1 Then
                        cell.Value2 = "Ja"
                    End If
                    cell = ws.Range("K" & rad)
                    cell.Value2 = "Nej"
                    If rs.Fields("Moms").Value IsNot System.DBNull.Value AndAlso rs.Fields("Moms").Value = -1 Then
                        cell.Value2 = "Ja"
                    End If
                    cell = ws.Range("L" & rad)

                    cell.Value2 = ""
                    ' The dates come from the recordset, not from the contract object. The
                    ' open-ended Tomdatum marker is shown as Tillsvidare.
                    If Not avtal Is Nothing Then
                        cell = ws.Range("M" & rad)
                        cell.Value2 = rs.Fields("Fromdatum").Value
                        cell = ws.Range("N" & rad)
                        cell.Value2 = rs.Fields("Tomdatum").Value
                        If rs.Fields("Tomdatum").Value = "____-__-__" Then
                            cell.Value2 = "Tillsvidare"
                        End If
                    Else
                        cell = ws.Range("M" & rad)
                        cell.Value2 = ""
                        cell = ws.Range("N" & rad)
                        cell.Value2 = ""
                    End If
                    cell = ws.Range("O" & rad)
                    cell.Value2 = ""
                    ' Extension and notice months are filled only for let units; vacant units get
                    ' blanks.
                    If Not avtal Is Nothing Then
                        cell = ws.Range("P" & rad)
                        cell.Value2 = rs.Fields("Förlmånader").Value
                        cell = ws.Range("Q" & rad)
                        cell.Value2 = rs.Fields("Uppsmånader").Value
                    Else
                        cell = ws.Range("P" & rad)
                        cell.Value2 = ""
                        cell = ws.Range("Q" & rad)
                        cell.Value2 = ""
                    End If
                    cell = ws.Range("R" & rad)
                    cell.Value2 = rs.Fields("Storlek").Value
                    ' Every unit adds to total area (R). The same area then goes to let (S) if a
                    ' contract is in force, or to vacant (T) otherwise, so R4 = S4 + T4. For
                    ' example, units of 100 and 50 kvm with only the first let give R4 150, S4 100
                    ' and T4 50.
                    summasummatotyta += rs.Fields("Storlek").Value
                    cell = ws.Range("R" & rad)
                    cell.Value2 = rs.Fields("Storlek").Value
                    If Not avtal Is Nothing Then
                        cell = ws.Range("S" & rad)
                        cell.Value2 = rs.Fields("Storlek").Value
                        cell = ws.Range("T" & rad)
                        cell.Value2 = ""
                        summasummatotuthyrt += rs.Fields("Storlek").Value
                    Else
                        cell = ws.Range("S" & rad)
                        cell.Value2 = ""
                        cell = ws.Range("T" & rad)
                        cell.Value2 = rs.Fields("Storlek").Value
                        summasummatotvakant += rs.Fields("Storlek").Value
                    End If
                    cell = ws.Range("R" & 4)
                    cell.Value2 = summasummatotyta
                    cell = ws.Range("S" & 4)
                    cell.Value2 = summasummatotuthyrt
                    cell = ws.Range("T" & 4)
                    cell.Value2 = summasummatotvakant
                    ' With an indexation record and a contract, U is Bashyra, V is the index
                    ' supplement, W is their sum and X is W per kvm rounded half up via Fix(x +
                    ' 0.5). Example: Bashyra 100000 and index 5000 on 130 kvm give W 105000 and X
                    ' Fix(807.69 + 0.5) = 808.
                    If Not rs.Fields("Bashyra").Value Is System.DBNull.Value And Not avtal Is Nothing Then
                        cell = ws.Range("U" & rad)
                        cell.Value2 = rs.Fields("Bashyra").Value
                        summasummahy += rs.Fields("Bashyra").Value
                        ' A new IndexCalculator is created for every indexed row; Conn and
                        ' progsettings are set on it before LäsKPI, which runs before
                        ' Räknauttillägg.
                        Dim oIndex As New cyvovel.IndexCalculator
                        oIndex.conn = Conn
                        oIndex.progsettings = progsettings
                        oIndex.LäsKPI()

                        ' The result is the amount added on top of Bashyra, so a result of 0 makes
                        ' W equal to U.
                        bashy = oIndex.Räknauttillägg(avtal.index, avtal.index.tillår)

                        summasummaindex += bashy
                        cell = ws.Range("V" & rad)
                        ' Format with ##,##0 rounds to whole kronor with thousand grouping before
                        ' the value is written.
                        cell.Value2 = Format(bashy, "##,##0")
                        cell = ws.Range("W" & rad)
                        cell.Value2 = Format(bashy + rs.Fields("Bashyra").Value, "##,##0")
                        summasummatillag = summasummatillag + bashy + rs.Fields("Bashyra").Value
                        cell = ws.Range("X" & rad)
                        cell.Value2 = Format(Fix((bashy + rs.Fields("Bashyra").Value) / rs.Fields("Storlek").Value + 0.5), "##,##0")
                        exlmoms = bashy + rs.Fields("Bashyra").Value
                    Else
                        ' Without an indexation record, the contract row's Belopp in force on dat
                        ' is used as both base rent (U) and rent including index (W), and V stays
                        ' blank. A vacant unit writes nothing in U to X and adds nothing to these
                        ' totals.
                        If Not avtal Is Nothing Then
                            cell = ws.Range("U" & rad)
                            cell.Value2 = rs.Fields("Belopp").Value
                            summasummahy += rs.Fields("Belopp").Value
                            cell = ws.Range("V" & rad)
                            cell.Value2 = ""
                            cell = ws.Range("W" & rad)
                            cell.Value2 = Format(rs.Fields("Belopp").Value, "##,##0")
                            summasummatillag += rs.Fields("Belopp").Value
                            cell = ws.Range("X" & rad)
                            cell.Value2 = Format(Fix(rs.Fields("Belopp").Value / rs.Fields("Storlek").Value + 0.5), "##,##0")
                            exlmoms = rs.Fields("Belopp").Value
                        End If
                    End If
                    ' X4 is the sum of W over the let area, rounded half up. For example, 200000
                    ' kr over 250 kvm gives Fix(800 + 0.5) = 800.
                    cell = ws.Range("U" & 4)
                    cell.Value2 = Format(summasummahy, "##,##0")
                    cell = ws.Range("V" & 4)
                    cell.Value2 = Format(summasummaindex, "##,##0")
                    cell = ws.Range("X" & 4)
                    cell.Value2 = Format(Fix(summasummatillag / summasummatotuthyrt + 0.5), "##,##0")


                    ' For a contract, supplements in force on dat are read from Tillägg in two
                    ' queries. Groups whose summed Belopp is positive go to AE/AF, and negative
                    ' groups go to AG. Both kinds are added to exlmoms.
                    If Not avtal Is Nothing Then
                        cell = ws.Range("AE" & rad)
                        cell.Value2 = ""
                        cell = ws.Range("AF" & rad)
                        cell.Value2 = ""
                        Dim rs3 As ADODB.Recordset = Nothing
                        ' Grouping is by contract and date span, so each span in force yields its
                        ' own record. Only the first record of rs3 is read.
                        strSQL = "SELECT Tillägg.[Avtals-ID], Sum(Tillägg.Belopp) AS SummaförBelopp, Tillägg.Fromdatum, Tillägg.Tomdatum"
                        strSQL = strSQL & " FROM Tillägg " & _
                        "GROUP BY Tillägg.[Avtals-ID], Tillägg.Fromdatum, Tillägg.Tomdatum"

                        strSQL = strSQL & " HAVING (((Tillägg.[Avtals-ID])=" & avtal.ID & ") " & _
                        "AND ((Sum(Tillägg.Belopp))>0) " & _
                        "AND ((Tillägg.Fromdatum)<='" & dat.ToShortDateString & "') " & _
                        "AND ((Tillägg.Tomdatum)>='" & dat.ToShortDateString & "' Or (Tillägg.Tomdatum)='____-__-__'));"

                        rs3 = New ADODB.Recordset
                        rs3.Open(strSQL, Conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                        If Not rs3.EOF Then
                            cell = ws.Range("AE" & rad)
                            cell.Value2 = rs3.Fields("SummaförBelopp").Value
                            summasummatillag_minus += rs3.Fields("SummaförBelopp").Value
                            cell = ws.Range("AF" & rad)
                            ' The per-kvm figure divides by the current unit's Storlek from the
                            ' main recordset, not by any value from Tillägg.
                            cell.Value2 = Format(Fix(rs3.Fields("SummaförBelopp").Value / rs.Fields("Storlek").Value + 0.5), "##,##0")
                            exlmoms += rs3.Fields("SummaförBelopp").Value
                        End If
                        rs3.Close()
                        rs3 = Nothing
                        cell = ws.Range("AE" & 4)
                        cell.Value2 = summasummatillag_minus
                        cell = ws.Range("AF" & 4)
                        ' AF4 is total positive supplements over total let area, rounded half up
                        ' like X4.
                        cell.Value2 = Format(Fix(summasummatillag_minus / summasummatotuthyrt + 0.5), "##,##0")

                        '#### ändå lägga in minustillägg för ändamål#######
                        Dim rs4 As ADODB.Recordset = Nothing
                        ' Same query as above, except that only groups with a negative sum are
                        ' kept; the first such group goes to AG and lowers exlmoms.
                        strSQL = "SELECT Tillägg.[Avtals-ID], Sum(Tillägg.Belopp) AS SummaförBelopp, Tillägg.Fromdatum, Tillägg.Tomdatum"
                        strSQL = strSQL & " FROM Tillägg " & _
                                    "GROUP BY Tillägg.[Avtals-ID], Tillägg.Fromdatum, Tillägg.Tomdatum"

                        strSQL = strSQL & " HAVING (((Tillägg.[Avtals-ID])=" & avtal.ID & ") " & _
                                               "AND ((Sum(Tillägg.Belopp))<0) " & _
                                               "AND ((Tillägg.Fromdatum)<='" & dat.ToShortDateString & "') " & _
                                               "AND ((Tillägg.Tomdatum)>='" & dat.ToShortDateString & "' Or (Tillägg.Tomdatum)='____-__-__'));"

                        rs4 = New ADODB.Recordset
                        rs4.Open(strSQL, Conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                        If Not rs4.EOF Then
                            cell = ws.Range("AG" & rad)
                            cell.Value2 = rs4.Fields("SummaförBelopp").Value
                            summasumrabatt += rs4.Fields("SummaförBelopp").Value
                            exlmoms += rs4.Fields("SummaförBelopp").Value

                        End If
                        rs4.Close()
                        rs4 = Nothing
                        cell = ws.Range("AG" & 4)
                        cell.Value2 = summasumrabatt
                        ' AH is the row's income. For example, rent including index 105000,
                        ' supplements 6000 and rabatt -2000 give 109000. AI divides that by the
                        ' unit's area with the same half-up rounding.
                        cell = ws.Range("AH" & rad)
                        cell.Value2 = Format(exlmoms, "##,##0")
                        rabatt += exlmoms
                        cell = ws.Range("AI" & rad)
                        cell.Value2 = Format(Fix(exlmoms / rs.Fields("Storlek").Value + 0.5), "##,##0")

                    Else
                        ' A vacant unit gets blank supplement and income cells and adds nothing to
                        ' those totals.
                        cell = ws.Range("AE" & rad)
                        cell.Value2 = ""
                        cell = ws.Range("AF" & rad)
                        cell.Value2 = ""
                        cell = ws.Range("AG" & rad)
                        cell.Value2 = ""
                        cell = ws.Range("AH" & rad)
                        cell.Value2 = ""
                        cell = ws.Range("AI" & rad)
                        cell.Value2 = ""

                    End If
                    ' AH4 and AI4 are rewritten on every row, vacant or let, so they always show
                    ' the totals so far.
                    cell = ws.Range("AH" & 4)
                    cell.Value2 = Format(rabatt, "##,##0")
                    cell = ws.Range("AI" & 4)
                    cell.Value2 = Format(Fix(rabatt / summasummatotuthyrt + 0.5), "##,##0")
                    rs.MoveNext()
                Loop
                rs.Close()

                ' The workbook is never shown; it is kept only if the user confirms this dialog.
                ' Otherwise it is discarded when closed below.
                Dim saveFileDialog1 As System.Windows.Forms.SaveFileDialog = New System.Windows.Forms.SaveFileDialog()

                saveFileDialog1.InitialDirectory = mytextstr
                saveFileDialog1.FileName = "rent roll.xls"

                saveFileDialog1.Filter = "Excel *.xls|*.xls"

                If saveFileDialog1.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                    ' xlExcel8 writes the binary .xls format that matches the dialog's filter.
                    ws.SaveAs(saveFileDialog1.FileName, Microsoft.Office.Interop.Excel.XlFileFormat.xlExcel8)
                End If

                ws = Nothing
                ' Close(False) closes without a save prompt, after which the Excel instance
                ' started above is told to quit.
                wb.Close(False)
                wb = Nothing
                xlApp.Quit()
                xlApp = Nothing
                Return Nothing
            Else
                ' No units matched the query, so no Excel instance was started.
                If visamess Then
                    MsgBox("Det finns inget att skriva ut för angivna kriterier.", MsgBoxStyle.Information, "Skriv ut")
                End If
                rs.Close()
                Return Nothing
            End If

        Catch ex As Exception
            ' wb and xlApp are Nothing if the error came before Excel was started, so each is
            ' cleaned up only if it was created.
            If Not wb Is Nothing Then
                wb.Close(False)
                wb = Nothing
            End If
            If Not xlApp Is Nothing Then
                xlApp.Quit()
                xlApp = Nothing
            End If
            If visamess Then
                MsgBox("Ett fel uppstod när rapporten skulle skrivas ut." & cr & cr & "Beskrivning: " & ex.Message, MsgBoxStyle.Critical, "Skriv ut")
            End If
            Return Nothing
        End Try


    End Function

    ''' <summary>
    ''' Connection used by every query in Print_Rentroll; GetRapport and GetRapportSelektering
    ''' overwrite it with the connection they receive.
    ''' </summary>
    Public Property Conn() As ADODB.Connection Implements Rapporter.RapportData.IRapportData.Conn
        Get
            Return connobj
        End Get
        Set(ByVal value As ADODB.Connection)
            connobj = value
        End Set
    End Property

    ''' <summary>
    ''' Sets the connection and message mode, then prints with the owner selected in ComboBox1 and
    ''' the date in DateTimePicker1. If no selection control exists yet, it returns Nothing without
    ''' printing. SelectedItem is converted to Fastägare on the call, outside Print_Rentroll's error
    ''' handling.
    ''' </summary>
    Public Function GetRapport(ByVal conn As ADODB.Connection, Optional ByVal showmess As Boolean = True) As GrapeCity.ActiveReports.SectionReport Implements Rapporter.RapportData.IRapportData.GetRapport

        Me.Conn = conn

        visamess = showmess

        If Not myselektering Is Nothing Then


            Return Print_Rentroll(myselektering.ComboBox1.SelectedItem, myselektering.DateTimePicker1.Value)

        End If

        Return Nothing

    End Function

    ''' <summary>
    ''' Creates the selection control only on the first call, passing it this report's progsettings
    ''' and filling it through Populate. Later calls return the same control without filling it
    ''' again, so a new selektion is not applied then. progsettings must be set before the first
    ''' call.
    ''' </summary>
    Public Function GetRapportSelektering(ByVal conn As ADODB.Connection, Optional ByVal selektion As String = "") As System.Windows.Forms.Control Implements Rapporter.RapportData.IRapportData.GetRapportSelektering

        Me.Conn = conn

        If myselektering Is Nothing Then

            myselektering = New SelKontroll
            myselektering.progsettings = Me.progsettings

            myselektering.Populate(conn, selektion)

        End If

        Return myselektering

    End Function


    ''' <summary>
    ''' Fixed description text; it does not depend on any state of the report.
    ''' </summary>
    Public ReadOnly Property RapportBeskrivning() As String Implements Rapporter.RapportData.IRapportData.RapportBeskrivning
        Get
            Return "Skapar ett Exceldokument med fastighetsinformation."
        End Get
    End Property


    Public ReadOnly Property Rapportnamn() As String Implements Rapporter.RapportData.IRapportData.Rapportnamn
        Get
            Return "Rent-Roll"
        End Get
    End Property


    ''' <summary>
    ''' Contract collection that Print_Rentroll searches by Avtals-ID; it must be set before any row
    ''' with a contract is printed.
    ''' </summary>
    Public Property Avtcol() As cl_skapa.AvtalCollection Implements Rapporter.RapportData.IRapportData.Avtcol
        Get
            Return myavtcol
        End Get
        Set(ByVal Value As cl_skapa.AvtalCollection)
            myavtcol = Value
        End Set
    End Property

    ''' <summary>
    ''' The getter always returns the same fixed string; the value given to the setter is kept in
    ''' mynyckel but never read back.
    ''' </summary>
    Public Property nyckel() As String Implements Rapporter.RapportData.IRapportData.nyckel
        Get
            Return "<REPORT-KEY>"
        End Get
        Set(ByVal Value As String)
            mynyckel = Value
        End Set
    End Property


    ''' <summary>
    ''' Plain round trip through myver.
    ''' </summary>
    Public Property version() As String Implements Rapporter.RapportData.IRapportData.version
        Get
            Return myver
        End Get
        Set(ByVal Value As String)
            myver = Value
        End Set
    End Property

    Public Property stegversion() As Integer Implements Rapporter.RapportData.IRapportData.stegversion
        Get
            Return 1
        End Get
        Set(ByVal Value As Integer)
            mysteg = Value
        End Set
    End Property

    ''' <summary>
    ''' The getter always returns False, whatever the setter stored.
    ''' </summary>
    Public Property tf() As Boolean Implements Rapporter.RapportData.IRapportData.tf
        Get
            Return False
        End Get
        Set(ByVal Value As Boolean)
            mytf = Value
        End Set
    End Property

    Public Property progsettings() As cl_skapa.progsettings Implements Rapporter.RapportData.IRapportData.progsettings
        Get
            Return myprog
        End Get
        Set(ByVal Value As cl_skapa.progsettings)
            myprog = Value
        End Set
    End Property

    ''' <summary>
    ''' The getter always returns False; the value kept in mybrf is not read.
    ''' </summary>
    Public Property brf() As Boolean Implements Rapporter.RapportData.IRapportData.brf
        Get
            Return False
        End Get
        Set(ByVal Value As Boolean)
            mybrf = Value
        End Set
    End Property

    ''' <summary>
    ''' The getter always returns Nothing, and the setter discards its value.
    ''' </summary>
    Public Property rapportinfo() As cl_skapa.reportdata Implements Rapporter.RapportData.IRapportData.rapportinfo
        Get
            Return Nothing
        End Get
        Set(ByVal value As cl_skapa.reportdata)
        End Set
    End Property


    ''' <summary>
    ''' Returns Nothing and ignores all its arguments; this report is produced through GetRapport
    ''' instead.
    ''' </summary>
    Public Function PrintRapport(ByVal conn As ADODB.Connection, ByVal sqlexp As String, ByVal dat As String, ByVal from As String, ByVal tom As String, ByVal selektion As String) As String Implements Rapporter.RapportData.IRapportData.PrintRapport
        Return Nothing
    End Function
End Class
