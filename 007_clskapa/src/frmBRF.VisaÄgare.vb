' Shows and edits one property owner on the form. The ägare property copies the owner's fields
' into the controls, and Button2_Click copies them back, optionally copies changed bankgiro and
' plusgiro numbers to the owner's rows in Fastigheter, and then saves through the owner object.
' The Visa routines clear a combo box or list view and refill it, either from the owner's
' collections or from ADODB queries on the shared connection conn, then reselect an entry by ID
' when one is passed. Assign ägare first, because the save handler and the list routines read
' ägare.ID or its collections. Dates are kept as text: 9998-12-31 means no economic plan and
' ____-__-__ means no end date.
Imports ADODB
Imports System.Data.OleDb
Imports System.Data.SqlClient

Partial Public Class frmBRF
    Inherits Form

#Region "Hantera Koder"

    ''' <summary>
    ''' Puts the same Koder objects into ComboBox2 and ComboBox3 so both offer identical choices;
    ''' clearing first keeps repeated calls from adding duplicates.
    ''' </summary>
    Sub visakoder(kodcol As KoderCollection)
        ComboBox2.Items.Clear()
        ComboBox3.Items.Clear()
        Dim kod As Koder
        For Each kod In kodcol
            ComboBox2.Items.Add(kod)
            ComboBox3.Items.Add(kod)
        Next

    End Sub

    ''' <summary>
    ''' Lists every owner in ComboBox1 and selects the one whose ID equals äg1.ID. Matching is by
    ''' ID, not by reference, so an equal owner loaded separately is still found. If ägcol has
    ''' items, äg1 must be set because its ID is read inside the loop. When no ID matches, nothing
    ''' is selected.
    ''' </summary>
    Sub visaägare(ägcol As ÄGCollection, äg1 As Fastägare)
        ComboBox1.Items.Clear()
        Dim ägare As Fastägare
        For Each ägare In ägcol
            ComboBox1.Items.Add(ägare)
        Next
        For Each ägare In ComboBox1.Items
            If ägare.ID = äg1.ID Then
                ComboBox1.SelectedItem = ägare
                Exit For
            End If
        Next
    End Sub
#End Region

