' These Class1 members open the program's modal forms and turn what the user picks or types into
' domain objects or saved database rows. Each search or create method builds a fresh form, sets
' its caption, icon and columns, hands it the shared connection (Conn, connobj) and progsetting,
' fills it through one of its Visa… loaders, and then calls ShowDialog. Only an OK result is
' turned into a return value or a save; any other result gives Nothing or leaves the argument
' unchanged. When progsetting.stegversion is above 1, the forms get extra texts, a wider layout
' and the demands tab. GörOmDatum and Hämtatidigasteavidatum are helpers for date text and invoice
' periods.
Imports ADODB

Partial Public Class Class1

    ''' <summary>
    ''' Normalises the input and then reformats it, either through CDate formatting or through
    ''' hand-built Swedish month texts. Input without a dash is taken to be yyyyMMdd. A dash is
    ''' inserted after the year, which gives yyyy-MMdd, and then after the seventh character, which
    ''' gives yyyy-MM-dd.
    ''' </summary>
    Public Function GörOmDatum(ByVal dat As String, ByVal typformat As Datumformat) As String
        Dim utdatum As String
        Dim år As String
        Try
            ' A dash-free string shorter than eight characters makes Substring throw. The catch
            ' ignores this and the unchanged string goes on to IsDate, which usually rejects it.
            If dat.IndexOf("-") = -1 Then
                dat = dat.Substring(0, 4) & "-" & dat.Substring(4, 4)
                dat = dat.Substring(0, 7) & "-" & dat.Substring(7, 2)
            End If
        Catch ex As Exception

        End Try


        ' IsDate and the later CDate both parse using the current culture. Input that does not
        ' parse yields the literal text "Error" rather than Nothing.
        If IsDate(dat) = False Then
            utdatum = "Error"
        Else
            år = dat.Substring(0, 4)
            ' Period forms: yyyyMM for ÅÅÅÅMM and ÅrMånad, yyyy-MM, yyyyMMdd, and the program's own yyyy-MM-dd.
            Select Case typformat
                ' These formats return at once from the parsed date. The branches below handle
                ' only the month-name formats and read raw characters instead of the parsed value.
                Case Datumformat.ÅÅÅÅMM, Datumformat.ÅrMånad : Return CDate(dat).ToString("yyyyMM")
                Case Datumformat.Månad : Return CDate(dat).ToString("yyyy-MM")
                Case Datumformat.ÅÅÅÅMMDD : Return CDate(dat).ToString("yyyyMMdd")
                Case Datumformat.ÅrMånadsdatum, Datumformat.interntdatum, Datumformat.année_månad_datum : Return CDate(dat).ToString("yyyy-MM-dd")
            End Select

            ' The month-name branches take the month from characters 5–6, so they assume the
            ' yyyy-MM layout that the dash insertion produces. For example, a yyyy-03-dd input
            ' gives "Mars yyyy". An unmatched pair leaves utdatum unset.
            If typformat = Datumformat.MånadochÅr Then
                If dat.Substring(5, 2) = "01" Then
                    utdatum = "Jan " & år
                ElseIf dat.Substring(5, 2) = "02" Then
                    utdatum = "Feb " & år
                ElseIf dat.Substring(5, 2) = "03" Then
                    utdatum = "Mars " & år
                ElseIf dat.Substring(5, 2) = "04" Then
                    utdatum = "April " & år
                ElseIf dat.Substring(5, 2) = "05" Then
                    utdatum = "Maj " & år
                ElseIf dat.Substring(5, 2) = "06" Then
                    utdatum = "Juni " & år
                ElseIf dat.Substring(5, 2) = "07" Then
                    utdatum = "Juli " & år
                ElseIf dat.Substring(5, 2) = "08" Then
                    utdatum = "Aug " & år
                ElseIf dat.Substring(5, 2) = "09" Then
                    utdatum = "Sep " & år
                ElseIf dat.Substring(5, 2) = "10" Then
                    utdatum = "Okt " & år
                ElseIf dat.Substring(5, 2) = "11" Then
                    utdatum = "Nov " & år
                ElseIf dat.Substring(5, 2) = "12" Then
                    utdatum = "Dec " & år
                Else
                End If
            ElseIf typformat = Datumformat.Årochmånad Then
                ' Uses the same abbreviations as the previous branch, but with the year first, as
                ' in "yyyy Mars".
                If dat.Substring(5, 2) = "01" Then
                    utdatum = år & " Jan"
                ElseIf dat.Substring(5, 2) = "02" Then
                    utdatum = år & " Feb"
                ElseIf dat.Substring(5, 2) = "03" Then
                    utdatum = år & " Mars"
                ElseIf dat.Substring(5, 2) = "04" Then
                    utdatum = år & " April"
                ElseIf dat.Substring(5, 2) = "05" Then
                    utdatum = år & " Maj"
                ElseIf dat.Substring(5, 2) = "06" Then
                    utdatum = år & " Juni"
                ElseIf dat.Substring(5, 2) = "07" Then
                    utdatum = år & " Juli"
                ElseIf dat.Substring(5, 2) = "08" Then
                    utdatum = år & " Aug"
                ElseIf dat.Substring(5, 2) = "09" Then
                    utdatum = år & " Sep"
                ElseIf dat.Substring(5, 2) = "10" Then
                    utdatum = år & " Okt"
                ElseIf dat.Substring(5, 2) = "11" Then
                    utdatum = år & " Nov"
                ElseIf dat.Substring(5, 2) = "12" Then
                    utdatum = år & " Dec"
                Else
                End If
            ElseIf typformat = Datumformat.Baramånad Then
                ' Gives the full month name without the year. Here August and September are
                ' spelled out, unlike the abbreviated branches.
                If dat.Substring(5, 2) = "01" Then
                    utdatum = "Januari"
                ElseIf dat.Substring(5, 2) = "02" Then
                    utdatum = "Februari"
                ElseIf dat.Substring(5, 2) = "03" Then
                    utdatum = "Mars"
                ElseIf dat.Substring(5, 2) = "04" Then
                    utdatum = "April"
                ElseIf dat.Substring(5, 2) = "05" Then
                    utdatum = "Maj"
                ElseIf dat.Substring(5, 2) = "06" Then
                    utdatum = "Juni"
                ElseIf dat.Substring(5, 2) = "07" Then
                    utdatum = "Juli"
                ElseIf dat.Substring(5, 2) = "08" Then
                    utdatum = "Augusti"
                ElseIf dat.Substring(5, 2) = "09" Then
                    utdatum = "September"
                ElseIf dat.Substring(5, 2) = "10" Then
                    utdatum = "Oktober"
                ElseIf dat.Substring(5, 2) = "11" Then
                    utdatum = "November"
                ElseIf dat.Substring(5, 2) = "12" Then
                    utdatum = "December"
                Else
                End If
            Else

            End If
        End If
        ' The result is "Error" for unparseable input, a month text for the name formats, and
        ' Nothing when no branch assigned utdatum.
        Return utdatum
    End Function

    ''' <summary>
    ''' Shows the category list in a Lista form, filled from the given connection, as a modal
    ''' dialog.
    ''' </summary>
    Public Function VisaKategorier(ByVal conn As ADODB.Connection) As Kategori
        Dim retobj As Kategori
        Dim fastforklistings As New Lista
        ' Stores the passed connection in the class's Conn. The Sök-based methods below copy this
        ' field into their forms, so this call changes the connection they use.
        Me.Conn = conn

        fastforklistings.Text = "Skapa kategori"
        fastforklistings.PictureBox1.Image = fastforklistings.ImageList1.Images(2)
        fastforklistings.Label1.Text = "Kategorier"
        fastforklistings.ListView1.Columns.Clear()
        fastforklistings.ListView1.Columns.Add("Namn", 110, HorizontalAlignment.Left)

        ' The list is filled before ShowDialog because ShowDialog blocks until the form closes.
        fastforklistings.VisaKategorier(conn)
        fastforklistings.ShowDialog()

        If (Not fastforklistings.ChoosenKategori Is Nothing) Then
        End If

        Return retobj
    End Function

    ''' <summary>
    ''' Searches properties matching sökstr in a Sök form with number and designation columns. On OK
    ''' it returns the Tag of the first selected ListView item, so a row must be selected whenever
    ''' the form returns OK.
    ''' </summary>
    Public Function SökFastighet(ByVal sökstr As String) As Fastighet
        Dim fastighetssökaren As New Sök
        ' The connection is handed over before VisaFastigheter runs, so the loader queries through
        ' this class's Conn.
        fastighetssökaren.Conn = Conn
        fastighetssökaren.Text = "Sökresultat Fastighet"
        fastighetssökaren.PictureBox1.Image = fastighetssökaren.ImageList1.Images(1)
        fastighetssökaren.Label1.Text = "Fastigheter"
        fastighetssökaren.ListView1.Columns.Clear()
        fastighetssökaren.ListView1.Columns.Add("Nummer", 90, HorizontalAlignment.Left)
        fastighetssökaren.ListView1.Columns.Add("Beteckning", 150, HorizontalAlignment.Left)
        fastighetssökaren.VisaFastigheter(sökstr)

        If fastighetssökaren.ShowDialog = System.Windows.Forms.DialogResult.OK Then
            ' Assigning to the function name sets the return value. The Tag is converted to
            ' Fastighet by late binding when the method exits.
            SökFastighet = fastighetssökaren.ListView1.SelectedItems(0).Tag
        Else
            Return Nothing
        End If

    End Function

    ''' <summary>
    ''' Uses the same flow as SökFastighet for property owners, with name and organisation-number
    ''' columns. On OK it returns the selected item's Tag, and otherwise Nothing.
    ''' </summary>
    Public Function SökÄgare(ByVal sökstr As String) As Fastägare
        Dim fastighetssökaren As New Sök
        fastighetssökaren.Conn = Conn
        fastighetssökaren.Text = "Sökresultat Fastighetsägare"
        fastighetssökaren.PictureBox1.Image = fastighetssökaren.ImageList1.Images(1)
        fastighetssökaren.Label1.Text = "Fastighetsägare"
        fastighetssökaren.ListView1.Columns.Clear()
        fastighetssökaren.ListView1.Columns.Add("Namn", 120, HorizontalAlignment.Left)
        fastighetssökaren.ListView1.Columns.Add("Org.nummer", 80, HorizontalAlignment.Left)
        fastighetssökaren.VisaFastighetsägare(sökstr)
        If fastighetssökaren.ShowDialog = System.Windows.Forms.DialogResult.OK Then
            SökÄgare = fastighetssökaren.ListView1.SelectedItems(0).Tag
        Else
            Return Nothing
        End If

    End Function

    ''' <summary>
    ''' Tenant search. The given collection goes to the form. The panel is made taller to show
    ''' Label2 and MaxBox1 above the list, and MultiSelect is switched off so that SelectedItems(0)
    ''' is the only choice.
    ''' </summary>
    Public Function SökHyresgäst(ByVal hgcol As HGCollection, ByVal sökstr As String) As hyresgäst
        Dim fastighetssökaren As New Sök
        fastighetssökaren.Conn = Conn

        fastighetssökaren.hyresgästcoll = hgcol
        fastighetssökaren.Panel1.Height = 88

        fastighetssökaren.Label2.Visible = True
        fastighetssökaren.MaxBox1.Visible = True

        fastighetssökaren.Text = "Sökresultat Hyresgäst"
        fastighetssökaren.PictureBox1.Image = fastighetssökaren.ImageList1.Images(3)
        fastighetssökaren.Label1.Text = "Hyresgäst"
        fastighetssökaren.ListView1.MultiSelect = False
        fastighetssökaren.ListView1.Columns.Clear()
        fastighetssökaren.ListView1.Columns.Add("Namn", 120, HorizontalAlignment.Left)
        fastighetssökaren.ListView1.Columns.Add("Pers./Org.nummer", 80, HorizontalAlignment.Left)
        fastighetssökaren.VisaHyresgäster(sökstr)

        If fastighetssökaren.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
            SökHyresgäst = fastighetssökaren.ListView1.SelectedItems(0).Tag
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Opens the reminders window for the given agreement, tenant and search string. The demands
    ''' tab is shown and filled only when stegversion is above 1.
    ''' </summary>
    Public Sub Visapåminnelser(ByVal avt As avtal, ByVal hg As hyresgäst, ByVal sökstr As String)
        Dim visapaminnelsefrm As New frmPåminnelser
        If progsetting.stegversion > 1 Then
            visapaminnelsefrm.Label1.Text = "Påminnelser/Krav"
            visapaminnelsefrm.Label2.Text = "Markera den påminnelse/krav Ni är intresserad av och tryck på Visa eller Ta bort."
            visapaminnelsefrm.ToolTip1.SetToolTip(visapaminnelsefrm.Button3, "Ta bort påminnelsen/kravet från databasen")
            visapaminnelsefrm.ToolTip1.SetToolTip(visapaminnelsefrm.Button2, "Öppna och visa påminnelsen/kravet")
        Else
            ' Removes the second tab page at index 1. This keeps the UI in line with the later
            ' check that skips Visakrav at the same step level, so a tab with no data is never
            ' shown.
            visapaminnelsefrm.TabControl1.TabPages.Remove(visapaminnelsefrm.TabControl1.TabPages.Item(1))
        End If


        visapaminnelsefrm.Conn = Conn
        visapaminnelsefrm.progsettings = progsetting
        ' Connection and settings are assigned first because the Visa… loaders run before the
        ' dialog is shown.
        visapaminnelsefrm.Visapåminnelser(avt, hg, sökstr)
        If progsetting.stegversion > 1 Then
            visapaminnelsefrm.Visakrav(avt, hg, sökstr)
        End If
        visapaminnelsefrm.ShowDialog()
    End Sub

    ''' <summary>
    ''' Lets the user pick one or more tenants from hgcoll and returns them as a new HGCollection.
    ''' The form is coloured from progsetting and loaded with an empty search string. An OK with no
    ''' selected rows returns an empty collection, while cancel returns Nothing.
    ''' </summary>
    Public Function HämtaHyresgäst(ByVal hgcoll As HGCollection, Optional ByVal multiselect As Boolean = True) As HGCollection
        Dim fastighetssökaren As New Sök
        Dim retcoll As New HGCollection
        Dim tmphg As hyresgäst
        fastighetssökaren.Conn = Conn

        fastighetssökaren.hyresgästcoll = hgcoll

        fastighetssökaren.BackColor = progsetting.col1
        fastighetssökaren.Panel1.Height = 88
        fastighetssökaren.Label2.Visible = True
        fastighetssökaren.MaxBox1.Visible = True
        fastighetssökaren.progsetting = progsetting
        fastighetssökaren.Button1.BackColor = progsetting.col2
        fastighetssökaren.Button2.BackColor = progsetting.col2
        fastighetssökaren.Button3.BackColor = progsetting.col2
        fastighetssökaren.Button4.BackColor = progsetting.col2
        fastighetssökaren.Button5.BackColor = progsetting.col2

        fastighetssökaren.Text = "Hyresgäster"
        fastighetssökaren.PictureBox1.Image = fastighetssökaren.ImageList1.Images(3)
        fastighetssökaren.Label1.Text = "Hyresgäst"
        fastighetssökaren.ListView1.Columns.Clear()
        fastighetssökaren.ListView1.MultiSelect = multiselect
        fastighetssökaren.ListView1.Columns.Add("Namn", 120, HorizontalAlignment.Left)
        fastighetssökaren.ListView1.Columns.Add("Pers./Org.nummer", 80, HorizontalAlignment.Left)
        fastighetssökaren.VisaHyresgäster("")

        If fastighetssökaren.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
            ' The selection is read from DataGridViewX1's selected rows, not from ListView1.
            For i As Integer = 0 To fastighetssökaren.DataGridViewX1.SelectedRows.Count - 1
                ' Cell 0 of each row must hold a tenant ID convertible to Long. The object
                ' returned is whatever hgcoll.GetObjektFromID yields for that ID, and that value
                ' is added without a check.
                tmphg = hgcoll.GetObjektFromID(CLng(fastighetssökaren.DataGridViewX1.SelectedRows.Item(i).Cells(0).Value))
                retcoll.Add(tmphg)
            Next
            Return retcoll
        Else
            Return Nothing
        End If

    End Function

    ''' <summary>
    ''' Property-object search with four columns: name, flat number, category and type. On OK it
    ''' returns the selected item's Tag.
    ''' </summary>
    Public Function SökHyresobjekt(ByVal sökstr As String) As hyresobjekt
        Dim fastighetssökaren As New Sök
        fastighetssökaren.Conn = Conn
        fastighetssökaren.Text = "Sökresultat Hyresobjekt"
        fastighetssökaren.PictureBox1.Image = fastighetssökaren.ImageList1.Images(0)
        fastighetssökaren.Label1.Text = "Hyresobjekt"
        fastighetssökaren.ListView1.Columns.Clear()
        fastighetssökaren.ListView1.Columns.Add("Namn", 70, HorizontalAlignment.Left)
        fastighetssökaren.ListView1.Columns.Add("Lghnr", 70, HorizontalAlignment.Left)
        fastighetssökaren.ListView1.Columns.Add("Kategori", 100, HorizontalAlignment.Left)
        fastighetssökaren.ListView1.Columns.Add("Typ", 90, HorizontalAlignment.Left)
        fastighetssökaren.VisaHyresobjekt(sökstr)

        If fastighetssökaren.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
            SökHyresobjekt = fastighetssökaren.ListView1.SelectedItems(0).Tag
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Collects a new property owner in AddÄgare, inserts it into Fastighetsägare through connobj,
    ''' and returns a Fastägare built from the stored ID and name. Cancel closes the form and
    ''' returns Nothing.
    ''' </summary>
    Public Function Add_Ägare() As Fastägare
        Dim ägaradd As New AddÄgare
        Dim rs As Recordset
        Dim sqlstr As String = ""
        ägaradd.Text = "Skapa Fastighetsägare"
        ägaradd.Cancelfrm = True
        ägaradd.Namn.Focus()
        ' At higher step levels the form is wider, 545 rather than 372, to fit its extra fields.
        If progsetting.stegversion > 1 Then
            ägaradd.Width = 545
        Else
            ägaradd.Width = 372
        End If


        If ägaradd.ShowDialog = System.Windows.Forms.DialogResult.OK Then
            sqlstr = "SELECT * FROM Fastighetsägare ORDER BY [Fastighetsägare-ID];"
            rs = New Recordset
            ' A dynamic cursor with optimistic locking gives an updatable recordset, which is what
            ' AddNew and Update need.
            rs.Open(sqlstr, connobj, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)

            rs.AddNew()

            ' Each text box is copied as typed into its column, and empty boxes become empty
            ' strings.
            rs.Fields("Namn").Value = ägaradd.Namn.Text
            rs.Fields("Orgnummer").Value = ägaradd.Orgnummer.Text
            rs.Fields("Adress").Value = ägaradd.Adress.Text
            rs.Fields("Postnr").Value = ägaradd.Postnr.Text
            rs.Fields("Ort").Value = ägaradd.Ort.Text
            rs.Fields("Telefon").Value = ägaradd.Telefon.Text
            rs.Fields("Telefax").Value = ägaradd.Telefax.Text
            rs.Fields("epost").Value = ägaradd.Epost.Text

            rs.Update()
            ' Reads the generated Fastighetsägare-ID after Update. The recordset is in key order,
            ' so the new row is the last record.
            rs.MoveLast()

            ' The ID goes through CLng and the name through CStr, so both columns must be non-null
            ' on the new record.
            Dim ägare As New Fastägare(CLng(rs.Fields("Fastighetsägare-ID").Value), CStr(rs.Fields("Namn").Value))

            rs.Close()
            Add_Ägare = ägare
        Else
            ägaradd.Close()
            Return Nothing
        End If

    End Function

    ''' <summary>
    ''' Creates a district committee from frmStadsdel. The object starts with ID 0 and the entered
    ''' name, and is filled and saved through stadsdel.Save with connobj. Cancel returns Nothing
    ''' without saving.
    ''' </summary>
    Public Function Add_Stadsdel() As stadsdel
        Dim stadsdftmp As New frmStadsdel
        Dim rettmp As stadsdel
        stadsdftmp.Text = "Skapa stadsdelsnämnd"
        stadsdftmp.BackColor = progsetting.col2
        stadsdftmp.Button1.BackColor = progsetting.col1
        stadsdftmp.Button2.BackColor = progsetting.col1

        If stadsdftmp.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
            rettmp = New stadsdel(0, stadsdftmp.Owner_Namn.Text)
            ' The form's Owner_Orgnummer box feeds the direktör field, and Change_Stadsdel
            ' reverses this mapping.
            rettmp.direktör = stadsdftmp.Owner_Orgnummer.Text
            rettmp.adress = stadsdftmp.Owner_Adress.Text
            rettmp.postnr = stadsdftmp.Owner_Postnr.Text
            rettmp.ort = stadsdftmp.Owner_Ort.Text
            rettmp.telefon = stadsdftmp.Owner_Telefon.Text
            rettmp.telefax = stadsdftmp.Owner_Telefax.Text
            rettmp.skapadav = progsetting.CurrentUser
            ' Created and last-changed stamps are stored as text made of the culture's short date
            ' plus short time. A new record gets the same user and time in both pairs.
            rettmp.skapadnär = Now.ToShortDateString & " " & Now.ToShortTimeString
            rettmp.senaständradav = progsetting.CurrentUser
            rettmp.senaständrad = Now.ToShortDateString & " " & Now.ToShortTimeString
            rettmp.Save(connobj, progsetting)
            Return rettmp
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Edits the given stadsdel in place through ByRef. Fields are loaded into the form, copied
    ''' back only on OK, and then saved. Only the last-changed user and time are updated, so the
    ''' creation stamps remain. Cancel leaves st untouched, and the form is closed either way.
    ''' </summary>
    Public Sub Change_Stadsdel(ByRef st As stadsdel)
        Dim stadsdftmp As New frmStadsdel
        stadsdftmp.Text = "Skapa stadsdelsnämnd"
        stadsdftmp.BackColor = progsetting.col2
        stadsdftmp.Button1.BackColor = progsetting.col1
        stadsdftmp.Button2.BackColor = progsetting.col1
        stadsdftmp.Owner_Namn.Text = st.namn
        stadsdftmp.Owner_Orgnummer.Text = st.direktör
        stadsdftmp.Owner_Adress.Text = st.adress
        stadsdftmp.Owner_Postnr.Text = st.postnr
        stadsdftmp.Owner_Ort.Text = st.ort
        stadsdftmp.Owner_Telefon.Text = st.telefon
        stadsdftmp.Owner_Telefax.Text = st.telefax

        If stadsdftmp.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
            st.namn = stadsdftmp.Owner_Namn.Text
            st.direktör = stadsdftmp.Owner_Orgnummer.Text
            st.adress = stadsdftmp.Owner_Adress.Text
            st.postnr = stadsdftmp.Owner_Postnr.Text
            st.ort = stadsdftmp.Owner_Ort.Text
            st.telefon = stadsdftmp.Owner_Telefon.Text
            st.telefax = stadsdftmp.Owner_Telefax.Text

            st.senaständradav = progsetting.CurrentUser
            st.senaständrad = Now.ToShortDateString & " " & Now.ToShortTimeString
            st.Save(connobj, progsetting)
        End If

        stadsdftmp.Close()

    End Sub

    ''' <summary>
    ''' Renames a verksamhet in the AddKategori form in text-only mode. The tab order puts the name
    ''' box first.
    ''' </summary>
    Public Sub Change_Verksamhet(ByRef st As verksamhet)
        Dim sverksamhet As New AddKategori
        ' CR followed by LF, used to split the error message onto two lines.
        Dim vtext As String = Chr(13) + Chr(10)
        sverksamhet.Text = "Ändra verksamhetsinriktning"
        sverksamhet.baratext = True
        sverksamhet.progsetting = progsetting
        sverksamhet.Conn = Conn
        sverksamhet.Label1.Text = "Ange namn:"
        sverksamhet.MaxBox1.TabIndex = 0
        sverksamhet.Button1.TabIndex = 1
        sverksamhet.Button2.TabIndex = 2
        sverksamhet.MaxBox1.Text = st.namn
        If sverksamhet.ShowDialog = System.Windows.Forms.DialogResult.OK Then
            ' The trimmed name is set on st before saving. If Save returns False the caller's
            ' object still holds the new name, and the user only sees the message box.
            st.namn = sverksamhet.MaxBox1.Text.Trim()
            If st.Save(Conn) = False Then
                MsgBox("Det gick inte spara verksamhetsinriktningen." + vtext + "Försök igen.", MsgBoxStyle.Critical, "Spara")
            End If
        End If

        sverksamhet = Nothing
    End Sub

    ''' <summary>
    ''' Returns, as short-date text, the day after the latest end date (Tom) of the agreement's
    ''' invoices with Backad = 0. If no such invoice row exists, it returns the agreement's
    ''' Fromdatum. If the agreement does not exist, it returns Nothing.
    ''' </summary>
    Public Function Hämtatidigasteavidatum(ByVal avtid As Long) As String

        Dim sqlstr As String = ""
        Dim rs As Recordset = Nothing
        Dim retstr As String
        ' The Backad = 0 condition in WHERE drops agreements with no invoices at all, because
        ' their joined Backad is null. That is why the second query is needed. The descending
        ' order on Tom puts the latest invoice first.
        sqlstr = "SELECT Avtal.[Avtals-ID], Avtal.Fromdatum AS Avtfrom, Avtal.Tomdatum AS Avttom, Avier.Tom AS Avitom" & _
        " FROM Avtal LEFT JOIN Avier ON Avtal.[Avtals-ID] = Avier.[Avtals-ID]" & _
        " WHERE (((Avtal.[Avtals-ID])=" & avtid & ") AND Avier.Backad = 0) ORDER BY Avier.Tom DESC;"
        rs = New Recordset
        rs.Open(sqlstr, connobj, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)

        If rs.EOF = False Then
            ' A null Tom on the first row skips the return and falls through to Close, so the
            ' result is Nothing.
            If Not rs.Fields("Avitom").Value Is System.DBNull.Value Then
                ' Adding one day moves past the last invoiced day. For example, a Tom on the 31st
                ' of a month gives the 1st of the following month.
                Dim dat As Date = CDate(rs.Fields("Avitom").Value)
                dat = dat.AddDays(1)

                retstr = dat.ToShortDateString
                Return retstr
            End If
        Else
            rs.Close()

            ' Fallback when no invoice row qualifies: the agreement's own from-date is read, and
            ' CStr formats it as text.
            sqlstr = "SELECT Avtal.[Avtals-ID], Avtal.Fromdatum AS Avtfrom, Avtal.Tomdatum AS Avttom" & _
            " FROM Avtal WHERE ((Avtal.[Avtals-ID])=" & avtid & ");"
            rs = New Recordset
            rs.Open(sqlstr, connobj, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)

            If rs.EOF = False Then
                retstr = CStr(rs.Fields("Avtfrom").Value)
                Return retstr
            End If

        End If
        rs.Close()
        rs = Nothing
        Return retstr
    End Function


End Class
