' Creates, changes, refunds or offsets the deposit of the one rental agreement held in myavtal,
' and creates or shows that agreement's advance payment. The caller must assign myavtal before
' either button is clicked. The deposit button first passes three gates: the invoicing lock, a
' deposit booking account and a deposit add-on code. It then works through an Avisering.Class1
' instance. For a refund it also writes a ledger row and a payout letter. When journals are
' written at once, it produces a deposit journal and export and stamps the new ledger rows with
' the journal number. Both handlers end by closing the form, except where a gate exits early.
Imports ADODB
Imports System.Windows.Forms
Imports System.Runtime.InteropServices.Marshal
Imports System.Diagnostics
Imports System.Reflection
Imports System.Data.OleDb

Public Class frmForDep

    ''' <summary>
    ''' The agreement every action works on. It must be assigned before the form is used, because
    ''' both handlers dereference it without a null check. Its forskott member decides whether the
    ''' advance button creates or shows, and whether the deposit button checks the invoicing lock at
    ''' all.
    ''' </summary>
    Public myavtal As cl_skapa.avtal


    ''' <summary>
    ''' Returns True when someone other than the current user holds the invoicing lock. The lock is
    ''' the Avilåst text of the first Settings row. An empty table, a DBNull value or an empty
    ''' string all mean unlocked. A non-empty value counts as locked by another user unless its
    ''' first comma-separated entry, trimmed, equals the current user's ID.
    ''' </summary>
    Private Function ÄrAviseringenLåst() As Boolean
        Dim SQL As String = ""

        SQL = "SELECT Avilåst FROM Settings;"
        Dim rs As New ADODB.Recordset
        rs.Open(SQL, DalrorioMDI.connobj, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
        Dim s As String = ""
        If rs.EOF = False Then
            ' The DBNull test leaves s empty instead of passing a null to CStr, so a null column
            ' is read the same as no lock at all.
            If rs.Fields("Avilåst").Value Is System.DBNull.Value = False Then s = CStr(rs.Fields("Avilåst").Value)
        Else
            s = ""
        End If
        ' The recordset is closed before any comparison, so nothing on Settings stays open while
        ' the caller shows its message.
        rs.Close()
        rs = Nothing


        If s <> "" Then
            ' The first ID of the comma-separated queue owns the lock: it is this user's own when
            ' that ID is the current user's (user 4 does not own "42,…").
            If s.Split(","c)(0).Trim = CStr(DalrorioMDI.progsetting.CurrentUser.ID) Then
                'Avilåset är aktiverat av dig.
                Return False
            Else
                'Avilåset aktiverat åv annan eller något är tokigt.
                Return True
            End If
        Else
            ' No lock value: invoicing is not under way, so creating a deposit (and its invoice)
            ' may go ahead.
            Return False
        End If
    End Function

    ''' <summary>
    ''' Deposit button handler. Control passes the lock gate, then the booking account and add-on
    ''' code gates, then queries the open deposit. That query picks the create path or the change
    ''' path. On the change path, the flags set by ÄndraDeposition pick refund, offset, fully paid
    ''' or plain change, in that order of precedence.
    ''' </summary>
    Private Sub ButtonX2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonX2.Click
        'Skapa deposition
        Dim SQL As String
        Dim r As ADODB.Recordset
        Dim rs As ADODB.Recordset
        Dim s As String = ""
        ' s2 is only a line break used to space out the message texts.
        Dim s2 As String = vbNewLine

        ' One Avisering.Class1 serves the whole handler. Its settings, chart of accounts, owners
        ' and connection are assigned only once all the gates have passed.
        Dim myAvi As New Avisering.Class1

        Dim sum As Double = 0
        Dim ändrat As Boolean = False
        ' The lock is checked only when the agreement has no advance payment and more than one
        ' user is configured. With a single user, or with an existing advance, the handler goes
        ' straight to the account checks.
        If myavtal.forskott Is Nothing Then
            If DalrorioMDI.progsetting.antalanvändare > 1 Then
                If ÄrAviseringenLåst() Then
                    MsgBox("Just nu håller någon på att avisera och Ni kan därför inte skapa en deposition, då även en depositionsavi skall skapas." & s2 & s2 &
                        "Försök igen om en liten stund.", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "Avisering pågår")
                    Exit Sub
                End If
            End If
        End If
        ' OK becomes True only after both the account check and the add-on code check pass. Any
        ' exception inside the Try is swallowed and leaves OK False, so the handler returns right
        ' after the block without a message and without closing the form.
        Dim OK As Boolean = False
        Try
            ' With egenkontoplan each property owner has its own booking accounts, chart and
            ' add-on codes, so they are read from the agreement's owner. Otherwise the
            ' database-wide values are used. The same switch recurs for the add-on code, the
            ' refund account and the cost-centre lookups below.
            If DalrorioMDI.progsetting.egenkontoplan Then
                ' An empty DP account stops creation here, since the refund ledger row further
                ' down books its first side on exactly this account.
                If myavtal.Hyresobjekt.Fastighet.Ägare.bokföringskonton.DP = "" Then
                    'Inget bokföringskonto för deposition är inlagt. 
                    MsgBox("Ni vill skapa en deposition. " &
                           "För att detta skall fungera måste Ni lägga upp en bokföringskonto för deposition för aktuell fastighetsägare." & s2 &
                           "Ni gör detta under Register-Bokföringskonton.", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "Konto saknas")
                    Exit Sub
                End If
            Else
                If DalrorioMDI.Database_bokfkonton.DP = "" Then
                    'Inget bokföringskonto för deposition är inlagt. 
                    MsgBox("Ni vill skapa en deposition. " &
                           "För att detta skall fungera måste Ni lägga upp en bokföringskonto för deposition." & s2 &
                           "Ni gör detta under Register-Bokföringskonton.", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "Konto saknas")
                    Exit Sub
                End If
            End If

            If DalrorioMDI.progsetting.egenkontoplan Then
                ' The add-on code lookup is keyed on both the owner's depositionskod and the owner
                ' ID. A code that exists only under another owner therefore counts as missing.
                SQL = "SELECT * FROM Tilläggskoder WHERE [Kod-ID] = " & CStr(myavtal.Hyresobjekt.Fastighet.Ägare.depositionskod) & " AND [Fastighetsägare-ID] = " & CStr(myavtal.Hyresobjekt.Fastighet.Ägare.ID) & ";"

                r = New ADODB.Recordset
                r.Open(SQL, DalrorioMDI.connobj, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)

                ' EOF means the configured code has no row in Tilläggskoder, so the user is told
                ' where to enter it and the handler stops.
                If r.EOF Then
                    'Finns ingen depositionstilläggskod inlagd.
                    MsgBox("Ni vill skapa en deposition. " &
                           "För att detta skall fungera måste Ni angivit en tilläggskod avseende deposition för aktuell fastighetsägare." & s2 &
                           "Ni gör detta under Register-Inställningar-Generellt.", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "Tilläggskod saknas")
                    Exit Sub
                End If
                r.Close()
                r = Nothing

            Else
                ' Without per-owner plans, only the program-wide depositionkod is looked up, with
                ' no owner filter.
                SQL = "SELECT * FROM Tilläggskoder WHERE [Kod-ID] = " & CStr(DalrorioMDI.progsetting.depositionkod) & ";"

                r = New ADODB.Recordset
                r.Open(SQL, DalrorioMDI.connobj, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)

                If r.EOF Then
                    'Finns ingen depositionstilläggskod inlagd.
                    MsgBox("Ni vill skapa en deposition. " &
                           "För att detta skall fungera måste Ni angivit en tilläggskod avseende deposition." & s2 &
                           "Ni gör detta under Register-Inställningar-Generellt.", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "Tilläggskod saknas")
                    Exit Sub
                End If
                r.Close()
                r = Nothing
            End If
            OK = True
        Catch ex As Exception
        End Try
        If OK = False Then Exit Sub
        ' These assignments wire the Avisering instance to the shared program state before any of
        ' its deposit methods is called below.
        myAvi.progsetting = DalrorioMDI.progsetting
        myAvi.kontoplan = DalrorioMDI.Database_kontoplan
        myAvi.ägarcoll = DalrorioMDI.Database_ägarecoll
        myAvi.conn = DalrorioMDI.connobj

        ' These flags are handed to the Avisering calls below and then read to choose the
        ' follow-up branch. All start False, so a call that sets none leads to the plain
        ' confirmation message.
        Dim nydepositionsnummer As Boolean = False
        Dim ändradepositionsnummer As Boolean = False
        Dim kvittadeposition As Boolean = False
        Dim fbetalt As Boolean = False

        ' depid is the key of the open deposit; it stays 0 on the create path.
        Dim depid As Long = 0

        ' An open deposit is one whose återbetaldnär still holds one of the two blank date-mask
        ' patterns, that is, no refund date has been entered. Only the first matching row is used
        ' if several match.
        SQL = "SELECT * FROM Deposition WHERE [Avtals-ID] = " & myavtal.ID & " AND (återbetaldnär = '    -  -' OR återbetaldnär = '____-__-__');"
        r = New ADODB.Recordset
        r.Open(SQL, DalrorioMDI.connobj, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)

        ' No open deposit exists: a new one is created, but only after the user confirms.
        If r.EOF Then
            'Skapa en deposition
            r.Close()
            r = Nothing
            'visa inställningar
            Dim depos As cl_skapa.deposition
            If MsgBox("Vill Ni lägga in en deposition på avtalet?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Deposition") = MsgBoxResult.Yes Then
                ' Skapadeposition returns Nothing when no deposit was made, and then nothing
                ' further happens. Afterwards kvittadeposition chooses between issuing a deposit
                ' invoice now and only storing a due date on the deposit.
                depos = myAvi.Skapadeposition(myavtal.ID, kvittadeposition)
                If Not depos Is Nothing Then
                    'Behöver depositionsavi skapas?
                    Dim myDFF As New dffuncs
                    ' The helper starts with the global booking accounts. Under per-owner plans,
                    ' both the helper's accounts and myAvi's chart are switched to the owner's.
                    myDFF.bokf = DalrorioMDI.Database_bokfkonton
                    If DalrorioMDI.progsetting.egenkontoplan Then
                        myDFF.bokf = myavtal.Hyresobjekt.Fastighet.Ägare.bokföringskonton
                        myAvi.kontoplan = myavtal.Hyresobjekt.Fastighet.Ägare.kontoplan
                    End If
                    If kvittadeposition Then
                        Dim nyavisering As Avisering.avi
                        ' When an invoice comes back, its number and due date are copied onto the
                        ' deposit before it is saved, which links the two. When no invoice comes
                        ' back, nothing more is written or shown here.
                        nyavisering = myDFF.SkapaDepositionsAviNU(myavtal)
                        If Not nyavisering Is Nothing Then
                            depos.avinummer = nyavisering.nr
                            depos.ffdatum = nyavisering.ffdatum
                            depos.Save(DalrorioMDI.connobj)
                            MsgBox("Depositionsavin är nu skapad." & s2 & s2 &
                                   "Ni hittar avin under fliken 'Dokument'.", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "Deposition")

                            'Nu är aktuell hyresgästs avier lästa på nytt och vi visar det aktuella avtalet på nytt
                            DalrorioMDI.LäsAvier(myavtal, Nothing)
                            DalrorioMDI.frmMinaObjekt.VisaAvtal(myavtal.ID)
                            ' ImageList3 index 0 is set after a deposit or advance is created.
                            ' Index 1 is set after a refund, a fully paid change or a removed
                            ' advance.
                            ButtonX2.Image = ImageList3.Images.Item(0)
                        End If
                    Else
                        'Fråga om det förfallodatum som skall in på avin/avierna.
                        Dim myavi2 As New cl_skapa.Class1
                        Dim svar As String = ""
                        myavi2.progsetting = DalrorioMDI.progsetting
                        ' AngeDatum asks for the due date. An empty answer falls back to today's
                        ' short date, so ffdatum is never saved empty on this path.
                        svar = myavi2.AngeDatum("Ange nytt förfallodatum", "För depositionen", "", "", "")
                        If svar <> "" Then
                            depos.ffdatum = svar
                        Else
                            depos.ffdatum = Now.ToShortDateString
                        End If
                        ' No invoice exists on this path, so the invoice number is stored as an
                        ' empty string.
                        depos.avinummer = ""
                        depos.Save(DalrorioMDI.connobj)
                        MsgBox("Depositionsavin är nu skapad." & s2 & s2 &
                                       "Ni hittar avin under fliken 'Dokument'.", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "Deposition")

                        'Nu är aktuell hyresgästs avier lästa på nytt och vi visar det aktuella avtalet på nytt
                        DalrorioMDI.LäsAvier(myavtal, Nothing)
                        DalrorioMDI.frmMinaObjekt.VisaAvtal(myavtal.ID)
                        ButtonX2.Image = ImageList3.Images.Item(0)
                        MsgBox("Depositionen är nu skapad.", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "Deposition")

                        'Nu är aktuell hyresgästs avier lästa på nytt och vi visar det aktuella avtalet på nytt
                        DalrorioMDI.frmMinaObjekt.VisaAvtal(myavtal.ID)
                        ButtonX2.Image = ImageList3.Images.Item(0)
                    End If
                End If
            End If
        Else
            ' Open deposit found: its key is kept and the recordset is closed before
            ' ÄndraDeposition opens its own editing. Only a True return leads to follow-up work.
            ' The first set flag of ändradepositionsnummer, kvittadeposition and fbetalt selects
            ' the branch. The first branch books a refund and the second an offset.
            depid = r.Fields("Deposition-ID").Value
            Dim återbetalningskonto As String = ""
            fbetalt = False
            kvittadeposition = False
            Dim depradid As Long = 0
            Dim returfilnamn As String = ""

            r.Close()
            r = Nothing
            'Nu kan jag ändra eller kvitta depositionen.
            If myAvi.ÄndraDeposition(depid, ändradepositionsnummer, fbetalt, kvittadeposition) Then
                'Vad har nu ändrats?
                If ändradepositionsnummer Then
                    'Avinumret har ändrats.
                    'Skall jag skriva ut depositionseavin?
                    SQL = "SELECT * FROM Deposition WHERE [Deposition-ID] = " & CStr(depid) & ";"
                    ' The deposit row is reopened by its key and stays open until the end of this
                    ' branch. The refund ledger row copies its återbetaldnär and Belopp, so it
                    ' must not be closed before then.
                    r = New ADODB.Recordset
                    r.Open(SQL, DalrorioMDI.connobj, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)

                    If r.EOF = False Then
                        ' The payout letter is optional. The refund ledger row below is written
                        ' whether the user answers yes or no here.
                        If MsgBox("Vill Ni skriva ut brev för 'utbetalning av deposition'?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Skriv ut brev") = MsgBoxResult.Yes Then
                            'Visa inställningar

                            Dim myForm As New frmDepÅter
                            Dim skrivut As String = ""

                            myForm.BackColor = DalrorioMDI.progsetting.col2
                            myForm.Button1.BackColor = DalrorioMDI.progsetting.col1
                            myForm.Button2.BackColor = DalrorioMDI.progsetting.col1

                            ' frmDepÅter collects the payee's holder, bank, clearing and account
                            ' numbers, plus an optional amount. These go into a fresh deposition
                            ' object that is attached to myavtal for the template filler.
                            If myForm.ShowDialog = DialogResult.OK Then
                                MsgBox("Ni får nu välja en mall för utskrift av 'utbetalning av deposition'.", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "Skriv ut kvitto")

                                Dim myForm3 As New minahyresgäster
                                Dim myDeposition As New cl_skapa.deposition

                                'Var skall brevet skickas?
                                myDeposition.åter_innehavare = myForm.TextBox5.Text
                                myDeposition.åter_bank = myForm.TextBox2.Text
                                myDeposition.åter_clearing = myForm.TextBox4.Text
                                myDeposition.åter_konto = myForm.TextBox3.Text
                                myDeposition.åter_belopp = 0
                                ' The amount is used only when the box is ticked. A non-numeric
                                ' entry makes CDbl throw and is stored as 0, the same as leaving
                                ' the box unticked.
                                If myForm.CheckBox1.Checked Then
                                    Try
                                        'Ett visst belopp skall dras, resten betalas tillbaka.
                                        myDeposition.åter_belopp = CDbl(myForm.TextBox1.Text)
                                    Catch ex As Exception
                                        myDeposition.åter_belopp = 0
                                    End Try
                                End If
                                ' This replaces the deposit object held on myavtal with one that
                                ' carries only the payout details. ReplaceText below receives
                                ' myavtal with these values in place.
                                myavtal.deposition = myDeposition
                                myForm3.Text = "Dokumentmallar"
                                myForm3.Label1.Text = "För att öppna en mall, dubbelklicka på raden."
                                myForm3.Panel2.Height = 52
                                myForm3.ShowButtons = False
                                'Om endast val av mall skall tillåtas, byt enabled.
                                With myForm3
                                    .Button5.Enabled = False
                                    .Button5.Visible = True
                                    .Button5.Left = CInt(myForm.Width / 2 - .Button5.Width - 8)
                                    .Button1.Left = CInt(myForm.Width / 2 + 8)
                                End With
                                ' visamallcol sets up the columns before visamallar fills the
                                ' list. The selected row's Tag holds the template file path that
                                ' is copied below.
                                myForm3.visamallcol()
                                myForm3.visamallar("")
                                If myForm3.ShowDialog = DialogResult.OK Then
                                    Dim myKontrakt As New kontrakt.ContractDocumentFiller
                                    Dim xx As Integer = 0

                                    ' The letter goes to the first free name in the database's
                                    ' Dokument folder: Depositionsutbetalning.doc, then
                                    ' Depositionsutbetalning1.doc, Depositionsutbetalning2.doc and
                                    ' so on. An existing letter is therefore never overwritten.
                                    skrivut = DalrorioMDI.progsetting.databaspath & "Dokument\" & "Depositionsutbetalning.doc"
                                    Do While System.IO.File.Exists(skrivut)
                                        xx += 1
                                        skrivut = DalrorioMDI.progsetting.databaspath & "Dokument\" & "Depositionsutbetalning" & CStr(xx) & ".doc"
                                    Loop
                                    ' The chosen template is copied to that name and then filled
                                    ' in place. If ReplaceText returns False, the copy stays on
                                    ' disk but no document row is registered and no open prompt
                                    ' appears.
                                    System.IO.File.Copy(CStr(myForm3.ListView1.SelectedItems(0).Tag), skrivut)
                                    myKontrakt.Conn = DalrorioMDI.connobj
                                    myKontrakt.progsetting = DalrorioMDI.progsetting
                                    If myKontrakt.ReplaceText(skrivut, myavtal, Nothing, Nothing, Nothing, Nothing, False) Then
                                        ' Registering the file in Dokument is what the message
                                        ' refers to as finding it under the Dokument tab. Visa -1
                                        ' is the Access True value. The agreement's first tenant
                                        ' is linked, so at least one tenant must exist.
                                        SQL = "SELECT * FROM Dokument;"
                                        rs = New ADODB.Recordset
                                        rs.Open(SQL, DalrorioMDI.connobj, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                                        rs.AddNew()
                                        rs.Fields("Dokumenttyp-ID").Value = 1
                                        rs.Fields("Beskrivning").Value = "Meddelande om depositionsutbetalning"
                                        rs.Fields("mallnamn").Value = ""
                                        rs.Fields("filnamn").Value = skrivut
                                        rs.Fields("filpath").Value = skrivut
                                        rs.Fields("Avtals-ID").Value = myavtal.ID
                                        rs.Fields("Hyresgäst-ID").Value = myavtal.Hyresgäster(0).HyresgästID
                                        rs.Fields("Hyresobjekt-ID").Value = 0
                                        rs.Fields("visa").Value = -1
                                        rs.Fields("Låstav").Value = 0
                                        rs.Update()
                                        rs.Close()
                                        rs = Nothing

                                        If MsgBox("Brev för 'utbetalning av depsition' är skapad och hittas under fliken 'Dokument'." & s2 & s2 &
                                               "Vill Ni öppna dokumentet?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Öppna brev") = MsgBoxResult.Yes Then
                                            ' Process.Start opens the .doc with whatever program
                                            ' the system associates with that file type.
                                            Process.Start(skrivut)
                                        End If
                                    End If

                                End If
                                myForm3 = Nothing
                            End If
                            myForm = Nothing
                        End If

                        'Lägg till transaktion.
                        SQL = "SELECT * FROM Depositionsreskontra WHERE [Deposition-ID] = " & CStr(depid) & " ORDER BY [Deprad-ID];"
                        ' The first ledger row of the deposit, ordered by Deprad-ID, is taken as
                        ' the payment in. Its Konto1 becomes the account the refund is booked
                        ' against. With no ledger rows the account stays empty, and no refund row
                        ' or journal is written.
                        rs = New ADODB.Recordset
                        rs.Open(SQL, DalrorioMDI.connobj, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)

                        If rs.EOF = False Then
                            återbetalningskonto = rs.Fields("Konto1").Value
                        Else
                            MsgBox("Inbetalning saknas för depositionen." & s2 &
                               "Ångra deposition går ej.", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "Fel")
                        End If
                        rs.Close()
                        rs = Nothing
                        ' The refund row mirrors the payment. Side 1 books the deposit amount on
                        ' the deposit account DP, and side 2 books the same amount on the account
                        ' the payment came in on. For example, a deposit of 5000 paid in on
                        ' account A gives Belopp1 = Belopp2 = 5000, Konto1 = DP and Konto2 = A.
                        If återbetalningskonto <> "" Then
                            SQL = "SELECT * FROM Depositionsreskontra;"

                            rs = New ADODB.Recordset
                            rs.Open(SQL, DalrorioMDI.connobj, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                            rs.AddNew()
                            rs.Fields("Deposition-ID").Value = depid
                            ' Both the date and the amounts come from the deposit row kept open
                            ' above, as they stand after ÄndraDeposition returned.
                            rs.Fields("Datum").Value = r.Fields("återbetaldnär").Value
                            rs.Fields("Belopp1").Value = r.Fields("Belopp").Value
                            If DalrorioMDI.progsetting.egenkontoplan Then
                                rs.Fields("Konto1").Value = myavtal.Hyresobjekt.Fastighet.Ägare.bokföringskonton.DP
                            Else
                                rs.Fields("Konto1").Value = DalrorioMDI.Database_bokfkonton.DP
                            End If
                            rs.Fields("Kst1").Value = ""
                            ' A side gets a cost centre only when cost centres are enabled and
                            ' that side's account is flagged kst in the active chart. The cost
                            ' centre is then the property's Kst; otherwise it keeps the empty
                            ' string set just before.
                            If DalrorioMDI.progsetting.kst Then
                                If DalrorioMDI.progsetting.egenkontoplan Then
                                    If myavtal.Hyresobjekt.Fastighet.Ägare.kontoplan.GetObjektFromkonto(rs.Fields("Konto1").Value).kst Then
                                        rs.Fields("Kst1").Value = myavtal.Hyresobjekt.Fastighet.Kst
                                    End If
                                Else
                                    If DalrorioMDI.Database_kontoplan.GetObjektFromkonto(rs.Fields("Konto1").Value).kst Then
                                        rs.Fields("Kst1").Value = myavtal.Hyresobjekt.Fastighet.Kst
                                    End If
                                End If
                            End If

                            ' Both sides carry the owner's Kostb, whichever chart is active.
                            rs.Fields("Kostb1").Value = myavtal.Hyresobjekt.Fastighet.Ägare.Kostb
                            rs.Fields("Belopp2").Value = r.Fields("Belopp").Value
                            rs.Fields("Konto2").Value = återbetalningskonto
                            rs.Fields("Kst2").Value = ""
                            If återbetalningskonto <> "" Then
                                If DalrorioMDI.progsetting.kst Then
                                    If DalrorioMDI.progsetting.egenkontoplan Then
                                        If myavtal.Hyresobjekt.Fastighet.Ägare.kontoplan.GetObjektFromkonto(rs.Fields("Konto2").Value).kst Then
                                            rs.Fields("Kst2").Value = myavtal.Hyresobjekt.Fastighet.Kst
                                        End If
                                    Else
                                        If DalrorioMDI.Database_kontoplan.GetObjektFromkonto(rs.Fields("Konto2").Value).kst Then
                                            rs.Fields("Kst2").Value = myavtal.Hyresobjekt.Fastighet.Kst
                                        End If
                                    End If
                                End If
                            Else
                                MsgBox("Inbetalning saknas för depositionen." & s2 &
                                   "Ångra deposition går ej.", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "Fel")
                            End If

                            rs.Fields("Kostb2").Value = myavtal.Hyresobjekt.Fastighet.Ägare.Kostb

                            ' These flags mark the row as a refund: återbetalning is -1 (True),
                            ' while inbetalning and kvittning are 0.
                            rs.Fields("inbetalning").Value = 0
                            rs.Fields("återbetalning").Value = -1
                            rs.Fields("kvittning").Value = 0

                            ' Skapadnär is a text timestamp built from the short date and short
                            ' time. SkapadAv stays 0 when no user is logged in.
                            rs.Fields("Skapadnär").Value = Now.ToShortDateString & " " & Now.ToShortTimeString
                            rs.Fields("SkapadAv").Value = 0
                            If DalrorioMDI.progsetting.CurrentUser Is Nothing = False Then
                                rs.Fields("SkapadAv").Value = DalrorioMDI.progsetting.CurrentUser.ID
                            End If
                            ' The ##,##0 format rounds to whole kronor with digit grouping. For
                            ' example, 12345.6 gives 12,346 or 12 346, depending on the culture's
                            ' group separator.
                            rs.Fields("Notering").Value = "Deposition återbetald " & Format(r.Fields("Belopp").Value, "##,##0") & " kr"
                            ' Journal 0 and an empty Journalfil mark the row as not yet
                            ' journalled. Only the stamping loop below overwrites them, and only
                            ' after a successful export step.
                            rs.Fields("Journal").Value = 0
                            rs.Fields("Journalfil").Value = ""
                            rs.Update()

                            ' The ID of the row just added is read as the connection's last identity
                            ' and collected for the journal marking below.
                            depradid = DalrorioMDI.connobj.Execute("SELECT @@IDENTITY").Fields(0).Value
                            'Lägger till i depositionsjournal.
                            Dim depjournalarray As Microsoft.VisualBasic.Collection = New Microsoft.VisualBasic.Collection
                            ' Only the single refund row ID is collected, so the stamping loop
                            ' below marks just that row.
                            depjournalarray.Add(depradid)

                            rs.Close()
                            rs = Nothing
                            'Nu är aktuell hyresgästs avier lästa på nytt och vi visar det aktuella avtalet på nytt
                            DalrorioMDI.LäsAvier(myavtal, Nothing)
                            DalrorioMDI.frmMinaObjekt.VisaAvtal(myavtal.ID)
                            ButtonX2.Image = ImageList3.Images.Item(1)


                            'DEPOSITIONSJOURNAL
                            'Man kanske vill ha en journal här direkt istället för nästa gång ni bokför.
                            If depjournalarray.Count > 0 And DalrorioMDI.progsetting.skrivjournalerdirekt Then
                                'BOKFÖRINGSJOURNAL
                                'en journal per fastighetsägare!
                                Dim myAviClass As New Avisering.Class1
                                Dim bokfdatum As String = ""
                                Dim siefil As Boolean = False
                                Dim sisFileName As String = ""
                                Dim senastesie As Long = 0
                                Dim jpath As String = ""
                                myAviClass.progsetting = DalrorioMDI.progsetting
                                myAviClass.conn = DalrorioMDI.connobj
                                myAviClass.progversion = System.Reflection.Assembly.GetExecutingAssembly.GetName.Version.ToString
                                ' LastDepjournalnr supplies the journal number. The value
                                ' bokfdatum holds after SkrivDepositionsjournal is what gets
                                ' prefixed with D for the SIE data and stamped onto the ledger
                                ' rows.
                                bokfdatum = myAviClass.LastDepjournalnr
                                myAviClass.mykoder = DalrorioMDI.Database_koder

                                myAviClass.ägarcoll = DalrorioMDI.Database_ägarecoll
                                myAviClass.kontoplan = DalrorioMDI.Database_kontoplan

                                ' The journal covers only the agreement's property owner, giving
                                ' one journal per owner. An export is attempted only when writing
                                ' the journal succeeds.
                                Dim resp As Boolean = myAviClass.SkrivDepositionsjournal(bokfdatum, jpath, myavtal.Hyresobjekt.Fastighet.Ägare.ID, False)
                                If resp Then
                                    Try
                                        ' The integration flags are tested in a fixed order and
                                        ' only the first one set is used. Each saves the SIE data
                                        ' under D plus the journal number and then opens that
                                        ' integration's view; siefil records success. The plain
                                        ' SIE branch is skipped for one hard-coded company name,
                                        ' which falls through to the last branch, as does having
                                        ' no integration configured. That branch sets siefil
                                        ' without exporting.
                                        If DalrorioMDI.progsetting.koppling_vismaadministration Then
                                            If myAviClass.SparaSIEData("D" & CStr(bokfdatum), DalrorioMDI.progsetting.kst, DalrorioMDI.progsetting.kostb, Nothing, myavtal.Hyresobjekt.Fastighet.Ägare.ID, "") Then
                                                'Man kan bara exportera till Visma en fastighets huvudman åt gången.
                                                myAviClass.VisaVismaAdminData(DalrorioMDI.Database_ägarecoll, DalrorioMDI.Database_kontoplan, myavtal.Hyresobjekt.Fastighet.Ägare.ID)
                                                siefil = True
                                            End If
                                        ElseIf DalrorioMDI.progsetting.koppling_fortnox Then
                                            If myAviClass.SparaSIEData("D" & CStr(bokfdatum), DalrorioMDI.progsetting.kst, DalrorioMDI.progsetting.kostb, Nothing, myavtal.Hyresobjekt.Fastighet.Ägare.ID, "") Then
                                                'Man kan bara exportera till Fortnox en fastighets huvudman åt gången.
                                                myAviClass.VisaFortnoxData(DalrorioMDI.Database_ägarecoll, DalrorioMDI.Database_kontoplan, myavtal.Hyresobjekt.Fastighet.Ägare.ID)
                                                siefil = True
                                            End If
                                        ElseIf DalrorioMDI.progsetting.koppling_vismabusiness Then
                                            If myAviClass.SparaSIEData("D" & CStr(bokfdatum), DalrorioMDI.progsetting.kst, DalrorioMDI.progsetting.kostb, Nothing, myavtal.Hyresobjekt.Fastighet.Ägare.ID, "") Then
                                                'Man kan bara exportera till Visma en fastighets huvudman åt gången.
                                                myAviClass.VisaVismaData(DalrorioMDI.Database_ägarecoll, DalrorioMDI.Database_kontoplan, myavtal.Hyresobjekt.Fastighet.Ägare.ID)
                                                siefil = True
                                            End If
                                        ElseIf DalrorioMDI.progsetting.AnvändSIE And DalrorioMDI.progsetting.company <> "Solneren AB" Then
                                            If myAviClass.SparaSIEData("D" & CStr(bokfdatum), DalrorioMDI.progsetting.kst, DalrorioMDI.progsetting.kostb, Nothing, myavtal.Hyresobjekt.Fastighet.Ägare.ID, sisFileName) Then
                                                siefil = True
                                            End If
                                        Else
                                            siefil = True
                                        End If
                                    Catch ex As Exception
                                        ' An export exception is reported but not rethrown. siefil
                                        ' stays False only if the failure came before it was set,
                                        ' and in that case the rows keep their unjournalled marks.
                                        MsgBox("Fel efter depositionsjournalen." & s2 & ex.Message, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Fel")
                                    End Try
                                    DalrorioMDI.LäsAvier(myavtal, Nothing)
                                End If
                                ' Klart is shown even when SkrivDepositionsjournal returned False.
                                MsgBox("Klart!", MsgBoxStyle.OkOnly + MsgBoxStyle.Information, "Depositionsjournal")

                                ' The rows are stamped only after the export step succeeded.
                                ' Single quotes in the journal number and path are doubled to fit
                                ' the SQL literals. A failing UPDATE is ignored row by row, so one
                                ' bad row does not stop the others.
                                If siefil Then
                                    For Each depjournal As Long In depjournalarray
                                        Try
                                            DalrorioMDI.connobj.Execute("UPDATE Depositionsreskontra SET journal = '" & Replace(bokfdatum, "'", "''") & "' WHERE ([Deprad-ID] = " & CStr(depjournal) & ")")
                                            DalrorioMDI.connobj.Execute("UPDATE Depositionsreskontra SET journalfil = '" & Replace(jpath, "'", "''") & "' WHERE ([Deprad-ID] = " & CStr(depjournal) & ")")
                                        Catch ex As Exception
                                        End Try
                                    Next
                                End If
                            End If
                            MsgBox("Depositionen är nu registrerad och bokförd som återbetald." & s2 & s2 &
                                   "Glöm Ej att gör utbetalningen till hyresgästens konto.", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "Deposition")
                        End If
                    End If
                    ' The deposit row kept open for the refund is closed here, whether or not it
                    ' was found.
                    r.Close()
                    r = Nothing
                ElseIf kvittadeposition Then
                    'Kvittning.
                    Dim DepositionsInBet As Microsoft.VisualBasic.Collection

                    ' KvittaDeposition always receives the global booking accounts, whatever the
                    ' per-owner setting. It returns the ledger row IDs to journal. Nothing or an
                    ' empty collection skips all of the follow-up work.
                    DepositionsInBet = myAvi.KvittaDeposition(myavtal, DalrorioMDI.Database_bokfkonton)
                    If Not DepositionsInBet Is Nothing Then
                        If DepositionsInBet.Count > 0 Then
                            SQL = "SELECT * FROM Deposition WHERE [Deposition-ID] = " & CStr(depid) & ";"
                            r = New ADODB.Recordset

                            r.Open(SQL, DalrorioMDI.connobj, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)

                            If r.EOF = False Then
                                ' A deposit whose Belopp is 0 after the offset gets today's date
                                ' as återbetaldnär. That drops it out of the open-deposit query at
                                ' the top of this handler, so the next click creates a new
                                ' deposit.
                                If r.Fields("Belopp").Value = 0 Then
                                    r.Fields("återbetaldnär").Value = Now.ToShortDateString
                                    r.Update()
                                End If
                            End If
                            r.Close()
                            r = Nothing
                            ' This is the same direct journal and export sequence as on the refund
                            ' path, except that every row ID returned by the offset is stamped.
                            If DepositionsInBet.Count > 0 And DalrorioMDI.progsetting.skrivjournalerdirekt Then
                                'BOKFÖRINGSJOURNAL
                                'en journal per fastighetsägare!
                                Dim myAviClass As New Avisering.Class1
                                Dim bokfdatum As String = ""
                                Dim siefil As Boolean = False
                                Dim sisFileName As String = ""
                                Dim senastesie As Long = 0
                                Dim jpath As String = ""
                                myAviClass.progsetting = DalrorioMDI.progsetting
                                myAviClass.conn = DalrorioMDI.connobj
                                myAviClass.progversion = System.Reflection.Assembly.GetExecutingAssembly.GetName.Version.ToString
                                bokfdatum = myAviClass.LastDepjournalnr
                                myAviClass.mykoder = DalrorioMDI.Database_koder

                                myAviClass.ägarcoll = DalrorioMDI.Database_ägarecoll
                                myAviClass.kontoplan = DalrorioMDI.Database_kontoplan

                                Dim resp As Boolean = myAviClass.SkrivDepositionsjournal(bokfdatum, jpath, myavtal.Hyresobjekt.Fastighet.Ägare.ID, False)
                                If resp Then
                                    Try
                                        If DalrorioMDI.progsetting.koppling_vismaadministration Then
                                            If myAviClass.SparaSIEData("D" & CStr(bokfdatum), DalrorioMDI.progsetting.kst, DalrorioMDI.progsetting.kostb, Nothing, myavtal.Hyresobjekt.Fastighet.Ägare.ID, "") Then
                                                'Man kan bara exportera till Visma en fastighets huvudman åt gången.
                                                myAviClass.VisaVismaAdminData(DalrorioMDI.Database_ägarecoll, DalrorioMDI.Database_kontoplan, myavtal.Hyresobjekt.Fastighet.Ägare.ID)
                                                siefil = True
                                            End If
                                        ElseIf DalrorioMDI.progsetting.koppling_fortnox Then
                                            If myAviClass.SparaSIEData("D" & CStr(bokfdatum), DalrorioMDI.progsetting.kst, DalrorioMDI.progsetting.kostb, Nothing, myavtal.Hyresobjekt.Fastighet.Ägare.ID, "") Then
                                                'Man kan bara exportera till Fortnox en fastighets huvudman åt gången.
                                                myAviClass.VisaFortnoxData(DalrorioMDI.Database_ägarecoll, DalrorioMDI.Database_kontoplan, myavtal.Hyresobjekt.Fastighet.Ägare.ID)
                                                siefil = True
                                            End If
                                        ElseIf DalrorioMDI.progsetting.koppling_vismabusiness Then
                                            If myAviClass.SparaSIEData("D" & CStr(bokfdatum), DalrorioMDI.progsetting.kst, DalrorioMDI.progsetting.kostb, Nothing, myavtal.Hyresobjekt.Fastighet.Ägare.ID, "") Then
                                                'Man kan bara exportera till Visma en fastighets huvudman åt gången.
                                                myAviClass.VisaVismaData(DalrorioMDI.Database_ägarecoll, DalrorioMDI.Database_kontoplan, myavtal.Hyresobjekt.Fastighet.Ägare.ID)
                                                siefil = True
                                            End If
                                        ElseIf DalrorioMDI.progsetting.AnvändSIE And DalrorioMDI.progsetting.company <> "Solneren AB" Then
                                            If myAviClass.SparaSIEData("D" & CStr(bokfdatum), DalrorioMDI.progsetting.kst, DalrorioMDI.progsetting.kostb, Nothing, myavtal.Hyresobjekt.Fastighet.Ägare.ID, sisFileName) Then
                                                siefil = True
                                            End If
                                        Else
                                            siefil = True
                                        End If
                                    Catch ex As Exception
                                        MsgBox("Fel efter depositionsjournalen." & s2 & ex.Message, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Fel")
                                    End Try
                                    DalrorioMDI.LäsAvier(myavtal, Nothing)
                                End If
                                MsgBox("Klart!", MsgBoxStyle.OkOnly + MsgBoxStyle.Information, "Depositionsjournal")

                                If siefil Then
                                    For Each depjournal As Long In DepositionsInBet
                                        Try
                                            DalrorioMDI.connobj.Execute("UPDATE Depositionsreskontra SET journal = '" & Replace(bokfdatum, "'", "''") & "' WHERE ([Deprad-ID] = " & CStr(depjournal) & ")")
                                            DalrorioMDI.connobj.Execute("UPDATE Depositionsreskontra SET journalfil = '" & Replace(jpath, "'", "''") & "' WHERE ([Deprad-ID] = " & CStr(depjournal) & ")")
                                        Catch ex As Exception
                                        End Try
                                    Next
                                End If
                            End If


                        End If
                    End If

                ElseIf fbetalt Then
                    ' Fully paid: only the button image changes and no message is shown.
                    ButtonX2.Image = ImageList3.Images.Item(1)
                Else
                    ' No flag was set, so only a confirmation is shown.
                    MsgBox("Depositionen är nu ändrad.", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "Deposition")
                End If

            End If

        End If
        ' Reached on every path that passed the gates, including a declined question or an
        ' Avisering call that returned nothing.
        Me.Close()
    End Sub

    ''' <summary>
    ''' Advance button handler. When the agreement has no advance, one is created after the user
    ''' confirms. Otherwise the existing advance is shown. Betalaförskott always gets the global
    ''' booking accounts, while Visaförskott gets the owner's accounts under per-owner plans. The
    ''' form closes afterwards in every case.
    ''' </summary>
    Private Sub ButtonX1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonX1.Click
        'Skapa förskott
        Dim myAvi As New Avisering.Class1
        Dim s2 As String = vbNewLine

        If myavtal.forskott Is Nothing Then
            'Skapa nytt förskott.
            If MsgBox("Ett förskott kan utnyttjas direkt vid aviseringen." & s2 &
            "En betalning kan alltså bokas vid detta tillfälle och följer med nästa inbetalningsjournal." & s2 &
            "Ni behöver därför inte boka förskottet i Ert ekonomisystem." & s2 & s2 &
            "Fortsätt?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Förskott") = MsgBoxResult.Yes Then

                myAvi.conn = DalrorioMDI.connobj
                myAvi.progsetting = DalrorioMDI.progsetting

                Dim mynyttforskott As cl_skapa.forskott
                ' A returned advance is stored on myavtal. The next click then takes the show
                ' path, and the deposit button skips its invoicing lock check.
                mynyttforskott = myAvi.Betalaförskott(myavtal, DalrorioMDI.Database_bokfkonton)
                If Not mynyttforskott Is Nothing Then
                    ButtonX1.Image = ImageList3.Images.Item(0)
                    myavtal.forskott = mynyttforskott
                End If
            End If
        Else
            myAvi.conn = DalrorioMDI.connobj
            myAvi.progsetting = DalrorioMDI.progsetting
            Dim bbok As cl_skapa.BokfKto = DalrorioMDI.Database_bokfkonton
            If DalrorioMDI.progsetting.egenkontoplan Then
                bbok = myavtal.Hyresobjekt.Fastighet.Ägare.bokföringskonton
            End If
            ' After Visaförskott returns, myavtal.forskott is read again. Only when it has become
            ' Nothing does the button switch to image index 1.
            myAvi.Visaförskott(myavtal, bbok)
            'Finns förskottet kvar?
            If myavtal.forskott Is Nothing Then
                ButtonX1.Image = ImageList3.Images.Item(1)
            End If
        End If
        ' Closing here also happens when the user declines to create an advance.
        Me.Close()
    End Sub

End Class