#Region "Hantera Ägare"

    ''' <summary>
    ''' The setter stores the owner in myäg and fills the controls from it. Assigning Nothing stores
    ''' Nothing but leaves the controls showing the previous owner's values.
    ''' </summary>
    Property ägare() As Fastägare
        Get
            Return myäg
        End Get
        Set(ByVal äg As Fastägare)
            myäg = äg
            If Not myäg Is Nothing Then
                Owner_Namn.Text = myäg.Namn
                CheckBox3.Checked = myäg.oäktaförening
                Owner_Orgnummer.Text = myäg.Orgnummer
                Owner_Momsreg.Text = myäg.Momsreg
                Owner_Bolag.Text = myäg.bolag
                Owner_Adress.Text = myäg.Adress
                Owner_Postnr.Text = myäg.Postnr
                Owner_Ort.Text = myäg.Ort
                Owner_Bankgiro.Text = myäg.Bankgiro
                Owner_Plusgiro.Text = myäg.Plusgiro
                Owner_Telefon.Text = myäg.Telefon
                Owner_Telefax.Text = myäg.Telefax
                kundnrag.Text = myäg.kundnummerautogiro
                Owner_Mobil.Text = myäg.Mobil
                Owner_epost.Text = myäg.Epost
                MaxBox6.Text = myäg.totalinsats

                RichTextBox1.Text = myäg.föreningbeskrivning
                ' CheckBox4 is only synchronised when the form-level boendeportal flag is on;
                ' otherwise it keeps whatever state it had.
                If boendeportal = True Then
                    CheckBox4.Checked = myäg.har_boendeportal
                End If

                ' A creation date that CDate cannot parse, such as an empty string, shows as
                ' 1900-01-01 instead of raising.
                Try
                    DateTimePicker1.Value = CDate(myäg.föreningskapad)
                Catch ex As Exception
                    DateTimePicker1.Value = CDate("1900-01-01")
                End Try


                ' 9998-12-31 means no economic plan, so CheckBox1 is cleared. An unparsable date
                ' is handled the same way. Button2_Click writes this same text back when CheckBox1
                ' is unchecked.
                If myäg.ekonomiskplan <> "9998-12-31" Then
                    Try
                        DateTimePicker2.Value = CDate(myäg.ekonomiskplan)
                        CheckBox1.Checked = True

                    Catch ex As Exception
                        DateTimePicker2.Value = CDate("9998-12-31")
                        CheckBox1.Checked = False
                    End Try

                Else
                    DateTimePicker2.Value = CDate("9998-12-31")
                    CheckBox1.Checked = False
                End If

                MaxBox1.Text = myäg.www

                Label38.Enabled = False
                ComboBox6.Enabled = False
                Button25.Enabled = True
                Label38.Enabled = True
                ComboBox6.Enabled = True
                ' inrefondavstyp is used directly as a combo index, so it must lie within
                ' ComboBox6's items. TextBox4 is only refreshed for types above 0 and otherwise
                ' keeps its earlier text.
                ComboBox6.SelectedIndex = myäg.inrefondavstyp
                If myäg.inrefondavstyp > 0 Then
                    TextBox4.Text = myäg.inrefondavsvärde
                    Button25.Enabled = True
                End If

            End If
        End Set
    End Property
    Private Sub Button1_Click(sender As System.Object, e As System.EventArgs) Handles Button1.Click
        ' The caller receives Button1.DialogResult, which Button2_Click sets to OK only when
        ' property rows were rewritten with new giro numbers.
        Me.Close()
    End Sub

    ''' <summary>
    ''' Copies the edited fields back into ägare, copies giro changes to the owner's properties when
    ''' the user agrees, and saves. Every giro comparison strips spaces first, so a stored 1234567
    ''' and a typed "123 4567" count as unchanged and trigger no prompt.
    ''' </summary>
    Private Sub Button2_Click(sender As System.Object, e As System.EventArgs) Handles Button2.Click
        Dim sql As String = ""
        Dim rs As Recordset
        Dim hyror As Boolean = False
        Dim insats As Boolean = False
        ägare.Namn = Owner_Namn.Text.Trim
        ägare.oäktaförening = CheckBox3.Checked
        ägare.Orgnummer = Owner_Orgnummer.Text.Trim
        ägare.Momsreg = Owner_Momsreg.Text.Trim
        ägare.bolag = Owner_Bolag.Text
        ' A blank company field falls back to the owner's ID, so bolag is never saved empty.
        If Owner_Bolag.Text.Trim = "" Then
            ägare.bolag = ägare.ID
        End If
        ägare.Colligent_kundnummer = MaxBox3.Text.Trim
        ägare.Adress = Owner_Adress.Text.Trim
        ägare.Postnr = Owner_Postnr.Text.Trim
        ägare.Ort = Owner_Ort.Text.Trim

        ' The old contribution is kept so that the catch below can restore it.
        Dim tidigareinsats As Double = ägare.totalinsats
        ägare.totalinsats = 0
        ' If MaxBox6 is not a number, the exception is swallowed: a blank box gives 0, other text keeps the previous value.
        Try
            If ägare.totalinsats <> CDbl(MaxBox6.Text) Then
                insats = True
            End If
            ägare.totalinsats = CDbl(MaxBox6.Text)
        Catch ex As Exception
            If MaxBox6.Text.Trim <> "" Then ägare.totalinsats = tidigareinsats
        End Try

        If ägare.har_boendeportal = False And CheckBox4.Checked Then


        ElseIf ägare.har_boendeportal And CheckBox4.Checked = False Then
            ' Confirming calls the API to remove the owner, which needs boendeportal_användarnamn
            ' to be numeric for CLng. Whichever answer is given, har_boendeportal is then set from
            ' the unchecked box.
            If MsgBox("Ni har tagit bort att ägaren skall ha tillgång till Boendeportalen." & nl &
"All information kommer raderas för denna ägare." & nl &
"Ni kan göra detta här vid senare tillfälle." & nl & nl &
"Radera information?", vbQuestion + vbYesNo, "Exportera till boendeportal") = vbYes Then
                API.Tabortfrånboendeportal(ägare.ID, CLng(boendeportal_användarnamn), boendeportal_lösenord)
            End If

        End If
        ägare.har_boendeportal = CheckBox4.Checked


        'annars ändras dessa automatiskt
        ' Samma bankgiro som fastigheterna
        If stegversion > 1 Then
            ' Prompts only when the number really changed and the new one is not blank; clearing
            ' the box skips the prompt and stores an empty bankgiro.
            If ägare.Bankgiro <> Owner_Bankgiro.Text.Replace(" ", "").Trim And Owner_Bankgiro.Text.Replace(" ", "").Trim <> "" Then
                Dim svar As Integer
                svar = MsgBox("Skall bankgirot för fastighetsägarens fastigheterna också ändras där bankgirot är lika med fastighetsägarens?",
                              vbQuestion + vbYesNo, "Ändra bankgiro på fastigheterna")
                If svar = vbYes Then
                    hyror = True

                    ' This rewrites Bankgiro on the owner's property rows whose Bankgiro equals the owner's.
                    sql = "SELECT Bankgiro FROM Fastigheter " &
                            "WHERE [Fastighetsägare-ID] =" & ägare.ID & ";"

                    rs = New Recordset
                    ' CursorType 2 and LockType 3 are the ADO dynamic cursor and optimistic
                    ' locking, which let rs.Update write each changed row back at once.
                    rs.Open(sql, conn, 2, 3)
                    Do While rs.EOF = False

                        ' Appending "" turns a Null field into an empty string. For example, if
                        ' the owner's old bankgiro was empty, rows holding Null or "" also receive
                        ' the new number. This comparison has to run before ägare.Bankgiro is
                        ' overwritten.
                        If rs.Fields("Bankgiro").Value & "" = ägare.Bankgiro Then
                            rs.Fields("Bankgiro").Value = Owner_Bankgiro.Text.Replace(" ", "").Trim

                            rs.Update()
                        End If

                        rs.MoveNext()
                    Loop

                    rs.Close()
                    rs = Nothing
                End If
                ägare.Bankgiro = Owner_Bankgiro.Text.Replace(" ", "").Trim

            Else
                ägare.Bankgiro = Owner_Bankgiro.Text.Replace(" ", "").Trim
            End If

            ' Same flow as the bankgiro block: prompt only when the stripped plusgiro changed and
            ' is not blank, and rewrite only the property rows that still carry the old number.
            If ägare.Plusgiro <> Owner_Plusgiro.Text.Replace(" ", "").Trim And Owner_Plusgiro.Text.Replace(" ", "").Trim <> "" Then
                Dim svar As Integer
                svar = MsgBox("Skall plusgirot för fastighetsägarens fastigheterna också ändras där plusgirot är lika med fastighetsägarens?",
                              vbQuestion + vbYesNo, "Ändra plusgiro på fastigheterna")
                If svar = vbYes Then
                    hyror = True

                    sql = "SELECT Plusgiro FROM Fastigheter " &
                                "WHERE [Fastighetsägare-ID] =" & ägare.ID & ";"

                    rs = New Recordset
                    rs.Open(sql, conn, 2, 3)
                    Do While rs.EOF = False

                        If rs.Fields("Plusgiro").Value & "" = ägare.Plusgiro Then
                            rs.Fields("Plusgiro").Value = Owner_Plusgiro.Text.Replace(" ", "").Trim

                            rs.Update()
                        End If

                        rs.MoveNext()
                    Loop

                    rs.Close()
                    rs = Nothing
                End If
                ägare.Plusgiro = Owner_Plusgiro.Text.Replace(" ", "").Trim

            Else
                ägare.Plusgiro = Owner_Plusgiro.Text.Replace(" ", "").Trim
            End If

        Else
            ägare.Bankgiro = Owner_Bankgiro.Text.Replace(" ", "").Trim
            ägare.Plusgiro = Owner_Plusgiro.Text.Replace(" ", "").Trim

            ' With stegversion at 1 or below, the properties always mirror the owner: every row
            ' gets both giro numbers without asking, and hyror stays False.
            sql = "SELECT [Fastighets-ID], Bankgiro, Plusgiro " &
                    "FROM Fastigheter " &
                    "WHERE [Fastighetsägare-ID] =" & ägare.ID & ";"

            rs = New Recordset
            rs.Open(sql, conn, 2, 3)
            Do While rs.EOF = False

                rs.Fields("Bankgiro").Value = ägare.Bankgiro

                rs.Fields("Plusgiro").Value = ägare.Plusgiro

                rs.Update()

                rs.MoveNext()
            Loop

            rs.Close()
            rs = Nothing
        End If
        ägare.Telefon = Owner_Telefon.Text.Trim
        ägare.Telefax = Owner_Telefax.Text.Trim
        ägare.Mobil = Owner_Mobil.Text.Trim
        ägare.Epost = Owner_epost.Text.Trim
        ägare.www = MaxBox1.Text.Trim
        ägare.kundnummerautogiro = ""
        ägare.kundnummerautogiro = kundnrag.Text.Trim


        ägare.ekonomiskplan = "9998-12-31"
        ' ToShortDateString follows the current culture, and the setter recognises the no-plan
        ' case only by the exact text 9998-12-31.
        If CheckBox1.Checked Then ägare.ekonomiskplan = DateTimePicker2.Value.ToShortDateString
        ägare.Save(conn, False, Nothing)
        ' Cancel is the default, so the caller sees OK only when at least one giro prompt was
        ' answered yes.
        Button1.DialogResult = Windows.Forms.DialogResult.Cancel
        If hyror = True Then
            Button1.DialogResult = Windows.Forms.DialogResult.OK
        End If
    End Sub

#End Region

#Region "Hantera styrelse"
    ''' <summary>
    ''' Rebuilds ListView1 from ägare.styrelse, tagging each row with its member object. The remove
    ''' and edit buttons start disabled because nothing is selected yet. Passing vem reselects the
    ''' row whose id matches, even if vem is a different instance.
    ''' </summary>
    Sub Visastyrelse(Optional vem As styrelsemedlem = Nothing)
        ListView1.Items.Clear()
        Btn_tabortsty.Enabled = False
        Btn_ändrasty.Enabled = False
        Dim stm As styrelsemedlem
        Dim lvi As ListViewItem

        If Not ägare.styrelse Is Nothing Then
            For Each stm In ägare.styrelse
                lvi = ListView1.Items.Add(stm.namn)
                lvi.SubItems.Add(stm.roll)
                lvi.SubItems.Add(stm.telefon)
                lvi.SubItems.Add(stm.epost)
                lvi.Tag = stm
            Next
        End If

        If Not vem Is Nothing Then
            For Each lvi In ListView1.Items
                If CType(lvi.Tag, styrelsemedlem).id = vem.id Then
                    lvi.Selected = True
                    Exit For
                End If
            Next
        End If
    End Sub
