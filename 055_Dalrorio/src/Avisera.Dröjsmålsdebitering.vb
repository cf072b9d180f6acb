' Handles late-payment charges on the Avisera form. VisaDröjsmålsdebitering loads the pending
' Dröjsmålsdebitering rows into ListView3 with a computed charge, RäknaomDröjsmålsdebitering
' recomputes that charge column, and UtförDröjsmålsdebitering turns each checked row into a
' one-time Tillägg on the avi's contract. The list view is the shared state: column 3 holds the
' charge and each item's Tag holds the avi object, so Visa must run before the other two. The
' charge is days late / 365 × paid amount × rate percent, floored at a minimum, using the global
' dmr settings or the property owner's when egenkontoplan is set. Executing a row deletes its
' pending record, so it is not listed again.
Option Strict Off
Option Explicit On
Imports ADODB
Imports Avisering
Imports cl_skapa
Partial Public Class Avisera
    Inherits System.Windows.Forms.Form

#Region "Dröjsmålsdebitering"

    ''' <summary>
    ''' For each checked row, works out a start date, appends a Tillägg row with the next
    ''' Ordningstal, then deletes the pending record. antal counts only rows actually charged, and
    ''' the form closes only if at least one was.
    ''' </summary>
    Public Sub UtförDröjsmålsdebitering()

        Dim A As avi
        Dim bel As Double
        Dim fromdat As Date
        Dim rs As ADODB.Recordset
        Dim sql As String = ""
        Dim tomdat As String
        Dim nt As dmr
        Dim antal As Integer = 0

        ' Global settings must exist even when owner settings will replace them per row.
        nt = DalrorioMDI.progsetting.dröj
        If nt Is Nothing Then
            MsgBox("Det finns inga inställningar för dröjsmålsränta.", MsgBoxStyle.Critical, "Fel")
            Exit Sub
        End If

        For Each item As ListViewItem In ListView3.Items
            If item.Checked Then
                antal += 1
                A = CType(item.Tag, avi)
                ' With egenkontoplan, the owner's settings are used, and rows whose owner has none
                ' are skipped without being counted.
                If DalrorioMDI.progsetting.egenkontoplan = True Then
                    nt = A.hyresobjekt.Fastighet.Ägare.dröj
                    If nt Is Nothing Then
                        antal -= 1
                        Continue For
                    End If
                End If
                ' Takes the charge from the displayed column 3 text, as computed by Visa or
                ' Räknaom, not from the database.
                bel = CDbl(item.SubItems(3).Text)
                sql = "SELECT Avtal.[Avtals-ID], Avtal.Fromdatum AS Avtfrom, Avtal.Tomdatum AS Avttom, Avier.Tom AS Avitom, Avier.Belopp"
                sql = sql & " FROM Avtal LEFT JOIN Avier ON Avtal.[Avtals-ID] = Avier.[Avtals-ID]"
                ' The condition on Avier.Backad in the WHERE turns the LEFT JOIN into a matching
                ' join, so a contract with no non-backed avier returns no rows and falls to the
                ' else branch. Descending Tom puts the latest avi first.
                sql = sql & " WHERE (((Avtal.[Avtals-ID])=" & A.avtal.ID & ") AND Avier.Backad = 0) ORDER BY Avier.Tom DESC;"
                rs = New ADODB.Recordset
                rs.Open(sql, DalrorioMDI.connobj, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                If rs.EOF = False Then
                    tomdat = ""
                    If IsDBNull(rs.Fields("Avitom").Value) = False Then
                        fromdat = CType(rs.Fields("Avitom").Value, Date)
                        ' The charge starts the day after the latest avi's period end.
                        fromdat = fromdat.AddDays(1)
                        tomdat = fromdat.ToShortDateString
                    End If
                    If tomdat = "" Then
                        ' Fallback start is the first of next month, or of the month after that if
                        ' today is past the 15th.
                        If DateTime.Now.Day > 15 Then
                            fromdat = DateTime.Now.AddMonths(2)
                        Else
                            fromdat = DateTime.Now.AddMonths(1)
                        End If
                        tomdat = fromdat.ToShortDateString.ToString
                        ' Keeps the first eight characters of the short date and appends "01".
                        ' This yields the first of the month only when the short date format is
                        ' year-month-day, e.g. "yyyy-MM-" plus "01".
                        tomdat = tomdat.Substring(0, 8) & "01"
                    End If
                Else
                    'inga fakturerade avier, använder avtalets from/tomdatum istället
                    rs.Close()
                    rs = Nothing
                    sql = "SELECT Avtal.[Avtals-ID], Avtal.Fromdatum AS Avtfrom, Avtal.Tomdatum AS Avttom"
                    sql = sql & " FROM Avtal WHERE ((Avtal.[Avtals-ID])=" & A.avtal.ID & ");"
                    rs = New ADODB.Recordset
                    rs.Open(sql, DalrorioMDI.connobj, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                    If rs.EOF = False Then
                        If DateTime.Now.Day > 15 Then
                            fromdat = DateTime.Now.AddMonths(2)
                        Else
                            fromdat = DateTime.Now.AddMonths(1)
                        End If
                        tomdat = fromdat.ToShortDateString.ToString
                        tomdat = tomdat.Substring(0, 8) & "01"
                        ' The start is moved forward to the contract's Fromdatum when that is
                        ' later than the computed month start.
                        If tomdat < rs.Fields("Avtfrom").Value Then
                            tomdat = CType(rs.Fields("Avtfrom").Value, String)
                        End If
                    End If
                End If
                rs.Close()
                rs = Nothing
                Dim ordn As Integer = 0
                sql = "SELECT * FROM Tillägg WHERE [Avtals-ID] = " & A.avtal.ID & " ORDER BY Ordningstal DESC;"
                rs = New ADODB.Recordset
                rs.Open(sql, DalrorioMDI.connobj, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                ' Latest Ordningstal for the contract, or 0 when it has no Tillägg, so the new row
                ' gets ordn + 1, starting at 1.
                If rs.EOF = False Then
                    ordn = CType(rs.Fields("Ordningstal").Value, Integer)
                End If
                rs.Close()
                rs = Nothing
                sql = "SELECT * FROM Tillägg;"
                rs = New ADODB.Recordset
                rs.Open(sql, DalrorioMDI.connobj, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                rs.AddNew()
                rs.Fields("Avtals-ID").Value = A.avtal.ID
                rs.Fields("Text").Value = nt.kod.Namn
                ' Textpåavi is kept within 60 characters by trying shorter forms in turn: drop the
                ' period, then drop "avser", then use the name alone, and leave it empty if even
                ' the name is longer.
                If Len(nt.kod.Namn & ", avser avi " & A.nr & "(" & A.period & ")") > 60 Then
                    If Len(nt.kod.Namn & ", avser avi " & A.nr) > 60 Then
                        If Len(nt.kod.Namn & ", avi " & A.nr) > 60 Then
                            If Len(nt.kod.Namn) > 60 Then
                                rs.Fields("Textpåavi").Value = ""
                            Else
                                rs.Fields("Textpåavi").Value = nt.kod.Namn
                            End If
                        Else
                            rs.Fields("Textpåavi").Value = nt.kod.Namn & ", avi " & A.nr
                        End If
                    Else
                        rs.Fields("Textpåavi").Value = nt.kod.Namn & ", avser avi " & A.nr
                    End If
                Else
                    rs.Fields("Textpåavi").Value = nt.kod.Namn & ", avser avi " & A.nr & "(" & A.period & ")"
                End If
                rs.Fields("Kod-ID").Value = nt.kod.KodID
                rs.Fields("Konto").Value = nt.kod.konto
                rs.Fields("Belopp").Value = bel
                rs.Fields("Fromdatum").Value = tomdat
                ' Covers one month less a day, e.g. from the first of a month to the last day of
                ' that month.
                rs.Fields("Tomdatum").Value = CType(tomdat, Date).AddMonths(1).AddDays(-1)
                rs.Fields("Momssats").Value = 0
                ' Zero VAT and the one-time flag mark the Tillägg as a single charge rather than a
                ' recurring one.
                rs.Fields("Engångsbelopp").Value = True
                rs.Fields("Ordningstal").Value = ordn + 1
                rs.Fields("dmrtext").Value = A.dmrtext
                rs.Update()
                rs.Close()
                rs = Nothing
                'ta bort dmr-posten för den aktuella aviens id
                sql = "SELECT * FROM Dröjsmålsdebitering WHERE [Avi-ID] = " & A.id & ";"
                rs = New ADODB.Recordset
                rs.Open(sql, DalrorioMDI.connobj, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                ' Only the first matching pending record for this avi is deleted.
                If rs.EOF = False Then
                    rs.Delete()
                End If
                rs.Close()
                rs = Nothing
            End If
        Next
        If antal > 0 Then
            MsgBox(CStr(antal) & " dröjsmålsdebiteringar är nu utförda och ett tillägg har lagts på avtalen.", MsgBoxStyle.Information, "Klart")
            Me.Close()
        End If

    End Sub

    ''' <summary>
    ''' Rebuilds ListView3 from every Dröjsmålsdebitering row. Columns are tenant, avi number, paid
    ''' amount, computed charge and days late, with the avi object stored in Tag.
    ''' </summary>
    Public Sub VisaDröjsmålsdebitering()

        Dim sql As String = ""
        Dim rs, rs2, rs3 As ADODB.Recordset
        Dim item As ListViewItem
        Dim eavi, eavi2 As avi
        Dim bel9 As Double
        Dim drör As Double = 0
        Dim dr As String = ""

        ListView3.Items.Clear()

        sql = "SELECT * FROM Dröjsmålsdebitering;"
        rs = New ADODB.Recordset
        rs.Open(sql, DalrorioMDI.connobj, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
        Do While rs.EOF = False
            eavi = API.API_Avier_GetObjektFromID(CLng(rs.Fields("Avi-ID").Value), True)
            ' Rows whose avi can't be loaded are left out of the list.
            If eavi Is Nothing = False Then
                drör = CDbl(rs.Fields("Belopp").Value)
                eavi.dmrtext = ""
                ' The explanatory text is built from the global settings only, even when owner
                ' settings set the actual rate.
                If DalrorioMDI.progsetting.dröj IsNot Nothing AndAlso DalrorioMDI.progsetting.dröj.visatext = True Then
                    dr = "Dröjsmålsdebiteringen beräknas enligt följande:" & nl
                    dr = dr & "Inbetalt belopp multipliceras med dröjsmålsräntan (" & CStr(DalrorioMDI.progsetting.dröj.ränta) & "%)." & nl
                    dr = dr & "Summan multipliceras med antal dagar, som betalningen var försenad, dividerat med årets dagar."
                    eavi.dmrtext = dr
                End If
                item = ListView3.Items.Add(eavi.hyresgäst.Namn)
                item.SubItems.Add(eavi.nr)
                item.SubItems.Add(Format(drör, "##,##0") & " kr")
                Try
                    If DalrorioMDI.progsetting.egenkontoplan = True Then
                        ' Example: 30 days late on 10 000 kr at 8% gives 30/365 × 10 000 × 0.08 ≈
                        ' 65.75, shown as 66 kr, or raised to minbelopp if that is higher.
                        bel9 = (rs.Fields("Dagar").Value / 365) * drör * (eavi.hyresobjekt.Fastighet.Ägare.dröj.ränta / 100)
                        If bel9 < eavi.hyresobjekt.Fastighet.Ägare.dröj.minbelopp Then
                            bel9 = eavi.hyresobjekt.Fastighet.Ägare.dröj.minbelopp
                        End If
                    Else
                        bel9 = (rs.Fields("Dagar").Value / 365) * drör * (DalrorioMDI.progsetting.dröj.ränta / 100)
                        If bel9 < DalrorioMDI.progsetting.dröj.minbelopp Then
                            bel9 = DalrorioMDI.progsetting.dröj.minbelopp
                        End If
                    End If
                    item.SubItems.Add(Format(bel9, "##,##0") & " kr")
                Catch ex As Exception
                    item.SubItems.Add("")
                End Try
                item.SubItems.Add(rs.Fields("Dagar").Value)
                item.Tag = eavi
            End If
            rs.MoveNext()
        Loop
        rs.Close()
        rs = Nothing

    End Sub

    ''' <summary>
    ''' Recalculates column 3 for each listed item from its stored row, with the same formula and
    ''' settings choice as Visa. Rows that throw or have no record keep their old text.
    ''' </summary>
    Public Sub RäknaomDröjsmålsdebitering()

        Dim sql As String = ""
        Dim rs, rs2, rs3 As ADODB.Recordset
        Dim item As ListViewItem
        Dim eavi, eavi2 As avi
        Dim bel9 As Double
        Dim drör As Double = 0

        For Each item In ListView3.Items
            eavi = CType(item.Tag, avi)
            Try
                ' Relies on item.Tag holding the avi set by VisaDröjsmålsdebitering.
                sql = "SELECT * FROM Dröjsmålsdebitering WHERE [Avi-ID] = " & eavi.id & ";"
                rs = New ADODB.Recordset
                rs.Open(sql, DalrorioMDI.connobj, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                If rs.EOF = False Then
                    ' Uses the property owner's rate and minimum when owner rates are enabled.
                    Dim d As dmr = DalrorioMDI.progsetting.dröj
                    If DalrorioMDI.progsetting.egenkontoplan = True Then d = eavi.hyresobjekt.Fastighet.Ägare.dröj
                    bel9 = (rs.Fields("Dagar").Value / 365) * rs.Fields("Belopp").Value * (d.ränta / 100)
                    If bel9 < d.minbelopp Then
                        bel9 = d.minbelopp
                    End If
                    item.SubItems(3).Text = Format(bel9, "##,##0") & " kr"
                End If
                rs.Close()
                rs = Nothing
            Catch ex As Exception
            End Try
        Next
    End Sub


#End Region

End Class
