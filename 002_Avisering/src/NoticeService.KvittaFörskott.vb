' Handles three dialogs for notices and advance payments: offsetting an overpaid notice's surplus
' against another notice, showing an advance payment with the notices that drew on it, and paying
' in an advance. Each method fills a Windows Forms dialog from the shared DbConnection and
' progsetting and shows it modally. It writes to the Avirader, Avier or Förskott tables through
' ADODB recordsets only when the dialog returns the expected result. An offset writes a mirrored
' pair of payment rows and updates both notices' Rest balances. These writes run in one connection
' transaction when progsetting.SQL is False.
Option Strict Off
Option Explicit On
Imports System.Math
Imports cl_skapa
Imports cl_skapa.LoggaClass

Partial Public Class NoticeService


    ''' <summary>
    ''' Offsets the surplus of an overpaid notice against a notice chosen in frmKvitta. Returns True
    ''' only when one offset is written and committed. It returns False on cancel or error, and
    ''' also, through the Boolean default, when no payment row exists or every listed amount is "0
    ''' kr".
    ''' </summary>
    Function KvittaAviEfterbetalning(ByRef avin As Notice, bokf As BokfKto) As Boolean
        Dim strSQL As String = ""
        Dim rs As ADODB.Recordset
        Dim strDateTime As String = vbCr & vbLf
        Dim frm As New frmKvitta
        Dim rsinsert As ADODB.Recordset
        ' Defaults to today and is replaced by the latest payment date when one exists; the new
        ' rows are dated with this value, not with the picker.
        Dim datum1 As String = Now.ToShortDateString

        Dim cn As ADODB.Connection
        cn = Me.DbConnection

        ' Because of ORDER BY Datum DESC, the first row read is the most recent payment (Betalning
        ' = 1) on this notice.
        strSQL = "SELECT * FROM Avirader WHERE [Avi-ID] = " & avin.id & " AND Betalning = 1 ORDER BY Datum DESC;"
        rs = New ADODB.Recordset
        rs.Open(strSQL, cn, 2, 3)

        If Not rs.EOF Then
            datum1 = rs("Datum").Value
        End If

        rs.Close()
        rs = Nothing

        frm.Text = "Kvitta avi " & avin.nr
        Try
            ' A date string that CDate cannot parse is ignored, and the picker keeps its default
            ' value.
            frm.DateTimePicker1.Value = CDate(datum1)
        Catch
        End Try
        frm.Label9.Text = "Ursprunglig betalning skedde: " & datum1

        frm.BackColor = Me.progsetting.col1
        frm.Button1.BackColor = Me.progsetting.col2
        frm.Button2.BackColor = Me.progsetting.col2

        frm.DbConnection = Me.DbConnection
        frm.Label2.Text = avin.nr
        frm.Label3.Text = avin.period

        ' An overpaid notice has a negative Rest, so it is negated for display. For example, a
        ' Rest of -750 shows "750 kr", and the Tag holds 750.
        frm.Label5.Text = Format((avin.rest * -1), "##,##0") & " kr"
        frm.Label5.Tag = avin.rest * -1

        frm.VisaAvier(avin.avtal)
        If frm.ShowDialog = Windows.Forms.DialogResult.OK Then

            Dim RA As String = ""
            Dim kstnr As String = ""

            RA = avin.Betsätt

            ' The payment row is read again because the first recordset was closed. Its account,
            ' cost-centre and Kostb fields are copied into both new rows.
            strSQL = "SELECT * FROM Avirader WHERE [Avi-ID] = " & avin.id & " AND Betalning = 1 ORDER BY Datum DESC;"
            rs = New ADODB.Recordset
            rs.Open(strSQL, cn, 2, 3)

            If Not rs.EOF Then
                Dim itm As ListViewItem
                For Each itm In frm.ListView1.Items
                    ' Only the first item with an amount other than "0 kr" is offset, because the
                    ' function exits after handling it.
                    If itm.SubItems(2).Text <> "0 kr" Then
                        Dim avinr As Long = CLng(itm.Tag)
                        ' Drops the trailing " kr" (three characters), so "300 kr" parses as 300.
                        Dim belopp As Double = CDbl(itm.SubItems(2).Text.Substring(0, itm.SubItems(2).Text.Length - 3))

                        ' An explicit transaction is opened only when progsetting.SQL is False;
                        ' otherwise each Update below stands on its own.
                        If Me.progsetting.SQL = False Then cn.BeginTrans()

                        Try
                            strSQL = "SELECT * FROM Avirader;"
                            rsinsert = New ADODB.Recordset
                            rsinsert.Open(strSQL, cn, 2, 3)
                            ' The first row goes on the receiving notice. It books the amount from
                            ' the original payment's Konto1 side against bokf.HF and is marked as
                            ' a payment.
                            rsinsert.AddNew()
                            rsinsert("Avi-ID").Value = avinr
                            rsinsert("Datum").Value = datum1
                            rsinsert("Belopp1").Value = belopp
                            rsinsert("Konto1").Value = rs("Konto1").Value
                            rsinsert("Kst1").Value = rs("Kst1").Value
                            rsinsert("Kostb1").Value = rs("Kostb1").Value
                            rsinsert("Belopp2").Value = belopp
                            rsinsert("Konto2").Value = bokf.HF
                            rsinsert("Kst2").Value = rs("Kst2").Value
                            rsinsert("Kostb2").Value = rs("Kostb2").Value
                            rsinsert("Skapad").Value = Now.ToShortDateString & " " & Now.ToShortTimeString
                            rsinsert("Notering").Value = "Kvittad från avi " & avin.nr
                            rsinsert("betalning").Value = 1
                            rsinsert("sapåverkan").Value = belopp
                            rsinsert("Journal").Value = -1
                            rsinsert.Update()

                            ' The mirror row goes on the overpaid notice, with accounts and cost
                            ' fields swapped, a negative sapåverkan and ångrad set to 1, so the
                            ' two rows balance.
                            rsinsert.AddNew()
                            rsinsert("Avi-ID").Value = avin.id
                            rsinsert("Datum").Value = datum1
                            rsinsert("Belopp1").Value = belopp
                            rsinsert("Konto1").Value = bokf.HF
                            rsinsert("Kst1").Value = rs("Kst2").Value
                            rsinsert("Kostb1").Value = rs("Kostb2").Value
                            rsinsert("Belopp2").Value = belopp
                            rsinsert("Konto2").Value = rs("Konto1").Value
                            rsinsert("Kst2").Value = rs("Kst1").Value
                            rsinsert("Kostb2").Value = rs("Kostb1").Value
                            rsinsert("Skapad").Value = Now.ToShortDateString & " " & Now.ToShortTimeString
                            rsinsert("SkapadAv").Value = 0
                            If progsetting.CurrentUser IsNot Nothing Then rsinsert("SkapadAv").Value = progsetting.CurrentUser.ID
                            rsinsert("Notering").Value = "Kvittning"
                            rsinsert("sapåverkan").Value = -1.0# * belopp
                            rsinsert("ångrad").Value = 1
                            rsinsert.Update()
                            rsinsert.Close()


                            strSQL = "SELECT * FROM Avier WHERE [Avi-ID] = " & avinr & ";"
                            rsinsert = New ADODB.Recordset
                            rsinsert.Open(strSQL, cn, 2, 3)
                            ' Lowers the receiving notice's balance. For example, Rest 300 with
                            ' 300 offset becomes 0 and gets Fullbetald = datum1, while Rest 500
                            ' becomes 200 and gets the "____-__-__" placeholder.
                            rsinsert("Rest").Value = rsinsert("Rest").Value - belopp
                            If rsinsert("Rest").Value <= 0 Then
                                rsinsert("Fullbetald").Value = datum1
                            Else
                                rsinsert("Fullbetald").Value = "____-__-__"
                            End If
                            rsinsert.Update()
                            rsinsert.Close()


                            strSQL = "SELECT * FROM Avier WHERE [Avi-ID] = " & avin.id & ";"
                            rsinsert = New ADODB.Recordset
                            rsinsert.Open(strSQL, cn, 2, 3)
                            ' Moves the overpaid notice's negative Rest toward zero. For example,
                            ' -750 + 300 = -450.
                            rsinsert("Rest").Value = rsinsert("Rest").Value + belopp
                            rsinsert.Update()
                            rsinsert.Close()

                        Catch ex As Exception
                            ' Any pending AddNew or edit is cancelled before closing, so nothing
                            ' half-written stays on the recordset before the rollback.
                            If rsinsert IsNot Nothing AndAlso rsinsert.State = ADODB.ObjectStateEnum.adStateOpen Then
                                If rsinsert.EditMode <> ADODB.EditModeEnum.adEditNone Then rsinsert.CancelUpdate()
                                rsinsert.Close()
                            End If
                            If Me.progsetting.SQL = False Then cn.RollbackTrans()
                            rs.Close()
                            KvittaAviEfterbetalning = False
                            Exit Function
                        End Try
                        ' Commit happens only after all four writes succeed. The payment recordset
                        ' is closed on both the success and the failure paths.
                        If Me.progsetting.SQL = False Then cn.CommitTrans()
                        rs.Close()
                        KvittaAviEfterbetalning = True
                        Exit Function
                    End If
                Next
            End If

            rs.Close()

        Else
            ' The dialog was cancelled, so nothing is written.
            KvittaAviEfterbetalning = False
        End If
    End Function

    ''' <summary>
    ''' Shows the contract's advance payment with its date, account, original and remaining amounts,
    ''' its creator and the notices paid from it. When the dialog returns Abort, it removes the
    ''' advance or zeroes it out.
    ''' </summary>
    Sub Visaförskott(avt As avtal, bokf As BokfKto)
        Dim frm As New frmförskott
        Dim strSQL As String = ""
        Dim rs As ADODB.Recordset = Nothing
        Dim cn As ADODB.Connection
        Dim itm As ListViewItem
        cn = Me.DbConnection

        frm.Label5.Text = avt.forskott.datum
        frm.Label7.Text = avt.forskott.konto
        frm.Label4.Text = avt.forskott.ursprungsbelopp
        frm.Label3.Text = avt.forskott.belopp

        frm.BackColor = progsetting.col1
        frm.Panel1.BackColor = progsetting.col1
        frm.Panel2.BackColor = progsetting.col1
        frm.Button1.BackColor = progsetting.col2
        frm.Button2.BackColor = progsetting.col2
        frm.Button3.BackColor = progsetting.col2
        frm.forsk = avt.forskott
        frm.conn = Me.DbConnection
        frm.progsetting = Me.progsetting
        frm.bokf = bokf

        ' The creator's name is looked up only for a positive user ID. Both labels stay hidden
        ' when the ID is 0 or no user row matches.
        If avt.forskott.skapadav > 0 Then
            frm.Label10.Visible = True
            frm.Label9.Visible = True
            strSQL = "SELECT Namn FROM Användare WHERE [Användar-ID]=" & avt.forskott.skapadav & ";"
            rs = New ADODB.Recordset
            rs.Open(strSQL, cn, 2, 3)
            If rs.EOF = False Then
                frm.Label9.Text = rs("Namn").Value
            Else
                frm.Label10.Visible = False
                frm.Label9.Visible = False
            End If
            rs.Close()
            rs = Nothing
        Else
            frm.Label10.Visible = False
            frm.Label9.Visible = False
        End If

        ' Lists notices whose payment rows have Inbfrånförskott pointing at this advance's ID,
        ' newest FFDatum first, with the amount each row took (Belopp2).
        strSQL = "SELECT Avirader.Inbfrånförskott, Avirader.Belopp2, Avier.Avinummer, Avier.Belopp, Avier.Rest"
        strSQL = strSQL & " FROM Avirader INNER JOIN Avier ON Avirader.[Avi-ID] = Avier.[Avi-ID]"
        strSQL = strSQL & " WHERE (((Avirader.Inbfrånförskott)=" & avt.forskott.ID & ")) ORDER BY Avier.FFDatum DESC;"
        rs = New ADODB.Recordset
        rs.Open(strSQL, cn, 2, 3)

        Do While rs.EOF = False
            itm = frm.ListView1.Items.Add(rs("Avinummer").Value)
            itm.SubItems.Add(rs("Belopp").Value)
            itm.SubItems.Add(rs("Rest").Value)
            itm.SubItems.Add(rs("Belopp2").Value)
            rs.MoveNext()
        Loop
        rs.Close()

        ' Abort is the dialog's signal to remove the advance; any other result changes nothing
        ' here.
        Dim resultat As DialogResult = frm.ShowDialog
        If resultat = Windows.Forms.DialogResult.Abort Then
            strSQL = "SELECT * FROM Förskott WHERE [Avtals-ID]=" & avt.ID & ";"
            rs = New ADODB.Recordset
            rs.Open(strSQL, cn, 2, 3)
            If rs.EOF = False Then
                ' A partly used advance keeps its row with Belopp set to 0, written both through
                ' the recordset and through forskott.Save. An untouched one is deleted and cleared
                ' from the contract. For example, an original of 2000 with Belopp 1200 is zeroed,
                ' while Belopp 2000 is deleted.
                If rs("Belopp").Value <> rs("Ursprungsbelopp").Value Then
                    rs("Belopp").Value = 0
                    rs.Update()
                    avt.forskott.belopp = 0
                    avt.forskott.Save(cn)
                ElseIf rs("Belopp").Value = rs("Ursprungsbelopp").Value Then
                    rs.Delete()
                    avt.forskott = Nothing
                End If
            End If
            rs.Close()
            rs = Nothing
        End If
        frm.Dispose()
        frm = Nothing
    End Sub


    ''' <summary>
    ''' Lets the user pay in an advance for the contract and returns the resulting forskott. On
    ''' cancel it returns the contract's existing advance unchanged, which may be Nothing.
    ''' </summary>
    Function Betalaförskott(ByRef avt As avtal, bokf As BokfKto) As forskott
        Dim strSQL As String = ""
        Dim rs As ADODB.Recordset = Nothing
        Dim strCrLf As String = vbCr & vbLf
        Dim frm As New frmBetalaavi
        Dim el As betalningssätt
        Dim bg As String = ""
        bg = ""
        If avt.Hyresobjekt.Fastighet.Ägare.Bankgiro <> "" Then
            bg = avt.Hyresobjekt.Fastighet.Ägare.Bankgiro
        End If
        Dim pg As String = ""
        If avt.Hyresobjekt.Fastighet.Ägare.Plusgiro <> "" Then
            pg = avt.Hyresobjekt.Fastighet.Ägare.Plusgiro
        End If

        ' With a higher stegversion or OCR support, each giro the owner has is offered both plain
        ' and with OCR. Otherwise only plain Plusgiro and Bankgiro are offered, in that order.
        ' Each option carries its bookkeeping account.
        If progsetting.stegversion > 1 Or progsetting.harocr Then
            If bg <> "" Then
                el = New betalningssätt
                el.namn = "Bankgiro"
                el.konto = bokf.BG
                frm.ComboBox1.Items.Add(el)

                el = New betalningssätt
                el.namn = "Bankgiro OCR"
                el.konto = bokf.BG
                frm.ComboBox1.Items.Add(el)
            End If
            If pg <> "" Then
                el = New betalningssätt
                el.namn = "Plusgiro"
                el.konto = bokf.PG
                frm.ComboBox1.Items.Add(el)
                el = New betalningssätt
                el.namn = "Plusgiro OCR"
                el.konto = bokf.PG
                frm.ComboBox1.Items.Add(el)
            End If
        Else
            If pg <> "" Then
                el = New betalningssätt
                el.namn = "Plusgiro"
                el.konto = bokf.PG
                frm.ComboBox1.Items.Add(el)
            End If
            If bg <> "" Then
                el = New betalningssätt
                el.namn = "Bankgiro"
                el.konto = bokf.BG
                frm.ComboBox1.Items.Add(el)
            End If
        End If
        ' Cash is offered only when a cash account is configured; if no giro and no cash account
        ' exist, the combo box is empty.
        If bokf.KA <> "" Then
            'kassa
            el = New betalningssätt
            el.namn = "Kassa"
            el.konto = bokf.KA
            frm.ComboBox1.Items.Add(el)
        End If

        frm.Text = "Betala in förskott"
        frm.Button1.Text = "Betala"
        If frm.ShowDialog = Windows.Forms.DialogResult.OK Then
            Dim fsk As forskott
            ' Topping up an existing advance adds the entered amount to both belopp and
            ' ursprungsbelopp, so the used part stays the same. For example, 1000 of 1500 plus 500
            ' gives 1500 of 2000. Date, account and creator are overwritten, but Skapadnär is
            ' kept.
            If avt.forskott IsNot Nothing Then
                fsk = avt.forskott
                fsk.avt = avt
                ' The text box content is converted implicitly under Option Strict Off, so
                ' non-numeric text fails here at run time.
                fsk.belopp = fsk.belopp + CType(frm.MaxBox2, TextBox).Text
                fsk.datum = frm.Betaldatum.Value.ToShortDateString
                fsk.konto = CType(frm.ComboBox1.SelectedItem, betalningssätt).konto
                fsk.skapadav = 0
                If progsetting.CurrentUser IsNot Nothing Then
                    fsk.skapadav = progsetting.CurrentUser.ID
                End If
                fsk.ursprungsbelopp = fsk.ursprungsbelopp + CType(frm.MaxBox2, TextBox).Text
                fsk.Save(DbConnection)
            Else
                ' A new advance starts with ID 0 and with equal belopp and ursprungsbelopp, which
                ' Visaförskott reads as untouched.
                fsk = New forskott
                fsk.avt = avt
                fsk.belopp = CType(frm.MaxBox2, TextBox).Text
                fsk.datum = frm.Betaldatum.Value.ToShortDateString
                fsk.ID = 0
                fsk.konto = CType(frm.ComboBox1.SelectedItem, betalningssätt).konto
                fsk.skapadav = 0
                If progsetting.CurrentUser IsNot Nothing Then
                    fsk.skapadav = progsetting.CurrentUser.ID
                End If
                fsk.Skapadnär = Now.ToString
                fsk.ursprungsbelopp = CType(frm.MaxBox2, TextBox).Text
                fsk.Save(DbConnection)
            End If

            Return fsk
        Else
            Return avt.forskott
        End If


    End Function

End Class
