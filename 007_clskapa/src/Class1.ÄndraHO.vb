' Edits and saves rental-object records and small lookup tables through ADO recordsets. ÄndraHO
' fills the HOinfo dialog from a hyresobjekt, the caller's categories and types, and the property
' list read from the database. On OK it copies the edited values back onto the object and returns
' it; Nothing means the record was locked or the dialog was cancelled. The Uppdatera functions
' share one pattern: a positive ID updates the matching row, otherwise a row is appended and its
' generated key is copied back onto the object. Tabort_Tillägg shows an addition with only its end
' date editable and returns it with the new end date.
Option Strict Off
Option Explicit On

Imports System.Data.SqlClient
Imports System.Math

Partial Public Class Class1

    ''' <summary>
    ''' In multi-user mode the object is reread before display, so the dialog shows the stored
    ''' values rather than the in-memory ones the caller passed in.
    ''' </summary>
    Public Function ÄndraHO(id As hyresobjekt, katcol As KategoriCollection, typcol As TypCollection) As hyresobjekt

        Dim frm As New HOinfo  'Denna används även för att skapa nya objekt, 
        Dim storlek As Double = 0

        ' Locking and rereading happen only with more than one user. When the record is locked,
        ' the method returns Nothing before any field is filled.
        If progsetting.antalanvändare > 1 Then
            If ÄrPostLåst("Hyresobjekt", id.HyresobjektID, progsetting.CurrentUser) Then
                Return Nothing
            End If

            id = LäsOmHO(id, katcol, typcol)
        End If

        frm.Text = "Ändra uppgifter"

        frm.ho = id
        frm.conn = Me.Conn
        frm.prog = progsetting

        frm.BackColor = progsetting.col1
        frm.Button1.BackColor = progsetting.col2
        frm.Button2.BackColor = progsetting.col2
        frm.MaxBox1.Text = id.Namn
        frm.MaxBox2.Text = id.Lghnr
        frm.MaxBox3.Text = id.Storlek
        ' The original size is kept so that a changed size can be detected after the dialog
        ' closes, which triggers the recalculation further down.
        storlek = id.Storlek
        frm.MaxBox4.Text = id.Våning

        frm.MaxBox9.Text = id.mätarnummer

        frm.MaxBox5.Text = id.Hyra

        frm.MaxBox6.Text = id.andelstal
        frm.MaxBox7.Text = id.insats
        frm.MaxBox8.Text = id.extra

        frm.CheckBox3.Checked = id.harbalkong
        frm.CheckBox4.Checked = id.haraltan

        frm.CheckBox1.Visible = True
        frm.CheckBox2.Visible = True
        frm.DateTimePicker1.Visible = True
        frm.DateTimePicker1.Enabled = False
        frm.Label8.Visible = True
        frm.Label8.Enabled = True

        Dim SQLstring As String = ""
        Dim rs As ADODB.Recordset = Nothing
        Dim avtalto As String = ""
        ' With stegversion 1 the end-date controls are hidden and no contract query runs. avtalto
        ' then stays empty, and the end-date branch further down leaves the picker untouched.
        If progsetting.stegversion = 1 Then
            frm.CheckBox1.Visible = False
            frm.CheckBox1.Checked = False
            frm.CheckBox2.Visible = False
            frm.CheckBox2.Enabled = True
            frm.CheckBox2.Checked = False
            frm.DateTimePicker1.Visible = False
            frm.Label8.Visible = False

        Else

            'Kolla om det finns avtal framåt
            SQLstring = "SELECT Avtal.[Hyresobjekt-ID], Avtal.Fromdatum, Avtal.Tomdatum"
            SQLstring = SQLstring & " FROM Avtal WHERE (((Avtal.[Hyresobjekt-ID])=" & id.HyresobjektID & "))"
            SQLstring = SQLstring & " ORDER BY Avtal.Fromdatum, Avtal.Tomdatum;"
            rs = New ADODB.Recordset
            rs.Open(SQLstring, Me.Conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)

            ' Rows are ordered by start and then end date. After the loop, avtalto holds the end
            ' date of the last contract row, or stays empty when the object has no contracts.
            Do While rs.EOF = False

                avtalto = rs.Fields("Tomdatum").Value

                rs.MoveNext()
            Loop

            rs.Close()
            rs = Nothing
        End If

        If progsetting.brf Then
            frm.Label142.Visible = True
            frm.MaxBox6.Visible = True
            frm.Label10.Visible = True
            frm.MaxBox7.Visible = True

            ' Only the first share record whose period covers today is shown. An end equal to the
            ' placeholder "____-__-__" counts as open-ended, and dates are compared with today's
            ' short date string.
            If id.andelstalcoll IsNot Nothing Then
                For Each a As brfandelstal In id.andelstalcoll
                    If a.from <= Now.ToShortDateString And (a.tom >= Now.ToShortDateString Or a.tom = "____-__-__") Then
                        frm.MaxBox6.Text = a.tal
                        Exit For
                    End If
                Next
            End If
        End If


        Dim fast As Fastighet = Nothing
        SQLstring = "SELECT Fastigheter.[Fastighets-ID], Fastigheter.[Fastighetsägare-ID], Fastigheter.Fastighetsnummer, Fastigheter.Fastighetsnamn, Fastighetsägare.Namn"
        SQLstring = SQLstring & " FROM Fastigheter INNER JOIN Fastighetsägare ON Fastigheter.[Fastighetsägare-ID] = Fastighetsägare.[Fastighetsägare-ID]"
        SQLstring = SQLstring & " ORDER BY Fastigheter.Fastighetsnummer, Fastigheter.Fastighetsnamn;"
        rs = New ADODB.Recordset
        rs.Open(SQLstring, Me.Conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)

        Do While rs.EOF = False

            ' Each combo item is a new Fastighet built from the joined owner row, so the object's
            ' current property is found below by ID rather than by reference.
            fast = New Fastighet(rs.Fields("Fastighetsnummer").Value, rs.Fields("Fastighetsnamn").Value, New Fastägare(rs.Fields("Fastighetsägare-ID").Value, rs.Fields("Namn").Value))
            fast.ID = rs.Fields("Fastighets-ID").Value
            frm.ComboBox4.Items.Add(fast)

            rs.MoveNext()
        Loop
        rs.Close()
        rs = Nothing

        ' If no item has the object's property ID, nothing is selected and ComboBox4.SelectedItem
        ' stays Nothing.
        For Each fast In frm.ComboBox4.Items
            If fast.ID = id.Fastighet.ID Then
                frm.ComboBox4.SelectedItem = fast
                Exit For
            End If
        Next

        ' Categories and types are added from the caller's collections and then selected by
        ' matching ID, the same way as properties.
        For Each kat As Kategori In katcol
            frm.ComboBox1.Items.Add(kat)
        Next

        For Each kat As Kategori In frm.ComboBox1.Items
            If kat.KategoriID = id.Kategori.KategoriID Then
                frm.ComboBox1.SelectedItem = kat
                Exit For
            End If
        Next

        For Each hotyp As Typ In typcol
            frm.ComboBox2.Items.Add(hotyp)
        Next

        For Each hotyp As Typ In frm.ComboBox2.Items
            If hotyp.TypID = id.Typ.TypID Then
                frm.ComboBox2.SelectedItem = hotyp
                Exit For
            End If
        Next

        ' The picker holds the first day the object no longer applies, one day after the stored
        ' end date, and saving subtracts that day again. An end on the last day of a month
        ' therefore appears as the first of the next month and round-trips unchanged. The notice
        ' is shown only when that end lies in the future.
        frm.Label8.Visible = False
        frm.CheckBox2.Checked = False
        If id.tom <> "____-__-__" Then
            frm.CheckBox2.Checked = True
            frm.DateTimePicker1.Value = CDate(id.tom).AddDays(1)
            If id.tom > Now.ToShortDateString.ToString Then
                frm.Label8.Text = "Objektet gäller t.o.m.: " & id.tom
                frm.Label8.Visible = True
            End If
        Else
            ' With no end date set, an open-ended last contract blocks ending the object.
            ' Otherwise the earliest allowed end is the day after the last contract ends, so the
            ' object cannot end inside that contract.
            If avtalto = "____-__-__" Then
                frm.CheckBox2.Enabled = False
                frm.DateTimePicker1.Enabled = False
                frm.Label8.Text = "Finns gällande avtal."
                frm.Label8.Visible = True
            ElseIf avtalto <> "" Then
                frm.DateTimePicker1.MinDate = CDate(avtalto).AddDays(1)
                frm.DateTimePicker1.Value = CDate(avtalto).AddDays(1)
            End If

        End If
        ' A failure while reading odisponibelt leaves the box unchecked instead of aborting the
        ' dialog.
        Try
            frm.CheckBox1.Checked = id.odisponibelt
        Catch ex As Exception
            frm.CheckBox1.Checked = False
        End Try

        If frm.ShowDialog = DialogResult.OK Then

            'kolla checkboxen
            If frm.CheckBox2.Checked = True Then
                ' Subtracting the day that was added when the picker was filled turns the chosen
                ' first inactive day back into the last valid day.
                id.tom = frm.DateTimePicker1.Value.AddDays(-1).ToShortDateString

            Else
                id.tom = "____-__-__"

            End If

            ' If the selection cannot be assigned, the previous property is kept.
            Try
                id.Fastighet = frm.ComboBox4.SelectedItem
            Catch ex As Exception
            End Try

            id.odisponibelt = frm.CheckBox1.Checked
            id.Namn = frm.MaxBox1.Text.Trim
            id.Lghnr = frm.MaxBox2.Text.Trim
            id.Storlek = frm.MaxBox3.Text.Trim
            id.Våning = frm.MaxBox4.Text.Trim
            id.Hyra = frm.MaxBox5.Text.Trim

            id.harbalkong = frm.CheckBox3.Checked
            id.haraltan = frm.CheckBox4.Checked
            id.mätarnummer = frm.MaxBox9.Text.Trim

            id.insats = frm.MaxBox7.Text.Trim
            id.extra = frm.MaxBox8.Text.Trim
            id.låst_då_hg_bor_kvar = frm.CheckBox5.Checked

            ' The share value is written to the same current-period record that was chosen when
            ' the dialog was filled, and that record is saved to the database at once. The other
            ' fields are only set on the object here.
            If progsetting.brf AndAlso id.andelstalcoll IsNot Nothing Then
                For Each a As brfandelstal In id.andelstalcoll
                    If a.from <= Now.ToShortDateString And (a.tom >= Now.ToShortDateString Or a.tom = "____-__-__") Then
                        a.tal = frm.MaxBox6.Text
                        a.Save(Me.Conn)
                        Exit For
                    End If
                Next
            End If

            id.Adress = frm.ComboBox3.SelectedItem
            id.Kategori = frm.ComboBox1.SelectedItem
            id.Typ = frm.ComboBox2.SelectedItem
            ' The change timestamp is today's short date and short time joined by a space. The
            ' user ID is set only when a current user exists.
            id.senaständradnär = Now.ToShortDateString & " " & Now.ToShortTimeString
            If progsetting.CurrentUser IsNot Nothing Then
                id.senaständradav = progsetting.CurrentUser.ID
            End If

            ' This runs only for one configured company value, and only when the size changed. A
            ' separate Class1 sharing these settings, the connobj connection and the contract
            ' collection runs two recalculations with the codes of ID 7 and then 6, passing the
            ' old size. Their Boolean results are not acted on.
            If storlek <> id.Storlek Then
                If progsetting.company = "Ralvidex S:t Dalrevan Sjukhus/Säkerhetstjänsten" Then
                    Dim tot As Double = 0
                    Dim barntot As Long = 0
                    Dim tb As Boolean = False
                    Dim cap As New Class1
                    cap.progsetting = progsetting
                    cap.Conn = connobj
                    cap.avtcoll = avtcoll
                    Dim kod As Koder = kodercoll.GetObjektFromID(7)

                    If cap.Ralvidex_Fördelavidnystorlek(id, storlek, kod, tb) Then
                    Else
                    End If
                    kod = kodercoll.GetObjektFromID(6)
                    If cap.Ralvidex_Gemensamytavidnystorlek(id, storlek, kod, tb) Then
                    Else
                    End If
                End If
            End If
            frm.Dispose()
            Return id
        Else
            ' On cancel in multi-user mode, the record is unlocked before Nothing is returned.
            If progsetting.antalanvändare > 1 Then
                id.Unlock(Me.Conn)
            End If
            frm.Dispose()
            Return Nothing
        End If
    End Function
    ''' <summary>
    ''' Returns True when CDbl can convert the text under the current culture. Any conversion error,
    ''' including on empty text, gives False.
    ''' </summary>
    Function Ärnumerisk(ByVal txt As String) As Boolean
        Dim varde As Double = 0
        Try
            varde = CDbl(txt)
            varde = varde * 5
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Returns the same address object, with AdressID filled in after an insert, or Nothing on any
    ''' database error.
    ''' </summary>
    Public Function UppdateraFAAdress(conn As ADODB.Connection, adr As Fastighetsadress) As Fastighetsadress

        Dim SQLstring As String = ""
        Dim rs As ADODB.Recordset

        If adr.AdressID > 0 Then
            Try
                ' If no row matches the ID, the recordset is at EOF, so field access raises an
                ' error and the Catch returns Nothing. An update therefore never turns into an
                ' insert.
                SQLstring = "SELECT * FROM FastighetsAdresser WHERE [Adress-ID] = " & adr.AdressID & ";"
                rs = New ADODB.Recordset
                rs.Open(SQLstring, conn, ADODB.CursorTypeEnum.adOpenDynamic,
                        ADODB.LockTypeEnum.adLockOptimistic)

                rs.Fields("Fastighets-ID").Value = adr.Fastighet.ID
                rs.Fields("Gata").Value = adr.Adress
                rs.Fields("Postnr").Value = adr.Postnr
                rs.Fields("Ort").Value = adr.Ort
                rs.Fields("Kommun").Value = adr.Kommun
                rs.Update()
                rs.Close()
                Return adr
            Catch ex As Exception
                StängRecordset(rs)
                Return Nothing
            End Try
        Else
            Try
                ' The whole table is opened only to get an updatable recordset for AddNew; no rows
                ' are read.
                SQLstring = "SELECT * FROM FastighetsAdresser;"
                rs = New ADODB.Recordset
                rs.Open(SQLstring, conn, ADODB.CursorTypeEnum.adOpenDynamic,
                        ADODB.LockTypeEnum.adLockOptimistic)

                rs.AddNew()
                rs.Fields("Fastighets-ID").Value = adr.Fastighet.ID
                rs.Fields("Gata").Value = adr.Adress
                rs.Fields("Postnr").Value = adr.Postnr
                rs.Fields("Ort").Value = adr.Ort
                rs.Fields("Kommun").Value = adr.Kommun

                rs.Update()

                ' After Update, the inserted row stays the current one, and its key is read back.
                adr.AdressID = rs.Fields("Adress-ID").Value
                rs.Close()
                Return adr
            Catch ex As Exception
                StängRecordset(rs)
                Return Nothing
            End Try
        End If
    End Function

    ''' <summary>
    ''' Categories follow the same update-or-insert pattern: name and account are written, and on
    ''' insert Kategori-ID is read back after Update.
    ''' </summary>
    Public Function UppdateraKategori(conn As ADODB.Connection, kat As Kategori) As Kategori

        Dim SQLstring As String = ""
        Dim rs As ADODB.Recordset

        If kat.KategoriID > 0 Then
            Try
                SQLstring = "SELECT * FROM Kategorier WHERE [Kategori-ID] = " & kat.KategoriID & ";"
                rs = New ADODB.Recordset
                rs.Open(SQLstring, conn, ADODB.CursorTypeEnum.adOpenDynamic,
                        ADODB.LockTypeEnum.adLockOptimistic)

                rs.Fields("KategoriNamn").Value = kat.Namn
                rs.Fields("Konto").Value = kat.Konto
                rs.Update()
                rs.Close()
                Return kat
            Catch ex As Exception
                StängRecordset(rs)
                Return Nothing
            End Try
        Else
            Try
                SQLstring = "SELECT * FROM Kategorier;"
                rs = New ADODB.Recordset
                rs.Open(SQLstring, conn, ADODB.CursorTypeEnum.adOpenDynamic,
                        ADODB.LockTypeEnum.adLockOptimistic)

                rs.AddNew()
                rs.Fields("KategoriNamn").Value = kat.Namn
                rs.Fields("Konto").Value = kat.Konto
                rs.Update()

                kat.KategoriID = rs.Fields("Kategori-ID").Value
                rs.Close()
                Return kat
            Catch ex As Exception
                StängRecordset(rs)
                Return Nothing
            End Try
        End If
    End Function
    ''' <summary>
    ''' Document types follow the same pattern and write only Namn. On insert, dt.id receives the
    ''' generated key.
    ''' </summary>
    Public Function Uppdateradokumenttyp(conn As ADODB.Connection, dt As dokumenttyp) As dokumenttyp

        Dim SQLstring As String = ""
        Dim rs As ADODB.Recordset

        If dt.id > 0 Then
            Try
                SQLstring = "SELECT * FROM Dokumenttyp WHERE [Dokumenttyp-ID] = " & dt.id & ";"
                rs = New ADODB.Recordset
                rs.Open(SQLstring, conn, ADODB.CursorTypeEnum.adOpenDynamic,
                        ADODB.LockTypeEnum.adLockOptimistic)

                rs.Fields("Namn").Value = dt.namn
                rs.Update()
                rs.Close()
                Return dt
            Catch ex As Exception
                StängRecordset(rs)
                Return Nothing
            End Try
        Else
            Try
                SQLstring = "SELECT * FROM Dokumenttyp;"
                rs = New ADODB.Recordset
                rs.Open(SQLstring, conn, ADODB.CursorTypeEnum.adOpenDynamic,
                        ADODB.LockTypeEnum.adLockOptimistic)

                rs.AddNew()
                rs.Fields("Namn").Value = dt.namn
                rs.Update()

                dt.id = rs.Fields("Dokumenttyp-ID").Value
                rs.Close()
                Return dt
            Catch ex As Exception
                StängRecordset(rs)
                Return Nothing
            End Try
        End If
    End Function
    ''' <summary>
    ''' Rental-object types follow the same pattern and write only TypNamn. On insert, TypID
    ''' receives the generated key.
    ''' </summary>
    Public Function UppdateraTyp(conn As ADODB.Connection, kat As Typ) As Typ

        Dim SQLstring As String = ""
        Dim rs As ADODB.Recordset

        If kat.TypID > 0 Then
            Try
                SQLstring = "SELECT * FROM HyresobjektTyper WHERE [HyresobjektTyp-ID] = " & kat.TypID & ";"
                rs = New ADODB.Recordset
                rs.Open(SQLstring, conn, ADODB.CursorTypeEnum.adOpenDynamic,
                        ADODB.LockTypeEnum.adLockOptimistic)

                rs.Fields("TypNamn").Value = kat.Namn
                rs.Update()
                rs.Close()
                Return kat
            Catch ex As Exception
                StängRecordset(rs)
                Return Nothing
            End Try
        Else
            Try
                SQLstring = "SELECT * FROM HyresobjektTyper;"
                rs = New ADODB.Recordset
                rs.Open(SQLstring, conn, ADODB.CursorTypeEnum.adOpenDynamic,
                        ADODB.LockTypeEnum.adLockOptimistic)

                rs.AddNew()
                rs.Fields("TypNamn").Value = kat.Namn
                rs.Update()

                kat.TypID = rs.Fields("HyresobjektTyp-ID").Value
                rs.Close()
                Return kat
            Catch ex As Exception
                StängRecordset(rs)
                Return Nothing
            End Try
        End If
    End Function

    ''' <summary>
    ''' Every field except the end date is disabled. The result is the addition with the chosen end
    ''' date, or Nothing on cancel.
    ''' </summary>
    Public Function Tabort_Tillägg(till As tillägg, avtdat As Avtalsdatum) As tillägg
        Dim frm As AddTillägg = New AddTillägg
        Dim SQLstring As String = ""
        Dim tx As tillägg
        Dim rs As ADODB.Recordset
        Dim avtalto As String = ""


        Dim mitt As Double

        frm.Text = "Ta bort tillägg"
        frm.progsetting = progsetting
        Dim kod As Koder = till.Kod
        frm.Belopp.Enabled = False
        ' årmånad doubles as the ComboBox2 index. With 0 the stored amount is shown as is; any
        ' other value shows a twelfth, so a stored 12000 appears as 1000.
        frm.ComboBox2.SelectedIndex = till.årmånad
        If till.årmånad = 0 Then
            frm.Belopp.Text = till.Belopp
        Else
            frm.Belopp.Text = till.Belopp / 12


        End If

        frm.ComboBox2.Enabled = False

        frm.CheckBox1.Enabled = False
        frm.CheckBox2.Enabled = False

        ' A positive percentage ticks the percent box and shows the rate.
        If till.Procent > 0 Then
            frm.CheckBox2.Checked = True
            frm.Procent.Text = till.Procent
        End If
        frm.avtdat = avtdat
        frm.Kod.Enabled = False
        frm.Button8.Enabled = False
        frm.MaxBox1.Text = till.Text
        frm.From.Value = (till.From)
        frm.From.Enabled = False

        ' A missing or non-date end date defaults to tomorrow in the picker.
        If IsDate(till.Tom) Then
            frm.Tom.Value = till.Tom
        Else
            frm.Tom.Value = Now.AddDays(1)

        End If
        ' The end date may not be earlier than the day before AviFrom when that is a date.
        ' Otherwise it may not be earlier than the contract start.
        If IsDate(avtdat.AviFrom) Then
            frm.Tom.MinDate = CDate(avtdat.AviFrom).AddDays(-1)
        Else
            frm.Tom.MinDate = avtdat.AvtalFrom

        End If

        frm.Conn = Me.Conn

        frm.Cancelfrm = True
        frm.From.Focus()
        frm.VisaKoder(kod, Nothing)
        If frm.ShowDialog = DialogResult.OK Then
            tx = till
            ' Only Tom is changed on the returned addition, set from the picker as a short date
            ' string.
            tx.Tom = frm.Tom.Value.ToShortDateString.ToString
            frm.Close()
            Return tx
        Else
            frm.Close()
            Return Nothing
        End If

    End Function

End Class
