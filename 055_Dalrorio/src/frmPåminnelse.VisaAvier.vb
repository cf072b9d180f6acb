' Fills the reminder form's code pickers and its list of overdue notices from the ADODB connection
' connobj. VisaKoder loads Tilläggskoder rows into ComboBox1 and ComboBox6 as shared
' cl_skapa.Koder instances and preselects one. VisaAvier builds one of several SQL queries from
' progsetting.stegversion, progsetting.company and the cl_skapa.cb_item chosen in ComboBox3, then
' turns each returned notice into a ListView4 row. Each row's Tag holds a MittObjekt with the
' agreement, rental object, notice and total remaining amount, and later rows are checked against
' those Tags so that a notice is listed only once. Both methods point the shared myconn at connobj
' before querying.
Partial Public Class frmPåminnelse
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Supplies the cl_skapa.cb_item that VisaAvier reads to choose its query; when it has no
    ''' selection outside stegversion 1, VisaAvier returns after having cleared ListView4.
    ''' </summary>
    Friend WithEvents ComboBox3 As System.Windows.Forms.ComboBox
    ''' <summary>
    ''' Mirrors ComboBox1: VisaKoder fills both with the same Koder instances and selects the same
    ''' one in each.
    ''' </summary>
    Friend WithEvents ComboBox6 As System.Windows.Forms.ComboBox

    ''' <summary>
    ''' Reloads both code pickers and preselects a code. With kod given, the entry with the same
    ''' KodID is chosen; otherwise the first entry in Namn order whose name starts with "Påminnelse"
    ''' is chosen. If no entry matches, both pickers end with no selection because they were just
    ''' cleared.
    ''' </summary>
    Public Sub VisaKoder(ByVal kod As cl_skapa.Koder, Optional ByVal äg As cl_skapa.Fastägare = Nothing)
        Dim stralla As String = ""
        ComboBox1.Items.Clear()
        ComboBox6.Items.Clear()
        ' Keeps the shared myconn pointing at the same connection this method queries through.
        myconn = connobj
        ' Owner filtering needs both an owner and progsetting.egenkontoplan; an owner alone still
        ' lists every code, although ägid is still set from it below.
        If Not äg Is Nothing And progsetting.egenkontoplan Then
            stralla = "SELECT * FROM Tilläggskoder WHERE [Fastighetsägare-ID] = " & äg.ID & " ORDER BY Namn;"
        Else
            stralla = "SELECT * FROM Tilläggskoder ORDER BY Namn;"
        End If
        Dim alla As New ADODB.Recordset
        ' Cursor type 2 and lock type 3 are the ADODB dynamic cursor and optimistic lock values,
        ' the same pair used for every recordset in this file.
        alla.Open(stralla, connobj, 2, 3)
        Dim enkod As cl_skapa.Koder
        Do While Not alla.EOF
            ' One Koder object goes into both pickers, so the same reference can be made the
            ' selection in each.
            enkod = New cl_skapa.Koder(alla.Fields("namn").Value, alla.Fields("Konto").Value)
            enkod.KodID = alla.Fields("Kod-ID").Value
            ' ägid is 0 when no owner was passed, whichever query ran.
            enkod.ägid = 0
            If Not äg Is Nothing Then
                enkod.ägid = äg.ID
            End If
            ComboBox1.Items.Add(enkod)
            ComboBox6.Items.Add(enkod)
            alla.MoveNext()
        Loop
        alla.Close()
        alla = Nothing
        If Not kod Is Nothing Then
            ' Searching ComboBox1 is enough because ComboBox6 holds the same items in the same
            ' order.
            For Each enkod In ComboBox1.Items
                If enkod.KodID = kod.KodID Then
                    ComboBox1.SelectedItem = enkod
                    ComboBox6.SelectedItem = enkod
                    Exit For
                End If
            Next
        Else
            For Each enkod In ComboBox1.Items
                ' String.StartsWith here is case-sensitive, so a code whose name begins with a
                ' lower-case "påminnelse" is not picked.
                If enkod.Namn.StartsWith("Påminnelse") Then
                    ComboBox1.SelectedItem = enkod
                    ComboBox6.SelectedItem = enkod
                    Exit For
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds ListView4 with notices whose deferral date has passed and that still have money
    ''' owing. sstr is an optional free-text filter matched against several fields of each notice,
    ''' and it is discarded when stegversion is 1. Rows appear in query order: by anståndsdatum,
    ''' then by rental object name.
    ''' </summary>
    Public Sub VisaAvier(Optional ByVal sstr As String = "")
        Dim astr As String = ""
        Dim alla As ADODB.Recordset
        Dim strDatumTid As String = ""
        Dim alla2 As ADODB.Recordset
        Dim içlista As ListViewItem
        Dim hobjekt As cl_skapa.hyresobjekt
        Dim mittobjekt As MittObjekt
        Dim ettavtal As cl_skapa.avtal
        Dim enavi As Avisering.avi
        Dim integerlista As New cl_skapa.HGCollection
        Dim i As Integer
        Dim summarest As Double
        Dim doljavi As Boolean
        Dim ismasstr As String = ""
        Dim samaviseradatnr As String = ""

        ' Today's date as short-date text; it is spliced into every query as a quoted literal and
        ' reused for the per-notice date check further down.
        strDatumTid = Date.Now.ToShortDateString

        myconn = connobj
        ' Cleared first so the duplicate scan below only sees rows added by this call; this also
        ' happens when the method leaves early at the ComboBox3 check.
        ListView4.Items.Clear()
        Me.Cursor = Cursors.WaitCursor
        If progsetting.stegversion = 1 Then 'ADMIN - visar alla avier
            ' With a logged-in user, only owners for whom that user has an AnvÅtkomst row with
            ' Åtkomst = -1 are included; without one, no access join is made.
            If Not progsetting.CurrentUser Is Nothing Then
                astr = "SELECT Hyresobjekt.[HyresObjekt-ID], Hyresobjekt.Namn AS HONamn, Hyresgäster.Namn AS HGNamn, Avier.[Avi-ID], Avier.[Avtals-ID], Avier.FFDatum, Avier.anståndsdatum, Hyresgäster.[Hyresgäst-ID], AnvÅtkomst.[Användar-ID], AnvÅtkomst.Åtkomst"
                astr &= " FROM ((((Avier INNER JOIN Avtal ON Avier.[Avtals-ID] = Avtal.[Avtals-ID]) INNER JOIN Hyresgäster ON Avtal.[Hyresgäst-ID] = Hyresgäster.[Hyresgäst-ID]) INNER JOIN Hyresobjekt ON Avtal.[Hyresobjekt-ID] = Hyresobjekt.[HyresObjekt-ID]) INNER JOIN Fastigheter ON Hyresobjekt.[Fastighets-ID] = Fastigheter.[Fastighets-ID]) INNER JOIN AnvÅtkomst ON Fastigheter.[Fastighetsägare-ID] = AnvÅtkomst.[Fastighetsägare-ID]"
                astr &= " WHERE (((Avier.anståndsdatum)<'" & strDatumTid & "') AND ((Avier.Backad)=0) AND ((Avier.Rest)>0) AND ((AnvÅtkomst.[Användar-ID])=" & progsetting.CurrentUser.ID & ") AND ((AnvÅtkomst.Åtkomst)=-1))"
            Else
                astr = "SELECT Hyresobjekt.[HyresObjekt-ID], Hyresobjekt.Namn AS HONamn, Hyresgäster.Namn AS HGNamn, Avier.[Avi-ID], Avier.[Avtals-ID], Avier.FFDatum, Avier.anståndsdatum, Hyresgäster.[Hyresgäst-ID]"
                astr &= " FROM ((Avier INNER JOIN Avtal ON Avier.[Avtals-ID] = Avtal.[Avtals-ID]) INNER JOIN Hyresgäster ON Avtal.[Hyresgäst-ID] = Hyresgäster.[Hyresgäst-ID]) INNER JOIN Hyresobjekt ON Avtal.[Hyresobjekt-ID] = Hyresobjekt.[HyresObjekt-ID]"
                astr &= " WHERE (((Avier.anståndsdatum)<'" & strDatumTid & "') AND ((Avier.Backad)=0) AND ((Avier.Rest)>0))"
            End If
            ' With the search text dropped, only the remaining-amount and duplicate checks can
            ' still remove a notice in this mode.
            sstr = ""
        Else
            ' Restores the cursor before leaving, since it was already set to wait.
            If ComboBox3.SelectedItem Is Nothing Then Me.Cursor = Cursors.Default : Exit Sub
            Dim cbitem As cl_skapa.cb_item = ComboBox3.SelectedItem
            ' This branch differs from the general one below only when neither cbitem.fa nor
            ' cbitem.äg is set: access is then checked per property through AnvÅtkomstFastighet
            ' instead of per owner through AnvÅtkomst, and progsetting.CurrentUser must be set
            ' because its ID is read directly.
            If progsetting.company = "ObriMex" Then
                If cbitem.fa Is Nothing And cbitem.äg Is Nothing Then
                    astr = "SELECT Hyresobjekt.[HyresObjekt-ID], Fastigheter.[Fastighets-ID], Fastigheter.[Fastighetsägare-ID], Hyresobjekt.Namn AS HONamn, Hyresgäster.Namn AS HGNamn, Avier.[Avi-ID], Avier.Samaviseradmed, Avier.Rest, Avier.[Avtals-ID], Avier.FFDatum, Avier.anståndsdatum, Hyresgäster.[Hyresgäst-ID], Avier_1.Rest, AnvÅtkomstFastighet.[Användar-ID], AnvÅtkomstFastighet.Åtkomst"
                    astr &= " FROM (((((Avier INNER JOIN Avtal ON Avier.[Avtals-ID] = Avtal.[Avtals-ID]) INNER JOIN Hyresgäster ON Avtal.[Hyresgäst-ID] = Hyresgäster.[Hyresgäst-ID]) INNER JOIN Hyresobjekt ON Avtal.[Hyresobjekt-ID] = Hyresobjekt.[HyresObjekt-ID]) LEFT JOIN Avier AS Avier_1 ON Avier.[Avi-ID] = Avier_1.Samaviseradmed) INNER JOIN Fastigheter ON Hyresobjekt.[Fastighets-ID] = Fastigheter.[Fastighets-ID]) INNER JOIN AnvÅtkomstFastighet ON Fastigheter.[Fastighets-ID] = AnvÅtkomstFastighet.[Fastighets-ID]"
                    ' Only head notices (Samaviseradmed = 0) qualify. The LEFT JOIN yields one row
                    ' per notice co-notified with the head, so a head is kept when a joined notice
                    ' has Rest > 0, or when the head itself has Rest > 0 and the joined notice is
                    ' missing or has Rest 0. For a head with Rest 0 and joined notices owing 200
                    ' and 0, only the row for the 200 one matches.
                    astr &= " WHERE (((Avier.Samaviseradmed)=0) AND ((Avier.anståndsdatum)<'" & strDatumTid & "') AND ((Avier_1.Rest)>0) AND ((Avier.Backad)=0) AND ((AnvÅtkomstFastighet.[Användar-ID])=" & progsetting.CurrentUser.ID & ") AND ((AnvÅtkomstFastighet.Åtkomst)=-1)) OR (((Avier.Samaviseradmed)=0) AND ((Avier.Rest)>0) AND ((Avier.anståndsdatum)<'" & strDatumTid & "') AND ((Avier_1.Rest) Is Null OR (Avier_1.Rest) = 0) AND ((Avier.Backad)=0) AND ((AnvÅtkomstFastighet.[Användar-ID])=" & progsetting.CurrentUser.ID & ") AND ((AnvÅtkomstFastighet.Åtkomst)=-1))"
                ElseIf Not cbitem.fa Is Nothing Then
                    ' Taken whenever cbitem.fa is set, even if cbitem.äg is also set, because this
                    ' test comes first; no access table is joined in this case or in the owner
                    ' case.
                    astr = "SELECT Hyresobjekt.[HyresObjekt-ID], Fastigheter.[Fastighets-ID], Fastigheter.[Fastighetsägare-ID], Hyresobjekt.Namn AS HONamn, Hyresgäster.Namn AS HGNamn, Avier.[Avi-ID], Avier.Samaviseradmed, Avier.Rest, Avier.[Avtals-ID], Avier.FFDatum, Avier.anståndsdatum, Hyresgäster.[Hyresgäst-ID], Avier_1.Rest"
                    astr &= " FROM ((((Avier INNER JOIN Avtal ON Avier.[Avtals-ID] = Avtal.[Avtals-ID]) INNER JOIN Hyresgäster ON Avtal.[Hyresgäst-ID] = Hyresgäster.[Hyresgäst-ID]) INNER JOIN Hyresobjekt ON Avtal.[Hyresobjekt-ID] = Hyresobjekt.[HyresObjekt-ID]) LEFT JOIN Avier AS Avier_1 ON Avier.[Avi-ID] = Avier_1.Samaviseradmed) INNER JOIN Fastigheter ON Hyresobjekt.[Fastighets-ID] = Fastigheter.[Fastighets-ID]"
                    astr &= " WHERE (((Avier.Samaviseradmed)=0) AND ((Hyresobjekt.[Fastighets-ID])=" & cbitem.fa.ID & ") AND ((Avier.anståndsdatum)<'" & strDatumTid & "') AND ((Avier_1.Rest)>0) AND ((Avier.Backad)=0)) OR (((Avier.Samaviseradmed)=0) AND ((Hyresobjekt.[Fastighets-ID])=" & cbitem.fa.ID & ") AND ((Avier.Rest)>0) AND ((Avier.anståndsdatum)<'" & strDatumTid & "') AND ((Avier_1.Rest) Is Null OR (Avier_1.Rest) = 0) AND ((Avier.Backad)=0))"
                ElseIf Not cbitem.äg Is Nothing Then
                    astr = "SELECT Hyresobjekt.[HyresObjekt-ID], Fastigheter.[Fastighets-ID], Fastigheter.[Fastighetsägare-ID], Hyresobjekt.Namn AS HONamn, Hyresgäster.Namn AS HGNamn, Avier.[Avi-ID], Avier.Samaviseradmed, Avier.Rest, Avier.[Avtals-ID], Avier.FFDatum, Avier.anståndsdatum, Hyresgäster.[Hyresgäst-ID], Avier_1.Rest"
                    astr &= " FROM ((((Avier INNER JOIN Avtal ON Avier.[Avtals-ID] = Avtal.[Avtals-ID]) INNER JOIN Hyresgäster ON Avtal.[Hyresgäst-ID] = Hyresgäster.[Hyresgäst-ID]) INNER JOIN Hyresobjekt ON Avtal.[Hyresobjekt-ID] = Hyresobjekt.[HyresObjekt-ID]) LEFT JOIN Avier AS Avier_1 ON Avier.[Avi-ID] = Avier_1.Samaviseradmed) INNER JOIN Fastigheter ON Hyresobjekt.[Fastighets-ID] = Fastigheter.[Fastighets-ID]"
                    astr &= " WHERE (((Fastigheter.[Fastighetsägare-ID])=" & cbitem.äg.ID & ") AND ((Avier.Samaviseradmed)=0) AND ((Avier.anståndsdatum)<'" & strDatumTid & "') AND ((Avier_1.Rest)>0) AND ((Avier.Backad)=0)) OR (((Fastigheter.[Fastighetsägare-ID])=" & cbitem.äg.ID & ") AND ((Avier.Samaviseradmed)=0) AND ((Avier.Rest)>0) AND ((Avier.anståndsdatum)<'" & strDatumTid & "') AND ((Avier_1.Rest) Is Null OR (Avier_1.Rest) = 0) AND ((Avier.Backad)=0))"
                End If
            Else
                ' Same three cases as the branch above, but access for a logged-in user goes
                ' through the owner-level AnvÅtkomst table.
                If cbitem.fa Is Nothing And cbitem.äg Is Nothing Then
                    If Not progsetting.CurrentUser Is Nothing Then
                        astr = "SELECT Hyresobjekt.[HyresObjekt-ID], Fastigheter.[Fastighets-ID], Fastigheter.[Fastighetsägare-ID], Hyresobjekt.Namn AS HONamn, Hyresgäster.Namn AS HGNamn, Avier.[Avi-ID], Avier.Samaviseradmed, Avier.Rest, Avier.[Avtals-ID], Avier.FFDatum, Avier.anståndsdatum, Hyresgäster.[Hyresgäst-ID], Avier_1.Rest, AnvÅtkomst.[Användar-ID], AnvÅtkomst.Åtkomst"
                        astr &= " FROM (((((Avier INNER JOIN Avtal ON Avier.[Avtals-ID] = Avtal.[Avtals-ID]) INNER JOIN Hyresgäster ON Avtal.[Hyresgäst-ID] = Hyresgäster.[Hyresgäst-ID]) INNER JOIN Hyresobjekt ON Avtal.[Hyresobjekt-ID] = Hyresobjekt.[HyresObjekt-ID]) LEFT JOIN Avier AS Avier_1 ON Avier.[Avi-ID] = Avier_1.Samaviseradmed) INNER JOIN Fastigheter ON Hyresobjekt.[Fastighets-ID] = Fastigheter.[Fastighets-ID]) INNER JOIN AnvÅtkomst ON Fastigheter.[Fastighetsägare-ID] = AnvÅtkomst.[Fastighetsägare-ID]"
                        astr &= " WHERE (((Avier.Samaviseradmed)=0) AND ((Avier.anståndsdatum)<'" & strDatumTid & "') AND ((Avier_1.Rest)>0) AND ((Avier.Backad)=0) AND ((AnvÅtkomst.[Användar-ID])=" & progsetting.CurrentUser.ID & ") AND ((AnvÅtkomst.Åtkomst)=-1)) OR (((Avier.Samaviseradmed)=0) AND ((Avier.Rest)>0) AND ((Avier.anståndsdatum)<'" & strDatumTid & "') AND ((Avier_1.Rest) Is Null OR (Avier_1.Rest) = 0) AND ((Avier.Backad)=0) AND ((AnvÅtkomst.[Användar-ID])=" & progsetting.CurrentUser.ID & ") AND ((AnvÅtkomst.Åtkomst)=-1))"
                    Else
                        astr = "SELECT Hyresobjekt.[HyresObjekt-ID], Fastigheter.[Fastighets-ID], Fastigheter.[Fastighetsägare-ID], Hyresobjekt.Namn AS HONamn, Hyresgäster.Namn AS HGNamn, Avier.[Avi-ID], Avier.Samaviseradmed, Avier.Rest, Avier.[Avtals-ID], Avier.FFDatum, Avier.anståndsdatum, Hyresgäster.[Hyresgäst-ID], Avier_1.Rest"
                        astr &= " FROM ((((Avier INNER JOIN Avtal ON Avier.[Avtals-ID] = Avtal.[Avtals-ID]) INNER JOIN Hyresgäster ON Avtal.[Hyresgäst-ID] = Hyresgäster.[Hyresgäst-ID]) INNER JOIN Hyresobjekt ON Avtal.[Hyresobjekt-ID] = Hyresobjekt.[HyresObjekt-ID]) LEFT JOIN Avier AS Avier_1 ON Avier.[Avi-ID] = Avier_1.Samaviseradmed) INNER JOIN Fastigheter ON Hyresobjekt.[Fastighets-ID] = Fastigheter.[Fastighets-ID]"
                        astr &= " WHERE (((Avier.Samaviseradmed)=0) AND ((Avier.anståndsdatum)<'" & strDatumTid & "') AND ((Avier_1.Rest)>0) AND ((Avier.Backad)=0)) OR (((Avier.Samaviseradmed)=0) AND ((Avier.Rest)>0) AND ((Avier.anståndsdatum)<'" & strDatumTid & "') AND ((Avier_1.Rest) Is Null OR (Avier_1.Rest) = 0) AND ((Avier.Backad)=0))"
                    End If
                ElseIf Not cbitem.fa Is Nothing Then
                    astr = "SELECT Hyresobjekt.[HyresObjekt-ID], Fastigheter.[Fastighets-ID], Fastigheter.[Fastighetsägare-ID], Hyresobjekt.Namn AS HONamn, Hyresgäster.Namn AS HGNamn, Avier.[Avi-ID], Avier.Samaviseradmed, Avier.Rest, Avier.[Avtals-ID], Avier.FFDatum, Avier.anståndsdatum, Hyresgäster.[Hyresgäst-ID], Avier_1.Rest"
                    astr &= " FROM ((((Avier INNER JOIN Avtal ON Avier.[Avtals-ID] = Avtal.[Avtals-ID]) INNER JOIN Hyresgäster ON Avtal.[Hyresgäst-ID] = Hyresgäster.[Hyresgäst-ID]) INNER JOIN Hyresobjekt ON Avtal.[Hyresobjekt-ID] = Hyresobjekt.[HyresObjekt-ID]) LEFT JOIN Avier AS Avier_1 ON Avier.[Avi-ID] = Avier_1.Samaviseradmed) INNER JOIN Fastigheter ON Hyresobjekt.[Fastighets-ID] = Fastigheter.[Fastighets-ID]"
                    astr &= " WHERE (((Avier.Samaviseradmed)=0) AND ((Hyresobjekt.[Fastighets-ID])=" & cbitem.fa.ID & ") AND ((Avier.anståndsdatum)<'" & strDatumTid & "') AND ((Avier_1.Rest)>0) AND ((Avier.Backad)=0)) OR (((Avier.Samaviseradmed)=0) AND ((Hyresobjekt.[Fastighets-ID])=" & cbitem.fa.ID & ") AND ((Avier.Rest)>0) AND ((Avier.anståndsdatum)<'" & strDatumTid & "') AND ((Avier_1.Rest) Is Null OR (Avier_1.Rest) = 0) AND ((Avier.Backad)=0))"
                ElseIf Not cbitem.äg Is Nothing Then
                    astr = "SELECT Hyresobjekt.[HyresObjekt-ID], Fastigheter.[Fastighets-ID], Fastigheter.[Fastighetsägare-ID], Hyresobjekt.Namn AS HONamn, Hyresgäster.Namn AS HGNamn, Avier.[Avi-ID], Avier.Samaviseradmed, Avier.Rest, Avier.[Avtals-ID], Avier.FFDatum, Avier.anståndsdatum, Hyresgäster.[Hyresgäst-ID], Avier_1.Rest"
                    astr &= " FROM ((((Avier INNER JOIN Avtal ON Avier.[Avtals-ID] = Avtal.[Avtals-ID]) INNER JOIN Hyresgäster ON Avtal.[Hyresgäst-ID] = Hyresgäster.[Hyresgäst-ID]) INNER JOIN Hyresobjekt ON Avtal.[Hyresobjekt-ID] = Hyresobjekt.[HyresObjekt-ID]) LEFT JOIN Avier AS Avier_1 ON Avier.[Avi-ID] = Avier_1.Samaviseradmed) INNER JOIN Fastigheter ON Hyresobjekt.[Fastighets-ID] = Fastigheter.[Fastighets-ID]"
                    astr &= " WHERE (((Fastigheter.[Fastighetsägare-ID])=" & cbitem.äg.ID & ") AND ((Avier.Samaviseradmed)=0) AND ((Avier.anståndsdatum)<'" & strDatumTid & "') AND ((Avier_1.Rest)>0) AND ((Avier.Backad)=0)) OR (((Fastigheter.[Fastighetsägare-ID])=" & cbitem.äg.ID & ") AND ((Avier.Samaviseradmed)=0) AND ((Avier.Rest)>0) AND ((Avier.anståndsdatum)<'" & strDatumTid & "') AND ((Avier_1.Rest) Is Null OR (Avier_1.Rest) = 0) AND ((Avier.Backad)=0))"
                End If
            End If
        End If
        ' Every branch reaches this line, so every query gets the same ordering appended after its
        ' WHERE clause.
        astr &= " ORDER BY Avier.anståndsdatum, Hyresobjekt.Namn;"
        alla = New ADODB.Recordset
        alla.Open(astr, myconn, 2, 3)
        Do While Not alla.EOF
            ' Loads the full notice object; when this returns Nothing the row is skipped, but the
            ' recordset still advances at the bottom of the loop.
            enavi = API_Avier_GetObjektFromID(alla.Fields("Avi-ID").Value, True)
            If Not enavi Is Nothing Then
                ' doljavi True means the notice is still to be listed; each check below turns it
                ' False, except the search block, which first clears it and sets it again on a
                ' match.
                doljavi = True
                ' A settled head can still be listed when its co-notified notices owe money: with
                ' rest 0 and co-notified rests of 150 and 0, summarest is 150 and the notice
                ' stays; with no co-notified notices, summarest stays 0 and the notice is dropped.
                If enavi.rest <= 0 Then 'ska inte visas om det inte finns någon rest kvar att betala
                    summarest = 0
                    If enavi.harsamaviseradavier Then
                        astr = "SELECT [Avi-ID], Rest, Belopp FROM Avier WHERE Samaviseradmed = " & enavi.id & ";"
                        alla2 = New ADODB.Recordset
                        alla2.Open(astr, connobj, 2, 3)
                        Do While Not alla2.EOF
                            summarest += alla2.Fields("Rest").Value
                            alla2.MoveNext()
                        Loop
                        alla2.Close()
                        alla2 = Nothing
                    End If
                    If summarest = 0 Then doljavi = False
                End If


                ' The match is a case-insensitive substring test on the object name, the first
                ' tenant's name, the two date texts and nr. A notice with Tilläggsavi set also
                ' matches when the search text itself contains TILLÄGGSAVI, as "tilläggsavier"
                ' does.
                If sstr.Trim <> "" And doljavi = True Then
                    doljavi = False
                    If enavi.avtal.Hyresobjekt.Namn.ToUpper.IndexOf(sstr.ToUpper) > -1 Then
                        doljavi = True
                    ElseIf enavi.avtal.Hyresgäster(0).Namn.ToUpper.IndexOf(sstr.ToUpper) > -1 Then
                        doljavi = True
                    ElseIf enavi.ffdatum.ToUpper.IndexOf(sstr.ToUpper) > -1 Then
                        doljavi = True
                    ElseIf enavi.anståndsdatum.ToUpper.IndexOf(sstr.ToUpper) > -1 Then
                        doljavi = True
                    ElseIf enavi.nr.ToUpper.IndexOf(sstr.ToUpper) > -1 Then
                        doljavi = True
                    ElseIf enavi.Tilläggsavi = True And sstr.ToUpper.IndexOf("TILLÄGGSAVI") > -1 Then
                        doljavi = True
                    End If
                End If
                If doljavi = True Then
                    ' A head with several owing co-notified notices comes back once per such
                    ' notice, so a notice whose id is already listed is skipped; items with no Tag
                    ' are passed over.
                    For Each içlista In Me.ListView4.Items
                        mittobjekt = içlista.Tag
                        If Not mittobjekt Is Nothing Then
                            If mittobjekt.avi.id = enavi.id Then
                                doljavi = False
                                Exit For
                            End If
                        End If
                    Next
                End If


                ' Only for stegversion above 1: a notice whose deferral date differs from its due
                ' date is dropped while that deferral date is today or later, with both sides
                ' compared as text.
                If doljavi = True And progsetting.stegversion > 1 Then
                    If enavi.anståndsdatum <> enavi.ffdatum Then 'avier med lika fö och anstånd ska visas
                        If enavi.anståndsdatum >= strDatumTid Then
                            doljavi = False
                        End If
                    End If
                End If

                If doljavi = True Then


                    'Visa avi
                    ettavtal = enavi.avtal
                    ' Rows are only built when the notice has an agreement, and enavi.avtal is
                    ' read again for the row text and tenant column.
                    If Not ettavtal Is Nothing Then
                        mittobjekt = New MittObjekt
                        mittobjekt.AvtID = ettavtal.ID
                        içlista = Me.ListView4.Items.Add(enavi.avtal.Hyresobjekt.Namn)
                        ' An inkasso value of 1 turns the row text red; any other value leaves the
                        ' default colour.
                        If enavi.inkasso = 1 Then içlista.ForeColor = Color.Red
                        içlista.SubItems.Add(enavi.avtal.Hyresgäster(0).Namn)
                        içlista.SubItems.Add(enavi.anståndsdatum)
                        ' Days from today to the deferral date, negative once that date has
                        ' passed, so a date ten days back gives -10; CDate parses the stored text
                        ' using the current culture.
                        içlista.SubItems.Add(CDate(enavi.anståndsdatum).Subtract(Date.Today).TotalDays)
                        If enavi.Tilläggsavi Then
                            ' Tilläggsavi notices get a T after their number so they can be told
                            ' apart in the list.
                            içlista.SubItems.Add(enavi.nr & "T")
                        Else
                            içlista.SubItems.Add(enavi.nr)
                        End If
                        ' For a head with co-notified notices, the shown and stored total is its
                        ' own rest plus theirs, e.g. 500 + 200 + 0 = 700, shown as "700 kr";
                        ' Format rounds to whole units and groups thousands using the current
                        ' culture.
                        If enavi.harsamaviseradavier Then
                            summarest = enavi.rest
                            astr = "SELECT [Avi-ID], Rest, Belopp FROM Avier WHERE Samaviseradmed = " & enavi.id & ";"
                            alla2 = New ADODB.Recordset
                            alla2.Open(astr, connobj, 2, 3)
                            Do While Not alla2.EOF
                                summarest += alla2.Fields("Rest").Value
                                alla2.MoveNext()
                            Loop
                            alla2.Close()
                            alla2 = Nothing
                            mittobjekt.totalrest = summarest
                            içlista.SubItems.Add(Format(summarest, "##,##0") & " kr")
                        Else
                            mittobjekt.totalrest = enavi.rest
                            içlista.SubItems.Add(Format(enavi.rest, "##,##0") & " kr")
                        End If

                        ' Each query below adds its count column, or "0" when no row exists for
                        ' the notice or the query throws, so the later columns keep their
                        ' positions.
                        Dim antalpåminnelser As Integer = 0
                        Dim antalpåminnelser2 As Integer = 0
                        Try
                            ' Grouping by Avi-ID with HAVING on this notice's id returns at most
                            ' one row, which holds the notice's reminder count.
                            astr = "SELECT Påminnelser.[Avi-ID], Count(Påminnelser.[Påminnelse-ID]) AS [AntalförPåminnelse-ID]"
                            astr &= " FROM Påminnelser GROUP BY Påminnelser.[Avi-ID] HAVING (((Påminnelser.[Avi-ID])=" & enavi.id & "));"
                            alla2 = New ADODB.Recordset
                            alla2.Open(astr, myconn, 2, 3)
                            If Not alla2.EOF Then
                                içlista.SubItems.Add(alla2.Fields("AntalförPåminnelse-ID").Value)
                                antalpåminnelser = alla2.Fields("AntalförPåminnelse-ID").Value
                            Else
                                içlista.SubItems.Add("0")
                                antalpåminnelser = 0
                            End If
                            alla2.Close()
                            alla2 = Nothing
                        Catch ex As Exception
                            içlista.SubItems.Add("0")
                        End Try

                        Try
                            ' Same pattern for Krav rows, with the count also kept in
                            ' antalpåminnelser2.
                            astr = "SELECT Krav.[Avi-ID], Count(Krav.[Krav-ID]) AS [AntalförKrav-ID]"
                            astr &= " FROM Krav GROUP BY Krav.[Avi-ID] HAVING (((Krav.[Avi-ID])=" & enavi.id & "));"
                            alla2 = New ADODB.Recordset
                            alla2.Open(astr, myconn, 2, 3)
                            If Not alla2.EOF Then
                                içlista.SubItems.Add(alla2.Fields("AntalförKrav-ID").Value)
                                antalpåminnelser2 = alla2.Fields("AntalförKrav-ID").Value
                            Else
                                içlista.SubItems.Add("0")
                                antalpåminnelser2 = 0
                            End If
                            alla2.Close()
                            alla2 = Nothing
                        Catch ex As Exception
                            içlista.SubItems.Add("0")
                        End Try

                        ' The rental object is looked up from the current row of the outer
                        ' recordset, not from the notice object.
                        hobjekt = Database_hocoll.GetObjektFromID(alla.Fields("Hyresobjekt-ID").Value)
                        mittobjekt.HoID = hobjekt
                        mittobjekt.avtal = ettavtal
                        mittobjekt.avi = enavi
                        ' Setting the Tag last is what lets the duplicate scan above recognise
                        ' this notice when the query returns it again.
                        içlista.Tag = mittobjekt
                    End If
                End If
            End If
            ' Advances for every row, including skipped ones, so the loop moves on to EOF.
            alla.MoveNext()
        Loop
        alla.Close()
        alla = Nothing
        ' The cursor goes back to normal only after the whole list has been built.
        Me.Cursor = Cursors.Default
    End Sub

End Class