#End Region

#Region "Hantera Medlemmar"
    ''' <summary>
    ''' Lists members who are active today for this owner, sorted by name, and tags each row with
    ''' its Medlem-ID. Passing medlemid reselects that row and scrolls to it.
    ''' </summary>
    Sub Visamedlemmar(Optional medlemid As Long = 0)
        Dim lvi As ListViewItem
        Dim sql As String = ""

        ListView5.Items.Clear()
        Btn_delmedlem.Enabled = False
        Btn_epostmedlemmar.Enabled = False
        Btn_brevmedlemmar.Enabled = False
        sql = "SELECT Medlemsregister.[Medlem-ID], Hyresgäster.[Hyresgäst-ID], Hyresgäster.Namn, Medlemsregister.[From], Medlemsregister.[Tom], Hyresobjekt.Namn AS HONamn, HyresobjektTyper.TypNamn, Medlemsregister.[Fastighetsägare-ID]"
        sql = sql & " FROM ((Medlemsregister INNER JOIN Hyresgäster ON Medlemsregister.[Hyresgäst-ID] = Hyresgäster.[Hyresgäst-ID]) LEFT JOIN Hyresobjekt ON Medlemsregister.[Hyresobjekt-ID] = Hyresobjekt.[HyresObjekt-ID]) LEFT JOIN HyresobjektTyper ON Hyresobjekt.[HyresobjektTyp-ID] = HyresobjektTyper.[HyresobjektTyp-ID]"
        ' Dates are compared as text, so the filter is correct only when ToShortDateString gives
        ' the same year-month-day form as the stored values. A Tom of ____-__-__ counts as never
        ' ending.
        sql = sql & " WHERE (((Medlemsregister.[From])<='" & Now.ToShortDateString & "') AND ((Medlemsregister.[Tom])>='" & Now.ToShortDateString & "' Or (Medlemsregister.[Tom])='____-__-__') AND ((Medlemsregister.[Fastighetsägare-ID])=" & ägare.ID & "))"
        sql = sql & " ORDER BY Hyresgäster.Namn;"

        Dim rs As Recordset = New Recordset
        rs.Open(sql, conn, 2, 3)

        Do While rs.EOF = False
            'Sätt in person i listbox
            lvi = New ListViewItem(CStr(rs.Fields("Namn").Value))
            lvi.Tag = rs.Fields("Medlem-ID").Value
            ' The left joins keep members without a rental object; they show "Nej" in the second
            ' column.
            If rs.Fields("HONamn").Value Is DBNull.Value = False Then
                lvi.SubItems.Add(rs.Fields("HONamn").Value & ", " & rs.Fields("TypNamn").Value)
            Else
                lvi.SubItems.Add("Nej")
            End If
            ListView5.Items.Add(lvi)
            rs.MoveNext()

        Loop
        rs.Close()
        rs = Nothing
        If medlemid > 0 Then
            For Each lvi In ListView5.Items
                If CLng(lvi.Tag) = medlemid Then
                    lvi.Selected = True
                    lvi.EnsureVisible()
                    Exit For
                End If
            Next
        End If
    End Sub
