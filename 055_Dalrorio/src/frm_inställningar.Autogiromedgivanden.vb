' Saves the chosen property owner's autogiro settings, then lets the user pick queued consent
' (Aktion 4) and cancellation (Aktion 3) rows from the Medgivande table and writes them as a
' fixed-width text file for the bank giro. The steps run in order: the owner row is updated, that
' owner's pending rows fill a frmAGMedg list, the checked items become one WHERE clause, and a
' save dialog picks the file. The same WHERE clause drives both the query that writes the file and
' the later deletion of the written Medgivande rows. Tenant data comes from
' DalrorioMDI.Database_hgcoll, with the Autogiro table as a fallback for cancellations, and
' Autogiro rows get sent dates or are removed. Finally the whole queue is recounted to refresh
' Label8 and Button5.
Partial Public Class frm_inställningar
    Inherits System.Windows.Forms.Form


    Private Sub Button5_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button5.Click

        Dim sql As String = ""
        Dim rs As ADODB.Recordset

        Dim KundnrAG As String = ""

        Dim hg As cl_skapa.hyresgäst
        Dim avt As cl_skapa.avtal

        Dim rs2 As ADODB.Recordset

        Dim FileNameANDPath As String = ""

        Dim fgvnr As cl_skapa.Fastägare
        Try
            ' SelectedItem is assigned to a Fastägare variable, so a selection of another type
            ' throws here and is treated the same as no selection.
            fgvnr = ComboBox7.SelectedItem
        Catch ex As Exception
            fgvnr = Nothing
        End Try

        If fgvnr Is Nothing Then
            MsgBox("ingen fastighetsägare vald.", MsgBoxStyle.Critical, "Fel") : Exit Sub
        Else
            sql = "SELECT * FROM Fastighetsägare WHERE [Fastighetsägare-ID]=" & fgvnr.ID & ";"

            rs = New ADODB.Recordset
            ' The owner's settings are written before the empty customer-number check below, so
            ' the checkboxes are saved even when the run stops there.
            rs.Open(sql, conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
            If rs.EOF = False Then
                rs.Fields("KundnrAG").Value = MaxBox1.Text.Trim
                rs.Fields("visainteAGkonto").Value = CheckBox7.Checked
                rs.Fields("visaAGmedd").Value = CheckBox6.Checked
                rs.Fields("skrivejutAG").Value = CheckBox5.Checked
                rs.Update()
            End If
            rs.Close()


            'Kontollera att det inte är tomt kundnummer
            Dim kundnr As String = MaxBox1.Text.Trim
            ' Stops before any list or file work; the customer number is needed for every header
            ' record.
            If kundnr = "" Then
                MsgBox("Kundnummer saknas.", MsgBoxStyle.Exclamation, "Autogiro")
                Exit Sub
            End If

            Dim frmanm As New frmAGMedg

            Dim li As ListViewItem = Nothing

            frmanm.BackColor = DalrorioMDI.progsetting.col2
            frmanm.Panel1.BackColor = DalrorioMDI.progsetting.col2
            frmanm.Panel2.BackColor = DalrorioMDI.progsetting.col2
            frmanm.Panel3.BackColor = DalrorioMDI.progsetting.col2
            frmanm.Button1.BackColor = DalrorioMDI.progsetting.col1
            frmanm.Button2.BackColor = DalrorioMDI.progsetting.col1
            frmanm.Button3.BackColor = DalrorioMDI.progsetting.col1

            ' The selection dialog is reused in a reduced layout: a shorter panel and two hidden
            ' pickers, so it shows only the list built here.
            frmanm.Panel2.Height = 82


            frmanm.ComboTree1.Visible = False
            frmanm.ComboBoxEx1.Visible = False

            ' Column 1 holds the action text and column 2 the owner's name, matching the two
            ' SubItems added per row below.
            frmanm.ListView1.Columns(1).Text = "Aktion"
            frmanm.ListView1.Columns(1).TextAlign = HorizontalAlignment.Left

            frmanm.ListView1.Columns(2).Text = "Fastighetsägare"


            ' Lists every Medgivande row whose contract leads, through Avtal, Hyresobjekt and
            ' Fastigheter, to the selected owner, sorted for display by owner, property and object
            ' name.
            sql = "SELECT Fastighetsägare.[Fastighetsägare-ID], Fastighetsägare.Namn, Fastigheter.Bankgiro, Medgivande.[Hyresgäst-ID], Medgivande.[Avtals-ID], Medgivande.Aktion"
            sql &= " FROM (((Medgivande INNER JOIN Avtal ON Medgivande.[Avtals-ID] = Avtal.[Avtals-ID]) INNER JOIN Hyresobjekt ON Avtal.[Hyresobjekt-ID] = Hyresobjekt.[HyresObjekt-ID]) INNER JOIN Fastigheter ON Hyresobjekt.[Fastighets-ID] = Fastigheter.[Fastighets-ID]) INNER JOIN Fastighetsägare ON Fastigheter.[Fastighetsägare-ID] = Fastighetsägare.[Fastighetsägare-ID]"
            sql &= " WHERE Fastighetsägare.[Fastighetsägare-ID] = " & fgvnr.ID
            sql &= " ORDER BY Fastighetsägare.Namn, Fastigheter.Fastighetsnamn, Hyresobjekt.Namn;"

            rs = New ADODB.Recordset
            ' The list is read through DalrorioMDI.connobj, while the owner settings above are
            ' saved through the conn property.
            rs.Open(sql, DalrorioMDI.connobj, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
            While rs.EOF = False
                ' The tenant object supplies only the display name here; the full tenant data is
                ' fetched again while writing the file.
                hg = DalrorioMDI.Database_hgcoll.GetObjektFromID(rs.Fields("Hyresgäst-ID").Value)

                li = frmanm.ListView1.Items.Add(hg.Namn)

                ' Only codes 4 and 3 get an action text; the file writer below also acts only on
                ' these two codes.
                If rs.Fields("Aktion").Value = 4 Then
                    li.SubItems.Add("Medgivande")
                ElseIf rs.Fields("Aktion").Value = 3 Then
                    li.SubItems.Add("Makulering")
                End If

                li.SubItems.Add(rs.Fields("Namn").Value)

                ' The tag packs the three keys that identify a Medgivande row, e.g. "12,7,4" for
                ' contract 12, tenant 7, action 4, and is split again in that order after the
                ' dialog closes.
                li.Tag = rs.Fields("Avtals-ID").Value & "," & rs.Fields("Hyresgäst-ID").Value & "," & rs.Fields("Aktion").Value

                ' Every row starts checked, so by default the whole pending list is written.
                li.Checked = True

                rs.MoveNext()

            End While
            rs.Close()
            rs = Nothing


            If frmanm.ShowDialog = System.Windows.Forms.DialogResult.OK Then


                ''''''''''''''''''''''''''''''''''''''''''''''''
                'SQL att använda i autogiroskrivningen,
                Dim Avtalsid As Long = 0
                Dim hgid As Long = 0
                Dim ennaction As Long = 0
                ' "WHERE" on its own marks that no item has been added yet, which decides between
                ' the opening "((" and " OR (".
                Dim sqlwhere As String = "WHERE"

                For Each li In frmanm.ListView1.CheckedItems

                    ' Parts are 0 = contract ID, 1 = tenant ID, 2 = action, as packed into the
                    ' tag.
                    Dim s() As String = CStr(li.Tag).Split(",")

                    Avtalsid = s(0)
                    hgid = s(1)
                    ennaction = s(2)

                    ' Two checked items give "WHERE ((A = .. AND ..) OR (B = .. AND ..))", where
                    ' the final closing bracket is added after the loop.
                    If sqlwhere = "WHERE" Then
                        sqlwhere &= " ((Medgivande.[Hyresgäst-ID] = " & hgid & " AND Medgivande.[Avtals-ID] = " & Avtalsid & " AND Medgivande.Aktion = " & ennaction & ")"
                    Else
                        sqlwhere &= " OR (Medgivande.[Hyresgäst-ID] = " & hgid & " AND Medgivande.[Avtals-ID] = " & Avtalsid & " AND Medgivande.Aktion = " & ennaction & ")"
                    End If

                Next

                ' With nothing checked the clause is still the bare marker, so no file is asked
                ' for or written.
                If sqlwhere = "WHERE" Then frmanm = Nothing : Exit Sub
                sqlwhere &= ")"
                ''''''''''''''''''''''''''''''''''''''''''''''''''

                'Vid sparande, kontrollera att katalogen finns.
                MaxBox1.Text = MaxBox1.Text.Trim
                ' The folder in MaxBox5 becomes the dialog's start folder only if it exists;
                ' otherwise the dialog opens in its default location.
                If IO.Directory.Exists(MaxBox5.Text.Trim) = True Then
                    SaveFileDialog1.FileName = "*.txt"
                    SaveFileDialog1.Filter = "Text fil (*.txt)|*.txt"
                    SaveFileDialog1.InitialDirectory = MaxBox5.Text.Trim
                Else
                    SaveFileDialog1.FileName = "*.txt"
                    SaveFileDialog1.Filter = "Text fil (*.txt)|*.txt"
                End If

                ' Cancelling the save dialog ends the run before any file is opened and before any
                ' table is changed.
                If SaveFileDialog1.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                    FileNameANDPath = SaveFileDialog1.FileName
                Else : Exit Sub
                End If

                'Kontollera att det inte är tomt kundnummer
                kundnr = MaxBox1.Text.Trim
                If kundnr = "" Then
                    MsgBox("Kundnummer saknas.", MsgBoxStyle.Exclamation, "Autogiro")
                    frmanm = Nothing : Exit Sub
                Else
                    ' Left-pads to 6 characters: "1234" runs the loop from 2 down to 1, giving
                    ' "001234". Longer values are kept whole, not cut.
                    If kundnr.Length < 6 Then
                        For i As Integer = 6 - kundnr.Length To 1 Step -1
                            kundnr = "0" & kundnr
                        Next
                    End If
                End If

                ' Opening with append False creates or empties the file at once, before the
                ' confirmation below; the text uses the ISO-8859-15 encoding.
                Dim sw As New System.IO.StreamWriter(FileNameANDPath, False, System.Text.Encoding.GetEncoding("ISO-8859-15"))

                ' Answering No skips all writing and table changes, and the already opened file is
                ' only closed further down.
                If MsgBox("Ni kommer nu skapa en medgivandefil för Autogiro." & nl & nl & "Fortsätt?", vbYesNo + vbQuestion, "Medgivandefil") = vbYes Then

                    Dim objekt As String = ""
                    Dim bankgirono As String

                    Try
                        ' Same joins as the list query, but filtered only by the checked keys and
                        ' with the sekel column, sorted by owner and Bankgiro so rows sharing a
                        ' Bankgiro come together.
                        sql = "SELECT Fastighetsägare.[Fastighetsägare-ID], Fastigheter.Bankgiro, Medgivande.[Hyresgäst-ID], Medgivande.[Avtals-ID], Medgivande.Aktion, Medgivande.sekel"
                        sql &= " FROM (((Medgivande INNER JOIN Avtal ON Medgivande.[Avtals-ID] = Avtal.[Avtals-ID]) INNER JOIN Hyresobjekt ON Avtal.[Hyresobjekt-ID] = Hyresobjekt.[HyresObjekt-ID]) INNER JOIN Fastigheter ON Hyresobjekt.[Fastighets-ID] = Fastigheter.[Fastighets-ID]) INNER JOIN Fastighetsägare ON Fastigheter.[Fastighetsägare-ID] = Fastighetsägare.[Fastighetsägare-ID]"
                        ' sqlwhere refers only to Medgivande columns, so the same clause also fits
                        ' the plain Medgivande delete query further down.
                        sql &= sqlwhere
                        sql &= " ORDER BY Fastighetsägare.[Fastighetsägare-ID], Fastigheter.Bankgiro;"

                        rs = New ADODB.Recordset
                        rs.Open(sql, DalrorioMDI.connobj, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                        If rs.EOF = False Then
                            While Not rs.EOF

                                'Skriv huvudposten
                                'Ta bort bindestreck och tillse att formatet stämmer
                                '01ååååmmddAUTOGIRO                                            kundnummer{10 siffror}
                                If objekt <> rs.Fields("Bankgiro").Value Then
                                    ' objekt starts empty, so the first row always writes a
                                    ' header; after that a new 01 header is written each time the
                                    ' Bankgiro value differs from the previous row's.
                                    objekt = rs.Fields("Bankgiro").Value
                                    bankgirono = objekt

                                    'Ta bort bindestreck
                                    If bankgirono.IndexOf("-") > -1 Then
                                        Dim d As Integer = bankgirono.Length
                                        ' Drops the first hyphen only, e.g. "123-4567" becomes
                                        ' "1234567", which the padding then turns into
                                        ' "0001234567" (10 characters).
                                        bankgirono = bankgirono.Substring(0, bankgirono.IndexOf("-")) & bankgirono.Substring(bankgirono.IndexOf("-") + 1, d - (bankgirono.IndexOf("-") + 1))
                                        If bankgirono.Length < 10 Then
                                            For n As Integer = 10 - bankgirono.Length To 1 Step -1
                                                bankgirono = "0" & bankgirono
                                            Next
                                        End If
                                    Else
                                        If bankgirono.Length < 10 Then
                                            For n As Integer = 10 - bankgirono.Length To 1 Step -1
                                                bankgirono = "0" & bankgirono
                                            Next
                                        End If
                                    End If

                                    'Skriv ut huvudposten
                                    sw.Write("01") 'Posttyp
                                    ' Today's date as yyyyMMdd, whatever the culture's short date pattern.
                                    sw.Write(Date.Now.ToString("yyyyMMdd", System.Globalization.CultureInfo.InvariantCulture)) 'Datum
                                    ' Header layout: 2 type + 8 date + 8 text + 44 spaces + 6
                                    ' customer number + 10 Bankgiro + 2 spaces = 80 characters per
                                    ' line.
                                    sw.Write("AUTOGIRO") '8 Fält
                                    sw.Write("                                            ") '44 Fält (44 tomma fält)
                                    sw.Write(kundnr) '6 tecken
                                    sw.Write(bankgirono) '10 tecken
                                    sw.WriteLine("  ") '2 tomma tecken
                                End If '01

                                '03/04
                                hg = DalrorioMDI.Database_hgcoll.GetObjektFromID(rs.Fields("Hyresgäst-ID").Value)

                                Dim betnr As String = ""
                                Dim clearing As String = ""
                                Dim konto As String = ""
                                Dim Pnr As String

                                ' The tenant ID is the payer number unless the tenant's autogiro
                                ' data holds its own betnr.
                                betnr = hg.HyresgästID

                                ' Tenants with autogiro data are written from that object; tenants
                                ' without it fall to the else branch, which only handles
                                ' cancellations and reads the Autogiro table directly.
                                If hg.autogiro IsNot Nothing Then
                                    clearing = hg.autogiro.clearingnr
                                    konto = hg.autogiro.konto
                                    Pnr = hg.Personnummer

                                    If hg.autogiro.betnr <> "" Then betnr = hg.autogiro.betnr

                                    'Ta bort ev bindestrecket som kan ha placerats av användaren
                                    If Pnr.IndexOf("-") > 0 Then Pnr = Pnr.Remove(Pnr.IndexOf("-"), 1)

                                    ' Private persons get a two-digit century prefix, from sekel
                                    ' or else "19"; companies get "00". A 10-digit number without
                                    ' its hyphen thus becomes 12 characters.
                                    If hg.Företag = 0 Then  'Är privatperson
                                        If hg.autogiro.sekel = "" Then
                                            Pnr = "19" & Pnr
                                        Else
                                            Pnr = hg.autogiro.sekel & Pnr
                                        End If
                                    Else 'Är företagstagare
                                        Pnr = "00" & Pnr
                                    End If

                                    'Se till att alla talen stämmer med formatet
                                    If betnr.Length < 16 Then
                                        For n As Integer = 16 - betnr.Length To 1 Step -1
                                            betnr = "0" & betnr
                                        Next
                                    End If

                                    If clearing.Length < 4 Then
                                        For n As Integer = 4 - clearing.Length To 1 Step -1
                                            clearing = "0" & clearing
                                        Next
                                    End If

                                    If konto.Length < 12 Then
                                        For n As Integer = 12 - konto.Length To 1 Step -1
                                            konto = "0" & konto
                                        Next
                                    End If


                                    If rs.Fields("Aktion").Value = 4 Then

                                        'Skriver postypen nyinlägg
                                        sw.Write("04") 'Posttyp
                                        ' Detail layout: 2 type + 10 Bankgiro + 16 payer + 4
                                        ' clearing + 12 account + 12 ID + 5 + 15 spaces, plus the
                                        ' 4 spaces added after the branch, gives 80 characters
                                        ' like the header.
                                        sw.Write(bankgirono) '10 siffror
                                        sw.Write(betnr) '16 siffror (hyreobjekt)
                                        sw.Write(clearing) '4 siffror
                                        sw.Write(konto) '12 siffror
                                        sw.Write(Pnr) '12 siffror
                                        sw.Write("     ") '5 tecken
                                        sw.Write("               ") '15 tomma tecken

                                        'Sätt makuleringsdatum, om posten ligger kvar av ngn anledning. (så det inte skrivs ut nya makuleringar)
                                        sql = "SELECT * FROM Autogiro WHERE [Hyresgäst-ID] = " & rs.Fields("Hyresgäst-ID").Value & ";"
                                        rs2 = New ADODB.Recordset
                                        ' Cursor type 2 and lock type 3 are adOpenDynamic and
                                        ' adLockOptimistic, the same modes the other recordsets
                                        ' use by name.
                                        rs2.Open(sql, DalrorioMDI.connobj, 2, 3)
                                        If rs2.EOF = False Then
                                            rs2.Fields("Medgivandeskickat").Value = Date.Now.ToShortDateString
                                            rs2.Fields("Makuleringskickat").Value = "____-__-__"
                                            rs2.Update()
                                        End If
                                        rs2.Close()

                                    ElseIf rs.Fields("Aktion").Value = 3 Then

                                        sw.Write("03") 'Posttyp
                                        sw.Write(bankgirono) '10 siffror
                                        sw.Write(betnr) '16 siffror (hyreobjekt)
                                        sw.Write(clearing) '4 siffror
                                        sw.Write(konto) '12 siffror
                                        sw.Write(Pnr) '12 siffror
                                        sw.Write("     ") '5 tecken
                                        sw.Write("               ") '15 tecken

                                        'Sätt makuleringsdatum
                                        sql = "SELECT * FROM Autogiro WHERE [Hyresgäst-ID] = " & rs.Fields("Hyresgäst-ID").Value & ";"
                                        rs2 = New ADODB.Recordset
                                        ' After a cancellation is written, only the cancellation
                                        ' date is stamped; the Autogiro row is kept.
                                        rs2.Open(sql, DalrorioMDI.connobj, 2, 3)
                                        If rs2.EOF = False Then
                                            rs2.Fields("Makuleringskickat").Value = Date.Now.ToShortDateString
                                            rs2.Update()
                                        End If
                                        rs2.Close()

                                    End If 'Aktioner

                                    ' Four trailing spaces close every 03/04 line; the comment on
                                    ' the next line gives the reason.
                                    sw.Write("  ")
                                    sw.WriteLine("  ") '(bankgirot blir förvirrade vid "uppenbara radbrytningar, fyller på med två slumpmässiga bokstäver)

                                Else 'Här ligger då de som saknar autogirouppgifter,
                                    'Om det är nyinlägg
                                    'Om det är makulering. kolla om denye är i tabellen, och, ta bort

                                    If rs.Fields("Aktion").Value = 3 Then

                                        ' Without an autogiro object, the account data for a
                                        ' cancellation is read from the tenant's Autogiro row. If
                                        ' no row exists, clearing keeps the empty value it was
                                        ' given at the start of this loop pass, and no record is
                                        ' written.
                                        sql = "SELECT * FROM Autogiro WHERE [Hyresgäst-ID] = " & rs.Fields("Hyresgäst-ID").Value & ";"
                                        rs2 = New ADODB.Recordset
                                        rs2.Open(sql, DalrorioMDI.connobj, 2, 3)
                                        If rs2.EOF = False Then
                                            clearing = rs2.Fields("clearing").Value
                                            konto = rs2.Fields("konto").Value
                                            Pnr = hg.Personnummer
                                            'Ta bort ev bindestrecket som kan ha placerats av användaren
                                            If Pnr.IndexOf("-") > 0 Then Pnr = Pnr.Remove(Pnr.IndexOf("-"), 1)

                                            If hg.Företag = 0 Then  'Är privatperson
                                                ' This branch has no autogiro object, so private
                                                ' persons get the "19" prefix here.
                                                If hg.autogiro Is Nothing OrElse hg.autogiro.sekel = "" Then
                                                    Pnr = "19" & Pnr
                                                Else
                                                    Pnr = hg.autogiro.sekel & Pnr
                                                End If
                                            Else 'Är företagstagare
                                                Pnr = "00" & Pnr
                                            End If

                                            betnr = rs2.Fields("betnr").Value

                                            'Se till att alla talen stämmer med formatet
                                            If betnr.Length < 16 Then
                                                For n As Integer = 16 - betnr.Length To 1 Step -1
                                                    betnr = "0" & betnr
                                                Next
                                            End If

                                            If clearing.Length < 4 Then
                                                For n As Integer = 4 - clearing.Length To 1 Step -1
                                                    clearing = "0" & clearing
                                                Next
                                            End If

                                            If konto.Length < 12 Then
                                                For n As Integer = 12 - konto.Length To 1 Step -1
                                                    konto = "0" & konto
                                                Next
                                            End If

                                        End If

                                        rs2.Close() : rs2 = Nothing

                                        ' An empty clearing number means no Autogiro row was
                                        ' found, so the 03 record and the deletion are both
                                        ' skipped.
                                        If clearing <> "" Then
                                        sw.Write("03") 'Posttyp
                                        sw.Write(bankgirono) '10 siffror
                                        sw.Write(betnr) '16 siffror (hyreobjekt)
                                        sw.Write(clearing) '4 siffror
                                        sw.Write(konto) '12 siffror
                                        sw.Write(Pnr) '12 siffror
                                        sw.Write("     ") '5 tecken
                                        sw.Write("               ") '15 tecken

                                        'Kolla om det finns något autogiro kopplat till denna hyresgäst.
                                        sql = "SELECT * FROM Autogiro WHERE [Hyresgäst-ID] = " & rs.Fields("Hyresgäst-ID").Value & ";"
                                        rs2 = New ADODB.Recordset
                                        rs2.Open(sql, DalrorioMDI.connobj, 2, 3)
                                        If rs2.EOF = False Then
                                            ' 1 is adAffectCurrent, so only the tenant's current
                                            ' Autogiro row is deleted, once its cancellation has
                                            ' been written to the file.
                                            rs2.Delete(1)
                                        End If
                                        rs2.Close() : rs2 = Nothing
                                        sw.Write("  ")
                                        sw.WriteLine("  ") '(bankgirot blir förvirrade vid "uppenbara radbrytningar, fyller på med två slumpmässiga bokstäver)
                                        End If
                                    End If
                                End If

                                rs.MoveNext()

                            End While

                            ' Reached after all rows are written; the message shows the full path
                            ' so the user can find the file to send.
                            MsgBox("Medgivandefilen är nu skapad och kan skickas till bankgirot." & nl & nl & FileNameANDPath, vbInformation, "Medgivandefil")
                        Else
                            MsgBox("Det finns inga medgivande eller makuleringar att skriva ut.", MsgBoxStyle.Exclamation, "Medgivandefil")
                        End If

                        rs.Close()
                        rs = Nothing

                        ' Deletes the same Medgivande rows that were selected, whether or not each
                        ' produced a line in the file, so they are not offered again.
                        sql = "SELECT * FROM Medgivande " & sqlwhere & ";"
                        rs2 = New ADODB.Recordset
                        rs2.Open(sql, DalrorioMDI.connobj, 2, 3)
                        While rs2.EOF = False

                            ' 1 is adAffectCurrent: each pass deletes the current row and then
                            ' moves on.
                            rs2.Delete(1)
                            rs2.MoveNext()

                        End While
                        rs2.Close()
                        rs2 = Nothing
                        sw.Close()
                    Catch ex As Exception
                        ' Any failure in the writing or deleting steps only shows the message; the
                        ' recount below still runs.
                        MsgBox(ex.Message, vbCritical, "Ett fel uppstod")
                    End Try

                    Dim numb As Integer = 0
                    Dim numb2 As Integer = 0
                    ' The recount covers every owner, not only the selected one, since Label8 and
                    ' Button5 describe the whole queue.
                    sql = "SELECT * FROM Medgivande WHERE (Aktion = 3 OR Aktion = 4);"
                    rs = New ADODB.Recordset
                    rs.Open(sql, DalrorioMDI.connobj, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)

                    If rs.EOF = False Then
                        numb = 0 : numb2 = 0
                        While Not rs.EOF
                            If rs.Fields("Aktion").Value = 3 Then
                                numb += 1
                            ElseIf rs.Fields("Aktion").Value = 4 Then
                                numb2 += 1
                            End If
                            rs.MoveNext()
                        End While

                        rs.Close()

                        'Visa antalet makuleringar
                        Button5.Enabled = True
                        ' Both counts give the combined sentence, otherwise only the non-zero kind
                        ' is named; the query returns only codes 3 and 4, so one count is always
                        ' above zero here.
                        If numb > 0 And numb2 > 0 Then
                            Label8.Text = "Det finns " & numb2 & " nyinlägg och " & numb & " makuleringar av medgivande."
                        ElseIf numb > 0 Then
                            Label8.Text = "Det finns " & numb & " makuleringar av medgivande."
                        ElseIf numb2 > 0 Then
                            Label8.Text = "Det finns " & numb2 & " nyinlägg av medgivande."
                        End If
                    Else
                        ' With nothing left in the queue the button is disabled until new
                        ' Medgivande rows appear.
                        Button5.Enabled = False
                        Label8.Text = "Det finns inga nyinlägg eller makuleringar."
                        rs.Close()
                    End If

                End If
                ' Also reached when the user answered No; closing a StreamWriter that is already
                ' closed has no effect.
                sw.Close()

            End If
            ' The dialog form is released whatever the user chose in it.
            frmanm = Nothing

        End If

    End Sub

End Class
