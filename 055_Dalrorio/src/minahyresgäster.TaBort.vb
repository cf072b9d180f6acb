' Deletes the item selected in this register window, choosing the register by the window's Text
' caption and, for service agreements, by the selected tab. Each branch opens updatable ADO
' recordsets on the shared DalrorioMDI.connobj. It first looks for rows in other tables that still
' refer to the item, then refuses, clears those references or deletes them, and asks the user to
' confirm before removing the row. Once the database row is gone, the matching object is removed
' from the caches held on DalrorioMDI, on the selected owner curräg or on pantho, or those caches
' are reloaded, and the list, grid or tree is updated. A few registers hand the work to the
' cl_skapa.Class1 helper or to the domain object's own Delete method and act only on its Boolean
' result.
Imports cl_kontrakt.kontrakt
Imports DevExpress.XtraGrid.Views.Grid
Imports GrapeCity.ActiveReports.Document.Section
Imports DevExpress.XtraPrinting
Imports System.Data.OleDb
Imports System.Net.Mail
Imports DevExpress.XtraRichEdit.Commands
Imports cl_sql.SqlHandler
Imports DevExpress.XtraEditors.Filtering.Templates
Imports GrapeCity.ActiveReports.ReportsErrors
Imports DevExpress.XtraPrinting.Control
Imports DevExpress.Office.History
Imports cl_teknik.Text_funktioner
Imports DevExpress.CodeParser
Imports DevExpress.XtraReports.Expressions
Imports System.IO

