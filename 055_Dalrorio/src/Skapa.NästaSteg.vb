' Runs the Skapa form's wizard. One Next-button handler looks at CurrentPanel, does that step's
' work (saving settings, importing fault reports, creating letters or e-mails, building and saving
' a contract) and usually moves CurrentPanel to the next panel. The contract path fills
' AktivtAvtal across Panel_Avt to Panel_Avt5. It can detour through Panel_Avi2 for months that are
' not billed, and through Panel_upplåtelse after saving. Steps share form state such as loho,
' lohg, avt_ho, avt_hg, AktivtAvtal and progsetting, and use the ADODB connection connobj. A step
' that fails its checks exits without changing CurrentPanel, so the user stays on the same panel.
Imports Dalrorio.DalrorioMDI
Imports cl_export.Exporter
Imports cl_Help.cl_RTF
Imports cl_skapa.Felanmälningar
Imports Rapporter
Imports kontrakt
Imports cl_skapa
Imports Avisering
Imports ADODB
Imports GrapeCity.ActiveReports
Imports GrapeCity.ActiveReports.Document
Imports GrapeCity.ActiveReports.Export.Word
Imports cl_teknik
Imports System.IO
Imports cl_skapa.Betalningskategorier
Imports cl_skapa.Skapa_Control
Imports DevComponents.DotNetBar.Controls
Imports DevComponents.DotNetBar
Imports cl_mail
Imports System.IO.Compression
Imports DevComponents.Editors
Imports cl_webintresse.Webintresse
Imports cl_webfel.Class1
Imports Microsoft.Win32
Imports FN2
Imports cl_coll.CollectionClass
Imports scb35b.Class1
Imports cl_brf
Imports cl_brf.Kategori
Imports GrapeCity.Framework.Communications.Utilities


