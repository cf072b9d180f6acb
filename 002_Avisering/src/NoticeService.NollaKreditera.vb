' Zeroes out or credits rent notices and reverses several notices of an agreement. Each method
' first sets up and shows a modal dialog. NollaAvi reads the notice's stored remaining amount and
' lets the user confirm it. It then builds one ctrl_Betalning line, writes a payment journal
' through SkrivInbetalningsjournal, and in one transaction inserts an Avirader row, clears Rest in
' Avier and syncs the resident portal. KrediteraAviEfterBetalning only builds payment lines for
' its caller to book: a net line, plus a VAT line when the notice carries VAT, and optionally a
' printed and filed credit-notice PDF. All methods share the class's DbConnection and progsetting.
Imports ADODB
Imports cl_skapa

Partial Public Class NoticeService

    '***************************************************************************
    ' Funktionsnamn: NollaAvi
    '
    ' Syfte: Nollställer en avi, lägger in en ny rad i betalningstabellen och
    '        uppdaterar avi-tabellen
    '
    ' Parametrar: avin, bokf
    '
    ' Returnerar: True eller False
    '
    '***************************************************************************
    Public Function NollaAvi(ByVal avin As Notice, ByVal bokf As BokfKto) As Boolean

        Dim SQL As String = ""

        Dim rs As ADODB.Recordset
        Dim txt As String = vbNewLine

        Dim nstr As String = ""
        Dim kredit As kreditering
        Dim frmKredit As New frmKrediteraavi
        Dim retur As Collection = Nothing


        Dim ctrl_bet As ctrl_Betalning

        Dim bsätt As betalningssätt

        Dim moms As ADODB.Recordset = Nothing
        Dim rs2 As ADODB.Recordset = Nothing
        Dim sarad As Collection = Nothing
        ' Holds Rest as read from the database, not the value on the avin object. It stays 0 when
        ' no Avier row matches, and the dialog then shows zero.
        Dim avirest As Double = 0
        Dim getkontcoll As New Collection
        Dim AviIDPeriod As String = ""


        '
        'Läs av restbeloppet på aktuell avi
        '
        SQL = "SELECT * FROM Avier WHERE [Avi-ID] = " & avin.id & ";"
        rs = New Recordset
        rs.Open(SQL, DbConnection, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
        If Not rs.EOF Then
            avirest = rs.Fields("Rest").Value
        End If
        rs.Close()
        rs = Nothing

        'skriv kreditering och ta bort från betalningar
        frmKredit.bokf = bokf
        ' Relabels the credit dialog for zeroing and hides its credit-notice checkbox. The default
        ' note in MaxBox3 becomes kredit.notering, and so the row's Notering.
        frmKredit.CheckBox1.Visible = False
        frmKredit.Text = "Nollställ avi"
        frmKredit.avi = avin
        frmKredit.ägcol = ägarcoll
        frmKredit.Label6.Text = "Konto:"
        frmKredit.Button1.Text = "Boka"
        frmKredit.conn = DbConnection
        ' Label2 is shown only for notices with inkasso = 1. The inkasso value itself is written
        ' back unchanged to Avier later.
        If avin.inkasso = 1 Then
            frmKredit.Label2.Visible = True
        End If
        frmKredit.MaxBox3.Text = "Avin nollställdes"
        frmKredit.ButtonX1.Visible = True
        frmKredit.CheckBox1.Visible = False

        ' The amount is fixed to the stored remaining amount and the box is disabled, so the user
        ' picks only account, date and note. The text is parsed again with CDbl when the Avirader
        ' row is written, so its sign decides which side each account lands on.
        frmKredit.MaxBox1.Text = avirest
        frmKredit.MaxBox1.Enabled = False
        Dim momssats As Double = 0
        Dim moms2 As Double = 0
        Dim momsavdrag As Double = 0.2


        '****************************************

        frmKredit.Label1.Visible = False
        frmKredit.MaxBox4.Visible = False
        frmKredit.BackColor = progsetting.col1
        frmKredit.progsetting = progsetting
        frmKredit.Get_Bokfkonto.BackColor = progsetting.col2
        frmKredit.Button1.BackColor = progsetting.col2
        frmKredit.Button2.BackColor = progsetting.col2

        If frmKredit.ShowDialog() = DialogResult.OK Then 'OK
            '
            ' Friskriv boknnummer
            '
            Dim nkollen = kontoplan.Läsomkontoplan(DbConnection, 0)
            If nkollen IsNot Nothing Then kontoplan = nkollen
            kredit = New kreditering
            ' Rebuilds the notice address from the rental object's address and the tenant, so
            ' whatever is produced from avin uses the object's current address.
            avin.Adress = New HG_Adress(avin.hyresobjekt.Adress.Adress, avin.hyresobjekt.Adress.Postnr, avin.hyresobjekt.Adress.Ort, avin.hyresgäst)
            kredit.avi = avin
            ' Implicit conversions: belopp is parsed from the dialog text, and datum is kept as a
            ' short date string that is later written to Avirader and Fullbetald.
            kredit.belopp = frmKredit.MaxBox1.Text
            kredit.moms = 0
            kredit.datum = frmKredit.Krediteradatum.Value.ToShortDateString
            kredit.notering = frmKredit.MaxBox3.Text
            kredit.konto = frmKredit.MaxBox2.Text


            ctrl_bet = New ctrl_Betalning
            ctrl_bet.periodvisare = False
            ctrl_bet.betaldatum = kredit.datum
            ctrl_bet.långperiod = avin.period & ", " & CDate(avin.tom).Year.ToString
            ctrl_bet.avibelopp = avin.belopp
            ' The line settles the whole remainder, so nothing is left outstanding. betalt must be
            ' positive, hence the sign flip. Example: a remainder of -350 gives betalt 350.
            ctrl_bet.avirest = 0
            If kredit.belopp < 0 Then kredit.belopp = kredit.belopp * -1
            ctrl_bet.betalt = kredit.belopp
            ctrl_bet.avinr = avin.nr
            ctrl_bet.curravi = avin
            ctrl_bet.hyg = avin.hyresgäst
            ctrl_bet.hob = avin.hyresobjekt
            ctrl_bet.anteckning = kredit.notering

            ctrl_bet.samavier = New Collection
            ctrl_bet.ångrad = False
            ctrl_bet.ångraddatum = ""

            ' The sign of avin.rest picks the direction. When rest is negative, the chosen account
            ' becomes the counter account and HF acts as the payment method. Otherwise a method
            ' named Nollställning on the chosen account pays against HF, like an ordinary incoming
            ' payment.
            If avin.rest < 0 Then
                ctrl_bet.motkonto = kredit.konto
                ctrl_bet.motkontotext = "Nollställning"
                bsätt = New betalningssätt
                bsätt.namn = bokf.HF_txt
                bsätt.konto = bokf.HF
            Else
                ctrl_bet.motkonto = bokf.HF
                ctrl_bet.motkontotext = bokf.HF_txt
                bsätt = New betalningssätt
                bsätt.namn = "Nollställning"
                bsätt.konto = kredit.konto
            End If
            ' Setbetsätt selects the method by name, so it must follow Addbetsätt, which registers
            ' it on the control.
            ctrl_bet.Addbetsätt(bsätt)
            ctrl_bet.Setbetsätt(bsätt.namn)
            getkontcoll.Add(ctrl_bet)

            ' A Nothing result skips all database writes. The function then ends without assigning
            ' a result and so returns False. On success, element 1 is a kontorad whose journal and
            ' journalfil are used below. sarad is passed on to SparaSIEData later.
            retur = SkrivInbetalningsjournal(getkontcoll, bokf, nstr, sarad, True)

            If retur IsNot Nothing Then

                '
                ' Nollställ avin och skriv raden till databasen
                '
                Try

                    ' The Avirader insert, the Avier update and the portal update share one
                    ' transaction. The journal file already exists at this point, which is why the
                    ' Catch block deletes it after rolling back.
                    DbConnection.BeginTrans() 'transaktion startar
                    '
                    'Skriv nollställningen till databasen (avirader)
                    '
                    SQL = "SELECT * FROM Avirader;"
                    rs = New Recordset
                    rs.Open(SQL, DbConnection, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                    rs.AddNew()
                    rs.Fields("Avi-ID").Value = kredit.avi.id
                    rs.Fields("Datum").Value = kredit.datum
                    rs.Fields("Belopp1").Value = kredit.belopp
                    ' A positive MaxBox1 amount, meaning the notice still owed money, puts the
                    ' chosen account on side 1 and HF on side 2. Zero or negative swaps them. Both
                    ' sides carry the same absolute amount. Example: a rest of 1200 gives Konto1 =
                    ' chosen account, Konto2 = HF and Belopp1 = Belopp2 = 1200.
                    If CDbl(frmKredit.MaxBox1.Text) > 0 Then

                        rs.Fields("Konto2").Value = bokf.HF
                    Else
                        rs.Fields("Konto1").Value = bokf.HF
                        rs.Fields("Belopp1").Value = kredit.belopp
                    End If

                    rs.Fields("Kostb1").Value = kredit.avi.hyresobjekt.Fastighet.Ägare.Kostb
                    rs.Fields("Belopp2").Value = kredit.belopp
                    If CDbl(frmKredit.MaxBox1.Text) > 0 Then
                        rs.Fields("Konto1").Value = kredit.konto
                    Else
                        rs.Fields("Konto2").Value = kredit.konto
                        rs.Fields("Belopp2").Value = kredit.belopp
                    End If

                    'Professionell hantering av enhetlinjer 20130210
                    rs.Fields("Kst1").Value = ""
                    ' Kst1 gets the property's cost centre only when cost centres are enabled and
                    ' the account on side 1 is flagged kst. The flag is looked up in the owner's
                    ' own chart when egenkontoplan is set, otherwise in the shared kontoplan. Both
                    ' Konto fields must already be filled, so this runs after the side assignment.
                    If progsetting.kst Then
                        If progsetting.egenkontoplan Then
                            If kredit.avi.hyresobjekt.Fastighet.Ägare.kontoplan.GetObjektFromkonto(rs.Fields("Konto1").Value).kst Then
                                rs.Fields("Kst1").Value = kredit.avi.hyresobjekt.Fastighet.Kst
                            End If
                        Else
                            If kontoplan.GetObjektFromkonto(rs.Fields("Konto1").Value).kst Then
                                rs.Fields("Kst1").Value = kredit.avi.hyresobjekt.Fastighet.Kst
                            End If
                        End If
                    End If

                    ' Same rule for side 2, looked up with Konto2.
                    rs.Fields("Kst2").Value = ""
                    If progsetting.kst Then
                        If progsetting.egenkontoplan Then
                            If kredit.avi.hyresobjekt.Fastighet.Ägare.kontoplan.GetObjektFromkonto(rs.Fields("Konto2").Value).kst Then
                                rs.Fields("Kst2").Value = kredit.avi.hyresobjekt.Fastighet.Kst
                            End If
                        Else
                            If kontoplan.GetObjektFromkonto(rs.Fields("Konto2").Value).kst Then
                                rs.Fields("Kst2").Value = kredit.avi.hyresobjekt.Fastighet.Kst
                            End If
                        End If
                    End If

                    rs.Fields("Kostb2").Value = kredit.avi.hyresobjekt.Fastighet.Ägare.Kostb
                    ' Skapad is stored as text joining the local short date and short time.
                    rs.Fields("Skapad").Value = Now().ToShortDateString & " " & Now().ToShortTimeString
                    'Logga striktare
                    rs.Fields("SkapadAv").Value = 0
                    ' SkapadAv stays 0 when no user is set.
                    If progsetting.CurrentUser IsNot Nothing Then
                        rs.Fields("SkapadAv").Value = progsetting.CurrentUser.ID
                    End If
                    ' The row is flagged as a payment and as a zeroing, not as a credit, and
                    ' sapåverkan gets the same absolute amount. The Journal fields stay 0 and
                    ' empty unless journals are written directly. In that case they point at the
                    ' journal produced by SkrivInbetalningsjournal.
                    rs.Fields("betalning").Value = 1
                    rs.Fields("sapåverkan").Value = kredit.belopp
                    rs.Fields("nollställd").Value = 1
                    rs.Fields("kreditering").Value = 0
                    rs.Fields("Notering").Value = kredit.notering.Trim
                    rs.Fields("Journal").Value = 0
                    rs.Fields("Journalfil").Value = ""
                    If progsetting.skrivjournalerdirekt Then
                        rs.Fields("Journal").Value = DirectCast(retur.Item(1), kontorad).journal
                        rs.Fields("Journalfil").Value = DirectCast(retur.Item(1), kontorad).journalfil
                    End If

                    rs.Update()
                    rs.Close()
                    SQL = "SELECT * FROM Avier WHERE [Avi-ID] = " & kredit.avi.id & ";"
                    rs = New Recordset
                    rs.Open(SQL, DbConnection, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                    ' Rest becomes 0 both in the row and on the notice object, so the first branch
                    ' runs. Fullbetald is set to the zeroing date only while it still holds the
                    ' placeholder, so an earlier full-payment date is kept.
                    rs.Fields("Rest").Value = 0
                    avin.rest = 0
                    If rs.Fields("Rest").Value <= 0 Then
                        If rs.Fields("Fullbetald").Value = "____-__-__" Then
                            rs.Fields("Fullbetald").Value = kredit.datum
                        End If
                    Else
                        rs.Fields("Fullbetald").Value = "____-__-__"
                    End If
                    ' The notice object takes Fullbetald from the row, so the portal update sends
                    ' exactly the stored value.
                    avin.fullbetald = rs.Fields("Fullbetald").Value
                    rs.Fields("Inkasso").Value = avin.inkasso
                    rs.Update()
                    rs.Close()

                    '
                    ' Uppdatera boendeportalen
                    '
                    Try
                        ' Portal sync runs only when the portal is enabled and the owner has a
                        ' portal user name. Its errors are caught and ignored, so they never reach
                        ' the rollback. Rest is formatted with the invariant culture so the SQL
                        ' gets a dot as the decimal separator.
                        If API.API_progsetting.boendeportal = True Then
                            If avin.hyresobjekt.Fastighet.Ägare.boendeportal_användarnamn <> "" Then
                                Dim clh As New cl_skapa.Class1
                                clh.UppdateraBoendeportal("UPDATE Boendeportal_Avier SET Rest = " & avin.rest.ToString(System.Globalization.CultureInfo.InvariantCulture) & ", Fullbetald = '" & avin.fullbetald & "' WHERE [Avi-ID] = " & kredit.avi.id & " AND [Kund-ID] = " & kredit.avi.hyresobjekt.Fastighet.Ägare.boendeportal_användarnamn, avin.hyresobjekt.Fastighet.Ägare.boendeportal_användarnamn)
                            End If
                        End If
                    Catch ex As Exception

                    End Try


                    ' The commit happens before the user messages and the SIE export.
                    DbConnection.CommitTrans() 'transaktionen slutförd
                    If progsetting.skrivjournalerdirekt Then

                        MsgBox("Nollställningen är nu utförd." & txt & "En inbetalningsjournal är sparad på följande sökväg:" & txt & txt & DirectCast(retur.Item(1), kontorad).journalfil, MsgBoxStyle.Information, "Klart")
                        If progsetting.AnvändSIE = True Then
                            ' The SIE export uses the journal number prefixed with I. The SIE view
                            ' opens only when saving reports True.
                            Dim bz As Boolean = SparaSIEData("I" & DirectCast(retur.Item(1), kontorad).journal, progsetting.kst, progsetting.kostb, sarad, 0, "")
                            If bz = True Then
                                VisaSIEData(ägarcoll, kontoplan, 0)
                            End If
                        End If

                    Else

                        MsgBox("Nollställningen är nu utförd.", MsgBoxStyle.Information, "Klart")

                    End If

                    NollaAvi = True


                Catch ex As Exception
                    ' Undoes every database change made in the transaction and removes the journal
                    ' file if it exists. The method then returns False after showing the error.
                    DbConnection.RollbackTrans() 'transaktionen tillbaka till ursprungligt värde
                    If System.IO.File.Exists(DirectCast(retur.Item(1), kontorad).journalfil) Then
                        System.IO.File.Delete(DirectCast(retur.Item(1), kontorad).journalfil)
                    End If
                    MsgBox("Ett fel uppstod när avin skulle nollställas." & txt & txt & ex.Message, MsgBoxStyle.Critical, "Fel")

                    NollaAvi = False
                End Try


            Else

            End If
        Else 'Avbryt
            ' Cancelling the dialog writes nothing.
            NollaAvi = False
        End If

    End Function

    '***************************************************************************
    ' Funktionsnamn: KrediteraAviEfterBetalning
    '
    ' Syfte: Krediterar en avi och returnerar betalningsraderna för krediteringen
    '
    ' Parametrar: avin, kreditbelopp, bokf
    '
    ' Returnerar: Betalningsraderna, eller Nothing om användaren avbryter
    '
    '***************************************************************************
    Public Function KrediteraAviEfterBetalning(ByVal avin As Notice, ByVal kreditbelopp As Double, ByVal bokf As BokfKto) As Collection
        Dim SQL As String = ""
        Dim txt As String = vbNewLine
        Dim rs As ADODB.Recordset
        Dim kredit As kreditering
        Dim frmKredit As New frmKrediteraavi
        Dim retur As New Collection
        Dim ctrl_bet As ctrl_Betalning
        Dim bsätt As betalningssätt
        ' account sums all open rows of the notice, and account2 only those booked to the VAT
        ' account MO. Their ratio is the VAT share used to split the credit. If the query fails,
        ' both stay 0 and no VAT split is made.
        Dim account As Double = 0
        Dim account2 As Double = 0
        ' The initial 0.2 is only replaced and read when account2 > 0, where the computed ratio
        ' overwrites it.
        Dim momssats As Double = 0.2
        Dim momsaccount As Double = 0

        Try
            '
            ' Summera avins ej betalda, ej krediterade och ej ångrade rader
            ' samt momsraderna bland dem
            '
            SQL = "SELECT Avirader.[Avi-ID], Avirader.[Avirad-ID], Avirader.Belopp2, Avirader.Konto2, Avirader.betalning, Avirader.kreditering, Avirader.ångrad, Avirader.Journal"
            ' Counts only rows that are not payments, not credits, not undone and not yet
            ' journalled.
            SQL += " FROM Avirader WHERE (((Avirader.[Avi-ID])=" & avin.id & ") AND ((Avirader.betalning)=0) AND ((Avirader.kreditering)=0) AND ((Avirader.ångrad)=0) AND ((Avirader.Journal)=0))"
            SQL += " ORDER BY Avirader.[Avirad-ID];"
            rs = New Recordset
            rs.Open(SQL, DbConnection, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
            While Not rs.EOF
                account += rs.Fields("Belopp2").Value
                If rs.Fields("Konto2").Value = bokf.MO Then
                    account2 += rs.Fields("Belopp2").Value
                End If
                rs.MoveNext()
            End While
            rs.Close()
            rs = Nothing
        Catch ex As Exception

        End Try

        ' Example: open rows of 800 and 200, the 200 on MO, give momssats = 200 / 1000 = 0.2. A
        ' credit of 500 then gives momsaccount = Fix(100 + 0.5) = 100, so positive amounts are
        ' rounded half up to whole units.
        If account2 > 0 Then
            momssats = account2 / account
            ' Enlarges the form and moves the date, note and buttons down to make room for the VAT
            ' box.
            frmKredit.Height = 296
            frmKredit.Label1.Visible = True
            frmKredit.MaxBox4.Visible = True
            momsaccount = Fix((kreditbelopp * momssats) + 0.5)
            frmKredit.MaxBox4.Text = momsaccount

            frmKredit.Label10.Top = 88
            frmKredit.Krediteradatum.Top = 104
            frmKredit.Label11.Top = 128
            frmKredit.MaxBox3.Top = 144

            frmKredit.Button1.Top = 224
            frmKredit.Button2.Top = 224
        End If


        frmKredit.CheckBox1.Visible = False
        ' The credit-notice checkbox is offered only when stegversion is above 1.
        If progsetting.stegversion > 1 Then frmKredit.CheckBox1.Visible = True
        frmKredit.conn = DbConnection
        frmKredit.avi = avin
        ' The credit amount comes from the caller and is read-only, so the user chooses only
        ' account, date and note.
        frmKredit.MaxBox1.Text = kreditbelopp
        frmKredit.MaxBox1.ReadOnly = True
        frmKredit.BackColor = progsetting.col1
        frmKredit.progsetting = progsetting
        frmKredit.Get_Bokfkonto.BackColor = progsetting.col2
        frmKredit.Button1.BackColor = progsetting.col2
        frmKredit.Button2.BackColor = progsetting.col2

        If frmKredit.ShowDialog() = DialogResult.OK Then 'OK
            '
            ' Kreditera avin
            '
            kredit = New kreditering
            avin.Adress = New HG_Adress(avin.hyresobjekt.Adress.Adress, avin.hyresobjekt.Adress.Postnr, avin.hyresobjekt.Adress.Ort, avin.hyresgäst)
            kredit.avi = avin
            kredit.belopp = frmKredit.MaxBox1.Text
            kredit.datum = frmKredit.Krediteradatum.Value.ToShortDateString
            kredit.notering = frmKredit.MaxBox3.Text
            kredit.konto = frmKredit.MaxBox2.Text

            '
            ' Skriv ut och spara en kreditavi om det bockats i
            '
            If frmKredit.CheckBox1.Checked Then

                Dim doktyp As dokumenttyp

                Dim append As String = ""
                Dim appendnr As Integer = 1

                ' Looks up the Kreditavi document type by name, and creates it with id 0 and saves
                ' it when it is missing.
                SQL = "SELECT * FROM Dokumenttyp WHERE Namn = 'Kreditavi';"
                rs = New Recordset
                rs.Open(SQL, DbConnection, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                If rs.EOF Then
                    doktyp = New dokumenttyp("Kreditavi", 0)
                    doktyp.låstav = False
                    doktyp.Save(DbConnection)
                Else

                    doktyp = New dokumenttyp("Kreditavi", rs.Fields("dokumenttyp-ID").Value)
                    doktyp.låstav = 0

                End If
                rs.Close()
                rs = Nothing


                ' The folder path is built by concatenation, so databaspath must end with a
                ' separator.
                append = progsetting.databaspath
                append += "Dokument\"

                If Not System.IO.Directory.Exists(append) Then
                    System.IO.Directory.CreateDirectory(append)
                End If

                ' Takes the first free file name: kreditavi1.pdf, then kreditavi2.pdf and so on.
                While System.IO.File.Exists(append + "kreditavi" & appendnr & ".pdf") = True
                    appendnr += 1
                End While

                append += "kreditavi" & appendnr & ".pdf"
                Dim fsection As New BGPGFörsätt
                Dim cls As New cl_skapa.Class1
                Dim Pdf As New GrapeCity.ActiveReports.Export.Pdf.Section.PdfExport

                cls.progsetting = progsetting

                ' For the printout only, the note is replaced by what GetMeddelande returns for
                ' the left-hand message area, called with 50. The full note is restored after
                ' printing, so the payment lines carry the complete text.
                Dim meddelande As String = cls.GetMeddelande(kredit.notering, "", False, 50)
                ' Meddelande på vänster sida har en begränsning av ett visst antal tecken
                ' annan text visas på höger sida
                Dim text As String = kredit.notering
                kredit.notering = meddelande


                cls.progsetting = progsetting
                fsection.progsetting = progsetting
                fsection.conn = DbConnection

                fsection.kreditering = kredit
                fsection.avi = avin
                fsection.Run()
                ' Prints the rendered report, then exports the same rendered document to the
                ' chosen PDF path.
                GrapeCity.ActiveReports.PrintExtension.Print(fsection.Document, True, True)

                kredit.notering = text

                Pdf = New GrapeCity.ActiveReports.Export.Pdf.Section.PdfExport
                Pdf.Export(fsection.Document, append)

                '
                ' Spara kreditavi i dokumentmappen
                '
                Dim dok As New dokument

                ' dok.fil holds the bare file name and dok.path the full path. The document is
                ' tied to the notice's agreement and the Kreditavi type.
                dok.beskrivning = "Kreditavi för avi " & avin.nr & ". Hyresgäst " & avin.hyresgäst.Namn
                dok.id = 0
                dok.avtal = avin.avtal
                dok.fil = "kreditavi" & appendnr & ".pdf"
                dok.path = append
                dok.låstav = 0
                dok.typ = doktyp
                dok.Save(DbConnection)

            End If

            ctrl_bet = New ctrl_Betalning
            retur = New Collection


            ctrl_bet.periodvisare = False
            ctrl_bet.krediterad = True

            ctrl_bet.betaldatum = kredit.datum
            ctrl_bet.långperiod = avin.period & ", " & CDate(avin.tom).Year.ToString
            ctrl_bet.avibelopp = avin.belopp
            ctrl_bet.avirest = avin.rest
            ' With VAT, the first line carries the net credit, for example 500 - 100 = 400. It is
            ' marked krediterad and booked against HF.
            If momsaccount > 0 Then
                ctrl_bet.betalt = kredit.belopp - momsaccount
            Else
                ctrl_bet.betalt = kredit.belopp
            End If

            ctrl_bet.avinr = avin.nr
            ctrl_bet.curravi = avin
            ctrl_bet.hyg = avin.hyresgäst
            ctrl_bet.hob = avin.hyresobjekt
            ctrl_bet.anteckning = kredit.notering

            ctrl_bet.ångrad = False
            ctrl_bet.ångraddatum = ""

            ' The method name defaults to Kreditering and takes the chart text of the chosen
            ' account when the shared kontoplan contains it.
            bsätt = New betalningssätt
            bsätt.namn = "Kreditering"
            For Each k As konto In kontoplan
                If k.konto = kredit.konto Then
                    bsätt.namn = k.text
                    Exit For
                End If
            Next
            bsätt.konto = kredit.konto

            ctrl_bet.Addbetsätt(bsätt)
            ' Assigns betsätt directly instead of selecting it by name with Setbetsätt.
            ctrl_bet.betsätt = bsätt
            ctrl_bet.motkonto = bokf.HF
            ctrl_bet.motkontotext = bokf.HF_txt

            retur.Add(ctrl_bet)
            'Hantera moms
            If momsaccount > 0 Then
                ' The second line books momsaccount on the VAT account MO. Together with the first
                ' line it adds up to the full credit amount.
                ctrl_bet = New ctrl_Betalning
                ctrl_bet.periodvisare = False

                ctrl_bet.betaldatum = kredit.datum
                ctrl_bet.långperiod = avin.period & ", " & CDate(avin.tom).Year.ToString
                ctrl_bet.avibelopp = avin.belopp
                ctrl_bet.avirest = avin.rest
                ctrl_bet.betalt = momsaccount
                ctrl_bet.avinr = avin.nr
                ctrl_bet.curravi = avin
                ctrl_bet.hyg = avin.hyresgäst
                ctrl_bet.hob = avin.hyresobjekt
                ctrl_bet.anteckning = kredit.notering

                ctrl_bet.ångrad = False
                ctrl_bet.ångraddatum = ""

                bsätt = New betalningssätt
                bsätt.namn = bokf.MO_txt
                bsätt.konto = bokf.MO
                ctrl_bet.Addbetsätt(bsätt)
                ctrl_bet.Setbetsätt(bsätt.namn)

                retur.Add(ctrl_bet)
            End If

            ' The caller receives one or two lines and must book them itself. Nothing signals a
            ' cancelled dialog.
            Return retur
        Else

            Return Nothing
        End If

    End Function

    'Funktion för att backa flera avier
    Public Function BackaFleraAvier(ByVal avt As avtal, ByVal bokf1 As BokfKto, ByVal kontoplan As KontoColl) As AviCollection

        Dim frmBF As New frmBackaFleraAvier
        Dim SQL As String = ""
        Dim rs As ADODB.Recordset
        Dim backade As Integer = 0
        Dim antal As Integer = 0

        ' With per-owner charts, the owner's bookkeeping accounts replace the passed-in ones. The
        ' kontoplan parameter shadows the shared chart inside this method.
        Dim bokf As BokfKto
        If progsetting.egenkontoplan Then
            bokf = avt.Hyresobjekt.Fastighet.Ägare.bokföringskonton

        Else
            bokf = bokf1
        End If


        frmBF.bokf = bokf
        frmBF._agreement = avt
        frmBF.kontoplan = kontoplan
        frmBF.Connection = DbConnection
        ' Visaavier runs before the dialog is shown. Its returned count is kept in backade for the
        ' comparison after the dialog closes.
        backade = frmBF.Visaavier
        frmBF.BackColor = progsetting.col1
        frmBF.Button1.BackColor = progsetting.col2
        frmBF.Button2.BackColor = progsetting.col2
        frmBF.progsetting = progsetting
        frmBF.Connection = DbConnection
        If progsetting.company = "Exempelbolaget HB" Then frmBF.ButtonX1.Visible = True
        Dim nr As String = LastAvijournalnr() 'the number frmBF stamps the rows with
        If frmBF.ShowDialog = DialogResult.OK Then
            ' The reversal journal of the notices reversed (AJ, under the journal number their rows carry).
            If frmBF.Backadeavier.Count > 0 Then SkrivBackadAviseringsjournal(nr)

            ' Counts the agreement's notices that are still untouched (Rest equals Belopp) and not
            ' reversed. If backade is smaller than this count, Nothing is returned. Example:
            ' backade 5 and 3 remaining notices return the dialog's list, while backade 2 and 3
            ' remaining return Nothing.
            SQL = "SELECT Avier.[Avi-ID], Avier.Avinummer, Avier.Period, Avier.Belopp, Avier.[Avtals-ID], Avier.[From], Avier.Rest"
            SQL += " FROM Avier WHERE (((Avier.[Avtals-ID])=" & avt.ID & ") AND ((Avier.Rest)=[Belopp]) AND Avier.Backad = 0)"
            SQL += " ORDER BY Avier.[From] DESC;"
            rs = New Recordset
            rs.Open(SQL, DbConnection, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
            While Not rs.EOF
                antal += 1
                rs.MoveNext()
            End While
            rs.Close()
            rs = Nothing
            If backade < antal Then
                Return Nothing
            Else

                Return frmBF.Backadeavier
            End If
        Else
            ' Cancelling the dialog returns Nothing, and no reversal journal is written.
            Return Nothing
        End If

    End Function

End Class