Partial Public Class minahyresgäster
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Removes the record behind the current selection. A caption that matches none of the compared
    ''' register names falls through every ElseIf and does nothing. Most branches keep the same
    ''' order: look for referring rows, refuse or clean them up, confirm, delete through the
    ''' recordset that is still positioned on the row, then update caches and the view.
    ''' </summary>
    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        Dim sql As String = ""
        ' rs holds the main recordset of a branch and usually stays on the row that will be
        ' deleted. rs2, and a local rs3 in two branches, serve the side queries so that rs keeps
        ' its cursor position.
        Dim rs, rs2 As ADODB.Recordset
        Dim kategori As cl_skapa.Kategori
        ' delka1 receives the shared connection and program settings before any branch runs. The
        ' bank, owner and property branches call its ChangeBank, TabortÄG and TabortFastighet
        ' methods.
        Dim delka1 As New cl_skapa.Class1
        Dim omr As cl_skapa.område
        ' Becomes True when the user has already agreed to drop applicants' wishes for the
        ' category, so the second question for the category itself is skipped further down.
        Dim ta_bort_kategori As Boolean = False
        Dim typ As cl_skapa.Typ
        Dim crlf As String = vbCrLf
        delka1.Conn = DalrorioMDI.connobj
        delka1.progsetting = DalrorioMDI.progsetting

        ' Categories are refused while any rental object uses them. Applicants whose wish is the
        ' category are deleted after a confirmation, before the category row itself is removed.
        If Text = "Kategorier" Then
            ' The ListViewItem's Tag carries the domain object. Item(0) needs a selected row and
            ' throws when the selection is empty.
            kategori = ListView1.SelectedItems.Item(0).Tag
            sql = "SELECT * FROM Hyresobjekt WHERE [Kategori-ID] = " & kategori.KategoriID & ";"
            rs = New ADODB.Recordset
            ' Cursor type 2 and lock type 3 are ADO's adOpenDynamic and adLockOptimistic. They
            ' give an updatable recordset, and every Open in this handler uses them so that Delete
            ' and field assignments write back to the table.
            rs.Open(sql, DalrorioMDI.connobj, 2, 3)
            If rs.EOF = False Then
                ' The branch ends with this warning. No row is touched while a rental object still
                ' points at the category.
                MsgBox("Det finns hyresobjekt med denna kategori." & crlf & "Det går därför inte ta bort den.", MsgBoxStyle.Exclamation, "Ta bort")
                rs.Close()
                rs = Nothing
            Else
                rs.Close()
                rs = Nothing
                sql = "SELECT * FROM Sökande WHERE [Kategori-ID] = " & kategori.KategoriID & ";"
                rs = New ADODB.Recordset
                rs.Open(sql, DalrorioMDI.connobj, 2, 3)
                If rs.EOF = False Then
                    ' Yes deletes every matching applicant row at once, before the category row is
                    ' looked up. No closes the recordset and leaves the handler with nothing
                    ' changed.
                    If MsgBox("Det finns sökande med denna kategori som önskemål." & crlf & "Tar Ni bort kategorin så försvinner dessa sökandes önskemål." & crlf & crlf & "Ta bort kategorin?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, "Ta bort") = MsgBoxResult.Yes Then
                        ta_bort_kategori = True
                        ' Delete with adAffectCurrent removes the row under the cursor and
                        ' MoveNext steps past it, so the loop clears the whole result set one row
                        ' at a time.
                        Do Until rs.EOF = True
                            rs.Delete(ADODB.AffectEnum.adAffectCurrent)
                            rs.MoveNext()
                        Loop
                    Else
                        rs.Close()
                        rs = Nothing
                        Exit Sub
                    End If
                    rs.Close()
                    rs = Nothing
                Else
                    rs.Close()
                    rs = Nothing
                End If
                ' The category row is reopened by its ID. If no row matches (EOF), neither a
                ' delete nor a message follows.
                sql = "SELECT * FROM Kategorier WHERE [Kategori-ID] = " & kategori.KategoriID & ";"
                rs = New ADODB.Recordset
                rs.Open(sql, DalrorioMDI.connobj, 2, 3)
                If rs.EOF = False Then
                    ' After a Yes at the applicant question the category goes without a second
                    ' question. Otherwise the plain confirmation in the Else part guards the
                    ' delete.
                    If ta_bort_kategori = True Then
                        rs.Delete(ADODB.AffectEnum.adAffectCurrent)
                        ' Categories are cached either on the selected owner curräg or in the
                        ' global DalrorioMDI list. The object is removed from whichever of the two
                        ' is in use, matching how the list was filled.
                        If Not curräg Is Nothing Then
                            curräg.kategorier.Remove(kategori)
                        Else
                            DalrorioMDI.Database_kategorier.Remove(kategori)
                        End If

                        ' Removing the ListViewItem keeps the view in step without reloading it
                        ' from the database.
                        ListView1.SelectedItems.Item(0).Remove()
                        MsgBox("Kategorin är borttagen.", MsgBoxStyle.Information, "Klart")
                    Else
                        If MsgBox("Vill Ni verkligen ta bort " & kategori.Namn & "?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Ta bort") = MsgBoxResult.Yes Then
                            rs.Delete(ADODB.AffectEnum.adAffectCurrent)
                            If Not curräg Is Nothing Then
                                curräg.kategorier.Remove(kategori)
                            Else
                                DalrorioMDI.Database_kategorier.Remove(kategori)
                            End If

                            ListView1.SelectedItems.Item(0).Remove()
                            MsgBox("Kategorin är borttagen.", MsgBoxStyle.Information, "Klart")
                        End If

                    End If
                End If


                ' A single Close here covers every path through the category lookup that did not
                ' exit earlier.
                rs.Close()

            End If
        ElseIf Text = "E-faktura bank" Then
            ' For e-invoice banks, the selected bank is loaded from EBanker, edited through
            ' ChangeBank and written back, and then the cached bank collection is rebuilt from the
            ' table.
            Dim eb As cl_skapa.efakturabank = Nothing
            Dim bidstr As Long = 0
            ' The Tag is converted to Long inside Try. With no selection or a Tag that cannot
            ' convert, the caught exception leaves the ID at 0, which skips the rest of the
            ' branch.
            Try
                bidstr = ListView1.SelectedItems.Item(0).Tag
            Catch ex As Exception
                bidstr = 0
            End Try
            If bidstr > 0 Then
                sql = "SELECT * FROM EBanker WHERE [Bank-ID] = " & bidstr & ";"
                rs = New ADODB.Recordset
                rs.Open(sql, DalrorioMDI.connobj, 2, 3)
                ' The object is built only when the ID matches a row. For an unknown ID eb stays
                ' Nothing and the edit step is skipped.
                If rs.EOF = False Then
                    eb = New cl_skapa.efakturabank
                    eb.Namn = rs.Fields.Item("Namn").Value
                    eb.kod = rs.Fields.Item("Kod").Value
                    eb.identitet = rs.Fields.Item("ID").Value
                    eb.id = rs.Fields.Item("Bank-ID").Value
                End If
                rs.Close()
                rs = Nothing
                If Not eb Is Nothing Then
                    ' The object returned by ChangeBank replaces eb. Its id, not bidstr, selects
                    ' the row that receives the new Namn, Kod and ID values.
                    eb = delka1.ChangeBank(eb)
                    sql = "SELECT * FROM EBanker WHERE [Bank-ID] = " & eb.id & ";"
                    rs = New ADODB.Recordset
                    rs.Open(sql, DalrorioMDI.connobj, 2, 3)
                    If rs.EOF = False Then
                        rs.Fields.Item("Namn").Value = eb.Namn
                        rs.Fields.Item("Kod").Value = eb.kod
                        rs.Fields.Item("ID").Value = eb.identitet
                    End If
                    rs.Close()
                    rs = Nothing
                    visaBanker()
                End If

                ' The cache is replaced by a new collection filled from every EBanker row in name
                ' order. This runs whenever bidstr is positive, even when no row matched and
                ' nothing was edited.
                DalrorioMDI.Database_efakturabanker = New cl_skapa.Efakturabanker
                sql = "SELECT * FROM EBanker ORDER BY Namn;"
                rs = New ADODB.Recordset
                rs.Open(sql, DalrorioMDI.connobj, 2, 3)
                Do Until rs.EOF = True
                    eb = New cl_skapa.efakturabank
                    eb.Namn = rs.Fields.Item("Namn").Value
                    eb.kod = rs.Fields.Item("Kod").Value
                    eb.identitet = rs.Fields.Item("ID").Value
                    eb.id = rs.Fields.Item("Bank-ID").Value
                    DalrorioMDI.Database_efakturabanker.Add(eb)

                    rs.MoveNext()
                Loop
                rs.Close()
                rs = Nothing
            End If

        ElseIf Text = "Motpart" Then

            ' Counterparties are blocked while any tenant row carries the same Motpart-ID;
            ' otherwise they are deleted after a Yes/No question.
            Dim hgobj As cl_skapa.motpart = ListView1.SelectedItems.Item(0).Tag
            sql = "SELECT * FROM Hyresgäster WHERE [Motpart-ID] = " & hgobj.id & ";"
            rs = New ADODB.Recordset
            rs.Open(sql, DalrorioMDI.connobj, 2, 3)
            If rs.EOF = False Then
                MsgBox("Det finns hyresgäster med denna motpart." & crlf & "Det går därför inte ta bort den.", MsgBoxStyle.Exclamation, "Ta bort")
                rs.Close()
                rs = Nothing
            Else
                rs.Close()
                rs = Nothing
                sql = "SELECT * FROM Motpart WHERE [Motpart-ID] = " & hgobj.id & ";"
                rs = New ADODB.Recordset
                rs.Open(sql, DalrorioMDI.connobj, 2, 3)
                If rs.EOF = False Then

                    ' The Motpart row is deleted only on Yes. visahg(Nothing) further down runs
                    ' after the lookup whatever the answer was.
                    If MsgBox("Vill Ni verkligen ta bort " & hgobj.namn & "?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Ta bort") = MsgBoxResult.Yes Then
                        rs.Delete(ADODB.AffectEnum.adAffectCurrent)
                        MsgBox("Motparten är borttagen.", MsgBoxStyle.Information, "Klart")
                    End If
                End If
                rs.Close()
                rs = Nothing
                visahg(Nothing)
            End If

        ElseIf Text = "Serviceavtal" And TabControl1.SelectedTab Is TabItem1 Then
            ' On the first tab of service agreements, Button4.Tag holds just the agreement ID, and
            ' the whole Serviceavtal row is deleted.
            Dim savtalid As Long = Button4.Tag
            sql = "SELECT * FROM Serviceavtal WHERE [Savtal-ID] = " & savtalid & ";"
            rs = New ADODB.Recordset
            rs.Open(sql, DalrorioMDI.connobj, 2, 3)
            If rs.EOF = False Then

                ' Both answers close the recordset and exit inside this block. The Close after End
                ' If therefore runs only when the ID matched no row.
                If MsgBox("Vill Ni verkligen ta bort serviceavtalet för " & rs.Fields.Item("Avtalstyp").Value & "?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Ta bort") = MsgBoxResult.Yes Then
                    rs.Delete(ADODB.AffectEnum.adAffectCurrent)
                    rs.Close()
                    rs = Nothing
                    VisaServiceavtal(Nothing)
                    MsgBox("Serviceavtalet är borttaget.", MsgBoxStyle.Information, "Klart")
                    Exit Sub
                Else
                    rs.Close()
                    rs = Nothing
                    Exit Sub
                End If
            End If
            rs.Close()
            rs = Nothing
        ElseIf Text = "Serviceavtal" And TabControl1.SelectedTab Is TabItem2 Then

            ' The Tag is expected as agreement ID and property ID separated by a comma. For
            ' example, "15,7" gives savtalid 15 and fastid 7; a Tag without a comma makes sa(1)
            ' throw.
            Dim sa() As String = CStr(Button4.Tag).Split(",")
            Dim savtalid As Long = sa(0)
            Dim fastid As Long = sa(1)

            Dim fastarray1(), fastid2 As String
            Dim str As String = ""
            sql = "SELECT * FROM Serviceavtal WHERE [Savtal-ID] = " & savtalid & ";"
            rs = New ADODB.Recordset
            rs.Open(sql, DalrorioMDI.connobj, 2, 3)
            If rs.EOF = False Then
                ' The Fastigheter column is split on commas into the property IDs that the
                ' agreement covers.
                fastarray1 = CStr(rs.Fields.Item("Fastigheter").Value).Split(",")


                ' The property name comes from the cached property collection and is used only in
                ' the question text.
                Dim fbn As String = DalrorioMDI.Database_fastcoll.GetObjektFromID(fastid).Namn

                If MsgBox("Vill Ni verkligen ta bort serviceavtalet för " & rs.Fields.Item("Avtalstyp").Value & " på fastigheten " & fbn & "?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Ta bort") = MsgBoxResult.Yes Then

                    ' Every entry except fastid is re-appended with a trailing comma. For example,
                    ' Fastigheter "3,7,9" with fastid 7 builds "3,9,".
                    For Each tmp As String In fastarray1
                        If CLng(tmp) = fastid Then
                        Else
                            str &= tmp & ","
                        End If
                    Next


                    ' The trailing comma is cut off, turning "3,9," into "3,9". When the removed
                    ' property was the only one, str stays empty and the empty string is stored.
                    If str.Length > 1 Then
                        str = str.Substring(0, str.Length - 1)
                    End If

                    rs.Fields.Item("Fastigheter").Value = str
                    ' Update commits the new field value before VisaServiceavtal redraws the
                    ' agreements.
                    rs.Update()

                    VisaServiceavtal(Nothing)
                    MsgBox("Serviceavtalet är borttaget.", MsgBoxStyle.Information, "Klart")

                End If


            End If
            rs.Close()
            rs = Nothing
        ElseIf Text = "Fastighetsägare" Then
            ' The Tag holds the owner object. TabortÄG does the removal and its own checks, and a
            ' True result is the signal that caches and views must follow.
            Dim frägare As cl_skapa.Fastägare = ListView1.SelectedItems.Item(0).Tag
            If delka1.TabortÄG(frägare) = True Then


                DalrorioMDI.Database_ägarecoll.Remove(frägare)
                ' The objects window is refreshed only when it is open. When mo_visaalla is False,
                ' its ComboBoxEx1 selection is cleared and FyllSelekteringsBox(False) is run
                ' before VisaObjekt, so the removed owner is not left selected there.
                If Not DalrorioMDI.frmMinaObjekt Is Nothing Then
                    If DalrorioMDI.progsetting.mo_visaalla = False Then
                        DalrorioMDI.frmMinaObjekt.ComboBoxEx1.SelectedItem = Nothing
                        DalrorioMDI.frmMinaObjekt.FyllSelekteringsBox(False)
                        DalrorioMDI.frmMinaObjekt.VisaObjekt(Nothing, "", Nothing)
                    Else
                        DalrorioMDI.frmMinaObjekt.VisaObjekt(Nothing, "", Nothing)
                    End If
                End If
                visafastäg()
            End If

        ElseIf Text = "Stadsdelsförvaltningar" Then
            Dim msgres As MsgBoxResult = MsgBoxResult.No
            ' For districts, tenants that point at the district are detached on Yes by writing 0
            ' into their Stadsdel-ID, and then the district is deleted.
            Dim sd As cl_skapa.stadsdel = ListView1.SelectedItems.Item(0).Tag
            sql = "SELECT * FROM Hyresgäster WHERE [Stadsdel-ID] = " & sd.id & ";"
            rs = New ADODB.Recordset
            rs.Open(sql, DalrorioMDI.connobj, 2, 3)
            If rs.EOF = False Then
                ' A No here leaves the tenant rows untouched and falls through to the general
                ' confirmation below, where a Yes still deletes the district.
                msgres = MsgBox("Det finns hyresäster kopplade till denna stadsdel." & crlf & crlf & "Skall stadsdelsnämnden ändå tas bort?.", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Ta bort")
                If msgres = MsgBoxResult.Yes Then
                    Do Until rs.EOF = True
                        ' 0 replaces the district reference. Update commits each row before
                        ' MoveNext moves on.
                        rs.Fields.Item("Stadsdel-ID").Value = 0
                        rs.Update()
                        rs.MoveNext()
                    Loop
                    rs.Close()
                    rs = Nothing
                    ' The delete goes through the stadsdel object's own Delete on the shared
                    ' connection, after no tenant row refers to it any more. visastadsdel(0) then
                    ' redraws the list before the handler returns.
                    sd.Delete(DalrorioMDI.connobj)
                    visastadsdel(0)
                    Exit Sub
                End If


            End If
            rs.Close()
            rs = Nothing
            ' This question is reached when no tenant uses the district or when the first question
            ' was answered No. visastadsdel(0) runs after it whatever the answer.
            If MsgBox("Vill Ni verkligen ta bort denna stadsdel?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Ta bort") = MsgBoxResult.Yes Then
                sd.Delete(DalrorioMDI.connobj)

            End If
            visastadsdel(0)
        ElseIf Text = "Verksamhetsinriktning" Then
            Dim msgres As MsgBoxResult = MsgBoxResult.No
            Dim verk As cl_skapa.verksamhet = ListView1.SelectedItems.Item(0).Tag
            sql = "SELECT * FROM Avtal WHERE [Verksamhet-ID] = " & verk.id & ";"
            rs = New ADODB.Recordset
            rs.Open(sql, DalrorioMDI.connobj, 2, 3)
            If rs.EOF = False Then
                msgres = MsgBox("Det finns avtal kopplade till denna verksamhetsinriktning." & crlf & crlf & "Skall verksamhetsinriktningen ändå tas bort?.", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Ta bort")
                If msgres = MsgBoxResult.Yes Then
                    Do Until rs.EOF = True
                        ' Each linked agreement gets 0 in Verksamhet-ID and is saved with Update
                        ' before the cursor moves on.
                        rs.Fields.Item("Verksamhet-ID").Value = 0
                        rs.Update()
                        rs.MoveNext()
                    Loop
                    rs.Close()
                    rs = Nothing
                    verk.Delete(DalrorioMDI.connobj)
                    Exit Sub
                End If


            End If
            rs.Close()
            rs = Nothing
            If MsgBox("Vill Ni verkligen ta bort denna verksamhetsinriktning?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Ta bort") = MsgBoxResult.Yes Then
                verk.Delete(DalrorioMDI.connobj)

            End If
            visaVerksamhet(0)
        ElseIf Text = "Kontakter" Then
            Dim kontakt As cl_skapa.extkontakt = ListView1.SelectedItems.Item(0).Tag
            sql = "SELECT * FROM Externakontakter WHERE [Kontakt-ID] = " & kontakt.ID & ";"
            rs = New ADODB.Recordset
            rs.Open(sql, DalrorioMDI.connobj, 2, 3)
            If rs.EOF = False Then

                If MsgBox("Vill Ni verkligen ta bort kontakten " & kontakt.Namn & "?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Ta bort") = MsgBoxResult.Yes Then

                    ' The deeds are joined to their rental objects so the refusal message can name
                    ' the object of the first matching deed.
                    sql = "SELECT Pantbrev.[Långivare-ID], Hyresobjekt.Namn"
                    sql &= " FROM Pantbrev INNER JOIN Hyresobjekt ON Pantbrev.[Hyresobjekt-ID] = Hyresobjekt.[HyresObjekt-ID]"
                    sql &= " WHERE (((Pantbrev.[Långivare-ID])=" & kontakt.ID & "));"
                    rs2 = New ADODB.Recordset
                    rs2.Open(sql, DalrorioMDI.connobj, 2, 3)

                    If rs2.EOF = False Then
                        MsgBox(kontakt.Namn & " är kopplad till ett pantbrev för objekt (" & rs2.Fields.Item("Namn").Value & ") och går därför inte ta bort.", MsgBoxStyle.Information, "Ta bort")
                        rs2.Close()
                        rs2 = Nothing
                        rs.Close()
                        rs = Nothing
                        Exit Sub
                    Else
                        rs2.Close()
                        rs2 = Nothing
                        ' The service agreement check runs only when no deed matched. Its first
                        ' hit supplies the Avtalstyp shown in the message.
                        sql = "SELECT * FROM Serviceavtal WHERE [Kontakt-ID] = " & kontakt.ID & ";"
                        rs2 = New ADODB.Recordset
                        rs2.Open(sql, DalrorioMDI.connobj, 2, 3)
                        If rs2.EOF = False Then
                            MsgBox(kontakt.Namn & " är kopplad till ett serviceavtal (" & rs2.Fields.Item("Avtalstyp").Value & ") och går därför inte ta bort.", MsgBoxStyle.Information, "Ta bort")
                            rs2.Close()
                            rs2 = Nothing
                            rs.Close()
                            rs = Nothing
                            Exit Sub
                        Else
                            rs2.Close()
                            rs2 = Nothing
                        End If
                    End If


                    ' rs is still positioned on the contact row, which was opened before the side
                    ' queries ran in rs2.
                    rs.Delete(ADODB.AffectEnum.adAffectCurrent)

                    ' The cached contact is matched by ID rather than by reference. Exit For stops
                    ' the enumeration right after the collection has been changed.
                    For Each kont As cl_skapa.extkontakt In DalrorioMDI.Database_extkontcoll
                        If kont.ID = kontakt.ID Then
                            DalrorioMDI.Database_extkontcoll.Remove(kont)
                            Exit For
                        End If
                    Next
                    ListView1.SelectedItems.Item(0).Remove()
                    MsgBox("Kontakten är borttagen.", MsgBoxStyle.Information, "Klart")

                End If


            End If
            rs.Close()
            rs = Nothing
        ElseIf Text = "Pantsättning" Then
            ' For mortgage deeds, the row is deleted after confirmation, and the deed with the
            ' same id is dropped from pantho.pantbrev.
            Dim pantbrev As cl_brf.pantbrev = ListView1.SelectedItems.Item(0).Tag
            sql = "SELECT * FROM Pantbrev WHERE [Pantbrev-ID] = " & pantbrev.id & ";"
            rs = New ADODB.Recordset
            rs.Open(sql, DalrorioMDI.connobj, 2, 3)
            If rs.EOF = False Then

                If MsgBox("Vill Ni verkligen ta bort pantsättning med nummer " & pantbrev.nr & "?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Ta bort") = MsgBoxResult.Yes Then

                    rs.Delete(ADODB.AffectEnum.adAffectCurrent)

                    ' The matching is done by id, and Exit For ends the loop as soon as the
                    ' collection being walked has lost an element.
                    For Each pan As cl_brf.pantbrev In pantho.pantbrev
                        If pan.id = pantbrev.id Then
                            pantho.pantbrev.Remove(pan)
                            Exit For
                        End If
                    Next
                    ListView1.SelectedItems.Item(0).Remove()
                    MsgBox("Pantsättningen är borttagen.", MsgBoxStyle.Information, "Klart")

                End If


            End If
            rs.Close()

        ElseIf Text = "Område" Then
            ' ta_bort_fast is set only after the area row has been deleted. It gates the
            ' Områdestruktur cleanup further down.
            Dim ta_bort_fast As Boolean = False
            ' The area comes from the selected tree node (selnod); with no node selected the
            ' handler does nothing.
            If selnod Is Nothing Then
                Exit Sub
            End If
            omr = selnod.Tag
            sql = "SELECT * FROM Fastigheter WHERE [Område-ID] = " & omr.Id & ";"
            rs = New ADODB.Recordset
            rs.Open(sql, DalrorioMDI.connobj, 2, 3)
            ' When properties lie in the area and the user agrees, each property is detached both
            ' in memory and in the table before the area row is touched. A No exits with nothing
            ' changed.
            If rs.EOF = False Then
                If MsgBox("Det finns fastigheter som ligger i detta område." & crlf & "Skall området ändå tas bort?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Ta bort") = MsgBoxResult.No Then
                    rs.Close()
                    rs = Nothing
                    Exit Sub
                Else
                    Do Until rs.EOF = True
                        ' The current row's Fastighets-ID finds the cached property so that its
                        ' område is cleared, and then the row's Område-ID is set to 0 and saved.
                        DalrorioMDI.Database_fastcoll.GetObjektFromID(rs.Fields.Item("Fastighets-ID").Value).område = Nothing
                        rs.Fields.Item("Område-ID").Value = 0
                        rs.Update()
                        rs.MoveNext()
                    Loop
                End If
            End If
            rs.Close()
            rs = Nothing
            sql = "SELECT * FROM Område WHERE [Område-ID] = " & omr.Id & ";"
            rs = New ADODB.Recordset
            rs.Open(sql, DalrorioMDI.connobj, 2, 3)
            If rs.EOF = False Then

                ' A No here leaves the properties detached by the step above; only the area row
                ' and its links stay.
                If MsgBox("Vill Ni verkligen ta bort " & omr.Namn & "?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Ta bort") = MsgBoxResult.Yes Then

                    rs.Delete(ADODB.AffectEnum.adAffectCurrent)
                    ta_bort_fast = True
                    ' Child areas lose their ingåri link. The area is then removed from every
                    ' cached parent's bestårav and from the global area collection.
                    If Not omr.bestårav Is Nothing Then
                        For Each x As cl_skapa.område In omr.bestårav
                            x.ingåri = Nothing
                        Next
                    End If
                    For Each o As cl_skapa.område In DalrorioMDI.Database_Områdescoll
                        If Not o.bestårav Is Nothing Then
                            ' IDs are compared, but the omr reference itself is removed. Exit For
                            ' ends the walk over bestårav right after that list changed.
                            For Each x As cl_skapa.område In o.bestårav
                                If x.Id = omr.Id Then
                                    o.bestårav.Remove(omr)
                                    Exit For
                                End If
                            Next
                        End If
                    Next
                    DalrorioMDI.Database_Områdescoll.Remove(omr)

                    ' Applicant rows whose single Område-ID is this area are deleted outright.
                    sql = "SELECT * FROM Sökande WHERE [Område-ID] = " & omr.Id & ";"
                    Dim rs3 As New ADODB.Recordset
                    rs3.Open(sql, DalrorioMDI.connobj, 2, 3)
                    Do Until rs3.EOF = True
                        rs3.Delete(ADODB.AffectEnum.adAffectCurrent)
                        rs3.MoveNext()
                    Loop
                    rs3.Close()
                    rs3 = Nothing

                    Dim str As String = ""
                    ' Errors anywhere in this block are caught and ignored. No message is shown in
                    ' that case and the handler goes on to LäsSökande.
                    Try
                        ' Every applicant's Område field is rewritten as a comma-separated list
                        ' without this area. For example, with Id 12, "4,12,,7" becomes "4,7,",
                        ' because the matching entry and empty entries are skipped and each kept
                        ' entry keeps its trailing comma.
                        sql = "SELECT * FROM Sökande;"
                        rs3 = New ADODB.Recordset
                        rs3.Open(sql, DalrorioMDI.connobj, 2, 3)
                        Do Until rs3.EOF = True
                            str = ""
                            ' Rows with a null Område are skipped. Rows that do not contain the ID
                            ' are still rewritten, which changes only their comma layout.
                            If Not rs3.Fields.Item("Område").Value Is DBNull.Value Then
                                Dim aa() As String = CStr(rs3.Fields.Item("Område").Value).Split(",")
                                For Each ss As String In aa
                                    If ss = CStr(omr.Id) OrElse ss = "" Then
                                    Else
                                        str &= ss & ","
                                    End If
                                Next
                                ' The rebuilt string is stored and committed with Update on each
                                ' applicant row that had a value.
                                rs3.Fields.Item("Område").Value = str
                                rs3.Update()
                            End If

                            rs3.MoveNext()
                        Loop
                        rs3.Close()
                        rs3 = Nothing
                        If ta_bort_fast = True Then
                            ' Structure rows name the area in either Område-ID1 or Område-ID2, so
                            ' both columns are matched. rs, still open on the deleted area row, is
                            ' closed before it is reused here.
                            sql = "SELECT * FROM Områdestruktur WHERE [Område-ID1] = " & omr.Id & " OR [Område-ID2] = " & omr.Id & ";"
                            rs.Close()
                            rs = New ADODB.Recordset
                            rs.Open(sql, DalrorioMDI.connobj, 2, 3)
                            Do Until rs.EOF = True
                                rs.Delete(ADODB.AffectEnum.adAffectCurrent)
                                rs.MoveNext()
                            Loop
                            rs.Close()
                            rs = Nothing
                            visaomr()
                        End If

                        MsgBox("Området är borttagen.", MsgBoxStyle.Information, "Klart")


                    Catch ex As Exception

                    End Try

                    ' Applicants are reloaded after the Sökande table changed, whether or not the
                    ' Try block finished.
                    DalrorioMDI.LäsSökande()

                End If

            End If
            ' rs is Nothing after the structure cleanup and still open on the other paths, hence
            ' the check before Close.
            If Not rs Is Nothing Then rs.Close()
            rs = Nothing


            ' Both buttons are disabled at the end of the area branch, including when the user
            ' declined.
            Button3.Enabled = False
            Button4.Enabled = False

        ElseIf Text = "Fastigheter" Then
            ' The Tag is an address object. The property it belongs to is what TabortFastighet
            ' receives, and a True result brings up the restart notice and visafast.
            Dim faststr As cl_skapa.Fastighetsadress = ListView1.SelectedItems.Item(0).Tag

            Dim frm As cl_skapa.Fastighet = faststr.Fastighet
            If delka1.TabortFastighet(frm) = True Then
                MsgBox("Ni måste nu starta om dinafastigheter för att säkerhetsställa att allt är borttaget ur databasen.", MsgBoxStyle.Information, "Klart")
                visafast()

            End If

        ElseIf Text = "Konsumentprisindex" Then
            ' An item whose Tag is Nothing ends the branch before any query runs.
            Dim kpi As cl_skapa.kpital = ListView1.SelectedItems(0).Tag
            If kpi Is Nothing Then Exit Sub

            ' CPI rows are keyed by the year as text. The year is quoted, and any apostrophe in it
            ' is doubled so the SQL string literal stays intact.
            sql = "SELECT * FROM KPI WHERE År = '" & Replace(kpi.år, "'", "''") & "';"
            rs = New ADODB.Recordset
            rs.Open(sql, DalrorioMDI.connobj, 2, 3)
            If rs.EOF = False Then
                If MsgBox("Vill Ni verkligen ta bort kpi-talen för " & kpi.år & "?" & crlf & "Detta kommer påverka uträkningen av index.", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Ta bort") = MsgBoxResult.Yes Then
                    rs.Delete(ADODB.AffectEnum.adAffectCurrent)
                    ' After the delete, LäsKPI reloads the figures before Visakpi redraws the
                    ' list. On No the recordset is closed and the handler exits.
                    DalrorioMDI.LäsKPI()
                    Visakpi(Nothing)
                Else
                    rs.Close()
                    rs = Nothing
                    Exit Sub
                End If
            End If
            rs.Close()
            rs = Nothing

        ElseIf Text = "Nyckeltyper" Then

            ' The check for key types uses the cached key collection, not the database. Any key
            ' whose typ.id equals this type's id blocks the delete.
            Dim nt As cl_teknik.nyckeltyp = ListView1.SelectedItems.Item(0).Tag
            For Each nyckel As cl_teknik.nyckel In DalrorioMDI.Database_nyckelcoll
                If nyckel.typ.id = nt.id Then
                    MsgBox("Det finns nycklar som är av denna typ och därför går inte nyckeltypen att raderas.", MsgBoxStyle.Exclamation, "Ta bort")
                    Exit Sub
                End If
            Next
            ' nt.Delete reports success. The cache and the list change only when it returns True.
            If nt.Delete(DalrorioMDI.connobj) = True Then
                DalrorioMDI.Database_nyckeltypcoll.Remove(nt)
                visanyckeltyper(Nothing)
            End If

        ElseIf Text = "Utrustning" Then
            ' For equipment, links in Hyresobjektsutrustning are deleted first when the user
            ' agrees, then the Utrustning row. ta_bort_rad carries the decision from the first
            ' recordset to the second.
            Dim ta_bort_rad As Boolean = False
            Dim utr As cl_teknik.utrustning = ListView1.SelectedItems.Item(0).Tag
            sql = "SELECT * FROM Hyresobjektsutrustning WHERE [Utrustning-ID] = " & utr.id & ";"
            rs = New ADODB.Recordset
            rs.Open(sql, DalrorioMDI.connobj, 2, 3)
            If rs.EOF = False Then
                If MsgBox("Det finns ett eller flera hyresobjekt som har denna utrustning." & crlf & "Tar Ni bort '" & utr.Namn & "' försvinner det även från alla hyresobjekt." & crlf & crlf & "Vill Ni ändå ta bort rummet?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, "Ta bort") = MsgBoxResult.Yes Then
                    Do Until rs.EOF = True
                        ' Each link row of a rental object to this equipment is deleted as the
                        ' loop walks the result set.
                        rs.Delete(ADODB.AffectEnum.adAffectCurrent)
                        rs.MoveNext()
                    Loop
                    ta_bort_rad = True
                End If

            Else
                If MsgBox("Vill Ni verkligen ta bort utrustning: " & utr.Namn & "?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, "Ta bort") = MsgBoxResult.Yes Then
                    ta_bort_rad = True
                End If
            End If
            rs.Close()

            If ta_bort_rad = True Then
                sql = "SELECT * FROM Utrustning WHERE [Utrustning-ID] = " & utr.id & ";"
                rs = New ADODB.Recordset
                rs.Open(sql, DalrorioMDI.connobj, 2, 3)
                If rs.EOF = False Then
                    rs.Delete(ADODB.AffectEnum.adAffectCurrent)
                End If
                rs.Close()
                ' The equipment cache is reloaded from the database rather than edited in place,
                ' and visautrustning redraws the list from it.
                DalrorioMDI.Läsutrustning()
                visautrustning(Nothing)
                MsgBox("Utrustningen är borttaget.", MsgBoxStyle.Information, "Klart")

            End If
        ElseIf Text = "Rumstyper" Then
            ' Room types follow the same two-step order as equipment, with Hyresobjektsrum as the
            ' link table and Rum as the main table.
            Dim ta_bort_rad As Boolean = False
            Dim rum As cl_teknik.rum = ListView1.SelectedItems.Item(0).Tag
            sql = "SELECT * FROM Hyresobjektsrum WHERE [Rum-ID] = " & rum.id & ";"
            rs = New ADODB.Recordset
            rs.Open(sql, DalrorioMDI.connobj, 2, 3)
            If rs.EOF = False Then
                If MsgBox("Det finns ett eller flera hyresobjekt som har detta rum." & crlf & "Tar Ni bort rummet försvinner det även från alla hyresobjekt." & crlf & crlf & "Vill Ni ändå ta bort rummet?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, "Ta bort") = MsgBoxResult.Yes Then
                    Do Until rs.EOF = True
                        rs.Delete(ADODB.AffectEnum.adAffectCurrent)
                        rs.MoveNext()
                    Loop
                    ta_bort_rad = True
                End If

            Else
                If MsgBox("Vill Ni verkligen ta bort rum: " & rum.Namn & "?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, "Ta bort") = MsgBoxResult.Yes Then
                    ta_bort_rad = True
                End If
            End If
            rs.Close()

            If ta_bort_rad = True Then
                sql = "SELECT * FROM Rum WHERE [Rum-ID] = " & rum.id & ";"
                rs = New ADODB.Recordset
                rs.Open(sql, DalrorioMDI.connobj, 2, 3)
                If rs.EOF = False Then
                    rs.Delete(ADODB.AffectEnum.adAffectCurrent)
                End If
                rs.Close()
                ' Läsrumstyper reloads the room cache after both deletes, before visarumstyper
                ' redraws it.
                DalrorioMDI.Läsrumstyper()
                visarumstyper(Nothing)
                MsgBox("Rummet är borttaget.", MsgBoxStyle.Information, "Klart")

            End If

        ElseIf Text = "Avimeddelande/Påminnelsetexter" Then
            ' For reminder texts, a confirmed delete reloads the texts with Läspåmtexter and
            ' removes the list row.
            Dim pt As cl_skapa.påmtext = ListView1.SelectedItems.Item(0).Tag
            sql = "SELECT * FROM Påminnelsetexter WHERE [Påmtext-ID] = " & pt.id & ";"
            rs = New ADODB.Recordset
            rs.Open(sql, DalrorioMDI.connobj, 2, 3)
            If rs.EOF = False Then
                If MsgBox("Vill Ni verkligen ta bort texten?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, "Ta bort") = MsgBoxResult.Yes Then
                    rs.Delete(ADODB.AffectEnum.adAffectCurrent)
                    DalrorioMDI.Läspåmtexter()
                    ListView1.SelectedItems.Item(0).Remove()
                    MsgBox("Påminnelsetexten är borttagen.", MsgBoxStyle.Information, "Klart")
                End If
            End If
            rs.Close()

        ElseIf Text = "Hyresgäster" Then
            ' Tenants are shown in a grid. The first cell of the first selected row holds the ID
            ' that finds the cached tenant.
            Dim hg As cl_skapa.hyresgäst = DalrorioMDI.Database_hgcoll.GetObjektFromID(DataGridViewX1.SelectedRows(0).Cells(0).Value)
            ' Blocking checks run in this order: own agreement, then co-resident on an agreement,
            ' then the applicant queue (where the user may continue), then the owner and
            ' buyer/seller records when brf is on, and finally second-hand tenancy.
            sql = "SELECT * FROM Avtal WHERE [Hyresgäst-ID] = " & hg.HyresgästID & ";"
            rs = New ADODB.Recordset
            rs.Open(sql, DalrorioMDI.connobj, 2, 3)
            If rs.EOF = False Then
                MsgBox("Det finns ett avtal bundet till " & hg.Namn & "." & crlf & "Det går därför inte ta bort hyresgästen.", MsgBoxStyle.Exclamation, "Ta bort")
                rs.Close()
            Else
                rs.Close()
                rs = Nothing
                sql = "SELECT * FROM Medboende WHERE [Hyresgäst-ID] = " & hg.HyresgästID & ";"
                rs = New ADODB.Recordset
                rs.Open(sql, DalrorioMDI.connobj, 2, 3)
                If rs.EOF = False Then
                    MsgBox("Det finns ett avtal där " & hg.Namn & " är medboende." & crlf & "Det går därför inte ta bort hyresgästen.", MsgBoxStyle.Exclamation, "Ta bort")
                    rs.Close()
                    Exit Sub

                Else
                    rs.Close()
                    rs = Nothing
                End If

                sql = "SELECT * FROM Sökande WHERE [Hyresgäst-ID] = " & hg.HyresgästID & ";"
                rs = New ADODB.Recordset
                rs.Open(sql, DalrorioMDI.connobj, 2, 3)
                If rs.EOF = False Then
                    ' Applicant rows are not deleted here. The answer only decides whether to
                    ' continue, and the rows are removed with the tenant further down.
                    If MsgBox("Hyresgästen " & hg.Namn & " ligger som sökande. Tar Ni bort den så försvinner hyresgästen ur kön." & crlf & crlf & "Ta bort ändå?.", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Ta bort") = MsgBoxResult.No Then
                        rs.Close()
                        Exit Sub
                    End If
                End If
                rs.Close()
                rs = Nothing

                ' The two BRF tables are checked only when progsetting.brf is True.
                If DalrorioMDI.progsetting.brf = True Then
                    sql = "SELECT * FROM BRFÄgare WHERE [Hyresgäst-ID] = " & hg.HyresgästID & ";"
                    rs = New ADODB.Recordset
                    rs.Open(sql, DalrorioMDI.connobj, 2, 3)
                    If rs.EOF = False Then
                        MsgBox("Personen finns som ägare på ett objekt." & crlf & "Det går därför inte ta bort personen.", MsgBoxStyle.Exclamation, "Ta bort")
                        rs.Close()
                        Exit Sub
                    End If
                    rs.Close()
                    rs = Nothing

                    ' A tenant ID in either the seller or the buyer column counts as involvement
                    ' in a transaction.
                    sql = "SELECT * FROM BRFTransaktioner WHERE ([Säljare-ID] = " & hg.HyresgästID & " OR [Köpare-ID] = " & hg.HyresgästID & ");"
                    rs = New ADODB.Recordset
                    rs.Open(sql, DalrorioMDI.connobj, 2, 3)
                    If rs.EOF = False Then
                        MsgBox("Personen finns som köpare/säljare av ett objekt." & crlf & "Det går därför inte ta bort personen.", MsgBoxStyle.Exclamation, "Ta bort")
                        rs.Close()
                        Exit Sub
                    End If
                    rs.Close()
                    rs = Nothing
                End If

                sql = "SELECT * FROM Andrahand WHERE [Andrahandshyresgäst-ID] = " & hg.HyresgästID & ";"
                rs = New ADODB.Recordset
                rs.Open(sql, DalrorioMDI.connobj, 2, 3)
                If rs.EOF = False Then
                    ' The agreement is looked up in the cache only to name its rental object and
                    ' type in the message.
                    Dim avt As cl_skapa.avtal = DalrorioMDI.Database_avtalcoll.GetObjektFromID(rs.Fields.Item("Avtals-ID").Value)

                    MsgBox("Det finns ett avtal som " & hg.Namn & " hyr i andrahand. (" & avt.Hyresobjekt.Namn & ", " & avt.Hyresobjekt.Typ.Namn & ")" & crlf & "Det går därför inte ta bort hyresgästen.", MsgBoxStyle.Exclamation, "Ta bort")
                    rs.Close()
                Else
                    rs.Close()
                    rs = Nothing
                    sql = "SELECT * FROM Hyresgäster WHERE [Hyresgäst-ID] = " & hg.HyresgästID & ";"
                    rs = New ADODB.Recordset
                    rs.Open(sql, DalrorioMDI.connobj, 2, 3)
                    If rs.EOF = False Then
                        If MsgBox("Vill Ni verkligen ta bort hyresgästen " & hg.Namn & "?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Ta bort") = MsgBoxResult.Yes Then
                            ' Dependent data is removed before the tenant row: document files and
                            ' their rows first, then autogiro rows, then applicant rows.
                            sql = "SELECT * FROM Dokument WHERE [Hyresgäst-ID] = " & hg.HyresgästID & ";"
                            rs2 = New ADODB.Recordset
                            rs2.Open(sql, DalrorioMDI.connobj, 2, 3)
                            Do Until rs2.EOF = True
                                ' A file that cannot be deleted is ignored, so its Dokument row is
                                ' still removed and the loop continues.
                                Try
                                    If File.Exists(rs2.Fields.Item("filpath").Value) Then File.Delete(rs2.Fields.Item("filpath").Value)
                                Catch ex As Exception
                                End Try
                                rs2.Delete(ADODB.AffectEnum.adAffectCurrent)
                                rs2.MoveNext()
                            Loop
                            rs2.Close()
                            rs2 = Nothing

                            sql = "SELECT * FROM Autogiro WHERE [Hyresgäst-ID] = " & hg.HyresgästID & ";"
                            rs2 = New ADODB.Recordset
                            rs2.Open(sql, DalrorioMDI.connobj, 2, 3)
                            Do Until rs2.EOF = True
                                rs2.Delete(ADODB.AffectEnum.adAffectCurrent)
                                rs2.MoveNext()
                            Loop
                            rs2.Close()
                            rs2 = Nothing


                            sql = "SELECT * FROM Sökande WHERE [Hyresgäst-ID] = " & hg.HyresgästID & ";"
                            rs2 = New ADODB.Recordset
                            rs2.Open(sql, DalrorioMDI.connobj, 2, 3)
                            Do Until rs2.EOF = True
                                rs2.Delete(ADODB.AffectEnum.adAffectCurrent)
                                rs2.MoveNext()
                            Loop
                            rs2.Close()

                            ' rs has stayed on the tenant row during the side queries in rs2.
                            ' LäsHyresgäster then reloads the tenant cache before visahg redraws
                            ' the grid.
                            rs.Delete(ADODB.AffectEnum.adAffectCurrent)
                            DalrorioMDI.LäsHyresgäster()
                            visahg(Nothing)
                        End If
                    End If
                    rs.Close()
                    rs = Nothing
                End If
            End If
        ElseIf Text = "Typer" Then
            ' Object types are refused while any rental object has this HyresobjektTyp-ID.
            ' Otherwise they are deleted after confirmation and dropped from Database_typer and
            ' the list.
            typ = ListView1.SelectedItems.Item(0).Tag
            sql = "SELECT * FROM Hyresobjekt WHERE [HyresobjektTyp-ID] = " & typ.TypID & ";"
            rs = New ADODB.Recordset
            rs.Open(sql, DalrorioMDI.connobj, 2, 3)
            If rs.EOF = False Then
                MsgBox("Det finns hyresobjekt av denna typ." & crlf & "Det går därför inte ta bort den.", MsgBoxStyle.Exclamation, "Ta bort")
                rs.Close()
            Else
                rs.Close()
                rs = Nothing
                sql = "SELECT * FROM HyresobjektTyper WHERE [HyresobjektTyp-ID] = " & typ.TypID & ";"
                rs = New ADODB.Recordset
                rs.Open(sql, DalrorioMDI.connobj, 2, 3)
                If rs.EOF = False Then
                    If MsgBox("Vill Ni verkligen ta bort " & typ.Namn & "?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Ta bort") = MsgBoxResult.Yes Then
                        rs.Delete(ADODB.AffectEnum.adAffectCurrent)
                        DalrorioMDI.Database_typer.Remove(typ)
                        ListView1.SelectedItems.Item(0).Remove()
                        MsgBox("Typen är borttagen.", MsgBoxStyle.Information, "Klart")
                    End If
                End If
                rs.Close()
            End If

        ElseIf Text = "Dokumenttyper" Then
            ' Document types are refused while any Dokument row uses the type. Otherwise the
            ' Dokumenttyp row, the cached object and the list row are removed after a Yes.
            Dim dolk As cl_skapa.dokumenttyp = ListView1.SelectedItems.Item(0).Tag
            sql = "SELECT * FROM Dokument WHERE [Dokumenttyp-ID] = " & dolk.id & ";"
            rs = New ADODB.Recordset
            rs.Open(sql, DalrorioMDI.connobj, 2, 3)
            If rs.EOF = False Then
                MsgBox("Det finns dokument av denna typ." & crlf & "Det går därför inte ta bort den.", MsgBoxStyle.Exclamation, "Ta bort")
                rs.Close()
            Else
                rs.Close()
                rs = Nothing
                sql = "SELECT * FROM Dokumenttyp WHERE [Dokumenttyp-ID] = " & dolk.id & ";"
                rs = New ADODB.Recordset
                rs.Open(sql, DalrorioMDI.connobj, 2, 3)
                If rs.EOF = False Then
                    If MsgBox("Vill Ni verkligen ta bort " & dolk.namn & "?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Ta bort") = MsgBoxResult.Yes Then
                        rs.Delete(ADODB.AffectEnum.adAffectCurrent)
                        DalrorioMDI.Database_Dokumenttypcoll.Remove(dolk)
                        ListView1.SelectedItems.Item(0).Remove()
                        MsgBox("Dokumenttypen är borttagen.", MsgBoxStyle.Information, "Klart")
                    End If
                End If
                rs.Close()
                rs = Nothing
            End If

        ElseIf Text = "Uppsägningstider" Then
            ' Notice periods are refused while any agreement uses the period. After a Yes, the
            ' cache entry and list row are removed even when no Uppsägning row matched.
            Dim upps As cl_skapa.Upps = ListView1.SelectedItems.Item(0).Tag
            sql = "SELECT * FROM Avtal WHERE [UppsägningsTid-ID] = " & upps.ID & ";"
            rs = New ADODB.Recordset
            rs.Open(sql, DalrorioMDI.connobj, 2, 3)
            If rs.EOF = False Then
                MsgBox("Det finns ett eller flera avtal med denna uppsägningstid." & crlf & "Ni måste byta denna innan Ni kan ta bort den från databasen.", MsgBoxStyle.Exclamation, "Ta bort")
                rs.Close()
                rs = Nothing
            Else
                ' On Yes the Avtal recordset is closed here and replaced by the Uppsägning one. On
                ' No it stays open and is closed after End If.
                If MsgBox("Vill Ni verkligen ta bort uppsägningstiden?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Ta bort") = MsgBoxResult.Yes Then
                    rs.Close()
                    rs = Nothing

                    sql = "SELECT * FROM Uppsägning WHERE [Uppsägnings-ID] = " & upps.ID & ";"
                    rs = New ADODB.Recordset
                    rs.Open(sql, DalrorioMDI.connobj, 2, 3)
                    If rs.EOF = False Then
                        rs.Delete(ADODB.AffectEnum.adAffectCurrent)
                    End If

                    DalrorioMDI.Database_upps.Remove(upps)
                    ListView1.SelectedItems.Item(0).Remove()

                    MsgBox("Uppsägningstiden är borttaget.", MsgBoxStyle.Information, "Klart")
                End If


                rs.Close()
                rs = Nothing
            End If

        ElseIf Text = "Förlängningstider" Then
            ' Extension periods mirror notice periods, with the Förlängning table and the
            ' Database_förl cache.
            Dim förl As cl_skapa.Förl = ListView1.SelectedItems.Item(0).Tag
            sql = "SELECT * FROM Avtal WHERE [FörlängningsTid-ID] = " & förl.ID & ";"
            rs = New ADODB.Recordset
            rs.Open(sql, DalrorioMDI.connobj, 2, 3)
            If rs.EOF = False Then
                MsgBox("Det finns ett eller flera avtal med denna förlängningstid." & crlf & "Ni måste byta denna innan Ni kan ta bort den från databasen.", MsgBoxStyle.Exclamation, "Ta bort")
                rs.Close()
                rs = Nothing
            Else
                If MsgBox("Vill Ni verkligen ta bort förlängningstiden?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Ta bort") = MsgBoxResult.Yes Then
                    rs.Close()
                    rs = Nothing

                    sql = "SELECT * FROM Förlängning WHERE [Förlängnings-ID] = " & förl.ID & ";"
                    rs = New ADODB.Recordset
                    rs.Open(sql, DalrorioMDI.connobj, 2, 3)
                    If rs.EOF = False Then
                        rs.Delete(ADODB.AffectEnum.adAffectCurrent)
                    End If

                    DalrorioMDI.Database_förl.Remove(förl)
                    ListView1.SelectedItems.Item(0).Remove()

                    MsgBox("Förlängningstid är borttaget.", MsgBoxStyle.Information, "Klart")
                End If


                rs.Close()
                rs = Nothing
            End If

        ElseIf Text = "Kontoplan" Then
            ' An account is refused while it is used in booking accounts, unposted ledger rows in
            ' AJ2, categories or supplement codes. The first hit shows its message and exits.
            Dim konto As cl_skapa.konto = ListView1.SelectedItems.Item(0).Tag
            Dim rs3 As ADODB.Recordset
            ' The account code is compared as text in several tables, so apostrophes are doubled
            ' once here and the result is reused in every literal.
            Dim kontostr As String = Replace(konto.konto, "'", "''")
            sql = "SELECT * FROM Kontoplan WHERE [Konto-ID] = " & konto.id & ";"
            rs = New ADODB.Recordset
            rs.Open(sql, DalrorioMDI.connobj, 2, 3)
            If rs.EOF = False Then
                ' With an owner selected, the Bokföringskonton, Kategorier and Tilläggskoder
                ' checks are limited to that owner's rows. AJ2 is searched across all rows in both
                ' branches.
                If Not curräg Is Nothing Then
                    ' The IJ and YJ columns join the search only when progsetting.brf is True.
                    If DalrorioMDI.progsetting.brf = True Then
                        sql = "SELECT * FROM Bokföringskonton WHERE [Fastighetsägare-ID] = " & curräg.ID & " AND ([HF] = '" & kontostr & "' OR [MO] = '" & kontostr & "' OR [BG] = '" & kontostr & "' OR [PG] = '" & kontostr & "' OR [KA] = '" & kontostr & "' OR [KR] = '" & kontostr & "' OR [IJ] = '" & kontostr & "' OR [YJ] = '" & kontostr & "');"
                    Else
                        sql = "SELECT * FROM Bokföringskonton WHERE [Fastighetsägare-ID] = " & curräg.ID & " AND ([HF] = '" & kontostr & "' OR [MO] = '" & kontostr & "' OR [BG] = '" & kontostr & "' OR [PG] = '" & kontostr & "' OR [KA] = '" & kontostr & "' OR [KR] = '" & kontostr & "');"
                    End If
                    rs3 = New ADODB.Recordset
                    rs3.Open(sql, DalrorioMDI.connobj, 2, 3)
                    If rs3.EOF = False Then
                        MsgBox("Det finns ett bokföringskonto som är kopplat till detta konto." & crlf & "Ni måste byta detta innan Ni kan ta bort kontot från kontoplanen.", MsgBoxStyle.Exclamation, "Ta bort")
                        rs3.Close()
                        rs3 = Nothing

                        Exit Sub
                    Else
                        rs3.Close()
                    End If
                    sql = "SELECT * FROM AJ2 WHERE [Konto] = '" & kontostr & "';"
                    rs3 = New ADODB.Recordset
                    rs3.Open(sql, DalrorioMDI.connobj, 2, 3)
                    If rs3.EOF = False Then
                        MsgBox("Det finns ej bokförd reskontra som är kopplade till detta konto." & crlf & "Ni måste bokföra detta innan NI kan ta bort kontot från kontoplanen.", MsgBoxStyle.Exclamation, "Ta bort")
                        rs3.Close()
                        rs3 = Nothing

                        Exit Sub
                    Else
                        rs3.Close()
                    End If

                    sql = "SELECT * FROM Kategorier WHERE [Fastighetsägare-ID] = " & curräg.ID & " AND  [Konto] = '" & kontostr & "';"
                    rs3 = New ADODB.Recordset
                    rs3.Open(sql, DalrorioMDI.connobj, 2, 3)
                    If rs3.EOF = False Then
                        MsgBox("Det finns kategorier som är kopplade till detta konto." & crlf & "Ni måste byta detta innan NI kan ta bort kontot från kontoplanen.", MsgBoxStyle.Exclamation, "Ta bort")
                        rs3.Close()
                        rs3 = Nothing
                        Exit Sub
                    Else
                        rs3.Close()
                        rs3 = Nothing
                    End If
                    sql = "SELECT * FROM Tilläggskoder  WHERE [Fastighetsägare-ID] = " & curräg.ID & " AND  [Konto] = '" & kontostr & "';"
                    rs3 = New ADODB.Recordset
                    rs3.Open(sql, DalrorioMDI.connobj, 2, 3)
                    If rs3.EOF = False Then
                        MsgBox("Det finns tilläggstexter som är kopplade till detta konto." & crlf & "Ni måste byta detta innan NI kan ta bort kontot från kontoplanen.", MsgBoxStyle.Exclamation, "Ta bort")
                        rs3.Close()
                        rs3 = Nothing
                        Exit Sub
                    Else
                        rs3.Close()
                    End If

                    ' The Kontoplan row opened at the start is deleted, and the owner's kontoplan
                    ' loses the object.
                    If MsgBox("Vill Ni verkligen ta bort kontot?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Ta bort") = MsgBoxResult.Yes Then
                        rs.Delete(ADODB.AffectEnum.adAffectCurrent)
                        curräg.kontoplan.Remove(konto)
                        ListView1.SelectedItems.Item(0).Remove()

                        MsgBox("Kontot är borttaget.", MsgBoxStyle.Information, "Klart")
                    End If
                Else
                    ' Without a selected owner, the same four checks run over all rows, and the
                    ' global Database_kontoplan is updated instead.
                    If DalrorioMDI.progsetting.brf = True Then
                        sql = "SELECT * FROM Bokföringskonton WHERE [HF] = '" & kontostr & "' OR [MO] = '" & kontostr & "' OR [BG] = '" & kontostr & "' OR [PG] = '" & kontostr & "' OR [KA] = '" & kontostr & "' OR [KR] = '" & kontostr & "' OR [IJ] = '" & kontostr & "' OR [YJ] = '" & kontostr & "';"
                    Else
                        sql = "SELECT * FROM Bokföringskonton WHERE [HF] = '" & kontostr & "' OR [MO] = '" & kontostr & "' OR [BG] = '" & kontostr & "' OR [PG] = '" & kontostr & "' OR [KA] = '" & kontostr & "' OR [KR] = '" & kontostr & "';"
                    End If
                    rs3 = New ADODB.Recordset
                    rs3.Open(sql, DalrorioMDI.connobj, 2, 3)
                    If rs3.EOF = False Then
                        MsgBox("Det finns ett bokföringskonto som är kopplat till detta konto." & crlf & "Ni måste byta detta innan Ni kan ta bort kontot från kontoplanen.", MsgBoxStyle.Exclamation, "Ta bort")
                        rs3.Close()
                        rs3 = Nothing

                        Exit Sub
                    Else
                        rs3.Close()
                    End If
                    sql = "SELECT * FROM AJ2 WHERE [Konto] = '" & kontostr & "';"
                    rs3 = New ADODB.Recordset
                    rs3.Open(sql, DalrorioMDI.connobj, 2, 3)
                    If rs3.EOF = False Then
                        MsgBox("Det finns ej bokförd reskontra som är kopplade till detta konto." & crlf & "Ni måste bokföra detta innan NI kan ta bort kontot från kontoplanen.", MsgBoxStyle.Exclamation, "Ta bort")
                        rs3.Close()
                        rs3 = Nothing

                        Exit Sub
                    Else
                        rs3.Close()
                    End If

                    sql = "SELECT * FROM Kategorier WHERE [Konto] = '" & kontostr & "';"
                    rs3 = New ADODB.Recordset
                    rs3.Open(sql, DalrorioMDI.connobj, 2, 3)
                    If rs3.EOF = False Then
                        MsgBox("Det finns kategorier som är kopplade till detta konto." & crlf & "Ni måste byta detta innan NI kan ta bort kontot från kontoplanen.", MsgBoxStyle.Exclamation, "Ta bort")
                        rs3.Close()
                        rs3 = Nothing
                        Exit Sub
                    Else
                        rs3.Close()
                        rs3 = Nothing
                    End If
                    sql = "SELECT * FROM Tilläggskoder WHERE [Konto] = '" & kontostr & "';"
                    rs3 = New ADODB.Recordset
                    rs3.Open(sql, DalrorioMDI.connobj, 2, 3)
                    If rs3.EOF = False Then
                        MsgBox("Det finns tilläggstexter som är kopplade till detta konto." & crlf & "Ni måste byta detta innan NI kan ta bort kontot från kontoplanen.", MsgBoxStyle.Exclamation, "Ta bort")
                        rs3.Close()
                        Exit Sub
                    Else
                        rs3.Close()
                        rs3 = Nothing

                        ' This confirmation is reached only after all four checks found nothing.
                        If MsgBox("Vill Ni verkligen ta bort kontot?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Ta bort") = MsgBoxResult.Yes Then
                            rs.Delete(ADODB.AffectEnum.adAffectCurrent)
                            DalrorioMDI.Database_kontoplan.Remove(konto)
                            ListView1.SelectedItems.Item(0).Remove()

                            MsgBox("Kontot är borttaget.", MsgBoxStyle.Information, "Klart")
                        End If

                    End If
                End If

            End If
            rs.Close()
            rs = Nothing

        ElseIf Text = "Tilläggskoder" Then

            ' For supplement codes, the code is refused while a Tillägg row uses it.
            Dim tilläggskodobj As cl_skapa.Koder = ListView1.SelectedItems.Item(0).Tag
            sql = "SELECT * FROM Tillägg WHERE [Kod-ID] = " & tilläggskodobj.KodID & ";"
            rs = New ADODB.Recordset
            rs.Open(sql, DalrorioMDI.connobj, 2, 3)
            If rs.EOF = False Then
                MsgBox("Det finns tillägg som är kopplade till denna tilläggstext." & crlf & "Ni måste ändra detta tillägg innan NI kan ta bort tilläggstexten.", MsgBoxStyle.Exclamation, "Ta bort")
                rs.Close()
                rs = Nothing
            Else
                rs.Close()
                rs = Nothing
                If MsgBox("Vill Ni verkligen ta bort tilläggstexten?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Ta bort") = MsgBoxResult.Yes Then
                    ' The delete matches both the code ID and the owning Fastighetsägare-ID taken
                    ' from ägid.
                    sql = "SELECT * FROM Tilläggskoder WHERE [Kod-ID] = " & tilläggskodobj.KodID & " AND [Fastighetsägare-ID]=" & tilläggskodobj.ägid & ";"
                    rs = New ADODB.Recordset
                    rs.Open(sql, DalrorioMDI.connobj, 2, 3)
                    If rs.EOF = False Then
                        rs.Delete(ADODB.AffectEnum.adAffectCurrent)
                        MsgBox("Tilläggstexten är borttagen.", MsgBoxStyle.Exclamation, "Ta bort")
                        ' The object is removed from the selected owner's list when there is one,
                        ' otherwise from the global Database_koder.
                        If Not curräg Is Nothing Then
                            curräg.tilläggskoder.Remove(tilläggskodobj)
                        Else
                            DalrorioMDI.Database_koder.Remove(tilläggskodobj)
                        End If

                        ListView1.SelectedItems.Item(0).Remove()

                    End If
                    rs.Close()
                    rs = Nothing

                End If
            End If
        End If
    End Sub

End Class