#End Region

#Region "Hantera Kapitaltillskott"
    ''' <summary>
    ''' Lists each capital contribution with its date and amount, tagging the row with the
    ''' contribution object. Format "##,##0" groups thousands with no decimals, so 12500.4 shows as
    ''' 12,500 kr using the current culture's separator.
    ''' </summary>
    Sub Visakapitaltillskott()
        Dim lvi As ListViewItem
        Dim belopp As Double = 0
        ListView2.Items.Clear()
        Btn_tabortkap.Enabled = False
        Btn_ändrakap.Enabled = False

        Dim kap As kt

        If Not ägare.kapitaltillskott Is Nothing Then
            For Each kap In ägare.kapitaltillskott
                lvi = ListView2.Items.Add(kap.datum)
                lvi.SubItems.Add(Format(kap.belopp, "##,##0") & " kr")
                lvi.Tag = kap

            Next
        End If
    End Sub

#End Region

#Region "Hantera Andelstal"
    'Hanterar andelstal
    Sub Visaandelstal(Optional hoid As Long = 0)
        ' Builds a grouped table: a header row per property, with Tag Nothing, followed by its
        ' rental objects in Brf categories, then a blank row and a Summa row. Object tags take the
        ' form "HyresobjektID,ATID", for example "152,0" when there is no share entry.
        Dim lvi As ListViewItem
        Dim andelstal As Double = 0
        Dim fastighetid As Long = 0
        Dim värde As Double = 0
        Dim hyresobjektid As Long = 0
        Dim sql As String = ""
        ' totarsum is a form-level field, so it must be reset here or sizes from an earlier call
        ' would be added in again.
        totarsum = 0
        ListView4.Items.Clear()
        btn_ändraandelstal.Enabled = False
        Button10.Enabled = False

        sql = "SELECT Fastigheter.[Fastighetsägare-ID], Fastigheter.Fastighetsnummer, Fastigheter.Fastighetsnamn, Fastigheter.[Fastighets-ID], Hyresobjekt.[HyresObjekt-ID], Hyresobjekt.Namn, Hyresobjekt.Storlek, Kategorier.Brf"
        sql = sql & " FROM (Fastigheter INNER JOIN Hyresobjekt ON Fastigheter.[Fastighets-ID] = Hyresobjekt.[Fastighets-ID]) INNER JOIN Kategorier ON Hyresobjekt.[Kategori-ID] = Kategorier.[Kategori-ID]"
        sql = sql & " WHERE (((Fastigheter.[Fastighetsägare-ID])=" & ägare.ID & ") AND ((Kategorier.Brf)=-1))"
        sql = sql & " ORDER BY Fastigheter.Fastighetsnummer, Fastigheter.Fastighetsnamn, Hyresobjekt.Namn;"

        Dim rs As Recordset = New Recordset
        rs.Open(sql, conn, 2, 3)
        Do While rs.EOF = False
            ' fastighetid starts at 0, so the first record always opens a header row; after that,
            ' a header is added each time the property ID changes between sorted rows.
            If fastighetid <> rs.Fields("Fastighets-ID").Value Then
                lvi = ListView4.Items.Add(rs.Fields("Fastighetsnummer").Value & ", " & rs.Fields("Fastighetsnamn").Value)
                lvi.SubItems.Add("")
                lvi.SubItems.Add("")
                lvi.Tag = Nothing
                hyresobjektid = 0

            End If
            fastighetid = rs.Fields("Fastighets-ID").Value
            lvi = New ListViewItem(CStr(rs.Fields("Namn").Value))
            lvi.SubItems.Add(rs.Fields("Storlek").Value)

            ' Sizes are summed over every object row, so two flats of 60 and 80 give 140 on the
            ' Summa row.
            totarsum += rs.Fields("Storlek").Value
            sql = "SELECT * FROM Andelstal WHERE [Hyresobjekt-ID]=" & rs.Fields("Hyresobjekt-ID").Value & " AND (Tomdatum >= '" & Now.ToShortDateString & "' OR Tomdatum = '____-__-__') ORDER BY Fromdatum, Tomdatum;"
            Dim rs2 As Recordset = New Recordset
            rs2.Open(sql, conn, 2, 3)
            If rs2.EOF = False Then
                Do While rs2.EOF = False
                    ' The SQL filter allows Tomdatum equal to today, but this check needs it to be
                    ' strictly later, so a share entry ending today adds no value columns.
                    If rs2.Fields("Tomdatum").Value > Now.ToShortDateString Or rs2.Fields("Tomdatum").Value = "____-__-__" Then
                        If Not rs2.Fields("Värde").Value Is DBNull.Value Then
                            lvi.SubItems.Add(rs2.Fields("Värde").Value)
                            värde += rs2.Fields("Värde").Value
                            lvi.SubItems.Add("Fr.o.m. " & rs2.Fields("Fromdatum").Value)
                        Else
                            lvi.SubItems.Add("")
                            lvi.SubItems.Add("")
                        End If
                        lvi.SubItems.Add("")
                        lvi.Tag = rs.Fields("Hyresobjekt-ID").Value & "," & 0
                        If Not rs2.Fields("AT-ID").Value Is DBNull.Value Then
                            lvi.Tag = rs.Fields("Hyresobjekt-ID").Value & "," & rs2.Fields("AT-ID").Value
                        End If
                    End If
                    rs2.MoveNext()
                Loop
            Else
                ' An object with no current share entry still gets a row, with blank value columns
                ' and AT-ID 0 in its tag.
                lvi.SubItems.Add("")
                lvi.SubItems.Add("")
                lvi.SubItems.Add("")
                lvi.Tag = rs.Fields("Hyresobjekt-ID").Value & "," & 0
            End If
            rs2.Close()
            rs2 = Nothing

            ListView4.Items.Add(lvi)

            rs.MoveNext()

        Loop
        rs.Close()
        rs = Nothing

        lvi = ListView4.Items.Add("")
        lvi.SubItems.Add("")

        lvi = ListView4.Items.Add("Summa:")
        lvi.SubItems.Add(totarsum)
        lvi.SubItems.Add(värde)
        ' Header, blank and Summa rows have Tag Nothing and are skipped; other rows are matched on
        ' the object ID before the comma.
        If hoid <> 0 Then
            For Each lvi In ListView4.Items
                If Not lvi.Tag Is Nothing Then
                    If CLng(CStr(lvi.Tag).Split(","c)(0)) = hoid Then
                        lvi.Selected = True
                        lvi.EnsureVisible()
                        Exit For
                    End If
                End If
            Next
        End If

    End Sub

#End Region

End Class
