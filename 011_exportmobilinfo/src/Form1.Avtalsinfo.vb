' Builds display rows for one rental object and, when a contract ID is given, for its contract,
' and inserts them into the Mobilinfo_Avtal table through UtförSQLUttryck. AddAvtInfo runs a fixed
' sequence of ADO recordset queries on conn: tenants and Medboende persons, contract terms,
' deposit, rent rows and supplements, upcoming changes, object details, storage, unpaid notices
' and payment figures, co-billed contracts, alternative billing address, second-hand rental with
' guarantors, and, when the brf flags are set, ownership shares and mortgage deeds. Each result
' becomes rows grouped under a Rubrik heading, with a label in Kolumntext1 and a value in
' Kolumntext2. One counter, txtrad, numbers the rows in the order they are written, so the order
' of the sections in the code is the order the rows carry. SqlText escapes text values placed
' inside quoted SQL literals, and the method returns True only when every section completes.
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports System.Runtime.InteropServices

Imports cl_skapa
Imports DevComponents.DotNetBar
Imports DevComponents.DotNetBar.Controls
Imports ADODB


Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Writes all rows for object hoid and, when avtid &gt; 0, for contract avtid. All four IDs are
    ''' copied into every inserted row, so the rows can be selected by upper customer, customer,
    ''' object and contract. Any exception sends control to the Catch at the end, which logs, closes
    ''' open recordsets and returns False; rows inserted before the failure are not removed by this
    ''' method.
    ''' </summary>
    Private Function AddAvtInfo(ByVal ökundid As Long, ByVal kundid As Long, ByVal hoid As Long, ByVal avtid As Long) As Boolean
        ' Starts as False so that every exit through the Catch reports failure; only the last
        ' statement of the Try sets True.
        AddAvtInfo = False

        Dim SQL As String = ""
        ' Running value for the Rad column. Every insert is preceded by an increment, so the rows
        ' of one call are numbered 1, 2, 3 and so on across all headings, in write order.
        ' Numbering restarts at 1 on each call.
        Dim txtrad As Integer = 0
        ' Three recordset variables are declared at method level rather than inside each section
        ' so that the Catch can see and close whichever one is still open when an error occurs.
        Dim RS As ADODB.Recordset = Nothing
        Dim RS2 As ADODB.Recordset = Nothing
        Dim RS3 As ADODB.Recordset = Nothing
        Dim c1 As New Class1
        Dim txt1 As String = ""
        Dim txt2 As String = ""
        ' Area of the object from hobjekt.Storlek. It stays 0 when the object is not found in
        ' MyHOCollection or when reading the property throws, and a value of 0 suppresses the rent
        ' per square metre row further down.
        Dim hyra As Double = 0
        ' Contract object from MyAvtalsCollection, assigned only inside the avtid > 0 branch.
        ' Every section that reads index, procuppr, andrahand or borgen tests it for Nothing
        ' first.
        Dim avt As avtal
        ' Filled from Avtal.Aviadress in the contract query but only written near the end, under
        ' 'Annan aviadress', and only when it is not blank.
        Dim extraadress As String = ""

        ' The same hobjekt is used again for the brf checks in the object section and before the
        ' ownership section, both of which test it for Nothing before reading Kategori.
        Dim hobjekt As cl_skapa.hyresobjekt = MyHOCollection.GetObjektFromID(hoid)
        If Not hobjekt Is Nothing Then
            ' Any exception from the Storlek getter is absorbed here and the area falls back to 0
            ' instead of aborting the export.
            Try
                hyra = hobjekt.Storlek
            Catch ex As Exception
                hyra = 0
            End Try
        End If

        If avtid > 0 Then
        End If


        Try
            ' Joins Hyresgäster twice: Hyresgäster_1 is the tenant named on the contract
            ' (Avtal.[Hyresgäst-ID]) and Hyresgäster is the person on each Medboende row. Every
            ' result row therefore repeats the contract tenant's contact fields next to one
            ' Medboende person. Because all joins are inner joins, a contract with no Medboende
            ' rows returns nothing and no 'Hyresgäst/Boende' rows are written at all.
            SQL = "SELECT Avtal.[Avtals-ID], Hyresgäster_1.Namn AS HGNamn, Hyresgäster.[Hyresgäst-ID], Hyresgäster_1.[Hyresgäst-ID] AS HGId, Hyresgäster_1.Personnummer AS HGPer, Hyresgäster_1.epost AS HGepost, Hyresgäster_1.Telefon_hem AS HGTelefon_hem, Hyresgäster_1.Mobil AS HGMobil, Hyresgäster.Namn, Hyresgäster.Personnummer, Medboende.Huvudperson"
            SQL = SQL & " FROM ((Avtal INNER JOIN Medboende ON Avtal.[Avtals-ID] = Medboende.[Avtals-ID]) INNER JOIN Hyresgäster ON Medboende.[Hyresgäst-ID] = Hyresgäster.[Hyresgäst-ID]) INNER JOIN Hyresgäster AS Hyresgäster_1 ON Avtal.[Hyresgäst-ID] = Hyresgäster_1.[Hyresgäst-ID]"
            SQL = SQL & " WHERE (((Avtal.[Avtals-ID])=" & avtid & "))"
            ' Huvudperson DESC puts rows with the larger flag value first. The tenant contact rows
            ' are read from whichever row comes first, which gives the same values on every row
            ' since the HG columns repeat.
            SQL = SQL & " ORDER BY Avtal.[Avtals-ID], Medboende.Huvudperson DESC;"

            RS2 = New Recordset
            ' The numbers are ADO enum values: cursor type 2 is adOpenDynamic and lock type 3 is
            ' adLockOptimistic. Every Open in this method uses the same pair.
            RS2.Open(SQL, conn, 2, 3)

            ' The four tenant rows (Namn, Telefon, Mobil, epost) are written once, from the
            ' current row, before the loop walks all rows. SqlText turns a DBNull field into an
            ' empty value.
            If Not RS2.EOF Then
                'infoga fält för hgnamn
                txtrad = txtrad + 1
                ' Row layout used throughout: Rubrik is the heading, Rad the position from txtrad,
                ' Kolumntext1 the label, Kolumntext2 the value. HJ is written as a literal 0 or -1
                ' and differs between rows.
                UtförSQLUttryck("INSERT INTO Mobilinfo_Avtal ([ÖverKund-ID], [Kund-ID], [Hyresobjekt-ID], [Avtals-ID], Rubrik, Rad, Kolumntext1, Kolumntext2, HJ) VALUES (" _
                                & ökundid & ", " & kundid & ", " & hoid & ", " & avtid & ", 'Hyresgäst/Boende', " & txtrad & ", 'Namn:', '" & SqlText(RS2.Fields("HGNamn").Value) & "', " & 0 & ")")

                'infoga fält för hgtelefon
                txtrad = txtrad + 1
                UtförSQLUttryck("INSERT INTO Mobilinfo_Avtal ([ÖverKund-ID], [Kund-ID], [Hyresobjekt-ID], [Avtals-ID], Rubrik, Rad, Kolumntext1, Kolumntext2, HJ) VALUES (" _
                                & ökundid & ", " & kundid & ", " & hoid & ", " & avtid & ", 'Hyresgäst/Boende', " & txtrad & ", 'Telefon:', '" & SqlText(RS2.Fields("HGTelefon_hem").Value) & "', " & 0 & ")")


                'infoga fält för hgmobil
                txtrad = txtrad + 1
                UtförSQLUttryck("INSERT INTO Mobilinfo_Avtal ([ÖverKund-ID], [Kund-ID], [Hyresobjekt-ID], [Avtals-ID], Rubrik, Rad, Kolumntext1, Kolumntext2, HJ) VALUES (" _
                            & ökundid & ", " & kundid & ", " & hoid & ", " & avtid & ", 'Hyresgäst/Boende', " & txtrad & ", 'Mobil:', '" & SqlText(RS2.Fields("HGMobil").Value) & "', " & 0 & ")")

                'infoga fält för epost
                txtrad = txtrad + 1
                UtförSQLUttryck("INSERT INTO Mobilinfo_Avtal ([ÖverKund-ID], [Kund-ID], [Hyresobjekt-ID], [Avtals-ID], Rubrik, Rad, Kolumntext1, Kolumntext2, HJ) VALUES (" _
                            & ökundid & ", " & kundid & ", " & hoid & ", " & avtid & ", 'Hyresgäst/Boende', " & txtrad & ", 'epost:', '" & SqlText(RS2.Fields("HGepost").Value) & "', " & 0 & ")")

                'infoga medboenden
                Do While Not RS2.EOF
                    ' Skips the row whose Medboende person is the contract tenant, so only other
                    ' persons are listed. Example: tenant 10 with Medboende rows for 10 and 11
                    ' gives a single 'Medboende:' row, for person 11.
                    If RS2.Fields("HGId").Value <> RS2.Fields("Hyresgäst-ID").Value Then
                        txtrad = txtrad + 1

                        'lägger in ett fält per medboende 
                        UtförSQLUttryck("INSERT INTO Mobilinfo_Avtal ([ÖverKund-ID], [Kund-ID], [Hyresobjekt-ID], [Avtals-ID], Rubrik, Rad, Kolumntext1, Kolumntext2, HJ) VALUES (" _
                                        & ökundid & ", " & kundid & ", " & hoid & ", " & avtid & ", 'Hyresgäst/Boende', " & txtrad & ", 'Medboende:', '" & SqlText(RS2.Fields("Namn").Value) & "', " & 0 & ")")

                    End If

                    RS2.MoveNext()
                Loop
            End If

            ' Set to Nothing after closing so the Catch does not touch this recordset again; the
            ' same pattern follows every query below.
            RS2.Close()
            RS2 = Nothing

            ' Everything up to the matching End If needs a real contract ID. The object, storage
            ' and brf sections after it run for any avtid.
            If avtid > 0 Then
                ' Reference date for what counts as current, held as a short date string in the
                ' current culture. It is compared as text with the stored date columns, both in
                ' the SQL and in the test just below, so these comparisons follow date order only
                ' when the short date text sorts year first like the stored values.
                Dim idag As String = Now.ToShortDateString
                'visar avtalsinfo
                avt = MyAvtalsCollection.GetObjektFromID(avtid)
                ' Uppsägning and Förlängning are inner joins, so a contract missing either lookup
                ' returns no row and the whole 'Avtalsinformation' block is skipped. The LEFT JOIN
                ' to Förskott leaves FörOrg and FörBel as DBNull when no Förskott row exists.
                SQL = "SELECT Avtal.[Avtals-ID], Avtal.Fromdatum, Avtal.Tomdatum, Avtal.Aviadress, Förlängning.Namn AS Förlnamn, Uppsägning.Namn AS Uppsnamn, Avtal.Uppsagt, Avtal.bgpg, Förskott.Ursprungsbelopp AS FörOrg, Förskott.Belopp AS FörBel"
                SQL = SQL & " FROM ((Avtal INNER JOIN Uppsägning ON Avtal.[UppsägningsTid-ID] = Uppsägning.[Uppsägnings-ID]) INNER JOIN Förlängning ON Avtal.[FörlängningsTid-ID] = Förlängning.[Förlängnings-ID]) LEFT JOIN Förskott ON Avtal.[Avtals-ID] = Förskott.[Avtals-ID]"
                SQL = SQL & " WHERE (((Avtal.[Avtals-ID])=" & avtid & "));"
                ' RS3 is reused for every later query. Each use goes New, Open, read, Close,
                ' Nothing, so at most one RS3 recordset is open at a time and the Catch closes
                ' that one if it is still open.
                RS3 = New Recordset
                RS3.Open(SQL, conn, 2, 3)

                If Not RS3.EOF Then
                    'överför avtalsinfo till mobil
                    If Not RS3.Fields("Aviadress").Value Is DBNull.Value Then
                        extraadress = RS3.Fields("Aviadress").Value
                    End If
                    ' When the contract starts later than today, idag is moved to the contract's
                    ' Fromdatum. The rent and supplement queries then show what applies on the
                    ' start date, and the 'Kommande förändringar' section is skipped because idag
                    ' no longer equals today's date string.
                    If idag < RS3.Fields("Fromdatum").Value Then
                        idag = RS3.Fields("Fromdatum").Value
                    End If

                    txtrad = txtrad + 1
                    UtförSQLUttryck("INSERT INTO Mobilinfo_Avtal ([ÖverKund-ID], [Kund-ID], [Hyresobjekt-ID], [Avtals-ID], Rubrik, Rad, Kolumntext1, Kolumntext2, HJ) VALUES (" _
                                    & ökundid & ", " & kundid & ", " & hoid & ", " & avtid & ", 'Avtalsinformation', " & txtrad & ", 'Fr.o.m.: ', '" & RS3.Fields("Fromdatum").Value & "', " & 0 & ")")

                    txtrad = txtrad + 1
                    UtförSQLUttryck("INSERT INTO Mobilinfo_Avtal ([ÖverKund-ID], [Kund-ID], [Hyresobjekt-ID], [Avtals-ID], Rubrik, Rad, Kolumntext1, Kolumntext2, HJ) VALUES (" _
                                    & ökundid & ", " & kundid & ", " & hoid & ", " & avtid & ", 'Avtalsinformation', " & txtrad & ", 'T.o.m.: ', '" & RS3.Fields("Tomdatum").Value & "', " & 0 & ")")

                    txtrad = txtrad + 1
                    UtförSQLUttryck("INSERT INTO Mobilinfo_Avtal ([ÖverKund-ID], [Kund-ID], [Hyresobjekt-ID], [Avtals-ID], Rubrik, Rad, Kolumntext1, Kolumntext2, HJ) VALUES (" _
                                    & ökundid & ", " & kundid & ", " & hoid & ", " & avtid & ", 'Avtalsinformation', " & txtrad & ", 'Upps.tid: ', '" & SqlText(RS3.Fields("Uppsnamn").Value) & "', " & 0 & ")")

                    txtrad = txtrad + 1
                    UtförSQLUttryck("INSERT INTO Mobilinfo_Avtal ([ÖverKund-ID], [Kund-ID], [Hyresobjekt-ID], [Avtals-ID], Rubrik, Rad, Kolumntext1, Kolumntext2, HJ) VALUES (" _
                                    & ökundid & ", " & kundid & ", " & hoid & ", " & avtid & ", 'Avtalsinformation', " & txtrad & ", 'Förl.tid: ', '" & SqlText(RS3.Fields("Förlnamn").Value) & "', " & 0 & ")")

                    ' Exactly one 'Uppräkning' row is written. Index takes precedence over
                    ' procuppr, and 'Inget' is written when neither is set or when avt is Nothing.
                    If Not avt Is Nothing AndAlso Not avt.index Is Nothing Then
                        'index
                        txtrad = txtrad + 1
                        ' The base year from avt.index is shown in parentheses after the word
                        ' Index.
                        UtförSQLUttryck("INSERT INTO Mobilinfo_Avtal ([ÖverKund-ID], [Kund-ID], [Hyresobjekt-ID], [Avtals-ID], Rubrik, Rad, Kolumntext1, Kolumntext2, HJ) VALUES (" _
                                        & ökundid & ", " & kundid & ", " & hoid & ", " & avtid & ", 'Avtalsinformation', " & txtrad & ", 'Uppräkning: ', 'Index (" & avt.index.basår & ")', " & 0 & ")")
                    ElseIf Not avt Is Nothing AndAlso Not avt.procuppr Is Nothing Then
                        'procentuell
                        txtrad = txtrad + 1
                        ' The percentage from avt.procuppr is shown in parentheses with a % sign.
                        UtförSQLUttryck("INSERT INTO Mobilinfo_Avtal ([ÖverKund-ID], [Kund-ID], [Hyresobjekt-ID], [Avtals-ID], Rubrik, Rad, Kolumntext1, Kolumntext2, HJ) VALUES (" _
                                        & ökundid & ", " & kundid & ", " & hoid & ", " & avtid & ", 'Avtalsinformation', " & txtrad & ", 'Uppräkning: ', 'Procentuell (" & avt.procuppr.procent & "%)', " & 0 & ")")
                    Else
                        'inget
                        txtrad = txtrad + 1
                        UtförSQLUttryck("INSERT INTO Mobilinfo_Avtal ([ÖverKund-ID], [Kund-ID], [Hyresobjekt-ID], [Avtals-ID], Rubrik, Rad, Kolumntext1, Kolumntext2, HJ) VALUES (" _
                                        & ökundid & ", " & kundid & ", " & hoid & ", " & avtid & ", 'Avtalsinformation', " & txtrad & ", 'Uppräkning: ', 'Inget', " & 0 & ")")
                    End If


                    'lägger in uppsagt
                    txtrad = txtrad + 1
                    ' Uppsagt equal to 0 gives 'Nej'; any other value gives 'Ja'.
                    If RS3.Fields("Uppsagt").Value = 0 Then
                        UtförSQLUttryck("INSERT INTO Mobilinfo_Avtal ([ÖverKund-ID], [Kund-ID], [Hyresobjekt-ID], [Avtals-ID], Rubrik, Rad, Kolumntext1, Kolumntext2, HJ) VALUES (" _
                                        & ökundid & ", " & kundid & ", " & hoid & ", " & avtid & ", 'Avtalsinformation', " & txtrad & ", 'Uppsagt:', 'Nej', " & 0 & ")")

                    Else
                        UtförSQLUttryck("INSERT INTO Mobilinfo_Avtal ([ÖverKund-ID], [Kund-ID], [Hyresobjekt-ID], [Avtals-ID], Rubrik, Rad, Kolumntext1, Kolumntext2, HJ) VALUES (" _
                                        & ökundid & ", " & kundid & ", " & hoid & ", " & avtid & ", 'Avtalsinformation', " & txtrad & ", 'Uppsagt:', 'Ja', " & 0 & ")")

                    End If

                    ' A Förskott amount is written only when the LEFT JOIN found a Förskott row.
                    ' Only the first joined row is read, so when a contract has several Förskott
                    ' rows only one amount is shown.
                    If Not RS3.Fields("FörBel").Value Is DBNull.Value Then
                        'lägger in förskottsbelopp
                        txtrad = txtrad + 1
                        UtförSQLUttryck("INSERT INTO Mobilinfo_Avtal ([ÖverKund-ID], [Kund-ID], [Hyresobjekt-ID], [Avtals-ID], Rubrik, Rad, Kolumntext1, Kolumntext2, HJ) VALUES (" _
                                        & ökundid & ", " & kundid & ", " & hoid & ", " & avtid & ", 'Avtalsinformation', " & txtrad & ", 'Förskott: ', '" & RS3.Fields("FörBel").Value & " kr', " & -1 & ")")

                    End If
                End If

                RS3.Close()
                RS3 = Nothing

                'lägger in depositionsinfo, välj från och med 

                SQL = "SELECT * FROM Deposition WHERE [Avtals-ID] = " & avtid & " AND (återbetaldnär = '    -  -' OR återbetaldnär = '____-__-__');"
                ' Picks Deposition rows whose återbetaldnär equals either of the two literal mask
                ' values in the WHERE. Only the first row is read, and a DBNull Belopp writes
                ' nothing.
                RS3 = New Recordset
                RS3.Open(SQL, conn, 2, 3)
                If Not RS3.EOF Then
                    If Not RS3.Fields("Belopp").Value Is DBNull.Value Then
                        'lägger in depositionsbelopp
                        txtrad = txtrad + 1
                        UtförSQLUttryck("INSERT INTO Mobilinfo_Avtal ([ÖverKund-ID], [Kund-ID], [Hyresobjekt-ID], [Avtals-ID], Rubrik, Rad, Kolumntext1, Kolumntext2, HJ) VALUES (" _
                                        & ökundid & ", " & kundid & ", " & hoid & ", " & avtid & ", 'Avtalsinformation', " & txtrad & ", 'Deposition: ', '" & RS3.Fields("Belopp").Value & " kr', " & -1 & ")")
                    End If
                End If
                RS3.Close()
                RS3 = Nothing

                ' Base rent from the contract row only. It feeds the 'Hyra/m²' and 'Hyra/mån ex
                ' tillägg' rows and never includes supplements or VAT.
                Dim rattighyra As Double = 0
                Dim rattigebetalare As String = ""
                ' VAT total collected from the contract row's Moms amount and from each current
                ' Tillägg with a positive Momssats.
                Dim totmoms As Double = 0
                Dim totsumma As Double = 0
                Dim summa As Double = 0
                ' Running total of base rent, the index or percentage supplement, every current
                ' Tillägg amount and totmoms. It feeds the 'Summa' and 'Tot Hyra/mån' rows.
                Dim hyransumma As Double = 0

                'lägger in gällande avtalsrader
                SQL = "SELECT Avtalsrader.[Avtals-ID], Avtalsrader.Belopp, Avtalsrader.Fromdatum, Avtalsrader.Tomdatum, Avtalsrader.Textpåavi, Avtalsrader.Moms, Kategorier.KategoriNamn, Avtal.Avisätt"
                SQL = SQL & " FROM ((Avtalsrader INNER JOIN Avtal ON Avtalsrader.[Avtals-ID] = Avtal.[Avtals-ID]) INNER JOIN Hyresobjekt ON Avtal.[Hyresobjekt-ID] = Hyresobjekt.[HyresObjekt-ID]) INNER JOIN Kategorier ON Hyresobjekt.[Kategori-ID] = Kategorier.[Kategori-ID]"
                ' Current contract rows are those that started on or before idag and end on or
                ' after idag, or whose Tomdatum equals the '____-__-__' value, which the query
                ' accepts as no end date.
                SQL = SQL & " WHERE (((Avtalsrader.[Avtals-ID])=" & avtid & ") AND ((Avtalsrader.Fromdatum)<='" & idag & "') AND ((Avtalsrader.Tomdatum)>='" & idag & "' Or (Avtalsrader.Tomdatum)='____-__-__'));"

                RS3 = New Recordset
                RS3.Open(SQL, conn, 2, 3)
                ' Only one row is read, and the query has no ORDER BY. With several current
                ' Avtalsrader rows, the others are neither shown nor added to the totals.
                If Not RS3.EOF Then

                    rattigebetalare = RS3.Fields("Avisätt").Value

                    ' Fix(x + 0.5) rounds to whole kronor, half up for non-negative amounts:
                    ' 8333.5 becomes 8334 and 8333.4 becomes 8333. Every amount below is rounded
                    ' the same way.
                    summa = Fix(RS3.Fields("Belopp").Value + 0.5)
                    rattighyra = summa
                    hyransumma += summa

                    'lägger in radens text
                    txtrad = txtrad + 1
                    ' The label is Textpåavi when it is present and not empty; otherwise the
                    ' category name of the object is used. The same label rule is repeated for
                    ' Tillägg and upcoming rows, with the Tilläggskoder name as the fallback
                    ' there.
                    If Not RS3.Fields("Textpåavi").Value Is DBNull.Value Then
                        If RS3.Fields("Textpåavi").Value <> "" Then
                            UtförSQLUttryck("INSERT INTO Mobilinfo_Avtal ([ÖverKund-ID], [Kund-ID], [Hyresobjekt-ID], [Avtals-ID], Rubrik, Rad, Kolumntext1, Kolumntext2, HJ) VALUES (" _
                                        & ökundid & ", " & kundid & ", " & hoid & ", " & avtid & ", 'Hyra enligt avtal', " & txtrad & ", '" & SqlText(RS3.Fields("Textpåavi").Value) & "', '" & Format(summa, "##,##0") & " kr', " & -1 & ")")

                        Else
                            UtförSQLUttryck("INSERT INTO Mobilinfo_Avtal ([ÖverKund-ID], [Kund-ID], [Hyresobjekt-ID], [Avtals-ID], Rubrik, Rad, Kolumntext1, Kolumntext2, HJ) VALUES (" _
                                         & ökundid & ", " & kundid & ", " & hoid & ", " & avtid & ", 'Hyra enligt avtal', " & txtrad & ", '" & SqlText(RS3.Fields("KategoriNamn").Value) & "', '" & Format(summa, "##,##0") & " kr', " & -1 & ")")

                        End If
                    Else
                        UtförSQLUttryck("INSERT INTO Mobilinfo_Avtal ([ÖverKund-ID], [Kund-ID], [Hyresobjekt-ID], [Avtals-ID], Rubrik, Rad, Kolumntext1, Kolumntext2, HJ) VALUES (" _
                                        & ökundid & ", " & kundid & ", " & hoid & ", " & avtid & ", 'Hyra enligt avtal', " & txtrad & ", '" & SqlText(RS3.Fields("KategoriNamn").Value) & "', '" & Format(summa, "##,##0") & " kr', " & -1 & ")")
                    End If

                    ' Supplements computed from avt are added to hyransumma but not to rattighyra,
                    ' so the per-square-metre and 'ex tillägg' figures leave them out.
                    If Not avt Is Nothing Then
                        'lägger in index uppräkning
                        If Not avt.index Is Nothing Then
                            ' A new instance is given conn and progsetting, and LäsKPI is called
                            ' before Räknauttillägg. The returned amount goes into hyransumma and
                            ' is written as 'Index tillägg'.
                            Dim ix As New cyvovel.Class1
                            ix.conn = conn
                            ix.progsettings = progsetting
                            ix.LäsKPI()
                            summa = ix.Räknauttillägg(avt.index, avt.index.tillår)
                            hyransumma = hyransumma + summa

                            txtrad = txtrad + 1
                            UtförSQLUttryck("INSERT INTO Mobilinfo_Avtal ([ÖverKund-ID], [Kund-ID], [Hyresobjekt-ID], [Avtals-ID], Rubrik, Rad, Kolumntext1, Kolumntext2, HJ) VALUES (" _
                                            & ökundid & ", " & kundid & ", " & hoid & ", " & avtid & ", 'Hyra enligt avtal', " & txtrad & ", 'Index tillägg', '" & Format(summa, "##,##0") & " kr', " & -1 & ")")


                        ElseIf Not avt.procuppr Is Nothing Then
                            'lägger in procentuell uppräkning
                            Dim ix As New cyvovel.Class1
                            ix.conn = conn
                            ix.progsettings = progsetting

                            ' The percentage supplement is requested for today's date, not idag,
                            ' even when idag has been moved forward to the contract start.
                            Dim procenttillägg As Double = ix.Räknautprocenttillägg(avt, Now.ToShortDateString)

                            hyransumma = hyransumma + procenttillägg

                            txtrad = txtrad + 1
                            UtförSQLUttryck("INSERT INTO Mobilinfo_Avtal ([ÖverKund-ID], [Kund-ID], [Hyresobjekt-ID], [Avtals-ID], Rubrik, Rad, Kolumntext1, Kolumntext2, HJ) VALUES (" _
                                            & ökundid & ", " & kundid & ", " & hoid & ", " & avtid & ", 'Hyra enligt avtal', " & txtrad & ", 'Procentuellt tillägg', '" & Format(procenttillägg, "##,##0") & " kr', " & -1 & ")")


                        End If

                    End If

                    ' The contract row's Moms is added as an amount, not applied as a rate, and it
                    ' is only read when a current contract row exists.
                    If Not RS3.Fields("moms").Value Is DBNull.Value Then
                        totmoms = totmoms + RS3.Fields("Moms").Value
                    End If

                End If


                RS3.Close()
                RS3 = Nothing

                'lägger in gällande tillägg
                SQL = "SELECT Tillägg.[Avtals-ID], Tilläggskoder.Namn, Tillägg.Belopp, Tillägg.Momssats, Tillägg.Fromdatum, Tillägg.Tomdatum, Tillägg.Ordningstal, Tillägg.Textpåavi, Tillägg.Engångsbelopp"
                SQL = SQL & " FROM Tillägg INNER JOIN Tilläggskoder ON Tillägg.[Kod-ID] = Tilläggskoder.[Kod-ID]"
                ' Same current-date rule as the contract rows. ORDER BY Ordningstal fixes the
                ' order in which the supplements appear.
                SQL = SQL & " WHERE (((Tillägg.[Avtals-ID])=" & avtid & ") AND ((Tillägg.Fromdatum)<='" & idag & "') AND ((Tillägg.Tomdatum)>='" & idag & "' Or (Tillägg.Tomdatum)='____-__-__'))"
                SQL = SQL & " ORDER BY Tillägg.Ordningstal;"

                RS3 = New Recordset
                RS3.Open(SQL, conn, 2, 3)

                Do While Not RS3.EOF

                    ' Each supplement is rounded on its own before it is added, so hyransumma is a
                    ' sum of rounded amounts.
                    summa = Fix(RS3.Fields("Belopp").Value + 0.5)
                    hyransumma += summa

                    txtrad = txtrad + 1
                    'lägger in radens text

                    If Not RS3.Fields("Textpåavi").Value Is DBNull.Value Then
                        If RS3.Fields("Textpåavi").Value <> "" Then
                            UtförSQLUttryck("INSERT INTO Mobilinfo_Avtal ([ÖverKund-ID], [Kund-ID], [Hyresobjekt-ID], [Avtals-ID], Rubrik, Rad, Kolumntext1, Kolumntext2, HJ) VALUES (" _
                                    & ökundid & ", " & kundid & ", " & hoid & ", " & avtid & ", 'Hyra enligt avtal', " & txtrad & ", '" & SqlText(RS3.Fields("Textpåavi").Value) & "', '" & Format(summa, "##,##0") & " kr/år', " & -1 & ")")
                        Else
                            UtförSQLUttryck("INSERT INTO Mobilinfo_Avtal ([ÖverKund-ID], [Kund-ID], [Hyresobjekt-ID], [Avtals-ID], Rubrik, Rad, Kolumntext1, Kolumntext2, HJ) VALUES (" _
                                         & ökundid & ", " & kundid & ", " & hoid & ", " & avtid & ", 'Hyra enligt avtal', " & txtrad & ", '" & SqlText(RS3.Fields("Namn").Value) & "', '" & Format(summa, "##,##0") & " kr/år', " & -1 & ")")

                        End If
                    Else
                        UtförSQLUttryck("INSERT INTO Mobilinfo_Avtal ([ÖverKund-ID], [Kund-ID], [Hyresobjekt-ID], [Avtals-ID], Rubrik, Rad, Kolumntext1, Kolumntext2, HJ) VALUES (" _
                                        & ökundid & ", " & kundid & ", " & hoid & ", " & avtid & ", 'Hyra enligt avtal', " & txtrad & ", '" & SqlText(RS3.Fields("Namn").Value) & "', '" & Format(summa, "##,##0") & " kr/år', " & -1 & ")")
                    End If

                    ' VAT is computed from the unrounded Belopp. Example: Belopp 1200 with
                    ' Momssats 25 adds 1200 × 25 / 100 = 300 to totmoms. A DBNull or zero rate
                    ' adds nothing.
                    If Not RS3.Fields("Momssats").Value Is DBNull.Value Then
                        If RS3.Fields("Momssats").Value > 0 Then
                            'läggs till för vilka söndmoms ska beräknas 
                            totmoms = totmoms + (RS3.Fields("Belopp").Value * (RS3.Fields("Momssats").Value / 100))
                        End If
                    End If

                    RS3.MoveNext()
                Loop

                RS3.Close()
                RS3 = Nothing

                'lägg in summa moms
                If totmoms > 0 Then
                    ' The 'Moms:' row and its addition to hyransumma happen only when totmoms is
                    ' positive. hyransumma receives the unrounded VAT, while the row shows it
                    ' formatted to whole kronor.
                    txtrad = txtrad + 1
                    hyransumma = hyransumma + totmoms

                    UtförSQLUttryck("INSERT INTO Mobilinfo_Avtal ([ÖverKund-ID], [Kund-ID], [Hyresobjekt-ID], [Avtals-ID], Rubrik, Rad, Kolumntext1, Kolumntext2, HJ) VALUES (" _
                                    & ökundid & ", " & kundid & ", " & hoid & ", " & avtid & ", 'Hyra enligt avtal', " & txtrad & ", 'Moms:', '" & Format(totmoms, "##,##0") & " kr/år', " & -1 & ")")

                End If

                'lägg in summa rad
                txtrad = txtrad + 1
                ' Worked example: base 96000 plus one Tillägg of 1200 at 25 % gives 96000 + 1200 +
                ' 300 = 97500. The "##,##0" format groups thousands according to the current
                ' culture.
                UtförSQLUttryck("INSERT INTO Mobilinfo_Avtal ([ÖverKund-ID], [Kund-ID], [Hyresobjekt-ID], [Avtals-ID], Rubrik, Rad, Kolumntext1, Kolumntext2, HJ) VALUES (" _
                                & ökundid & ", " & kundid & ", " & hoid & ", " & avtid & ", 'Hyra enligt avtal', " & txtrad & ", 'Summa:', '" & Format(hyransumma, "##,##0") & " kr/år', " & -1 & ")")

                'lägger in blankrad
                txtrad = txtrad + 1
                ' Writes a row with an empty label and value between the totals and the per-unit
                ' figures.
                UtförSQLUttryck("INSERT INTO Mobilinfo_Avtal ([ÖverKund-ID], [Kund-ID], [Hyresobjekt-ID], [Avtals-ID], Rubrik, Rad, Kolumntext1, Kolumntext2, HJ) VALUES (" _
                                & ökundid & ", " & kundid & ", " & hoid & ", " & avtid & ", 'Hyra enligt avtal', " & txtrad & ", '', '', " & 0 & ")")

                ' rattighyra divided by the object's area. Example: 96000 / 80 m² = 1200, giving
                ' '1 200 kr/m²' with the culture's grouping. The row is left out when the area is
                ' 0.
                If hyra > 0 Then
                    txtrad = txtrad + 1
                    UtförSQLUttryck("INSERT INTO Mobilinfo_Avtal ([ÖverKund-ID], [Kund-ID], [Hyresobjekt-ID], [Avtals-ID], Rubrik, Rad, Kolumntext1, Kolumntext2, HJ) VALUES (" _
                                    & ökundid & ", " & kundid & ", " & hoid & ", " & avtid & ", 'Hyra enligt avtal', " & txtrad & ", 'Hyra/m²:', '" & Format(Fix(rattighyra / hyra + 0.5), "##,##0") & " kr/m²', " & -1 & ")")
                End If

                txtrad = txtrad + 1
                ' Base rent only, divided by 12: 96000 / 12 = 8000, with no supplements or VAT
                ' included.
                UtförSQLUttryck("INSERT INTO Mobilinfo_Avtal ([ÖverKund-ID], [Kund-ID], [Hyresobjekt-ID], [Avtals-ID], Rubrik, Rad, Kolumntext1, Kolumntext2, HJ) VALUES (" _
                                    & ökundid & ", " & kundid & ", " & hoid & ", " & avtid & ", 'Hyra enligt avtal', " & txtrad & ", 'Hyra/mån ex tillägg:', '" & Format(Fix(rattighyra / 12 + 0.5), "##,##0") & " kr', " & -1 & ")")

                txtrad = txtrad + 1
                ' Full total divided by 12: 97500 / 12 = 8125.
                UtförSQLUttryck("INSERT INTO Mobilinfo_Avtal ([ÖverKund-ID], [Kund-ID], [Hyresobjekt-ID], [Avtals-ID], Rubrik, Rad, Kolumntext1, Kolumntext2, HJ) VALUES (" _
                                 & ökundid & ", " & kundid & ", " & hoid & ", " & avtid & ", 'Hyra enligt avtal', " & txtrad & ", 'Tot Hyra/mån:', '" & Format(Fix(hyransumma / 12 + 0.5), "##,##0") & " kr', " & -1 & ")")

                'lägger in kommande beslutade förändringar
                If idag = Now.ToShortDateString Then
                    'förändringar som ännu inte utförts
                    SQL = "SELECT Avtalsrader.[Avtals-ID], Avtalsrader.Belopp, Avtalsrader.Fromdatum, Avtalsrader.Tomdatum, Avtalsrader.Textpåavi, Avtalsrader.Moms, Kategorier.KategoriNamn, Avtal.Avisätt"
                    ' This block runs only while idag still equals today, meaning the contract has
                    ' already started. Upcoming contract rows are those with Fromdatum after
                    ' today; a single row is read, since the query has no ORDER BY. It is shown
                    ' with its start date in parentheses and is not added to any total.
                    SQL = SQL & " FROM ((Avtalsrader INNER JOIN Avtal ON Avtalsrader.[Avtals-ID] = Avtal.[Avtals-ID]) INNER JOIN Hyresobjekt ON Avtal.[Hyresobjekt-ID] = Hyresobjekt.[HyresObjekt-ID]) INNER JOIN Kategorier ON Hyresobjekt.[Kategori-ID] = Kategorier.[Kategori-ID]"
                    SQL = SQL & " WHERE (((Avtalsrader.[Avtals-ID])=" & avtid & ") AND ((Avtalsrader.Fromdatum)>'" & Now.ToShortDateString & "'));"

                    RS3 = New Recordset
                    RS3.Open(SQL, conn, 2, 3)
                    If Not RS3.EOF Then

                        rattigebetalare = RS3.Fields("Avisätt").Value

                        summa = Fix(RS3.Fields("Belopp").Value + 0.5)

                        'lägger in radens text
                        txtrad = txtrad + 1
                        If Not RS3.Fields("Textpåavi").Value Is DBNull.Value Then
                            If RS3.Fields("Textpåavi").Value <> "" Then
                                UtförSQLUttryck("INSERT INTO Mobilinfo_Avtal ([ÖverKund-ID], [Kund-ID], [Hyresobjekt-ID], [Avtals-ID], Rubrik, Rad, Kolumntext1, Kolumntext2, HJ) VALUES (" _
                                            & ökundid & ", " & kundid & ", " & hoid & ", " & avtid & ", 'Kommande förändringar', " & txtrad & ", '" & SqlText(RS3.Fields("Textpåavi").Value) & "', '" & Format(summa, "##,##0") & " kr (" & RS3.Fields("Fromdatum").Value & ")', " & -1 & ")")

                            Else
                                UtförSQLUttryck("INSERT INTO Mobilinfo_Avtal ([ÖverKund-ID], [Kund-ID], [Hyresobjekt-ID], [Avtals-ID], Rubrik, Rad, Kolumntext1, Kolumntext2, HJ) VALUES (" _
                                         & ökundid & ", " & kundid & ", " & hoid & ", " & avtid & ", 'Kommande förändringar', " & txtrad & ", '" & SqlText(RS3.Fields("KategoriNamn").Value) & "', '" & Format(summa, "##,##0") & " kr (" & RS3.Fields("Fromdatum").Value & ")', " & -1 & ")")

                            End If
                        Else
                            UtförSQLUttryck("INSERT INTO Mobilinfo_Avtal ([ÖverKund-ID], [Kund-ID], [Hyresobjekt-ID], [Avtals-ID], Rubrik, Rad, Kolumntext1, Kolumntext2, HJ) VALUES (" _
                                            & ökundid & ", " & kundid & ", " & hoid & ", " & avtid & ", 'Kommande förändringar', " & txtrad & ", '" & SqlText(RS3.Fields("KategoriNamn").Value) & "', '" & Format(summa, "##,##0") & " kr (" & RS3.Fields("Fromdatum").Value & ")', " & -1 & ")")
                        End If


                    End If

                    RS3.Close()
                    RS3 = Nothing

                    'tilläggsändringar
                    SQL = "SELECT Tillägg.[Avtals-ID], Tilläggskoder.Namn, Tillägg.Belopp, Tillägg.Momssats, Tillägg.Fromdatum, Tillägg.Tomdatum, Tillägg.Ordningstal, Tillägg.Textpåavi, Tillägg.Engångsbelopp"
                    SQL = SQL & " FROM Tillägg INNER JOIN Tilläggskoder ON Tillägg.[Kod-ID] = Tilläggskoder.[Kod-ID]"
                    ' Tillägg starting after idag, which equals today inside this block. All of
                    ' them are listed in Ordningstal order with their start dates, and none of
                    ' their amounts reach hyransumma.
                    SQL = SQL & " WHERE (((Tillägg.[Avtals-ID])=" & avtid & ") AND ((Tillägg.Fromdatum)>'" & idag & "'))"
                    SQL = SQL & " ORDER BY Tillägg.Ordningstal;"

                    RS3 = New Recordset
                    RS3.Open(SQL, conn, 2, 3)

                    Do While Not RS3.EOF

                        summa = Fix(RS3.Fields("Belopp").Value + 0.5)

                        txtrad = txtrad + 1
                        'lägger in radens text

                        If Not RS3.Fields("Textpåavi").Value Is DBNull.Value Then
                            If RS3.Fields("Textpåavi").Value <> "" Then
                                UtförSQLUttryck("INSERT INTO Mobilinfo_Avtal ([ÖverKund-ID], [Kund-ID], [Hyresobjekt-ID], [Avtals-ID], Rubrik, Rad, Kolumntext1, Kolumntext2, HJ) VALUES (" _
                                        & ökundid & ", " & kundid & ", " & hoid & ", " & avtid & ", 'Kommande förändringar', " & txtrad & ", '" & SqlText(RS3.Fields("Textpåavi").Value) & "', '" & Format(summa, "##,##0") & " kr (" & RS3.Fields("Fromdatum").Value & ")', " & -1 & ")")
                            Else
                                UtförSQLUttryck("INSERT INTO Mobilinfo_Avtal ([ÖverKund-ID], [Kund-ID], [Hyresobjekt-ID], [Avtals-ID], Rubrik, Rad, Kolumntext1, Kolumntext2, HJ) VALUES (" _
                                             & ökundid & ", " & kundid & ", " & hoid & ", " & avtid & ", 'Kommande förändringar', " & txtrad & ", '" & SqlText(RS3.Fields("Namn").Value) & "', '" & Format(summa, "##,##0") & " kr (" & RS3.Fields("Fromdatum").Value & ")', " & -1 & ")")

                            End If
                        Else
                            UtförSQLUttryck("INSERT INTO Mobilinfo_Avtal ([ÖverKund-ID], [Kund-ID], [Hyresobjekt-ID], [Avtals-ID], Rubrik, Rad, Kolumntext1, Kolumntext2, HJ) VALUES (" _
                                            & ökundid & ", " & kundid & ", " & hoid & ", " & avtid & ", 'Kommande förändringar', " & txtrad & ", '" & SqlText(RS3.Fields("Namn").Value) & "', '" & Format(summa, "##,##0") & " kr (" & RS3.Fields("Fromdatum").Value & ")', " & -1 & ")")
                        End If

                        RS3.MoveNext()
                    Loop

                    RS3.Close()
                    RS3 = Nothing

                End If


            End If

            'lägger in hyresobjektets info
            SQL = "SELECT Hyresobjekt.[HyresObjekt-ID], Hyresobjekt.Namn, Hyresobjekt.Lghnr, Hyresobjekt.Våning, Hyresobjekt.Hyra, Hyresobjekt.Storlek, Kategorier.KategoriNamn, HyresobjektTyper.TypNamn, FastighetsAdresser.Gata, FastighetsAdresser.Postnr, FastighetsAdresser.Ort, FastighetsAdresser.Kommun, Hyresobjekt.balkong, Hyresobjekt.altan, FastighetsAdresser.hiss, Hyresobjekt.extra, Hyresobjekt.insats"
            ' Kategorier, HyresobjektTyper and FastighetsAdresser are inner joins, so an object
            ' missing any of those lookups writes no 'Hyresobjekt' rows. The loop writes one block
            ' per returned row.
            SQL = SQL & " FROM ((Hyresobjekt INNER JOIN Kategorier ON Hyresobjekt.[Kategori-ID] = Kategorier.[Kategori-ID]) INNER JOIN HyresobjektTyper ON Hyresobjekt.[HyresobjektTyp-ID] = HyresobjektTyper.[HyresobjektTyp-ID]) INNER JOIN FastighetsAdresser ON Hyresobjekt.[Adress-ID] = FastighetsAdresser.[Adress-ID]"
            SQL = SQL & " WHERE (((Hyresobjekt.[HyresObjekt-ID])=" & hoid & "));"

            RS3 = New Recordset
            RS3.Open(SQL, conn, 2, 3)

            Do While Not RS3.EOF

                txtrad = txtrad + 1
                'lägger in radens text
                UtförSQLUttryck("INSERT INTO Mobilinfo_Avtal ([ÖverKund-ID], [Kund-ID], [Hyresobjekt-ID], [Avtals-ID], Rubrik, Rad, Kolumntext1, Kolumntext2, HJ) VALUES (" _
                                & ökundid & ", " & kundid & ", " & hoid & ", " & avtid & ", 'Hyresobjekt', " & txtrad & ", 'Nr:', '" & SqlText(RS3.Fields("Namn").Value) & "', " & 0 & ")")

                txtrad = txtrad + 1
                'lägger in radens text
                UtförSQLUttryck("INSERT INTO Mobilinfo_Avtal ([ÖverKund-ID], [Kund-ID], [Hyresobjekt-ID], [Avtals-ID], Rubrik, Rad, Kolumntext1, Kolumntext2, HJ) VALUES (" _
                                & ökundid & ", " & kundid & ", " & hoid & ", " & avtid & ", 'Hyresobjekt', " & txtrad & ", 'Lghnr:', '" & SqlText(RS3.Fields("Lghnr").Value) & "', " & 0 & ")")

                txtrad = txtrad + 1
                'lägger in radens text
                UtförSQLUttryck("INSERT INTO Mobilinfo_Avtal ([ÖverKund-ID], [Kund-ID], [Hyresobjekt-ID], [Avtals-ID], Rubrik, Rad, Kolumntext1, Kolumntext2, HJ) VALUES (" _
                                & ökundid & ", " & kundid & ", " & hoid & ", " & avtid & ", 'Hyresobjekt', " & txtrad & ", '" & SqlText(RS3.Fields("KategoriNamn").Value) & "', '" & SqlText(RS3.Fields("TypNamn").Value) & "', " & 0 & ")")

                ' Storlek is written as read, with ' m²' appended.
                txtrad = txtrad + 1
                'lägger in radens text
                UtförSQLUttryck("INSERT INTO Mobilinfo_Avtal ([ÖverKund-ID], [Kund-ID], [Hyresobjekt-ID], [Avtals-ID], Rubrik, Rad, Kolumntext1, Kolumntext2, HJ) VALUES (" _
                                & ökundid & ", " & kundid & ", " & hoid & ", " & avtid & ", 'Hyresobjekt', " & txtrad & ", 'Storlek:', '" & RS3.Fields("Storlek").Value & " m²', " & -1 & ")")

                ' With no contract, the object's listed Hyra is shown instead of contract rent:
                ' yearly as stored, monthly as Fix(Hyra / 12 + 0.5) and per m² as Fix(Hyra /
                ' Storlek + 0.5). Example: Hyra 60000 and Storlek 50 give 5000 per month and 1200
                ' per m².
                If avtid <= 0 Then
                    'visar hyresobjektets info
                    txtrad = txtrad + 1
                    'lägger in radens text
                    UtförSQLUttryck("INSERT INTO Mobilinfo_Avtal ([ÖverKund-ID], [Kund-ID], [Hyresobjekt-ID], [Avtals-ID], Rubrik, Rad, Kolumntext1, Kolumntext2, HJ) VALUES (" _
                                    & ökundid & ", " & kundid & ", " & hoid & ", " & avtid & ", 'Hyresobjekt', " & txtrad & ", 'Hyra/år:', '" & RS3.Fields("Hyra").Value & " kr', " & 0 & ")")

                    txtrad = txtrad + 1
                    'lägger in radens text
                    UtförSQLUttryck("INSERT INTO Mobilinfo_Avtal ([ÖverKund-ID], [Kund-ID], [Hyresobjekt-ID], [Avtals-ID], Rubrik, Rad, Kolumntext1, Kolumntext2, HJ) VALUES (" _
                                    & ökundid & ", " & kundid & ", " & hoid & ", " & avtid & ", 'Hyresobjekt', " & txtrad & ", 'Hyra/månad', '" & Fix((RS3.Fields("Hyra").Value / 12) + 0.5) & " kr', " & 0 & ")")

                    txtrad = txtrad + 1
                    'lägger in radens text
                    UtförSQLUttryck("INSERT INTO Mobilinfo_Avtal ([ÖverKund-ID], [Kund-ID], [Hyresobjekt-ID], [Avtals-ID], Rubrik, Rad, Kolumntext1, Kolumntext2, HJ) VALUES (" _
                                    & ökundid & ", " & kundid & ", " & hoid & ", " & avtid & ", 'Hyresobjekt', " & txtrad & ", 'Hyra/m²', '" & Fix((RS3.Fields("Hyra").Value / RS3.Fields("Storlek").Value) + 0.5) & " kr', " & 0 & ")")

                End If

                ' Runs only when the program setting brf and the object category's brf flag are
                ' both set. hobjekt is checked for Nothing before its Kategori is read.
                If progsetting.brf AndAlso Not hobjekt Is Nothing AndAlso hobjekt.Kategori.brf Then
                    'lägger in insats från hyresobjekt
                    txtrad = txtrad + 1
                    UtförSQLUttryck("INSERT INTO Mobilinfo_Avtal ([ÖverKund-ID], [Kund-ID], [Hyresobjekt-ID], [Avtals-ID], Rubrik, Rad, Kolumntext1, Kolumntext2, HJ) VALUES (" _
                                    & ökundid & ", " & kundid & ", " & hoid & ", " & avtid & ", 'Hyresobjekt', " & txtrad & ", 'Insats', '" & RS3.Fields("insats").Value & " kr', " & 0 & ")")

                    'lägger in andelstal hyresobjekt
                    SQL = "SELECT Andelstal.[Hyresobjekt-ID], Andelstal.Värde, Andelstal.Fromdatum, Andelstal.Tomdatum"
                    ' Looks first for the Andelstal value in force today, using the same
                    ' open-ended '____-__-__' rule as elsewhere.
                    SQL = SQL & " FROM Andelstal WHERE (((Andelstal.[Hyresobjekt-ID])=" & hoid & ") AND ((Andelstal.Fromdatum)<='" & Now.ToShortDateString & "') AND ((Andelstal.Tomdatum)>='" & Now.ToShortDateString & "' Or (Andelstal.Tomdatum)='____-__-__'));"
                    RS2 = New Recordset
                    RS2.Open(SQL, conn, 2, 3)
                    If Not RS2.EOF Then
                        txtrad = txtrad + 1
                        UtförSQLUttryck("INSERT INTO Mobilinfo_Avtal ([ÖverKund-ID], [Kund-ID], [Hyresobjekt-ID], [Avtals-ID], Rubrik, Rad, Kolumntext1, Kolumntext2, HJ) VALUES (" _
                                        & ökundid & ", " & kundid & ", " & hoid & ", " & avtid & ", 'Hyresobjekt', " & txtrad & ", 'Andelstal', '" & RS2.Fields("Värde").Value & "', " & -1 & ")")

                    Else
                        ' Fallback when no value covers today: an Andelstal row with the
                        ' open-ended Tomdatum is shown instead. RS2 is closed and reopened here,
                        ' so on both paths exactly one open RS2 is left for the close after the
                        ' If.
                        RS2.Close()
                        RS2 = Nothing
                        SQL = "SELECT Andelstal.[Hyresobjekt-ID], Andelstal.Värde, Andelstal.Fromdatum, Andelstal.Tomdatum"
                        SQL = SQL & " FROM Andelstal WHERE (((Andelstal.[Hyresobjekt-ID])=" & hoid & ") AND ((Andelstal.Tomdatum)='____-__-__'));"
                        RS2 = New Recordset
                        RS2.Open(SQL, conn, 2, 3)

                        If Not RS2.EOF Then
                            txtrad = txtrad + 1
                            UtförSQLUttryck("INSERT INTO Mobilinfo_Avtal ([ÖverKund-ID], [Kund-ID], [Hyresobjekt-ID], [Avtals-ID], Rubrik, Rad, Kolumntext1, Kolumntext2, HJ) VALUES (" _
                                            & ökundid & ", " & kundid & ", " & hoid & ", " & avtid & ", 'Hyresobjekt', " & txtrad & ", 'Andelstal', '" & RS2.Fields("Värde").Value & "', " & -1 & ")")

                        End If
                    End If
                    RS2.Close()
                    RS2 = Nothing
                End If

                txtrad = txtrad + 1
                'lägger in radens text
                UtförSQLUttryck("INSERT INTO Mobilinfo_Avtal ([ÖverKund-ID], [Kund-ID], [Hyresobjekt-ID], [Avtals-ID], Rubrik, Rad, Kolumntext1, Kolumntext2, HJ) VALUES (" _
                                & ökundid & ", " & kundid & ", " & hoid & ", " & avtid & ", 'Hyresobjekt', " & txtrad & ", 'Adress', '" & SqlText(RS3.Fields("Gata").Value) & "', " & 0 & ")")

                txtrad = txtrad + 1
                'lägger in radens text
                UtförSQLUttryck("INSERT INTO Mobilinfo_Avtal ([ÖverKund-ID], [Kund-ID], [Hyresobjekt-ID], [Avtals-ID], Rubrik, Rad, Kolumntext1, Kolumntext2, HJ) VALUES (" _
                                & ökundid & ", " & kundid & ", " & hoid & ", " & avtid & ", 'Hyresobjekt', " & txtrad & ", 'Postadress', '" & SqlText(RS3.Fields("Postnr").Value) & " " & SqlText(RS3.Fields("Ort").Value) & "', " & 0 & ")")

                txtrad = txtrad + 1
                'lägger in radens text
                UtförSQLUttryck("INSERT INTO Mobilinfo_Avtal ([ÖverKund-ID], [Kund-ID], [Hyresobjekt-ID], [Avtals-ID], Rubrik, Rad, Kolumntext1, Kolumntext2, HJ) VALUES (" _
                                & ökundid & ", " & kundid & ", " & hoid & ", " & avtid & ", 'Hyresobjekt', " & txtrad & ", 'Kommun:', '" & SqlText(RS3.Fields("Kommun").Value) & "', " & 0 & ")")

                txtrad = txtrad + 1
                'lägger in radens text
                UtförSQLUttryck("INSERT INTO Mobilinfo_Avtal ([ÖverKund-ID], [Kund-ID], [Hyresobjekt-ID], [Avtals-ID], Rubrik, Rad, Kolumntext1, Kolumntext2, HJ) VALUES (" _
                                & ökundid & ", " & kundid & ", " & hoid & ", " & avtid & ", 'Hyresobjekt', " & txtrad & ", 'Extra:', '" & SqlText(RS3.Fields("extra").Value) & "', " & 0 & ")")

                txtrad = txtrad + 1
                'lägger in radens text
                UtförSQLUttryck("INSERT INTO Mobilinfo_Avtal ([ÖverKund-ID], [Kund-ID], [Hyresobjekt-ID], [Avtals-ID], Rubrik, Rad, Kolumntext1, Kolumntext2, HJ) VALUES (" _
                                & ökundid & ", " & kundid & ", " & hoid & ", " & avtid & ", 'Hyresobjekt', " & txtrad & ", 'Våning:', '" & SqlText(RS3.Fields("Våning").Value) & "', " & 0 & ")")

                'lägger in balkong och altan
                If RS3.Fields("hiss").Value = -1 Then
                    ' hiss, balkong and altan are written as 'Ja' only when the field equals -1;
                    ' any other value, including 0, writes 'Nej'. One row is written for each of
                    ' the three in every case.
                    txtrad = txtrad + 1
                    'lägger in radens text
                    UtförSQLUttryck("INSERT INTO Mobilinfo_Avtal ([ÖverKund-ID], [Kund-ID], [Hyresobjekt-ID], [Avtals-ID], Rubrik, Rad, Kolumntext1, Kolumntext2, HJ) VALUES (" _
                                    & ökundid & ", " & kundid & ", " & hoid & ", " & avtid & ", 'Hyresobjekt', " & txtrad & ", 'Hiss:', 'Ja', " & 0 & ")")
                Else
                    txtrad = txtrad + 1
                    'lägger in radens text
                    UtförSQLUttryck("INSERT INTO Mobilinfo_Avtal ([ÖverKund-ID], [Kund-ID], [Hyresobjekt-ID], [Avtals-ID], Rubrik, Rad, Kolumntext1, Kolumntext2, HJ) VALUES (" _
                                    & ökundid & ", " & kundid & ", " & hoid & ", " & avtid & ", 'Hyresobjekt', " & txtrad & ", 'Hiss:', 'Nej', " & 0 & ")")
                End If

                If RS3.Fields("balkong").Value = -1 Then
                    txtrad = txtrad + 1
                    'lägger in radens text
                    UtförSQLUttryck("INSERT INTO Mobilinfo_Avtal ([ÖverKund-ID], [Kund-ID], [Hyresobjekt-ID], [Avtals-ID], Rubrik, Rad, Kolumntext1, Kolumntext2, HJ) VALUES (" _
                                    & ökundid & ", " & kundid & ", " & hoid & ", " & avtid & ", 'Hyresobjekt', " & txtrad & ", 'Balkong:', 'Ja', " & 0 & ")")
                Else
                    txtrad = txtrad + 1
                    'lägger in radens text
                    UtförSQLUttryck("INSERT INTO Mobilinfo_Avtal ([ÖverKund-ID], [Kund-ID], [Hyresobjekt-ID], [Avtals-ID], Rubrik, Rad, Kolumntext1, Kolumntext2, HJ) VALUES (" _
                                    & ökundid & ", " & kundid & ", " & hoid & ", " & avtid & ", 'Hyresobjekt', " & txtrad & ", 'Balkong:', 'Nej', " & 0 & ")")
                End If

                If RS3.Fields("altan").Value = -1 Then
                    txtrad = txtrad + 1
                    'lägger in radens text
                    UtförSQLUttryck("INSERT INTO Mobilinfo_Avtal ([ÖverKund-ID], [Kund-ID], [Hyresobjekt-ID], [Avtals-ID], Rubrik, Rad, Kolumntext1, Kolumntext2, HJ) VALUES (" _
                                    & ökundid & ", " & kundid & ", " & hoid & ", " & avtid & ", 'Hyresobjekt', " & txtrad & ", 'Altan:', 'Ja', " & 0 & ")")
                Else
                    txtrad = txtrad + 1
                    'lägger in radens text
                    UtförSQLUttryck("INSERT INTO Mobilinfo_Avtal ([ÖverKund-ID], [Kund-ID], [Hyresobjekt-ID], [Avtals-ID], Rubrik, Rad, Kolumntext1, Kolumntext2, HJ) VALUES (" _
                                    & ökundid & ", " & kundid & ", " & hoid & ", " & avtid & ", 'Hyresobjekt', " & txtrad & ", 'Altan:', 'Nej', " & 0 & ")")
                End If

                RS3.MoveNext()
            Loop

            RS3.Close()
            RS3 = Nothing

            'vindsförråd
            SQL = "SELECT Förråd.nr, Förråd.typ, Förråd.[Hyresobjekt-ID]"
            ' Only the first matching Vindsförråd row's nr is shown. 'Nej' is written when the
            ' object has none, so the row always appears.
            SQL = SQL & " FROM Förråd WHERE (((Förråd.[Hyresobjekt-ID])=" & hoid & ") AND typ = 'Vindsförråd');"
            RS3 = New Recordset
            RS3.Open(SQL, conn, 2, 3)
            If Not RS3.EOF Then
                txtrad = txtrad + 1
                'lägger in radens text
                UtförSQLUttryck("INSERT INTO Mobilinfo_Avtal ([ÖverKund-ID], [Kund-ID], [Hyresobjekt-ID], [Avtals-ID], Rubrik, Rad, Kolumntext1, Kolumntext2, HJ) VALUES (" _
                                & ökundid & ", " & kundid & ", " & hoid & ", " & avtid & ", 'Hyresobjekt', " & txtrad & ", 'Vindsförråd:', 'Nr: " & SqlText(RS3.Fields("nr").Value) & "', " & 0 & ")")
            Else
                txtrad = txtrad + 1
                'lägger in radens text
                UtförSQLUttryck("INSERT INTO Mobilinfo_Avtal ([ÖverKund-ID], [Kund-ID], [Hyresobjekt-ID], [Avtals-ID], Rubrik, Rad, Kolumntext1, Kolumntext2, HJ) VALUES (" _
                                & ökundid & ", " & kundid & ", " & hoid & ", " & avtid & ", 'Hyresobjekt', " & txtrad & ", 'Vindsförråd:', 'Nej', " & 0 & ")")
            End If
            RS3.Close()
            RS3 = Nothing


            'källarförråd
            SQL = "SELECT Förråd.nr, Förråd.typ, Förråd.[Hyresobjekt-ID]"
            ' Same pattern for Källarförråd: the first row's nr, or 'Nej' when no row matches.
            SQL = SQL & " FROM Förråd WHERE (((Förråd.[Hyresobjekt-ID])=" & hoid & ") AND typ = 'Källarförråd');"
            RS3 = New Recordset
            RS3.Open(SQL, conn, 2, 3)
            If Not RS3.EOF Then
                txtrad = txtrad + 1
                'lägger in radens text
                UtförSQLUttryck("INSERT INTO Mobilinfo_Avtal ([ÖverKund-ID], [Kund-ID], [Hyresobjekt-ID], [Avtals-ID], Rubrik, Rad, Kolumntext1, Kolumntext2, HJ) VALUES (" _
                                & ökundid & ", " & kundid & ", " & hoid & ", " & avtid & ", 'Hyresobjekt', " & txtrad & ", 'Källarförråd:', 'Nr: " & SqlText(RS3.Fields("nr").Value) & "', " & 0 & ")")
            Else
                txtrad = txtrad + 1
                'lägger in radens text
                UtförSQLUttryck("INSERT INTO Mobilinfo_Avtal ([ÖverKund-ID], [Kund-ID], [Hyresobjekt-ID], [Avtals-ID], Rubrik, Rad, Kolumntext1, Kolumntext2, HJ) VALUES (" _
                                & ökundid & ", " & kundid & ", " & hoid & ", " & avtid & ", 'Hyresobjekt', " & txtrad & ", 'Källarförråd:', 'Nej', " & 0 & ")")
            End If
            RS3.Close()
            RS3 = Nothing

            ' Holds the label of the notice row currently being written; it is reassigned on every
            ' pass of the loop below.
            Dim senastebetlutiddat As String = ""

            If avtid > 0 Then
                'lägger in obetalda avier
                SQL = "SELECT Avier.[Avtals-ID], Avier.FFDatum, Avier.Rest, Avier.[From], Avier.Inkasso"
                ' Unpaid notices are those with FFDatum before today and a positive Rest, sorted
                ' oldest first. Each one becomes its own row under 'Obetalda avier'.
                SQL = SQL & " FROM Avier WHERE (((Avier.[Avtals-ID])=" & avtid & ") AND ((Avier.FFDatum)<'" & Now.ToShortDateString & "') AND ((Avier.Rest)>0))"
                SQL = SQL & " ORDER BY Avier.FFDatum;"
                RS3 = New Recordset
                RS3.Open(SQL, conn, 2, 3)

                Do While Not RS3.EOF
                    senastebetlutiddat = c1.GörOmDatum(RS3.Fields("From").Value, Class1.Datumformat.ÅrMånadsdatum)
                    txtrad = txtrad + 1
                    ' Inkasso equal to 0 writes the plain label; any other value appends '
                    ' (Inkasso)' to it.
                    If RS3.Fields("Inkasso").Value = 0 Then
                        UtförSQLUttryck("INSERT INTO Mobilinfo_Avtal ([ÖverKund-ID], [Kund-ID], [Hyresobjekt-ID], [Avtals-ID], Rubrik, Rad, Kolumntext1, Kolumntext2, HJ) VALUES (" _
                                        & ökundid & ", " & kundid & ", " & hoid & ", " & avtid & ", 'Obetalda avier', " & txtrad & ", '" & senastebetlutiddat & "', '" & Format(RS3.Fields("Rest").Value, "##,##0") & " kr', " & -1 & ")")
                    Else
                        UtförSQLUttryck("INSERT INTO Mobilinfo_Avtal ([ÖverKund-ID], [Kund-ID], [Hyresobjekt-ID], [Avtals-ID], Rubrik, Rad, Kolumntext1, Kolumntext2, HJ) VALUES (" _
                                        & ökundid & ", " & kundid & ", " & hoid & ", " & avtid & ", 'Obetalda avier', " & txtrad & ", '" & senastebetlutiddat & " (Inkasso)', '" & Format(RS3.Fields("Rest").Value, "##,##0") & " kr', " & -1 & ")")
                    End If

                    RS3.MoveNext()
                Loop

                RS3.Close()
                RS3 = Nothing

                'räkna förseningssnitt och och senaste betaldat
                'lägger in beräknat betalningsdatum utifrån förseningssnitt
                Dim datsum As Long = 0
                Dim number As Long = 0
                Dim datdiff As Integer = 0
                Dim förseningssnitt As Double = 0

                'beräkna betalningssnitt
                SQL = "SELECT Avier.[Avtals-ID], Avier.FFDatum, Avier.Fullbetald"
                ' Uses every notice whose Fullbetald differs from the '____-__-__' value. DateDiff
                ' counts days from FFDatum to Fullbetald, giving a negative number when a notice
                ' was paid before FFDatum.
                SQL = SQL & " FROM Avier WHERE (((Avier.[Avtals-ID])=" & avtid & ") AND ((Avier.Fullbetald)<>'____-__-__'))"
                SQL = SQL & " ORDER BY Avier.FFDatum;"
                RS3 = New Recordset
                RS3.Open(SQL, conn, 2, 3)

                Do While Not RS3.EOF
                    ' This line is outside the Try below, so a value DateDiff cannot read as a
                    ' date ends the whole method through the outer Catch.
                    datdiff = DateDiff(DateInterval.Day, RS3.Fields("FFDatum").Value, RS3.Fields("Fullbetald").Value)
                    datsum = datsum + datdiff
                    number = number + 1
                    RS3.MoveNext()
                Loop

                RS3.Close()
                RS3 = Nothing

                ' Incremented once before the Try, so the normal row and the fallback row share
                ' the same Rad.
                txtrad = txtrad + 1

                'lägger in beräknat betalningsdatum utifrån förseningssnitt
                Try
                    ' Average days rounded to one decimal. Example: differences of 3, 0 and 5 give
                    ' 8 / 3 = 2.667; × 10 = 26.67; + 0.5 and Fix give 27; / 10 gives 2.7 dgr. With
                    ' no paid notices, number stays 0 and the value stays 0.
                    If number > 0 Then förseningssnitt = (Fix(((datsum / number) * 10) + 0.5)) / 10
                    UtförSQLUttryck("INSERT INTO Mobilinfo_Avtal ([ÖverKund-ID], [Kund-ID], [Hyresobjekt-ID], [Avtals-ID], Rubrik, Rad, Kolumntext1, Kolumntext2, HJ) VALUES (" _
                            & ökundid & ", " & kundid & ", " & hoid & ", " & avtid & ", 'Avi information', " & txtrad & ", 'Betalningssnitt:', '" & förseningssnitt & " dgr', " & -1 & ")")
                Catch ex As Exception
                    ' When the first insert throws, a fixed '0 dgr' row is written instead and the
                    ' export continues.
                    UtförSQLUttryck("INSERT INTO Mobilinfo_Avtal ([ÖverKund-ID], [Kund-ID], [Hyresobjekt-ID], [Avtals-ID], Rubrik, Rad, Kolumntext1, Kolumntext2, HJ) VALUES (" _
                            & ökundid & ", " & kundid & ", " & hoid & ", " & avtid & ", 'Avi information', " & txtrad & ", 'Betalningssnitt:', '0 dgr', " & -1 & ")")
                End Try


                ' The LEFT JOIN keeps notices that have no reminders, and Count skips their null
                ' IDs. HAVING limits the result to this contract after grouping. No notices
                ' returns no row, and a count of 0 is skipped by the > 0 test below.
                SQL = "SELECT Avier.[Avtals-ID], Count(Påminnelser.[Påminnelse-ID]) AS [AntalförPåminnelse-ID]"
                SQL = SQL & " FROM Avier LEFT JOIN Påminnelser ON Avier.[Avi-ID] = Påminnelser.[Avi-ID]"
                SQL = SQL & " GROUP BY Avier.[Avtals-ID]"
                SQL = SQL & " HAVING (((Avier.[Avtals-ID])=" & avtid & "));"

                RS3 = New Recordset
                RS3.Open(SQL, conn, 2, 3)

                If Not RS3.EOF Then


                    If RS3.Fields("AntalförPåminnelse-ID").Value > 0 Then
                        txtrad = txtrad + 1
                        UtförSQLUttryck("INSERT INTO Mobilinfo_Avtal ([ÖverKund-ID], [Kund-ID], [Hyresobjekt-ID], [Avtals-ID], Rubrik, Rad, Kolumntext1, Kolumntext2, HJ) VALUES (" _
                                & ökundid & ", " & kundid & ", " & hoid & ", " & avtid & ", 'Avi information', " & txtrad & ", 'Antal påminnelser:', '" & RS3.Fields("AntalförPåminnelse-ID").Value & " st', " & -1 & ")")
                    End If

                End If

                RS3.Close()
                RS3 = Nothing


                ' Same counting pattern for Krav: no row is written when the contract has no
                ' notices or the count is 0.
                SQL = "SELECT Avier.[Avtals-ID], Count(Krav.[Krav-ID]) AS [AntalförKrav-ID]"
                SQL = SQL & " FROM Avier LEFT JOIN Krav ON Avier.[Avi-ID] = Krav.[Avi-ID]"
                SQL = SQL & " GROUP BY Avier.[Avtals-ID]"
                SQL = SQL & " HAVING (((Avier.[Avtals-ID])=" & avtid & "));"

                RS3 = New Recordset
                RS3.Open(SQL, conn, 2, 3)
                If Not RS3.EOF Then
                    If RS3.Fields("AntalförKrav-ID").Value > 0 Then
                        txtrad = txtrad + 1
                        UtförSQLUttryck("INSERT INTO Mobilinfo_Avtal ([ÖverKund-ID], [Kund-ID], [Hyresobjekt-ID], [Avtals-ID], Rubrik, Rad, Kolumntext1, Kolumntext2, HJ) VALUES (" _
                                & ökundid & ", " & kundid & ", " & hoid & ", " & avtid & ", 'Avi information', " & txtrad & ", 'Antal krav:', '" & RS3.Fields("AntalförKrav-ID").Value & " st', " & -1 & ")")

                    End If
                End If

                RS3.Close()
                RS3 = Nothing


                'lägger in om avtalet samaviseras
                'avtal som samaviseras till detta
                SQL = "SELECT Samaviserat.[Avtals-ID1], Hyresobjekt.Namn, Kategorier.KategoriNamn"
                ' First direction: contracts listed with this contract as Avtals-ID1. For each
                ' one, the object name and category of its Avtals-ID2 contract become one
                ' 'Samaviserade avtal' row.
                SQL = SQL & " FROM Samaviserat INNER JOIN ((Avtal INNER JOIN Hyresobjekt ON Avtal.[Hyresobjekt-ID] = Hyresobjekt.[HyresObjekt-ID]) INNER JOIN Kategorier ON Hyresobjekt.[Kategori-ID] = Kategorier.[Kategori-ID]) ON Samaviserat.[Avtals-ID2] = Avtal.[Avtals-ID]"
                SQL = SQL & " WHERE (((Samaviserat.[Avtals-ID1])=" & avtid & "));"

                RS3 = New Recordset
                RS3.Open(SQL, conn, 2, 3)

                If Not RS3.EOF Then
                    'om avtalet samaviseras till ett eller flera avtal

                    While Not RS3.EOF
                        txtrad = txtrad + 1
                        UtförSQLUttryck("INSERT INTO Mobilinfo_Avtal ([ÖverKund-ID], [Kund-ID], [Hyresobjekt-ID], [Avtals-ID], Rubrik, Rad, Kolumntext1, Kolumntext2, HJ) VALUES (" _
                                & ökundid & ", " & kundid & ", " & hoid & ", " & avtid & ", 'Samaviserade avtal', " & txtrad & ", '" & SqlText(RS3.Fields("Namn").Value) & "', '" & SqlText(RS3.Fields("KategoriNamn").Value) & "', " & -1 & ")")

                        RS3.MoveNext()
                    End While

                Else
                    'kollar om avtalet samaviseras med detta avtal

                    RS3.Close()
                    ' Reverse direction, checked only when the first direction found nothing. Only
                    ' the first matching row is written here.
                    RS3 = Nothing


                    SQL = "SELECT Samaviserat.[Avtals-ID2], Hyresobjekt.Namn, Kategorier.KategoriNamn"
                    SQL = SQL & " FROM Samaviserat INNER JOIN ((Avtal INNER JOIN Hyresobjekt ON Avtal.[Hyresobjekt-ID] = Hyresobjekt.[HyresObjekt-ID]) INNER JOIN Kategorier ON Hyresobjekt.[Kategori-ID] = Kategorier.[Kategori-ID]) ON Samaviserat.[Avtals-ID1] = Avtal.[Avtals-ID]"
                    SQL = SQL & " WHERE (((Samaviserat.[Avtals-ID2])=" & avtid & "));"

                    RS3 = New Recordset
                    RS3.Open(SQL, conn, 2, 3)

                    If Not RS3.EOF Then
                        'kollar om avtalet samaviseras med ett annat

                        txtrad = txtrad + 1
                        UtförSQLUttryck("INSERT INTO Mobilinfo_Avtal ([ÖverKund-ID], [Kund-ID], [Hyresobjekt-ID], [Avtals-ID], Rubrik, Rad, Kolumntext1, Kolumntext2, HJ) VALUES (" _
                                & ökundid & ", " & kundid & ", " & hoid & ", " & avtid & ", 'Samaviserade avtal', " & txtrad & ", '" & SqlText(RS3.Fields("Namn").Value) & "', '" & SqlText(RS3.Fields("KategoriNamn").Value) & "', " & -1 & ")")

                    End If

                End If

                ' Closes whichever RS3 the branch above left open: the first query's recordset, or
                ' the reopened one from the reverse lookup.
                RS3.Close()
                RS3 = Nothing


                'lägg in avvikande avrad lägg in om den inte faller inom de vanliga raderna nu sist 
                If Not avt Is Nothing Then
                    ' The address captured from the contract query is written as the label, with
                    ' an empty value column.
                    If extraadress.Trim <> "" Then

                        txtrad = txtrad + 1
                        UtförSQLUttryck("INSERT INTO Mobilinfo_Avtal ([ÖverKund-ID], [Kund-ID], [Hyresobjekt-ID], [Avtals-ID], Rubrik, Rad, Kolumntext1, Kolumntext2, HJ) VALUES (" _
                                        & ökundid & ", " & kundid & ", " & hoid & ", " & avtid & ", 'Annan aviadress', " & txtrad & ", '" & SqlText(extraadress) & "', '" & "', " & -1 & ")")

                    End If
                End If

                'lägger in andrahandsuthyrning
                If Not avt Is Nothing AndAlso Not avt.andrahand Is Nothing Then

                    ' Four rows come from avt.andrahand: tenant name, mobile, from date and to
                    ' date. The Borgen block below sits inside this If, so guarantor rows are
                    ' written only for contracts that have andrahand set.
                    txtrad = txtrad + 1
                    UtförSQLUttryck("INSERT INTO Mobilinfo_Avtal ([ÖverKund-ID], [Kund-ID], [Hyresobjekt-ID], [Avtals-ID], Rubrik, Rad, Kolumntext1, Kolumntext2, HJ) VALUES (" _
                                    & ökundid & ", " & kundid & ", " & hoid & ", " & avtid & ", 'Andrahandsuthyrning', " & txtrad & ", 'Namn:', '" & SqlText(avt.andrahand.andrahandhyresgäst.Namn) & "', " & -1 & ")")

                    txtrad = txtrad + 1
                    UtförSQLUttryck("INSERT INTO Mobilinfo_Avtal ([ÖverKund-ID], [Kund-ID], [Hyresobjekt-ID], [Avtals-ID], Rubrik, Rad, Kolumntext1, Kolumntext2, HJ) VALUES (" _
                                    & ökundid & ", " & kundid & ", " & hoid & ", " & avtid & ", 'Andrahandsuthyrning', " & txtrad & ", 'Mobil:', '" & SqlText(avt.andrahand.andrahandhyresgäst.Mobil) & "', " & -1 & ")")

                    txtrad = txtrad + 1
                    UtförSQLUttryck("INSERT INTO Mobilinfo_Avtal ([ÖverKund-ID], [Kund-ID], [Hyresobjekt-ID], [Avtals-ID], Rubrik, Rad, Kolumntext1, Kolumntext2, HJ) VALUES (" _
                                    & ökundid & ", " & kundid & ", " & hoid & ", " & avtid & ", 'Andrahandsuthyrning', " & txtrad & ", 'Fr.o.m.:', '" & avt.andrahand.from & "', " & -1 & ")")

                    txtrad = txtrad + 1
                    UtförSQLUttryck("INSERT INTO Mobilinfo_Avtal ([ÖverKund-ID], [Kund-ID], [Hyresobjekt-ID], [Avtals-ID], Rubrik, Rad, Kolumntext1, Kolumntext2, HJ) VALUES (" _
                                    & ökundid & ", " & kundid & ", " & hoid & ", " & avtid & ", 'Andrahandsuthyrning', " & txtrad & ", 'T.o.m.:', '" & avt.andrahand.tom & "', " & -1 & ")")

                    'lägg in borgen
                    If Not avt.borgen Is Nothing Then
                        ' Shows the end date when borgen.tom is neither empty nor the '____-__-__'
                        ' value; otherwise writes 'Tillsvidare'.
                        If avt.borgen.tom <> "" And avt.borgen.tom <> "____-__-__" Then
                            txtrad = txtrad + 1
                            UtförSQLUttryck("INSERT INTO Mobilinfo_Avtal ([ÖverKund-ID], [Kund-ID], [Hyresobjekt-ID], [Avtals-ID], Rubrik, Rad, Kolumntext1, Kolumntext2, HJ) VALUES (" _
                                            & ökundid & ", " & kundid & ", " & hoid & ", " & avtid & ", 'Borgen', " & txtrad & ", 'Gäller t.o.m.:', '" & avt.borgen.tom & "', " & -1 & ")")

                        Else
                            txtrad = txtrad + 1
                            UtförSQLUttryck("INSERT INTO Mobilinfo_Avtal ([ÖverKund-ID], [Kund-ID], [Hyresobjekt-ID], [Avtals-ID], Rubrik, Rad, Kolumntext1, Kolumntext2, HJ) VALUES (" _
                                            & ökundid & ", " & kundid & ", " & hoid & ", " & avtid & ", 'Borgen', " & txtrad & ", 'Gäller t.o.m.:', '" & "Tillsvidare" & "', " & -1 & ")")

                        End If

                        ' Each guarantor that is set gets three rows (name, mobile, epost);
                        ' borgensman1 and borgensman2 are checked independently.
                        If Not avt.borgen.borgensman1 Is Nothing Then
                            txtrad = txtrad + 1
                            UtförSQLUttryck("INSERT INTO Mobilinfo_Avtal ([ÖverKund-ID], [Kund-ID], [Hyresobjekt-ID], [Avtals-ID], Rubrik, Rad, Kolumntext1, Kolumntext2, HJ) VALUES (" _
                                            & ökundid & ", " & kundid & ", " & hoid & ", " & avtid & ", 'Borgen', " & txtrad & ", 'Borgensman:', '" & SqlText(avt.borgen.borgensman1.Namn) & "', " & -1 & ")")

                            txtrad = txtrad + 1
                            UtförSQLUttryck("INSERT INTO Mobilinfo_Avtal ([ÖverKund-ID], [Kund-ID], [Hyresobjekt-ID], [Avtals-ID], Rubrik, Rad, Kolumntext1, Kolumntext2, HJ) VALUES (" _
                                            & ökundid & ", " & kundid & ", " & hoid & ", " & avtid & ", 'Borgen', " & txtrad & ", 'Mobil:', '" & SqlText(avt.borgen.borgensman1.Mobil) & "', " & -1 & ")")

                            txtrad = txtrad + 1
                            UtförSQLUttryck("INSERT INTO Mobilinfo_Avtal ([ÖverKund-ID], [Kund-ID], [Hyresobjekt-ID], [Avtals-ID], Rubrik, Rad, Kolumntext1, Kolumntext2, HJ) VALUES (" _
                                            & ökundid & ", " & kundid & ", " & hoid & ", " & avtid & ", 'Borgen', " & txtrad & ", 'epost:', '" & SqlText(avt.borgen.borgensman1.epost) & "', " & -1 & ")")
                        End If

                        If Not avt.borgen.borgensman2 Is Nothing Then
                            txtrad = txtrad + 1
                            UtförSQLUttryck("INSERT INTO Mobilinfo_Avtal ([ÖverKund-ID], [Kund-ID], [Hyresobjekt-ID], [Avtals-ID], Rubrik, Rad, Kolumntext1, Kolumntext2, HJ) VALUES (" _
                                            & ökundid & ", " & kundid & ", " & hoid & ", " & avtid & ", 'Borgen', " & txtrad & ", 'Borgensman 2:', '" & SqlText(avt.borgen.borgensman2.Namn) & "', " & -1 & ")")

                            txtrad = txtrad + 1
                            UtförSQLUttryck("INSERT INTO Mobilinfo_Avtal ([ÖverKund-ID], [Kund-ID], [Hyresobjekt-ID], [Avtals-ID], Rubrik, Rad, Kolumntext1, Kolumntext2, HJ) VALUES (" _
                                            & ökundid & ", " & kundid & ", " & hoid & ", " & avtid & ", 'Borgen', " & txtrad & ", 'Mobil:', '" & SqlText(avt.borgen.borgensman2.Mobil) & "', " & -1 & ")")

                            txtrad = txtrad + 1
                            UtförSQLUttryck("INSERT INTO Mobilinfo_Avtal ([ÖverKund-ID], [Kund-ID], [Hyresobjekt-ID], [Avtals-ID], Rubrik, Rad, Kolumntext1, Kolumntext2, HJ) VALUES (" _
                                            & ökundid & ", " & kundid & ", " & hoid & ", " & avtid & ", 'Borgen', " & txtrad & ", 'epost:', '" & SqlText(avt.borgen.borgensman2.epost) & "', " & -1 & ")")
                        End If

                    End If

                End If
            End If

            'Lägg in ägarandelar om objektet är ett brf
            If progsetting.brf AndAlso Not hobjekt Is Nothing AndAlso hobjekt.Kategori.brf Then
                'lägger in ägarandelar för Brf
                SQL = "SELECT BRFÄgare.[Hyresobjekt-ID], BRFÄgare.[Hyresgäst-ID], BRFÄgare.Andel, BRFÄgare.[From], BRFÄgare.Tom, Hyresgäster.Namn"
                ' Owners whose share is in force today, by the same open-ended rule, sorted with
                ' the largest Andel first. Each owner gives one row with the share followed by
                ' '%'.
                SQL = SQL & " FROM BRFÄgare INNER JOIN Hyresgäster ON BRFÄgare.[Hyresgäst-ID] = Hyresgäster.[Hyresgäst-ID]"
                SQL = SQL & " WHERE (((BRFÄgare.[Hyresobjekt-ID])=" & hoid & ") AND ((BRFÄgare.[From])<='" & Now.ToShortDateString & "') AND ((BRFÄgare.Tom)>='" & Now.ToShortDateString & "' Or (BRFÄgare.Tom)='____-__-__'))"
                SQL = SQL & " ORDER BY BRFÄgare.Andel DESC;"
                RS3 = New Recordset
                RS3.Open(SQL, conn, 2, 3)

                Do While Not RS3.EOF
                    txtrad = txtrad + 1
                    UtförSQLUttryck("INSERT INTO Mobilinfo_Avtal ([ÖverKund-ID], [Kund-ID], [Hyresobjekt-ID], [Avtals-ID], Rubrik, Rad, Kolumntext1, Kolumntext2, HJ) VALUES (" _
                                    & ökundid & ", " & kundid & ", " & hoid & ", " & avtid & ", 'Ägarandelar', " & txtrad & ", '" & SqlText(RS3.Fields("Namn").Value) & "', '" & RS3.Fields("Andel").Value & "%', " & -1 & ")")

                    RS3.MoveNext()
                Loop

                RS3.Close()
                RS3 = Nothing


                'lägga in pantbrev
                Dim visapant As Boolean = False
                ' ID of the last lender that got a heading row. It starts at 0, so the first
                ' lender always gets a heading as long as its ID is not 0.
                Dim eskontakt As Long = 0

                SQL = "SELECT Pantbrev.[Hyresobjekt-ID], Pantbrev.nr, Pantbrev.[From], Pantbrev.Tom, Externakontakter.Namn, Externakontakter.[Kontakt-ID]"
                SQL = SQL & " FROM Pantbrev INNER JOIN Externakontakter ON Pantbrev.[Långivare-ID] = Externakontakter.[Kontakt-ID]"
                ' The SQL filters on Tom only; deeds that have not started yet are removed by the
                ' From test in the loop. The sort by lender name and ID keeps each lender's deeds
                ' together, which the heading logic depends on.
                SQL = SQL & " WHERE (((Pantbrev.[Hyresobjekt-ID])=" & hoid & ") AND (Pantbrev.Tom >= '" & Now.ToShortDateString & "' OR Pantbrev.Tom = '____-__-__'))"
                SQL = SQL & " ORDER BY Externakontakter.Namn, Externakontakter.[Kontakt-ID], Pantbrev.[From];"

                RS = New Recordset
                RS.Open(SQL, conn, 2, 3)

                Do While Not RS.EOF
                    visapant = True
                    ' Repeats the Tom test in code and adds a From test, so a deed whose From is
                    ' after today is not shown.
                    If RS.Fields("Tom").Value < Now.ToShortDateString And RS.Fields("Tom").Value <> "____-__-__" Then
                        visapant = False
                    ElseIf RS.Fields("From").Value > Now.ToShortDateString And Now.ToShortDateString <> "____-__-__" Then
                        visapant = False
                    End If

                    If visapant = True Then
                        ' A heading row is written whenever the lender changes. Example: two deeds
                        ' from lender 7, then one from lender 9, give Långivare, Nr, Pants.datum,
                        ' Nr, Pants.datum, then Långivare, Nr, Pants.datum.
                        If eskontakt <> RS.Fields("Kontakt-ID").Value Then
                            'översta raden för långivaren
                            eskontakt = RS.Fields("Kontakt-ID").Value
                            txtrad = txtrad + 1
                            UtförSQLUttryck("INSERT INTO Mobilinfo_Avtal ([ÖverKund-ID], [Kund-ID], [Hyresobjekt-ID], [Avtals-ID], Rubrik, Rad, Kolumntext1, Kolumntext2, HJ) VALUES (" _
                                            & ökundid & ", " & kundid & ", " & hoid & ", " & avtid & ", 'Pantsättning', " & txtrad & ", 'Långivare', '" & SqlText(RS.Fields("Namn").Value) & "', " & 0 & ")")

                        End If
                        txtrad = txtrad + 1
                        UtförSQLUttryck("INSERT INTO Mobilinfo_Avtal ([ÖverKund-ID], [Kund-ID], [Hyresobjekt-ID], [Avtals-ID], Rubrik, Rad, Kolumntext1, Kolumntext2, HJ) VALUES (" _
                                        & ökundid & ", " & kundid & ", " & hoid & ", " & avtid & ", 'Pantsättning', " & txtrad & ", 'Nr', '" & SqlText(RS.Fields("nr").Value) & "', " & 0 & ")")

                        txtrad = txtrad + 1
                        UtförSQLUttryck("INSERT INTO Mobilinfo_Avtal ([ÖverKund-ID], [Kund-ID], [Hyresobjekt-ID], [Avtals-ID], Rubrik, Rad, Kolumntext1, Kolumntext2, HJ) VALUES (" _
                                        & ökundid & ", " & kundid & ", " & hoid & ", " & avtid & ", 'Pantsättning', " & txtrad & ", 'Pants.datum', '" & RS.Fields("From").Value & "', " & 0 & ")")

                    End If

                    RS.MoveNext()
                Loop
                RS.Close()
                RS = Nothing
            End If

            ' Reached only after every section has run without an exception.
            AddAvtInfo = True
        Catch ex As Exception
            ' The log entry carries hoid and avtid so a failed export can be traced to its object
            ' and contract. Each recordset is closed only if it still exists and is open; the ones
            ' already set to Nothing are skipped.
            logg.Add("Export objekt: ID=" & hoid & "/" & avtid & " " & ex.Message.ToString)
            If Not RS Is Nothing AndAlso RS.State = ObjectStateEnum.adStateOpen Then RS.Close()
            If Not RS2 Is Nothing AndAlso RS2.State = ObjectStateEnum.adStateOpen Then RS2.Close()
            If Not RS3 Is Nothing AndAlso RS3.State = ObjectStateEnum.adStateOpen Then RS3.Close()
            AddAvtInfo = False
        End Try

    End Function

    'gör om ett värde till text som kan stå inom apostrofer i SQL
    Private Shared Function SqlText(ByVal värde As Object) As String
        ' Returns an empty text for Nothing or DBNull, so fields that may be missing can be
        ' concatenated without extra checks.
        If värde Is Nothing OrElse värde Is DBNull.Value Then Return ""
        ' Doubles every apostrophe so the value can sit inside a single-quoted SQL literal; for
        ' example ab'c becomes ab''c. A value CStr cannot convert throws, and inside AddAvtInfo
        ' that exception reaches its Catch.
        Return CStr(värde).Replace("'", "''")
    End Function

End Class
