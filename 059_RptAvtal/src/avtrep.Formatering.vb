' Formats a section report that shows, for each rental object, the agreement in force on the
' report start date and what it charges. The caller sets datum, Conn, Avtcol, progsettings and
' progversion before the report runs. For each row, Detail_Format finds the matching active
' contract in Avtcol, or reads the size and rent of a vacant object from the database, and writes
' the result into text boxes. Each amount is also added to the running totals fastsum, fastmoms
' and fastoutsum, and to a debitem in debcoll keyed by category or addition name;
' GroupHeader2_Format resets both. GroupHeader1_Format and GroupFooter1_Format bracket another
' group level: the header clears debcolläg and the owner totals, and the footer sorts debcolläg by
' name and prints the owner summary.
Option Strict Off
Option Explicit On

Imports System.Drawing.Printing
Imports Rapporter
Imports GrapeCity.ActiveReports.Document
Imports GrapeCity.ActiveReports
Imports GrapeCity.ActiveReports.Export.Pdf

Partial Public Class avtrep
    Inherits GrapeCity.ActiveReports.SectionReport

    ''' <summary>
    ''' Report period. Detail_Format uses its From and Tom strings in every date test, and the page
    ''' header shows From.
    ''' </summary>
    Public Property datum() As Rapportdatum
        Get
            Return Me.myrepdat
        End Get
        Set(value As Rapportdatum)
            Me.myrepdat = value
        End Set
    End Property
    ''' <summary>
    ''' Open connection. Detail_Format uses it for the vacant-object query and hands it to each
    ''' cyvovel.Class1 that computes index and percentage additions.
    ''' </summary>
    Public Property Conn() As ADODB.Connection
        Get
            Return Me.connobj
        End Get
        Set(ByVal value As ADODB.Connection)
            Me.connobj = value
        End Set
    End Property
    ''' <summary>
    ''' Version text that PageFooter_Format prints after the product name.
    ''' </summary>
    Public Property progversion() As String
        Get
            Return Me.myversion
        End Get
        Set(ByVal value As String)
            Me.myversion = value
        End Set
    End Property

    ''' <summary>
    ''' Contracts that Detail_Format searches for every row, matching on rental object ID.
    ''' </summary>
    Public Property Avtcol() As cl_skapa.AvtalCollection
        Get
            Return Me.myavtcol
        End Get
        Set(ByVal value As cl_skapa.AvtalCollection)
            Me.myavtcol = value
        End Set
    End Property
    Private Sub PageHeader_Format(sender As Object, e As EventArgs) Handles PageHeader.Format
        ' Shows the period start only; datum must be set before the first page is formatted.
        Me.Label13.Text = "för datum " & datum.From
    End Sub
    Private Sub PageFooter_Format(sender As Object, e As EventArgs) Handles PageFooter.Format
        ' The print stamp uses the current local date and time, formatted with the short date and
        ' time patterns.
        Me.Label1.Text = "Utskrivet " & Now.ToShortDateString & " " & Now.ToShortTimeString
        ' progsettings itself is read without a null test here and in Detail_Format and
        ' GroupHeader2_Format, so it must be set before the report runs; only CurrentUser may be
        ' missing.
        If Not progsettings.CurrentUser Is Nothing Then
            Me.Label1.Text = Me.Label1.Text & " av " & progsettings.CurrentUser.Namn

        End If
        ' Centres the page label: with a PrintWidth of 7.5 and a label width of 1, Left becomes
        ' 3.75 - 0.5 = 3.25.
        Me.Label3.Text = "Sida " & Me.PageNumber
        Me.Label3.Left = Me.PrintWidth / 2 - Me.Label3.Width / 2
        Me.Label2.Text = "Utskrivet från dinafastigheter ver " & progversion
        ' Aligns the version label flush with the right edge of the printable width.
        Me.Label2.Left = Me.PrintWidth - Me.Label2.Width
    End Sub
    ''' <summary>
    ''' Program settings. stegversion decides whether the notice reference and Label12 are shown,
    ''' and CurrentUser supplies the name in the footer.
    ''' </summary>
    Public Property progsettings() As cl_skapa.progsettings
        Get
            Return Me.myprogsettings
        End Get
        Set(ByVal Value As cl_skapa.progsettings)
            Me.myprogsettings = Value
        End Set
    End Property

    ''' <summary>
    ''' Starts a new group at this level with an empty debcolläg and zeroed owner totals, which
    ''' GroupFooter1_Format prints and then clears.
    ''' </summary>
    Private Sub GroupHeader1_Format(sender As Object, e As EventArgs) Handles GroupHeader1.Format
        debcolläg = New Collection
        ägsum = 0
        ägmoms = 0
        ägoutsum = 0

    End Sub

    ''' <summary>
    ''' Builds the text for one rental object. If a contract is active on datum.From, it lists the
    ''' contract's rows, index or percentage addition, extra additions and VAT. Otherwise it marks
    ''' the object as vacant and shows its listed rent. Every amount also goes into the group totals
    ''' and into debcoll.
    ''' </summary>
    Private Sub Detail_Format(sender As Object, e As EventArgs) Handles Detail.Format
        Dim belopp As Double
        Dim icounter As Long = 0
        Dim temphyava As cl_skapa.avtal
        Dim t1 As String = vbNewLine
        Dim tempmoms As Double = 0
        Dim hyresobja As Long = 0
        ' Starts as a fresh accumulator. It is replaced by an existing debcoll entry when one with
        ' the same name is found.
        Dim tdebitem As New debitem

        'Layoutgrejer
        Me.TextBox3.Text = ""
        Me.TextBox6.Text = ""
        Me.TextBox8.Text = ""
        Me.TextBox9.Text = ""
        Me.TextBox11.Text = ""
        Me.TextBox7.Text = ""
        Me.TextBox31.Text = ""
        ' TextBox14 must hold a numeric rental object ID; CLng raises an error on empty or
        ' non-numeric text.
        hyresobja = CLng(Me.TextBox14.Text)

        temphyava = Nothing
        ' With a positive hgid, only contracts that list a tenant with that ID count. The outer
        ' loop does not stop, so the last active match in Avtcol wins. Without hgid, the first
        ' active contract for the object wins.
        If hgid > 0 Then
            For Each tempaval As cl_skapa.avtal In Avtcol
                If tempaval.Hyresobjekt.HyresobjektID = hyresobja Then
                    For Each temphyvoh As cl_skapa.hyresgäst In tempaval.Hyresgäster
                        If temphyvoh.HyresgästID = hgid Then
                            ' A contract is active if it started on or before the report start and
                            ' ends on or after it, or has the open-ended Tom placeholder. Example:
                            ' 2023-01-01 to 2023-12-31 is active for From 2023-06-01 but not for
                            ' 2024-01-01. The comparisons are on strings, which order correctly
                            ' only for zero-padded yyyy-mm-dd text.
                            If tempaval.From <= datum.From And (tempaval.Tom >= datum.From Or tempaval.Tom = "____-__-__") Then
                                temphyava = tempaval
                            End If
                            ' Leaves the tenant loop once the tenant is found, whether or not the
                            ' contract was active.
                            Exit For
                        End If
                    Next
                End If
            Next
        Else
            For Each tempaval As cl_skapa.avtal In Avtcol
                If tempaval.Hyresobjekt.HyresobjektID = hyresobja Then
                    If tempaval.From <= datum.From And (tempaval.Tom >= datum.From Or tempaval.Tom = "____-__-__") Then
                        temphyava = tempaval
                        Exit For
                    End If
                End If
            Next
        End If
        Dim visahyresavtal As Boolean = True
        If Not temphyava Is Nothing Then
        End If
        If Not visahyresavtal Then
        End If
        If Not temphyava Is Nothing And visahyresavtal Then
            ' Shows only the tenant stored at position 0, even when the contract lists several.
            Me.TextBox3.Text = temphyava.Hyresgäster(0).Namn
            Me.TextBox31.Text = temphyava.Avisätt.Namn
            Me.TextBox8.Text = temphyava.From & " - " & temphyava.Tom
            If temphyava.Tom = "____-__-__" Then
                ' Replaces the end date with "Tillsvidare" when the contract has no end date.
                Me.TextBox8.Text = temphyava.From & " - Tillsvidare"
            End If
            Me.TextBox5.Text = Format(temphyava.Hyresobjekt.Storlek, "##,##0") & " m²"
            If Not temphyava.Hyresobjekt.Adress Is Nothing Then
                ' Adds the extra address text after the street only when it is not blank once
                ' trimmed. The postcode and town follow on a second line.
                If temphyava.Hyresobjekt.extra.Trim <> "" Then
                    Me.TextBox6.Text = temphyava.Hyresobjekt.Adress.Adress & " " & temphyava.Hyresobjekt.extra.Trim & t1
                Else
                    Me.TextBox6.Text = temphyava.Hyresobjekt.Adress.Adress & t1
                End If
                Me.TextBox6.Text = Me.TextBox6.Text & temphyava.Hyresobjekt.Adress.Postnr & " " & temphyava.Hyresobjekt.Adress.Ort
            End If
            Me.TextBox7.Text = ""
            ' The notice reference is shown only when stegversion is above 1, the same rule that
            ' shows Label12 in GroupHeader2_Format.
            If progsettings.stegversion > 1 Then
                Me.TextBox7.Text = temphyava.avireferens.Trim
            End If
            Me.TextBox9.Text = ""
            Me.TextBox11.Text = ""
            Dim debhittad As Boolean = False
            ' Reuses the debcoll entry named after the object's category, so all contracts in the
            ' same category within a group add up in one debitem.
            For Each ttdebitem As debitem In debcoll

                If ttdebitem.Text = temphyava.Hyresobjekt.Kategori.Namn Then
                    debhittad = True
                    tdebitem = ttdebitem
                    Exit For
                End If
            Next
            tempmoms = 0
            For Each temphyrad As cl_skapa.avtalsrad In temphyava.Rader
                Dim hoppaivar As Boolean = False
                hoppaivar = True
                ' A contract row counts only if it is active on the report start, by the same rule
                ' used for contracts. Only rows that pass this test reach the totals further down.
                If temphyrad.From <= datum.From And (temphyrad.Tom >= datum.From Or temphyrad.Tom = "____-__-__") Then
                    belopp = temphyrad.Belopp
                    hoppaivar = False
                End If
                If temphyrad.From > datum.From And temphyrad.From < datum.Tom And temphyrad.Tom > datum.From And temphyrad.Tom < datum.Tom And temphyrad.Tom <> "____-__-__" Then

                Else
                    If temphyrad.From > datum.From And temphyrad.From < datum.Tom And (temphyrad.Tom >= datum.Tom Or temphyrad.Tom = "____-__-__") Then

                    Else
                        If temphyrad.Tom > datum.From And temphyrad.Tom < datum.Tom And temphyrad.Tom <> "____-__-__" And temphyrad.From <= datum.From Then

                        Else
                            If (temphyrad.Tom >= datum.Tom Or temphyrad.Tom = "____-__-__") And temphyrad.From <= datum.From Then

                            End If
                        End If
                    End If
                End If
                If hoppaivar = False Then
                    If temphyrad.Momssats > 0 Then
                        ' Stores the VAT back into the row object. Example: Belopp 10000 at
                        ' Momssats 25 gives Moms 2500.
                        temphyrad.Moms = belopp * (temphyrad.Momssats / 100)
                    End If

                    ' Each active row is labelled with the object's category name, not with
                    ' anything from the row itself.
                    Me.TextBox9.Text = Me.TextBox9.Text & temphyava.Hyresobjekt.Kategori.Namn & t1
                    Me.TextBox11.Text = Me.TextBox11.Text & Format(temphyrad.Belopp, "##,##0") & " kr" & t1
                    Me.fastsum = Me.fastsum + temphyrad.Belopp
                    tdebitem.Sum = tdebitem.Sum + temphyrad.Belopp
                    If temphyrad.Momssats > 0 Then
                        tempmoms += temphyrad.Moms
                        Me.fastmoms += temphyrad.Moms
                        tdebitem.Vat = tdebitem.Vat + temphyrad.Moms
                    End If
                End If
            Next
            ' Adds the category accumulator to debcoll only if it was new; an existing entry has
            ' already been updated in place.
            If debhittad = False Then
                tdebitem.Text = temphyava.Hyresobjekt.Kategori.Namn
                debcoll.Add(tdebitem)
            End If


            ' An index addition and a percentage addition are alternatives. The percentage
            ' addition is only looked at when the contract has no index.
            If Not temphyava.index Is Nothing Then
                tdebitem = New debitem
                debhittad = False
                For Each ttdebitem As debitem In debcoll
                    If ttdebitem.Text = "Index tillägg" Then
                        debhittad = True
                        tdebitem = ttdebitem
                        Exit For
                    End If
                Next
                Dim temptilläggcla As New cyvovel.Class1
                Dim tillägg As Double
                Dim tilldatum As String
                ' Builds the period key for Räknauttillägg. For Typ 1 it is the year plus a
                ' quarter marker: From 2024-05-15 gives "20241", 2024-08-01 gives "20244",
                ' 2024-11-01 gives "20247", and 2024-02-10 gives the previous year with X,
                ' "2023X". Any other Typ uses just the previous year, "2023".
                If temphyava.index.Typ = 1 Then
                    tilldatum = datum.From.Substring(0, 4)
                    If CDate(datum.From).Month < 4 Then
                        tilldatum = CDate(datum.From).Year - 1
                        tilldatum = tilldatum & "X"
                    ElseIf CDate(datum.From).Month < 7 Then
                        tilldatum = tilldatum & "1"
                    ElseIf CDate(datum.From).Month < 10 Then
                        tilldatum = tilldatum & "4"
                    ElseIf CDate(datum.From).Month < 13 Then
                        tilldatum = tilldatum & "7"
                    End If

                Else
                    tilldatum = CDate(datum.From).Year - 1
                End If
                temptilläggcla.conn = Conn
                tillägg = temptilläggcla.Räknauttillägg(temphyava.index, tilldatum)

                Me.TextBox9.Text = Me.TextBox9.Text & "Index tillägg" & t1
                Me.TextBox11.Text = Me.TextBox11.Text & Format(tillägg, "##,##0") & " kr" & t1
                Me.fastsum = Me.fastsum + tillägg
                tdebitem.Sum = tdebitem.Sum + tillägg
                ' The addition gets 25% VAT only if the contract's rows already produced VAT.
                ' Example: an addition of 400 adds 100 to VAT.
                If tempmoms > 0 Then
                    tdebitem.Vat = tdebitem.Vat + tillägg * 0.25
                    Me.fastmoms += tillägg * 0.25
                    tempmoms = tempmoms + tillägg * 0.25
                End If
                If debhittad = False Then
                    tdebitem.Text = "Index tillägg"
                    debcoll.Add(tdebitem)
                End If
            Else
                If Not temphyava.procuppr Is Nothing Then
                    tdebitem = New debitem
                    debhittad = False
                    For Each ttdebitem As debitem In debcoll
                        If ttdebitem.Text = "Procentuellt tillägg" Then
                            debhittad = True
                            tdebitem = ttdebitem
                            Exit For
                        End If
                    Next
                    Dim temptilläggcla As New cyvovel.Class1
                    Dim tillägg As Double
                    temptilläggcla.conn = Conn
                    ' The percentage addition is computed from the whole contract and the report
                    ' start date.
                    tillägg = temptilläggcla.Räknautprocenttillägg(temphyava, Me.datum.From)

                    Me.TextBox9.Text = Me.TextBox9.Text & "Procentuellt tillägg" & t1
                    Me.TextBox11.Text = Me.TextBox11.Text & Format(tillägg, "##,##0") & " kr" & t1
                    Me.fastsum = Me.fastsum + tillägg
                    tdebitem.Sum = tdebitem.Sum + tillägg
                    If tempmoms > 0 Then
                        tdebitem.Vat = tdebitem.Vat + tillägg * 0.25
                        Me.fastmoms += tillägg * 0.25
                        tempmoms = tempmoms + tillägg * 0.25
                    End If
                    If debhittad = False Then
                        tdebitem.Text = "Procentuellt tillägg"
                        debcoll.Add(tdebitem)
                    End If
                End If
            End If
            ' Each extra addition is accumulated under its code name. Its own index addition gets
            ' a separate entry named "Index tillägg (code)".
            For Each temptillägg As cl_skapa.tillägg In temphyava.Tillägg
                tdebitem = New debitem
                debhittad = False
                For Each ttdebitem As debitem In debcoll
                    If ttdebitem.Text = temptillägg.Kod.Namn Then
                        debhittad = True
                        tdebitem = ttdebitem
                        Exit For
                    End If
                Next
                Dim hoppaivar As Boolean = False

                hoppaivar = True
                ' Same activity test as for contract rows. hoppaivar stays True for additions that
                ' are not active on the report start.
                If temptillägg.From <= datum.From And (temptillägg.Tom >= datum.From Or temptillägg.Tom = "____-__-__") Then
                    belopp = temptillägg.Belopp
                    hoppaivar = False
                End If
                If temptillägg.From >= datum.From And temptillägg.From <= datum.Tom And temptillägg.Tom >= datum.From And temptillägg.Tom <= datum.Tom And temptillägg.Tom <> "____-__-__" Then

                Else
                    If temptillägg.From > datum.From And temptillägg.From < datum.Tom And (temptillägg.Tom >= datum.Tom Or temptillägg.Tom = "____-__-__") Then

                    Else
                        If temptillägg.Tom > datum.From And temptillägg.Tom < datum.Tom And temptillägg.Tom <> "____-__-__" And temptillägg.From <= datum.From Then

                        Else
                            If (temptillägg.Tom >= datum.Tom Or temptillägg.Tom = "____-__-__") And temptillägg.From <= datum.From Then

                            End If
                        End If
                    End If
                End If
                If hoppaivar = False Then

                    Me.TextBox9.Text = Me.TextBox9.Text & temptillägg.Kod.Namn & t1
                    ' Only the displayed rate changes with the addition type. One-off amounts are
                    ' labelled per month. When årmånad is 1, a yearly 12000 is shown as 1000
                    ' kr/mån. Every other addition is shown per year. The full Belopp goes into
                    ' the totals in every case.
                    If temptillägg.engång = True Then
                        Me.TextBox11.Text = Me.TextBox11.Text & Format(temptillägg.Belopp, "##,##0") & " kr/mån" & t1
                    Else
                        If temptillägg.årmånad = 1 Then
                            Me.TextBox11.Text = Me.TextBox11.Text & Format(temptillägg.Belopp / 12, "##,##0") & " kr/mån" & t1
                        Else
                            Me.TextBox11.Text = Me.TextBox11.Text & Format(temptillägg.Belopp, "##,##0") & " kr/år" & t1
                        End If
                    End If

                    Me.fastsum = Me.fastsum + temptillägg.Belopp
                    tdebitem.Sum = tdebitem.Sum + temptillägg.Belopp
                    ' VAT for additions uses the addition's own Procent rate, not the 25% used for
                    ' index and percentage additions.
                    If temptillägg.Procent > 0 Then
                        Me.fastmoms += (temptillägg.Procent / 100) * temptillägg.Belopp
                        tempmoms += (temptillägg.Procent / 100) * temptillägg.Belopp
                        tdebitem.Vat = tdebitem.Vat + (temptillägg.Procent / 100) * temptillägg.Belopp
                    End If
                End If
                ' Runs whether or not the addition was active, so an inactive addition still gets
                ' a zero-valued debcoll entry under its code name.
                If debhittad = False Then
                    tdebitem.Text = temptillägg.Kod.Namn
                    debcoll.Add(tdebitem)
                End If
                ' The addition's index is computed and totalled whether or not the addition itself
                ' was active on the report start.
                If Not temptillägg.index Is Nothing Then
                    tdebitem = New debitem
                    debhittad = False
                    For Each ttdebitem As debitem In debcoll
                        If ttdebitem.Text = "Index tillägg (" & temptillägg.Kod.Namn & ")" Then
                            debhittad = True
                            tdebitem = ttdebitem
                            Exit For
                        End If
                    Next
                    Dim temptilläggcla As New cyvovel.Class1
                    Dim tillägg As Double
                    Dim tilldatum As String
                    ' Same period key rules as the contract index: a quarter-marked year for Typ
                    ' 1, otherwise the previous year.
                    If temptillägg.index.Typ = 1 Then
                        tilldatum = datum.From.Substring(0, 4)
                        If CDate(datum.From).Month < 4 Then
                            tilldatum = CDate(datum.From).Year - 1
                            tilldatum = tilldatum & "X"
                        ElseIf CDate(datum.From).Month < 7 Then
                            tilldatum = tilldatum & "1"
                        ElseIf CDate(datum.From).Month < 10 Then
                            tilldatum = tilldatum & "4"
                        ElseIf CDate(datum.From).Month < 13 Then
                            tilldatum = tilldatum & "7"
                        End If

                    Else
                        tilldatum = CDate(datum.From).Year - 1
                    End If
                    temptilläggcla.conn = Conn
                    tillägg = temptilläggcla.Räknauttillägg(temptillägg.index, tilldatum)

                    Me.TextBox9.Text = Me.TextBox9.Text & "Index tillägg (" & temptillägg.Kod.Namn & ")" & t1
                    Me.TextBox11.Text = Me.TextBox11.Text & Format(tillägg, "##,##0") & " kr" & t1
                    Me.fastsum = Me.fastsum + tillägg
                    tdebitem.Sum = tdebitem.Sum + tillägg
                    If tempmoms > 0 Then
                        tdebitem.Vat = tdebitem.Vat + tillägg * 0.25
                        Me.fastmoms += tillägg * 0.25
                        tempmoms = tempmoms + tillägg * 0.25
                    End If
                    If debhittad = False Then
                        tdebitem.Text = "Index tillägg (" & temptillägg.Kod.Namn & ")"
                        debcoll.Add(tdebitem)
                    End If
                End If
            Next
            ' Shows the VAT total for this contract only, including the 25% shares from index and
            ' percentage additions.
            If tempmoms > 0 Then
                Me.TextBox9.Text = Me.TextBox9.Text & "Moms:" & t1
                Me.TextBox11.Text = Me.TextBox11.Text & Format(tempmoms, "##,##0") & " kr" & t1
            End If


            ' Removes the trailing vbNewLine (two characters) that each appended line left behind.
            If Me.TextBox9.Text <> "" Then
                Me.TextBox9.Text = Me.TextBox9.Text.Substring(0, Me.TextBox9.Text.Length - 2)
            End If
            If Me.TextBox11.Text <> "" Then
                Me.TextBox11.Text = Me.TextBox11.Text.Substring(0, Me.TextBox11.Text.Length - 2)
            End If
        Else
            ' Vacant branch: no active contract matched, so the object's own record supplies its
            ' size, category and listed rent.
            Dim mysql As String = ""
            tdebitem = New debitem
            'Layoutgrejer
            Me.TextBox9.Text = ""
            Me.TextBox11.Text = ""
            hyresobja = CLng(Me.TextBox14.Text)
            'Hyresgäst ska visas även för outhyrt
            Me.TextBox3.Text = "Outhyrt"
            ' Joins the object to its category to get the category name. The ID is inserted as a
            ' number converted from TextBox14.
            mysql = "SELECT Hyresobjekt.*, Kategorier.KategoriNamn, Hyresobjekt.[HyresObjekt-ID]"
            mysql = mysql & " FROM Hyresobjekt INNER JOIN Kategorier ON Hyresobjekt.[Kategori-ID] = Kategorier.[Kategori-ID]"
            mysql = mysql & " WHERE (((Hyresobjekt.[HyresObjekt-ID])=" & hyresobja & "));"


            Dim myc As New ADODB.Recordset
            myc.Open(mysql, Conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
            ' When no record is found, the row shows only "Outhyrt", and nothing is added to the
            ' totals.
            If myc.EOF = False Then
                Me.TextBox5.Text = Format(myc.Fields("Storlek").Value, "##,##0") & " m²"
                Me.TextBox9.Text = Me.TextBox9.Text & myc.Fields("KategoriNamn").Value
                Me.TextBox11.Text = Me.TextBox11.Text & Format(myc.Fields("Hyra").Value, "##,##0") & " kr"

                Dim debhittad As Boolean = False

                For Each ttdebitem As debitem In debcoll

                    If ttdebitem.Text = myc.Fields("KategoriNamn").Value Then
                        debhittad = True
                        tdebitem = ttdebitem
                        Exit For
                    End If
                Next


                ' Vacant rent goes into outhyrt and fastoutsum, kept apart from the let sums in
                ' Sum and fastsum.
                tdebitem.outhyrt = tdebitem.outhyrt + myc.Fields("Hyra").Value
                Me.fastoutsum = Me.fastoutsum + myc.Fields("Hyra").Value


                If debhittad = False Then
                    tdebitem.Text = myc.Fields("KategoriNamn").Value
                    debcoll.Add(tdebitem)
                End If


            End If
            ' Closes the recordset whether or not a record was found.
            myc.Close()
        End If
    End Sub

    ''' <summary>
    ''' Sorts debcolläg by name, then prints the owner summary and four parallel columns (name, sum,
    ''' VAT, vacant) with their totals.
    ''' </summary>
    Private Sub GroupFooter1_Format(sender As Object, e As EventArgs) Handles GroupFooter1.Format
        Dim tcr As String = vbNewLine
        Dim sorted As Boolean
        Dim tempstr As String = ""
        Dim tempdub As Double
        Dim tempdouble As Double
        Dim tempoutdouble As Double
        Dim tempraktsum As Double
        Dim tempmomssum As Double
        Dim tempoutsum As Double
        ' Bubble sort over the 1-based Collection, ordering items by Text in ascending string
        ' order. Collection items cannot be replaced by index, so each swap exchanges the field
        ' values of the two items. An empty or one-item collection passes in a single round.
        Do
            sorted = True
            For index As Integer = 1 To debcolläg.Count() - 1
                If CType(debcolläg(index), debitem).Text > CType(debcolläg(index + 1), debitem).Text Then
                    tempstr = CType(debcolläg(index), debitem).Text
                    tempdub = CType(debcolläg(index), debitem).Vat
                    tempoutdouble = CType(debcolläg(index), debitem).outhyrt
                    tempdouble = CType(debcolläg(index), debitem).Sum
                    CType(debcolläg(index), debitem).Text = CType(debcolläg(index + 1), debitem).Text
                    CType(debcolläg(index), debitem).Vat = CType(debcolläg(index + 1), debitem).Vat
                    CType(debcolläg(index), debitem).outhyrt = CType(debcolläg(index + 1), debitem).outhyrt
                    CType(debcolläg(index), debitem).Sum = CType(debcolläg(index + 1), debitem).Sum
                    CType(debcolläg(index + 1), debitem).Text = tempstr
                    CType(debcolläg(index + 1), debitem).Vat = tempdub
                    CType(debcolläg(index + 1), debitem).outhyrt = tempoutdouble
                    CType(debcolläg(index + 1), debitem).Sum = tempdouble
                    ' The Code values of the two items are passed to Byt as part of the same
                    ' exchange.
                    Byt(CType(debcolläg(index), debitem).Code, CType(debcolläg(index + 1), debitem).Code)
                    sorted = False
                End If
            Next
        Loop Until sorted = True

        Me.TextBox23.Text = "Summa fastighetsägare:" & tcr
        Me.TextBox22.Text = Format(ägsum, "##,##0") & " kr" & tcr
        If ägoutsum > 0 Then
            Me.TextBox23.Text = Me.TextBox23.Text & "Outhyrt fastighetsägare:" & tcr
            Me.TextBox22.Text = Me.TextBox22.Text & Format(ägoutsum, "##,##0") & " kr" & tcr
        End If
        ägmoms = Fix(ägmoms + 0.5)
        If ägmoms > 0 Then
            Me.TextBox23.Text = Me.TextBox23.Text & "Summa moms fastighetsägare:" & tcr
            Me.TextBox22.Text = Me.TextBox22.Text & Format(ägmoms, "##,##0") & " kr" & tcr
        End If
        Me.TextBox23.Text = Me.TextBox23.Text & tcr
        Me.TextBox22.Text = Me.TextBox22.Text & tcr
        Me.TextBox23.Text = Me.TextBox23.Text & "Totalt fastighetsägare:"
        ' The grand total adds rounded VAT, let sum and vacant sum. Example: 100000 + 5000 + 2500
        ' prints 107500.
        Me.TextBox22.Text = Me.TextBox22.Text & Format(ägmoms + ägsum + ägoutsum, "##,##0") & " kr"


        Me.TextBox27.Text = ""
        Me.TextBox24.Text = ""
        Me.TextBox25.Text = ""
        Me.TextBox26.Text = ""
        ' Each item adds one line to each of the four columns, so the lines stay aligned. The
        ' running sums give the totals printed below.
        For Each tdebitem As debitem In debcolläg
            Me.TextBox27.Text = Me.TextBox27.Text & tdebitem.Text & tcr
            Me.TextBox24.Text = Me.TextBox24.Text & Format(tdebitem.Sum, "##,##0") & " kr" & tcr
            tempraktsum += tdebitem.Sum
            Me.TextBox25.Text = Me.TextBox25.Text & Format(tdebitem.Vat, "##,##0") & " kr" & tcr
            tempmomssum += tdebitem.Vat
            Me.TextBox26.Text = Me.TextBox26.Text & Format(tdebitem.outhyrt, "##,##0") & " kr" & tcr
            tempoutsum += tdebitem.outhyrt
        Next
        ' Removes the trailing vbNewLine from each column, as in Detail_Format.
        If Me.TextBox27.Text <> "" Then
            Me.TextBox27.Text = Me.TextBox27.Text.Substring(0, Me.TextBox27.Text.Length - 2)
        End If
        If Me.TextBox24.Text <> "" Then
            Me.TextBox24.Text = Me.TextBox24.Text.Substring(0, Me.TextBox24.Text.Length - 2)
        End If
        If Me.TextBox25.Text <> "" Then
            Me.TextBox25.Text = Me.TextBox25.Text.Substring(0, Me.TextBox25.Text.Length - 2)
        End If
        If Me.TextBox26.Text <> "" Then
            Me.TextBox26.Text = Me.TextBox26.Text.Substring(0, Me.TextBox26.Text.Length - 2)
        End If
        Me.TextBox28.Text = Format(tempraktsum, "##,##0") & " kr"
        Me.TextBox29.Text = Format(tempmomssum, "##,##0") & " kr"
        Me.TextBox30.Text = Format(tempoutsum, "##,##0") & " kr"
        ' Clears the items after printing so the next group starts empty.
        debcolläg = New Collection
    End Sub

    ''' <summary>
    ''' Joins the two heading fields with a comma, then resets this group's totals and debcoll. This
    ''' must happen before any Detail_Format in the group adds to them.
    ''' </summary>
    Private Sub GroupHeader2_Format(sender As Object, e As EventArgs) Handles GroupHeader2.Format
        Me.TextBox1.Text = Me.TextBox1.Text & ", " & Me.TextBox2.Text
        Me.fastsum = 0
        Me.fastmoms = 0
        Me.fastoutsum = 0
        Me.TextBox15.Text = ""
        Me.TextBox16.Text = ""
        Me.TextBox17.Text = ""
        Me.TextBox18.Text = ""
        debcoll = New Collection
        Me.Label12.Visible = False

        ' Label12 is shown only when stegversion is above 1, matching the notice reference filled
        ' in by Detail_Format.
        If progsettings.stegversion > 1 Then
            Me.Label12.Visible = True
        End If
    End Sub


End Class
