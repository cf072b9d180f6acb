' Fills the Objektinfo tab of frm_minaobjekt each time a row is picked in ListView7. The row's
' position decides whether its Tag is read as a property owner, a property or a rental object.
' That object's fields are written as text rows into ListView1, and its note goes into
' RichTextBox1. Properties also query connobj for today's area per category and count per type,
' and rental objects query their storage spaces. The chosen object is put in the Tag of the action
' buttons, after which the current user's rights may disable them again. Each refresh starts with
' TömListView1, which clears the list and disposes the bold heading fonts made for the previous
' selection.
Imports System.Data.OleDb
Imports System.Security.Cryptography
Imports System.Windows.Forms.ListViewItem
Imports System.Drawing.Printing
Imports System.Net.Mail
Imports GrapeCity.ActiveReports
Imports GrapeCity.ActiveReports.Export.Pdf
Imports GrapeCity.ActiveReports.Export.Html
Imports GrapeCity.ActiveReports.Export.Word
Imports GrapeCity.ActiveReports.Export.Excel
Partial Public Class frm_minaobjekt
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Every output is reset first and then rebuilt for the selected row, so with no selection or
    ''' an untagged row the tab stays empty and every button stays disabled and untagged. The branch
    ''' is chosen by the row's Index, not by the Tag's type: row 0 must carry a cl_skapa.Fastägare,
    ''' row 1 a cl_skapa.Fastighet and row 2 a cl_skapa.hyresobjekt, and rows after 2 show nothing.
    ''' </summary>
    Private Sub ListView7_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListView7.SelectedIndexChanged
        'Denna rutin används bara för att uppdatera fliken Objektinfo
        Dim markfont As Font
        ' Starting from the list's own font lets the bold headings below keep its family and size.
        markfont = ListView1.Font
        ' Must run before any row is added, because it also disposes the heading fonts of the
        ' previous selection; without it each property refresh would leave two fonts undisposed.
        TömListView1()
        Button10.Enabled = False 'Används för att ändra uppgifterna i anteckningspanelen
        Button10.Tag = Nothing
        Button12.Enabled = False 'Används för att ta bort postenm, oavsett vilken flik det är
        Button12.Tag = Nothing
        Button31.Enabled = False 'Används i hyresobjecktet
        Button31.Tag = Nothing
        ' Only a property shows Button45, so it is hidden here and revealed again in that branch
        ' alone.
        Button45.Visible = False 'Serviceavtal för markerad fastighet
        Button45.Enabled = False
        Button45.Tag = Nothing
        ' The Tag names the object whose note is shown; text and Tag are cleared together so
        ' neither points at the previous selection.
        RichTextBox1.Text = ""
        RichTextBox1.Tag = Nothing
        ToolTip1.SetToolTip(Button10, "")
        ToolTip1.SetToolTip(Button12, "")
        If ListView7.SelectedItems.Count > 0 Then
            If Not ListView7.SelectedItems(0).Tag Is Nothing Then 'Valt objekt
                If ListView7.SelectedItems(0).Index() = 0 Then

                    Dim fa As cl_skapa.Fastägare
                    fa = ListView7.SelectedItems(0).Tag
                    RichTextBox1.Tag = fa
                    ' A note may be stored as RTF or as plain text; assigning non-RTF text to Rtf
                    ' throws, and the Catch then shows it as plain text.
                    Try
                        RichTextBox1.Rtf = fa.anteckning
                    Catch ex As Exception
                        RichTextBox1.Text = fa.anteckning
                    End Try

                    ListView1.Items.Add("Namn: " & fa.Namn)
                    ' The company row appears only when the kostb setting is on.
                    If progsetting.kostb Then ListView1.Items.Add("Bolag: " & fa.Kostb)
                    ListView1.Items.Add("Org.nr: " & fa.Orgnummer)
                    ListView1.Items.Add("Adress: " & fa.Adress)
                    ListView1.Items.Add("Postadress: " & fa.Postnr & " " & fa.Ort)
                    ListView1.Items.Add("Telefon: " & fa.Telefon)
                    ListView1.Items.Add("Telefax: " & fa.Telefax)
                    ListView1.Items.Add("e-post: " & fa.Epost)
                    ListView1.Items.Add("Hemsida: " & fa.www)
                    ListView1.Items.Add("Bankgiro: " & fa.Bankgiro)
                    ListView1.Items.Add("Plusgiro: " & fa.Plusgiro)
                    ListView1.Items.Add("Momsreg.: " & fa.Momsreg)
                    ListView1.Items.Add("Kundnr Autogiro: " & fa.kundnummerautogiro)

                    ' Both buttons receive the owner object itself as Tag; the rights check at the
                    ' end may still disable them.
                    Button10.Tag = fa
                    Button10.Enabled = True

                    Button12.Tag = fa
                    Button12.Enabled = True

                    ToolTip1.SetToolTip(Button10, "Ändra uppgifter för fastighetsägaren")
                    ToolTip1.SetToolTip(Button12, "Ta bort fastighetsägaren")

                ElseIf ListView7.SelectedItems(0).Index() = 1 Then 'Fastighet


                    Dim x As Integer = 0
                    Dim y As String = ""
                    Dim f As cl_skapa.Fastighet
                    Dim fa As cl_skapa.Fastighetsadress
                    f = ListView7.SelectedItems(0).Tag
                    RichTextBox1.Tag = f
                    Try
                        RichTextBox1.Rtf = f.anteckning
                    Catch ex As Exception
                        RichTextBox1.Text = f.anteckning
                    End Try

                    ListView1.Items.Add("Nr: " & f.Nr)
                    ListView1.Items.Add("Beteckning: " & f.Namn)
                    If progsetting.kst Then ListView1.Items.Add("Kost.ställe: " & f.Kst)
                    ' Addresses are numbered from 1, so a property with two addresses gives
                    ' Adress1, Postadress1, Adress2 and Postadress2.
                    For Each fa In f.adresser
                        x = x + 1
                        ListView1.Items.Add("Adress" & x & ": " & fa.Adress)
                        ListView1.Items.Add("Postadress" & x & ": " & fa.Postnr & " " & fa.Ort)
                    Next

                    ' A property without an area still gets an empty Område row, which keeps the
                    ' row layout the same.
                    If Not f.område Is Nothing Then
                        ListView1.Items.Add("Område: " & f.område.Namn)
                    Else
                        ListView1.Items.Add("Område:")
                    End If

                    ' Both giro numbers share one row, either one alone gets its own row, and no
                    ' row is added when both are empty.
                    If f.bankgiro <> "" And f.plusgiro <> "" Then
                        ListView1.Items.Add("Bankgiro: " & f.bankgiro & " Plusgiro: " & f.plusgiro)
                    ElseIf f.bankgiro <> "" Then
                        ListView1.Items.Add("Bankgiro: " & f.bankgiro)
                    ElseIf f.plusgiro <> "" Then
                        ListView1.Items.Add("Plusgiro: " & f.plusgiro)
                    End If
                    ' The three tax-value rows are shown only when stegversion is above 11.
                    If progsetting.stegversion > 11 Then
                        ListView1.Items.Add("Taxeringsvärde: " & f.taxvärde)
                        ListView1.Items.Add("- byggnad: " & f.taxvärde_byggnad)
                        ListView1.Items.Add("- mark: " & f.taxvärde_mark)
                    End If

                    Dim yta As New ListViewItem("Ytor")
                    ' Each New Font here belongs to its heading row, and TömListView1 disposes it
                    ' on the next refresh.
                    markfont = New Font(markfont, FontStyle.Bold)
                    yta.Font = markfont
                    ListView1.Items.Add(yta)
                    Dim rs As ADODB.Recordset
                    ' Sums Storlek per category over this property's rental objects that are
                    ' active today. Active means From on or before today, and Tom on or after
                    ' today or equal to the open-ended marker '____-__-__'. Example: two current
                    ' objects of 60 and 75 in one category give the row "Category: 135 m²".
                    y = "SELECT Hyresobjekt.[Fastighets-ID], Kategorier.KategoriNamn, Sum(Hyresobjekt.Storlek) AS SummaförStorlek"
                    y = y & " FROM Kategorier INNER JOIN Hyresobjekt ON Kategorier.[Kategori-ID] = Hyresobjekt.[Kategori-ID]"
                    ' Dates are compared as text against ToShortDateString, so the ordering holds
                    ' only while that text has the same year-first, fixed-width form as the stored
                    ' dates.
                    y = y & " WHERE (((Hyresobjekt.[From])<='" & Date.Now.ToShortDateString & "') AND ((Hyresobjekt.Tom)>='" & Date.Now.ToShortDateString & "' Or (Hyresobjekt.Tom)='____-__-__'))"
                    y = y & " GROUP BY Hyresobjekt.[Fastighets-ID], Kategorier.KategoriNamn"
                    ' The property filter is applied in HAVING on the grouped ID, so only this
                    ' property's groups come back.
                    y = y & " HAVING (((Hyresobjekt.[Fastighets-ID])=" & f.ID & "))"
                    y = y & " ORDER BY Hyresobjekt.[Fastighets-ID], Kategorier.KategoriNamn;"

                    rs = New ADODB.Recordset
                    rs.Open(y, connobj, 2, 3)
                    Do While rs.EOF = False
                        ListView1.Items.Add(rs.Fields("KategoriNamn").Value & ": " & rs.Fields("SummaförStorlek").Value & " m²")
                        rs.MoveNext()
                    Loop
                    ' Closed before rs is reused for the count query.
                    rs.Close()
                    rs = Nothing

                    yta = New ListViewItem("Antal")
                    ' Built from the already bold markfont, while the first bold font stays with
                    ' the Ytor row; the two are separate objects and both are freed by
                    ' TömListView1.
                    markfont = New Font(markfont, FontStyle.Bold)
                    yta.Font = markfont
                    ListView1.Items.Add(yta)

                    ' Uses the same active-today filter but counts rental objects per type; the
                    ' alias SummaförStorlek is reused for the count, which the loop below reads.
                    y = "SELECT Hyresobjekt.[Fastighets-ID], HyresobjektTyper.TypNamn, Count(Hyresobjekt.Storlek) AS SummaförStorlek"
                    y = y & " FROM HyresobjektTyper INNER JOIN Hyresobjekt ON HyresobjektTyper.[HyresobjektTyp-ID] = Hyresobjekt.[HyresobjektTyp-ID]"
                    y = y & " WHERE (((Hyresobjekt.[From])<='" & Date.Now.ToShortDateString & "') AND ((Hyresobjekt.Tom)>='" & Date.Now.ToShortDateString & "' Or (Hyresobjekt.Tom)='____-__-__'))"
                    y = y & " GROUP BY Hyresobjekt.[Fastighets-ID], HyresobjektTyper.TypNamn"
                    y = y & " HAVING (((Hyresobjekt.[Fastighets-ID])=" & f.ID & "))"
                    y = y & " ORDER BY Hyresobjekt.[Fastighets-ID], HyresobjektTyper.TypNamn;"

                    rs = New ADODB.Recordset
                    rs.Open(y, connobj, 2, 3)
                    Do While rs.EOF = False
                        ListView1.Items.Add(rs.Fields("TypNamn").Value & ": " & rs.Fields("SummaförStorlek").Value & " st")
                        rs.MoveNext()
                    Loop
                    rs.Close()
                    rs = Nothing

                    Button10.Enabled = True
                    Button10.Tag = f

                    Button12.Tag = f
                    Button12.Enabled = True

                    Button45.Tag = f
                    Button45.Visible = True
                    Button45.Enabled = True

                    ToolTip1.SetToolTip(Button10, "Ändra uppgifter för fastigheten")
                    ToolTip1.SetToolTip(Button12, "Ta bort fastigheten")

                ElseIf ListView7.SelectedItems(0).Index() = 2 Then 'hyresobjekt
                    Dim message As String = ""
                    Dim f As cl_skapa.hyresobjekt
                    f = ListView7.SelectedItems(0).Tag
                    RichTextBox1.Tag = f
                    Try
                        RichTextBox1.Rtf = f.anteckning
                    Catch ex As Exception
                        RichTextBox1.Text = f.anteckning
                    End Try


                    ListView1.Items.Add("Namn: " & f.Namn)
                    ListView1.Items.Add("Lgh.nr: " & f.Lghnr)
                    ' Kategori, Typ and Adress are read without checks, so a rental object must
                    ' carry all three.
                    ListView1.Items.Add("Kategori: " & f.Kategori.Namn)
                    ListView1.Items.Add("Typ: " & f.Typ.Namn)
                    ' The format rounds to whole units with thousands grouping, and zero still
                    ' shows as 0.
                    ListView1.Items.Add("Storlek: " & Format(f.Storlek, "##,##0") & " m²")
                    ListView1.Items.Add("Våning: " & f.Våning)
                    If f.harbalkong Then ListView1.Items.Add("Balkong: Ja") Else ListView1.Items.Add("Balkong: Nej")
                    If f.haraltan Then ListView1.Items.Add("Altan: Ja") Else ListView1.Items.Add("Altan: Nej")
                    If f.Adress.harhiss Then ListView1.Items.Add("Hiss: Ja") Else ListView1.Items.Add("Hiss: Nej")
                    ListView1.Items.Add("Hyra: " & Format(f.Hyra, "##,##0") & " kr")
                    If f.extra <> "" Then
                        ListView1.Items.Add("Adress: " & f.Adress.Adress & ", " & f.extra)
                    Else
                        ListView1.Items.Add("Adress: " & f.Adress.Adress)
                    End If
                    ListView1.Items.Add("Postadress: " & f.Adress.Postnr & " " & f.Adress.Ort)
                    ' Only one validity row is shown, after a blank spacer row. An end date takes
                    ' priority, and a start date appears only for an open-ended object whose From
                    ' lies after today.
                    If f.tom <> "____-__-__" Then
                        ListView1.Items.Add("")
                        ListView1.Items.Add("Gäller t.o.m.: " & f.tom)
                    ElseIf f.From > Date.Now.ToShortDateString Then
                        ListView1.Items.Add("")
                        ListView1.Items.Add("Gäller fr.o.m.: " & f.From)
                    End If
                    ' Share numbers are listed only for categories marked as brf.
                    If f.Kategori.brf = True Then
                        Dim andelstal As cl_skapa.brfandelstal
                        For Each andelstal In f.andelstalcoll
                            ' Every share whose period covers today is listed, so overlapping
                            ' periods give several Andelstal rows.
                            If andelstal.from <= Now.ToShortDateString And (andelstal.tom >= Now.ToShortDateString Or andelstal.tom = "____-__-__") Then
                                ListView1.Items.Add("Andelstal: " & andelstal.tal)
                            End If
                        Next
                    End If
                    Dim html As String = ""

                    Dim rs2 As ADODB.Recordset
                    ' Lists the storage spaces tied to this rental object, ordered by nr.
                    message = "SELECT * FROM Förråd WHERE Förråd.[Hyresobjekt-ID] = " & f.HyresobjektID
                    message = message & " ORDER BY nr;"
                    rs2 = New ADODB.Recordset
                    rs2.Open(message, connobj, 2, 3)
                    Do While rs2.EOF = False
                        html = rs2.Fields("typ").Value & " " & rs2.Fields("nr").Value
                        ' The size part is added only when storlek is not 0. For example, typ
                        ' "Förråd", nr 3, storlek 5 and storlekstyp "m²" give "Förråd 3, 5 m²",
                        ' and with storlek 0 the row is just "Förråd 3".
                        If rs2.Fields("storlek").Value <> 0 Then html = html & ", " & rs2.Fields("storlek").Value & " " & rs2.Fields("storlekstyp").Value
                        ListView1.Items.Add(html)
                        rs2.MoveNext()
                    Loop
                    rs2.Close()
                    rs2 = Nothing

                    Button10.Enabled = True
                    Button10.Tag = f

                    Button12.Tag = f
                    Button12.Enabled = True

                    ' Button31 is enabled only in this branch, so it stays off for owners and
                    ' properties.
                    Button31.Tag = f
                    Button31.Enabled = True

                    ToolTip1.SetToolTip(Button10, "Ändra uppgifter för hyresobjektet")
                    ToolTip1.SetToolTip(Button12, "Ta bort hyresobjektet")
                End If
            End If
        End If
        ' The rights check runs only when a branch enabled the buttons and a user is logged in.
        ' Edit and delete then follow ChangeHOFAOW, while Button45 is left untouched.
        If Button10.Enabled = True Then
            If progsetting.CurrentUser IsNot Nothing Then
                Button10.Enabled = progsetting.CurrentUser.rights.ChangeHOFAOW
                Button12.Enabled = progsetting.CurrentUser.rights.ChangeHOFAOW
                ' AndAlso keeps Button31 off if no branch enabled it, even for a user with the
                ' right to create contract proposals.
                Button31.Enabled = Button31.Enabled AndAlso progsetting.CurrentUser.rights.SkapaKontraktförslag
            End If
        End If

    End Sub

    ''' <summary>Clears ListView1 and releases the fonts its rows were given of their own.</summary>
    Private Sub TömListView1()
        ' Fonts are collected before Clear, because once the rows are removed their fonts can no
        ' longer be reached here.
        Dim gamlafonter As New System.Collections.Generic.List(Of Font)
        For Each it As ListViewItem In ListView1.Items
            ' A row without a font of its own reports the list's font, so skipping those rows
            ' keeps the shared list font from being disposed.
            If Not it.Font Is ListView1.Font Then gamlafonter.Add(it.Font)
        Next
        ListView1.Items.Clear()
        For Each gf As Font In gamlafonter
            gf.Dispose()
        Next
    End Sub

End Class