Partial Public Class Skapa
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Exactly one branch runs per click, chosen by the panel on screen. A panel not listed here
    ''' makes the click do nothing.
    ''' </summary>
    Private Sub Button_Nästa_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_Nästa.Click
        If CurrentPanel Is Panel_Exp0 Then
            VisaObjektträd()
            CurrentPanel = Panel_Exp1
        ElseIf CurrentPanel Is Panel_Exp1 Then
            VisaExpfil()
            CurrentPanel = Panel_Exp2
        ElseIf CurrentPanel Is Panel_Exp2 Then
            ' The web database name is kept in progsetting and written to Settings. The UPDATE has
            ' no WHERE clause, so it sets the column in every Settings row.
            progsetting.webbdatabas = TextBox9.Text.Trim
            Dim cmd As New ADODB.Command
            cmd.ActiveConnection = connobj
            cmd.CommandText = "UPDATE Settings SET webbdatabasnamn = ?"
            ' The parameter size is at least 1, so an empty name still gives a parameter of
            ' positive size.
            cmd.Parameters.Append(cmd.CreateParameter("webbdatabasnamn", DataTypeEnum.adVarWChar, ParameterDirectionEnum.adParamInput, Math.Max(1, progsetting.webbdatabas.Length), progsetting.webbdatabas))
            cmd.Execute()

            Dim cle As New cl_skapa.Class1
            cle.progsetting = progsetting
            Dim res As String
            ' The file is written from the trimmed database name and the TextBox8 text. This step
            ' does not change the panel, whatever string comes back.
            res = cle.Skrivwebbfelanmälanfil(TextBox9.Text.Trim, TextBox8.Text.Trim)
            If res = "" Then
            Else
            End If
        ElseIf CurrentPanel Is Panel_VismaAdm Then
            CurrentPanel = Panel_Vismaadm1
        ElseIf CurrentPanel Is Panel_Brev Then
            ' Each checked template is applied to each tenant. For example, 3 tenants and 2
            ' templates make 6 Skapabrev calls, and every call adds to either ok or fel.
            If ListView18.CheckedItems.Count > 0 Then
                ' Opened from the register menu no applicant is chosen: the letters go to the tenants picked here.
                If lohg Is Nothing Then lohg = Klass().HämtaHyresgäst(Database_hgcoll, True)
                ' If no tenants come back, the step ends without creating letters or showing a
                ' message.
                If lohg Is Nothing Then Exit Sub
                Dim fel As Integer = 0
                Dim ok As Integer = 0
                For Each h As cl_skapa.hyresgäst In lohg
                    For Each i As ListViewItem In ListView18.CheckedItems
                        ' Each template item's Tag must hold a FileInfo for the template file.
                        Dim fi As FileInfo = i.Tag
                        If Skapabrev(fi, h, loho) = False Then
                            fel = fel + 1
                            MsgBox("Ett fel uppstod när brevet till " & h.Namn & " skulle skapas. Felet uppstod i mallen " & fi.Name & ".", MsgBoxStyle.Critical, "Fel")
                        Else
                            ok = ok + 1
                        End If
                    Next
                Next
                ' result starts as No. When no letter was created, the open-and-print prompt is
                ' never shown and nothing is opened.
                Dim result As DialogResult = Windows.Forms.DialogResult.No
                If ok > 0 And fel > 0 Then
                    result = MsgBox(CStr(ok) & " brev skapades. " & CStr(fel) & " gick inte skapa." & NL & NL & "Vill Ni öppna och skriva ut breven?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Skapa brev")
                ElseIf ok > 0 Then
                    result = MsgBox(CStr(ok) & " brev skapades." & NL & NL & "Vill Ni öppna och skriva ut breven?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Skapa brev")
                ElseIf fel > 0 Then
                    MsgBox(CStr(fel) & " brev kunde inte skapas.", MsgBoxStyle.Critical, "Skapa brev")
                End If
                If result = Windows.Forms.DialogResult.Yes Then
                    Dim regWord As RegistryKey
                    ' Word counts as installed when the word.application key exists under
                    ' HKEY_CLASSES_ROOT.
                    regWord = Registry.ClassesRoot.OpenSubKey("word.application")
                    If regWord Is Nothing Then
                        If MsgBox("Microsoft Word verkar inte vara installerad på denna dator." & NL & "Breven går därför inte öppna." & NL & NL & "Skall programmet försök öppna breven med med annat program som är associerat med .doc filer?", MsgBoxStyle.Question + MsgBoxStyle.OkCancel + MsgBoxStyle.AbortRetryIgnore, "Fel") = MsgBoxResult.Yes Then
                            For Each br As String In brevcoll
                                Try
                                    ' Each path in brevcoll is started with its associated
                                    ' program. The first failure shows one message and stops the
                                    ' loop, so the remaining letters are not tried.
                                    Process.Start(br)
                                Catch ex As Exception
                                    MsgBox("Det fanns inget program associerat med .doc filer.", MsgBoxStyle.Exclamation, "Fel")
                                    Exit For
                                End Try
                            Next
                        End If
                    Else
                        Dim msword As Object
                        ' Late-bound COM automation: every path in brevcoll opens as a document in
                        ' one Word instance, which is made visible only after all are opened.
                        msword = CreateObject("Word.Application")
                        For Each o As String In brevcoll
                            msword.Documents.open(o)
                        Next
                        msword.visible = True
                        regWord.Close()
                    End If
                End If
            Else
                MsgBox("Ni måste kryssa för minst en brevmall att skriva ut.", MsgBoxStyle.Information, "Fel")
            End If
        ElseIf CurrentPanel Is Panel_Brev1 Then
            ' Offer e-mails: the text in RichTextBox1 is merged separately for each tenant in
            ' lohg, together with loho, its property and the property's owner. It is then sent
            ' with the owner's name and address as sender.
            Dim okmail As Integer = 0
            Dim felmail As Integer = 0
            Dim kontrakt As New kontrakt.ContractDocumentFiller
            Dim txt As String = RichTextBox1.Text
            kontrakt.progsetting = progsetting
            kontrakt.Conn = connobj

            Dim cle As New cl_skapa.Class1
            cle.progsetting = progsetting
            cle.Conn = connobj
            Dim res As String = ""
            For Each h As cl_skapa.hyresgäst In lohg
                Dim hgtxt As String = kontrakt.ReplaceTextStycke(txt, Nothing, h, loho, loho.Fastighet, loho.Fastighet.Ägare)

                ' A tenant counts as a failure when it has no address or the merged text is empty.
                ' The missing-address message appears only in the first case.
                If h.epost <> "" And hgtxt <> "" Then
                    res = cle.SendEmailDirect("", "Erbjudande om ledigt objekt", h.epost, loho.Fastighet.Ägare.Namn, loho.Fastighet.Ägare.Epost, hgtxt, False, -1)
                    ' SendEmailDirect reports failure through a returned string that contains
                    ' "FEL!", not through an exception. Each failure shows its own message.
                    If res.IndexOf("FEL!") > -1 Then
                        MsgBox("E-post meddelanden gick inte att skicka." & NL & res, MsgBoxStyle.Exclamation, "Skicka e-post")
                        felmail = felmail + 1
                    Else
                        okmail = okmail + 1
                    End If
                Else
                    If h.epost = "" Then
                        MsgBox(h.Namn & " saknar e-postadress.", MsgBoxStyle.Critical, "Fel")
                    End If
                    felmail = felmail + 1
                End If
            Next
            If okmail > 0 And felmail > 0 Then
                MsgBox(CStr(okmail) & " e-post meddelanden skickades. " & CStr(felmail) & " gick inte att skicka.", MsgBoxStyle.Exclamation, "Skicka e-post")
            ElseIf okmail > 0 Then
                MsgBox(CStr(okmail) & " e-post meddelanden skickades.", MsgBoxStyle.Exclamation, "Skicka e-post")
            ElseIf felmail > 0 Then
                MsgBox(CStr(felmail) & " e-post meddelanden gick inte att skicka.", MsgBoxStyle.Critical, "Skicka e-post")
            End If

            ' The text is compared with the owner's stored offer message, after sending. A changed
            ' text is saved on the owner only if the user agrees.
            If RichTextBox1.Text <> loho.Fastighet.Ägare.eposterbjudande Then
                If MsgBox("Ni har ändrat meddelandet, skall det nya meddelandet sparas?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Spara meddelande") = MsgBoxResult.Yes Then
                    loho.Fastighet.Ägare.eposterbjudande = RichTextBox1.Text
                    loho.Fastighet.Ägare.Save(connobj, False, Nothing)
                End If
            End If

        ElseIf CurrentPanel Is Panel_tf Then
            CurrentPanel = Panel_tf1
        ElseIf CurrentPanel Is Panel_tf1 Then
            Exit Sub
        ElseIf CurrentPanel Is Panel_mob2 Then
            ' The tree has three levels, and only third-level nodes are read, each holding a
            ' hyresobjekt. CInt(True) is -1 in VB, so a checked node stores -1 and an unchecked
            ' one stores 0.
            Dim ho As hyresobjekt
            Dim strSQL As String = ""
            Dim rs As Recordset = Nothing
            Dim felho As Integer = 0
            For Each n As TreeNode In TreeView3.Nodes
                For Each fn As TreeNode In n.Nodes
                    For Each hn As TreeNode In fn.Nodes
                        ho = hn.Tag
                        Try
                            connobj.Execute("UPDATE Hyresobjekt SET exporteratillmobilinfo = " & CInt(hn.Checked) & " WHERE ([Hyresobjekt-ID] = " & ho.HyresobjektID & ")")
                            ' The in-memory object is updated only after its row was updated. A
                            ' failing row is counted and the loop goes on with the next node.
                            ho.exporteratillmobilinfo = hn.Checked
                        Catch ex As Exception
                            felho = felho + 1
                            Continue For
                        End Try
                    Next
                Next
            Next
            If felho > 0 Then
                MsgBox(CStr(felho) & " objekt kunde inte sparas.", MsgBoxStyle.Critical, "Fel")
            Else
                MsgBox("De objekt som skall exporteras är sparade." & NL & "Tidpunkt för exporten kommer ske enligt de inställningar Ni gjort i Er Exportagent.", MsgBoxStyle.Information, "Klart")
            End If
        ElseIf CurrentPanel Is Panel_mob3 Then
            Sparamobilåtgärder()
        ElseIf CurrentPanel Is Panel_mob4 Then
            ' The setting is assigned to progsetting before the customer ID is checked. It is
            ' stored only by the Save call below, which a bad ID skips.
            progsetting.publiceraalltid = CheckBox43.Checked
            ' Non-numeric text stops here with a message, and then none of these settings are saved.
            Try
                progsetting.mobilinfo_kundid = CLng(TextBox18.Text.Trim)
            Catch ex As Exception
                MsgBox("Kund-ID måste vara ett giltigt nummer.", MsgBoxStyle.Exclamation, "Fel")
                Exit Sub
            End Try
            progsetting.mobilinfo_användarnamn = TextBox20.Text.Trim
            progsetting.mobilinfo_lösenord = TextBox19.Text.Trim
            progsetting.Save(connobj)
            CurrentPanel = Panel_mob
        ElseIf CurrentPanel Is Panel_upplåtelse Then
            Dim t14 As Double = 0.0
            Try
                ' Text that does not convert to a number gives 0.
                t14 = CDbl(TextBox14.Text) 'detta är andel av ekonomisk förening
            Catch ex As Exception
                t14 = 0.0
            End Try
            If t14 <= 0 Then 'brf med ek. förening.
            End If
            ' The form closes only when Sparaupplåtelse returns True. Otherwise the user stays on
            ' this panel with UpplåtelseSparad still False.
            If Sparaupplåtelse() = True Then
                UpplåtelseSparad = True
                Me.Close()
            End If
        ElseIf CurrentPanel Is Panel_LO Then
            ' Applicants are listed only when an object is set, but the panel advances either way.
            If loho IsNot Nothing Then
                VisaLOsökande()
            End If
            CurrentPanel = Panel_LO1
        ElseIf CurrentPanel Is Panel_LO1 Then
            ' lohg is rebuilt from the checked applicants, replacing any earlier selection. With
            ' none checked, the step stays on Panel_LO1.
            lohg = New HGCollection
            For Each l As ListViewItem In ListView9.CheckedItems
                lohg.Add(l.Tag)
            Next
            If lohg.Count = 0 Then
                MsgBox("Ni måste välja minst en sökande för att gå vidare.", MsgBoxStyle.Exclamation, "Fel")
                Exit Sub
            End If
            CurrentPanel = Panel_LO2
        ElseIf CurrentPanel Is Panel_KÖ Then
            Dim sh As cl_skapa.sökande = Nothing
            Dim önskemålhgstemp As Collection = New Collection
            Try
                ' Only the first selected applicant is taken. With nothing selected, sh stays
                ' Nothing and the message below is shown.
                For Each i As ListViewItem In sökande.SelectedItems
                    sh = i.Tag
                    Exit For
                Next
                If sökande.SelectedItems.Count > 1 Then
                    ' With several selected, the message names the first one, which is the one
                    ' used.
                    MsgBox("För att visa passande objekt, så kan Ni bara selektera en sökande i taget." & NL & "Vald sökande blir den överst valda. " & sh.hyresgäst.Namn, MsgBoxStyle.Exclamation, "Visa passande objekt")
                End If
            Catch ex As Exception
                MsgBox("Ni måste välja för vilken/vilka sökande Ni vill gå vidare med.", MsgBoxStyle.Exclamation, "Fel")
                Exit Sub
            End Try
            If sh IsNot Nothing Then
                sökho = sh
                önskemålhgster = önskemålhgstemp
                CurrentPanel = Panel_KÖ2
            Else
                MsgBox("Ingen sökande vald.", MsgBoxStyle.Critical, "Fel")
            End If


        ElseIf CurrentPanel Is Panel_KÖ1 Then

            CurrentPanel = Panel_KÖ2
        ElseIf CurrentPanel Is Panel_KÖ2 Then
            ' The chosen applicant önskemålhg becomes the only entry in lohg, and the first
            ' selected object's Tag becomes loho.
            If ListView7.SelectedItems IsNot Nothing Then
                If ListView7.SelectedItems.Count > 0 Then
                    lohg = New HGCollection
                    lohg.Add(önskemålhg)
                    loho = ListView7.SelectedItems.Item(0).Tag
                    CurrentPanel = Panel_KÖ3
                Else
                    MsgBox("Ni måste markera ett hyresobjekt.", MsgBoxStyle.Exclamation, "Fel")
                    Exit Sub
                End If
            Else
                MsgBox("Ni måste markera ett hyresobjekt.", MsgBoxStyle.Exclamation, "Fel")
                Exit Sub
            End If

        ElseIf CurrentPanel Is Panel_Imp1 Then
            ' Each checked item's Tag is a cl_teknik.fel. Each one becomes a new Felanmälningar
            ' row, with property and object IDs filled only when set, and Låstav set to 0.
            Dim fc As cl_teknik.FelCollection = New cl_teknik.FelCollection()
            Dim strSQL As String = ""
            For Each i As ListViewItem In ListView5.CheckedItems
                fc.Add(i.Tag)
            Next
            If fc.Count > 0 Then
                strSQL = "SELECT * From Felanmälningar;"
                Dim rs As Recordset = New Recordset()
                rs.Open(strSQL, connobj, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                For Each f As cl_teknik.fel In fc
                    rs.AddNew()
                    If f.fast IsNot Nothing Then rs.Fields("Fastighets-ID").Value = f.fast.ID
                    If f.hyresobjekt IsNot Nothing Then rs.Fields("Hyresobjekt-ID").Value = f.hyresobjekt.HyresobjektID
                    rs.Fields("Användnyckel").Value = f.användnyckel
                    rs.Fields("Beskrivning").Value = f.beskrivning
                    rs.Fields("Skapad").Value = f.skapad
                    rs.Fields("Namn").Value = f.namn
                    rs.Fields("Telefon").Value = f.telefon
                    rs.Fields("Mobil").Value = f.mobil
                    rs.Fields("epost").Value = f.epost
                    rs.Fields("utförd").Value = f.utförd
                    rs.Fields("Låstav").Value = 0
                    rs.Update()
                    ' The new row's Löpnr is copied from its generated Fel-ID, so the row is saved
                    ' once to get the ID, read as the connection's last identity, and saved a
                    ' second time while it stays current.
                    rs.Fields("Löpnr").Value = connobj.Execute("SELECT @@IDENTITY").Fields(0).Value
                    rs.Update()
                Next
                ' After saving, the checked items leave the list and fault reports are read again.
                ' The form closes once no items are left.
                rs.Close()
                For Each i As ListViewItem In ListView5.CheckedItems
                    i.Remove()
                Next
                Läsfelanmälningar()
                MsgBox("Felanmälningarna är nu sparade i databasen.", MsgBoxStyle.Information, "Klart")
                If ListView5.Items.Count = 0 Then
                    Me.Close()
                End If
            Else
                MsgBox("Det finns inga felanmälningar markerade att läsa in.", MsgBoxStyle.Exclamation, "Läs in felanmälningar")
            End If
        ElseIf CurrentPanel Is Panel_Owner Then
            ' Each step in the owner, property and object sequence clears the next level's active
            ' selection, so the next panel starts empty.
            KollaOwner(True)
            AktivFastighet = Nothing
            CurrentPanel = Panel_Fast
        ElseIf CurrentPanel Is Panel_Fast Then
            CurrentPanel = Panel_HO
            AktivtObjekt = Nothing
        ElseIf CurrentPanel Is Panel_HO Then
            CurrentPanel = Panel_Avt
            ' Next is enabled right away when a rental object is already chosen.
            If avt_ho IsNot Nothing Then
                Button_Nästa.Enabled = True
            End If
        ElseIf CurrentPanel Is Panel_Avt Then
            CurrentPanel = Panel_Avt1
        ElseIf CurrentPanel Is Panel_Avt1 Then
            'Kolla om hyresobjekt är låst för avtal p g a att hyresgäst bor kvar trots uppsägning.
            If avt_ho.låst_då_hg_bor_kvar = True Then
                Dim sen As String = ""
                Try
                    ' If the user lookup fails, the message shows "[Saknas]" instead of a name.
                    sen = Database_Usercol.GetObjektFromID(avt_ho.låst_då_hg_bor_kvar_av).Namn
                Catch ex As Exception
                    sen = "[Saknas]"
                End Try
                If MsgBox("Det går inte skapa avtal för detta hyresobjektet då det är markerat att hyresgästen bor kvar trots uppsägning." & _
                          "Låst av: " & sen & NL & NL & _
                          "Skall denna markering tas bort, så Ni kan skapa ett nytt avtal?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Skapa avtal") = MsgBoxResult.No Then
                    Exit Sub
                Else
                    'Skall markering tas bort!
                    avt_ho.låst_då_hg_bor_kvar = False
                    avt_ho.låst_då_hg_bor_kvar_av = 0
                    If progsetting.CurrentUser IsNot Nothing Then
                        avt_ho.låst_då_hg_bor_kvar_av = progsetting.CurrentUser.ID
                    End If
                    avt_ho.Save(connobj, False, Nothing)
                End If

            End If
            AktivtAvtal.Hyresobjekt = avt_ho
            ' With several users, LåstFörAvtal holds the ID of the user creating a contract on
            ' this object. For example, a value of 7 when the current user is 3 blocks the step. A
            ' value of 3, 0 or NULL is claimed for user 3. With no matching row, nothing is locked
            ' and the step advances.
            If progsetting.antalanvändare > 1 Then
                If progsetting.CurrentUser IsNot Nothing Then
                    Dim ssql As String = ""
                    ssql = "SELECT LåstFörAvtal FROM Hyresobjekt WHERE [Hyresobjekt-ID] = " & avt_ho.HyresobjektID & ";"
                    Dim rs As Recordset = New Recordset
                    rs.Open(ssql, connobj, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                    If Not rs.EOF Then
                        If rs.Fields("LåstFörAvtal").Value IsNot System.DBNull.Value Then
                            If rs.Fields("LåstFörAvtal").Value > 0 And rs.Fields("LåstFörAvtal").Value <> progsetting.CurrentUser.ID Then
                                MsgBox(Database_Usercol.GetObjektFromID(rs.Fields("LåstFörAvtal").Value).Namn & " använder detta hyresobjekt för att skapa ett avtal." & NL & NL & "Det är därför låst och Ni kan inte gå vidare med 'Spara avtal'.", MsgBoxStyle.Exclamation, "Skapa avtal")
                                rs.Close()
                                Exit Sub
                            Else
                                rs.Fields("LåstFörAvtal").Value = progsetting.CurrentUser.ID
                                rs.Update()
                            End If
                        Else
                            rs.Fields("LåstFörAvtal").Value = progsetting.CurrentUser.ID
                            rs.Update()
                        End If
                    End If
                    rs.Close()
                End If
            End If
            CurrentPanel = Panel_Avt2
        ElseIf CurrentPanel Is Panel_Avt2 Then
            ' The contract's tenants are exactly the items listed in ListView3, each item's Tag
            ' being a tenant.
            avt_hg.Clear()
            For Each i As ListViewItem In ListView3.Items
                avt_hg.Add(i.Tag)
            Next
            AktivtAvtal.Hyresgäster = avt_hg
            CurrentPanel = Panel_Avt3
        ElseIf CurrentPanel Is Panel_Avt3 Then
            ' månader starts at 12. With index features it becomes 12 minus ComboBox6's index:
            ' index 0 gives 12 and index 2 gives 10.
            AktivtAvtal.månader = 12 'default
            If Stegversion > 1 Or progsetting.harindex = True Then
                'Indexuppräkning och avstämning m.m.
                If ComboBox8.SelectedIndex = 1 And Button10.Tag Is Nothing Then
                    MsgBox("Ni har kryssat för att Ni vill använda indexuppräkning på detta avtal," & NL & _
                           "men Ni har inte angivit någon uppräkning.", MsgBoxStyle.Exclamation, "Fel")
                    ComboBox8.SelectedIndex = 0
                    Button10.Enabled = False
                    AktivtAvtal.index = Nothing
                ElseIf ComboBox8.SelectedIndex = 2 And Button10.Tag Is Nothing Then
                    MsgBox("Ni har kryssat för att Ni vill använda procentuppräkning på detta avtal," & NL & _
                           "men Ni har inte angivit någon uppräkning.", MsgBoxStyle.Exclamation, "Fel")
                    ComboBox8.SelectedIndex = 0
                    Button10.Enabled = False
                    AktivtAvtal.procuppr = Nothing
                End If
                AktivtAvtal.månader = 12 - ComboBox6.SelectedIndex
            End If
            ' KollaAvtUppg must pass before any field is copied, because the CDbl and CType
            ' conversions below depend on the inputs.
            If KollaAvtUppg() = False Then Exit Sub
            AktivtAvtal.From = Avt_From.Text
            AktivtAvtal.Tom = Avt_Tom.Text
            AktivtAvtal.Förl = CType(ListaFörl.SelectedItem, Förl)
            AktivtAvtal.Upps = CType(ListaUpps.SelectedItem, Upps)
            AktivtAvtal.Hyra = CDbl(Avt_Hyra.Text)
            Label56.Text = "Moms: 0,00 kr"
            If CheckBox3.Checked = True Then
                AktivtAvtal.Procent = CDbl(Procent.Text)
                ' VAT is rent times percentage over 100. For example, 10000 at 25 shows 2500 kr.
                Label56.Text = "Moms: " & CStr((AktivtAvtal.Hyra * CDbl(Procent.Text)) / 100) & " kr"
            End If
            AktivtAvtal.Avisätt = CType(Avt_Avisätt.SelectedItem, Avisätt)

            ' "Bankgiro OCR" and "Plusgiro OCR" are tested before the plain names, because the
            ' plain substring also matches the OCR entries. Text matching none of them leaves
            ' Betsätt as it was.
            If CStr(Avt_Betsätt.SelectedItem).IndexOf("Bankgiro OCR") > -1 Then
                AktivtAvtal.Betsätt = "bgocr"
            ElseIf CStr(Avt_Betsätt.SelectedItem).IndexOf("Bankgiro") > -1 Then
                AktivtAvtal.Betsätt = "bg"
            ElseIf CStr(Avt_Betsätt.SelectedItem).IndexOf("Plusgiro OCR") > -1 Then
                AktivtAvtal.Betsätt = "pgocr"
            ElseIf CStr(Avt_Betsätt.SelectedItem).IndexOf("Plusgiro") > -1 Then
                AktivtAvtal.Betsätt = "pg"
            ElseIf CStr(Avt_Betsätt.SelectedItem).IndexOf("Autogiro") > -1 Then
                AktivtAvtal.Betsätt = "ag"
            ElseIf CStr(Avt_Betsätt.SelectedItem).IndexOf("E-faktura") > -1 Then
                AktivtAvtal.Betsätt = "ef"
            End If
            ' Autogiro's payer is chosen among the contract's tenants; without one SparaAvtal saves "bg".
            AktivtAvtal.solrania = If(AktivtAvtal.Betsätt = "ag", Klass().VäljSOLRANIA(AktivtAvtal.Hyresgäster), Nothing)

            ' A year of fewer than 12 months first goes to Panel_Avi2 to mark the months that are
            ' not billed. Both paths set the same labels.
            If AktivtAvtal.månader < 12 Then
                Label48.Text = "Hyra hyresobjekt: " & CStr(AktivtAvtal.Hyra) & " kr"
                Label49.Text = "Tillägg: 0,00 kr"
                CurrentPanel = Panel_Avi2
            Else
                Label48.Text = "Hyra hyresobjekt: " & CStr(AktivtAvtal.Hyra) & " kr"
                Label49.Text = "Tillägg: 0,00 kr"
                CurrentPanel = Panel_Avt4
            End If

        ElseIf CurrentPanel Is Panel_Avi2 Then
            ' R counts the checked month boxes and must be at least 12 minus månader. With 10
            ' months, at least 2 boxes must be checked; more are accepted.
            Dim R As Integer = 0
            AktivtAvtal.hyresfri = Nothing
            If M1.Checked Then
                R = R + 1
            End If
            If M2.Checked Then
                R = R + 1
            End If
            If M3.Checked Then
                R = R + 1
            End If
            If M4.Checked Then
                R = R + 1
            End If
            If M5.Checked Then
                R = R + 1
            End If
            If M6.Checked Then
                R = R + 1
            End If
            If M7.Checked Then
                R = R + 1
            End If
            If M8.Checked Then
                R = R + 1
            End If
            If M9.Checked Then
                R = R + 1
            End If
            If M10.Checked Then
                R = R + 1
            End If
            If M11.Checked Then
                R = R + 1
            End If
            If M12.Checked Then
                R = R + 1
            End If
            If R < (12 - AktivtAvtal.månader) Then
                MsgBox("Ni har angett att avtalets årshyra avser " & AktivtAvtal.månader & " månader." & NL & _
                        "Ni måste därför markera " & CStr(12 - AktivtAvtal.månader) & " månader som EJ skall aviseras.", MsgBoxStyle.Information, "Skapa avtal")
                Exit Sub
            End If
            Dim d As New Avisering.hyresfri
            Dim hfL As New Collection
            Dim hf As String = ""
            If M1.Checked Then
                hf = "01" + ","
            End If
            If M2.Checked Then
                hf = hf & "02" + ","
            End If
            If M3.Checked Then
                hf = hf & "03" + ","
            End If
            If M4.Checked Then
                hf = hf & "04" + ","
            End If
            If M5.Checked Then
                hf = hf & "05" + ","
            End If
            If M6.Checked Then
                hf = hf & "06" + ","
            End If
            If M7.Checked Then
                hf = hf & "07" + ","
            End If
            If M8.Checked Then
                hf = hf & "08" + ","
            End If
            If M9.Checked Then
                hf = hf & "09" + ","
            End If
            If M10.Checked Then
                hf = hf & "10" + ","
            End If
            If M11.Checked Then
                hf = hf & "11" + ","
            End If
            If M12.Checked Then
                hf = hf & "12" + ","
            End If
            ' This panel is reached only when månader is below 12, so the check above guarantees
            ' at least one checked month. hf therefore has a trailing comma to drop, for example
            ' "03,07," becomes "03,07".
            hf = hf.Substring(0, hf.Length - 1)
            Dim arg() As String = hf.Split(",")
            For Each m As String In arg
                d = New Avisering.hyresfri
                With d
                    ' Each month gets one hyresfri in the current year, from the 1st to the day
                    ' before the next month's 1st, so February gets its 28 or 29 days. tom is
                    ' stored as a short date in the current culture's format.
                    .from = System.DateTime.Now.Year & "-" & m & "-" & "01"
                    .tom = CDate(d.from).AddMonths(1).AddDays(-1).ToShortDateString.ToString
                    .avtal = AktivtAvtal
                    .belopp = 0
                    .period = m
                    .återkommande = CheckBox17.Checked
                    .gratis = RadioButton3.Checked
                End With
                hfL.Add(d)
            Next
            AktivtAvtal.hyresfri = hfL
            CurrentPanel = Panel_Avt4
        ElseIf CurrentPanel Is Panel_Avt4 Then
            ' Items whose Tag is Nothing are skipped. Tillägg is replaced only when the list has
            ' items, so an empty list leaves any earlier value.
            Dim t As TilläggCollection = New TilläggCollection
            For Each i As ListViewItem In ListView4.Items
                If i.Tag IsNot Nothing Then
                    t.Add(i.Tag)
                End If
            Next
            If ListView4.Items.Count > 0 Then AktivtAvtal.Tillägg = t
            CurrentPanel = Panel_Avt5
        ElseIf CurrentPanel Is Panel_Avt5 Then
            ' SparaAvtal returns -1 on success, 0 on error and 2 when cancelled. Next is turned on
            ' again only on error, or when another contract follows.
            Button_Nästa.Enabled = False
            Dim a As Integer = 0
            a = SparaAvtal()
            If a = -1 Then
                aktion = aktion + ",2"
                If kontraktförslag IsNot Nothing Then
                    If MsgBox("Skall kontraktförslaget sparas som kontrakt?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Spara som kontrakt") = MsgBoxResult.Yes Then
                        ' The contract proposal's document row is turned into a contract: it is
                        ' linked to the new contract's ID, its object ID is set to 0, its type is
                        ' set to -100, and the proposal's tenant is linked when it has one.
                        Dim strSQL As String = "SELECT * FROM Dokument WHERE [Dokument-ID] = " & kontraktförslag.id & ";"
                        Dim rs As New Recordset
                        rs.Open(strSQL, connobj, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                        If Not rs.EOF Then
                            If kontraktförslag.hg IsNot Nothing Then
                                rs.Fields("Hyresgäst-ID").Value = kontraktförslag.hg.HyresgästID
                            End If
                            rs.Fields("Avtals-ID").Value = AktivtAvtal.ID
                            rs.Fields("Hyresobjekt-ID").Value = 0
                            rs.Fields("Dokumenttyp-ID").Value = -100 'kontrakt
                            rs.Update()
                        End If
                        rs.Close()
                    End If
                End If
                ' ho keeps the saved object for VisaIMinaObjekt, because avt_ho is cleared if
                ' another contract follows.
                Dim ho As hyresobjekt = avt_ho
                Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
                ' The saved contract is read back with LäsAvtal, except for one specific
                ' progsetting.company value.
                If progsetting.company <> "Norrvik Vårdcentrum/Vakten" Then
                    LäsAvtal(AktivtAvtal.ID)
                End If
                Me.Cursor = System.Windows.Forms.Cursors.Default

                ' When both the program and the object's category are flagged brf, the flow goes
                ' on to the upplåtelse panel instead of finishing. UpplåtelseSparad is reset so
                ' that only a successful Sparaupplåtelse sets it.
                If progsetting.brf = True And avt_ho.Kategori.brf = True Then
                    UpplåtelseSparad = False
                    CurrentPanel = Panel_upplåtelse
                    Return
                End If
                Dim res As MsgBoxResult
                ' Another contract is offered only when more than one object is loaded.
                If Database_hocoll.Count > 1 Then
                    res = MsgBox("Avtalet är sparat." & NL & NL & "Vill du skapa ett avtal till?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Avtal sparat")
                Else
                    res = MsgBoxResult.No
                End If

                If res = MsgBoxResult.Yes Then 'skapa ett nytt avtal
                    ' All contract state is reset. The registry setting Dalrorio/Avtal/Visa chooses
                    ' whether the new round starts on Panel_Avt1 or Panel_Avt.
                    avtdatumsatt = False
                    AktivtAvtal = Nothing
                    avt_hg = Nothing
                    avt_till = New TilläggCollection
                    ListView3.Items.Clear()
                    ListView4.Items.Clear()
                    avt_ho = Nothing
                    Avt_Avisätt.SelectedItem = Nothing
                    Avt_Hyra.Text = "0"
                    If GetSetting("Dalrorio", "Avtal", "Visa", "False") = "True" Then
                        CurrentPanel = Panel_Avt1
                        StartPanel = Panel_Avt1
                    Else
                        CurrentPanel = Panel_Avt
                        StartPanel = Panel_Avt
                    End If
                    Button_Nästa.Enabled = True
                Else
                    ' Otherwise the form closes, and an open Mina objekt window is refreshed to
                    ' show the saved object.
                    Me.Close()
                    VisaIMinaObjekt(ho)
                End If
            ElseIf a = 0 Then
                MsgBox("Något gick fel när Ni skulle skapa avtal." & NL & _
                    "Försök igen eller kontakta supporten", MsgBoxStyle.Critical, "Fel")
                Button_Nästa.Enabled = True
            ElseIf a = 2 Then
                MsgBox("Spara avtal avbröts.", MsgBoxStyle.Information, "Spara avtal")
            End If

        End If
    End Sub

    ''' <summary>
    ''' Mina objekt, when open (not closed), shows what was saved: its list rebuilt in the mode it is
    ''' in (search text, selected filter, or plain) with ho selected, as the termination does after its save.
    ''' </summary>
    Private Sub VisaIMinaObjekt(ByVal ho As hyresobjekt)
        ' In search mode no object is passed, so what is selected comes from the search text
        ' rather than from ho.
        If frmMinaObjekt IsNot Nothing AndAlso Not frmMinaObjekt.IsDisposed Then
            If frmMinaObjekt.ComboBoxEx1.Visible = True And frmMinaObjekt.Söker = True Then
                frmMinaObjekt.VisaObjekt(Nothing, frmMinaObjekt.ComboBoxEx1.Text.Trim)
            ElseIf frmMinaObjekt.ComboBoxEx1.Visible = True And frmMinaObjekt.Söker = False Then
                frmMinaObjekt.VisaObjekt(ho, "", frmMinaObjekt.ComboBoxEx1.SelectedItem)
            Else
                frmMinaObjekt.VisaObjekt(ho, "")
            End If
        End If
    End Sub

End Class
