' Handles the delete button on the agreement form. The button's Tag says what to remove: a
' two-letter prefix "in", "ik" or "pr" followed by an agreement ID (an index adjustment, a coming
' index or a percentage increase), or a one-letter prefix "d" or "t" followed by the ID of a rent
' row or a supplement. Each branch reads the current state through ADODB recordsets on the shared
' connobj and checks how far the agreement has been covered by notices. It then asks the user to
' confirm and either deletes the database row outright or ends it with a closing date. Where a
' branch touches the cached agreement from Database_avtalcoll it updates it, and VisaAvtal redraws
' the agreement at the end; in the percentage branch LäsAvtal reloads the agreement first.
Imports cl_skapa
Imports MaxTextBox.MaxTextBox
Imports Dalrorio.TempUppsägningstid
Imports Dalrorio.BasAvtal
Imports Dalrorio.MinaIntressenter
Imports Dalrorio.aviseringen
Imports Dalrorio.MinaHandlingar
Imports Dalrorio.MinaAvier
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.XtraEditors.Drawing


Partial Public Class frm_minaobjekt
    Inherits System.Windows.Forms.Form
    Private Sub Tabort_Rad_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Tabort_Rad.Click
        Dim strSQL As String = ""
        Dim strTag As String = ""
        Dim Testrs As ADODB.Recordset
        Dim rs As ADODB.Recordset
        ' ripp is only given its connection and settings in the supplement branch, just before
        ' Tabort_Tillägg is called on it.
        Dim ripp As New cl_skapa.Class1
        Dim avtalsid As Long
        Dim tillid As Long
        Dim AviFrom As Date
        Dim tillägg As cl_skapa.tillägg
        Dim Ytill As cl_skapa.tillägg
        ' ny gathers the row's start and end dates and the latest notice date; in the supplement
        ' branch it is passed to Tabort_Tillägg together with the supplement.
        Dim ny As New cl_skapa.Avtalsdatum
        Dim Nyko As cl_skapa.Koder
        Dim radid As Long
        Dim df As New dffuncs

        Dim Avilast As String = ""

        Dim TomAvt As String
        Dim Avtal As cl_skapa.avtal
        Dim ind As cyvovel.Class1
        Dim Nyindex As cl_skapa.indexuppräkning
        Dim ni As cyvovel.Class1
        Dim momssats As Double

        Dim varje As cl_skapa.Koder

        Dim ar As avtalsrad
        Dim raden As String


        ' An empty Tag means no deletable row is selected, and the click does nothing.
        If Not Tabort_Rad.Tag = "" Then
            strTag = Tabort_Rad.Tag

            ' The two-letter prefixes are tested before the one-letter "d" and "t". None of "in",
            ' "ik" or "pr" starts with d or t, so each Tag reaches exactly one branch.
            If strTag.Substring(0, 2) = "in" Then
                'Här hanterar vi index uppräkningar:
                avtalsid = CLng(strTag.Substring(2, strTag.Length - 2))
                TomAvt = ""
                Avtal = Database_avtalcoll.GetObjektFromID(avtalsid)
                ' Finds the latest end date among the agreement's notices that are not backed out
                ' (Backad = 0). TomAvt stays empty when no such notice exists, and the checks
                ' below read that as the agreement not yet being noticed at all.
                strSQL = "SELECT Tom FROM Avier WHERE [Avtals-ID] = " & avtalsid & " AND Backad = 0;"
                Testrs = New ADODB.Recordset
                Testrs.Open(strSQL, connobj, 2, 3)
                Do While Not Testrs.EOF
                    ' Keeps the greatest Tom seen so far, so the order in which rows arrive does
                    ' not matter.
                    If Testrs.Fields("Tom").Value > TomAvt Then
                        TomAvt = Testrs.Fields("Tom").Value
                    End If
                    Testrs.MoveNext()
                Loop
                Testrs.Close()
                Testrs = Nothing

                'Kontrollerar om Aviseringen är utskickad och om det finns nya index att aprobera. 

                strSQL = "SELECT * FROM Indexuppräkning WHERE [Avtals-ID] = " & avtalsid & ";"
                rs = New ADODB.Recordset
                rs.Open(strSQL, connobj, 2, 3)
                If Not rs.EOF Then
                    ' Full removal is offered only when the agreement starts after today and no
                    ' notice exists. Otherwise, or if the user answers No, control falls through
                    ' to Tabortindex with the agreement and TomAvt.
                    If Avtal.From > Date.Now.ToShortDateString.ToString And TomAvt = "" Then
                        If MsgBox("Avtalet är ej aviserat ännu och Ni kan däför ta bort index tillägget helt." & nl &
                                  "Om Ni väljer 'Nej' får Ni sätta ett t.o.m. datum för tillägget." & nl & nl &
                                  "Vill Ni ta bort tillägget helt?", MsgBoxStyle.Question + MsgBoxStyle.YesNo,
                                  "Ta bort ur databas") = MsgBoxResult.Yes Then
                            ' Delete removes the current row, which is the first index row
                            ' returned for the agreement. The cached agreement's index is then
                            ' cleared so the redraw matches the database.
                            rs.Delete()
                            rs.Close()
                            Avtal.index = Nothing
                            VisaAvtal(avtalsid)
                            Exit Sub
                        End If
                    End If
                End If

                rs.Close()
                rs = Nothing
                ind = New cyvovel.Class1
                ind.conn = connobj
                ind.progsettings = progsetting
                ' Tabortindex is called even when no Indexuppräkning row was found. Only a
                ' non-Nothing result replaces the cached agreement's index and triggers a redraw.
                Nyindex = ind.Tabortindex(Database_avtalcoll.GetObjektFromID(avtalsid), TomAvt)

                If Not Nyindex Is Nothing Then
                    'Laddar In det nya avtalet med nya tillägg:
                    Database_avtalcoll.GetObjektFromID(avtalsid).index = Nyindex
                    VisaAvtal(avtalsid)

                End If

            ElseIf strTag.Substring(0, 2) = "ik" Then
                'Här hanterar vi kommande index:
                avtalsid = CLng(strTag.Substring(2, strTag.Length - 2))
                TomAvt = ""
                Avtal = Database_avtalcoll.GetObjektFromID(avtalsid)
                strSQL = "SELECT Tom FROM Avier WHERE [Avtals-ID] = " & avtalsid & " AND Backad = 0;"
                Testrs = New ADODB.Recordset
                Testrs.Open(strSQL, connobj, 2, 3)
                Do While Not Testrs.EOF
                    If Testrs.Fields("Tom").Value > TomAvt Then
                        TomAvt = Testrs.Fields("Tom").Value
                    End If
                    Testrs.MoveNext()
                Loop
                Testrs.Close()
                Testrs = Nothing

                'Kontrollerar om det finns ett index att ta bort:

                strSQL = "SELECT * FROM Indexuppräkning WHERE [Avtals-ID] = " & avtalsid & " AND [From] = '" &
                    Replace(Avtal.kommandeindex.from, "'", "''") & "' AND [Tom] = '" & Replace(Avtal.kommandeindex.tom, "'", "''") & "' AND Basår = '" &
                            Replace(Avtal.kommandeindex.basår, "'", "''") & "' AND Bashyra = " & Avtal.kommandeindex.bashyra & ";"

                rs = New ADODB.Recordset
                rs.Open(strSQL, connobj, 2, 3)
                If Not rs.EOF Then
                    ' Once a matching row exists, the branch ends here whatever the user answers.
                    ' When nothing matches, nothing is changed and the handler simply finishes.
                    If MsgBox("Skall det kommande index tas bort?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Ta bort") = MsgBoxResult.Yes Then
                        ' The cached coming index is cleared together with the row, so VisaAvtal
                        ' shows the agreement without it.
                        Avtal.kommandeindex = Nothing
                        rs.Delete()
                        VisaAvtal(avtalsid)
                    End If
                    rs.Close()
                    rs = Nothing
                    Exit Sub
                Else
                    rs.Close()
                    rs = Nothing
                End If

            ElseIf strTag.Substring(0, 2) = "pr" Then
                'Här hanterar vi procentuella uppräkningar:
                avtalsid = CLng(strTag.Substring(2, strTag.Length - 2))

                TomAvt = ""
                Avtal = Database_avtalcoll.GetObjektFromID(avtalsid)

                ' Notices are only scanned when the agreement has a percentage increase. Without
                ' one, TomAvt stays empty and the simple deletion path below is used.
                If Not Avtal.procuppr Is Nothing Then

                    strSQL = "SELECT Tom FROM Avier WHERE [Avtals-ID] = " & avtalsid & " AND Backad = 0;"
                    Testrs = New ADODB.Recordset
                    Testrs.Open(strSQL, connobj, 2, 3)
                    Do While Not Testrs.EOF
                        If Testrs.Fields("Tom").Value > TomAvt Then
                            TomAvt = Testrs.Fields("Tom").Value
                        End If
                        Testrs.MoveNext()
                    Loop
                    Testrs.Close()
                    Testrs = Nothing

                End If

                ' With no notice yet, the increase is just dropped. Once notices exist, a fixed
                ' supplement is first written that runs from the agreement start to TomAvt, the
                ' latest noticed end date, and only then is the percentage row deleted.
                If TomAvt = "" Then
                    If MsgBox("Ta bort procentuellt tillägg?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Ta bort") = MsgBoxResult.Yes Then
                        Avtal.procuppr = Nothing
                        ' Only the first Procentuppräkning row of the agreement is deleted.
                        ' LäsAvtal then reloads the agreement before VisaAvtal shows it.
                        strSQL = "SELECT * FROM Procentuppräkning WHERE [Avtals-ID]=" & Avtal.ID & ";"
                        rs = New ADODB.Recordset
                        rs.Open(strSQL, connobj, 2, 3)
                        If Not rs.EOF Then
                            rs.Delete()
                        End If
                        rs.Close()
                        rs = Nothing

                        LäsAvtal(Avtal.ID)
                        VisaAvtal(Avtal.ID)
                    End If
                Else
                    If MsgBox("Det procentuella tillägget slutar gälla " & TomAvt & "." & nl & nl &
                              "Ta bort procentuellt tillägg?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Ta bort") = MsgBoxResult.Yes Then
                        Nyko = Nothing

                        ni = New cyvovel.Class1
                        momssats = 0
                        Dim count As Integer = 0

                        ' Rows are ordered by Ordningstal descending, so the first row holds the
                        ' highest value. For example, a highest value of 4 gives the new
                        ' supplement 5; with no supplements at all, count stays 0 and the new one
                        ' gets 1.
                        strSQL = "SELECT * FROM Tillägg WHERE [Avtals-ID] = " & Avtal.ID & " ORDER BY Ordningstal DESC;"
                        rs = New ADODB.Recordset
                        rs.Open(strSQL, connobj, 2, 3)
                        If Not rs.EOF Then
                            count = CInt(rs.Fields("Ordningstal").Value)
                        End If
                        rs.Close()
                        rs = Nothing

                        ' Reuses the first code named "Procentuellt tillägg" from the loaded code
                        ' list. A new code is created and saved with KodID 0 only when none is
                        ' found.
                        For Each varje In Database_koder
                            If varje.Namn = "Procentuellt tillägg" Then
                                Nyko = varje
                                Exit For
                            End If
                        Next

                        ' The VAT rate comes from the first agreement row valid today: already
                        ' started, and ending today or later or open-ended. If no row is valid,
                        ' the rate stays 0.
                        For Each ar In Avtal.Rader
                            If ar.From <= Now.ToShortDateString And (ar.Tom >= Now.ToShortDateString Or ar.Tom = "____-__-__") Then
                                momssats = ar.Momssats
                                Exit For
                            End If
                        Next

                        If Nyko Is Nothing Then
                            ' A newly created code takes its account from the rental object's
                            ' category.
                            Nyko = New cl_skapa.Koder("Procentuellt tillägg", Avtal.Hyresobjekt.Kategori.Konto)
                            Nyko.KodID = 0
                            Nyko.Save(connobj)
                        End If

                        ni.conn = connobj

                        ' Adds the new Tillägg row through a recordset over the whole table. The
                        ' amount is whatever Räknautprocenttillägg returns for the agreement, and
                        ' Period is the agreement's month count.
                        strSQL = "SELECT * FROM Tillägg;"
                        rs = New ADODB.Recordset
                        rs.Open(strSQL, connobj, 2, 3)
                        rs.AddNew()

                        rs.Fields("Avtals-ID").Value = Avtal.ID
                        rs.Fields("Text").Value = "Procentuellt tillägg"
                        rs.Fields("Textpåavi").Value = "Procentuellt tillägg"
                        rs.Fields("Kod-ID").Value = Nyko.KodID
                        rs.Fields("Konto").Value = Nyko.konto
                        rs.Fields("Belopp").Value = ni.Räknautprocenttillägg(Avtal, "")
                        rs.Fields("Fromdatum").Value = Avtal.From
                        rs.Fields("Tomdatum").Value = TomAvt
                        rs.Fields("Momssats").Value = momssats
                        rs.Fields("Period").Value = Avtal.månader
                        rs.Fields("årmånad").Value = 0
                        rs.Fields("Ordningstal").Value = count + 1

                        ' The creation stamp is today's short date and time as text. SkapadAv
                        ' stays 0 when progsetting has no current user.
                        rs.Fields("SkapadNär").Value = Date.Now.ToShortDateString & " " & Date.Now.ToShortTimeString.ToString
                        rs.Fields("SkapadAv").Value = 0

                        If Not progsetting.CurrentUser Is Nothing Then
                            rs.Fields("SkapadAv").Value = progsetting.CurrentUser.ID
                        End If
                        rs.Update()
                        rs.Close()
                        rs = Nothing

                        ' With the supplement saved, the percentage increase itself is removed in
                        ' the same way as in the no-notice path.
                        Avtal.procuppr = Nothing
                        strSQL = "SELECT * FROM Procentuppräkning WHERE [Avtals-ID]=" & Avtal.ID & ";"
                        rs = New ADODB.Recordset
                        rs.Open(strSQL, connobj, 2, 3)
                        If Not rs.EOF Then
                            rs.Delete()
                        End If
                        rs.Close()
                        rs = Nothing

                        LäsAvtal(Avtal.ID)
                        VisaAvtal(Avtal.ID)
                    End If

                End If

            ElseIf strTag.Substring(0, 1) = "d" Then
                'Här hanterar vi Hyresraderna:
                radid = strTag.Substring(1, strTag.Length - 1)

                ' Loads the row together with its agreement. The LEFT JOIN on Avier can repeat the
                ' row once per notice, but only the first result is read.
                strSQL = "SELECT Avtal.[Avtals-ID], Avtalsrader.[Avtalsrad-ID], Avtalsrader.Belopp, " &
                                "Avtalsrader.Fromdatum, Avtalsrader.Tomdatum, Avtalsrader.Moms, " &
                                "Avtalsrader.Momssats, Avtal.[Hyresgäst-ID], Avtal.[Hyresobjekt-ID], " &
                                "Avtal.Avtalsnr, Avtal.Avisätt, Avtal.Text, " &
                                "Avtal.[UppsägningsTid-ID], Avtal.[FörlängningsTid-ID], " &
                                "Avtal.bgpg, Avtalsrader.[Nytt-ID]"
                strSQL = strSQL & " FROM (Avtalsrader INNER JOIN Avtal ON Avtalsrader.[Avtals-ID] = Avtal.[Avtals-ID]) LEFT JOIN Avier ON Avtal.[Avtals-ID] = Avier.[Avtals-ID]"
                strSQL = strSQL & " WHERE (((Avtalsrader.[Avtalsrad-ID])=" & radid & "));"

                rs = New ADODB.Recordset
                rs.Open(strSQL, connobj, 2, 3)
                If Not rs.EOF Then

                    ' The agreement's latest notice date is kept as text; an empty value skips the
                    ' notice check further down.
                    Avilast = df.LastAviDate(rs.Fields("Avtals-ID").Value)
                    avtalsid = rs.Fields("Avtals-ID").Value

                    ' A positive Nytt-ID means a newer row has already replaced this one, so
                    ' deletion is refused. The message shows this row's text and period with the
                    ' newer row's amount, digit-grouped by "##,##0" (for example, 12500 is shown
                    ' with a separator after the 12).
                    If rs.Fields("Nytt-ID").Value > 0 Then

                        strSQL = "SELECT * FROM Avtalsrader WHERE [Avtalsrad-ID] = " & rs.Fields("Nytt-ID").Value & ";"
                        Testrs = New ADODB.Recordset
                        Testrs.Open(strSQL, connobj, 2, 3)
                        If Not Testrs.EOF Then

                            raden = rs.Fields("Text").Value & ", " &
                                Format(Testrs.Fields("Belopp").Value, "##,##0") & " kr " &
                               rs.Fields("Fromdatum").Value & " - " & rs.Fields("Tomdatum").Value

                        End If
                        Testrs.Close()
                        Testrs = Nothing

                        MsgBox("Objektets belopp och/eller period är redan ändrat och det går därför inte att ändra det igen." & nl &
                               "Se följande avtalsrad:" & nl & raden, MsgBoxStyle.Exclamation, "Ta bort avtalsrad")
                        rs.Close()
                        rs = Nothing

                        Exit Sub
                        'I andra hand:
                    Else

                        strSQL = "SELECT Avtalsrader.Fromdatum, Avtalsrader.Tomdatum, Avtalsrader.[Avtals-ID], Avtalsrader.[Avtalsrad-ID]"
                        strSQL = strSQL & " FROM Avtalsrader"
                        ' Looks for any other row of the agreement that ends today or later or is
                        ' open-ended ("____-__-__"). If none exists, this row is the last one in
                        ' force and cannot be deleted.
                        strSQL = strSQL & " WHERE (((Avtalsrader.Tomdatum)>='" & Date.Now.ToShortDateString & "' Or (Avtalsrader.Tomdatum)='____-__-__') AND ((Avtalsrader.[Avtals-ID])=" & avtalsid & ") AND ((Avtalsrader.[Avtalsrad-ID])<>" & radid & "));"
                        Testrs = New ADODB.Recordset
                        Testrs.Open(strSQL, connobj, 2, 3)
                        If Testrs.EOF Then
                            MsgBox("Detta är den sista gällande avtalsrad som finns och går därför inte att ta bort." & nl &
                                   "Försök ändra raden istället.", MsgBoxStyle.Exclamation, "Går ej ta bort")
                            Testrs.Close()
                            Testrs = Nothing
                            rs.Close()
                            rs = Nothing

                            Exit Sub
                        End If

                        Testrs.Close()
                        Testrs = Nothing

                        ny.AvtalFrom = rs.Fields("Fromdatum").Value
                        ny.AvtalTom = rs.Fields("Tomdatum").Value

                        ny.AviFrom = ""
                        If Not Avilast = "" Then
                            ' Deletion is refused when the latest notice date lies after the row's
                            ' start, because notices already reach into its period.
                            If Avilast > rs.Fields("Fromdatum").Value Then
                                MsgBox("Raden går ej ta bort då avtalet är aviserat in i perioden.", MsgBoxStyle.Information, "Ta bort")
                                rs.Close()
                                rs = Nothing
                                Exit Sub
                            End If
                        End If

                    End If

                End If
                ' If the joined query found no row, none of the checks above ran and control comes
                ' straight to this confirmation.
                rs.Close()

                If MsgBox("Vill Ni verkligen ta bort raden?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Ta bort") = MsgBoxResult.Yes Then
                    Dim Senasteavtalsrad1 As String = ""
                    strSQL = "SELECT * FROM Avtalsrader WHERE [Avtalsrad-ID] = " & radid & ";"
                    rs = New ADODB.Recordset
                    rs.Open(strSQL, connobj, 2, 3)
                    If Not rs.EOF Then
                        ' The deleted row's start date is kept so the row before it can be found
                        ' if no row is left in force.
                        Senasteavtalsrad1 = rs.Fields("Fromdatum").Value

                        rs.Delete()

                    End If
                    rs.Close()
                    rs = Nothing
                    ' Any row whose Nytt-ID pointed to the deleted row is reset to 0. A positive
                    ' Nytt-ID blocks deletion above, so this makes the earlier row editable and
                    ' deletable again.
                    connobj.Execute("UPDATE Avtalsrader SET [Nytt-ID] = 0 WHERE [Nytt-ID] = " & radid)

                    If Not Senasteavtalsrad1 = "" Then

                        ' Checks whether any other row is in force today. Because of the ORDER BY
                        ' Tomdatum DESC, the first result is the one shown in the prompt below.
                        strSQL = "SELECT [Avtals-ID], Tomdatum FROM Avtalsrader"
                        strSQL = strSQL & " WHERE Fromdatum <= '" & Date.Now.ToShortDateString & "' AND (Tomdatum >= '" &
                            Date.Now.ToShortDateString & "' Or Tomdatum = '____-__-__') AND [Avtals-ID] = " &
                            avtalsid & " AND [Avtalsrad-ID] <> " & radid & " ORDER BY Tomdatum DESC;"
                        rs = New ADODB.Recordset
                        rs.Open(strSQL, connobj, 2, 3)
                        If rs.EOF Then

                            rs.Close()
                            rs = Nothing

                            ' If no row is in force, the row that ends latest before the deleted
                            ' row's start is reopened as open-ended, so the agreement again has a
                            ' row that applies.
                            strSQL = "SELECT Tomdatum FROM Avtalsrader"
                            strSQL = strSQL & " WHERE Tomdatum  < '" & Replace(Senasteavtalsrad1, "'", "''") & "'AND [Avtals-ID] = " & avtalsid & " ORDER BY Tomdatum DESC;"
                            rs = New ADODB.Recordset
                            rs.Open(strSQL, connobj, 2, 3)
                            If Not rs.EOF Then
                                rs.Fields("Tomdatum").Value = "____-__-__"
                                rs.Update()
                                MsgBox("Då det inte finns en gällande avtalsrad så ändrades nu den sista så att den gäller.", MsgBoxStyle.Exclamation, "Öppnade avtalsrad")
                            End If
                        Else

                            ' If a row is in force, the user may make the first one returned
                            ' open-ended.
                            If MsgBox("Den sista raden för detta avtal gäller t.o.m. " & rs.Fields("Tomdatum").Value & "." & API.API_NL & API.API_NL &
                                      "Skall denna sättas som tillsvidare?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Öppnade avtalsrad") = MsgBoxResult.Yes Then
                                rs.Fields("Tomdatum").Value = "____-__-__"
                                rs.Update()
                            End If

                        End If
                        rs.Close()
                        rs = Nothing
                    End If

                    ' avtalsid is only set when the first joined query found the row.
                    VisaAvtal(avtalsid)

                End If

            ElseIf strTag.Substring(0, 1) = "t" Then
                'Här hanterar vi Tilläggen:
                tillid = strTag.Substring(1, strTag.Length - 1)

                ' Reads the supplement with its agreement and its code. The code table is LEFT
                ' JOINed, so Namn, Konto and Kod-ID come from Tilläggskoder.
                strSQL = "SELECT Tillägg.[Tilläggs-ID], Tillägg.Fromdatum, Tillägg.Tomdatum, " &
                    "Tillägg.Belopp, Tillägg.Momssats, Avtal.[Avtals-ID], " &
                    "Avtal.Fromdatum AS Avtfrom, Avtal.Tomdatum AS Avttom, " &
                    "Tilläggskoder.[Kod-ID], Tilläggskoder.Namn, Tilläggskoder.Konto"
                strSQL = strSQL & " FROM (Tillägg INNER JOIN Avtal ON Tillägg.[Avtals-ID] = Avtal.[Avtals-ID]) LEFT JOIN Tilläggskoder ON Tillägg.[Kod-ID] = Tilläggskoder.[Kod-ID]"
                strSQL = strSQL & " WHERE (((Tillägg.[Tilläggs-ID])=" & tillid & "));"

                rs = New ADODB.Recordset
                rs.Open(strSQL, connobj, 2, 3)
                If Not rs.EOF Then

                    Avilast = df.LastAviDate(rs.Fields("Avtals-ID").Value)

                    ' Builds a Koder and a tillägg from the row. tillägg stays Nothing when the ID
                    ' is not found, and then everything after the recordset closes is skipped.
                    Nyko = New cl_skapa.Koder(rs.Fields("Namn").Value, rs.Fields("Konto").Value)
                    Nyko.KodID = rs.Fields("Kod-ID").Value
                    tillägg = New cl_skapa.tillägg(Nyko, rs.Fields("Fromdatum").Value, rs.Fields("Tomdatum").Value,
                                     rs.Fields("Belopp").Value, rs.Fields("Momssats").Value, "")

                    tillägg.TillID = tillid
                    tillägg.AvtalsID = rs.Fields("Avtals-ID").Value

                    'Avisenaste:

                    ny.AviFrom = ""
                    ' The latest notice date is passed through CDate to a short date string so it
                    ' can be compared with the supplement's start. Empty means nothing has been
                    ' noticed.
                    If Not Avilast = "" Then
                        AviFrom = CDate(Avilast)
                        ny.AviFrom = AviFrom.ToShortDateString
                    End If

                    ny.AvtalFrom = rs.Fields("Fromdatum").Value
                    ny.AvtalTom = rs.Fields("Tomdatum").Value
                    ripp.Conn = connobj
                    ripp.progsetting = progsetting
                End If
                rs.Close()
                rs = Nothing

                If Not tillägg Is Nothing Then


                    ' If nothing is noticed, or the latest notice date is on or before the
                    ' supplement's start, the supplement may be deleted outright. Answering No
                    ' falls through to Tabort_Tillägg.
                    If ny.AviFrom = "" Or ny.AviFrom <= tillägg.From Then
                        If MsgBox("Perioden är ännu inte aviserad och" & nl &
                                  "tillägget kan då tas bort direkt utan att behöva sätta ett t.o.m datum." & nl & nl &
                                  "Vill Ni göra detta?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Ta bort tillägg") = MsgBoxResult.Yes Then
                            strSQL = "SELECT * FROM Tillägg WHERE [Tilläggs-ID] = " & tillägg.TillID & ";"
                            rs = New ADODB.Recordset
                            rs.Open(strSQL, connobj, 2, 3)
                            If Not rs.EOF Then
                                rs.Delete()
                            End If
                            rs.Close()
                            rs = Nothing

                            'Kontrollerar om det finns en tidigare rad att ersätta:
                            strSQL = "SELECT * FROM Tillägg WHERE [Nytt-ID] = " & tillägg.TillID & ";"
                            rs = New ADODB.Recordset
                            rs.Open(strSQL, connobj, 2, 3)

                            If Not rs.EOF Then
                                rs.Fields("Nytt-ID").Value = 0
                                rs.Update()
                            End If

                            rs.Close()
                            rs = Nothing
                            VisaAvtal(tillägg.AvtalsID)
                            Exit Sub

                        End If

                    ElseIf tillägg.From >= ny.AviFrom Then
                        If MsgBox("Avtalet är ännu inte aviserat för denna period och" & nl &
                                  "tillägget kan då tas bort direkt utan att behöva sätta ett t.o.m datum." & nl & nl &
                                  "Vill Ni göra detta?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Ta bort tillägg") = MsgBoxResult.Yes Then
                            strSQL = "SELECT * FROM Tillägg WHERE [Tilläggs-ID] = " & tillägg.TillID & ";"
                            rs = New ADODB.Recordset
                            rs.Open(strSQL, connobj, 2, 3)
                            If Not rs.EOF Then
                                rs.Delete()
                            End If
                            rs.Close()
                            rs = Nothing

                            'Kontrollerar om det finns en tidigare rad att ersätta:
                            strSQL = "SELECT * FROM Tillägg WHERE [Nytt-ID] = " & tillägg.TillID & ";"
                            rs = New ADODB.Recordset
                            rs.Open(strSQL, connobj, 2, 3)

                            If Not rs.EOF Then
                                rs.Fields("Nytt-ID").Value = 0
                                rs.Update()
                            End If

                            rs.Close()
                            rs = Nothing
                            VisaAvtal(tillägg.AvtalsID)
                            Exit Sub

                        End If
                    End If

                    ' Otherwise the supplement is ended instead of deleted. Tabort_Tillägg
                    ' receives the supplement and the dates in ny, and a non-Nothing result
                    ' supplies the Tom that is written to the row's Tomdatum.
                    Ytill = ripp.Tabort_Tillägg(tillägg, ny)
                    'Finns det en nedskrivning, dvs ett nytt-ID sätter vi det till.

                    If Not Ytill Is Nothing Then
                        strSQL = "SELECT * FROM Tillägg WHERE [Tilläggs-ID] = " & tillägg.TillID & ";"
                        rs = New ADODB.Recordset
                        rs.Open(strSQL, connobj, 2, 3)
                        If Not rs.EOF Then
                            rs.Fields("Tomdatum").Value = Ytill.Tom
                            rs.Update()
                        End If
                        rs.Close()
                        rs = Nothing

                        VisaAvtal(tillägg.AvtalsID)


                    End If
                End If

            End If

        End If

    End Sub


End Class
