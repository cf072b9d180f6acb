' Loads every open invoice (avi) and deposition into mybetcoll as betalning entries that are ready
' to receive payments. LäsAvier first queries main invoices whose own remaining amount, or the
' total of the invoices co-billed with them, is above zero. It adds one entry per invoice, keyed
' by its Avi-ID. It then reads deposition rows, builds an avi for each from the in-memory
' agreement, tenant and rental-object collections, and inserts it ahead of the first entry with an
' equal or later from value. Each call replaces mybetcoll and resets summainbetalt, so the method
' can be called again to reload the list.
Imports ADODB
Imports Avisering

Partial Public Class frmBetalningar
    Inherits Form

    Private conn As ADODB.Connection
    ''' <summary>
    ''' Reset to zero at the start of each LäsAvier run, together with the fresh mybetcoll.
    ''' </summary>
    Private summainbetalt As Double

    Public Sub LäsAvier()
        Dim ua As avi
        Dim ub As cl_skapa.betalningssätt
        Dim bet As betalning
        Dim tmpText As String = ""
        Dim räknare As Integer = 0
        Dim betCtrl As ctrl_Betalning = Nothing
        Dim sql As String = ""
        Dim rs As ADODB.Recordset = Nothing
        Dim rs2 As ADODB.Recordset = Nothing
        Dim skaLäggas As Boolean
        Dim index As Long = 1L
        Dim rest As Double = 0.0R
        Dim belopp As Double = 0.0R
        Dim uc, ud As String
        ' Holds the Avi-ID of the last processed row. A row is skipped only when its ID equals
        ' this one, so only consecutive repeats are filtered.
        Dim senasteAviID As Long = 0L
        Dim felColl As New Collection
        ' The wait cursor is set before the Try, and both the normal path and the Catch restore
        ' the default cursor.
        Me.Cursor = Cursors.WaitCursor
        ' A new Collection on each call discards entries from an earlier load; if an error stops
        ' this load, the entries added before it remain.
        mybetcoll = New Collection
        summainbetalt = 0
        räknare = 1
        Try
            'lista alla avier
            sql = "SELECT Avier.[Avi-ID], Avier.Samaviseradmed, Avier.Avinummer, Avier.OCR, Avier.Period, Avier.[From], Avier.Tom, Avier.Belopp, " &
                "Avier.Rest, Fråga4.SummaförBelopp AS SummaförBelopp, " &
                "Fråga4.SummaförRest AS SummaförRest, Avier.FFDatum, Avier.betsätt, Avier.Fullbetald, " &
                "Avier.Backad, Avier.Tilläggsavi, Avier.depositionsavi, Avier.anståndsdatum, Avier.annatffdatum, Hyresgäster.[Hyresgäst-ID], Hyresgäster.Personnummer, " &
                "Hyresgäster.Namn AS HGNamn, Avtal.[HyresObjekt-ID]"
            ' The derived table Fråga4 sums Belopp and Rest per Samaviseradmed value and is joined
            ' on Avi-ID, so a main invoice's row carries the totals of the invoices co-billed with
            ' it, and SummaförRest is DBNull when there are none.
            sql &= " FROM ((Avier INNER JOIN Avtal ON Avier.[Avtals-ID] = Avtal.[Avtals-ID]) INNER JOIN Hyresgäster ON Avtal.[Hyresgäst-ID] = " &
                "Hyresgäster.[Hyresgäst-ID]) LEFT JOIN (SELECT Avier.Samaviseradmed, Sum(Avier.Belopp) AS SummaförBelopp, Sum(Avier.Rest) AS SummaförRest"
            sql &= " FROM Avier GROUP BY Avier.Samaviseradmed) AS Fråga4 ON Avier.[Avi-ID] = Fråga4.Samaviseradmed"
            ' Only main invoices (Samaviseradmed = 0) are kept, and only when their own Rest or
            ' the co-billed total is above zero; ordering by From then Avinummer gives mybetcoll
            ' its base order.
            sql &= " WHERE (((Avier.Samaviseradmed)=0) AND ((Avier.Rest)>0)) OR (((Avier.Samaviseradmed)=0) AND ((Fråga4.SummaförRest)>0)) " &
                "ORDER BY Avier.[From], Avier.Avinummer;"
            rs = New ADODB.Recordset
            rs.Open(sql, DalrorioMDI.connobj, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
            With rs
                'running thru all avier
                Do While .EOF = False
                    ' The flag and amounts are cleared for each row so values never carry over
                    ' from the previous invoice.
                    skaLäggas = False
                    rest = 0.0R
                    belopp = 0.0R
                    'each avi-id should only be added once
                    If senasteAviID <> .Fields.Item("Avi-ID").Value Then
                        ' avier som skall användas här:
                        'icke samaviserade avier med rest > 0
                        'samaviserade avier som tillsammans har rest>0
                        If .Fields.Item("SummaförRest").Value Is DBNull.Value _
                            And .Fields.Item("Samaviseradmed").Value = 0 _
                            And .Fields.Item("Rest").Value > 0 Then
                            skaLäggas = True
                            ' Stand-alone invoice: the entry's rest and belopp are the invoice's
                            ' own values.
                            rest = .Fields.Item("Rest").Value
                            belopp = .Fields.Item("Belopp").Value
                        Else
                            'kollar om rest från samaviserade avier finns
                            If Not .Fields.Item("SummaförRest").Value Is DBNull.Value Then
                                ' With co-billed invoices the entry covers the whole group, e.g.
                                ' an own Rest of 0 plus co-billed rests of 300 and 200 gives rest
                                ' 500, and Belopp is summed likewise, so the row is added even
                                ' though its own Rest is zero.
                                rest = .Fields.Item("Rest").Value
                                belopp = .Fields.Item("Belopp").Value
                                If Not .Fields.Item("SummaförRest").Value Is DBNull.Value Then rest += .Fields.Item("SummaförRest").Value
                                belopp += .Fields.Item("SummaförBelopp").Value
                            End If
                        End If
                        ' Any row whose combined rest ends above zero is added, whichever branch
                        ' computed it; a rest of zero or below leaves skaLäggas false.
                        If rest > 0 Then skaLäggas = True
                        'skapar betalning
                        If skaLäggas Then
                            bet = New betalning
                            bet.avi = New avi
                            bet.avi.id = .Fields.Item("Avi-ID").Value
                            bet.avi.nr = .Fields.Item("Avinummer").Value
                            ' bet.avi keeps the invoice's own Belopp and Rest, while bet.belopp
                            ' and bet.rest below hold the amounts that may include the co-billed
                            ' group.
                            bet.avi.belopp = .Fields.Item("Belopp").Value
                            bet.avi.rest = .Fields.Item("Rest").Value
                            bet.avi.period = .Fields.Item("Period").Value
                            bet.avi.from = .Fields.Item("From").Value
                            bet.avi.tom = .Fields.Item("Tom").Value
                            bet.avi.Betsätt = .Fields.Item("betsätt").Value
                            bet.avi.fullbetald = .Fields.Item("Fullbetald").Value
                            bet.avi.ffdatum = .Fields.Item("FFDatum").Value
                            bet.avi.backad = .Fields.Item("Backad").Value
                            bet.avi.Tilläggsavi = .Fields.Item("Tilläggsavi").Value
                            bet.avi.depositionsavi = .Fields.Item("depositionsavi").Value
                            bet.avi.anståndsdatum = .Fields.Item("anståndsdatum").Value
                            bet.avi.annatffdatum = .Fields.Item("annatffdatum").Value
                            bet.avi.hyresgäst = New cl_skapa.hyresgäst(.Fields.Item("HGNamn").Value)
                            bet.avi.hyresgäst.HyresgästID = .Fields.Item("Hyresgäst-ID").Value
                            bet.avi.hyresgäst.Personnummer = .Fields.Item("Personnummer").Value
                            ' The rental object comes from the in-memory collection by ID rather
                            ' than from the query's columns.
                            bet.avi.hyresobjekt = DalrorioMDI.Database_hocoll.GetObjektFromID(.Fields.Item("HyresObjekt-ID").Value)
                            If Not .Fields.Item("SummaförRest").Value Is DBNull.Value Then
                                ' Marks the entry as heading a co-billed group whenever Fråga4
                                ' matched, even if the combined rest came only from its own Rest.
                                bet.avi.harsamaviseradavier = True
                            End If
                            If Not bet.avi Is Nothing Then
                                ' Each new entry starts with nothing paid, is dated the day before
                                ' the current date, and uses the invoice's payment method.
                                bet.rest = rest
                                bet.belopp = belopp
                                bet.inbetalt = 0
                                bet.datum = Now.AddDays(-1).ToShortDateString
                                bet.delbetald = False
                                bet.fullbetald = False
                                bet.betsätt = .Fields.Item("betsätt").Value
                                ' The key is the Avi-ID; adding a key already in the collection
                                ' throws, which ends the load in the Catch, so the repeat check
                                ' above matters.
                                mybetcoll.Add(bet, .Fields.Item("Avi-ID").Value)
                            Else
                            End If
                        End If
                        ' Updated for every distinct row, whether or not it was added.
                        senasteAviID = .Fields.Item("Avi-ID").Value
                    End If
                    .MoveNext()
                Loop
                .Close()
            End With
            rs = Nothing
            'depositions-avier visas alltid
            If DalrorioMDI.progsetting.använddeposition Or Not DalrorioMDI.progsetting.använddeposition Then

                Dim aviKlass As New Avisering.Class1
                Dim ocrNr As String = ""

                Dim nyColl As New Collection
                Dim ifinnsredan As Boolean = False
                Dim datumKlass As New cl_skapa.Class1
                aviKlass = New Avisering.Class1
                ' aviKlass gets the shared connection, settings and chart of accounts before
                ' SkapaOCRnr is called on it further down.
                aviKlass.conn = DalrorioMDI.connobj
                aviKlass.progsetting = DalrorioMDI.progsetting
                aviKlass.kontoplan = DalrorioMDI.Database_kontoplan
                'depositioner
                sql = "SELECT Deposition.Inbetald, Deposition.[Deposition-ID], Avtal.[Avtals-ID], Avtal.[Hyresgäst-ID], Avtal.[Hyresobjekt-ID], Avtal.bgpg," &
                " Deposition.Belopp, Deposition.Aviffdatum, Deposition.Avinummer, Deposition.textpåavi"
                sql &= " FROM Deposition INNER JOIN Avtal ON Deposition.[Avtals-ID] = Avtal.[Avtals-ID]"
                ' Selects only deposition rows whose Inbetald column equals exactly the literal in
                ' this condition, ordered by due date and then avi number.
                sql &= " WHERE(((Deposition.Inbetald) = '    -  -'))"
                sql &= " ORDER BY Deposition.Aviffdatum, Deposition.Avinummer;"
                rs = New ADODB.Recordset
                rs.Open(sql, DalrorioMDI.connobj, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                With rs
                    Do While .EOF = False
                        Dim depAvi As New avi
                        depAvi.avtal = DalrorioMDI.Database_avtalcoll.GetObjektFromID(.Fields.Item("Avtals-ID").Value)
                        ' The deposition ID is negated, so deposition 42 becomes -42 and cannot
                        ' share a mybetcoll key with a non-negative Avi-ID such as 42.
                        depAvi.id = .Fields.Item("Deposition-ID").Value * -1
                        depAvi.hyresgäst = DalrorioMDI.Database_hgcoll.GetObjektFromID(.Fields.Item("Hyresgäst-ID").Value)
                        depAvi.hyresobjekt = DalrorioMDI.Database_hocoll.GetObjektFromID(.Fields.Item("Hyresobjekt-ID").Value)
                        ' A deposition whose agreement, tenant or rental object is not found in
                        ' the in-memory collections is skipped entirely; the check also lets
                        ' hyresobjekt.Adress be read on the next line.
                        If Not depAvi.avtal Is Nothing And Not depAvi.hyresobjekt Is Nothing And Not depAvi.hyresgäst Is Nothing Then
                            depAvi.hyresgäst.Adress = New cl_skapa.HG_Adress(depAvi.hyresobjekt.Adress.Adress, depAvi.hyresobjekt.Adress.Postnr,
                                                                         depAvi.hyresobjekt.Adress.Ort, depAvi.hyresgäst)
                            'period from ffdatum
                            If CStr(.Fields.Item("Aviffdatum").Value).Length > 8 Then
                                If .Fields.Item("Aviffdatum").Value <> "____-__-__" Then
                                    depAvi.from = CStr(.Fields.Item("Aviffdatum").Value).Substring(0, 8) & "01"
                                    depAvi.tom = CDate(depAvi.from).AddMonths(1).AddDays(-1).ToShortDateString
                                End If
                            End If
                            depAvi.inkasso = 0
                            depAvi.depositionsavi = True
                            depAvi.avimeddelande = ""
                            If Not .Fields.Item("textpåavi").Value Is DBNull.Value Then
                                depAvi.avimeddelande = .Fields.Item("textpåavi").Value
                            End If
                            depAvi.avimall = 1
                            depAvi.Tilläggsavi = False
                            depAvi.batch = 0
                            'här kanske det finns en annan betsätt
                            depAvi.Betsätt = "bg"
                            If Not .Fields.Item("bgpg").Value Is DBNull.Value Then
                                depAvi.Betsätt = .Fields.Item("bgpg").Value
                            End If
                            depAvi.fullbetald = ""
                            depAvi.fil = ""
                            depAvi.belopp = .Fields.Item("Belopp").Value
                            depAvi.backad = 0
                            ' Nothing has been paid on the deposition, so rest starts at the full
                            ' amount.
                            depAvi.rest = .Fields.Item("Belopp").Value
                            'period
                            depAvi.period = datumKlass.GörOmDatum(depAvi.from, cl_skapa.Class1.Datumformat.åållmm)
                            depAvi.ffdatum = .Fields.Item("Aviffdatum").Value
                            depAvi.anståndsdatum = depAvi.ffdatum
                            depAvi.nr = .Fields.Item("Avinummer").Value
                            depAvi.ocr = ""
                            ' An OCR number is generated from the avi number only for the bgocr
                            ' and pgocr methods; if generation throws, the error is ignored and
                            ' ocr stays empty.
                            If depAvi.Betsätt = "bgocr" Or depAvi.Betsätt = "pgocr" Then
                                Try
                                    ocrNr = aviKlass.SkapaOCRnr(depAvi.nr)
                                    depAvi.ocr = ocrNr
                                Catch ex As Exception
                                End Try
                            End If
                            depAvi.samaviseradmedavi = Nothing
                            depAvi.harsamaviseradavier = False
                            depAvi.journal = ""
                            ifinnsredan = False
                            nyColl = New Collection
                            bet = New betalning
                            bet.avi = depAvi
                            bet.rest = depAvi.rest
                            bet.belopp = depAvi.belopp
                            bet.inbetalt = 0
                            bet.datum = Now.AddDays(-1).ToShortDateString
                            bet.delbetald = False
                            bet.fullbetald = False
                            bet.betsätt = bet.avi.Betsätt
                            'infoga depositionsavier först i kollektion
                            For Each befintlig As betalning In mybetcoll
                                If befintlig.avi.from >= bet.avi.from And Not ifinnsredan Then
                                    ifinnsredan = True
                                    nyColl.Add(bet, bet.avi.id)
                                    nyColl.Add(befintlig, befintlig.avi.id)
                                Else
                                    nyColl.Add(befintlig, befintlig.avi.id)
                                End If
                            Next
                            ' If no entry has an equal or later from, the deposition is appended
                            ' at the end.
                            If Not ifinnsredan Then nyColl.Add(bet, bet.avi.id)
                            ' The rebuilt collection replaces mybetcoll, so each later deposition
                            ' is also placed relative to the depositions inserted before it.
                            mybetcoll = nyColl
                        Else
                        End If
                        .MoveNext()
                    Loop
                    .Close()
                End With
                rs = Nothing
            End If
            Me.Cursor = Cursors.Default
            If felColl.Count > 0 Then
            End If
        Catch ex As Exception
            Me.Cursor = Cursors.Default
            ' rs is set to Nothing after each normal close, so only a recordset left open by the
            ' failing step is closed here.
            If Not rs Is Nothing AndAlso rs.State = ObjectStateEnum.adStateOpen Then rs.Close()
            ' The error is shown to the user instead of being rethrown, so the caller gets no
            ' exception and works with the partly loaded mybetcoll.
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Fel när avier skulle läsas in")
        End Try
    End Sub
End Class
