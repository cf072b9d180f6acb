' Builds a per-contract information listing by reading tenant, rental object, contract and related
' tables through ADO recordsets, then writing one INSERT into Mobilinfo_Avtal for each line shown.
' Pending Åtgärder go to Mobilinfo_Fastighetinfo instead. AddAvtInfo runs its sections in a fixed
' order: Boende; Hyresobjekt; BRF share, owner and pledge rows when both BRF flags hold; storage
' rooms; then contract terms, lines, additions, payment average and unpaid notices when avtid is
' positive; and finally Åtgärder. One counter numbers every written row in that order. Text values
' pass through AvtInfoSqlText before being placed in quoted SQL literals, and AvtInfoStängRs
' closes whatever recordsets are still open when an exception ends the run.
Imports System.Math
Imports System.Char
Imports System.Object
Imports System.Drawing.Printing
Imports System.Net.Mail


Partial Public Class Skapa
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' ökundid, kundid, hoid and avtid are copied into every inserted row as its keys. hoid also
    ''' filters the object, storage, BRF and Åtgärder queries, and avtid filters the contract
    ''' queries. Returns True once every section has run, or False if any step throws.
    ''' </summary>
    Private Function AddAvtInfo(ByVal ökundid As Long, ByVal kundid As Long, ByVal hoid As Long, ByVal avtid As Long) As Boolean

        Dim strSQL As String = ""
        Dim fel As System.Exception
        Dim i As Integer = 0
        ' rs is used only for Andelstal lookups, rs1 for Åtgärder and rs2 for every other section.
        ' All three start as Nothing so the Catch block can tell which of them ever held an open
        ' recordset.
        Dim rs As ADODB.Recordset = Nothing, rs1 As ADODB.Recordset = Nothing, rs2 As ADODB.Recordset = Nothing
        Dim objVakans As vakans
        Dim Medb As Microsoft.VisualBasic.Collection
        ' reals is used only to turn each unpaid notice's From value into its row label.
        Dim reals As New cl_skapa.Class1, overskrift As String = ""
        Dim strAvisringssätt As String = ""

        Dim objobj As cl_skapa.hyresobjekt
        ' objobj is fetched before the Try, so an exception thrown here is not handled by this
        ' method's Catch. Its Kategori.brf flag later gates the BRF sections together with the
        ' program setting.
        objobj = DalrorioMDI.Database_hocoll.GetObjektFromID(hoid)

        Try
            ' The query returns one row per Medboende record of the contract. Hyresgäster_1 is the
            ' contract's own tenant and Hyresgäster is the co-resident, so the HG columns repeat
            ' on every row. Because all joins are inner, a contract with no Medboende records
            ' yields no rows and no Boende section at all.
            strSQL = "SELECT Avtal.[Avtals-ID], Hyresgäster_1.Namn AS HGNamn, Hyresgäster.[Hyresgäst-ID], Hyresgäster_1.[Hyresgäst-ID] AS HGId, Hyresgäster_1.Personnummer AS HGPer, Hyresgäster_1.epost AS HGepost, Hyresgäster_1.Telefon_hem AS HGTelefon_hem, Hyresgäster_1.Mobil AS HGMobil, Hyresgäster.Namn, Hyresgäster.Personnummer, Medboende.Huvudperson"
            strSQL = strSQL & " FROM ((Avtal INNER JOIN Medboende ON Avtal.[Avtals-ID] = Medboende.[Avtals-ID]) INNER JOIN Hyresgäster ON Medboende.[Hyresgäst-ID] = Hyresgäster.[Hyresgäst-ID]) INNER JOIN Hyresgäster AS Hyresgäster_1 ON Avtal.[Hyresgäst-ID] = Hyresgäster_1.[Hyresgäst-ID]"
            strSQL = strSQL & " WHERE (((Avtal.[Avtals-ID])=" & avtid & "))"
            strSQL = strSQL & " ORDER BY Avtal.[Avtals-ID], Medboende.Huvudperson DESC;"

            rs2 = New ADODB.Recordset
            ' Cursor type 2 and lock type 3 are ADO's dynamic cursor and optimistic locking. Every
            ' query in this method is opened the same way on connobj.
            rs2.Open(strSQL, connobj, 2, 3)

            ' The five contact rows read only the first record, which is enough because the HG
            ' columns are identical on every row of this result.
            If Not rs2.EOF Then
                ' i is incremented before each insert, so Rad starts at 1 and rises by one for
                ' each written row. The count carries on through every later section, including
                ' the Åtgärder rows written to the other table.
                i = i + 1
                ' Each insert fills the same columns: Rubrik groups the rows, Kolumntext1 holds
                ' the label and Kolumntext2 the value, and HJ is 0 or -1. Values passed through
                ' AvtInfoSqlText become empty when null and have their quotes doubled.
                UtförSQLUttryck("INSERT INTO Mobilinfo_Avtal ([ÖverKund-ID], [Kund-ID], [Hyresobjekt-ID], [Avtals-ID], Rubrik, Rad, Kolumntext1, Kolumntext2, HJ) VALUES (" & ökundid & ", " & kundid & ", " & hoid & ", " & avtid & ", 'Boende', " & i & ", 'Namn:', '" & AvtInfoSqlText(rs2.Fields("HGNamn").Value) & "', " & 0 & ")")

                i = i + 1
                UtförSQLUttryck("INSERT INTO Mobilinfo_Avtal ([ÖverKund-ID], [Kund-ID], [Hyresobjekt-ID], [Avtals-ID], Rubrik, Rad, Kolumntext1, Kolumntext2, HJ) VALUES (" & ökundid & ", " & kundid & ", " & hoid & ", " & avtid & ", 'Boende', " & i & ", 'Pers.nr:', '" & AvtInfoSqlText(rs2.Fields("HGPer").Value) & "', " & 0 & ")")

                i = i + 1
                UtförSQLUttryck("INSERT INTO Mobilinfo_Avtal ([ÖverKund-ID], [Kund-ID], [Hyresobjekt-ID], [Avtals-ID], Rubrik, Rad, Kolumntext1, Kolumntext2, HJ) VALUES (" & ökundid & ", " & kundid & ", " & hoid & ", " & avtid & ", 'Boende', " & i & ", 'Telefon:', '" & AvtInfoSqlText(rs2.Fields("HGTelefon_hem").Value) & "', " & 0 & ")")

                i = i + 1
                UtförSQLUttryck("INSERT INTO Mobilinfo_Avtal ([ÖverKund-ID], [Kund-ID], [Hyresobjekt-ID], [Avtals-ID], Rubrik, Rad, Kolumntext1, Kolumntext2, HJ) VALUES (" & ökundid & ", " & kundid & ", " & hoid & ", " & avtid & ", 'Boende', " & i & ", 'Mobil:', '" & AvtInfoSqlText(rs2.Fields("HGMobil").Value) & "', " & 0 & ")")

                i = i + 1
                UtförSQLUttryck("INSERT INTO Mobilinfo_Avtal ([ÖverKund-ID], [Kund-ID], [Hyresobjekt-ID], [Avtals-ID], Rubrik, Rad, Kolumntext1, Kolumntext2, HJ) VALUES (" & ökundid & ", " & kundid & ", " & hoid & ", " & avtid & ", 'Boende', " & i & ", 'epost:', '" & AvtInfoSqlText(rs2.Fields("HGepost").Value) & "', " & 0 & ")")

                ' The cursor still rests on the first record, so the loop covers every row. Each
                ' co-resident whose ID differs from the contract tenant gets a Medboende row,
                ' which skips the tenant's own Medboende entry. For example, with tenant 7 and
                ' Medboende rows for 7 and 9, only 9 is listed.
                While Not rs2.EOF
                    If rs2.Fields("HGId").Value <> rs2.Fields("Hyresgäst-ID").Value Then
                        i = i + 1
                        UtförSQLUttryck("INSERT INTO Mobilinfo_Avtal ([ÖverKund-ID], [Kund-ID], [Hyresobjekt-ID], [Avtals-ID], Rubrik, Rad, Kolumntext1, Kolumntext2, HJ) VALUES (" & ökundid & ", " & kundid & ", " & hoid & ", " & avtid & ", 'Boende', " & i & ", 'Medboende:', '" & AvtInfoSqlText(rs2.Fields("Namn").Value) & "', " & 0 & ")")
                    End If
                    rs2.MoveNext()
                End While

            End If

            ' rs2 is reused by every section, so it is closed and released before the next query
            ' is opened into it.
            rs2.Close()
            rs2 = Nothing


            'Hyresobjekt
            strSQL = "SELECT Hyresobjekt.[HyresObjekt-ID], Hyresobjekt.Namn, Hyresobjekt.Lghnr, Hyresobjekt.Våning, Hyresobjekt.Hyra, Hyresobjekt.Storlek, Kategorier.KategoriNamn, HyresobjektTyper.TypNamn, FastighetsAdresser.Gata, FastighetsAdresser.Postnr, FastighetsAdresser.Ort, FastighetsAdresser.Kommun, Hyresobjekt.balkong, Hyresobjekt.altan, FastighetsAdresser.hiss, Hyresobjekt.extra, Hyresobjekt.insats"
            ' With inner joins to Kategorier, HyresobjektTyper and FastighetsAdresser, an object
            ' missing any of them produces no Hyresobjekt rows. The storage rows further down are
            ' still written.
            strSQL = strSQL & " FROM ((Hyresobjekt INNER JOIN Kategorier ON Hyresobjekt.[Kategori-ID] = Kategorier.[Kategori-ID]) INNER JOIN HyresobjektTyper ON Hyresobjekt.[HyresobjektTyp-ID] = HyresobjektTyper.[HyresobjektTyp-ID]) INNER JOIN FastighetsAdresser ON Hyresobjekt.[Adress-ID] = FastighetsAdresser.[Adress-ID]"
            strSQL = strSQL & " WHERE (((Hyresobjekt.[HyresObjekt-ID])=" & hoid & "));"

            rs2 = New ADODB.Recordset
            rs2.Open(strSQL, connobj, 2, 3)

            ' The ID filter normally yields a single record, but the whole block of rows is
            ' written once for each record returned.
            While Not rs2.EOF
                i = i + 1
                UtförSQLUttryck("INSERT INTO Mobilinfo_Avtal ([ÖverKund-ID], [Kund-ID], [Hyresobjekt-ID], [Avtals-ID], Rubrik, Rad, Kolumntext1, Kolumntext2, HJ) VALUES (" & ökundid & ", " & kundid & ", " & hoid & ", " & avtid & ", 'Hyresobjekt', " & i & ", 'Nr:', '" & AvtInfoSqlText(rs2.Fields("Namn").Value) & "', " & 0 & ")")

                i = i + 1
                UtförSQLUttryck("INSERT INTO Mobilinfo_Avtal ([ÖverKund-ID], [Kund-ID], [Hyresobjekt-ID], [Avtals-ID], Rubrik, Rad, Kolumntext1, Kolumntext2, HJ) VALUES (" & ökundid & ", " & kundid & ", " & hoid & ", " & avtid & ", 'Hyresobjekt', " & i & ", 'Lghnr:', '" & AvtInfoSqlText(rs2.Fields("Lghnr").Value) & "', " & 0 & ")")

                i = i + 1
                ' This row uses the category name as its label and the type name as its value.
                UtförSQLUttryck("INSERT INTO Mobilinfo_Avtal ([ÖverKund-ID], [Kund-ID], [Hyresobjekt-ID], [Avtals-ID], Rubrik, Rad, Kolumntext1, Kolumntext2, HJ) VALUES (" & ökundid & ", " & kundid & ", " & hoid & ", " & avtid & ", 'Hyresobjekt', " & i & ", '" & AvtInfoSqlText(rs2.Fields("KategoriNamn").Value) & "', '" & AvtInfoSqlText(rs2.Fields("TypNamn").Value) & "', " & 0 & ")")

                i = i + 1
                UtförSQLUttryck("INSERT INTO Mobilinfo_Avtal ([ÖverKund-ID], [Kund-ID], [Hyresobjekt-ID], [Avtals-ID], Rubrik, Rad, Kolumntext1, Kolumntext2, HJ) VALUES (" & ökundid & ", " & kundid & ", " & hoid & ", " & avtid & ", 'Hyresobjekt', " & i & ", 'Storlek:', '" & rs2.Fields("Storlek").Value & " m²', " & -1 & ")")

                i = i + 1
                ' The label shows Hyra as a yearly figure. The value is Hyra/12 rounded half up
                ' with Fix(x + 0.5): for example, 100006/12 = 8333.83, plus 0.5 gives 8334.33, and
                ' Fix gives 8334. Fix truncates toward zero, so negative amounts do not round the
                ' same way.
                UtförSQLUttryck("INSERT INTO Mobilinfo_Avtal ([ÖverKund-ID], [Kund-ID], [Hyresobjekt-ID], [Avtals-ID], Rubrik, Rad, Kolumntext1, Kolumntext2, HJ) VALUES (" & ökundid & ", " & kundid & ", " & hoid & ", " & avtid & ", 'Hyresobjekt', " & i & ", '" & CStr(rs2.Fields("Hyra").Value) & " kr/år', '" & CStr(Fix(rs2.Fields("Hyra").Value / 12 + 0.5)) & " kr/mån', " & 0 & ")")

                ' And, unlike AndAlso, evaluates both sides, so objobj.Kategori.brf is read even
                ' when the program setting is off. A Nothing objobj or Kategori therefore throws,
                ' which ends in the Catch and a False result.
                If DalrorioMDI.progsetting.brf And objobj.Kategori.brf Then
                    i = i + 1

                    UtförSQLUttryck("INSERT INTO Mobilinfo_Avtal ([ÖverKund-ID], [Kund-ID], [Hyresobjekt-ID], [Avtals-ID], Rubrik, Rad, Kolumntext1, Kolumntext2, HJ) VALUES (" & ökundid & ", " & kundid & ", " & hoid & ", " & avtid & ", 'Hyresobjekt', " & i & ", 'Insats', '" & CStr(rs2.Fields("insats").Value) & " kr', " & 0 & ")")

                    strSQL = "SELECT Andelstal.[Hyresobjekt-ID], Andelstal.Värde, Andelstal.Fromdatum, Andelstal.Tomdatum"
                    ' This selects a share value valid today: Fromdatum on or before today, and
                    ' Tomdatum on or after today or equal to '____-__-__'. Dates are compared as
                    ' text against Now.ToShortDateString, here and in every later date filter, so
                    ' the results follow the calendar only when both sides share a year-first
                    ' layout.
                    strSQL = strSQL & " FROM Andelstal WHERE (((Andelstal.[Hyresobjekt-ID])=" & hoid & ") AND ((Andelstal.Fromdatum)<='" & Now.ToShortDateString & "') AND ((Andelstal.Tomdatum)>='" & Now.ToShortDateString & "' Or (Andelstal.Tomdatum)='____-__-__'));"

                    rs = New ADODB.Recordset
                    rs.Open(strSQL, connobj, 2, 3)

                    ' Only the first matching Andelstal record is written.
                    If Not rs.EOF Then
                        i = i + 1
                        UtförSQLUttryck("INSERT INTO Mobilinfo_Avtal ([ÖverKund-ID], [Kund-ID], [Hyresobjekt-ID], [Avtals-ID], Rubrik, Rad, Kolumntext1, Kolumntext2, HJ) VALUES (" & ökundid & ", " & kundid & ", " & hoid & ", " & avtid & ", 'Hyresobjekt', " & i & ", 'Andelstal', '" & rs.Fields("Värde").Value & "', " & -1 & ")")
                    Else
                        ' Fallback query: when no value is valid today, any record whose Tomdatum
                        ' is '____-__-__' is taken, whatever its Fromdatum.
                        rs.Close()
                        rs = Nothing
                        strSQL = "SELECT Andelstal.[Hyresobjekt-ID], Andelstal.Värde, Andelstal.Fromdatum, Andelstal.Tomdatum"
                        strSQL = strSQL & " FROM Andelstal WHERE (((Andelstal.[Hyresobjekt-ID])=" & hoid & ") AND ((Andelstal.Tomdatum)='____-__-__'));"

                        rs = New ADODB.Recordset
                        rs.Open(strSQL, connobj, 2, 3)

                        If Not rs.EOF Then
                            i = i + 1
                            UtförSQLUttryck("INSERT INTO Mobilinfo_Avtal ([ÖverKund-ID], [Kund-ID], [Hyresobjekt-ID], [Avtals-ID], Rubrik, Rad, Kolumntext1, Kolumntext2, HJ) VALUES (" & ökundid & ", " & kundid & ", " & hoid & ", " & avtid & ", 'Hyresobjekt', " & i & ", 'Andelstal', '" & rs.Fields("Värde").Value & "', " & -1 & ")")
                        End If

                    End If
                    ' This closes rs for both branches; the first recordset was already closed
                    ' before the fallback reopened rs.
                    rs.Close()
                    rs = Nothing

                End If


                i = i + 1
                ' The street is the label, and the postcode and town, joined by a space, form the
                ' value.
                UtförSQLUttryck("INSERT INTO Mobilinfo_Avtal ([ÖverKund-ID], [Kund-ID], [Hyresobjekt-ID], [Avtals-ID], Rubrik, Rad, Kolumntext1, Kolumntext2, HJ) VALUES (" & ökundid & ", " & kundid & ", " & hoid & ", " & avtid & ", 'Hyresobjekt', " & i & ", '" & AvtInfoSqlText(rs2.Fields("Gata").Value) & "', '" & AvtInfoSqlText(rs2.Fields("Postnr").Value) & " " & AvtInfoSqlText(rs2.Fields("Ort").Value) & "', " & 0 & ")")

                i = i + 1
                UtförSQLUttryck("INSERT INTO Mobilinfo_Avtal ([ÖverKund-ID], [Kund-ID], [Hyresobjekt-ID], [Avtals-ID], Rubrik, Rad, Kolumntext1, Kolumntext2, HJ) VALUES (" & ökundid & ", " & kundid & ", " & hoid & ", " & avtid & ", 'Hyresobjekt', " & i & ", 'Kommun:', '" & AvtInfoSqlText(rs2.Fields("Kommun").Value) & "', " & 0 & ")")

                i = i + 1
                UtförSQLUttryck("INSERT INTO Mobilinfo_Avtal ([ÖverKund-ID], [Kund-ID], [Hyresobjekt-ID], [Avtals-ID], Rubrik, Rad, Kolumntext1, Kolumntext2, HJ) VALUES (" & ökundid & ", " & kundid & ", " & hoid & ", " & avtid & ", 'Hyresobjekt', " & i & ", 'Extra:', '" & AvtInfoSqlText(rs2.Fields("extra").Value) & "', " & 0 & ")")

                i = i + 1
                UtförSQLUttryck("INSERT INTO Mobilinfo_Avtal ([ÖverKund-ID], [Kund-ID], [Hyresobjekt-ID], [Avtals-ID], Rubrik, Rad, Kolumntext1, Kolumntext2, HJ) VALUES (" & ökundid & ", " & kundid & ", " & hoid & ", " & avtid & ", 'Hyresobjekt', " & i & ", 'Våning:', '" & AvtInfoSqlText(rs2.Fields("Våning").Value) & "', " & 0 & ")")

                ' A field value of -1 gives 'Ja' and any other value gives 'Nej'. balkong and
                ' altan below follow the same rule.
                If rs2.Fields("hiss").Value = -1 Then
                    i = i + 1
                    UtförSQLUttryck("INSERT INTO Mobilinfo_Avtal ([ÖverKund-ID], [Kund-ID], [Hyresobjekt-ID], [Avtals-ID], Rubrik, Rad, Kolumntext1, Kolumntext2, HJ) VALUES (" & ökundid & ", " & kundid & ", " & hoid & ", " & avtid & ", 'Hyresobjekt', " & i & ", 'Hiss:', 'Ja', " & 0 & ")")
                Else
                    i = i + 1
                    UtförSQLUttryck("INSERT INTO Mobilinfo_Avtal ([ÖverKund-ID], [Kund-ID], [Hyresobjekt-ID], [Avtals-ID], Rubrik, Rad, Kolumntext1, Kolumntext2, HJ) VALUES (" & ökundid & ", " & kundid & ", " & hoid & ", " & avtid & ", 'Hyresobjekt', " & i & ", 'Hiss:', 'Nej', " & 0 & ")")
                End If
                If rs2.Fields("balkong").Value = -1 Then
                    i = i + 1
                    UtförSQLUttryck("INSERT INTO Mobilinfo_Avtal ([ÖverKund-ID], [Kund-ID], [Hyresobjekt-ID], [Avtals-ID], Rubrik, Rad, Kolumntext1, Kolumntext2, HJ) VALUES (" & ökundid & ", " & kundid & ", " & hoid & ", " & avtid & ", 'Hyresobjekt', " & i & ", 'Balkong:', 'Ja', " & 0 & ")")
                Else
                    i = i + 1
                    UtförSQLUttryck("INSERT INTO Mobilinfo_Avtal ([ÖverKund-ID], [Kund-ID], [Hyresobjekt-ID], [Avtals-ID], Rubrik, Rad, Kolumntext1, Kolumntext2, HJ) VALUES (" & ökundid & ", " & kundid & ", " & hoid & ", " & avtid & ", 'Hyresobjekt', " & i & ", 'Balkong:', 'Nej', " & 0 & ")")
                End If

                If rs2.Fields("altan").Value = -1 Then
                    i = i + 1
                    UtförSQLUttryck("INSERT INTO Mobilinfo_Avtal ([ÖverKund-ID], [Kund-ID], [Hyresobjekt-ID], [Avtals-ID], Rubrik, Rad, Kolumntext1, Kolumntext2, HJ) VALUES (" & ökundid & ", " & kundid & ", " & hoid & ", " & avtid & ", 'Hyresobjekt', " & i & ", 'Altan:', 'Ja', " & 0 & ")")
                Else
                    i = i + 1
                    UtförSQLUttryck("INSERT INTO Mobilinfo_Avtal ([ÖverKund-ID], [Kund-ID], [Hyresobjekt-ID], [Avtals-ID], Rubrik, Rad, Kolumntext1, Kolumntext2, HJ) VALUES (" & ökundid & ", " & kundid & ", " & hoid & ", " & avtid & ", 'Hyresobjekt', " & i & ", 'Altan:', 'Nej', " & 0 & ")")
                End If

                rs2.MoveNext()
            End While

            rs2.Close()
            rs2 = Nothing

            ' The owner-share and pledge sections are written only when both the program-wide brf
            ' setting and the object's category brf flag are set.
            If DalrorioMDI.progsetting.brf And objobj.Kategori.brf Then

                'Ägarandelar
                strSQL = "SELECT BRFÄgare.[Hyresobjekt-ID], BRFÄgare.[Hyresgäst-ID], BRFÄgare.Andel, BRFÄgare.From, BRFÄgare.Tom, Hyresgäster.Namn"
                strSQL = strSQL & " FROM BRFÄgare INNER JOIN Hyresgäster ON BRFÄgare.[Hyresgäst-ID] = Hyresgäster.[Hyresgäst-ID]"
                strSQL = strSQL & " WHERE (((BRFÄgare.[Hyresobjekt-ID])=" & hoid & ") AND ((BRFÄgare.[From])<='" & Now.ToShortDateString & "') AND ((BRFÄgare.Tom)>='" & Now.ToShortDateString & "' Or (BRFÄgare.Tom)='____-__-__'));"
                ' Owners valid today are listed with the largest Andel first. Each row shows the
                ' owner's name and the share followed by '%'.
                strSQL = strSQL & " ORDER BY BRFÄgare.Andel DESC;"

                rs2 = New ADODB.Recordset
                rs2.Open(strSQL, connobj, 2, 3)

                While Not rs2.EOF
                    i = i + 1

                    UtförSQLUttryck("INSERT INTO Mobilinfo_Avtal ([ÖverKund-ID], [Kund-ID], [Hyresobjekt-ID], [Avtals-ID], Rubrik, Rad, Kolumntext1, Kolumntext2, HJ) VALUES (" & ökundid & ", " & kundid & ", " & hoid & ", " & avtid & ", 'Ägarandelar', " & i & ", '" & AvtInfoSqlText(rs2.Fields("Namn").Value) & "', '" & rs2.Fields("Andel").Value & "%', " & -1 & ")")

                    rs2.MoveNext()
                End While

                rs2.Close()
                rs2 = Nothing

                'Pantsättning av hyresobjekt
                Dim sp_blankrad As Boolean = False
                Dim lngGammalLangivareID As Long = 0

                strSQL = "SELECT Pantbrev.[Hyresobjekt-ID], Pantbrev.nr, Pantbrev.[From], Pantbrev.Tom, Externakontakter.Namn, Externakontakter.[Kontakt-ID]"
                strSQL = strSQL & " FROM Pantbrev INNER JOIN Externakontakter ON Pantbrev.[Långivare-ID] = Externakontakter.[Kontakt-ID]"
                strSQL = strSQL & " WHERE (((Pantbrev.[Hyresobjekt-ID])=" & hoid & ") AND (Pantbrev.Tom >= '" & Now.ToShortDateString & "' OR Pantbrev.Tom = '____-__-__'))"
                ' Sorting by lender name and then Kontakt-ID keeps each lender's notes together,
                ' so the change check below emits one Långivare heading per lender. From orders
                ' the notes within each lender.
                strSQL = strSQL & " ORDER BY Externakontakter.Namn, Externakontakter.[Kontakt-ID], Pantbrev.[From];"

                rs2 = New ADODB.Recordset
                rs2.Open(strSQL, connobj, 2, 3)

                While Not rs2.EOF

                    ' sp_blankrad starts each record as True. It is cleared when Tom is before
                    ' today (unless Tom is '____-__-__') or when From is after today, and only
                    ' records still True are written.
                    sp_blankrad = True
                    If rs2.Fields("Tom").Value < Now.ToShortDateString And rs2.Fields("Tom").Value <> "____-__-__" Then
                        sp_blankrad = False

                    ElseIf rs2.Fields("From").Value > Now.ToShortDateString And Now.ToShortDateString <> "____-__-__" Then
                        sp_blankrad = False
                    End If

                    If sp_blankrad Then
                        ' lngGammalLangivareID starts at 0, so the first written note gets a
                        ' heading. A new heading appears only when Kontakt-ID changes between
                        ' written notes, and skipped notes never update the stored ID.
                        If lngGammalLangivareID <> rs2.Fields("Kontakt-ID").Value Then
                            i = i + 1
                            UtförSQLUttryck("INSERT INTO Mobilinfo_Avtal ([ÖverKund-ID], [Kund-ID], [Hyresobjekt-ID], [Avtals-ID], Rubrik, Rad, Kolumntext1, Kolumntext2, HJ) VALUES (" & ökundid & ", " & kundid & ", " & hoid & ", " & avtid & ", 'Pantsättning', " & i & ", 'Långivare', '" & AvtInfoSqlText(rs2.Fields("Namn").Value) & "', " & 0 & ")")
                            lngGammalLangivareID = rs2.Fields("Kontakt-ID").Value
                        End If

                        i = i + 1
                        ' Each written note adds two rows: its number, then its From date labelled
                        ' Pants.datum.
                        UtförSQLUttryck("INSERT INTO Mobilinfo_Avtal ([ÖverKund-ID], [Kund-ID], [Hyresobjekt-ID], [Avtals-ID], Rubrik, Rad, Kolumntext1, Kolumntext2, HJ) VALUES (" & ökundid & ", " & kundid & ", " & hoid & ", " & avtid & ", 'Pantsättning', " & i & ", 'Nr', '" & AvtInfoSqlText(rs2.Fields("nr").Value) & "', " & 0 & ")")

                        i = i + 1
                        UtförSQLUttryck("INSERT INTO Mobilinfo_Avtal ([ÖverKund-ID], [Kund-ID], [Hyresobjekt-ID], [Avtals-ID], Rubrik, Rad, Kolumntext1, Kolumntext2, HJ) VALUES (" & ökundid & ", " & kundid & ", " & hoid & ", " & avtid & ", 'Pantsättning', " & i & ", 'Pants.datum', '" & AvtInfoSqlText(rs2.Fields("From").Value) & "', " & 0 & ")")
                    End If

                    rs2.MoveNext()
                End While

                rs2.Close()
                rs2 = Nothing

            End If


            'Vindsförråd
            strSQL = "SELECT Förråd.nr, Förråd.typ, Förråd.[Hyresobjekt-ID]"
            ' Only the first Vindsförråd record supplies a number; with no record the value is
            ' 'Nej'. Either way exactly one row is written, and the same holds for Källarförråd
            ' below.
            strSQL = strSQL & " FROM Förråd WHERE (((Förråd.[Hyresobjekt-ID])=" & hoid & ") AND typ = 'Vindsförråd');"

            rs2 = New ADODB.Recordset
            rs2.Open(strSQL, connobj, 2, 3)
            If Not rs2.EOF Then
                i = i + 1
                UtförSQLUttryck("INSERT INTO Mobilinfo_Avtal ([ÖverKund-ID], [Kund-ID], [Hyresobjekt-ID], [Avtals-ID], Rubrik, Rad, Kolumntext1, Kolumntext2, HJ) VALUES (" & ökundid & ", " & kundid & ", " & hoid & ", " & avtid & ", 'Hyresobjekt', " & i & ", 'Vindsförråd:', 'Nr: " & AvtInfoSqlText(rs2.Fields("nr").Value) & "', " & 0 & ")")
            Else
                i = i + 1
                UtförSQLUttryck("INSERT INTO Mobilinfo_Avtal ([ÖverKund-ID], [Kund-ID], [Hyresobjekt-ID], [Avtals-ID], Rubrik, Rad, Kolumntext1, Kolumntext2, HJ) VALUES (" & ökundid & ", " & kundid & ", " & hoid & ", " & avtid & ", 'Hyresobjekt', " & i & ", 'Vindsförråd:', 'Nej', " & 0 & ")")
            End If

            rs2.Close()
            rs2 = Nothing


            'Källarförråd
            strSQL = "SELECT Förråd.nr, Förråd.typ, Förråd.[Hyresobjekt-ID]"
            strSQL = strSQL & " FROM Förråd WHERE (((Förråd.[Hyresobjekt-ID])=" & hoid & ") AND typ = 'Källarförråd');"

            rs2 = New ADODB.Recordset
            rs2.Open(strSQL, connobj, 2, 3)
            If Not rs2.EOF Then
                i = i + 1
                UtförSQLUttryck("INSERT INTO Mobilinfo_Avtal ([ÖverKund-ID], [Kund-ID], [Hyresobjekt-ID], [Avtals-ID], Rubrik, Rad, Kolumntext1, Kolumntext2, HJ) VALUES (" & ökundid & ", " & kundid & ", " & hoid & ", " & avtid & ", 'Hyresobjekt', " & i & ", 'Källarförråd:', 'Nr: " & AvtInfoSqlText(rs2.Fields("nr").Value) & "', " & 0 & ")")
            Else
                i = i + 1
                UtförSQLUttryck("INSERT INTO Mobilinfo_Avtal ([ÖverKund-ID], [Kund-ID], [Hyresobjekt-ID], [Avtals-ID], Rubrik, Rad, Kolumntext1, Kolumntext2, HJ) VALUES (" & ökundid & ", " & kundid & ", " & hoid & ", " & avtid & ", 'Hyresobjekt', " & i & ", 'Källarförråd:', 'Nej', " & 0 & ")")
            End If

            rs2.Close()
            rs2 = Nothing


            ' Contract-specific sections run only for a positive avtid. Otherwise control goes
            ' straight to Åtgärder.
            If avtid > 0 Then

                'Avtal
                strSQL = "SELECT Avtal.[Avtals-ID], Avtal.Fromdatum, Avtal.Tomdatum, Förlängning.Namn AS Förlnamn, Uppsägning.Namn AS Uppsnamn, Avtal.Uppsagt, Avtal.bgpg, Förskott.Ursprungsbelopp AS FörOrg, Förskott.Belopp AS FörBel"
                ' Uppsägning and Förlängning are inner joins, so a contract without matching rows
                ' in either table writes no Avtal rows. Förskott is a left join, so FörBel can be
                ' DBNull. If several Förskott rows exist, only the first is used.
                strSQL = strSQL & " FROM ((Avtal INNER JOIN Uppsägning ON Avtal.[UppsägningsTid-ID] = Uppsägning.[Uppsägnings-ID]) INNER JOIN Förlängning ON Avtal.[FörlängningsTid-ID] = Förlängning.[Förlängnings-ID]) LEFT JOIN Förskott ON Avtal.[Avtals-ID] = Förskott.[Avtals-ID]"
                strSQL = strSQL & " WHERE (((Avtal.[Avtals-ID])=" & avtid & "));"

                rs2 = New ADODB.Recordset
                rs2.Open(strSQL, connobj, 2, 3)

                If Not rs2.EOF Then
                    i = i + 1
                    UtförSQLUttryck("INSERT INTO Mobilinfo_Avtal ([ÖverKund-ID], [Kund-ID], [Hyresobjekt-ID], [Avtals-ID], Rubrik, Rad, Kolumntext1, Kolumntext2, HJ) VALUES (" & ökundid & ", " & kundid & ", " & hoid & ", " & avtid & ", 'Avtal', " & i & ", 'From.: " & AvtInfoSqlText(rs2.Fields("Fromdatum").Value) & "', 'Tom:" & AvtInfoSqlText(rs2.Fields("Tomdatum").Value) & "', " & 0 & ")")

                    i = i + 1
                    UtförSQLUttryck("INSERT INTO Mobilinfo_Avtal ([ÖverKund-ID], [Kund-ID], [Hyresobjekt-ID], [Avtals-ID], Rubrik, Rad, Kolumntext1, Kolumntext2, HJ) VALUES (" & ökundid & ", " & kundid & ", " & hoid & ", " & avtid & ", 'Avtal', " & i & ", 'Upps.tid: " & AvtInfoSqlText(rs2.Fields("Uppsnamn").Value) & "', 'Förl.tid:" & AvtInfoSqlText(rs2.Fields("Förlnamn").Value) & "', " & 0 & ")")

                    ' i is incremented once before the branch, so both the 'Ja' and 'Nej' inserts
                    ' use the same Rad.
                    i = i + 1
                    If rs2.Fields("Uppsagt").Value = 0 Then
                        UtförSQLUttryck("INSERT INTO Mobilinfo_Avtal ([ÖverKund-ID], [Kund-ID], [Hyresobjekt-ID], [Avtals-ID], Rubrik, Rad, Kolumntext1, Kolumntext2, HJ) VALUES (" & ökundid & ", " & kundid & ", " & hoid & ", " & avtid & ", 'Avtal', " & i & ", 'Uppsagt:', 'Nej', " & 0 & ")")
                    Else
                        UtförSQLUttryck("INSERT INTO Mobilinfo_Avtal ([ÖverKund-ID], [Kund-ID], [Hyresobjekt-ID], [Avtals-ID], Rubrik, Rad, Kolumntext1, Kolumntext2, HJ) VALUES (" & ökundid & ", " & kundid & ", " & hoid & ", " & avtid & ", 'Avtal', " & i & ", 'Uppsagt:', 'Ja', " & 0 & ")")
                    End If

                    If Not rs2.Fields("FörBel").Value Is System.DBNull.Value Then
                        i = i + 1
                        UtförSQLUttryck("INSERT INTO Mobilinfo_Avtal ([ÖverKund-ID], [Kund-ID], [Hyresobjekt-ID], [Avtals-ID], Rubrik, Rad, Kolumntext1, Kolumntext2, HJ) VALUES (" & ökundid & ", " & kundid & ", " & hoid & ", " & avtid & ", 'Avtal', " & i & ", 'Förskott: ', '" & rs2.Fields("FörBel").Value & "', " & -1 & ")")
                    End If
                End If

                rs2.Close()
                rs2 = Nothing


                'Deposition
                strSQL = "SELECT * FROM Deposition WHERE [Avtals-ID] = " & avtid & " AND (återbetaldnär = '    -  -' OR återbetaldnär = '____-__-__');"

                rs2 = New ADODB.Recordset
                rs2.Open(strSQL, connobj, 2, 3)

                If Not rs2.EOF Then
                    If Not rs2.Fields("depBel").Value Is System.DBNull.Value Then
                        i = i + 1
                        UtförSQLUttryck("INSERT INTO Mobilinfo_Avtal ([ÖverKund-ID], [Kund-ID], [Hyresobjekt-ID], [Avtals-ID], Rubrik, Rad, Kolumntext1, Kolumntext2, HJ) VALUES (" & ökundid & ", " & kundid & ", " & hoid & ", " & avtid & ", 'Avtal', " & i & ", 'Deposition: ', '" & rs2.Fields("DepBel").Value & "', " & -1 & ")")
                    End If
                End If

                rs2.Close()
                rs2 = Nothing


                'Avtalsobjekt

                Dim dblmarshyra As Double = 0
                ' dblmarshyra and AvisSatt are shared with the Tillägg section. AvisSatt is
                ' captured from the first current contract line and reused there to choose the
                ' divisor.
                Dim AvisSatt As String = ""

                strSQL = "SELECT Avtalsrader.[Avtals-ID], Avtalsrader.Belopp, Avtalsrader.Fromdatum, Avtalsrader.Tomdatum, Avtalsrader.Textpåavi, Kategorier.KategoriNamn, Avtal.Avisätt"
                strSQL = strSQL & " FROM ((Avtalsrader INNER JOIN Avtal ON Avtalsrader.[Avtals-ID] = Avtal.[Avtals-ID]) INNER JOIN Hyresobjekt ON Avtal.[Hyresobjekt-ID] = Hyresobjekt.[HyresObjekt-ID]) INNER JOIN Kategorier ON Hyresobjekt.[Kategori-ID] = Kategorier.[Kategori-ID]"
                ' This selects contract lines valid today, but only the first selected line is
                ' written, because an If is used here rather than a loop.
                strSQL = strSQL & " WHERE (((Avtalsrader.[Avtals-ID])=" & avtid & ") AND ((Avtalsrader.Fromdatum)<='" & Now.ToShortDateString & "') AND ((Avtalsrader.Tomdatum)>='" & Now.ToShortDateString & "' Or (Avtalsrader.Tomdatum)='____-__-__'));"

                rs2 = New ADODB.Recordset
                rs2.Open(strSQL, connobj, 2, 3)

                If Not rs2.EOF Then

                    AvisSatt = rs2.Fields("Avisätt").Value

                    ' The divisor depends on Avisätt: 12 for Månadsvis, 4 for Kvartalssvis, 2 for
                    ' Halvårsvis, 1 for Årsvis. The result is then rounded half up. For example,
                    ' Belopp 24010 with Kvartalssvis gives 6002.5, plus 0.5 is 6003, and Fix gives
                    ' 6003. Any other Avisätt leaves dblmarshyra at 0.
                    If rs2.Fields("Avisätt").Value = "Månadsvis" Then
                        dblmarshyra = Fix(rs2.Fields("Belopp").Value / 12 + 0.5)

                    ElseIf rs2.Fields("Avisätt").Value = "Kvartalssvis" Then
                        dblmarshyra = Fix(rs2.Fields("Belopp").Value / 4 + 0.5)

                    ElseIf rs2.Fields("Avisätt").Value = "Halvårsvis" Then
                        dblmarshyra = Fix(rs2.Fields("Belopp").Value / 2 + 0.5)

                    ElseIf rs2.Fields("Avisätt").Value = "Årsvis" Then
                        dblmarshyra = Fix(rs2.Fields("Belopp").Value + 0.5)
                    End If

                    i = i + 1

                    ' The label is Textpåavi when it is neither null nor empty; otherwise the
                    ' category name is used.
                    If Not rs2.Fields("Textpåavi").Value Is System.DBNull.Value Then
                        If rs2.Fields("Textpåavi").Value <> "" Then
                            UtförSQLUttryck("INSERT INTO Mobilinfo_Avtal ([ÖverKund-ID], [Kund-ID], [Hyresobjekt-ID], [Avtals-ID], Rubrik, Rad, Kolumntext1, Kolumntext2, HJ) VALUES (" & ökundid & ", " & kundid & ", " & hoid & ", " & avtid & ", 'Avtalsrader', " & i & ", '" & AvtInfoSqlText(rs2.Fields("Textpåavi").Value) & "', '" & Format(dblmarshyra, "") & "', " & -1 & ")")
                        Else
                            UtförSQLUttryck("INSERT INTO Mobilinfo_Avtal ([ÖverKund-ID], [Kund-ID], [Hyresobjekt-ID], [Avtals-ID], Rubrik, Rad, Kolumntext1, Kolumntext2, HJ) VALUES (" & ökundid & ", " & kundid & ", " & hoid & ", " & avtid & ", 'Avtalsrader', " & i & ", '" & AvtInfoSqlText(rs2.Fields("KategoriNamn").Value) & "', '" & Format(dblmarshyra, "") & "', " & -1 & ")")
                        End If
                    Else
                        UtförSQLUttryck("INSERT INTO Mobilinfo_Avtal ([ÖverKund-ID], [Kund-ID], [Hyresobjekt-ID], [Avtals-ID], Rubrik, Rad, Kolumntext1, Kolumntext2, HJ) VALUES (" & ökundid & ", " & kundid & ", " & hoid & ", " & avtid & ", 'Avtalsrader', " & i & ", '" & AvtInfoSqlText(rs2.Fields("KategoriNamn").Value) & "', '" & Format(dblmarshyra, "") & "', " & -1 & ")")
                    End If

                End If

                rs2.Close()
                rs2 = Nothing

                'Avtalstillägg
                strSQL = "SELECT Tillägg.[Avtals-ID], Tilläggskoder.Namn, Tillägg.Belopp, Tillägg.Fromdatum, Tillägg.Tomdatum, Tillägg.Ordningstal, Tillägg.Textpåavi, Tillägg.Engångsbelopp"
                strSQL = strSQL & " FROM Tillägg INNER JOIN Tilläggskoder ON Tillägg.[Kod-ID] = Tilläggskoder.[Kod-ID]"
                strSQL = strSQL & " WHERE (((Tillägg.[Avtals-ID])=" & avtid & ") AND ((Tillägg.Fromdatum)<='" & Now.ToShortDateString & "') AND ((Tillägg.Tomdatum)>='" & Now.ToShortDateString & "' Or (Tillägg.Tomdatum)='____-__-__'))"
                ' Additions valid today are each written as one Avtalsrader row, in Ordningstal
                ' order.
                strSQL = strSQL & " ORDER BY Tillägg.Ordningstal;"

                rs2 = New ADODB.Recordset
                rs2.Open(strSQL, connobj, 2, 3)

                While Not rs2.EOF

                    ' An addition with Engångsbelopp = -1 shows its full Belopp, rounded, without
                    ' dividing. Other additions are divided by the same period divisor as the
                    ' contract line.
                    If rs2.Fields("Engångsbelopp").Value = -1 Then
                        dblmarshyra = Fix(rs2.Fields("Belopp").Value + 0.5)
                    Else

                        If AvisSatt = "Månadsvis" Then
                            dblmarshyra = Fix(rs2.Fields("Belopp").Value / 12 + 0.5)

                        ElseIf AvisSatt = "Kvartalssvis" Then
                            dblmarshyra = Fix(rs2.Fields("Belopp").Value / 4 + 0.5)

                        ElseIf AvisSatt = "Halvårsvis" Then
                            dblmarshyra = Fix(rs2.Fields("Belopp").Value / 2 + 0.5)

                        ElseIf AvisSatt = "Årsvis" Then
                            dblmarshyra = Fix(rs2.Fields("Belopp").Value + 0.5)
                        End If
                    End If

                    i = i + 1

                    ' The label falls back to the addition code's Namn when Textpåavi is null or
                    ' empty.
                    If Not rs2.Fields("Textpåavi").Value Is System.DBNull.Value Then
                        If rs2.Fields("Textpåavi").Value <> "" Then
                            UtförSQLUttryck("INSERT INTO Mobilinfo_Avtal ([ÖverKund-ID], [Kund-ID], [Hyresobjekt-ID], [Avtals-ID], Rubrik, Rad, Kolumntext1, Kolumntext2, HJ) VALUES (" & ökundid & ", " & kundid & ", " & hoid & ", " & avtid & ", 'Avtalsrader', " & i & ", '" & AvtInfoSqlText(rs2.Fields("Textpåavi").Value) & "', '" & Format(dblmarshyra, "") & "', " & -1 & ")")
                        Else
                            UtförSQLUttryck("INSERT INTO Mobilinfo_Avtal ([ÖverKund-ID], [Kund-ID], [Hyresobjekt-ID], [Avtals-ID], Rubrik, Rad, Kolumntext1, Kolumntext2, HJ) VALUES (" & ökundid & ", " & kundid & ", " & hoid & ", " & avtid & ", 'Avtalsrader', " & i & ", '" & AvtInfoSqlText(rs2.Fields("Namn").Value) & "', '" & Format(dblmarshyra, "") & "', " & -1 & ")")
                        End If
                    Else
                        UtförSQLUttryck("INSERT INTO Mobilinfo_Avtal ([ÖverKund-ID], [Kund-ID], [Hyresobjekt-ID], [Avtals-ID], Rubrik, Rad, Kolumntext1, Kolumntext2, HJ) VALUES (" & ökundid & ", " & kundid & ", " & hoid & ", " & avtid & ", 'Avtalsrader', " & i & ", '" & AvtInfoSqlText(rs2.Fields("Namn").Value) & "', '" & Format(dblmarshyra, "") & "', " & -1 & ")")
                    End If

                    rs2.MoveNext()
                End While

                rs2.Close()
                rs2 = Nothing


                'Avista betalningar
                Dim lngDagarSencrus As Long = 0
                Dim lngAviserNaratigast As Long = 0
                Dim lngdagar As Integer = 0


                strSQL = "SELECT Avier.[Avtals-ID], Avier.FFDatum, Avier.Fullbetald"
                ' Only notices with a Fullbetald value other than '____-__-__' count toward the
                ' average.
                strSQL = strSQL & " FROM Avier WHERE (((Avier.[Avtals-ID])=" & avtid & ") AND ((Avier.Fullbetald)<>'____-__-__'))"
                strSQL = strSQL & " ORDER BY Avier.FFDatum;"

                rs2 = New ADODB.Recordset
                rs2.Open(strSQL, connobj, 2, 3)

                While Not rs2.EOF
                    ' This counts the days from FFDatum to Fullbetald, which is negative when
                    ' Fullbetald is earlier. CDate parses using the current culture, so an
                    ' unparsable value throws and ends in the Catch.
                    lngdagar = DateDiff(DateInterval.Day, CDate(rs2.Fields("FFDatum").Value), CDate(rs2.Fields("Fullbetald").Value))
                    lngDagarSencrus = lngDagarSencrus + lngdagar
                    lngAviserNaratigast += 1
                    rs2.MoveNext()
                End While

                rs2.Close()
                rs2 = Nothing

                ' The average is written only when at least one notice was counted, which avoids
                ' dividing by zero. It is rounded to one decimal: 25 days over 3 notices gives
                ' 83.33, plus 0.5 is 83.83, Fix gives 83, and dividing by 10 gives 8.3.
                If lngAviserNaratigast > 0 Then
                    i = i + 1
                    UtförSQLUttryck("INSERT INTO Mobilinfo_Avtal ([ÖverKund-ID], [Kund-ID], [Hyresobjekt-ID], [Avtals-ID], Rubrik, Rad, Kolumntext1, Kolumntext2, HJ) VALUES (" & ökundid & ", " & kundid & ", " & hoid & ", " & avtid & ", 'Obetalda avier', " & i & ", 'Betalninssnitt:', '" & Fix(lngDagarSencrus / lngAviserNaratigast * 10 + 0.5) / 10 & "', " & -1 & ")")
                End If

                Dim strDatumnu As String = ""

                'Obetalda avier

                strSQL = "SELECT Avier.[Avtals-ID], Avier.FFDatum, Avier.Rest, Avier.[From]"
                ' Every notice with FFDatum before today and a positive Rest gets a row. Its label
                ' is built from From by GörOmDatum, and its value is Rest.
                strSQL = strSQL & " FROM Avier WHERE (((Avier.[Avtals-ID])=" & avtid & ") AND ((Avier.FFDatum)<'" & Now.ToShortDateString & "') AND ((Avier.Rest)>0))"
                strSQL = strSQL & " ORDER BY Avier.FFDatum;"

                rs2 = New ADODB.Recordset
                rs2.Open(strSQL, connobj, 2, 3)

                While Not rs2.EOF
                    strDatumnu = reals.GörOmDatum(rs2.Fields("From").Value, cl_skapa.Class1.Datumformat.MånadochÅr)
                    i = i + 1
                    UtförSQLUttryck("INSERT INTO Mobilinfo_Avtal ([ÖverKund-ID], [Kund-ID], [Hyresobjekt-ID], [Avtals-ID], Rubrik, Rad, Kolumntext1, Kolumntext2, HJ) VALUES (" & ökundid & ", " & kundid & ", " & hoid & ", " & avtid & ", 'Obetalda avier', " & i & ", '" & strDatumnu & "', '" & Format(rs2.Fields("Rest").Value, "") & "', " & -1 & ")")

                    rs2.MoveNext()
                End While

                rs2.Close()
                rs2 = Nothing

            End If

            'Åtgärder
            strSQL = "SELECT Åtgärder.[Åtg-ID], Åtgärder.fa, Åtgärder.Datum, Åtgärder.Beskrivning, Åtgärder.Utförd, Åtgärder.ho, Åtgärder.[Kod-ID], Åtgärdskoder.Namn"
            strSQL = strSQL & " FROM Åtgärder LEFT JOIN Åtgärdskoder ON Åtgärder.[Kod-ID] = Åtgärdskoder.[Kod-ID]"
            ' This selects actions on the object whose Utförd is 0, oldest Datum first. The left
            ' join leaves Namn null when the action has no code.
            strSQL = strSQL & " WHERE(((Åtgärder.ho) = " & hoid & ") And ((Åtgärder.Utförd) = 0))"
            strSQL = strSQL & " ORDER BY Åtgärder.Datum;"

            rs1 = New ADODB.Recordset
            rs1.Open(strSQL, connobj, 2, 3)

            While Not rs1.EOF
                i = i + 1

                ' The code's Namn is used as the label when present; otherwise the action's
                ' Beskrivning is used. Datum is always the value.
                If Not rs1.Fields("Namn").Value Is System.DBNull.Value Then

                    ' These rows go to Mobilinfo_Fastighetinfo, with hoid in Fastighets-ID. Their
                    ' Rad numbers continue the counter used for the contract rows, and the section
                    ' runs whether or not avtid is positive.
                    UtförSQLUttryck("INSERT INTO Mobilinfo_Fastighetinfo ([ÖverKund-ID], [Kund-ID], [Fastighets-ID], Rubrik, Rad, Kolumntext1, Kolumntext2, HJ) VALUES (" & ökundid & ", " & kundid & ", " & hoid & ", 'Åtgärder', " & i & ", '" & AvtInfoSqlText(rs1.Fields("Namn").Value) & "', '" & AvtInfoSqlText(rs1.Fields("Datum").Value) & "', " & 0 & ")")
                Else
                    UtförSQLUttryck("INSERT INTO Mobilinfo_Fastighetinfo ([ÖverKund-ID], [Kund-ID], [Fastighets-ID], Rubrik, Rad, Kolumntext1, Kolumntext2, HJ) VALUES (" & ökundid & ", " & kundid & ", " & hoid & ", 'Åtgärder', " & i & ", '" & AvtInfoSqlText(rs1.Fields("Beskrivning").Value) & "', '" & AvtInfoSqlText(rs1.Fields("Datum").Value) & "', " & 0 & ")")
                End If
                rs1.MoveNext()
            End While

            rs1.Close()
            rs1 = Nothing

            Return True

        Catch ex As Exception
            ' The exception is only stored in fel and is not rethrown. Rows inserted before the
            ' failure are not removed by this method.
            fel = ex
            ' Each helper call closes its recordset only if it exists and is still open, so
            ' recordsets already closed or never created are passed over.
            AvtInfoStängRs(rs)
            AvtInfoStängRs(rs1)
            AvtInfoStängRs(rs2)
            Return False

        End Try

    End Function

    ''' <summary>
    ''' Turns a field value into text for a quoted SQL literal: DBNull becomes an empty string, and
    ''' each single quote is doubled, so a'b becomes a''b and stays inside the surrounding quotes.
    ''' </summary>
    Private Shared Function AvtInfoSqlText(ByVal värde As Object) As String
        If IsDBNull(värde) Then Return ""
        Return Replace(CStr(värde), "'", "''")
    End Function

    ''' <summary>
    ''' In ADO, State 0 means closed. Checking for Nothing and for State 0 keeps the Catch block
    ''' from calling Close on a missing or already closed recordset.
    ''' </summary>
    Private Shared Sub AvtInfoStängRs(ByVal r As ADODB.Recordset)
        If r IsNot Nothing AndAlso r.State <> 0 Then r.Close()
    End Sub


End Class
