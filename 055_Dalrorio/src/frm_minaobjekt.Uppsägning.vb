' Event handlers and helpers for the rented-objects form. Most handlers act on a contract or
' notice that was stored in a control's Tag before the click, so that Tag must be filled first.
' The handlers open the termination or transfer dialog, rewrite a contract's rent-free months,
' offset an overpaid notice, import fault reports from a semicolon-separated file, filter the
' object list, and fill the room combo boxes. Every database write goes through ADODB recordsets
' on DalrorioMDI.connobj. Afterwards the handlers re-read contracts from the DalrorioMDI in-memory
' collections, so the form stays in step with what the dialogs changed.
Imports System.Data.SqlClient
Imports System.Data.OleDb
Imports System.Runtime.InteropServices
Imports DevComponents.AdvTree
Imports DevComponents.DotNetBar.Controls

Partial Public Class frm_minaobjekt
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Opens either the transfer dialog or the termination dialog for the contract held in the
    ''' button's Tag, then refreshes the object's contract state. With no Tag, nothing happens.
    ''' </summary>
    Private Sub Butt_Uppsägning_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Butt_Uppsägning.Click
        Dim avtal As cl_skapa.avtal = Nothing
        If Butt_Uppsägning.Tag IsNot Nothing Then
            avtal = CType(Butt_Uppsägning.Tag, cl_skapa.avtal)
        End If
        If avtal Is Nothing Then Exit Sub
        Dim frmÖverlåtelse As frmÖverlåtelse
        Dim frmUppsägning As New frmUppsägning
        Dim ho As cl_skapa.hyresobjekt = avtal.Hyresobjekt
        ' The transfer dialog is used only when the object's category and the program setting both
        ' have brf set. Every other case goes to the termination dialog.
        If ho.Kategori.brf = True And DalrorioMDI.progsetting.brf = True Then
            frmÖverlåtelse = New frmÖverlåtelse
            frmÖverlåtelse.AktivtObjekt = ho
            frmÖverlåtelse.AktivtAvtal = avtal
            frmÖverlåtelse.conn = DalrorioMDI.connobj
            ' The visaguide setting decides whether the dialog opens on its guided panel
            ' (Panel_brf1) or on its plain panel (Panel_brf).
            If DalrorioMDI.progsetting.visaguide = True Then
                frmÖverlåtelse.CurrentPanel = frmÖverlåtelse.Panel_brf1
                frmÖverlåtelse.StartPanel = frmÖverlåtelse.Panel_brf1
            Else
                frmÖverlåtelse.CurrentPanel = frmÖverlåtelse.Panel_brf
                frmÖverlåtelse.StartPanel = frmÖverlåtelse.Panel_brf
            End If
            frmÖverlåtelse.ShowDialog()
            frmÖverlåtelse.Dispose()
            frmÖverlåtelse = Nothing
        Else
            frmUppsägning.AktivtObjekt = ho
            frmUppsägning.AktivtAvtal = avtal
            ' The contract's current end date is handed over separately as oldtom before the
            ' dialog can change avtal.Tom.
            frmUppsägning.oldtom = avtal.Tom
            frmUppsägning.conn = DalrorioMDI.connobj
            frmUppsägning.Database_upps = DalrorioMDI.Database_upps
            If DalrorioMDI.progsetting.visaguide = True Then
                frmUppsägning.CurrentPanel = frmUppsägning.Panel_Avt2
                frmUppsägning.StartPanel = frmUppsägning.Panel_Avt2
            Else
                frmUppsägning.CurrentPanel = frmUppsägning.Panel_Avt
                frmUppsägning.StartPanel = frmUppsägning.Panel_Avt
            End If
            frmUppsägning.ShowDialog()
            frmUppsägning.Dispose()
            frmUppsägning = Nothing
            avtal = DalrorioMDI.Database_avtalcoll.GetObjektFromID(avtal.ID)
            ' Drops upcoming contracts that the dialog removed from the contract collection.
            ' Removing inside For Each would break the enumeration, so each removal exits the loop
            ' and restarts the scan. The scan repeats until a full pass removes nothing.
            If ho.kommandeavtal.Count > 0 Then
                Dim b As Boolean = True
                Do
                    b = True
                    For Each f As cl_skapa.avtal In ho.kommandeavtal
                        If DalrorioMDI.Database_avtalcoll.GetObjektFromID(f.ID) Is Nothing Then
                            ho.kommandeavtal.Remove(f)
                            b = False
                            Exit For
                        End If
                    Next f
                Loop Until b = True
            End If
            ' Re-reads the current contract by ID, because the dialog may have replaced or deleted
            ' it. If the contract is now terminated, the button is disabled so it cannot be
            ' terminated twice.
            If ho.nuvarandeavtal IsNot Nothing Then
                ho.nuvarandeavtal = DalrorioMDI.Database_avtalcoll.GetObjektFromID(ho.nuvarandeavtal.ID)
                If ho.nuvarandeavtal IsNot Nothing Then
                    VisaAvtal(ho.nuvarandeavtal.ID)
                    If ho.nuvarandeavtal.Uppsagt = True Then
                        Butt_Uppsägning.Enabled = False
                    End If
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Lets the user edit the rent-free months of the contract in the Tag. The previous Hyresfritt
    ''' rows for that contract are then replaced by the returned entries. If the dialog returns
    ''' Nothing or an empty collection, the database is left untouched.
    ''' </summary>
    Private Sub Button20_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button20.Click
        Dim av As New Avisering.Class1
        Dim avtal As cl_skapa.avtal
        Dim hyresfri As Avisering.hyresfri
        Dim col As New Collection
        Dim sql As String = ""
        Dim rs As ADODB.Recordset
        If Button20.Tag IsNot Nothing Then
            avtal = CType(Button20.Tag, cl_skapa.avtal)
            av.conn = DalrorioMDI.connobj
            av.progsetting = DalrorioMDI.progsetting
            col = av.Visahyresfriamånader(avtal)
            If col IsNot Nothing Then
                If col.Count > 0 Then
                    sql = "SELECT * FROM Hyresfritt WHERE [Avtals-ID] = " & avtal.ID & ";"
                    rs = New ADODB.RecordsetClass
                    rs.Open(sql, DalrorioMDI.connobj, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                    ' Deletes every existing rent-free row for this contract before anything new
                    ' is written.
                    Do Until rs.EOF = True
                        rs.Delete(ADODB.AffectEnum.adAffectCurrent)
                        rs.MoveNext()
                    Loop
                    rs.Close()
                    ' The collection is 1-based. A first entry whose period is "SLUT" means the
                    ' user removed all rent-free months: the rows stay deleted, the contract's
                    ' list is cleared, and the icon is reset.
                    If CType(col(1), Avisering.hyresfri).period = "SLUT" Then
                        avtal.hyresfri = Nothing
                        Button20.ImageIndex = 8
                        Exit Sub
                    End If
                    ' The whole table is opened only so that AddNew can append one row per
                    ' returned entry.
                    sql = "SELECT * FROM Hyresfritt;"
                    rs = New ADODB.RecordsetClass
                    rs.Open(sql, DalrorioMDI.connobj, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                    For Each hyresfri In col
                        rs.AddNew()
                        rs.Fields("Avtals-ID").Value = avtal.ID
                        rs.Fields("Period").Value = hyresfri.period
                        rs.Fields("Återkommande").Value = hyresfri.återkommande
                        rs.Fields("Gratis").Value = hyresfri.gratis
                        rs.Fields("From").Value = hyresfri.from
                        rs.Fields("Tom").Value = hyresfri.tom
                        rs.Update()
                    Next hyresfri
                    rs.Close()
                    avtal.hyresfri = col
                End If
            End If
            ' Image 8 shows no rent-free months and image 7 shows that some exist. The icon always
            ' follows avtal.hyresfri after the update.
            Button20.ImageIndex = 8
            If avtal.hyresfri IsNot Nothing Then
                Button20.ImageIndex = 7
            End If
        End If
    End Sub
    ''' <summary>
    ''' Offsets an amount from the notice in the Tag against another notice. This is allowed only
    ''' when the notice is overpaid.
    ''' </summary>
    Private Sub Kvittavi_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Kvittavi.Click
        Dim valdAvi As Avisering.avi
        Dim av As New Avisering.Class1
        valdAvi = CType(Kvittavi.Tag, Avisering.avi)
        ' A rest of zero or more means nothing is overpaid. For example, rest -200 passes and rest
        ' 0 is refused.
        If valdAvi.rest >= 0 Then
            MsgBox("Det går bara kvitta ett belopp på en avi mot en annan om avin är överbetald." & nl & _
                   "Denna avi är inte överbetald.", MsgBoxStyle.Exclamation, "Kvitta avi")
            Exit Sub
        End If
        av.conn = DalrorioMDI.connobj
        av.progversion = System.Reflection.Assembly.GetExecutingAssembly().GetName.Version.ToString
        av.kontoplan = DalrorioMDI.Database_kontoplan
        av.ägarcoll = DalrorioMDI.Database_ägarecoll
        av.progsetting = DalrorioMDI.progsetting
        Dim boktkoll As cl_skapa.BokfKto = DalrorioMDI.Database_bokfkonton
        ' With an own chart of accounts turned on, the bookkeeping accounts come from the property
        ' owner instead of the shared set.
        If DalrorioMDI.progsetting.egenkontoplan = True Then
            boktkoll = valdAvi.hyresobjekt.Fastighet.Ägare.bokföringskonton
        End If
        Dim coll As New Collection
        ' On success, the contract's notices are reloaded and the list is redrawn with the same
        ' notice selected.
        If av.KvittaAvi(valdAvi, boktkoll, coll) = True Then
            DalrorioMDI.LäsAvier(valdAvi.avtal, Nothing)
            VisaAvier(valdAvi.hyresobjekt.HyresobjektID, valdAvi)
        End If

    End Sub
    ''' <summary>
    ''' Reads fault reports from a text file, one report per non-blank line split on ";". Reports
    ''' returned by KollaNyaFelanmälningar are appended to Felanmälningar. The function returns True
    ''' whenever no exception occurs.
    ''' </summary>
    Public Function Läsinnyafelanmälningar(ByVal fil As String) As Boolean
        Dim objReader As New System.IO.StreamReader(fil)
        Dim line As String = ""
        Dim nr As Integer = 0
        Dim col() As String
        Dim fast As cl_skapa.Fastighet = Nothing
        Dim ho As cl_skapa.hyresobjekt = Nothing
        Dim sql As String = ""
        Dim rs As ADODB.Recordset
        Dim fel As cl_teknik.fel
        Dim coll As New cl_teknik.FelCollection
        Try
        line = objReader.ReadLine
        Do Until line Is Nothing
            If line.Trim = "" Then
            Else
                fel = New cl_teknik.fel
                nr += 1
                col = line.Split(CChar(";"))
                ' A line needs at least 16 fields, because index 15 is read. A shorter line
                ' throws, and the Finally block still closes the file. Field 12 marks a report on
                ' a property, with the ID in field 1. Field 13 marks a report on an object, with
                ' the ID in field 15.
                If col(12).ToUpper = "TRUE" Then
                    fast = DalrorioMDI.Database_fastcoll.GetObjektFromID(CType(col(1), Int64))
                    ho = Nothing
                ElseIf col(13).ToUpper = "TRUE" Then
                    fast = Nothing
                    ho = DalrorioMDI.Database_hocoll.GetObjektFromID(CType(col(15), Int64))
                End If
                fel.fast = fast
                fel.hyresobjekt = ho
                fel.beskrivning = col(4)
                ' The comparison is case-sensitive. Only the exact text "False" turns the key flag
                ' off, so "false" or "0" give True.
                If col(9) = "False" Then
                    fel.användnyckel = False
                Else
                    fel.användnyckel = True
                End If
                fel.epost = col(8)
                fel.felid = -1
                fel.hyresgäst = Nothing
                fel.mobil = col(7)
                fel.namn = col(5)
                fel.skapad = col(10)
                fel.telefon = col(6)
                coll.Add(fel)
            End If
            line = objReader.ReadLine
        Loop
        Finally
            objReader.Close()
        End Try
        If coll.Count > 0 Then
            Dim Class1 As New cl_teknik.Class1
            Class1.progsetting = DalrorioMDI.progsetting
            Class1.Conn = DalrorioMDI.connobj
            ' Only the collection returned here is stored, not every line read from the file.
            Dim coll2 As cl_teknik.FelCollection = Class1.KollaNyaFelanmälningar(coll)
            If coll2 IsNot Nothing Then
                If coll2.Count > 0 Then
                    sql = "SELECT * From Felanmälningar;"
                    rs = New ADODB.RecordsetClass
                    rs.Open(sql, DalrorioMDI.connobj, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                    For Each fel In coll2
                        rs.AddNew()
                        If fel.hyresobjekt IsNot Nothing Then rs.Fields("Hyresobjekt-ID").Value = fel.hyresobjekt.HyresobjektID
                        rs.Fields("Beskrivning").Value = fel.beskrivning
                        rs.Fields("Fastighets-ID").Value = 0
                        rs.Fields("Fastighets-ID").Value = 0
                        rs.Fields("Fastighets-ID").Value = 0
                        rs.Fields("Fastighets-ID").Value = 0
                        rs.Fields("Fastighets-ID").Value = 0
                        rs.Fields("Fastighets-ID").Value = 0
                        rs.Fields("Fastighets-ID").Value = 0
                        ' Fastighets-ID defaults to 0 and gets the property's ID only when the
                        ' report was tied to a property.
                        If fel.fast IsNot Nothing Then rs.Fields("Fastighets-ID").Value = fel.fast.ID
                        rs.Update()
                    Next fel
                    rs.Close()
                End If
            End If
        End If
        Return True
    End Function
    ''' <summary>
    ''' CheckBox1 excludes CheckBox5 and CheckBox7. Checking it lists vacant objects and enables
    ''' MaxBox9.
    ''' </summary>
    Private Sub CheckBox1_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckBox1.CheckedChanged
        Dim nyckeln As String
        If CheckBox1.Checked = True Then
            CheckBox5.Checked = False
            CheckBox7.Checked = False
            MaxBox9.Enabled = True
            ' The vacant objects, of the owner or property chosen in ComboBoxEx1 if one is.
            VisaObjekt(Nothing, "outhyrt", CType(ComboBoxEx1.SelectedItem, cl_skapa.cb_item))
        ElseIf CheckBox7.Checked = False And CheckBox5.Checked = False Then
            If ComboBoxEx1.Visible Then
                nyckeln = ComboBoxEx1.Text.Trim
            Else
                nyckeln = MaxBox9.Text.Trim
            End If
            ' A selected combo item already narrows the list, so the text key is passed as an
            ' empty string.
            If ComboBoxEx1.SelectedItem IsNot Nothing Then
                VisaObjekt(Nothing, "", CType(ComboBoxEx1.SelectedItem, cl_skapa.cb_item))
            Else
                VisaObjekt(Nothing, nyckeln, CType(ComboBoxEx1.SelectedItem, cl_skapa.cb_item))
            End If
        End If
    End Sub

    ''' <summary>
    ''' Fills ComboBox5 with room types and ComboBox7 with the rooms of the given object. If no
    ''' object is given, the property's spaces are used. The previous room choice is kept if it
    ''' still exists.
    ''' </summary>
    Public Sub VisaSelRum(ByVal ho As cl_skapa.hyresobjekt, ByVal fast As cl_skapa.Fastighet)

        Dim rh As cl_teknik.horum
        Dim funnen As Boolean = False
        ComboBox5.Items.Clear()
        ' The current room is saved before the lists are cleared, so it can be selected again at
        ' the end.
        Dim horum As cl_teknik.horum = CType(ComboBox7.SelectedItem, cl_teknik.horum)
        ComboBox7.Items.Clear()
        ComboBox8.Items.Clear()
        ' All three combos stay disabled unless rooms are found. ComboBox8 is only cleared here.
        ComboBox5.Enabled = False
        ComboBox7.Enabled = False
        ComboBox8.Enabled = False

        If ho IsNot Nothing Then
            If ho.rumcoll IsNot Nothing Then
                If ho.rumcoll.Count > 0 Then
                    ' A leading "[Alla rum]" entry with id -1 stands for all rooms. It is added to
                    ' both combos so their entries stay in the same order.
                    rh = New cl_teknik.horum
                    rh.rumstyp = New cl_teknik.rum
                    rh.rumstyp.Namn = "[Alla rum]"
                    rh.rumstyp.id = -1
                    ComboBox5.Items.Add(rh.rumstyp)
                    ComboBox7.Items.Add(rh)
                    For Each rh In ho.rumcoll
                        ComboBox5.Items.Add(rh.rumstyp)
                        ComboBox7.Items.Add(rh)
                    Next rh
                    ComboBox5.Enabled = True
                    ComboBox7.Enabled = True
                End If
            End If
        ElseIf fast IsNot Nothing Then
            If fast.rumcoll IsNot Nothing Then
                If fast.rumcoll.Count > 0 Then
                    rh = New cl_teknik.horum
                    rh.rumstyp = New cl_teknik.rum
                    ' Properties use the same id -1 placeholder, with the text "[Alla utrymmen]".
                    rh.rumstyp.Namn = "[Alla utrymmen]"
                    rh.rumstyp.id = -1
                    ComboBox5.Items.Add(rh.rumstyp)
                    ComboBox7.Items.Add(rh)
                    For Each rh In fast.rumcoll
                        ComboBox5.Items.Add(rh.rumstyp)
                        ComboBox7.Items.Add(rh)
                    Next rh
                    ComboBox7.Enabled = True
                    ComboBox5.Enabled = True
                End If
            End If
        End If
        ' The match is made on rumstyp.id, not on object identity, because the items are new
        ' instances. If the old choice is missing, or there was none, the first entry ("all") is
        ' selected.
        If ComboBox7.Items.Count > 0 Then
            If horum IsNot Nothing Then
                funnen = False
                For Each he As cl_teknik.horum In ComboBox7.Items
                    If he.rumstyp.id = horum.rumstyp.id Then
                        ComboBox7.SelectedItem = he
                        funnen = True
                        Exit For
                    End If
                Next
                If funnen = False Then
                    ComboBox7.SelectedIndex = 0
                End If
            Else
                ComboBox7.SelectedIndex = 0
            End If
        End If
    End Sub

End Class
