' Builds the notices for the selected rental objects and months and shows them on this form.
' BeräknaAvier can first widen aviho with objects whose contracts are linked in Samaviserat. It
' then reads each object's contract rows month by month, skips periods that already have a notice,
' and turns each contract into one notice. A notice holds base rows plus index, percentage,
' rent-free and supplement rows. Finished notices are routed into delivery groups, rounded to
' whole amounts and split by the sign of their total, and the non-negative ones go to
' MyAviBatch.avier and ListaAvier. State is shared with the rest of the class through aviho,
' avinr, nollaavier and MyAviBatch.
Partial Public Class Avisera
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Returns nothing; its results land in MyAviBatch.avier, nollaavier and the form controls.
    ''' Many locals carry state from one record to the next: avi, avirader and avirad hold the
    ''' notice being built until a new contract id appears or the row loop ends, and avtalid = 0
    ''' means no notice is open. Dates are compared as text throughout, so the code relies on
    ''' ToShortDateString giving yyyy-MM-dd: Substring(8, 2) is read as the day of the month, and
    ''' string order has to match date order.
    ''' </summary>
    Sub BeräknaAvier()
        Dim avi As Avisering.avi
        Dim nyavi As Boolean
        Dim avirader As Avisering.aviradColl
        Dim avirad As Avisering.avirad
        Dim objekt As cl_skapa.hyresobjekt
        Dim avtal As cl_skapa.avtal
        Dim avitotbelopp As Double
        Dim specrader() As String
        Dim sql As String = ""
        Dim rs, rs2 As ADODB.Recordset
        Dim datumfrom, datumtom As Date
        Dim avtalid As Long
        Dim antaldagar As Integer
        Dim belopp As Double
        ' OK, OK2 and avileverans are the three groups a finished notice can be routed to. When a
        ' grouping choice is active they are merged back into OK near the end, in the order
        ' avileverans, OK2, OK.
        Dim OK As New Avisering.AviCollection
        Dim hyresgäst As cl_skapa.hyresgäst
        Dim fastighetsägare As cl_skapa.Fastägare
        Dim skapaocr As New Avisering.Class1
        Dim gåigenom As Boolean
        Dim meddelande As String = ""
        Dim nyrad As String = vbCrLf
        Dim redanaviserad As Boolean
        Dim ocrnr As String = ""
        ' aviekvo is a running id that starts at 0 and is raised by one for each notice created.
        ' The notice stores it in avi.id and every row built for that notice stores it in aviid,
        ' which is what ties rows to their notice during this method.
        Dim aviekvo As Long = 0
        Dim medsamaviserad As Boolean = False
        Dim avirsw As Avisering.aviradColl
        ' kraftenfrom turns True when a rent-free span of the current contract starts on the first
        ' day of the period. It stops a monthly contract from being noticed, and it also blocks
        ' the finishing step that runs after the row loop. It is reset only when a new contract is
        ' opened.
        Dim kraftenfrom As Boolean = False
        ' medåret counts rent-free spans that lie wholly inside the period's calendar year, and
        ' medåretbelopp sums the debit of the spans not marked gratis. Together they give the
        ' monthly "Tillägg hyresfria månader" row as medåretbelopp / (12 - medåret).
        Dim medåret As Integer = 0
        Dim medåretbelopp As Double = 0
        Dim text2 As String = ""
        Dim text As String = ""
        Dim ärdeokayaonarsvisa As Integer = 0
        Dim nyttobjekt As Boolean = False
        Dim spec As String = ""
        Dim OK2 As New Avisering.AviCollection
        Dim avileverans As New Avisering.AviCollection
        Dim avirow As Avisering.avirad
        Dim datumet As String
        Dim visningen As Boolean
        Dim datumvalt As String
        Dim positivaavier As Avisering.AviCollection
        ' nollaavier is a class-level collection, reset here so that it only reflects this run. It
        ' is reset again just before the sign split at the end, which is where notices with a
        ' negative total are put into it.
        nollaavier = New Avisering.AviCollection
        ' ärdeokayaonarsvisa takes ComboBox4.SelectedIndex only when stegversion exceeds 1,
        ' otherwise it stays 0. Values 1 to 3 choose how finished notices are split among
        ' avileverans, OK2 and OK. Any other value, including -1 when the combo box has no
        ' selection, sends every notice to OK and skips the merge at the end.
        If DalrorioMDI.progsetting.stegversion > 1 Then ärdeokayaonarsvisa = ComboBox4.SelectedIndex

        Label5.Text = "Beräknar avier..."
        Label26.Text = "Beräknar:"
        Label26.Visible = True
        ' Refresh repaints Label26 at once. The loops below run on the UI thread without yielding,
        ' so the label would otherwise show nothing new until the method returns.
        Label26.Refresh()

        skapaocr.conn = DalrorioMDI.connobj
        skapaocr.progsetting = DalrorioMDI.progsetting
        ' avinr is seeded from skapaocr.LastAvinr(0) and raised by one for each notice created; it
        ' forms the leading digits of avi.nr, so numbering continues from the value returned here.
        ' conn and progsetting are assigned before the first call on skapaocr, and the same
        ' instance later builds the OCR references.
        avinr = skapaocr.LastAvinr(0)
        aviekvo = 0

        'kolla i samaviserat och ta med objekten för de samaviserade avtalen
        If DalrorioMDI.progsetting.stegversion > 99 And DalrorioMDI.progsetting.taalltidmedsamaviserat Then
            ' The co-notice expansion runs only when stegversion exceeds 99 and
            ' taalltidmedsamaviserat is set. Each pass scans aviho for contracts linked through
            ' Samaviserat and appends the linked contracts' objects. The Do loop repeats while a
            ' pass added something, in either direction, so a chain of links A to B to C is
            ' followed to its end. aviho only grows, and an object is added only when it is not
            ' already present, so the loop ends.
            Do
                nyttobjekt = False
                medsamaviserad = False
                ' After an object is appended, the inner month loop finishes and the Exit For
                ' below leaves this For Each before it advances again. The Do loop then restarts
                ' the scan from the first object, now including the new one.
                For Each ho As cl_skapa.hyresobjekt In aviho
                    For Each period As Avisering.avimånad In MyAviBatch.månader ' månaderna vi ska avisera
                        ' The period for each month runs from the day after period.ffdatum to one
                        ' month later minus a day. Example: ffdatum 2024-03-31 gives datumfrom
                        ' 2024-04-01, then 2024-05-01, then datumtom 2024-04-30. The same three
                        ' steps are repeated wherever a period is needed below.
                        datumfrom = period.ffdatum
                        datumfrom = DateAdd(DateInterval.Day, 1, datumfrom)
                        datumtom = DateAdd(DateInterval.Month, 1, datumfrom)
                        datumtom = DateAdd(DateInterval.Day, -1, datumtom)
                        ' Finds the contract rows (Avtalsrader) of this object where both the
                        ' row's span and its contract's span overlap datumfrom..datumtom. An open
                        ' end is stored as the literal '____-__-__' and is OR-ed in explicitly.
                        ' Because of the ORDER BY, the first record belongs to the lowest contract
                        ' id.
                        sql = "SELECT Hyresobjekt.[HyresObjekt-ID], Avtal.[Avtals-ID], Avtal.Månader, Avtal.Aviadress, Avtal.Avisätt, Avtal.[Hyresgäst-ID], Avtalsrader.Fromdatum, Avtalsrader.Tomdatum, Avtalsrader.Belopp, Avtalsrader.Moms, Avtalsrader.Momssats, Avtalsrader.Textpåavi, Avtal.bgpg, Hyresgäster.Namn, FastighetsAdresser.Gata, FastighetsAdresser.Postnr, FastighetsAdresser.Ort, Fastigheter.Kst, Fastighetsägare.Bolag"
                        sql = sql & " FROM ((((((Hyresobjekt INNER JOIN Avtal ON Hyresobjekt.[HyresObjekt-ID] = Avtal.[Hyresobjekt-ID]) LEFT JOIN Hyresgäster ON Avtal.[Hyresgäst-ID] = Hyresgäster.[Hyresgäst-ID]) INNER JOIN Fastigheter ON Hyresobjekt.[Fastighets-ID] = Fastigheter.[Fastighets-ID]) INNER JOIN Fastighetsägare ON Fastigheter.[Fastighetsägare-ID] = Fastighetsägare.[Fastighetsägare-ID]) LEFT JOIN FastighetsAdresser ON Hyresobjekt.[Adress-ID] = FastighetsAdresser.[Adress-ID]) INNER JOIN Kategorier ON Hyresobjekt.[Kategori-ID] = Kategorier.[Kategori-ID]) INNER JOIN Avtalsrader ON Avtal.[Avtals-ID] = Avtalsrader.[Avtals-ID]"
                        sql = sql & " WHERE (((Hyresobjekt.[HyresObjekt-ID])=" & ho.HyresobjektID & ") AND ((Avtalsrader.Fromdatum)<='" & datumtom.ToShortDateString & "') AND ((Avtalsrader.Tomdatum)>='" & datumfrom.ToShortDateString & "' Or (Avtalsrader.Tomdatum)='____-__-__') AND ((Avtal.Fromdatum)<='" & datumtom.ToShortDateString & "') AND ((Avtal.Tomdatum)>='" & datumfrom.ToShortDateString & "' Or (Avtal.Tomdatum)='____-__-__'))"
                        sql = sql & " ORDER BY Hyresobjekt.[HyresObjekt-ID], Avtal.[Avtals-ID], Avtalsrader.Fromdatum;"
                        rs = New ADODB.Recordset
                        ' Open passes the ADODB values 2 (adOpenDynamic) and 3 (adLockOptimistic),
                        ' as every recordset in this method does.
                        rs.Open(sql, DalrorioMDI.connobj, 2, 3)
                        If Not rs.EOF Then
                            ' Only the first record is read. So in this scan, only the
                            ' lowest-numbered contract active in the month is checked for links,
                            ' and any other contracts of the same object are not followed.
                            avtalid = rs.Fields("Avtals-ID").Value
                            ' Forward direction: links where the found contract is Avtals-ID1. The
                            ' join returns the linked contract (Avtals-ID2) together with its
                            ' object id, and a linked contract only counts when it overlaps the
                            ' same period.
                            sql = "SELECT Samaviserat.[Avtals-ID1], Avtal.[Avtals-ID], Avtal.[Hyresobjekt-ID]"
                            sql = sql & " FROM Samaviserat INNER JOIN Avtal ON Samaviserat.[Avtals-ID2] = Avtal.[Avtals-ID]"
                            sql = sql & " WHERE (((Samaviserat.[Avtals-ID1])=" & avtalid & ") AND ((Avtal.Fromdatum)<='" & datumtom.ToShortDateString & "') AND ((Avtal.Tomdatum)>='" & datumfrom.ToShortDateString & "' Or (Avtal.Tomdatum)='____-__-__'));"
                            rs2 = New ADODB.Recordset
                            rs2.Open(sql, DalrorioMDI.connobj, 2, 3)
                            If Not rs2.EOF Then
                                medsamaviserad = True
                                While Not rs2.EOF
                                    ' GetObjektFromID maps the object id to an object from the
                                    ' cached collection. The IndexOf test keeps objects that are
                                    ' already in aviho from being added twice, and nyttobjekt
                                    ' records that the scan must restart.
                                    Dim indexho As cl_skapa.hyresobjekt = DalrorioMDI.Database_hocoll.GetObjektFromID(rs2.Fields("Hyresobjekt-ID").Value)
                                    If aviho.IndexOf(indexho) < 0 Then
                                        aviho.Add(indexho)
                                        nyttobjekt = True
                                    End If
                                    rs2.MoveNext()
                                End While
                            End If
                            rs2.Close()
                            rs2 = Nothing
                        End If
                        ' Both recordsets are closed and released every month, whether or not a
                        ' link was found.
                        rs.Close()
                        rs = Nothing
                    Next
                    ' Leaving the object loop right after an addition means the remaining objects
                    ' of this pass are not scanned now. The Loop While condition brings the scan
                    ' back to them on the next pass.
                    If nyttobjekt Then
                        Exit For
                    End If
                Next
                ' The reverse direction, with this contract as Avtals-ID2, is only searched in a
                ' pass that added no object through a forward link.
                If Not nyttobjekt Then
                    nyttobjekt = False
                    For Each ho As cl_skapa.hyresobjekt In aviho
                        For Each period As Avisering.avimånad In MyAviBatch.månader ' månaderna vi ska avisera
                            datumfrom = period.ffdatum
                            datumfrom = DateAdd(DateInterval.Day, 1, datumfrom)
                            datumtom = DateAdd(DateInterval.Month, 1, datumfrom)
                            datumtom = DateAdd(DateInterval.Day, -1, datumtom)
                            sql = "SELECT Hyresobjekt.[HyresObjekt-ID], Avtal.[Avtals-ID], Avtal.Månader, Avtal.Aviadress, Avtal.Avisätt, Avtal.[Hyresgäst-ID], Avtalsrader.Fromdatum, Avtalsrader.Tomdatum, Avtalsrader.Belopp, Avtalsrader.Moms, Avtalsrader.Momssats, Avtalsrader.Textpåavi, Avtal.bgpg, Hyresgäster.Namn, FastighetsAdresser.Gata, FastighetsAdresser.Postnr, FastighetsAdresser.Ort, Fastigheter.Kst, Fastighetsägare.Bolag"
                            sql = sql & " FROM ((((((Hyresobjekt INNER JOIN Avtal ON Hyresobjekt.[HyresObjekt-ID] = Avtal.[Hyresobjekt-ID]) LEFT JOIN Hyresgäster ON Avtal.[Hyresgäst-ID] = Hyresgäster.[Hyresgäst-ID]) INNER JOIN Fastigheter ON Hyresobjekt.[Fastighets-ID] = Fastigheter.[Fastighets-ID]) INNER JOIN Fastighetsägare ON Fastigheter.[Fastighetsägare-ID] = Fastighetsägare.[Fastighetsägare-ID]) LEFT JOIN FastighetsAdresser ON Hyresobjekt.[Adress-ID] = FastighetsAdresser.[Adress-ID]) INNER JOIN Kategorier ON Hyresobjekt.[Kategori-ID] = Kategorier.[Kategori-ID]) INNER JOIN Avtalsrader ON Avtal.[Avtals-ID] = Avtalsrader.[Avtals-ID]"
                            sql = sql & " WHERE (((Hyresobjekt.[HyresObjekt-ID])=" & ho.HyresobjektID & ") AND ((Avtalsrader.Fromdatum)<='" & datumtom.ToShortDateString & "') AND ((Avtalsrader.Tomdatum)>='" & datumfrom.ToShortDateString & "' Or (Avtalsrader.Tomdatum)='____-__-__') AND ((Avtal.Fromdatum)<='" & datumtom.ToShortDateString & "') AND ((Avtal.Tomdatum)>='" & datumfrom.ToShortDateString & "' Or (Avtal.Tomdatum)='____-__-__'))"
                            sql = sql & " ORDER BY Hyresobjekt.[HyresObjekt-ID], Avtal.[Avtals-ID], Avtalsrader.Fromdatum;"
                            rs = New ADODB.Recordset
                            rs.Open(sql, DalrorioMDI.connobj, 2, 3)
                            If Not rs.EOF Then
                                avtalid = rs.Fields("Avtals-ID").Value
                                ' Reverse direction: the join now goes through Avtals-ID1. This
                                ' way, a contract that only ever appears as the second party of a
                                ' link still pulls in its partner's object.
                                sql = "SELECT Samaviserat.[Avtals-ID2], Avtal.[Avtals-ID], Avtal.[Hyresobjekt-ID]"
                                sql = sql & " FROM Samaviserat INNER JOIN Avtal ON Samaviserat.[Avtals-ID1] = Avtal.[Avtals-ID]"
                                sql = sql & " WHERE (((Samaviserat.[Avtals-ID2])=" & avtalid & ") AND ((Avtal.Fromdatum)<='" & datumtom.ToShortDateString & "') AND ((Avtal.Tomdatum)>='" & datumfrom.ToShortDateString & "' Or (Avtal.Tomdatum)='____-__-__'));"
                                rs2 = New ADODB.Recordset
                                rs2.Open(sql, DalrorioMDI.connobj, 2, 3)
                                If Not rs2.EOF Then
                                    medsamaviserad = True
                                    While Not rs2.EOF
                                        Dim indexho As cl_skapa.hyresobjekt = DalrorioMDI.Database_hocoll.GetObjektFromID(rs2.Fields("Hyresobjekt-ID").Value)
                                        If aviho.IndexOf(indexho) < 0 Then
                                            aviho.Add(indexho)
                                            nyttobjekt = True
                                        End If
                                        rs2.MoveNext()
                                    End While
                                End If
                                rs2.Close()
                                rs2 = Nothing
                            End If
                            rs.Close()
                            rs = Nothing
                        Next
                        If nyttobjekt Then
                            Exit For
                        End If
                    Next
                End If
            Loop While nyttobjekt
        End If

        ' The bar counts objects. Maximum is taken here, and Value grows by one per object at the
        ' top of the main loop.
        ProgressBar1.Value = 0
        ProgressBar1.Minimum = 0
        ProgressBar1.Maximum = aviho.Count
        ProgressBar1.Visible = True

        ' newho rebuilds aviho with the first occurrence of each object in its original order,
        ' using HOCollection.Contains. The main loop then visits each object once, even if the
        ' expansion or the caller put one in twice.
        Dim newho As New cl_skapa.HOCollection
        For Each ho As cl_skapa.hyresobjekt In aviho
            If Not newho.Contains(ho) Then newho.Add(ho)
        Next
        aviho = newho

        'Loopa genom objekten
        For Each ho As cl_skapa.hyresobjekt In aviho
            ' Main loop: objects outer, months inner. For each object and month the contract rows
            ' are read and turned into notices. A monthly contract gets one notice per month. A
            ' quarterly, half-yearly or yearly contract gets one notice for its longer span, and
            ' then ends the month loop for that object.
            ProgressBar1.Value = ProgressBar1.Value + 1
            For Each period As Avisering.avimånad In MyAviBatch.månader ' månaderna vi ska avisera
                ' avtalid and redanaviserad restart for each month, and avtalid = 0 lets the row
                ' loop tell the first contract from a change of contract. avi, avirader and avirad
                ' are not reset; they keep last month's objects until they are replaced.
                avtalid = 0
                redanaviserad = False
                datumfrom = period.ffdatum
                datumfrom = DateAdd(DateInterval.Day, 1, datumfrom)
                datumtom = DateAdd(DateInterval.Month, 1, datumfrom)
                datumtom = DateAdd(DateInterval.Day, -1, datumtom)
                ' Same query as in the co-notice scan, but here every record is walked. Each
                ' record is one contract row, and the ORDER BY keeps the rows of one contract
                ' together.
                sql = "SELECT Hyresobjekt.[HyresObjekt-ID], Avtal.[Avtals-ID], Avtal.Månader, Avtal.Aviadress, Avtal.Avisätt, Avtal.[Hyresgäst-ID], Avtalsrader.Fromdatum, Avtalsrader.Tomdatum, Avtalsrader.Belopp, Avtalsrader.Moms, Avtalsrader.Momssats, Avtalsrader.Textpåavi, Avtal.bgpg, Hyresgäster.Namn, FastighetsAdresser.Gata, FastighetsAdresser.Postnr, FastighetsAdresser.Ort, Fastigheter.Kst, Fastighetsägare.Bolag"
                sql = sql & " FROM ((((((Hyresobjekt INNER JOIN Avtal ON Hyresobjekt.[HyresObjekt-ID] = Avtal.[Hyresobjekt-ID]) LEFT JOIN Hyresgäster ON Avtal.[Hyresgäst-ID] = Hyresgäster.[Hyresgäst-ID]) INNER JOIN Fastigheter ON Hyresobjekt.[Fastighets-ID] = Fastigheter.[Fastighets-ID]) INNER JOIN Fastighetsägare ON Fastigheter.[Fastighetsägare-ID] = Fastighetsägare.[Fastighetsägare-ID]) LEFT JOIN FastighetsAdresser ON Hyresobjekt.[Adress-ID] = FastighetsAdresser.[Adress-ID]) INNER JOIN Kategorier ON Hyresobjekt.[Kategori-ID] = Kategorier.[Kategori-ID]) INNER JOIN Avtalsrader ON Avtal.[Avtals-ID] = Avtalsrader.[Avtals-ID]"
                sql = sql & " WHERE (((Hyresobjekt.[HyresObjekt-ID])=" & ho.HyresobjektID & ") AND ((Avtalsrader.Fromdatum)<='" & datumtom.ToShortDateString & "') AND ((Avtalsrader.Tomdatum)>='" & datumfrom.ToShortDateString & "' Or (Avtalsrader.Tomdatum)='____-__-__') AND ((Avtal.Fromdatum)<='" & datumtom.ToShortDateString & "') AND ((Avtal.Tomdatum)>='" & datumfrom.ToShortDateString & "' Or (Avtal.Tomdatum)='____-__-__'))"
                sql = sql & " ORDER BY Hyresobjekt.[HyresObjekt-ID], Avtal.[Avtals-ID], Avtalsrader.Fromdatum;"
                rs = New ADODB.Recordset
                rs.Open(sql, DalrorioMDI.connobj, 2, 3)

                While Not rs.EOF
                    ' Per record: a new Avtals-ID closes the open notice, if any, and opens a new
                    ' one; a repeated Avtals-ID adds another base row to the open notice. The
                    ' check below first looks for an existing notice (Avier) on this contract that
                    ' overlaps the period and is neither Backad nor a Tilläggsavi.
                    redanaviserad = False

                    'om en avi redan finns för perioden skall den inte aviseras igen
                    sql = "SELECT Avtal.[Hyresobjekt-ID], Avier.[From], Avier.Tom, Avier.Backad"
                    sql = sql & " FROM Avier INNER JOIN Avtal ON Avier.[Avtals-ID] = Avtal.[Avtals-ID]"
                    sql = sql & " WHERE (((Avtal.[Avtals-ID])=" & rs.Fields("Avtals-ID").Value & ") AND ((Avier.[From])<='" & datumtom.ToShortDateString & "') AND ((Avier.Tom)>='" & datumfrom.ToShortDateString & "') AND ((Avier.Backad)=0) AND ((Avier.Tilläggsavi)=0));"
                    rs2 = New ADODB.Recordset
                    rs2.Open(sql, DalrorioMDI.connobj, 2, 3)
                    If Not rs2.EOF Then
                        meddelande = meddelande & "Hyresobjekt " & ho.Namn & " är redan aviserat för perioden " & period.månad.ToLower & "." & nyrad
                        redanaviserad = True
                    End If
                    rs2.Close()
                    rs2 = Nothing

                    If Not redanaviserad Then
                        text = ""
                        ' Textpåavi may be NULL, in which case text stays empty and the base row
                        ' keeps its generated name. A non-blank value replaces that name.
                        If Not rs.Fields("Textpåavi").Value Is System.DBNull.Value Then
                            text = rs.Fields("Textpåavi").Value
                        End If
                        ' A new contract id starts the finishing steps for the previous contract.
                        ' This copy inside the loop only runs when one object has several
                        ' contracts in the same month; the copy after the row loop finishes the
                        ' last contract.
                        If rs.Fields("Avtals-ID").Value <> avtalid Then
                            If avtalid <> 0 Then
                                ' The pending base row is added first and kept as avirow, because
                                ' the index, percentage and rent-free rows copy their momssats and
                                ' konto from it.
                                avirader.Add(avirad)
                                avirow = avirad
                                ' Index row: a fresh cyvovel.Class1 gets the connection and
                                ' settings, and LäsKPI is called before Räknauttillägg is
                                ' evaluated at the month's last day. The value is divided by
                                ' avtal.månader and prorated by the days the index is in force
                                ' inside the period. If the current index does not reach into the
                                ' period, kommandeindex is tried the same way. If neither applies,
                                ' nyavi stays True and no index row is added.
                                If Not avtal.index Is Nothing Then
                                    nyavi = False
                                    avirad = New Avisering.avirad
                                    avirad.aviseringsrad = True
                                    avirad.aviid = aviekvo
                                    avirad.ordning = 0
                                    avirad.tillid = 0
                                    avirad.hoid = avtal.Hyresobjekt.HyresobjektID
                                    Dim class1Indexuppr As New cyvovel.Class1
                                    class1Indexuppr.conn = DalrorioMDI.connobj
                                    class1Indexuppr.progsettings = DalrorioMDI.progsetting
                                    class1Indexuppr.LäsKPI()
                                    ' Four overlap cases are tried in order: the index lies wholly
                                    ' inside the period; it starts inside and runs past the end or
                                    ' is open; it ends inside after starting on or before the
                                    ' first day; or it covers the whole period. The day count is
                                    ' divided by the day number of datumtom, which is the month
                                    ' length for calendar-month periods. Example: value 1200,
                                    ' månader 1, index from 2024-04-16 open-ended, period April:
                                    ' days = 15, so 1200 × 15/30 = 600.
                                    belopp = class1Indexuppr.Räknauttillägg(avtal.index, datumtom.ToShortDateString)
                                    'kolla så att index finns under perioden...annars kolla kommande
                                    If avtal.index.from > datumfrom.ToShortDateString And avtal.index.from < datumtom.ToShortDateString And avtal.index.tom > datumfrom.ToShortDateString And avtal.index.tom < datumtom.ToShortDateString And avtal.index.tom <> "____-__-__" Then
                                        antaldagar = DateDiff(DateInterval.Day, CDate(avtal.index.from), CDate(avtal.index.tom)) + 1
                                        avitotbelopp = belopp / avtal.månader * (antaldagar / Val(datumtom.ToShortDateString.Substring(8, 2)))
                                    ElseIf avtal.index.from > datumfrom.ToShortDateString And avtal.index.from < datumtom.ToShortDateString And (avtal.index.tom > datumtom.ToShortDateString Or avtal.index.tom = "____-__-__") Then
                                        antaldagar = DateDiff(DateInterval.Day, CDate(avtal.index.from), datumtom) + 1
                                        avitotbelopp = belopp / avtal.månader * (antaldagar / Val(datumtom.ToShortDateString.Substring(8, 2)))
                                    ElseIf avtal.index.tom > datumfrom.ToShortDateString And avtal.index.tom < datumtom.ToShortDateString And avtal.index.tom <> "____-__-__" And avtal.index.from <= datumfrom.ToShortDateString Then
                                        antaldagar = DateDiff(DateInterval.Day, datumfrom, CDate(avtal.index.tom)) + 1
                                        avitotbelopp = belopp / avtal.månader * (antaldagar / Val(datumtom.ToShortDateString.Substring(8, 2)))
                                    ElseIf (avtal.index.tom >= datumtom.ToShortDateString Or avtal.index.tom = "____-__-__") And avtal.index.from <= datumfrom.ToShortDateString Then
                                        avitotbelopp = belopp / avtal.månader
                                    Else
                                        nyavi = False
                                        ' kommandeindex is only used when avtal.kommandeindex is
                                        ' set and the contract's Tom is after datumfrom or is
                                        ' open. Its value then replaces belopp and goes through
                                        ' the same four cases.
                                        If Not avtal.kommandeindex Is Nothing And (avtal.Tom > datumfrom.ToShortDateString Or avtal.Tom = "____-___-__") Then
                                            'hämta belopp för kommande index
                                            belopp = class1Indexuppr.Räknauttillägg(avtal.kommandeindex, datumtom.ToShortDateString)
                                            If avtal.kommandeindex.from > datumfrom.ToShortDateString And avtal.kommandeindex.from < datumtom.ToShortDateString And avtal.kommandeindex.tom > datumfrom.ToShortDateString And avtal.kommandeindex.tom < datumtom.ToShortDateString And avtal.kommandeindex.tom <> "____-__-__" Then
                                                antaldagar = DateDiff(DateInterval.Day, CDate(avtal.kommandeindex.from), CDate(avtal.kommandeindex.tom)) + 1
                                                avitotbelopp = belopp / avtal.månader * (antaldagar / Val(datumtom.ToShortDateString.Substring(8, 2)))
                                            ElseIf avtal.kommandeindex.from > datumfrom.ToShortDateString And avtal.kommandeindex.from < datumtom.ToShortDateString And (avtal.kommandeindex.tom > datumtom.ToShortDateString Or avtal.kommandeindex.tom = "____-__-__") Then
                                                antaldagar = DateDiff(DateInterval.Day, CDate(avtal.kommandeindex.from), datumtom) + 1
                                                avitotbelopp = belopp / avtal.månader * (antaldagar / Val(datumtom.ToShortDateString.Substring(8, 2)))
                                            ElseIf avtal.kommandeindex.tom > datumfrom.ToShortDateString And avtal.kommandeindex.tom < datumtom.ToShortDateString And avtal.kommandeindex.tom <> "____-__-__" And avtal.kommandeindex.from <= datumfrom.ToShortDateString Then
                                                antaldagar = DateDiff(DateInterval.Day, datumfrom, CDate(avtal.kommandeindex.tom)) + 1
                                                avitotbelopp = belopp / avtal.månader * (antaldagar / Val(datumtom.ToShortDateString.Substring(8, 2)))
                                            ElseIf (avtal.kommandeindex.tom >= datumtom.ToShortDateString Or avtal.kommandeindex.tom = "____-__-__") And avtal.kommandeindex.from <= datumfrom.ToShortDateString Then
                                                avitotbelopp = belopp / avtal.månader
                                            Else
                                                nyavi = True
                                            End If
                                        Else
                                            nyavi = True
                                        End If
                                    End If
                                    ' When an amount was found, the index row gets VAT at the base
                                    ' row's rate (still unrounded), the text "Index tillägg", the
                                    ' base row's account, and a span from the contract start to
                                    ' the index end.
                                    If Not nyavi Then
                                        avirad.belopp = avitotbelopp
                                        avirad.momssats = avirow.momssats
                                        If avirad.momssats > 0 Then
                                            avirad.moms = avitotbelopp * (avirad.momssats / 100)
                                        End If
                                        avirad.text = "Index tillägg"
                                        avirad.konto = avirow.konto
                                        avirad.text = "Index tillägg"
                                        avirad.from = avtal.From
                                        avirad.tom = avtal.index.tom
                                        avirad.månad = ""
                                        avirader.Add(avirad)
                                    End If
                                End If

                                'kolla om det finns procentuellt tillägg
                                If Not avtal.procuppr Is Nothing Then
                                    ' Percentage row: the value returned by Räknautprocenttillägg
                                    ' for the contract at the month's end is divided by
                                    ' avtal.månader. It is prorated by how much of the period the
                                    ' contract itself covers, using the four overlap cases keyed
                                    ' on avtal.From and avtal.Tom. The row's end date is
                                    ' procuppr.höjdatum.
                                    nyavi = False
                                    avirad = New Avisering.avirad
                                    avirad.aviseringsrad = True
                                    avirad.aviid = aviekvo
                                    avirad.ordning = 0
                                    avirad.tillid = 0
                                    avirad.hoid = avtal.Hyresobjekt.HyresobjektID
                                    Dim class1procenttillägg As New cyvovel.Class1
                                    class1procenttillägg.conn = DalrorioMDI.connobj
                                    belopp = class1procenttillägg.Räknautprocenttillägg(avtal, datumtom.ToShortDateString)
                                    If avtal.From > datumfrom.ToShortDateString And avtal.From < datumtom.ToShortDateString And avtal.Tom > datumfrom.ToShortDateString And avtal.Tom < datumtom.ToShortDateString And avtal.Tom <> "____-__-__" Then
                                        antaldagar = DateDiff(DateInterval.Day, CDate(avtal.From), CDate(avtal.Tom)) + 1
                                        avitotbelopp = belopp / avtal.månader * (antaldagar / Val(datumtom.ToShortDateString.Substring(8, 2)))
                                    ElseIf avtal.From > datumfrom.ToShortDateString And avtal.From < datumtom.ToShortDateString And (avtal.Tom > datumtom.ToShortDateString Or avtal.Tom = "____-__-__") Then
                                        antaldagar = DateDiff(DateInterval.Day, CDate(avtal.From), datumtom) + 1
                                        avitotbelopp = belopp / avtal.månader * (antaldagar / Val(datumtom.ToShortDateString.Substring(8, 2)))
                                    ElseIf avtal.Tom > datumfrom.ToShortDateString And avtal.Tom < datumtom.ToShortDateString And avtal.Tom <> "____-__-__" And avtal.From <= datumfrom.ToShortDateString Then
                                        antaldagar = DateDiff(DateInterval.Day, datumfrom, CDate(avtal.Tom)) + 1
                                        avitotbelopp = belopp / avtal.månader * (antaldagar / Val(datumtom.ToShortDateString.Substring(8, 2)))
                                    ElseIf (avtal.Tom >= datumtom.ToShortDateString Or avtal.Tom = "____-__-__") And avtal.From <= datumfrom.ToShortDateString Then
                                        avitotbelopp = belopp / avtal.månader
                                    Else
                                        nyavi = True
                                    End If
                                    If Not nyavi Then
                                        belopp = avitotbelopp
                                        avirad.belopp = belopp
                                        avirad.momssats = avirow.momssats
                                        If avirad.momssats > 0 Then
                                            avirad.moms = belopp * (avirad.momssats / 100)
                                        End If
                                        avirad.text = "Procentuellt tillägg"
                                        avirad.konto = avirow.konto
                                        avirad.from = avtal.From
                                        avirad.tom = avtal.procuppr.höjdatum
                                        avirad.månad = ""
                                        avirader.Add(avirad)
                                    End If
                                End If

                                ' The rent-free surcharge spreads medåretbelopp over the months
                                ' that are not rent-free. Example: a debit of 9000 for one
                                ' rent-free month in the year gives medåret 1 and a row of 9000 /
                                ' 11 ≈ 818.18, dated to the whole period. Both values were
                                ' computed when this contract was opened.
                                If medåretbelopp > 0 Then
                                    belopp = medåretbelopp
                                    avirad = New Avisering.avirad
                                    avirad.aviseringsrad = True
                                    avirad.aviid = aviekvo
                                    avirad.ordning = 0
                                    avirad.tillid = 0
                                    avirad.hoid = avtal.Hyresobjekt.HyresobjektID
                                    avirad.belopp = belopp / (12 - medåret)
                                    avirad.momssats = avirow.momssats
                                    If avirad.momssats > 0 Then
                                        avirad.moms = avirad.belopp * (avirad.momssats / 100)
                                    End If
                                    avirad.text = "Tillägg hyresfria månader"
                                    avirad.konto = avirow.konto
                                    avirad.from = datumfrom
                                    avirad.tom = datumtom
                                    avirad.månad = ""
                                    avirader.Add(avirad)
                                End If

                                ' Reads the contract's supplements (Tillägg) that are not yet tied
                                ' to a Tilläggsavi and overlap the period, ordered by start and
                                ' then Ordningstal. The WHERE filters on Tillägg columns, so
                                ' despite the LEFT JOIN a contract with no supplements returns no
                                ' records.
                                sql = "SELECT Avtal.[Avtals-ID], Tillägg.[Tilläggs-ID], Tillägg.Fromdatum AS TillFrom, Tillägg.Tomdatum AS TillTom, Tillägg.Belopp AS Tillbelopp, Tillägg.Momssats AS TillMomssats, Tillägg.Text, Tillägg.Textpåavi, Tillägg.Konto AS TillKonto, Tillägg.Ordningstal, Tillägg.Engångsbelopp, Tillägg.period, Tilläggskoder.[Kod-ID], Tilläggskoder.Namn, Tilläggskoder.Konto AS Kodkonto"
                                sql = sql & " FROM (Avtal LEFT JOIN Tillägg ON Avtal.[Avtals-ID] = Tillägg.[Avtals-ID]) LEFT JOIN Tilläggskoder ON Tillägg.[Kod-ID] = Tilläggskoder.[Kod-ID]"
                                sql = sql & " WHERE (((Avtal.[Avtals-ID])=" & avtalid & ") AND ((Tillägg.[Tilläggsavi-ID]) =0) AND ((Tillägg.Fromdatum)<='" & datumtom.ToShortDateString & "') AND ((Tillägg.Tomdatum)>='" & datumfrom.ToShortDateString & "' Or (Tillägg.Tomdatum)='____-__-__'))"
                                sql = sql & " ORDER BY Avtal.[Avtals-ID], Tillägg.Fromdatum, Tillägg.Ordningstal;"

                                rs2 = New ADODB.Recordset
                                rs2.Open(sql, DalrorioMDI.connobj, 2, 3)
                                While Not rs2.EOF
                                    text = ""
                                    If Not rs2.Fields("Textpåavi").Value Is System.DBNull.Value Then
                                        text = rs2.Fields("Textpåavi").Value
                                    End If
                                    text2 = ""
                                    gåigenom = False
                                    ' Before a supplement row is added, the open notice is
                                    ' searched for a row with the same Tilläggs-ID, and only the
                                    ' first match counts. Same id and same start: the supplement
                                    ' is already there and is skipped. Same id but a different
                                    ' start: the prorated amount is added to that row, and its end
                                    ' moves to this record's TillTom, which merges consecutive
                                    ' spans of one supplement into a single row.
                                    For Each rad As Avisering.avirad In avirader
                                        If rad.tillid = rs2.Fields("Tilläggs-ID").Value And rad.from = rs2.Fields("TillFrom").Value Then
                                            gåigenom = True
                                            Exit For
                                        ElseIf rad.tillid = rs2.Fields("Tilläggs-ID").Value And rad.from <> rs2.Fields("TillFrom").Value Then
                                            gåigenom = True
                                            belopp = 0
                                            nyavi = False
                                            ' Supplement proration divides by the supplement's own
                                            ' period field instead of avtal.månader. In the first
                                            ' case the bounds are inclusive, so a supplement
                                            ' running exactly from 2024-04-01 to 2024-04-30 counts
                                            ' 30 of 30 days and gives the full share.
                                            If rs2.Fields("TillFrom").Value >= datumfrom.ToShortDateString And rs2.Fields("TillFrom").Value <= datumtom.ToShortDateString And rs2.Fields("TillTom").Value >= datumfrom.ToShortDateString And rs2.Fields("TillTom").Value <= datumtom.ToShortDateString And rs2.Fields("TillTom").Value <> "____-__-__" Then
                                                antaldagar = DateDiff(DateInterval.Day, rs2.Fields("TillFrom").Value, rs2.Fields("TillTom").Value) + 1
                                                belopp = rs2.Fields("TillBelopp").Value / rs2.Fields("period").Value * (antaldagar / Val(datumtom.ToShortDateString.Substring(8, 2)))
                                                If rs2.Fields("TillFrom").Value <> datumfrom.ToShortDateString Or rs2.Fields("TillTom").Value <> datumtom.ToShortDateString Then
                                                    text2 = " (" & rs2.Fields("TillFrom").Value & " till " & rs2.Fields("TillTom").Value & ")"
                                                End If
                                            ElseIf rs2.Fields("TillFrom").Value > datumfrom.ToShortDateString And rs2.Fields("TillFrom").Value < datumtom.ToShortDateString And (rs2.Fields("TillTom").Value > datumtom.ToShortDateString Or rs2.Fields("TillTom").Value = "____-__-__") Then
                                                antaldagar = DateDiff(DateInterval.Day, rs2.Fields("TillFrom").Value, datumtom) + 1
                                                belopp = rs2.Fields("TillBelopp").Value / rs2.Fields("period").Value * (antaldagar / Val(datumtom.ToShortDateString.Substring(8, 2)))
                                                text2 = " (fr.o.m. " & rs2.Fields("TillFrom").Value & ")"
                                            ElseIf rs2.Fields("TillTom").Value > datumfrom.ToShortDateString And rs2.Fields("TillTom").Value < datumtom.ToShortDateString And rs2.Fields("TillTom").Value <> "____-__-__" And rs2.Fields("TillFrom").Value <= datumfrom.ToShortDateString Then
                                                antaldagar = DateDiff(DateInterval.Day, datumfrom, rs2.Fields("TillTom").Value) + 1
                                                belopp = rs2.Fields("TillBelopp").Value / rs2.Fields("period").Value * (antaldagar / Val(datumtom.ToShortDateString.Substring(8, 2)))
                                                text2 = " (t.o.m. " & rs2.Fields("TillTom").Value & ")"
                                            ElseIf (rs2.Fields("TillTom").Value >= datumtom.ToShortDateString Or rs2.Fields("TillTom").Value = "____-__-__") And rs2.Fields("TillFrom").Value <= datumfrom.ToShortDateString Then
                                                belopp = rs2.Fields("TillBelopp").Value / rs2.Fields("period").Value
                                            Else
                                                nyavi = True
                                            End If
                                            ' Engångsbelopp = -1 is the value of True in VB. When
                                            ' it is set and a case matched, the full TillBelopp
                                            ' replaces the prorated amount and the row is marked
                                            ' engångs.
                                            If rs2.Fields("Engångsbelopp").Value = -1 And nyavi = False Then
                                                belopp = rs2.Fields("TillBelopp").Value
                                                rad.engångs = True
                                            End If

                                            If nyavi = False Then
                                                If belopp > 0 Then
                                                    rad.belopp = rad.belopp + belopp
                                                Else
                                                    rad.belopp = rad.belopp + belopp
                                                End If
                                                rad.tom = rs2.Fields("TillTom").Value
                                            End If
                                            Exit For
                                        End If
                                    Next

                                    ' New supplement row: hoid is -1 here, while base, index and
                                    ' percentage rows carry the object id. VAT is only set when
                                    ' TillMomssats is positive. The text is Text, replaced by a
                                    ' trimmed non-blank Textpåavi, with the date suffix added when
                                    ' visaavidatum is set. text2 is then cleared so it cannot
                                    ' carry over to the next record.
                                    If Not gåigenom Then ' så sätter vi ny rad
                                        belopp = 0
                                        nyavi = False

                                        If rs2.Fields("TillFrom").Value >= datumfrom.ToShortDateString And rs2.Fields("TillFrom").Value <= datumtom.ToShortDateString And rs2.Fields("TillTom").Value >= datumfrom.ToShortDateString And rs2.Fields("TillTom").Value <= datumtom.ToShortDateString And rs2.Fields("TillTom").Value <> "____-__-__" Then
                                            antaldagar = DateDiff(DateInterval.Day, rs2.Fields("TillFrom").Value, rs2.Fields("TillTom").Value) + 1
                                            belopp = rs2.Fields("TillBelopp").Value / rs2.Fields("period").Value * (antaldagar / Val(datumtom.ToShortDateString.Substring(8, 2)))
                                            text2 = " (" & rs2.Fields("TillFrom").Value & " till " & rs2.Fields("TillTom").Value & ")"
                                        ElseIf rs2.Fields("TillFrom").Value > datumfrom.ToShortDateString And rs2.Fields("TillFrom").Value < datumtom.ToShortDateString And (rs2.Fields("TillTom").Value > datumtom.ToShortDateString Or rs2.Fields("TillTom").Value = "____-__-__") Then
                                            antaldagar = DateDiff(DateInterval.Day, rs2.Fields("TillFrom").Value, datumtom) + 1
                                            belopp = rs2.Fields("TillBelopp").Value / rs2.Fields("period").Value * (antaldagar / Val(datumtom.ToShortDateString.Substring(8, 2)))
                                            text2 = " (fr.o.m. " & rs2.Fields("TillFrom").Value & ")"
                                        ElseIf rs2.Fields("TillTom").Value > datumfrom.ToShortDateString And rs2.Fields("TillTom").Value < datumtom.ToShortDateString And rs2.Fields("TillTom").Value <> "____-__-__" And rs2.Fields("TillFrom").Value <= datumfrom.ToShortDateString Then
                                            antaldagar = DateDiff(DateInterval.Day, datumfrom, rs2.Fields("TillTom").Value) + 1
                                            belopp = rs2.Fields("TillBelopp").Value / rs2.Fields("period").Value * (antaldagar / Val(datumtom.ToShortDateString.Substring(8, 2)))
                                            text2 = " (t.o.m. " & rs2.Fields("TillTom").Value & ")"
                                        ElseIf (rs2.Fields("TillTom").Value >= datumtom.ToShortDateString Or rs2.Fields("TillTom").Value = "____-__-__") And rs2.Fields("TillFrom").Value <= datumfrom.ToShortDateString Then
                                            belopp = rs2.Fields("TillBelopp").Value / rs2.Fields("period").Value
                                        Else
                                            nyavi = True
                                        End If
                                        If rs2.Fields("Engångsbelopp").Value = -1 And nyavi = False Then
                                            belopp = rs2.Fields("TillBelopp").Value
                                        End If
                                        If nyavi = False Then
                                            avirad = New Avisering.avirad
                                            avirad.aviseringsrad = True
                                            avirad.aviid = aviekvo
                                            avirad.tillid = rs2.Fields("Tilläggs-ID").Value
                                            avirad.ordning = 0
                                            avirad.hoid = -1
                                            If rs2.Fields("Engångsbelopp").Value = -1 Then
                                                avirad.engångs = True
                                            End If
                                            If belopp > 0 Then
                                                avirad.belopp = belopp
                                            Else
                                                avirad.belopp = belopp
                                            End If
                                            avirad.momssats = 0
                                            If rs2.Fields("TillMomssats").Value > 0 Then
                                                avirad.momssats = rs2.Fields("TillMomssats").Value
                                                avirad.moms = avirad.belopp * (rs2.Fields("TillMomssats").Value / 100)
                                            End If
                                            avirad.text = rs2.Fields("Text").Value
                                            If text.Trim <> "" Then
                                                avirad.text = text.Trim
                                            End If
                                            If DalrorioMDI.progsetting.visaavidatum Then
                                                avirad.text = avirad.text & text2
                                            End If
                                            text2 = ""
                                            avirad.konto = rs2.Fields("TillKonto").Value
                                            avirad.from = rs2.Fields("TillFrom").Value
                                            avirad.tom = rs2.Fields("TillTom").Value
                                            avirad.månad = ""

                                            avirader.Add(avirad)

                                            Try
                                                If DalrorioMDI.progsetting.dröj.använd Then
                                                End If
                                            Catch ex As Exception
                                            End Try
                                        End If
                                    End If
                                    ' This step runs only when progsetting.company matches one
                                    ' exact name. Each supplement that has an Indexuppräkning
                                    ' record gets its own index row. The indexuppräkning object is
                                    ' filled from that record, with fårsänkas defaulting to True,
                                    ' tillår to "" and tom to open, and the row is only built
                                    ' while that index has not ended before the period.
                                    If DalrorioMDI.progsetting.company = "Företaget AB" Then

                                        Dim indexuppr As New cl_skapa.indexuppräkning
                                        sql = "SELECT * FROM Indexuppräkning WHERE [Tilläggs-ID] = " & rs2.Fields("Tilläggs-ID").Value & ";"
                                        Dim indexref As ADODB.Recordset
                                        indexref = New ADODB.Recordset
                                        indexref.Open(sql, DalrorioMDI.connobj, 2, 3)
                                        If Not indexref.EOF Then
                                            Dim tillägg As New cl_skapa.tillägg(New cl_skapa.Koder(rs2.Fields("Namn").Value, rs2.Fields("KodKonto").Value), rs2.Fields("Tillfrom").Value, rs2.Fields("Tilltom").Value, rs2.Fields("Tillbelopp").Value, rs2.Fields("TillMomssats").Value, "")
                                            tillägg.AvtalsID = avtalid
                                            tillägg.Kod.KodID = rs2.Fields("Kod-ID").Value
                                            tillägg.TillID = rs2.Fields("Tilläggs-ID").Value
                                            indexuppr.bashyra = indexref.Fields("Bashyra").Value
                                            indexuppr.Typ = indexref.Fields("Typ").Value
                                            indexuppr.basår = indexref.Fields("Basår").Value
                                            indexuppr.basmånad = indexref.Fields("Basmånad").Value
                                            indexuppr.skillnad = indexref.Fields("Skillnad").Value
                                            indexuppr.procent = indexref.Fields("Procent").Value
                                            indexuppr.avrunda = indexref.Fields("Avrunda").Value
                                            indexuppr.fårsänkas = True
                                            If Not indexref.Fields("fårsänkas").Value Is System.DBNull.Value Then
                                                indexuppr.fårsänkas = indexref.Fields("fårsänkas").Value
                                            End If

                                            indexuppr.avtal = Nothing
                                            indexuppr.tillägg = tillägg
                                            indexuppr.tillår = ""
                                            indexuppr.from = indexref.Fields("From").Value
                                            indexuppr.tom = "____-__-__"
                                            If Not indexref.Fields("Tillårochmånad").Value Is System.DBNull.Value Then
                                                indexuppr.tillår = indexref.Fields("Tillårochmånad").Value
                                            End If
                                            If Not indexref.Fields("Tom").Value Is System.DBNull.Value Then
                                                indexuppr.tom = indexref.Fields("Tom").Value
                                            End If
                                            tillägg.index = indexuppr
                                            'här läggs belopp för tilläggets index in, om indexet inte redan har upphört
                                            If indexuppr.tom > datumfrom.ToShortDateString Or indexuppr.tom = "____-___-__" Then
                                                ' The row is prepared before its amount is known. If
                                                ' nyavi ends up True it is simply dropped, because
                                                ' it is only added to avirader inside the Not nyavi
                                                ' block.
                                                avirad = New Avisering.avirad
                                                avirad.aviseringsrad = True
                                                avirad.aviid = aviekvo
                                                avirad.ordning = 0
                                                avirad.tillid = rs2.Fields("Tilläggs-ID").Value
                                                avirad.hoid = avtal.Hyresobjekt.HyresobjektID
                                                Dim class1Indexuppr As New cyvovel.Class1
                                                class1Indexuppr.conn = DalrorioMDI.connobj
                                                class1Indexuppr.progsettings = DalrorioMDI.progsetting
                                                class1Indexuppr.LäsKPI()
                                                belopp = class1Indexuppr.Räknauttillägg(tillägg.index, datumtom.ToShortDateString)
                                                ' Same four overlap cases and kommandeindex fallback
                                                ' as for the contract index, but applied to the
                                                ' supplement's index; the divisor is still
                                                ' avtal.månader. The row text wraps the supplement's
                                                ' Textpåavi, and momssats and konto come from the
                                                ' base row.
                                                If tillägg.index.from > datumfrom.ToShortDateString And tillägg.index.from < datumtom.ToShortDateString And tillägg.index.tom > datumfrom.ToShortDateString And tillägg.index.tom < datumtom.ToShortDateString And tillägg.index.tom <> "____-__-__" Then
                                                    antaldagar = DateDiff(DateInterval.Day, CDate(tillägg.index.from), CDate(tillägg.index.tom)) + 1
                                                    avitotbelopp = belopp / avtal.månader * (antaldagar / Val(datumtom.ToShortDateString.Substring(8, 2)))
                                                ElseIf tillägg.index.from > datumfrom.ToShortDateString And tillägg.index.from < datumtom.ToShortDateString And (tillägg.index.tom > datumtom.ToShortDateString Or tillägg.index.tom = "____-__-__") Then
                                                    antaldagar = DateDiff(DateInterval.Day, CDate(tillägg.index.from), datumtom) + 1
                                                    avitotbelopp = belopp / avtal.månader * (antaldagar / Val(datumtom.ToShortDateString.Substring(8, 2)))
                                                ElseIf tillägg.index.tom > datumfrom.ToShortDateString And tillägg.index.tom < datumtom.ToShortDateString And tillägg.index.tom <> "____-__-__" And tillägg.index.from <= datumfrom.ToShortDateString Then
                                                    antaldagar = DateDiff(DateInterval.Day, datumfrom, CDate(tillägg.index.tom)) + 1
                                                    avitotbelopp = belopp / avtal.månader * (antaldagar / Val(datumtom.ToShortDateString.Substring(8, 2)))
                                                ElseIf (tillägg.index.tom >= datumtom.ToShortDateString Or tillägg.index.tom = "____-__-__") And tillägg.index.from <= datumfrom.ToShortDateString Then
                                                    avitotbelopp = belopp / avtal.månader
                                                Else
                                                    nyavi = False
                                                    If Not tillägg.kommandeindex Is Nothing Then
                                                        belopp = class1Indexuppr.Räknauttillägg(tillägg.kommandeindex, datumtom.ToShortDateString)
                                                        If tillägg.kommandeindex.from > datumfrom.ToShortDateString And tillägg.kommandeindex.from < datumtom.ToShortDateString And tillägg.kommandeindex.tom > datumfrom.ToShortDateString And tillägg.kommandeindex.tom < datumtom.ToShortDateString And tillägg.kommandeindex.tom <> "____-__-__" Then
                                                            antaldagar = DateDiff(DateInterval.Day, CDate(tillägg.kommandeindex.from), CDate(tillägg.kommandeindex.tom)) + 1
                                                            avitotbelopp = belopp / avtal.månader * (antaldagar / Val(datumtom.ToShortDateString.Substring(8, 2)))
                                                        ElseIf tillägg.kommandeindex.from > datumfrom.ToShortDateString And tillägg.kommandeindex.from < datumtom.ToShortDateString And (tillägg.kommandeindex.tom > datumtom.ToShortDateString Or tillägg.kommandeindex.tom = "____-__-__") Then
                                                            antaldagar = DateDiff(DateInterval.Day, CDate(tillägg.kommandeindex.from), datumtom) + 1
                                                            avitotbelopp = belopp / avtal.månader * (antaldagar / Val(datumtom.ToShortDateString.Substring(8, 2)))
                                                        ElseIf tillägg.kommandeindex.tom > datumfrom.ToShortDateString And tillägg.kommandeindex.tom < datumtom.ToShortDateString And tillägg.kommandeindex.tom <> "____-__-__" And tillägg.kommandeindex.from <= datumfrom.ToShortDateString Then
                                                            antaldagar = DateDiff(DateInterval.Day, datumfrom, CDate(tillägg.kommandeindex.tom)) + 1
                                                            avitotbelopp = belopp / avtal.månader * (antaldagar / Val(datumtom.ToShortDateString.Substring(8, 2)))
                                                        ElseIf (tillägg.kommandeindex.tom >= datumtom.ToShortDateString Or tillägg.kommandeindex.tom = "____-__-__") And tillägg.kommandeindex.from <= datumfrom.ToShortDateString Then
                                                            avitotbelopp = belopp / avtal.månader
                                                        Else
                                                            nyavi = True
                                                        End If
                                                    Else
                                                        nyavi = True
                                                    End If
                                                End If
                                                If Not nyavi Then
                                                    belopp = avitotbelopp
                                                    avirad.belopp = belopp
                                                    avirad.momssats = avirow.momssats
                                                    If avirad.momssats > 0 Then
                                                        avirad.moms = belopp * (avirad.momssats / 100)
                                                    End If
                                                    avirad.text = "Index tillägg (" & text & ")"
                                                    avirad.konto = avirow.konto
                                                    avirad.from = rs2.Fields("TillFrom").Value
                                                    avirad.tom = tillägg.index.tom
                                                    avirad.månad = ""
                                                    avirader.Add(avirad)
                                                End If
                                            End If
                                        End If
                                        ' indexref is closed whether or not a record was found. It
                                        ' is only opened inside this name-gated branch.
                                        indexref.Close()
                                    End If

                                    rs2.MoveNext()
                                End While
                                rs2.Close()
                                rs2 = Nothing

                                ' The finished rows are attached and the notice is routed.
                                ' Afterwards VAT is recomputed on every row with a positive rate,
                                ' which replaces the unrounded values set earlier on base, index
                                ' and supplement rows.
                                avi.avirader = avirader
                                ' Notices are split by the ComboBox4 index. With 1 or 3, contracts
                                ' with solrania set go to avileverans. With 2 or 3, contracts with a
                                ' non-blank Aviadress go to OK2. Everything else goes to OK. With
                                ' 3, solrania is tested first, so a contract with both lands in
                                ' avileverans.
                                If (ärdeokayaonarsvisa = 1 Or ärdeokayaonarsvisa = 3) And Not avi.avtal.solrania Is Nothing Then
                                    avileverans.Add(avi)
                                ElseIf (ärdeokayaonarsvisa = 2 Or ärdeokayaonarsvisa = 3) And avi.avtal.Aviadress.Trim <> "" Then
                                    OK2.Add(avi)
                                Else
                                    OK.Add(avi)
                                End If
                                For Each rad As Avisering.avirad In avirader
                                    ' VAT is recomputed from the still unrounded amount and
                                    ' rounded half away from zero with ±0.5 and Fix. Example: 666.67 at 25 gives
                                    ' 166.67, which becomes 167.
                                    If rad.momssats > 0 Then rad.moms = Fix(rad.belopp * rad.momssats / 100 + If(rad.belopp < 0, -0.5, 0.5))
                                Next
                            End If
                            ' Opens the new contract: avtal comes from the cached contract
                            ' collection, and the rent-free state is cleared before it is
                            ' recomputed for this contract. The rent-free handling only runs when
                            ' stegversion exceeds 1 and the contract has hyresfri spans.
                            avtalid = rs.Fields("Avtals-ID").Value
                            avtal = DalrorioMDI.Database_avtalcoll.GetObjektFromID(avtalid)
                            kraftenfrom = False
                            medåretbelopp = 0
                            medåret = 0
                            If DalrorioMDI.progsetting.stegversion > 1 Then
                                If Not avtal.hyresfri Is Nothing Then
                                    ' Förstaavidatum returns the contract's first notice date as
                                    ' text. When it is non-empty, spans that start in a year
                                    ' before that date's year are ignored.
                                    datumet = avtal.Förstaavidatum(DalrorioMDI.connobj)
                                    kraftenfrom = False
                                    For Each hyresfri As Avisering.hyresfri In avtal.hyresfri
                                        'gäller hyresfriheten denna period
                                        If CDate(hyresfri.from).Year = datumfrom.Year Then
                                            ' Only spans starting in the period's calendar year
                                            ' count. Their from and tom are rewritten as
                                            ' short-date text on the hyresfri object, so they
                                            ' compare as text against "yyyy-01-01" and
                                            ' "yyyy-12-31". A span wholly inside the year raises
                                            ' medåret. A span starting exactly on datumfrom sets
                                            ' kraftenfrom. A span not marked gratis adds
                                            ' Beräknadebiteringförperiod for its dates to
                                            ' medåretbelopp.
                                            hyresfri.from = CDate(hyresfri.from).ToShortDateString.ToString
                                            hyresfri.tom = CDate(hyresfri.tom).ToShortDateString.ToString
                                            If datumet <> "" Then
                                                If CDate(hyresfri.from).Year >= CDate(datumet).Year Then
                                                    If hyresfri.from >= datumfrom.Year & "-01-01" And hyresfri.tom <= datumfrom.Year & "-12-31" Then
                                                        medåret = medåret + 1
                                                    Else
                                                        If hyresfri.återkommande = -1 And CDate(hyresfri.from).AddYears(1).ToShortDateString.ToString >= datumfrom.Year & "-01-01" And CDate(hyresfri.tom).AddYears(1).ToShortDateString.ToString <= datumfrom.Year & "-12-31" Then

                                                        End If
                                                    End If
                                                    If datumfrom.ToShortDateString = CDate(hyresfri.from).ToShortDateString Then
                                                        kraftenfrom = True
                                                    End If
                                                    If hyresfri.gratis = False Then
                                                        medåretbelopp = medåretbelopp + Beräknadebiteringförperiod(avtal, specrader, hyresfri.from, hyresfri.tom)
                                                    End If
                                                End If
                                            Else
                                                ' Without a first notice date, every span of the
                                                ' period's year is counted in the same three ways.
                                                If hyresfri.from >= datumfrom.Year & "-01-01" And hyresfri.tom <= datumfrom.Year & "-12-31" Then
                                                    medåret = medåret + 1
                                                Else
                                                    If hyresfri.återkommande = -1 And CDate(hyresfri.from).AddYears(1).ToShortDateString.ToString >= datumfrom.Year & "-01-01" And CDate(hyresfri.tom).AddYears(1).ToShortDateString.ToString <= datumfrom.Year & "-12-31" Then

                                                    End If
                                                End If
                                                If datumfrom.ToShortDateString = CDate(hyresfri.from).ToShortDateString Then
                                                    kraftenfrom = True
                                                End If
                                                If hyresfri.gratis = False Then
                                                    medåretbelopp = medåretbelopp + Beräknadebiteringförperiod(avtal, specrader, hyresfri.from, hyresfri.tom)
                                                End If
                                            End If
                                        End If
                                    Next
                                End If
                            End If

                            ' A monthly contract whose rent-free span starts on this period's
                            ' first day leaves the row loop before any notice is created.
                            ' kraftenfrom stays True, so the finishing step after the loop is
                            ' skipped as well. The month's remaining rows, including other
                            ' contracts, are not read.
                            If kraftenfrom And avtal.Avisätt.Namn = "Månadsvis" Then
                                Exit While
                            End If
                            ' The notice takes the next aviekvo as its id and the month's span.
                            ' Its link to another notice starts empty, and dmrtext, the period
                            ' text and the rows are filled in below.
                            avi = New Avisering.avi
                            aviekvo = aviekvo + 1
                            avi.id = aviekvo
                            avi.samaviseradmedavi = Nothing
                            avi.avtal = avtal
                            avi.from = datumfrom
                            avi.tom = datumtom
                            ' Quarterly: datumfrom is moved to the quarter's first day and then
                            ' restored, because avi.from holds the original month start and never
                            ' lies before the quarter start; the net effect is avi.tom = quarter
                            ' end. Example: 2024-05-01 → 2024-04-01 → back to 2024-05-01, with
                            ' avi.tom 2024-06-30. There is no Aviserafrom check here.
                            If avtal.Avisätt.Namn = "Kvartalsvis" Then
                                text = ""
                                medåretbelopp = 0
                                If datumfrom.Month <= 3 Then
                                    datumfrom = CDate(datumfrom.Year & "-01-01")
                                    If CDate(avi.from) >= datumfrom Then
                                        datumfrom = avi.from
                                        avi.tom = CDate(datumfrom.Year & "-01-01").AddMonths(3).AddDays(-1).ToShortDateString.ToString
                                    End If
                                ElseIf datumfrom.Month <= 6 Then
                                    datumfrom = CDate(datumfrom.Year & "-04-01")
                                    If CDate(avi.from) >= datumfrom Then
                                        datumfrom = avi.from
                                        avi.tom = CDate(datumfrom.Year & "-04-01").AddMonths(3).AddDays(-1).ToShortDateString.ToString
                                    End If
                                ElseIf datumfrom.Month <= 9 Then
                                    datumfrom = CDate(datumfrom.Year & "-07-01")
                                    If CDate(avi.from) >= datumfrom Then
                                        datumfrom = avi.from
                                        avi.tom = CDate(datumfrom.Year & "-07-01").AddMonths(3).AddDays(-1).ToShortDateString.ToString
                                    End If
                                ElseIf datumfrom.Month <= 12 Then
                                    datumfrom = CDate(datumfrom.Year & "-10-01")
                                    If CDate(avi.from) >= datumfrom Then
                                        datumfrom = avi.from
                                        avi.tom = CDate(datumfrom.Year & "-10-01").AddMonths(3).AddDays(-1).ToShortDateString.ToString
                                    End If
                                End If
                                ' Aviseratom builds the rows for the notice span with mode 2 and
                                ' returns a text in spec. That text becomes dmrtext only if the
                                ' notice has none yet.
                                avirsw = Aviseratom(avtal, avi.from, avi.tom, 2, spec)
                                'här sätter vi dmr-meddelandet
                                If avi.dmrtext = "" Then
                                    avi.dmrtext = spec
                                End If

                            ElseIf avtal.Avisätt.Namn = "Halvårsvis" Then
                                text = ""
                                medåretbelopp = 0
                                ' Half-yearly: the notice is only made when Aviserafrom is open or
                                ' on or before the period start. It spans six months from
                                ' datumfrom, cut at the contract end; for example 2024-07-01 gives
                                ' 2024-12-31.
                                If avtal.Aviserafrom <= datumfrom.ToShortDateString.ToString Or avtal.Aviserafrom = "____-__-__" Then
                                    avirsw = Aviseratom(avtal, CStr(datumfrom), datumfrom.AddMonths(6).AddDays(-1).ToShortDateString.ToString, 2, spec)
                                    If avi.dmrtext = "" Then
                                        avi.dmrtext = spec
                                    End If
                                    avi.from = datumfrom
                                    avi.tom = datumfrom.AddMonths(6).AddDays(-1).ToShortDateString.ToString
                                    If avi.avtal.Tom < avi.tom Then
                                        avi.tom = avi.avtal.Tom
                                    End If
                                Else
                                    ' The recordset is closed here because Exit For skips the
                                    ' normal close after the row loop. Leaving the month loop
                                    ' means this object gets no later months in this batch.
                                    rs.Close()
                                    Exit For
                                End If

                            ElseIf avtal.Avisätt.Namn = "Årsvis" Then
                                text = ""
                                medåretbelopp = 0
                                ' Yearly works like half-yearly but with twelve months and mode 1:
                                ' 2024-07-01 gives 2025-06-30.
                                If avtal.Aviserafrom <= datumfrom.ToShortDateString.ToString Or avtal.Aviserafrom = "____-__-__" Then
                                    avirsw = Aviseratom(avtal, CStr(datumfrom), datumfrom.AddMonths(12).AddDays(-1).ToShortDateString.ToString, 1, spec)
                                    If avi.dmrtext = "" Then
                                        avi.dmrtext = spec
                                    End If
                                    avi.from = datumfrom
                                    avi.tom = datumfrom.AddMonths(12).AddDays(-1).ToShortDateString.ToString
                                    If avi.avtal.Tom < avi.tom Then
                                        avi.tom = avi.avtal.Tom
                                    End If
                                Else
                                    rs.Close()
                                    Exit For
                                End If

                            End If
                            ' For every kind of contract, one that ends inside the period pulls
                            ' avi.tom back to the contract end.
                            If avtal.Tom < datumtom.ToShortDateString And avtal.Tom <> "____-__-__" Then
                                avi.tom = avtal.Tom
                            End If
                            ' The notice number is the next avinr, followed by the last two digits
                            ' of the year and the month padded to two digits. Example: avinr "57"
                            ' becomes "58", and for 2024-03-01 avi.nr is "582403".
                            avinr = CStr(Val(avinr) + 1)
                            If datumfrom.Month.ToString.Length = 1 Then
                                avi.nr = avinr & datumfrom.Year.ToString.Substring(2, 2) & "0" & datumfrom.Month.ToString
                            Else
                                avi.nr = avinr & datumfrom.Year.ToString.Substring(2, 2) & datumfrom.Month.ToString
                            End If
                            avi.ocr = ""
                            ' Only the payment methods bgocr, pgocr and ag, as an exact
                            ' case-sensitive match, get an OCR reference from SkapaOCRnr, built
                            ' from avi.nr; all others keep an empty ocr. A fresh avirader then
                            ' starts collecting this notice's rows.
                            If avi.avtal.Betsätt = "bgocr" Or avi.avtal.Betsätt = "pgocr" Or avi.avtal.Betsätt = "ag" Then
                                ocrnr = skapaocr.SkapaOCRnr(avi.nr)
                                avi.ocr = ocrnr
                            End If
                            avi.Betsätt = avi.avtal.Betsätt
                            avirader = New Avisering.aviradColl

                            ' Tenant and object are looked up from the current record. The address
                            ' is the object's street, postcode and town together with the tenant,
                            ' and objekt.extra is appended after a space when it is not blank.
                            hyresgäst = DalrorioMDI.Database_hgcoll.GetObjektFromID(rs.Fields("hyresgäst-ID").Value)
                            objekt = DalrorioMDI.Database_hocoll.GetObjektFromID(rs.Fields("hyresobjekt-ID").Value)
                            fastighetsägare = objekt.Fastighet.Ägare
                            objekt.Fastighet = objekt.Fastighet
                            avi.Adress = New cl_skapa.HG_Adress(objekt.Adress.Adress, objekt.Adress.Postnr, objekt.Adress.Ort, hyresgäst)
                            If objekt.extra.Trim <> "" Then
                                avi.Adress.Adress = avi.Adress.Adress & " " & objekt.extra
                            End If
                            avi.hyresgäst = hyresgäst
                            avi.hyresobjekt = objekt
                            avi.period = period.månad
                            ' The due date and the deferral date both start as the period's
                            ' ffdatum. Near the end they can be replaced by a date the user enters
                            ' for overdue periods.
                            avi.ffdatum = period.ffdatum ' förfallodatumet från avisningsperioddialogen
                            avi.anståndsdatum = period.ffdatum

                            If avi.Betsätt.ToUpper = "AG" Then
                                If avi.hyresobjekt.Fastighet.Ägare.ändraagffdatum = True Then
                                    If CDate(avi.ffdatum).DayOfWeek = DayOfWeek.Saturday Then
                                    ElseIf CDate(avi.ffdatum).DayOfWeek = DayOfWeek.Sunday Then
                                    End If
                                End If
                            End If

                            ' period.avitext is the starting message; the registration codes below
                            ' are appended to it.
                            avi.avimeddelande = period.avitext

                            ' With visaregkod set, each tenant of the contract is checked with its
                            ' own query against Medboende. Those flagged PåAvi = 1 for this
                            ' contract and holding a non-empty portal code are appended as "Name
                            ' (code), ".
                            If period.visaregkod = True Then
                                Dim rs5 As ADODB.Recordset = Nothing
                                If avi.avimeddelande <> "" Then
                                    avi.avimeddelande = avi.avimeddelande & nyrad & "Registerkoder: "
                                Else
                                    avi.avimeddelande = "Registerkoder: "
                                End If
                                For Each medboende As cl_skapa.hyresgäst In avi.avtal.Hyresgäster
                                    sql = "SELECT Medboende.[Hyresgäst-ID], Medboende.[Avtals-ID], Medboende.PåAvi"
                                    sql = sql & " FROM Medboende WHERE (((Medboende.[Hyresgäst-ID])=" & medboende.HyresgästID & ") AND ((Medboende.[Avtals-ID])=" & avi.avtal.ID & ") AND ((Medboende.PåAvi)=1));"
                                    rs5 = New ADODB.Recordset
                                    rs5.Open(sql, DalrorioMDI.connobj, 2, 3)
                                    If Not rs5.EOF Then
                                        If medboende.hgportal_kod <> "" Then
                                            avi.avimeddelande = avi.avimeddelande & medboende.Namn & " (" & medboende.hgportal_kod & "), "
                                        End If
                                    End If
                                    rs5.Close()
                                    rs5 = Nothing
                                Next
                                ' Tidies the registration text. If only the header is there, the
                                ' message becomes empty. If the header follows an existing message
                                ' with no names after it, the header and its line break are cut.
                                ' Otherwise names were added, so the trailing ", " is removed and
                                ' a registration line is appended. Example: "Registerkoder: A
                                ' (K1), " becomes "Registerkoder: A (K1)", followed by that line.
                                If avi.avimeddelande = "Registerkoder: " Then
                                    avi.avimeddelande = ""
                                ElseIf avi.avimeddelande.EndsWith(nyrad & "Registerkoder: ") Then
                                    avi.avimeddelande = avi.avimeddelande.Substring(0, avi.avimeddelande.Length - (nyrad & "Registerkoder: ").Length)
                                ElseIf avi.avimeddelande.IndexOf("Registerkoder:") > -1 Then
                                    avi.avimeddelande = avi.avimeddelande.Substring(0, avi.avimeddelande.Length - 2)
                                    avi.avimeddelande = avi.avimeddelande & nyrad & "Gå in på http://boendeportal.example och registrera Er."
                                End If

                            End If
                            belopp = 0
                            ' For quarterly, half-yearly and yearly contracts the rows come from
                            ' Aviseratom. A row with a negative tillid whose span differs from the
                            ' notice sets avi.period to that row's month text. Every row gets the
                            ' notice id, the notice is routed at once, the recordset is closed and
                            ' the month loop is left.
                            If Not avirsw Is Nothing Or avtal.Avisätt.Namn = "Månadsvis" Then
                                If avtal.Avisätt.Namn = "Kvartalsvis" Then
                                    For Each rad As Avisering.avirad In avirsw
                                        If rad.tillid < 0 Then 'tillid = -1 där perioden inte passar med avins period
                                            If rad.from <> avi.from Or rad.tom <> avi.tom Then
                                                avi.period = rad.månad
                                            End If
                                        End If
                                        rad.aviid = avi.id
                                    Next
                                    avi.avirader = avirsw
                                    If (ärdeokayaonarsvisa = 1 Or ärdeokayaonarsvisa = 3) And Not avi.avtal.solrania Is Nothing Then
                                        avileverans.Add(avi)
                                    ElseIf (ärdeokayaonarsvisa = 2 Or ärdeokayaonarsvisa = 3) And avi.avtal.Aviadress.Trim <> "" Then
                                        OK2.Add(avi)
                                    Else
                                        OK.Add(avi)
                                    End If
                                    rs.Close()
                                    Exit For

                                ElseIf avtal.Avisätt.Namn = "Halvårsvis" Then
                                    For Each rad As Avisering.avirad In avirsw
                                        If rad.tillid < 0 Then 'tillid = -1 där perioden inte passar med avins period
                                            If rad.from <> avi.from Or rad.tom <> avi.tom Then
                                                avi.period = rad.månad
                                            End If
                                        End If
                                        rad.aviid = avi.id
                                    Next
                                    avi.avirader = avirsw
                                    If (ärdeokayaonarsvisa = 1 Or ärdeokayaonarsvisa = 3) And Not avi.avtal.solrania Is Nothing Then
                                        avileverans.Add(avi)
                                    ElseIf (ärdeokayaonarsvisa = 2 Or ärdeokayaonarsvisa = 3) And avi.avtal.Aviadress.Trim <> "" Then
                                        OK2.Add(avi)
                                    Else
                                        OK.Add(avi)
                                    End If
                                    rs.Close()
                                    Exit For

                                ElseIf avtal.Avisätt.Namn = "Årsvis" Then
                                    For Each rad As Avisering.avirad In avirsw
                                        If rad.tillid < 0 Then 'tillid = -1 där perioden inte passar med avins period
                                            If rad.from <> avi.from Or rad.tom <> avi.tom Then
                                                avi.period = rad.månad
                                            End If
                                        End If
                                        rad.aviid = avi.id
                                    Next
                                    avi.avirader = avirsw
                                    If (ärdeokayaonarsvisa = 1 Or ärdeokayaonarsvisa = 3) And Not avi.avtal.solrania Is Nothing Then
                                        avileverans.Add(avi)
                                    ElseIf (ärdeokayaonarsvisa = 2 Or ärdeokayaonarsvisa = 3) And avi.avtal.Aviadress.Trim <> "" Then
                                        OK2.Add(avi)
                                    Else
                                        OK.Add(avi)
                                    End If
                                    rs.Close()
                                    Exit For
                                End If

                            Else
                                ' When avirsw is Nothing and the contract is not monthly, the row
                                ' loop ends with avtalid = 0. Nothing is then finished after the
                                ' loop, and this notice is never routed.
                                avtalid = 0
                                Exit While
                            End If

                            ' Monthly contracts continue here with the first base row of the new
                            ' notice. Its text is the category name (visaaviellerkategori 0) or
                            ' the type name (1) plus the object name, replaced by a non-blank
                            ' Textpåavi. The account comes from the category.
                            avirad = New Avisering.avirad
                            avirad.aviseringsrad = True
                            avirad.aviid = aviekvo
                            avirad.ordning = 0
                            avirad.hoid = rs.Fields("Hyresobjekt-ID").Value
                            avirad.tillid = 0
                            If DalrorioMDI.progsetting.visaaviellerkategori = 0 Then
                                avirad.text = objekt.Kategori.Namn & " " & objekt.Namn
                            ElseIf DalrorioMDI.progsetting.visaaviellerkategori = 1 Then
                                avirad.text = objekt.Typ.Namn & " " & objekt.Namn
                            End If
                            If text.Trim <> "" Then
                                avirad.text = text.Trim
                            End If

                            avirad.konto = objekt.Kategori.Konto
                            avirad.from = rs.Fields("Fromdatum").Value
                            avirad.tom = rs.Fields("Tomdatum").Value
                            avirad.månad = period.månad
                        Else
                            ' Another row of the same contract: the previous base row is added to
                            ' the open notice first, then a new one is built in the same way, so
                            ' each contract row becomes its own base row.
                            If Not avirad Is Nothing Then avirader.Add(avirad)
                            avirad = New Avisering.avirad
                            avirad.aviseringsrad = True
                            avirad.aviid = aviekvo
                            avirad.ordning = 0
                            avirad.hoid = rs.Fields("Hyresobjekt-ID").Value
                            avirad.tillid = 0
                            If DalrorioMDI.progsetting.visaaviellerkategori = 0 Then
                                avirad.text = objekt.Kategori.Namn & " " & objekt.Namn
                            ElseIf DalrorioMDI.progsetting.visaaviellerkategori = 1 Then
                                avirad.text = objekt.Typ.Namn & " " & objekt.Namn
                            End If
                            If text.Trim <> "" Then
                                avirad.text = text.Trim
                            End If
                            avirad.konto = objekt.Kategori.Konto
                            avirad.from = rs.Fields("Fromdatum").Value
                            avirad.tom = rs.Fields("Tomdatum").Value
                            avirad.månad = period.månad
                        End If
                        ' The amount is the row's Belopp divided by the contract's Månader,
                        ' prorated when the row starts or ends inside the period. Example: Belopp
                        ' 30000, Månader 3, a row from 2024-04-11 with an open end, period April:
                        ' days = 20, so 10000 × 20/30 ≈ 6666.67. A row starting on the period's
                        ' last day, or ending on its first day, matches none of the cases, so
                        ' nyavi is set and no amount is assigned.
                        avtalid = rs.Fields("Avtals-ID").Value
                        nyavi = False
                        avitotbelopp = 0

                        If rs.Fields("Fromdatum").Value > datumfrom.ToShortDateString And rs.Fields("Fromdatum").Value < datumtom.ToShortDateString And rs.Fields("Tomdatum").Value > datumfrom.ToShortDateString And rs.Fields("Tomdatum").Value < datumtom.ToShortDateString And rs.Fields("Tomdatum").Value <> "____-__-__" Then
                            antaldagar = DateDiff(DateInterval.Day, CDate(rs.Fields("Fromdatum").Value), CDate(rs.Fields("Tomdatum").Value)) + 1
                            avitotbelopp = rs.Fields("Belopp").Value / rs.Fields("Månader").Value * (antaldagar / Val(datumtom.ToShortDateString.Substring(8, 2)))
                            text2 = " (" & rs.Fields("Fromdatum").Value & " till " & rs.Fields("Tomdatum").Value & ")"
                        ElseIf rs.Fields("Fromdatum").Value > datumfrom.ToShortDateString And rs.Fields("Fromdatum").Value < datumtom.ToShortDateString And (rs.Fields("Tomdatum").Value >= datumtom.ToShortDateString Or rs.Fields("Tomdatum").Value = "____-__-__") Then
                            antaldagar = DateDiff(DateInterval.Day, CDate(rs.Fields("Fromdatum").Value), datumtom) + 1
                            avitotbelopp = rs.Fields("Belopp").Value / rs.Fields("Månader").Value * (antaldagar / Val(datumtom.ToShortDateString.Substring(8, 2)))
                            text2 = " (fr.o.m. " & rs.Fields("Fromdatum").Value & ")"
                        ElseIf rs.Fields("Tomdatum").Value > datumfrom.ToShortDateString And rs.Fields("Tomdatum").Value < datumtom.ToShortDateString And rs.Fields("Tomdatum").Value <> "____-__-__" And rs.Fields("Fromdatum").Value <= datumfrom.ToShortDateString Then
                            antaldagar = DateDiff(DateInterval.Day, datumfrom, CDate(rs.Fields("Tomdatum").Value)) + 1
                            avitotbelopp = rs.Fields("Belopp").Value / rs.Fields("Månader").Value * (antaldagar / Val(datumtom.ToShortDateString.Substring(8, 2)))
                            text2 = " (t.o.m. " & rs.Fields("Tomdatum").Value & ")"
                        ElseIf (rs.Fields("Tomdatum").Value >= datumtom.ToShortDateString Or rs.Fields("Tomdatum").Value = "____-__-__") And rs.Fields("Fromdatum").Value <= datumfrom.ToShortDateString Then
                            avitotbelopp = rs.Fields("belopp").Value / rs.Fields("Månader").Value
                        Else
                            nyavi = True
                        End If

                        'Belopp här är vad vi aviserar.
                        If Not nyavi Then
                            ' The amount and VAT are only written when a case matched, and the VAT
                            ' is still unrounded here. The date suffix in text2 is appended when
                            ' visaavidatum is set and is then cleared, so later rows do not reuse
                            ' it.
                            belopp = avitotbelopp
                            avirad.momssats = 0
                            If rs.Fields("Momssats").Value > 0 Then
                                avirad.momssats = rs.Fields("Momssats").Value
                                avirad.moms = belopp * (rs.Fields("Momssats").Value / 100)
                            End If
                            avirad.belopp = belopp
                            avirad.tom = rs.Fields("Tomdatum").Value
                            If DalrorioMDI.progsetting.visaavidatum Then
                                avirad.text = avirad.text & text2
                            End If
                            text2 = ""
                        End If
                    End If
                    ' MoveNext also runs for rows skipped as already noticed, so a skipped row
                    ' leaves the open notice and avtalid as they were.
                    rs.MoveNext()

                End While
                ' After the last record, the open notice of the last contract is finished with the
                ' same steps as on a change of contract, unless kraftenfrom blocked it. This copy
                ' differs in a few details: the index row also requires the contract not to have
                ' ended before the period, and the supplement query also reads dmrtext.
                rs.Close()
                rs = Nothing
                If avtalid <> 0 And Not kraftenfrom Then
                    avirader.Add(avirad)
                    avirow = avirad
                    If Not avtal.index Is Nothing And (avtal.Tom > datumfrom.ToShortDateString Or avtal.Tom = "____-___-__") Then
                        nyavi = False
                        avirad = New Avisering.avirad
                        avirad.aviseringsrad = True
                        avirad.aviid = aviekvo
                        avirad.ordning = 0
                        avirad.tillid = 0
                        avirad.hoid = avtal.Hyresobjekt.HyresobjektID

                        Dim class1Indexuppr As New cyvovel.Class1
                        ' Each index calculation uses a fresh cyvovel.Class1 with the shared
                        ' connection and settings. LäsKPI is called before Räknauttillägg is
                        ' evaluated at the month's last day.
                        class1Indexuppr.conn = DalrorioMDI.connobj
                        class1Indexuppr.progsettings = DalrorioMDI.progsetting
                        class1Indexuppr.LäsKPI()
                        ' Same four overlap cases as the base rows, keyed on index.from and
                        ' index.tom. Example: an index in force from 2024-04-21 to 2024-04-25
                        ' inside April gives days = 5, so the value / månader × 5/30.
                        belopp = class1Indexuppr.Räknauttillägg(avtal.index, datumtom.ToShortDateString)
                        'kolla så att index finns under perioden...annars kolla kommande
                        If avtal.index.from > datumfrom.ToShortDateString And avtal.index.from < datumtom.ToShortDateString And avtal.index.tom > datumfrom.ToShortDateString And avtal.index.tom < datumtom.ToShortDateString And avtal.index.tom <> "____-__-__" Then
                            antaldagar = DateDiff(DateInterval.Day, CDate(avtal.index.from), CDate(avtal.index.tom)) + 1
                            avitotbelopp = belopp / avtal.månader * (antaldagar / Val(datumtom.ToShortDateString.Substring(8, 2)))
                        ElseIf avtal.index.from > datumfrom.ToShortDateString And avtal.index.from < datumtom.ToShortDateString And (avtal.index.tom > datumtom.ToShortDateString Or avtal.index.tom = "____-__-__") Then
                            antaldagar = DateDiff(DateInterval.Day, CDate(avtal.index.from), datumtom) + 1
                            avitotbelopp = belopp / avtal.månader * (antaldagar / Val(datumtom.ToShortDateString.Substring(8, 2)))
                        ElseIf avtal.index.tom > datumfrom.ToShortDateString And avtal.index.tom < datumtom.ToShortDateString And avtal.index.tom <> "____-__-__" And avtal.index.from <= datumfrom.ToShortDateString Then
                            antaldagar = DateDiff(DateInterval.Day, datumfrom, CDate(avtal.index.tom)) + 1
                            avitotbelopp = belopp / avtal.månader * (antaldagar / Val(datumtom.ToShortDateString.Substring(8, 2)))
                        ElseIf (avtal.index.tom >= datumtom.ToShortDateString Or avtal.index.tom = "____-__-__") And avtal.index.from <= datumfrom.ToShortDateString Then
                            avitotbelopp = belopp / avtal.månader
                        Else
                            nyavi = False
                            'kolla ifall kommande index finns... hämta isf in belopp.
                            If Not avtal.kommandeindex Is Nothing Then
                                ' When the current index misses the period, the value of
                                ' kommandeindex at the month end is used instead. If there is
                                ' none, or it does not overlap either, nyavi is set and no index
                                ' row is added.
                                belopp = class1Indexuppr.Räknauttillägg(avtal.kommandeindex, datumtom.ToShortDateString)
                                If avtal.kommandeindex.from > datumfrom.ToShortDateString And avtal.kommandeindex.from < datumtom.ToShortDateString And avtal.kommandeindex.tom > datumfrom.ToShortDateString And avtal.kommandeindex.tom < datumtom.ToShortDateString And avtal.kommandeindex.tom <> "____-__-__" Then
                                    antaldagar = DateDiff(DateInterval.Day, CDate(avtal.kommandeindex.from), CDate(avtal.kommandeindex.tom)) + 1
                                    avitotbelopp = belopp / avtal.månader * (antaldagar / Val(datumtom.ToShortDateString.Substring(8, 2)))
                                ElseIf avtal.kommandeindex.from > datumfrom.ToShortDateString And avtal.kommandeindex.from < datumtom.ToShortDateString And (avtal.kommandeindex.tom > datumtom.ToShortDateString Or avtal.kommandeindex.tom = "____-__-__") Then
                                    antaldagar = DateDiff(DateInterval.Day, CDate(avtal.kommandeindex.from), datumtom) + 1
                                    avitotbelopp = belopp / avtal.månader * (antaldagar / Val(datumtom.ToShortDateString.Substring(8, 2)))
                                ElseIf avtal.kommandeindex.tom > datumfrom.ToShortDateString And avtal.kommandeindex.tom < datumtom.ToShortDateString And avtal.kommandeindex.tom <> "____-__-__" And avtal.kommandeindex.from <= datumfrom.ToShortDateString Then
                                    antaldagar = DateDiff(DateInterval.Day, datumfrom, CDate(avtal.kommandeindex.tom)) + 1
                                    avitotbelopp = belopp / avtal.månader * (antaldagar / Val(datumtom.ToShortDateString.Substring(8, 2)))
                                ElseIf (avtal.kommandeindex.tom >= datumtom.ToShortDateString Or avtal.kommandeindex.tom = "____-__-__") And avtal.kommandeindex.from <= datumfrom.ToShortDateString Then
                                    avitotbelopp = belopp / avtal.månader
                                Else
                                    nyavi = True
                                End If
                            Else
                                nyavi = True
                            End If

                        End If
                        ' Index row details match the in-loop copy: the base row's VAT rate and
                        ' account, the text "Index tillägg", and a span from the contract start to
                        ' the index end.
                        If Not nyavi Then
                            belopp = avitotbelopp
                            avirad.belopp = belopp
                            avirad.momssats = avirow.momssats
                            If avirad.momssats > 0 Then
                                avirad.moms = belopp * (avirad.momssats / 100)
                            End If
                            avirad.text = "Index tillägg"
                            avirad.konto = avirow.konto
                            avirad.from = avtal.From
                            avirad.tom = avtal.index.tom
                            avirad.månad = ""
                            avirader.Add(avirad)
                        End If
                    End If

                    'kolla om det finns procentuellt tillägg
                    If Not avtal.procuppr Is Nothing Then
                        ' Percentage row, as in the in-loop copy. Example: Räknautprocenttillägg
                        ' returns 300, månader 1, and the contract starts 2024-04-11 with an open
                        ' end; for April that gives 300 × 20/30 = 200.
                        nyavi = False
                        avirad = New Avisering.avirad
                        avirad.aviseringsrad = True
                        avirad.aviid = aviekvo
                        avirad.ordning = 0
                        avirad.tillid = 0
                        avirad.hoid = avtal.Hyresobjekt.HyresobjektID
                        Dim class1procenttillägg As New cyvovel.Class1
                        class1procenttillägg.conn = DalrorioMDI.connobj
                        belopp = class1procenttillägg.Räknautprocenttillägg(avtal, datumtom.ToShortDateString)
                        If avtal.From > datumfrom.ToShortDateString And avtal.From < datumtom.ToShortDateString And avtal.Tom > datumfrom.ToShortDateString And avtal.Tom < datumtom.ToShortDateString And avtal.Tom <> "____-__-__" Then
                            antaldagar = DateDiff(DateInterval.Day, CDate(avtal.From), CDate(avtal.Tom)) + 1
                            avitotbelopp = belopp / avtal.månader * (antaldagar / Val(datumtom.ToShortDateString.Substring(8, 2)))
                        ElseIf avtal.From > datumfrom.ToShortDateString And avtal.From < datumtom.ToShortDateString And (avtal.Tom > datumtom.ToShortDateString Or avtal.Tom = "____-__-__") Then
                            antaldagar = DateDiff(DateInterval.Day, CDate(avtal.From), datumtom) + 1
                            avitotbelopp = belopp / avtal.månader * (antaldagar / Val(datumtom.ToShortDateString.Substring(8, 2)))
                        ElseIf avtal.Tom > datumfrom.ToShortDateString And avtal.Tom < datumtom.ToShortDateString And avtal.Tom <> "____-__-__" And avtal.From <= datumfrom.ToShortDateString Then
                            antaldagar = DateDiff(DateInterval.Day, datumfrom, CDate(avtal.Tom)) + 1
                            avitotbelopp = belopp / avtal.månader * (antaldagar / Val(datumtom.ToShortDateString.Substring(8, 2)))
                        ElseIf (avtal.Tom >= datumtom.ToShortDateString Or avtal.Tom = "____-__-__") And avtal.From <= datumfrom.ToShortDateString Then
                            avitotbelopp = belopp / avtal.månader
                        Else
                            nyavi = True
                        End If
                        If Not nyavi Then
                            belopp = avitotbelopp
                            avirad.belopp = belopp
                            avirad.momssats = avirow.momssats
                            If avirad.momssats > 0 Then
                                avirad.moms = belopp * (avirad.momssats / 100)
                            End If
                            avirad.text = "Procentuellt tillägg"
                            avirad.konto = avirow.konto
                            avirad.from = avtal.From
                            avirad.tom = avtal.procuppr.höjdatum
                            avirad.månad = ""
                            avirader.Add(avirad)
                        End If
                    End If
                    ' The rent-free surcharge row is dated to the whole period even when the base
                    ' rows are prorated. medåretbelopp is 0 for non-monthly contracts because
                    ' their branches clear it.
                    If medåretbelopp > 0 Then
                        belopp = medåretbelopp
                        avirad = New Avisering.avirad
                        avirad.aviseringsrad = True
                        avirad.aviid = aviekvo
                        avirad.ordning = 0
                        avirad.tillid = 0
                        avirad.hoid = avtal.Hyresobjekt.HyresobjektID
                        avirad.belopp = belopp / (12 - medåret)
                        avirad.momssats = avirow.momssats
                        If avirad.momssats > 0 Then
                            avirad.moms = avirad.belopp * (avirad.momssats / 100)
                        End If
                        avirad.text = "Tillägg hyresfria månader"
                        avirad.konto = avirow.konto
                        avirad.from = datumfrom
                        avirad.tom = datumtom
                        avirad.månad = ""
                        avirader.Add(avirad)
                    End If


                    ' Same supplement query as in the in-loop copy, with dmrtext added.
                    sql = "SELECT Avtal.[Avtals-ID], Tillägg.[Tilläggs-ID], Tillägg.Fromdatum AS TillFrom, Tillägg.Tomdatum AS TillTom, Tillägg.Belopp AS Tillbelopp, Tillägg.Momssats AS TillMomssats, Tillägg.Text, Tillägg.dmrtext, Tillägg.Textpåavi, Tillägg.Konto AS TillKonto, Tillägg.Ordningstal, Tillägg.Engångsbelopp, Tillägg.period, Tilläggskoder.[Kod-ID], Tilläggskoder.Namn, Tilläggskoder.Konto AS Kodkonto"
                    sql = sql & " FROM (Avtal LEFT JOIN Tillägg ON Avtal.[Avtals-ID] = Tillägg.[Avtals-ID]) LEFT JOIN Tilläggskoder ON Tillägg.[Kod-ID] = Tilläggskoder.[Kod-ID]"
                    sql = sql & " WHERE (((Avtal.[Avtals-ID])=" & avtalid & ") AND ((Tillägg.[Tilläggsavi-ID]) =0) AND ((Tillägg.Fromdatum)<='" & datumtom.ToShortDateString & "') AND ((Tillägg.Tomdatum)>='" & datumfrom.ToShortDateString & "' Or (Tillägg.Tomdatum)='____-__-__'))"
                    sql = sql & " ORDER BY Avtal.[Avtals-ID], Tillägg.Fromdatum, Tillägg.Ordningstal;"

                    rs2 = New ADODB.Recordset
                    rs2.Open(sql, DalrorioMDI.connobj, 2, 3)
                    While Not rs2.EOF
                        text = ""
                        If Not rs2.Fields("Textpåavi").Value Is System.DBNull.Value Then
                            text = rs2.Fields("Textpåavi").Value
                        End If
                        ' The first supplement with a non-null dmrtext fills avi.dmrtext, but only
                        ' while the notice has none; later supplements cannot overwrite it.
                        If Not rs2.Fields("dmrtext").Value Is System.DBNull.Value And avi.dmrtext = "" Then
                            avi.dmrtext = rs2.Fields("dmrtext").Value
                        End If

                        text2 = ""
                        gåigenom = False
                        ' Merge check as in the in-loop copy: same Tilläggs-ID and same start
                        ' skips the record; same Tilläggs-ID with another start adds the prorated
                        ' amount to the existing row and moves its end to TillTom.
                        For Each rad As Avisering.avirad In avirader
                            If rad.tillid = rs2.Fields("Tilläggs-ID").Value And rad.from = rs2.Fields("TillFrom").Value Then
                                gåigenom = True
                                Exit For
                            ElseIf rad.tillid = rs2.Fields("Tilläggs-ID").Value And rad.from <> rs2.Fields("TillFrom").Value Then
                                gåigenom = True
                                belopp = 0
                                nyavi = False
                                If rs2.Fields("TillFrom").Value >= datumfrom.ToShortDateString And rs2.Fields("TillFrom").Value <= datumtom.ToShortDateString And rs2.Fields("TillTom").Value >= datumfrom.ToShortDateString And rs2.Fields("TillTom").Value <= datumtom.ToShortDateString And rs2.Fields("TillTom").Value <> "____-__-__" Then
                                    antaldagar = DateDiff(DateInterval.Day, rs2.Fields("TillFrom").Value, rs2.Fields("TillTom").Value) + 1
                                    belopp = rs2.Fields("TillBelopp").Value / rs2.Fields("period").Value * (antaldagar / Val(datumtom.ToShortDateString.Substring(8, 2)))
                                    text2 = " (" & rs2.Fields("TillFrom").Value & " till " & rs2.Fields("TillTom").Value & ")"
                                ElseIf rs2.Fields("TillFrom").Value > datumfrom.ToShortDateString And rs2.Fields("TillFrom").Value < datumtom.ToShortDateString And (rs2.Fields("TillTom").Value > datumtom.ToShortDateString Or rs2.Fields("TillTom").Value = "____-__-__") Then
                                    antaldagar = DateDiff(DateInterval.Day, rs2.Fields("TillFrom").Value, datumtom) + 1
                                    belopp = rs2.Fields("TillBelopp").Value / rs2.Fields("period").Value * (antaldagar / Val(datumtom.ToShortDateString.Substring(8, 2)))
                                    text2 = " (fr.o.m. " & rs2.Fields("TillFrom").Value & ")"
                                ElseIf rs2.Fields("TillTom").Value > datumfrom.ToShortDateString And rs2.Fields("TillTom").Value < datumtom.ToShortDateString And rs2.Fields("TillTom").Value <> "____-__-__" And rs2.Fields("TillFrom").Value <= datumfrom.ToShortDateString Then
                                    antaldagar = DateDiff(DateInterval.Day, datumfrom, rs2.Fields("TillTom").Value) + 1
                                    belopp = rs2.Fields("TillBelopp").Value / rs2.Fields("period").Value * (antaldagar / Val(datumtom.ToShortDateString.Substring(8, 2)))
                                    text2 = " (t.o.m. " & rs2.Fields("TillTom").Value & ")"
                                ElseIf (rs2.Fields("TillTom").Value >= datumtom.ToShortDateString Or rs2.Fields("TillTom").Value = "____-__-__") And rs2.Fields("TillFrom").Value <= datumfrom.ToShortDateString Then
                                    belopp = rs2.Fields("TillBelopp").Value / rs2.Fields("period").Value
                                Else
                                    nyavi = True
                                End If
                                If rs2.Fields("Engångsbelopp").Value = -1 And nyavi = False Then
                                    belopp = rs2.Fields("TillBelopp").Value
                                    rad.engångs = True
                                End If

                                If nyavi = False Then
                                    If belopp > 0 Then
                                        rad.belopp = rad.belopp + belopp
                                    Else
                                        rad.belopp = rad.belopp + belopp
                                    End If
                                    rad.tom = rs2.Fields("TillTom").Value
                                End If
                                Exit For
                            End If
                        Next

                        If Not gåigenom Then ' så sätter vi ny rad
                            belopp = 0
                            nyavi = False
                            ' A new supplement row gets the "(from till tom)" suffix only when the
                            ' supplement does not exactly fill the period. A supplement from
                            ' 2024-04-01 to 2024-04-30 in April therefore gets no suffix.
                            If rs2.Fields("TillFrom").Value >= datumfrom.ToShortDateString And rs2.Fields("TillFrom").Value <= datumtom.ToShortDateString And rs2.Fields("TillTom").Value >= datumfrom.ToShortDateString And rs2.Fields("TillTom").Value <= datumtom.ToShortDateString And rs2.Fields("TillTom").Value <> "____-__-__" Then
                                antaldagar = DateDiff(DateInterval.Day, rs2.Fields("TillFrom").Value, rs2.Fields("TillTom").Value) + 1
                                belopp = rs2.Fields("TillBelopp").Value / rs2.Fields("period").Value * (antaldagar / Val(datumtom.ToShortDateString.Substring(8, 2)))
                                If rs2.Fields("TillFrom").Value <> datumfrom.ToShortDateString Or rs2.Fields("TillTom").Value <> datumtom.ToShortDateString Then
                                    text2 = " (" & rs2.Fields("TillFrom").Value & " till " & rs2.Fields("TillTom").Value & ")"
                                End If
                            ElseIf rs2.Fields("TillFrom").Value > datumfrom.ToShortDateString And rs2.Fields("TillFrom").Value < datumtom.ToShortDateString And (rs2.Fields("TillTom").Value > datumtom.ToShortDateString Or rs2.Fields("TillTom").Value = "____-__-__") Then
                                antaldagar = DateDiff(DateInterval.Day, rs2.Fields("TillFrom").Value, datumtom) + 1
                                belopp = rs2.Fields("TillBelopp").Value / rs2.Fields("period").Value * (antaldagar / Val(datumtom.ToShortDateString.Substring(8, 2)))
                                text2 = " (fr.o.m. " & rs2.Fields("TillFrom").Value & ")"
                            ElseIf rs2.Fields("TillTom").Value > datumfrom.ToShortDateString And rs2.Fields("TillTom").Value < datumtom.ToShortDateString And rs2.Fields("TillTom").Value <> "____-__-__" And rs2.Fields("TillFrom").Value <= datumfrom.ToShortDateString Then
                                antaldagar = DateDiff(DateInterval.Day, datumfrom, rs2.Fields("TillTom").Value) + 1
                                belopp = rs2.Fields("TillBelopp").Value / rs2.Fields("period").Value * (antaldagar / Val(datumtom.ToShortDateString.Substring(8, 2)))
                                text2 = " (t.o.m. " & rs2.Fields("TillTom").Value & ")"
                            ElseIf (rs2.Fields("TillTom").Value >= datumtom.ToShortDateString Or rs2.Fields("TillTom").Value = "____-__-__") And rs2.Fields("TillFrom").Value <= datumfrom.ToShortDateString Then
                                belopp = rs2.Fields("TillBelopp").Value / rs2.Fields("period").Value
                            Else
                                nyavi = True
                            End If
                            ' A one-off supplement (-1) is charged in full, regardless of how much
                            ' of the period it covers.
                            If rs2.Fields("Engångsbelopp").Value = -1 And nyavi = False Then
                                belopp = rs2.Fields("TillBelopp").Value
                            End If
                            If nyavi = False Then
                                avirad = New Avisering.avirad
                                avirad.aviseringsrad = True
                                avirad.aviid = aviekvo
                                avirad.ordning = 0
                                avirad.tillid = rs2.Fields("Tilläggs-ID").Value
                                ' hoid -1 and tillid = Tilläggs-ID are what the merge check
                                ' matches on when the same supplement appears again.
                                avirad.hoid = -1
                                If rs2.Fields("Engångsbelopp").Value = -1 Then
                                    avirad.engångs = True
                                End If
                                If belopp > 0 Then
                                    avirad.belopp = belopp
                                Else
                                    avirad.belopp = belopp
                                End If
                                avirad.momssats = 0
                                If rs2.Fields("TillMomssats").Value > 0 Then
                                    avirad.momssats = rs2.Fields("TillMomssats").Value
                                    avirad.moms = avirad.belopp * (rs2.Fields("TillMomssats").Value / 100)
                                End If
                                avirad.text = rs2.Fields("Text").Value
                                If text.Trim <> "" Then
                                    avirad.text = text.Trim
                                End If
                                If DalrorioMDI.progsetting.visaavidatum Then
                                    avirad.text = avirad.text & text2
                                End If
                                text2 = ""
                                avirad.konto = rs2.Fields("TillKonto").Value
                                avirad.from = rs2.Fields("TillFrom").Value
                                avirad.tom = rs2.Fields("TillTom").Value
                                avirad.månad = ""
                                avirader.Add(avirad)
                            End If
                        End If

                        ' Name-gated supplement index rows, as in the in-loop copy: built from the
                        ' Indexuppräkning record with the same defaults, and only while that index
                        ' has not ended.
                        If DalrorioMDI.progsetting.company = "Företaget AB" Then
                            Dim indexref As ADODB.Recordset
                            Dim indexuppr As New cl_skapa.indexuppräkning
                            sql = "SELECT * FROM Indexuppräkning WHERE [Tilläggs-ID] = " & rs2.Fields("Tilläggs-ID").Value & ";"
                            indexref = New ADODB.Recordset
                            indexref.Open(sql, DalrorioMDI.connobj, 2, 3)
                            If Not indexref.EOF Then
                                Dim tillägg As New cl_skapa.tillägg(New cl_skapa.Koder(rs2.Fields("Namn").Value, rs2.Fields("KodKonto").Value), rs2.Fields("Tillfrom").Value, rs2.Fields("Tilltom").Value, rs2.Fields("Tillbelopp").Value, rs2.Fields("TillMomssats").Value, "")
                                tillägg.AvtalsID = avtalid
                                tillägg.Kod.KodID = rs2.Fields("Kod-ID").Value
                                tillägg.TillID = rs2.Fields("Tilläggs-ID").Value
                                indexuppr.bashyra = indexref.Fields("Bashyra").Value
                                indexuppr.Typ = indexref.Fields("Typ").Value
                                indexuppr.basår = indexref.Fields("Basår").Value
                                indexuppr.basmånad = indexref.Fields("Basmånad").Value
                                indexuppr.skillnad = indexref.Fields("Skillnad").Value
                                indexuppr.procent = indexref.Fields("Procent").Value
                                indexuppr.avrunda = indexref.Fields("Avrunda").Value
                                indexuppr.fårsänkas = True
                                If Not indexref.Fields("fårsänkas").Value Is System.DBNull.Value Then
                                    indexuppr.fårsänkas = indexref.Fields("fårsänkas").Value
                                End If

                                indexuppr.avtal = Nothing
                                indexuppr.tillägg = tillägg
                                indexuppr.tillår = ""
                                indexuppr.from = indexref.Fields("From").Value
                                indexuppr.tom = "____-__-__"
                                If Not indexref.Fields("Tillårochmånad").Value Is System.DBNull.Value Then
                                    indexuppr.tillår = indexref.Fields("Tillårochmånad").Value
                                End If
                                If Not indexref.Fields("Tom").Value Is System.DBNull.Value Then
                                    indexuppr.tom = indexref.Fields("Tom").Value
                                End If
                                tillägg.index = indexuppr
                                'här läggs belopp för tilläggets index in, om indexet inte redan har upphört
                                If indexuppr.tom > datumfrom.ToShortDateString Or indexuppr.tom = "____-___-__" Then
                                    ' The row is prepared first and only added when an amount is
                                    ' found; the text embeds the supplement's Textpåavi.
                                    avirad = New Avisering.avirad
                                    avirad.aviseringsrad = True
                                    avirad.aviid = aviekvo
                                    avirad.ordning = 0
                                    avirad.tillid = rs2.Fields("Tilläggs-ID").Value
                                    avirad.hoid = avtal.Hyresobjekt.HyresobjektID
                                    Dim class1Indexuppr As New cyvovel.Class1
                                    class1Indexuppr.conn = DalrorioMDI.connobj
                                    class1Indexuppr.progsettings = DalrorioMDI.progsetting
                                    class1Indexuppr.LäsKPI()
                                    belopp = class1Indexuppr.Räknauttillägg(tillägg.index, datumtom.ToShortDateString)
                                    If tillägg.index.from > datumfrom.ToShortDateString And tillägg.index.from < datumtom.ToShortDateString And tillägg.index.tom > datumfrom.ToShortDateString And tillägg.index.tom < datumtom.ToShortDateString And tillägg.index.tom <> "____-__-__" Then
                                        antaldagar = DateDiff(DateInterval.Day, CDate(tillägg.index.from), CDate(tillägg.index.tom)) + 1
                                        avitotbelopp = belopp / avtal.månader * (antaldagar / Val(datumtom.ToShortDateString.Substring(8, 2)))
                                    ElseIf tillägg.index.from > datumfrom.ToShortDateString And tillägg.index.from < datumtom.ToShortDateString And (tillägg.index.tom > datumtom.ToShortDateString Or tillägg.index.tom = "____-__-__") Then
                                        antaldagar = DateDiff(DateInterval.Day, CDate(tillägg.index.from), datumtom) + 1
                                        avitotbelopp = belopp / avtal.månader * (antaldagar / Val(datumtom.ToShortDateString.Substring(8, 2)))
                                    ElseIf tillägg.index.tom > datumfrom.ToShortDateString And tillägg.index.tom < datumtom.ToShortDateString And tillägg.index.tom <> "____-__-__" And tillägg.index.from <= datumfrom.ToShortDateString Then
                                        antaldagar = DateDiff(DateInterval.Day, datumfrom, CDate(tillägg.index.tom)) + 1
                                        avitotbelopp = belopp / avtal.månader * (antaldagar / Val(datumtom.ToShortDateString.Substring(8, 2)))
                                    ElseIf (tillägg.index.tom >= datumtom.ToShortDateString Or tillägg.index.tom = "____-__-__") And tillägg.index.from <= datumfrom.ToShortDateString Then
                                        avitotbelopp = belopp / avtal.månader
                                    Else
                                        nyavi = False
                                        If Not tillägg.kommandeindex Is Nothing Then
                                            belopp = class1Indexuppr.Räknauttillägg(tillägg.kommandeindex, datumtom.ToShortDateString)
                                            If tillägg.kommandeindex.from > datumfrom.ToShortDateString And tillägg.kommandeindex.from < datumtom.ToShortDateString And tillägg.kommandeindex.tom > datumfrom.ToShortDateString And tillägg.kommandeindex.tom < datumtom.ToShortDateString And tillägg.kommandeindex.tom <> "____-__-__" Then
                                                antaldagar = DateDiff(DateInterval.Day, CDate(tillägg.kommandeindex.from), CDate(tillägg.kommandeindex.tom)) + 1
                                                avitotbelopp = belopp / avtal.månader * (antaldagar / Val(datumtom.ToShortDateString.Substring(8, 2)))
                                            ElseIf tillägg.kommandeindex.from > datumfrom.ToShortDateString And tillägg.kommandeindex.from < datumtom.ToShortDateString And (tillägg.kommandeindex.tom > datumtom.ToShortDateString Or tillägg.kommandeindex.tom = "____-__-__") Then
                                                antaldagar = DateDiff(DateInterval.Day, CDate(tillägg.kommandeindex.from), datumtom) + 1
                                                avitotbelopp = belopp / avtal.månader * (antaldagar / Val(datumtom.ToShortDateString.Substring(8, 2)))
                                            ElseIf tillägg.kommandeindex.tom > datumfrom.ToShortDateString And tillägg.kommandeindex.tom < datumtom.ToShortDateString And tillägg.kommandeindex.tom <> "____-__-__" And tillägg.kommandeindex.from <= datumfrom.ToShortDateString Then
                                                antaldagar = DateDiff(DateInterval.Day, datumfrom, CDate(tillägg.kommandeindex.tom)) + 1
                                                avitotbelopp = belopp / avtal.månader * (antaldagar / Val(datumtom.ToShortDateString.Substring(8, 2)))
                                            ElseIf (tillägg.kommandeindex.tom >= datumtom.ToShortDateString Or tillägg.kommandeindex.tom = "____-__-__") And tillägg.kommandeindex.from <= datumfrom.ToShortDateString Then
                                                avitotbelopp = belopp / avtal.månader
                                            Else
                                                nyavi = True
                                            End If
                                        Else
                                            nyavi = True
                                        End If
                                    End If
                                    If Not nyavi Then
                                        belopp = avitotbelopp
                                        avirad.belopp = belopp
                                        avirad.momssats = avirow.momssats
                                        If avirad.momssats > 0 Then
                                            avirad.moms = belopp * (avirad.momssats / 100)
                                        End If
                                        avirad.text = "Index tillägg (" & text & ")"
                                        avirad.konto = avirow.konto
                                        avirad.from = rs2.Fields("TillFrom").Value
                                        avirad.tom = tillägg.index.tom
                                        avirad.månad = ""
                                        avirader.Add(avirad)
                                    End If
                                End If
                            End If
                            ' indexref is closed whether or not a record was found.
                            indexref.Close()
                        End If

                        rs2.MoveNext()
                    End While
                    rs2.Close()
                    rs2 = Nothing

                    ' Routing of the last contract's notice, as in the other copies.
                    avi.avirader = avirader
                    If (ärdeokayaonarsvisa = 1 Or ärdeokayaonarsvisa = 3) And Not avi.avtal.solrania Is Nothing Then
                        avileverans.Add(avi)
                    ElseIf (ärdeokayaonarsvisa = 2 Or ärdeokayaonarsvisa = 3) And avi.avtal.Aviadress.Trim <> "" Then
                        OK2.Add(avi)
                    Else
                        OK.Add(avi)
                    End If
                    ' VAT rounding on this path touches every row with a non-zero rate. A positive
                    ' amount rounds up at .5 and a negative one rounds down. Example: -402 at 25
                    ' gives -100.5 - 0.5 = -101, and Fix keeps -101. Rows with a zero amount keep
                    ' the VAT computed earlier.
                    For Each rad As Avisering.avirad In avi.avirader
                        If rad.momssats <> 0 Then
                            If rad.belopp > 0 Then
                                rad.moms = Fix(rad.belopp * rad.momssats / 100 + 0.5)
                            ElseIf rad.belopp < 0 Then
                                rad.moms = Fix(rad.belopp * rad.momssats / 100 - 0.5)
                            End If
                        End If
                    Next
                End If
            Next
        Next
        ' One line per already-noticed contract row is collected, so an object with several rows
        ' can appear several times in this box.
        If meddelande <> "" Then
            MsgBox(meddelande, MsgBoxStyle.Information, "Redan aviserat")
        End If
        Label26.Text = ""
        ProgressBar1.Visible = False
        Label26.Refresh()
        ' With a grouping choice active, OK is rebuilt as avileverans followed by OK2 and then the
        ' old OK. The order of the list shown later follows this merge.
        If ärdeokayaonarsvisa > 0 Then
            For Each levavi As Avisering.avi In OK2
                avileverans.Add(levavi)
            Next
            For Each levavi As Avisering.avi In OK
                avileverans.Add(levavi)
            Next
            OK = avileverans
        End If

        visningen = False
        datumvalt = ""
        positivaavier = New Avisering.AviCollection
        nollaavier = New Avisering.AviCollection
        'avier med negativt totalbelopp läggs åt sidan
        If OK.Count > 0 Then
            ' Each row amount is rounded half away from zero to a whole number, and the notice
            ' total adds the VAT. Example: 6666.67 → Fix(6667.17) = 6667, plus VAT 1667, gives
            ' 8334. A negative total goes to nollaavier; a total of zero or more stays in OK.
            For Each kollavi As Avisering.avi In OK
                belopp = 0
                For Each rad As Avisering.avirad In kollavi.avirader
                    If rad.belopp > 0 Then
                        rad.belopp = Fix(rad.belopp + 0.5)
                    Else
                        rad.belopp = Fix(rad.belopp - 0.5)
                    End If
                    belopp = belopp + rad.belopp + rad.moms
                Next
                If belopp < 0 Then
                    nollaavier.Add(kollavi)
                Else
                    positivaavier.Add(kollavi)
                End If
            Next
            OK = positivaavier
        End If

        If OK.Count > 0 Then
            For Each visaavi As Avisering.avi In OK
                ' For notices whose due date is before today as text, and when
                ' angeffdatumomgammalperiod is set, the date dialog opens only once. The chosen
                ' date is applied to that notice and to every later overdue one. An empty answer
                ' leaves all of them unchanged, and the dialog is not shown again.
                If visaavi.ffdatum < Now.ToShortDateString And DalrorioMDI.progsetting.angeffdatumomgammalperiod And Not visningen Then
                    visningen = True
                    Dim datumdialog As New cl_skapa.Class1
                    datumdialog.progsetting = DalrorioMDI.progsetting
                    datumvalt = datumdialog.AngeDatum("Ange nytt förfallodatum", "för förfallna perioder", "", "", "")
                    If datumvalt <> "" Then
                        visaavi.annatffdatum = datumvalt
                        visaavi.anståndsdatum = datumvalt
                    Else
                        datumvalt = ""
                    End If
                ElseIf visaavi.ffdatum < Now.ToShortDateString And DalrorioMDI.progsetting.angeffdatumomgammalperiod And visningen And datumvalt <> "" Then
                    visaavi.annatffdatum = datumvalt
                    visaavi.anståndsdatum = datumvalt
                End If
                ' Amounts are already whole numbers from the sign split, so this rounding leaves
                ' them unchanged: 6667 → Fix(6667.5) = 6667.
                For Each rad As Avisering.avirad In visaavi.avirader
                    If rad.belopp > 0 Then
                        rad.belopp = Fix(rad.belopp + 0.5)
                    Else
                        rad.belopp = Fix(rad.belopp - 0.5)
                    End If
                Next
            Next

            Label5.Text = "Visar aviunderlag..."
            ' The kept notices become MyAviBatch.avier before ListaAvier runs, and the Next button
            ' is enabled.
            Me.MyAviBatch.avier = OK

            ListaAvier()
            Button_Nästa.Enabled = True
        ElseIf nollaavier.Count > 0 Then
            Button_Nästa.Enabled = False
        Else
            ' Nothing was produced at all, either because every period was already noticed or
            ' because no contract rows matched.
            MsgBox("Det finns inget att avisera.", MsgBoxStyle.Exclamation, "Avisering")
            Button_Nästa.Enabled = False
        End If
        ' The status labels and the progress bar are cleared on every path through the final If.
        Label5.Text = ""
        Label26.Text = ""
        ProgressBar1.Visible = False
        Label26.Refresh()

    End Sub
End Class
