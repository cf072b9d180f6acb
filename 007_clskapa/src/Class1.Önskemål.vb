' Creates and edits applicant wish records in the Sökande table, and adds rows to the Intervall
' table, by showing a modal form and writing the confirmed values through ADO recordsets. Each
' method fills its form, shows it, and writes to the database only on a confirmed outcome: an OK
' result, or a non-empty wish string returned by the web wish form. It then opens a dynamic,
' optimistically locked recordset, writes the fields, calls Update and reads back the generated
' ID. Both web wish methods scan the semicolon-separated wish string for a "Prioritering:" entry
' and look it up in Intresseprioritering to set the priority. The forms receive the class-level
' Conn, progsetting, typcoll and omrcoll; Add_Intervall uses connobj instead.
Imports System.Windows.Forms

Partial Public Class Class1
    ''' <summary>
    ''' Reuses the AddUppsägning dialog, relabelled for intervals. Returns the new intervall
    ''' carrying its database ID, or Nothing when the dialog is cancelled or any step throws.
    ''' </summary>
    Public Function Add_Intervall() As intervall
        Dim inter As intervall
        Dim AddUpp As New AddUppsägning
        Dim str As String = vbCrLf
        Dim tmstr As String = ""
        Dim adoRs As ADODB.Recordset = Nothing
        Dim pa As Boolean = False

        Try
            AddUpp.Text = "Lägg till intervall"
            AddUpp.MaxBox2.Visible = True
            AddUpp.ComboBox1.Visible = False
            AddUpp.Label1.Text = "Namn:"
            If AddUpp.ShowDialog = Windows.Forms.DialogResult.OK Then
                ' The third constructor argument is a placeholder ID of 0, replaced after Update
                ' with the value the database generated.
                inter = New intervall(AddUpp.TextBox1.Text.Trim, AddUpp.MaxBox2.Text.Trim, 0)
                tmstr = "SELECT * FROM Intervall;"
                adoRs = New ADODB.Recordset
                ' A dynamic cursor with optimistic locking is opened over the whole table so that
                ' AddNew and Update can insert a row through the recordset.
                adoRs.Open(tmstr, connobj, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                adoRs.AddNew()
                adoRs("Namn").Value = inter.namn
                adoRs("månader").Value = inter.månader
                adoRs.Update()
                inter.id = adoRs("Intervall-ID").Value
                ' The new ID is read before MoveLast, while the added row is still current.
                adoRs.MoveLast()
                adoRs.Close()
                adoRs = Nothing
                Add_Intervall = inter
            Else
                Add_Intervall = Nothing
            End If
        Catch ex As Exception
            MsgBox("Det gick inte att ändra/spara intervallet.", MsgBoxStyle.Exclamation, "Ändra")
            If Not adoRs Is Nothing Then
                If adoRs.State = ADODB.ObjectStateEnum.adStateOpen Then
                    ' A row still pending from AddNew is cancelled first, so the recordset is
                    ' closed without a half-filled edit.
                    If adoRs.EditMode <> ADODB.EditModeEnum.adEditNone Then adoRs.CancelUpdate()
                    adoRs.Close()
                End If
                adoRs = Nothing
            End If
            Add_Intervall = Nothing
        End Try
    End Function
    ''' <summary>
    ''' Creates a web wish for a tenant and returns it with its new Sökande-ID. Whether a row is
    ''' saved depends on the form's webönskemål string being non-empty, not on the dialog result.
    ''' </summary>
    Public Function LäggtillWebÖnskemål(ByVal hg As hyresgäst) As sökande
        Dim frmweb As New frmWebönskemål
        Dim sök As New sökande
        Dim res As DialogResult
        Dim strsqk As String = ""
        Dim adoRs As ADODB.Recordset = Nothing

        frmweb.conn = Conn
        frmweb.progsetting = progsetting
        sök.hyresgäst = hg
        ' This timestamp is only provisional; before saving, Inlagd is replaced by the date chosen
        ' in DateTimePicker2.
        sök.inlagd = Now.ToShortDateString & " " & Now.ToShortTimeString.ToString
        frmweb.hg = hg
        frmweb.Label1.Text = "Önskemål för " & hg.Namn
        ' The default end date is one year ahead.
        frmweb.DateTimePicker1.Value = Now.AddYears(1)
        frmweb.typcoll = typcoll
        frmweb.omrcoll = omrcoll
        ' For this company setting, two queue group boxes are shown, titled after the first two
        ' areas in omrcoll.
        If progsetting.company = "TalvoRio" Then
            frmweb.Panel2.Height = 269
            frmweb.GroupBox1.Visible = True
            frmweb.GroupBox2.Visible = True
            ' If omrcoll has fewer than two entries, Item throws and the matching box is disabled
            ' instead. For example, with one area GroupBox2 is disabled.
            Try
                frmweb.GroupBox1.Text = omrcoll.Item(0).Namn
            Catch ex As Exception
                frmweb.GroupBox1.Enabled = False
            End Try
            Try
                frmweb.GroupBox2.Text = omrcoll.Item(1).Namn
            Catch ex As Exception
                frmweb.GroupBox2.Enabled = False
            End Try
            frmweb.Visaår("")
        End If
        frmweb.Sättfärg()
        frmweb.FylliFält(sök.webönskemål)
        res = frmweb.ShowDialog

        If frmweb.webönskemål <> "" Then
            sök.webönskemål = frmweb.webönskemål


            If progsetting.company = "TalvoRio" Then
                ' A fee-paid date and queue name are recorded only for checked boxes; otherwise
                ' these fields keep their values from sökande.
                If frmweb.CheckBox2.Checked Then
                    sök.sk_regavgift_kö1_betald = frmweb.DateTimePicker3.Value.ToShortDateString
                    sök.sk_regavgift_kö1namn = frmweb.GroupBox1.Text
                End If
                If frmweb.CheckBox3.Checked Then
                    sök.sk_regavgift_kö2_betald = frmweb.DateTimePicker5.Value.ToShortDateString
                    sök.sk_regavgift_kö2namn = frmweb.GroupBox2.Text
                End If
                Dim strarr() As String
                ' The wish string is a list of "key:value" entries separated by semicolons. Only
                ' the first entry that starts with "Prioritering:" is used, and the loop exits
                ' after it whether or not a row matches. For example, "Kö:A;Prioritering:Hög"
                ' queries Namn = 'Hög'.
                strarr = sök.webönskemål.Split(";")
                Dim kp As kyrkan_prio
                Dim array As String
                For Each array In strarr
                    If array.IndexOf("Prioritering:") = 0 Then
                        ' Splitting on ":" means that only the text up to any second colon reaches
                        ' str(1).
                        Dim str() As String = array.Split(":")
                        If str(1) <> "" Then
                            ' Apostrophes are doubled so that a name containing one stays inside
                            ' the SQL string literal.
                            strsqk = "SELECT * FROM Intresseprioritering WHERE [Namn] = '" & str(1).Replace("'", "''") & "';"
                            adoRs = New ADODB.Recordset
                            adoRs.Open(strsqk, Conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                            ' With no matching row, sök.prio is left unchanged and, further down,
                            ' the prio column is not written.
                            If Not adoRs.EOF Then
                                kp = New kyrkan_prio
                                kp.id = adoRs("Prio-ID").Value
                                kp.prio = adoRs("Prio").Value
                                kp.namn = adoRs("Namn").Value
                                sök.prio = kp
                            End If
                            adoRs.Close()
                            adoRs = Nothing
                        End If
                        Exit For
                    End If
                Next array
            End If
            sök.tom = frmweb.DateTimePicker1.Value.ToShortDateString.ToString
            ' A checked CheckBox1 means no end date; it is stored as the 9998-12-31 sentinel,
            ' which ÄndraWebÖnskemål recognises when reloading.
            If frmweb.CheckBox1.Checked Then sök.tom = "9998-12-31"
            If sök.webönskemål <> "" Then
                strsqk = "SELECT * FROM Sökande;"
                adoRs = New ADODB.Recordset
                adoRs.Open(strsqk, Conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                adoRs.AddNew()
                adoRs.Fields("Hyresgäst-ID").Value = sök.hyresgäst.HyresgästID
                ' Web wishes carry no area, rent, size, category or types. Zeros and an empty ","
                ' type list are written, and the in-memory object is cleared to match.
                adoRs.Fields("Område-ID").Value = 0
                If Not sök.prio Is Nothing Then adoRs.Fields("prio").Value = sök.prio.prio
                sök.område = Nothing
                sök.inlagd = frmweb.DateTimePicker2.Value.ToShortDateString
                adoRs.Fields("Inlagd").Value = sök.inlagd
                adoRs.Fields("Tom").Value = sök.tom
                adoRs.Fields("Maxhyra").Value = 0
                adoRs.Fields("Minstorlek").Value = 0
                adoRs.Fields("Kategori-ID").Value = 0
                adoRs.Fields("sk_regavgift_betald").Value = sök.sk_regavgift_kö1_betald
                adoRs.Fields("sk_regavgift_kö2_betald").Value = sök.sk_regavgift_kö2_betald
                adoRs.Fields("sk_regavgift_könamn").Value = sök.sk_regavgift_kö1namn
                adoRs.Fields("sk_regavgift_kö2namn").Value = sök.sk_regavgift_kö2namn
                adoRs.Fields("Låstav").Value = 0
                sök.maxhyra = 0
                sök.minstorlek = 0
                sök.kategori = Nothing
                sök.typcoll = New TypCollection
                ' "," is the empty form of the comma-delimited type list that LäggtillÖnskemål
                ' builds as ",id,id,".
                adoRs.Fields("Typer").Value = ","
                adoRs.Fields("webönskemål").Value = sök.webönskemål
                adoRs.Fields("SkapadNär").Value = Now.ToShortDateString & " " & Now.ToShortTimeString.ToString
                adoRs.Update()
                sök.id = adoRs.Fields("Sökande-ID").Value
                adoRs.MoveLast()
                adoRs.Close()
                adoRs = Nothing
                LäggtillWebÖnskemål = sök
                frmweb = Nothing
                Exit Function
            Else
                LäggtillWebÖnskemål = Nothing
            End If

        Else
            frmweb = Nothing
            LäggtillWebÖnskemål = Nothing
        End If
    End Function
    ''' <summary>
    ''' Edits an existing web wish in place and always returns the same sök object. The database row
    ''' with sök.id is rewritten only when the form returns a non-empty wish string.
    ''' </summary>
    Public Function ÄndraWebÖnskemål(ByVal sök As sökande) As sökande
        Dim frmweb As New frmWebönskemål
        Dim res As DialogResult
        Dim strsqk As String = ""
        Dim adoRs As ADODB.Recordset = Nothing
        frmweb.conn = Conn
        frmweb.typcoll = typcoll
        frmweb.omrcoll = omrcoll
        frmweb.progsetting = progsetting
        frmweb.Label1.Text = "Önskemål för " & sök.hyresgäst.Namn
        frmweb.hg = sök.hyresgäst
        ' Both "____-__-__" and the 9998-12-31 sentinel mean no end date; the checkbox is ticked
        ' and the picker is set to the sentinel. The string is converted to a date implicitly.
        If sök.tom <> "____-__-__" And sök.tom <> "9998-12-31" Then
            frmweb.CheckBox1.Checked = False
            frmweb.DateTimePicker1.Value = sök.tom
        Else
            frmweb.CheckBox1.Checked = True
            frmweb.DateTimePicker1.Value = "9998-12-31"
        End If
        ' A stored Inlagd value that does not convert to a date is ignored, leaving the picker at
        ' its default.
        Try
            frmweb.DateTimePicker2.Value = sök.inlagd
        Catch ex As Exception
        End Try
        If progsetting.company = "TalvoRio" Then
            Dim str() As String = sök.webönskemål.Split(";")
            Dim st() As String
            frmweb.GroupBox1.Visible = True
            frmweb.GroupBox2.Visible = True
            frmweb.GroupBox1.Enabled = False
            frmweb.GroupBox2.Enabled = False
            frmweb.GroupBox1.Text = ""
            frmweb.GroupBox2.Text = ""
            ' A queue box is enabled only when the "Kö:" entry contains that area's name as a
            ' substring. For example, "Kö:Norr,Söder" with omrcoll(0).Namn = "Norr" enables
            ' GroupBox1 titled "Norr". Each Try block absorbs the case of fewer than two areas.
            For Each s As String In str
                If s.IndexOf("Kö:") = 0 Then
                    st = s.Split(":")
                    Try
                        If st(1).IndexOf(omrcoll(0).Namn) > -1 Then
                            frmweb.GroupBox1.Enabled = True
                            frmweb.GroupBox1.Text = omrcoll(0).Namn
                        End If
                    Catch ex As Exception
                    End Try
                    Try
                        If st(1).IndexOf(omrcoll(1).Namn) > -1 Then
                            frmweb.GroupBox2.Enabled = True
                            frmweb.GroupBox2.Text = omrcoll(1).Namn
                        End If
                    Catch ex As Exception
                    End Try
                    Exit For
                End If
            Next
            frmweb.Panel2.Height = 269
            frmweb.Visaår("")
            ' The fee checkboxes are ticked only when a real date is stored, not an empty string
            ' or the placeholder pattern.
            If sök.sk_regavgift_kö1_betald <> "____-__-__" And sök.sk_regavgift_kö1_betald <> "" Then
                frmweb.CheckBox2.Checked = True
                frmweb.DateTimePicker3.Value = sök.sk_regavgift_kö1_betald
            End If
            If sök.sk_regavgift_kö2_betald <> "____-__-__" And sök.sk_regavgift_kö2_betald <> "" Then
                frmweb.CheckBox3.Checked = True
                frmweb.DateTimePicker5.Value = sök.sk_regavgift_kö2_betald
            End If
        End If
        frmweb.Sättfärg()
        frmweb.FylliFält(sök.webönskemål)
        res = frmweb.ShowDialog

        If frmweb.webönskemål <> "" Then
            sök.inlagd = frmweb.DateTimePicker2.Value.ToShortDateString
            sök.webönskemål = frmweb.webönskemål
            ' The picker date is taken first and then overwritten by the sentinel if CheckBox1 is
            ' checked, so the sentinel wins.
            sök.tom = frmweb.DateTimePicker1.Value.ToShortDateString
            If progsetting.company = "TalvoRio" Then
                If frmweb.CheckBox2.Checked Then
                    sök.sk_regavgift_kö1_betald = frmweb.DateTimePicker3.Value.ToShortDateString
                    sök.sk_regavgift_kö1namn = frmweb.GroupBox1.Text
                End If
                If frmweb.CheckBox3.Checked Then
                    sök.sk_regavgift_kö2_betald = frmweb.DateTimePicker5.Value.ToShortDateString
                    sök.sk_regavgift_kö2namn = frmweb.GroupBox2.Text
                End If
                Dim strarr() As String
                strarr = sök.webönskemål.Split(";")
                Dim kp As kyrkan_prio
                Dim array As String
                For Each array In strarr
                    If array.IndexOf("Prioritering:") = 0 Then
                        Dim str() As String = array.Split(":")
                        If str(1) <> "" Then
                            strsqk = "SELECT * FROM Intresseprioritering WHERE [Namn] = '" & str(1).Replace("'", "''") & "';"
                            adoRs = New ADODB.Recordset
                            adoRs.Open(strsqk, Conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                            If Not adoRs.EOF Then
                                kp = New kyrkan_prio
                                kp.id = adoRs("Prio-ID").Value
                                kp.prio = adoRs("Prio").Value
                                kp.namn = adoRs("Namn").Value
                                sök.prio = kp
                            End If
                            adoRs.Close()
                            adoRs = Nothing
                        End If
                        Exit For
                    End If
                Next array
            End If
            If frmweb.CheckBox1.Checked Then sök.tom = "9998-12-31"
            If sök.webönskemål <> "" Then
                ' Only the end date, priority, Inlagd, fee columns and wish string are rewritten;
                ' the tenant, area, rent, size and type columns are left untouched.
                strsqk = "SELECT * FROM Sökande WHERE [Sökande-ID] = " & sök.id & ";"
                adoRs = New ADODB.Recordset
                adoRs.Open(strsqk, Conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                adoRs.Fields("Tom").Value = sök.tom
                If Not sök.prio Is Nothing Then adoRs.Fields("prio").Value = sök.prio.prio
                adoRs.Fields("Inlagd").Value = sök.inlagd
                adoRs.Fields("sk_regavgift_betald").Value = sök.sk_regavgift_kö1_betald
                adoRs.Fields("sk_regavgift_kö2_betald").Value = sök.sk_regavgift_kö2_betald
                adoRs.Fields("sk_regavgift_könamn").Value = sök.sk_regavgift_kö1namn
                adoRs.Fields("sk_regavgift_kö2namn").Value = sök.sk_regavgift_kö2namn
                adoRs.Fields("webönskemål").Value = sök.webönskemål
                adoRs.Update()
                adoRs.Close()
                adoRs = Nothing
                ÄndraWebÖnskemål = sök
                frmweb = Nothing
                Exit Function
            Else
                ÄndraWebÖnskemål = sök
            End If
        Else
            frmweb = Nothing
            ÄndraWebÖnskemål = sök
        End If
    End Function


    ''' <summary>
    ''' Creates a structured wish (types, category, area, rent and size) from the collections passed
    ''' in. The omrcoll parameter shadows the class field of the same name, so the caller's
    ''' collection fills the area list.
    ''' </summary>
    Public Function LäggtillÖnskemål(ByVal hg As hyresgäst, ByVal tc As TypCollection, ByVal kc As KategoriCollection, _
                                        ByVal omrcoll As områdescoll) As sökande
        Dim frmÖnsk As New frmönskemål
        Dim sök As New sökande
        Dim itm As ListViewItem
        Dim strsqk As String = ""
        Dim adoRs As ADODB.Recordset
        Dim typ As Typ
        Dim kat As Kategori
        Dim omr As område
        sök.hyresgäst = hg
        sök.maxhyra = 0
        sök.minstorlek = 0
        sök.inlagd = Now.ToShortDateString.ToString & " " & Now.ToShortTimeString.ToString
        sök.id = 0
        ' Default values are shown in the form: an end date six months ahead, with zero rent and
        ' size.
        sök.tom = Now.AddMonths(6).ToShortDateString.ToString
        sök.kategori = Nothing
        sök.typcoll = New TypCollection

        ' Each list item keeps its Typ in Tag, so checked items can be mapped back to type IDs
        ' after the dialog closes.
        For Each typ In tc
            itm = frmÖnsk.ListView1.Items.Add(typ.Namn)
            itm.Tag = typ
        Next
        For Each kat In kc
            frmÖnsk.ComboBox1.Items.Add(kat)
        Next
        ' The pseudo-area "[Alla]" with Id -1 is listed first; choosing it is saved as area 0 with
        ' no area object.
        omr = New område
        omr.ingåri = Nothing
        omr.Id = -1
        omr.Namn = "[Alla]"
        frmÖnsk.ComboBox2.Items.Add(omr)

        ' Only top-level areas, those with no ingåri, are added directly, each followed by its
        ' sub-areas from bestårav. Sub-areas therefore appear right under their parent, one level
        ' deep.
        For Each omr In omrcoll
            If omr.ingåri Is Nothing Then
                frmÖnsk.ComboBox2.Items.Add(omr)
                Dim lomr As område
                If Not omr.bestårav Is Nothing Then
                    For Each lomr In omr.bestårav
                        frmÖnsk.ComboBox2.Items.Add(lomr)
                    Next
                End If
            End If
        Next
        frmÖnsk.Width = 304
        frmÖnsk.BackColor = progsetting.col2
        frmÖnsk.Button1.BackColor = progsetting.col1
        frmÖnsk.Button2.BackColor = progsetting.col1
        frmÖnsk.sök = sök
        ' Only an OK result inserts a row; any other result returns Nothing and nothing is
        ' written.
        If frmÖnsk.ShowDialog = Windows.Forms.DialogResult.OK Then
            strsqk = "SELECT * FROM Sökande;"
            adoRs = New ADODB.Recordset
            adoRs.Open(strsqk, Conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
            adoRs.AddNew()
            adoRs("Hyresgäst-ID").Value = sök.hyresgäst.HyresgästID
            adoRs("Område-ID").Value = 0
            sök.område = Nothing
            ' With no selection, the area stays 0. A negative Id (the "[Alla]" entry) is reset to
            ' 0 below.
            If Not frmÖnsk.ComboBox2.SelectedItem Is Nothing Then
                adoRs("Område-ID").Value = CType(frmÖnsk.ComboBox2.SelectedItem, område).Id
                sök.område = CType(frmÖnsk.ComboBox2.SelectedItem, område)
                If adoRs("Område-ID").Value < 0 Then
                    adoRs("Område-ID").Value = 0
                    sök.område = Nothing
                End If
            End If
            adoRs("Inlagd").Value = sök.inlagd
            adoRs("Tom").Value = frmÖnsk.DateTimePicker1.Value.ToShortDateString.ToString
            adoRs("Maxhyra").Value = frmÖnsk.MaxBox1.Text
            adoRs("Minstorlek").Value = frmÖnsk.MaxBox2.Text
            adoRs("Kategori-ID").Value = CType(frmÖnsk.ComboBox1.SelectedItem, Kategori).KategoriID
            adoRs("Låstav").Value = 0
            sök.maxhyra = frmÖnsk.MaxBox1.Text
            sök.minstorlek = frmÖnsk.MaxBox2.Text
            sök.kategori = CType(frmÖnsk.ComboBox1.SelectedItem, Kategori)
            sök.tom = frmÖnsk.DateTimePicker1.Value.ToShortDateString.ToString
            sök.typcoll = New TypCollection
            adoRs("Typer").Value = ","
            ' Typer is built with a leading and trailing comma. For example, checked type IDs 3
            ' and 7 give ",3,7,". Each type object is taken from tc by ID into sök.typcoll.
            For Each itm In frmÖnsk.ListView1.CheckedItems
                typ = CType(itm.Tag, Typ)
                sök.typcoll.Add(tc.GetObjektFromID(typ.TypID))
                adoRs("Typer").Value = adoRs("Typer").Value & typ.TypID & ","
            Next
            adoRs("SkapadNär").Value = Now.ToShortDateString & " " & Now.ToShortTimeString.ToString
            adoRs.Update()
            ' The generated ID is read after Update, while the inserted row is still current.
            sök.id = adoRs("Sökande-ID").Value
            adoRs.MoveLast()
            adoRs.Close()
            adoRs = Nothing
            LäggtillÖnskemål = sök
            frmÖnsk = Nothing
        Else
            frmÖnsk = Nothing
            LäggtillÖnskemål = Nothing
        End If
    End Function
End Class
