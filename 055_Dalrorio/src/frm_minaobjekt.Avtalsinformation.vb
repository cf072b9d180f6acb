' Opens the contract dialog for the contract whose ID is held in Button8's Tag, then applies what
' the user chose there. The contract is looked up in the shared collection and loaded into the
' dialog, and the dialog's controls are shown, laid out or locked by program level, by company
' setting and by whether the contract has been terminated. When the dialog returns OK, the main
' tenant and co-tenants are rewritten through ADODB recordsets and the edited fields are copied
' back onto the contract object. The contract and its rent adjustment are then saved and reloaded,
' and this form is refreshed. When the dialog returns Ignore, the contract is deleted and unlinked
' from its rental object.
Imports Dalrorio.kontrakt
Imports System.Collections.Generic
Imports Dalrorio.clGlobalObjekt


Partial Public Class frm_minaobjekt
    Inherits System.Windows.Forms.Form

    Private Sub Button8_Click(sender As Object, e As EventArgs) Handles Button8.Click
        Dim frmkontinfo As New frmKontInfo
        ' Tag carries the contract ID; CLng of Nothing or of 0 gives 0, which counts as no
        ' contract selected and leads to the message at the end.
        If CLng(Button8.Tag) > 0 Then
            Dim avtal As cl_skapa.avtal = DalrorioMDI.Database_avtalcoll.GetObjektFromID(Button8.Tag)
            Dim dff As New dffuncs
            Dim senasteavisering As String
            ' When LastAviDate reports no earlier notice for the contract, the start date is left
            ' editable, because no issued notice depends on it yet.
            senasteavisering = dff.LastAviDate(avtal.ID)
            If senasteavisering = "" Then
                frmkontinfo.AvtFromDat.Enabled = True
            End If
            frmkontinfo.avtal = avtal
            frmkontinfo.VisaAvtal(Button8.Tag, ComboBox3)
            frmkontinfo.Button1.Enabled = False
            ' Only levels above 1 get the rent adjustment controls; the two branches give the
            ' dialog different button positions and heights in pixels.
            If DalrorioMDI.progsetting.stegversion > 1 Then
                frmkontinfo.ComboBox8.Visible = True
                frmkontinfo.Button10.Enabled = False
                frmkontinfo.Button10.Visible = True
                frmkontinfo.Button10.Tag = Nothing
                frmkontinfo.Button1.Top = 371
                frmkontinfo.Button2.Top = 371
                frmkontinfo.Height = 453
                ' ComboBox8 index 1 means index adjustment, 2 means percentage adjustment and 0
                ' means none. An existing adjustment is placed in Button10's Tag and the type list
                ' is locked, so the type of an existing adjustment can't be changed here, only its
                ' values.
                If avtal.index Is Nothing = False Then
                    frmkontinfo.ComboBox8.SelectedIndex = 1
                    frmkontinfo.Button10.Enabled = True
                    frmkontinfo.Button10.Tag = avtal.index
                    frmkontinfo.ComboBox8.Enabled = False
                ElseIf avtal.procuppr Is Nothing = False Then
                    frmkontinfo.ComboBox8.SelectedIndex = 2
                    frmkontinfo.Button10.Enabled = True
                    frmkontinfo.Button10.Tag = avtal.procuppr
                    frmkontinfo.ComboBox8.Enabled = False
                Else

                    frmkontinfo.ComboBox8.SelectedIndex = 0
                    frmkontinfo.ComboBox8.Enabled = True
                End If
            Else
                frmkontinfo.ComboBox8.Visible = False
                frmkontinfo.Button10.Visible = False
                frmkontinfo.Button1.Top = 280
                frmkontinfo.Button2.Top = 280
                frmkontinfo.Button3.Top = 230
                frmkontinfo.Height = 373
            End If
            frmkontinfo.Button1.Enabled = False

            If DalrorioMDI.progsetting.company = "Bostadsfonden Norrvik" Then
                frmkontinfo.Label2.Visible = True
                frmkontinfo.ComboBox1.Visible = True
                ' The "[Inget]" entry with id 0 stands for no activity; when saving, any id that
                ' is not above 0 turns back into Nothing on the contract.
                Dim ver As New cl_skapa.verksamhet
                ver.id = 0
                ver.namn = "[Inget]"
                frmkontinfo.ComboBox1.Items.Add(ver)
                For Each ver In DalrorioMDI.database_verksamhetcoll
                    frmkontinfo.ComboBox1.Items.Add(ver)
                Next
                ' If selecting the contract's activity throws, the exception is swallowed and the
                ' list keeps whatever selection it had.
                Try
                    If Not avtal.verksamhet Is Nothing Then
                        frmkontinfo.ComboBox1.SelectedItem = avtal.verksamhet
                    Else
                        frmkontinfo.ComboBox1.SelectedIndex = 0
                    End If
                Catch ex As Exception

                End Try
            End If
            If DalrorioMDI.progsetting.company = "Bolaget Norrlund AB" Then
                ' Added after SelectedIndex is set above, so this entry is index 3 and never
                ' preselected.
                frmkontinfo.ComboBox8.Items.Add("Omsättningshyra")
            End If
            Dim nyhgid As Long
            nyhgid = 0
            'Hantering av uppsagda avtal
            If avtal.Uppsagt = True Then
                ' For a terminated contract, dates, terms, months, notice schedule and adjustment
                ' controls are all locked; other fields stay editable.
                frmkontinfo.AvtFromDat.Enabled = False
                frmkontinfo.AvtTomDat.Enabled = False
                frmkontinfo.Tillsvidare.Enabled = False
                frmkontinfo.ListaFörl.Enabled = False
                frmkontinfo.ListaUpps.Enabled = False
                frmkontinfo.ComboBox6.Enabled = False
                frmkontinfo.Avt_Avisätt.Enabled = False
                frmkontinfo.ComboBox8.Enabled = False
                frmkontinfo.Button10.Enabled = False
            End If
            ' OK saves the changes, Ignore deletes the contract, and any other result does
            ' nothing.
            Dim result As DialogResult = frmkontinfo.ShowDialog
            If result = Windows.Forms.DialogResult.OK Then 'OK
                Dim hgc As New cl_skapa.HGCollection
                ' Both sides of And are always evaluated.
                If avtal.Hyresgäster.Count > 0 And (DalrorioMDI.progsetting.stegversion > 0) Then
                    ' The tenant picked in ComboBox2 becomes the main tenant, and its ID is later
                    ' written to the Avtal row.
                    nyhgid = DirectCast(frmkontinfo.ComboBox2.SelectedItem, cl_skapa.hyresgäst).HyresgästID
                    Dim SQL As String
                    SQL = "SELECT * FROM Medboende WHERE [Avtals-ID]=" & avtal.ID & ";"
                    Dim rs As New ADODB.Recordset
                    ' The cursor and lock arguments open an updatable recordset, so each row is
                    ' changed in place with Update.
                    rs.Open(SQL, DalrorioMDI.connobj, 2, 3)
                    ' The chosen tenant gets Huvudperson = 1 and PåAvi = 1, and every other
                    ' co-tenant gets Huvudperson = 0. PåAvi is left as it is on the others, so
                    ' they can still appear on the notice.
                    Do Until rs.EOF
                        If rs.Fields("Hyresgäst-ID").Value = nyhgid Then
                            rs.Fields("Huvudperson").Value = 1
                            rs.Fields("PåAvi").Value = 1
                        Else
                            rs.Fields("Huvudperson").Value = 0
                        End If
                        rs.Update()
                        rs.MoveNext()
                    Loop
                    rs.Close()
                    rs = Nothing

                    ' Ordering by Huvudperson descending puts the main tenant first in hgc. Later
                    ' code relies on Hyresgäster(0) being that tenant for the e-invoice decisions.
                    SQL = "SELECT * FROM Medboende WHERE [Avtals-ID] = " & avtal.ID & " ORDER BY Huvudperson DESC;"
                    rs = New ADODB.Recordset
                    rs.Open(SQL, DalrorioMDI.connobj, 2, 3)
                    If rs.EOF = False Then
                        Do While rs.EOF = False
                            Dim hg As cl_skapa.hyresgäst = DalrorioMDI.Database_hgcoll.GetObjektFromID(rs.Fields("Hyresgäst-ID").Value)
                            If hg Is Nothing = False Then
                                hg.andelsprocent = rs.Fields("Procent").Value
                                hgc.Add(hg)
                            End If
                            rs.MoveNext()
                        Loop
                    Else
                        ' With no co-tenant rows, the chosen tenant alone forms the list, and its
                        ' address is overwritten with the rental object's address.
                        hgc.Add(DalrorioMDI.Database_hgcoll.GetObjektFromID(nyhgid))
                        hgc(0).Adress.Adress = avtal.Hyresobjekt.Adress.Adress
                        hgc(0).Adress.Postnr = avtal.Hyresobjekt.Adress.Postnr
                        hgc(0).Adress.Ort = avtal.Hyresobjekt.Adress.Ort
                    End If
                    rs.Close()
                    rs = Nothing
                    avtal.Hyresgäster = hgc
                    ' Besides the main tenant ID, the Avtal row gets a last-changed stamp; the
                    ' user ID is written only when someone is logged in.
                    SQL = "SELECT * FROM Avtal WHERE [Avtals-ID] = " & avtal.ID & ";"
                    rs = New ADODB.Recordset
                    rs.Open(SQL, DalrorioMDI.connobj, 2, 3)
                    If rs.EOF = False Then
                        rs.Fields("Hyresgäst-ID").Value = nyhgid
                        If Not DalrorioMDI.progsetting.CurrentUser Is Nothing Then
                            rs.Fields("SenastÄndradAv").Value = DalrorioMDI.progsetting.CurrentUser.ID
                        End If
                        rs.Fields("SenastÄndradNär").Value = Now.ToShortDateString & " " & Now.ToShortTimeString
                        rs.Update()
                    End If
                    rs.Close()
                    rs = Nothing
                Else
                    ' Without a tenant update, the current first tenant keeps its role.
                    nyhgid = avtal.Hyresgäster(0).HyresgästID
                End If
                avtal.Nr = frmkontinfo.TextBox1.Text.Trim
                ' The change is refused only when the current value is not 12 and the new one is
                ' not 12 either. SelectedIndex 0 gives 12, so 6 to 12 is allowed, 12 to 10 (index
                ' 2) is allowed, and 6 to 9 (index 3) shows the message and keeps 6.
                If Not (avtal.månader = 12) And Not (12 - frmkontinfo.ComboBox6.SelectedIndex = 12) Then
                    MsgBox("Det går bara ändra antal månader från < 12 månader till 12 månader." & nl & _
                           "Vill Ni på annat sätt ändra avtalet måste Ni säga upp det gamla och skapa ett nytt.", MsgBoxStyle.Exclamation, "Ändra avtal")
                Else
                    avtal.månader = 12 - frmkontinfo.ComboBox6.SelectedIndex()
                End If
                ' With nothing selected, SelectedIndex is -1 and the computed value is 13; this
                ' caps it at 12.
                If avtal.månader > 12 Then
                    avtal.månader = 12
                End If
                If Not frmkontinfo.ListaFörl.SelectedItem Is Nothing Then avtal.Förl = frmkontinfo.ListaFörl.SelectedItem
                If Not frmkontinfo.ListaUpps.SelectedItem Is Nothing Then avtal.Upps = frmkontinfo.ListaUpps.SelectedItem
                If DalrorioMDI.progsetting.company = "Bostadsfonden Norrvik" Then
                    If Not frmkontinfo.ComboBox1.SelectedItem Is Nothing Then
                        Dim ver As cl_skapa.verksamhet
                        ver = DirectCast(frmkontinfo.ComboBox1.SelectedItem, cl_skapa.verksamhet)
                        If ver.id > 0 Then
                            avtal.verksamhet = ver
                        Else
                            avtal.verksamhet = Nothing
                        End If
                    End If
                End If
                If frmkontinfo.Avt_Avisätt.SelectedItem IsNot Nothing Then
                    avtal.Avisätt = DirectCast(frmkontinfo.Avt_Avisätt.SelectedItem, cl_skapa.Avisätt)
                    ' For half-year and yearly notice schedules, notices resume the day after the
                    ' latest Tom among this contract's notices that have Backad = 0. If no such
                    ' notice exists or its value is not a date, they start from the contract start
                    ' date.
                    If avtal.Avisätt.Namn = "Halvårsvis" Or avtal.Avisätt.Namn = "Årsvis" Then
                        Dim sql As String = "SELECT Avier.[Avtals-ID], Max(Avier.Tom) AS MaxförFrom, Avier.Backad"
                        sql &= " FROM Avier GROUP BY Avier.[Avtals-ID], Avier.Backad"
                        sql &= " HAVING (((Avier.[Avtals-ID])=" & avtal.ID & ") AND ((Avier.Backad)=0));"
                        Dim rs2 As New ADODB.Recordset
                        rs2.Open(sql, DalrorioMDI.connobj, 2, 3)
                        If rs2.EOF = False Then
                            If rs2.Fields("MaxförFrom").Value Is System.DBNull.Value = False Then
                                If IsDate(rs2.Fields("MaxförFrom").Value) Then
                                    avtal.Aviserafrom = CDate(rs2.Fields("MaxförFrom").Value).AddDays(1).ToShortDateString.ToString
                                Else
                                    avtal.Aviserafrom = avtal.From
                                End If
                            Else
                                avtal.Aviserafrom = avtal.From
                            End If
                        Else
                            avtal.Aviserafrom = avtal.From
                        End If
                        rs2.Close()

                        ' Aviserafrom is written straight to the Avtal row as well, with the same
                        ' last-changed stamp as above.
                        sql = "SELECT * FROM Avtal WHERE [Avtals-ID] = " & avtal.ID & ";"
                        rs2 = New ADODB.Recordset
                        rs2.Open(sql, DalrorioMDI.connobj, 2, 3)
                        If rs2.EOF = False Then
                            rs2.Fields("Aviserafrom").Value = avtal.Aviserafrom
                            If Not DalrorioMDI.progsetting.CurrentUser Is Nothing Then
                                rs2.Fields("SenastÄndradAv").Value = DalrorioMDI.progsetting.CurrentUser.ID
                            End If
                            rs2.Fields("SenastÄndradNär").Value = Now.ToShortDateString & " " & Now.ToShortTimeString
                            rs2.Update()
                        End If
                        rs2.Close()
                    End If
                End If

                ' A contract that leaves autogiro loses its solrania entry.
                If avtal.Betsätt = "ag" And CStr(frmkontinfo.Avt_Betsätt.SelectedItem).IndexOf("Autogiro") < 0 Then avtal.solrania = Nothing
                ' Each test asks whether the text starts with the given name. "Bankgiro OCR" must
                ' be tested before "Bankgiro", because "Bankgiro OCR" also starts with "Bankgiro"
                ' and would otherwise become "bg".
                If CStr(frmkontinfo.Avt_Betsätt.SelectedItem).IndexOf("Bankgiro OCR") = 0 Then
                    avtal.Betsätt = "bgocr"
                ElseIf CStr(frmkontinfo.Avt_Betsätt.SelectedItem).IndexOf("Bankgiro") = 0 Then
                    avtal.Betsätt = "bg"
                ElseIf CStr(frmkontinfo.Avt_Betsätt.SelectedItem).IndexOf("Plusgiro OCR") = 0 Then
                    avtal.Betsätt = "pgocr"
                ElseIf CStr(frmkontinfo.Avt_Betsätt.SelectedItem).IndexOf("Plusgiro") = 0 Then
                    avtal.Betsätt = "pg"
                ElseIf CStr(frmkontinfo.Avt_Betsätt.SelectedItem).IndexOf("Autogiro") = 0 Then
                    ' A contract without a payer chooses one among its tenants; without one it is paid by "bg", as Skapa saves it.
                    If avtal.solrania Is Nothing Then avtal.solrania = DalrorioMDI.Klass().VäljSOLRANIA(avtal.Hyresgäster)
                    avtal.Betsätt = If(avtal.solrania Is Nothing, "bg", "ag")
                End If
                ' E-invoicing is only turned on here, never turned off. For a contract not on
                ' autogiro, the first tenant becomes the e-invoice recipient in either of two
                ' cases. The first is when the owner has a contract bankgiro number, the
                ' tamedhgutanbgnr flag is set and the tenant does not get notices by e-mail. The
                ' second is when the owner has the number, the flag is not set, and the tenant has
                ' an e-invoice identity or an intermediator.
                If avtal.Betsätt <> "ag" Then
                    If avtal.Hyresobjekt.Fastighet.Ägare.bgcinvoice_avtalsbgnummer <> "" _
                        And avtal.Hyresobjekt.Fastighet.Ägare.bgcinvoice_tamedhgutanbgnr = True _
                        And Not avtal.Hyresgäster.Item(0).Skickaavipåepost Then
                        'Vi ska verkligen använda efakturaadress
                        avtal.efhg = avtal.Hyresgäster.Item(0)
                        avtal.solrania = Nothing
                        avtal.betalamedefaktura = True
                    Else
                        If avtal.Hyresobjekt.Fastighet.Ägare.bgcinvoice_avtalsbgnummer <> "" _
                            And avtal.Hyresobjekt.Fastighet.Ägare.bgcinvoice_tamedhgutanbgnr = False _
                            Then 'Nu ska vi använda faktureringsadress (om denne har efakturaidentitet eller sätt i avsändarrutan)
                            If avtal.Hyresgäster.Item(0).bgcinvoice_efakturaidentitet <> "" _
                                Or Not avtal.Hyresgäster.Item(0).bgcinvoice_intermediator Is Nothing Then
                                avtal.betalamedefaktura = True
                                avtal.efhg = avtal.Hyresgäster.Item(0)
                                avtal.solrania = Nothing
                            End If
                        End If
                    End If
                Else
                    ' An autogiro contract switches to e-invoicing only under the first rule. That
                    ' rule also clears solrania, so the contract keeps "ag" as its Betsätt without
                    ' an autogiro entry.
                    If avtal.Hyresobjekt.Fastighet.Ägare.bgcinvoice_avtalsbgnummer <> "" _
                            And avtal.Hyresobjekt.Fastighet.Ägare.bgcinvoice_tamedhgutanbgnr = True _
                            And Not avtal.Hyresgäster.Item(0).Skickaavipåepost Then
                        'Vi ska verkligen använda efakturaadress
                        avtal.betalamedefaktura = True
                        avtal.efhg = avtal.Hyresgäster.Item(0)
                        avtal.solrania = Nothing
                    End If
                End If

                ' Dates are stored as short date strings; an open-ended contract gets the fixed
                ' placeholder in Tom instead of a date.
                avtal.From = frmkontinfo.AvtFromDat.Value.ToShortDateString
                If frmkontinfo.Tillsvidare.Checked = True Then
                    avtal.Tom = "____-__-__"
                Else
                    avtal.Tom = frmkontinfo.AvtTomDat.Value.ToShortDateString
                End If
                ' The Tag holds the adjustment object that the dialog filled in. For an existing
                ' index adjustment, the values are copied into the object already linked to the
                ' contract so that link stays intact. A percentage adjustment is attached only
                ' when the contract has none.
                If Not frmkontinfo.Button10.Tag Is Nothing Then

                    If frmkontinfo.ComboBox8.SelectedIndex = 1 Then
                        Dim index As cl_skapa.indexuppräkning
                        index = frmkontinfo.Button10.Tag
                        If avtal.index Is Nothing Then
                            index.avtal = avtal
                            avtal.index = index
                        Else
                            avtal.index.basår = index.basår
                            avtal.index.bashyra = index.bashyra
                            avtal.index.skillnad = index.skillnad
                            avtal.index.procent = index.procent
                            avtal.index.tillår = index.tillår
                        End If
                    Else
                        Dim procupp As cl_skapa.procuppräkning
                        procupp = frmkontinfo.Button10.Tag
                        If avtal.procuppr Is Nothing Then
                            procupp.avtal = avtal
                            avtal.procuppr = procupp
                        End If
                    End If

                End If
                ' The contract is saved before its adjustment. Each adjustment save repeats the
                ' Tag and ComboBox8 test above, and the index save passes the user ID, or 0 when
                ' no one is logged in.
                avtal.Save(DalrorioMDI.connobj)
                If frmkontinfo.Button10.Tag IsNot Nothing AndAlso frmkontinfo.ComboBox8.SelectedIndex = 1 Then avtal.index.Save(DalrorioMDI.connobj, If(DalrorioMDI.progsetting.CurrentUser Is Nothing, 0, DalrorioMDI.progsetting.CurrentUser.ID))
                If frmkontinfo.Button10.Tag IsNot Nothing AndAlso frmkontinfo.ComboBox8.SelectedIndex <> 1 Then avtal.procuppr.Save(DalrorioMDI.connobj)
                ' Reloading the contract from the database and then showing it makes this form
                ' display the stored data rather than the edited object; the return value of
                ' UppdateraObjektRad is ignored.
                DalrorioMDI.LäsAvtal(avtal.ID)
                VisaAvtal(avtal.ID)
                If UppdateraObjektRad(avtal.Hyresobjekt, Nothing) = False Then

                End If
            ElseIf result = Windows.Forms.DialogResult.Ignore Then
                ' TabortAvtal gets the connection and settings directly. Only when it returns True
                ' is the contract removed from memory.
                Dim ta As New cl_skapa.Class1
                ta.Conn = DalrorioMDI.connobj
                ta.progsetting = DalrorioMDI.progsetting

                If ta.TabortAvtal(avtal) = True Then
                    DalrorioMDI.Database_avtalcoll.Remove(avtal)
                    If Not avtal.Hyresobjekt.nuvarandeavtal Is Nothing Then
                        ' IDs are compared, so the current-contract link is cleared even if it
                        ' points to a different object instance with the same ID.
                        If avtal.Hyresobjekt.nuvarandeavtal.ID = avtal.ID Then
                            avtal.Hyresobjekt.nuvarandeavtal = Nothing
                        End If
                    End If
                    For Each kommavtal As cl_skapa.avtal In avtal.Hyresobjekt.kommandeavtal
                        If kommavtal.ID = avtal.ID Then
                            ' Exit For right after Remove stops the enumeration of the list that
                            ' was just changed, so the loop never advances over a changed
                            ' collection.
                            avtal.Hyresobjekt.kommandeavtal.Remove(avtal)
                            Exit For
                        End If
                    Next
                    ' The rental object is shown again with the filter that applies to the level:
                    ' at level 2 and up, the selected item or the typed text of ComboBoxEx1;
                    ' otherwise the text of MaxBox9.
                    If DalrorioMDI.progsetting.stegversion > 1 Then
                        If Not ComboBoxEx1.SelectedItem Is Nothing Then
                            VisaObjekt(avtal.Hyresobjekt, "", ComboBoxEx1.SelectedItem)
                        Else
                            VisaObjekt(avtal.Hyresobjekt, ComboBoxEx1.Text, ComboBoxEx1.SelectedItem)
                        End If
                    Else
                        VisaObjekt(avtal.Hyresobjekt, MaxBox9.Text, Nothing)
                    End If
                End If
            End If
            frmkontinfo = Nothing
        Else
            ' Reached when the Tag holds no contract ID above 0.
            MsgBox("Ni måste markera ett avtal.", MsgBoxStyle.Exclamation, "Fel")
        End If
    End Sub

End Class
