' Fills the detail section of a three-part payment slip report from a batch of rent notices. On
' each Detail.Format the handler walks the batch's notices in order. It translates the shared
' headings once, into the first tenant's language, and then writes notice number, property, due
' date, period, amount, bankgiro, payee and delivery address into the control set numbered 1, 2 or
' 3, chosen by a running counter. Autogiro notices get a withdrawal message instead of an itemised
' row list. The avi, avibatchen and progsetting properties wrap the fields the handler reads, and
' ReportStart and FetchData use the done flag to decide when the report stops asking for detail
' records.
Imports GrapeCity.ActiveReports
Imports GrapeCity.ActiveReports.Section
Imports GrapeCity.ActiveReports.SectionReportModel
Imports Avisering
Partial Public Class BGAvi3delad
    Inherits GrapeCity.ActiveReports.SectionReport
#Disable Warning BC42105 ' Function saknar retursats
#Disable Warning BC42105 ' Function saknar retursats
#Disable Warning BC42105 ' Function saknar retursats
#Disable Warning BC42106 ' Värdet hos function returneras inte alla kodvägar. Avsåg du att returnera ett värde?
#Disable Warning BC42105 ' Function saknar retursats
#Disable Warning BC42106 ' Värdet hos function returneras inte alla kodvägar. Avsåg du att returnera ett värde?
#Disable Warning BC42105 ' Function saknar retursats
#Disable Warning BC42106 ' Värdet hos function returneras inte alla kodvägar. Avsåg du att returnera ett värde?

    ''' <summary>
    ''' Wraps the myprog field. The handler reads company and stegversion through this property, so
    ''' whatever the caller assigns here decides the company-specific labels and where the bankgiro
    ''' comes from.
    ''' </summary>
    Public Property progsetting() As cl_skapa.progsettings
        Get
            Return Me.myprog
        End Get
        Set(ByVal value As cl_skapa.progsettings)
            Me.myprog = value
        End Set
    End Property



    ''' <summary>
    ''' Runs each time ActiveReports formats the detail section and fills up to three slips from
    ''' currbatch in one pass. The loop variable is the curravi field itself, so inside each
    ''' iteration the avi property and curravi refer to the same notice, which is why avi.nr and
    ''' curravi.rest can be mixed below.
    ''' </summary>
    Private Sub Detail_Format(ByVal sender As Object, ByVal e As System.EventArgs) Handles Detail.Format
        Dim totbelopp As Double
        Dim totmoms As Double
        Dim bg As String
        ' raop stays False only until the first notice has been seen, so the shared headings are
        ' translated once per pass, using that first tenant's language.
        Dim raop As Boolean = False
        ' ant is a field, reset here so the batch's first notice always lands in control set 1,
        ' the second in set 2 and the third in set 3.
        ant = 1
        ' mycl needs the connection and the program settings before any of the Översätt calls
        ' below, which all go through it.
        mycl.Conn = DalrorioMDI.connobj
        mycl.progsetting = DalrorioMDI.progsetting
        ' Clearing the address boxes first means a slot that no notice reaches in this pass shows
        ' empty instead of text left from an earlier format.
        Aviadress1.Text = ""
        Aviadress2.Text = ""
        Aviadress3.Text = ""



        ' For the two configured company names the Label1, Label2 and Label4 boxes are made
        ' visible; further down they are filled with the notice month only for the second name.
        If progsetting.company = "Prilanex Fastigheter AB" Or
                progsetting.company = "BelreTro AB" Then
            Label1.Visible = True
            Label2.Visible = True
            Label4.Visible = True
        End If
        ' Every notice is visited, but only the first three fill a slip; later ones still update
        ' the shared bankgiro labels and the brf headings before ant has passed 3 and no slot
        ' branch matches.
        For Each curravi In currbatch.avier
            If Not raop Then
                ' Each heading's current text goes to Översätt as both the second and the fourth
                ' argument, together with the tenant's language. A colon is appended, and the
                ' result is copied to the matching heading on the other two slips so all three
                ' read alike.
                Label5.Text = mycl.Översätt("Avisering", Label5.Text, curravi.hyresgäst.valtspråk, Label5.Text) + ":"
                Label22.Text = Label5.Text
                Label54.Text = Label5.Text
                Label6.Text = mycl.Översätt("Avisering", Label6.Text, curravi.hyresgäst.valtspråk, Label6.Text) + ":"
                Label23.Text = Label6.Text
                Label53.Text = Label6.Text
                Label7.Text = mycl.Översätt("Avisering", Label7.Text, curravi.hyresgäst.valtspråk, Label7.Text) + ":"
                Label24.Text = Label7.Text

                Label52.Text = Label7.Text
                Label28.Text = mycl.Översätt("Avisering", Label28.Text, curravi.hyresgäst.valtspråk, Label28.Text) + ":"
                Label37.Text = Label28.Text
                Label55.Text = Label28.Text


                Label31.Text = mycl.Översätt("Avisering", Label31.Text, curravi.hyresgäst.valtspråk, Label31.Text) + ":"
                Label39.Text = Label31.Text

                Label56.Text = Label31.Text

            End If
            ' From here on raop is True, so notices two and up never re-translate the headings,
            ' even if their tenant chose another language.
            raop = True

            ' Both totals belong to a single notice and must be reset here, because the row loop
            ' and the itemised list below only add to them.
            totbelopp = 0
            totmoms = 0
            ' For a brf property the object heading becomes Objekt, is translated, gets a colon
            ' and is copied to labels 37 and 55. Nothing in this pass switches it back, so once
            ' any notice in the batch is brf the heading stays Objekt on all three slips.
            If curravi.hyresobjekt.Kategori.brf Then
                Label37.Text = "Objekt"
                Label28.Text = "Objekt"
                Label28.Text = "Objekt"
                Label28.Text = mycl.Översätt("Avisering", Label28.Text, curravi.hyresgäst.valtspråk, Label28.Text) + ":"
                Label37.Text = Label28.Text
                Label55.Text = Label28.Text
            End If

            ' totbelopp is the gross amount of the notice, belopp plus moms for each row; e.g.
            ' rows of 1000 + 250 and 200 + 0 give 1450.
            For Each row As Avisering.avirad In curravi.avirader
                totbelopp = totbelopp + row.belopp + row.moms
            Next
            ' With stegversion above 1 the bankgiro is taken from the property itself, otherwise
            ' from the property owner; BG1 to BG3 below apply the same rule.
            If progsetting.stegversion > 1 Then
                bg = curravi.hyresobjekt.Fastighet.bankgiro.ToString.Trim
            Else
                bg = curravi.hyresobjekt.Fastighet.Ägare.Bankgiro.ToString.Trim
            End If

            ' Dashes are stripped only for these three labels; the BG1 to BG3 boxes below show the
            ' value with its dashes.
            bg = bg.Replace("-", "")
            ' These three labels are assigned on every iteration, not per slot, so after the loop
            ' they hold the stripped bankgiro of the batch's last notice followed by the fixed
            ' suffix.
            Label33.Text = bg + " #44#"
            bg_Label121_1.Text = bg + " #44#"
            Label41.Text = bg + " #44#"
            ' Slot 1. The ant = 2 and ant = 3 blocks do the same work with their own numbered
            ' controls, so a change here normally has to be made in all three.
            If ant = 1 Then
                If progsetting.company = "BelreTro AB" Then
                    ' Shows the month number of the notice's from date; CDate throws if from
                    ' cannot be read as a date.
                    Label1.Text = CDate(avi.from).Month
                End If
                Avinummer1.Text = avi.nr
                HO1.Text = avi.hyresobjekt.Namn
                FF1.Text = avi.ffdatum
                ' A non-empty annatffdatum replaces the due date just written, so the slip shows
                ' the alternative date instead of ffdatum.
                If curravi.annatffdatum <> "" Then
                    FF1.Text = curravi.annatffdatum
                End If
                Period1.Text = avi.period
                ' A positive rest that differs from the gross total means part is already paid, so
                ' the remaining amount is shown. For example, totbelopp 1450 with rest 500 shows
                ' 500, while rest 0 or rest 1450 shows 1450.
                If curravi.rest > 0 And curravi.rest <> totbelopp Then
                    Avibelopp1.Text = curravi.rest
                Else
                    Avibelopp1.Text = totbelopp
                End If
                ' Notices paid by autogiro (Betsätt "ag") print Makuleras in the amount box
                ' instead of a sum, and in that branch the text box carries only the withdrawal
                ' notice, never the row list.
                If curravi.Betsätt = "ag" Then
                    Belopp1.Text = "Makuleras"
                    AGText1.Visible = False
                    AGText1.Text = ""
                    ' The owner's visaAGmedd is compared with -1, the integer value of VB True;
                    ' any other value leaves the text box hidden and empty.
                    If curravi.hyresobjekt.Fastighet.Ägare.visaAGmedd = -1 Then
                        AGText1.Visible = True
                        Dim d As Integer = curravi.avtal.solrania.autogiro.betdag

                        ' The withdrawal day is built as year-month-day from the due date's month
                        ' and stepped down until IsDate accepts it, so a betdag past the month end
                        ' becomes that month's last day; e.g. betdag 31 in a 30-day month fails
                        ' once and settles on 30.
                        Dim ds As String = CDate(curravi.ffdatum).Year & "-" & CDate(curravi.ffdatum).Month & "-" & d
                        While Not IsDate(ds)
                            d = d - 1
                            ds = CDate(curravi.ffdatum).Year & "-" & CDate(curravi.ffdatum).Month & "-" & d
                        End While
                        ' When the owner's visainteAGkonto is -1, the account number is replaced
                        ' by a fixed mask; otherwise the clearing number and account from the
                        ' contract's autogiro record are printed on their own line.
                        If curravi.hyresobjekt.Fastighet.Ägare.visainteAGkonto = -1 Then
                            AGText1.Text = "Avibeloppet kommer dras från Ert konto xxxxxxxxxxxxxxx den " & d & "/" & CDate(curravi.ffdatum).Month & "." & nl
                            AGText1.Text = AGText1.Text & "Var vänlig och se till att summan finns tillgänglig vid detta datum."
                        Else
                            AGText1.Text = "Avibeloppet kommer dras från Ert konto" & nl & curravi.avtal.solrania.autogiro.clearingnr & " " & curravi.avtal.solrania.autogiro.konto & " den " & d & "/" & CDate(curravi.ffdatum).Month & "." & nl
                            AGText1.Text = AGText1.Text & "Var vänlig och se till att summan finns tillgänglig vid detta datum."
                        End If

                    End If
                Else
                    ' The amount is formatted with no decimals and .00 is appended, so fractions
                    ' are rounded away in the display; e.g. 1450.6 appears as the grouped form of
                    ' 1451 followed by .00.
                    If curravi.rest > 0 And curravi.rest <> totbelopp Then
                        Belopp1.Text = Format(curravi.rest, "#,##0") & ".00"
                    Else
                        Belopp1.Text = Format(totbelopp, "#,##0") & ".00"
                    End If
                    AGText1.Visible = True
                    AGText1.Text = ""
                    ' Lists every row of the notice with its net amount and sums the VAT, which is
                    ' then shown as a single Moms line only when the total is above zero.
                    For Each row As Avisering.avirad In avi.avirader
                        AGText1.Text = AGText1.Text & row.text & ": " & Format(row.belopp, "") & " kr" & nl
                        totmoms = totmoms + row.moms
                    Next
                    If totmoms > 0 Then
                        AGText1.Text = AGText1.Text & mycl.Översätt("Avisering", "Moms", curravi.hyresgäst.valtspråk, "Moms") & ": " & Format(totmoms, "") & " kr"
                    End If
                    ' The already-paid line shows totbelopp minus rest, e.g. 1450 - 500 gives 950,
                    ' under the same condition that chose rest for the amount boxes.
                    If curravi.rest > 0 And curravi.rest <> totbelopp Then
                        AGText1.Text = AGText1.Text & mycl.Översätt("Avisering", "Redan inbetalt", curravi.hyresgäst.valtspråk, "Redan inbetalt") & ": " & Format(totbelopp - curravi.rest, "") & " kr" & nl
                    End If
                End If

                ' The payee bankgiro follows the stegversion rule used for bg above but keeps any
                ' dashes.
                BG1.Text = curravi.hyresobjekt.Fastighet.Ägare.Bankgiro
                If progsetting.stegversion > 1 Then
                    BG1.Text = curravi.hyresobjekt.Fastighet.bankgiro
                End If
                ' Payee block: the owner's name, street address, and postal code with city, each
                ' on its own line joined with nl.
                Mott1.Text = curravi.hyresobjekt.Fastighet.Ägare.Namn & nl & curravi.hyresobjekt.Fastighet.Ägare.Adress & nl & curravi.hyresobjekt.Fastighet.Ägare.Postnr & " " & curravi.hyresobjekt.Fastighet.Ägare.Ort

                'Adress
                If curravi.avtal.Aviadress.Trim <> "" Then
                    ' A non-blank delivery address on the contract is used outright, as written
                    ' with trailing whitespace trimmed; the name, attention and street lines below
                    ' are built only when it is blank.
                    Aviadress1.Text = curravi.avtal.Aviadress.TrimEnd
                Else
                    ' When the contract has several tenants, dffuncs.GetAviadress supplies the
                    ' name part. An empty result falls back to this notice's tenant name, and so
                    ' does a single-tenant contract.
                    If curravi.avtal.Hyresgäster.Count > 1 Then

                        Dim dff As New dffuncs
                        Dim taddress As String = dff.GetAviadress(curravi.avtal)
                        If taddress <> "" Then
                            Aviadress1.Text = taddress & nl
                        Else
                            Aviadress1.Text = curravi.hyresgäst.Namn & nl
                        End If
                    Else
                        Aviadress1.Text = curravi.hyresgäst.Namn & nl
                    End If
                    ' An attention line is added only for company tenants that have an attention
                    ' value; VB And evaluates both sides, so both properties are always read.
                    If curravi.hyresgäst.attention <> "" And curravi.hyresgäst.Företag = True Then
                        Aviadress1.Text = Aviadress1.Text & "Att. " & curravi.hyresgäst.attention & nl
                    End If
                    ' This reads the global setting from DalrorioMDI rather than the report's
                    ' progsetting property. The apartment number is appended only when both the
                    ' setting and Lghnr are present.
                    If DalrorioMDI.progsetting.tamedlghnrpåadress Then
                        ' The street line always comes from the notice's own Adress, not from the
                        ' tenant or the contract; only this branch adds the apartment suffix.
                        If curravi.hyresobjekt.Lghnr <> "" Then
                            Aviadress1.Text = Aviadress1.Text & curravi.Adress.Adress & ", lgh " & curravi.hyresobjekt.Lghnr & nl
                        Else
                            Aviadress1.Text = Aviadress1.Text & curravi.Adress.Adress & nl
                        End If
                    Else
                        Aviadress1.Text = Aviadress1.Text & curravi.Adress.Adress & nl
                    End If

                    ' The last line carries postal code and city with no trailing nl, which closes
                    ' the address block.
                    Aviadress1.Text = Aviadress1.Text & curravi.Adress.Postnr & " " & curravi.Adress.Ort
                End If
            ElseIf ant = 2 Then
                ' Slot 2 follows slot 1 step for step, using Label2 and the controls numbered 2.
                If progsetting.company = "BelreTro AB" Then
                    Label2.Text = CDate(avi.from).Month
                End If
                Avinummer2.Text = avi.nr
                HO2.Text = avi.hyresobjekt.Namn
                FF2.Text = avi.ffdatum
                If curravi.annatffdatum <> "" Then
                    FF2.Text = curravi.annatffdatum
                End If
                Period2.Text = avi.period
                If curravi.rest > 0 And curravi.rest <> totbelopp Then
                    Avibelopp2.Text = curravi.rest
                Else
                    Avibelopp2.Text = totbelopp
                End If
                If curravi.Betsätt = "ag" Then
                    Belopp2.Text = "Makuleras"
                    AGText2.Visible = False
                    AGText2.Text = ""
                    If curravi.hyresobjekt.Fastighet.Ägare.visaAGmedd = -1 Then
                        AGText2.Visible = True
                        Dim d As Integer = curravi.avtal.solrania.autogiro.betdag
                        Dim ds As String = CDate(curravi.ffdatum).Year & "-" & CDate(curravi.ffdatum).Month & "-" & d
                        While Not IsDate(ds)
                            d = d - 1
                            ds = CDate(curravi.ffdatum).Year & "-" & CDate(curravi.ffdatum).Month & "-" & d
                        End While

                        If curravi.hyresobjekt.Fastighet.Ägare.visainteAGkonto = -1 Then
                            AGText2.Text = "Avibeloppet kommer dras från Ert konto xxxxxxxxxxxxxxx den " & d & "/" & CDate(curravi.ffdatum).Month & "." & nl
                            AGText2.Text = AGText2.Text & "Var vänlig och se till att summan finns tillgänglig vid detta datum."
                        Else
                            AGText2.Text = "Avibeloppet kommer dras från Ert konto" & nl & curravi.avtal.solrania.autogiro.clearingnr & " " & curravi.avtal.solrania.autogiro.konto & " den " & d & "/" & CDate(curravi.ffdatum).Month & "." & nl
                            AGText2.Text = AGText2.Text & "Var vänlig och se till att summan finns tillgänglig vid detta datum."
                        End If
                    End If
                Else
                    If curravi.rest > 0 And curravi.rest <> totbelopp Then
                        Belopp2.Text = Format(curravi.rest, "#,##0") & ".00"
                    Else
                        Belopp2.Text = Format(totbelopp, "#,##0") & ".00"
                    End If
                    AGText2.Visible = True
                    AGText2.Text = ""
                    For Each row As Avisering.avirad In avi.avirader
                        AGText2.Text = AGText2.Text & row.text & ": " & Format(row.belopp, "") & " kr" & nl
                        ' totmoms was reset at the top of this iteration, so only this notice's
                        ' VAT is summed here.
                        totmoms = totmoms + row.moms
                    Next
                    If totmoms > 0 Then
                        AGText2.Text = AGText2.Text & mycl.Översätt("Avisering", "Moms", curravi.hyresgäst.valtspråk, "Moms") & ": " & Format(totmoms, "") & " kr"
                    End If
                    If curravi.rest > 0 And curravi.rest <> totbelopp Then
                        AGText2.Text = AGText2.Text & mycl.Översätt("Avisering", "Redan inbetalt", curravi.hyresgäst.valtspråk, "Redan inbetalt") & ": " & Format(totbelopp - curravi.rest, "") & " kr" & nl
                    End If
                End If
                BG2.Text = curravi.hyresobjekt.Fastighet.Ägare.Bankgiro
                If progsetting.stegversion > 1 Then
                    BG2.Text = curravi.hyresobjekt.Fastighet.bankgiro
                End If
                Mott2.Text = curravi.hyresobjekt.Fastighet.Ägare.Namn & nl & curravi.hyresobjekt.Fastighet.Ägare.Adress & nl & curravi.hyresobjekt.Fastighet.Ägare.Postnr & " " & curravi.hyresobjekt.Fastighet.Ägare.Ort
                'Adress
                If curravi.avtal.Aviadress.Trim <> "" Then
                    Aviadress2.Text = curravi.avtal.Aviadress.TrimEnd
                Else

                    If curravi.avtal.Hyresgäster.Count > 1 Then
                        Dim dff As New dffuncs
                        Dim taddress As String = dff.GetAviadress(curravi.avtal)
                        If taddress <> "" Then
                            Aviadress2.Text = taddress & nl
                        Else
                            Aviadress2.Text = curravi.hyresgäst.Namn & nl
                        End If
                    Else
                        Aviadress2.Text = curravi.hyresgäst.Namn & nl
                    End If
                    If curravi.hyresgäst.attention <> "" And curravi.hyresgäst.Företag = True Then
                        Aviadress2.Text = Aviadress2.Text & "Att. " & curravi.hyresgäst.attention & nl
                    End If
                    If DalrorioMDI.progsetting.tamedlghnrpåadress Then
                        If curravi.hyresobjekt.Lghnr <> "" Then
                            Aviadress2.Text = Aviadress2.Text & curravi.Adress.Adress & ", lgh " & curravi.hyresobjekt.Lghnr & nl
                        Else
                            Aviadress2.Text = Aviadress2.Text & curravi.Adress.Adress & nl
                        End If
                    Else
                        Aviadress2.Text = Aviadress2.Text & curravi.Adress.Adress & nl
                    End If
                    Aviadress2.Text = Aviadress2.Text & curravi.Adress.Postnr & " " & curravi.Adress.Ort
                End If
            ElseIf ant = 3 Then
                ' Slot 3 follows slot 1 step for step, using Label4 and the controls numbered 3.
                If progsetting.company = "BelreTro AB" Then
                    Label4.Text = CDate(avi.from).Month
                End If
                Avinummer3.Text = avi.nr
                HO3.Text = avi.hyresobjekt.Namn
                FF3.Text = avi.ffdatum
                If curravi.annatffdatum <> "" Then
                    FF3.Text = curravi.annatffdatum
                End If
                Period3.Text = avi.period
                If curravi.rest > 0 And curravi.rest <> totbelopp Then
                    Avibelopp3.Text = curravi.rest
                Else
                    Avibelopp3.Text = totbelopp
                End If
                If curravi.Betsätt = "ag" Then
                    Belopp3.Text = "Makuleras"
                    AGText3.Visible = False
                    AGText3.Text = ""
                    If curravi.hyresobjekt.Fastighet.Ägare.visaAGmedd = -1 Then
                        AGText3.Visible = True
                        Dim d As Integer = curravi.avtal.solrania.autogiro.betdag

                        Dim ds As String = CDate(curravi.ffdatum).Year & "-" & CDate(curravi.ffdatum).Month & "-" & d
                        While Not IsDate(ds)
                            d = d - 1
                            ds = CDate(curravi.ffdatum).Year & "-" & CDate(curravi.ffdatum).Month & "-" & d
                        End While

                        If curravi.hyresobjekt.Fastighet.Ägare.visainteAGkonto = -1 Then
                            AGText3.Text = "Avibeloppet kommer dras från Ert konto xxxxxxxxxxxxxxx den " & d & "/" & CDate(curravi.ffdatum).Month & "." & nl
                            AGText3.Text = AGText3.Text & "Var vänlig och se till att summan finns tillgänglig vid detta datum."
                        Else
                            AGText3.Text = "Avibeloppet kommer dras från Ert konto" & nl & curravi.avtal.solrania.autogiro.clearingnr & " " & curravi.avtal.solrania.autogiro.konto & " den " & d & "/" & CDate(curravi.ffdatum).Month & "." & nl
                            AGText3.Text = AGText3.Text & "Var vänlig och se till att summan finns tillgänglig vid detta datum."
                        End If
                    End If
                Else
                    If curravi.rest > 0 And curravi.rest <> totbelopp Then
                        Belopp3.Text = Format(curravi.rest, "#,##0") & ".00"
                    Else
                        Belopp3.Text = Format(totbelopp, "#,##0") & ".00"
                    End If
                    AGText3.Visible = True
                    AGText3.Text = ""
                    For Each row As Avisering.avirad In avi.avirader
                        AGText3.Text = AGText3.Text & row.text & ": " & Format(row.belopp, "") & " kr" & nl
                        totmoms = totmoms + row.moms
                    Next
                    If totmoms > 0 Then
                        AGText3.Text = AGText3.Text & mycl.Översätt("Avisering", "Moms", curravi.hyresgäst.valtspråk, "Moms") & ": " & Format(totmoms, "") & " kr"
                    End If
                    If curravi.rest > 0 And curravi.rest <> totbelopp Then
                        AGText3.Text = AGText3.Text & mycl.Översätt("Avisering", "Redan inbetalt", curravi.hyresgäst.valtspråk, "Redan inbetalt") & ": " & Format(totbelopp - curravi.rest, "") & " kr" & nl
                    End If

                End If
                BG3.Text = curravi.hyresobjekt.Fastighet.Ägare.Bankgiro
                If progsetting.stegversion > 1 Then
                    BG3.Text = curravi.hyresobjekt.Fastighet.bankgiro
                End If
                Mott3.Text = curravi.hyresobjekt.Fastighet.Ägare.Namn & nl & curravi.hyresobjekt.Fastighet.Ägare.Adress & nl & curravi.hyresobjekt.Fastighet.Ägare.Postnr & " " & curravi.hyresobjekt.Fastighet.Ägare.Ort

                'Adress
                If curravi.avtal.Aviadress.Trim <> "" Then
                    Aviadress3.Text = curravi.avtal.Aviadress.TrimEnd
                Else

                    If curravi.avtal.Hyresgäster.Count > 1 Then
                        Dim dff As New dffuncs
                        Dim taddress As String = dff.GetAviadress(curravi.avtal)
                        If taddress <> "" Then
                            Aviadress3.Text = taddress & nl
                        Else
                            Aviadress3.Text = curravi.hyresgäst.Namn & nl
                        End If
                    Else
                        Aviadress3.Text = curravi.hyresgäst.Namn & nl
                    End If
                    If curravi.hyresgäst.attention <> "" And curravi.hyresgäst.Företag = True Then
                        Aviadress3.Text = Aviadress3.Text & "Att. " & curravi.hyresgäst.attention & nl
                    End If
                    If DalrorioMDI.progsetting.tamedlghnrpåadress Then
                        If curravi.hyresobjekt.Lghnr <> "" Then
                            Aviadress3.Text = Aviadress3.Text & curravi.Adress.Adress & ", lgh " & curravi.hyresobjekt.Lghnr & nl
                        Else
                            Aviadress3.Text = Aviadress3.Text & curravi.Adress.Adress & nl
                        End If
                    Else
                        Aviadress3.Text = Aviadress3.Text & curravi.Adress.Adress & nl
                    End If

                    Aviadress3.Text = Aviadress3.Text & curravi.Adress.Postnr & " " & curravi.Adress.Ort

                End If

            End If
            ' ant counts every notice, so a fourth or later notice matches none of the three
            ' branches and writes no slot.
            ant = ant + 1
        Next
    End Sub
#Disable Warning BC42105 ' Function saknar retursats
#Disable Warning BC42105 ' Function saknar retursats
#Disable Warning BC42105 ' Function saknar retursats

#Disable Warning BC42106 ' Värdet hos function returneras inte alla kodvägar. Avsåg du att returnera ett värde?
#Disable Warning BC42105 ' Function saknar retursats

#Disable Warning BC42106 ' Värdet hos function returneras inte alla kodvägar. Avsåg du att returnera ett värde?
#Disable Warning BC42105 ' Function saknar retursats

#Disable Warning BC42106 ' Värdet hos function returneras inte alla kodvägar. Avsåg du att returnera ett värde?
#Disable Warning BC42105 ' Function saknar retursats
#Disable Warning BC42106 ' Värdet hos function returneras inte alla kodvägar. Avsåg du att returnera ett värde?
#Disable Warning BC42105 ' Function saknar retursats
#Disable Warning BC42106 ' Värdet hos function returneras inte alla kodvägar. Avsåg du att returnera ett värde?
#Disable Warning BC42105 ' Function saknar retursats
#Disable Warning BC42106 ' Värdet hos function returneras inte alla kodvägar. Avsåg du att returnera ett värde?
#Disable Warning BC42105 ' Function saknar retursats
#Disable Warning BC42106 ' Värdet hos function returneras inte alla kodvägar. Avsåg du att returnera ett värde?
#Disable Warning BC42105 ' Function saknar retursats
#Disable Warning BC42106 ' Värdet hos function returneras inte alla kodvägar. Avsåg du att returnera ett värde?
#Disable Warning BC42105 ' Function saknar retursats

#Disable Warning BC42106 ' Värdet hos function returneras inte alla kodvägar. Avsåg du att returnera ett värde?
#Disable Warning BC42105 ' Function saknar retursats
#Disable Warning BC42106 ' Värdet hos function returneras inte alla kodvägar. Avsåg du att returnera ett värde?
#Disable Warning BC42105 ' Function saknar retursats
#Disable Warning BC42106 ' Värdet hos function returneras inte alla kodvägar. Avsåg du att returnera ett värde?
#Disable Warning BC42105 ' Function saknar retursats
#Disable Warning BC42106 ' Värdet hos function returneras inte alla kodvägar. Avsåg du att returnera ett värde?
#Disable Warning BC42105 ' Function saknar retursats


    ''' <summary>
    ''' Setting avibatchen supplies the batch whose avier list Detail_Format walks; it has to be set
    ''' before the detail section is formatted.
    ''' </summary>
    Public Property avibatchen() As Avisering.Avibatch
        Get
            Return Me.currbatch
        End Get
        Set(ByVal value As Avisering.Avibatch)
            Me.currbatch = value
        End Set
    End Property
    ''' <summary>
    ''' avi reads and writes curravi, which the format loop reassigns, so after a pass it returns
    ''' the batch's last notice rather than the value that was assigned.
    ''' </summary>
    Public Property avi() As Avisering.avi
        Get
            Return Me.curravi
        End Get
        Set(ByVal value As Avisering.avi)
            Me.curravi = value
        End Set
    End Property

    ''' <summary>
    ''' As long as EOF is left unset, ActiveReports keeps raising FetchData and formats another
    ''' detail record; once done is True the report treats its data as exhausted.
    ''' </summary>
    Private Sub BGAvi3delad_FetchData(sender As Object, eArgs As FetchEventArgs) Handles Me.FetchData
        If done Then eArgs.EOF = True

    End Sub

    ''' <summary>
    ''' done is cleared at the start of every run, so a report instance that is run again fetches
    ''' its detail records again.
    ''' </summary>
    Private Sub BGAvi3delad_ReportStart(sender As Object, e As EventArgs) Handles Me.ReportStart
        done = False

    End Sub
End Class
