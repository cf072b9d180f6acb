' Loads and edits property-owner records and external contacts over the shared ADODB connection
' Conn, and adds two small helpers that run SQL Server commands. LäsOmägare fills an owner object
' from its Fastighetsägare row. For associations it also reads Föreningsuppgifter and, when the
' program setting allows, the Styrelse, Kapitaltillskott and Yttrefond tables. ÄndraBRF rereads
' the owner through LäsOmägare when several users are configured, shows the frmBRF dialog, and
' then unlocks the record. The external-contact functions copy values between an extkontakt and
' frmExtkontakt and persist them through the object's Save method, using class state such as Conn,
' progsetting, externcoll and testconn.
Option Strict Off
Imports ADODB
Imports System.Data.SqlClient
Partial Public Class Class1
#Region "Fastighetsägare"

    ''' <summary>
    ''' Fills the passed owner object in place and returns the same reference. If no row matches
    ''' äg.ID, nothing is changed and the object comes back as it was passed in.
    ''' </summary>
    Public Function LäsOmägare(ByVal äg As Fastägare, ByVal hgcol As HGCollection) As Fastägare
        Dim SQL As String = ""
        SQL = "SELECT * FROM Fastighetsägare WHERE [Fastighetsägare-ID] = " & äg.ID & ";"
        Dim rs = New ADODB.Recordset
        ' The fourth argument is the ADO lock type; 3 is optimistic locking. The same open pattern
        ' is repeated for each of the recordsets below.
        rs.Open(SQL, Conn, CursorTypeEnum.adOpenDynamic, 3)
        If rs.EOF = False Then
            äg.Orgnummer = rs.Fields("Orgnummer").Value
            äg.Momsreg = ""
            ' Nullable text columns fall back to an empty string, and flags fall back to False, so
            ' the object never holds DBNull.
            If rs.Fields("Momsreg").Value Is DBNull.Value = False Then
                äg.Momsreg = rs.Fields("Momsreg").Value
            End If
            äg.brf = False
            If rs.Fields("Brf").Value Is DBNull.Value = False Then
                äg.brf = rs.Fields("Brf").Value
            End If
            äg.kapitaltillskott = Nothing
            äg.styrelse = Nothing
            äg.yttrefond = Nothing
            äg.brfjournaler = False
            äg.föreningbeskrivning = ""
            äg.föreningskapad = ""
            äg.inrefondavstyp = 0
            äg.inrefondavsvärde = 0
            äg.ekförvaltare = Nothing
            äg.tekförvaltare = Nothing
            äg.ekonomiskplan = "9998-12-31"
            äg.totalinsats = 0
            ' Föreningsuppgifter is consulted only for owners flagged Brf. For other owners the
            ' defaults above remain, for example ekonomiskplan stays "9998-12-31" and totalinsats
            ' stays 0.
            If äg.brf = True Then 'Läs upp föreningsinfon
                SQL = "SELECT * FROM Föreningsuppgifter WHERE [Fastighetsägare-ID]=" & äg.ID & ""
                Dim rs2 = New ADODB.Recordset
                rs2.Open(SQL, Conn, CursorTypeEnum.adOpenDynamic, 3)
                If rs2.EOF = False Then
                    äg.ekonomiskplan = rs2.Fields("ekonomiskplan").Value
                    If rs2.Fields("brfjournaler").Value Is DBNull.Value = False Then
                        äg.brfjournaler = rs2.Fields("brfjournaler").Value
                    End If
                    If rs2.Fields("visaIFtext").Value Is DBNull.Value = False Then
                        äg.visaIFtext = rs2.Fields("visaIFtext").Value
                    End If
                    If rs2.Fields("visaIFpåavin").Value Is DBNull.Value = False Then
                        äg.visaIFpåavin = rs2.Fields("visaIFpåavin").Value
                    End If
                    äg.föreningbeskrivning = ""
                    If rs2.Fields("beskrivning").Value Is DBNull.Value = False Then
                        äg.föreningbeskrivning = rs2.Fields("beskrivning").Value
                    End If
                    äg.föreningskapad = ""
                    If rs2.Fields("Bildades").Value Is DBNull.Value = False Then
                        äg.föreningskapad = rs2.Fields("Bildades").Value
                    End If
                    äg.totalinsats = 0
                    If rs2.Fields("totalinsats").Value Is DBNull.Value = False Then
                        äg.totalinsats = rs2.Fields("totalinsats").Value
                    End If
                    äg.inrefondavstyp = rs2.Fields("inrefondavstyp").Value
                    äg.inrefondavsvärde = rs2.Fields("inrefondavsvärde").Value
                    ' Manager references are resolved through externcoll, so the contact must
                    ' already be loaded there for GetObjektFromID to find it.
                    If rs2.Fields("ekförvaltare-ID").Value Is DBNull.Value = False Then
                        äg.ekförvaltare = externcoll.GetObjektFromID(rs2.Fields("ekförvaltare-ID").Value)
                    End If
                    If rs2.Fields("tekförvaltare-ID").Value Is DBNull.Value = False Then
                        äg.tekförvaltare = externcoll.GetObjektFromID(rs2.Fields("tekförvaltare-ID").Value)
                    End If
                    If rs2.Fields("infokupath").Value Is Nothing = False Then
                        If rs2.Fields("infokupath").Value Is DBNull.Value = False Then
                            äg.infokupath = rs2.Fields("infokupath").Value
                        End If
                    End If

                End If
                rs2.Close()
                rs2 = Nothing
                äg.inj = 1
                äg.ytj = 1
                If rs.Fields("INJ").Value Is DBNull.Value = False Then
                    äg.inj = rs.Fields("INJ").Value
                End If
                If rs.Fields("YTJ").Value Is DBNull.Value = False Then
                    äg.ytj = rs.Fields("YTJ").Value
                End If
            End If
            äg.bolag = rs.Fields("Fastighetsägare-ID").Value
            If rs.Fields("Bolag").Value Is DBNull.Value = False Then
                äg.bolag = rs.Fields("Bolag").Value
            End If
            äg.logotype = ""
            If rs.Fields("Logotype").Value Is DBNull.Value = False Then
                äg.logotype = rs.Fields("Logotype").Value
            End If
            äg.Adress = rs.Fields("Adress").Value
            äg.Postnr = rs.Fields("Postnr").Value
            äg.Ort = rs.Fields("Ort").Value
            äg.Telefon = ""
            If rs.Fields("telefon").Value Is DBNull.Value = False Then
                äg.Telefon = rs.Fields("telefon").Value
            End If
            äg.Telefax = ""
            If rs.Fields("Telefax").Value Is DBNull.Value = False Then
                äg.Telefax = rs.Fields("Telefax").Value
            End If
            äg.Mobil = ""
            If rs.Fields("Mobil").Value Is DBNull.Value = False Then
                äg.Mobil = rs.Fields("Mobil").Value
            End If
            äg.Epost = ""
            If rs.Fields("Epost").Value Is DBNull.Value = False Then
                äg.Epost = rs.Fields("Epost").Value
            End If
            äg.www = ""
            If rs.Fields("www").Value Is DBNull.Value = False Then
                äg.www = rs.Fields("www").Value
            End If
            äg.Bankgiro = ""
            If rs.Fields("Bankgiro").Value Is DBNull.Value = False Then
                äg.Bankgiro = rs.Fields("Bankgiro").Value
            End If
            äg.Plusgiro = ""
            If rs.Fields("Plusgiro").Value Is DBNull.Value = False Then
                äg.Plusgiro = rs.Fields("Plusgiro").Value
            End If
            äg.Kostb = ""
            äg.aj = 1
            äg.ij = 1
            If rs.Fields("AJ").Value Is DBNull.Value = False Then
                äg.aj = rs.Fields("AJ").Value
            End If
            If rs.Fields("IJ").Value Is DBNull.Value = False Then
                äg.ij = rs.Fields("IJ").Value
            End If
            ' Board, capital-contribution and fund lists are loaded only when both the program
            ' setting and the owner are flagged for associations. Otherwise they stay Nothing from
            ' the reset above.
            If progsetting.brf = True And äg.brf = True Then
                Dim stcoll As New styrelsecoll
                'Hämta ägarens styrelse
                SQL = "SELECT * FROM Styrelse WHERE [Fastighetsägare-ID]=" & äg.ID & ";"
                Dim rs2 = New ADODB.Recordset
                rs2.Open(SQL, Conn, CursorTypeEnum.adOpenDynamic, 3)
                Dim stm As styrelsemedlem
                Do Until rs2.EOF
                    ' The list is created lazily on the first row, so an owner with no board rows
                    ' keeps styrelse as Nothing rather than an empty list. Callers must therefore
                    ' check for Nothing.
                    If äg.styrelse Is Nothing Then
                        äg.styrelse = New ArrayList
                    End If
                    stm = New styrelsemedlem
                    stm.id = rs2.Fields("Styrelse-ID").Value
                    stm.ärhyresgäst = Nothing
                    ' A tenant ID above 0 links the board member to a tenant object from hgcol.
                    ' Otherwise ärhyresgäst stays Nothing.
                    If rs2.Fields("Hyresgäst-ID").Value > 0 Then
                        stm.ärhyresgäst = hgcol.GetObjektFromID(rs2.Fields("Hyresgäst-ID").Value)
                    End If
                    stm.namn = rs2.Fields("Namn").Value
                    stm.telefon = rs2.Fields("telefon").Value
                    stm.epost = rs2.Fields("epost").Value
                    stm.roll = rs2.Fields("uppgift").Value
                    äg.styrelse.Add(stm)
                    rs2.MoveNext()
                Loop
                rs2.Close()
                rs2 = Nothing


                'Kapitaltillskott
                Dim kt As kt
                Dim ktco As New ArrayList
                ' Sorting by Datum means the contributions are added to kapitaltillskott in date
                ' order. Like the board list, the list stays Nothing when there are no rows.
                SQL = "SELECT * FROM Kapitaltillskott WHERE [Fastighetsägare-ID]=" & äg.ID & " ORDER BY Datum;"
                rs2 = New ADODB.Recordset
                rs2.Open(SQL, Conn, CursorTypeEnum.adOpenDynamic, 3)
                Do Until rs2.EOF
                    If äg.kapitaltillskott Is Nothing Then
                        äg.kapitaltillskott = New ArrayList
                    End If
                    kt = New kt
                    kt.id = rs2.Fields("KT-ID").Value
                    kt.datum = rs2.Fields("Datum").Value
                    kt.belopp = rs2.Fields("Belopp").Value
                    kt.låstav = rs2.Fields("Låstav").Value
                    kt.skapadnär = rs2.Fields("Skapadnär").Value
                    kt.skapadav = rs2.Fields("Skapadav").Value
                    äg.kapitaltillskott.Add(kt)
                    rs2.MoveNext()
                Loop
                rs2.Close()
                rs2 = Nothing

                'Yttre fond
                Dim yf As yf
                Dim yfco As New ArrayList
                ' Fund entries are likewise added in date order, and yttrefond stays Nothing when
                ' there are no rows.
                SQL = "SELECT * FROM Yttrefond WHERE [Fastighetsägare-ID]=" & äg.ID & " ORDER BY Datum;"
                rs2 = New ADODB.Recordset
                rs2.Open(SQL, connobj, CursorTypeEnum.adOpenDynamic, 3)
                Do Until rs2.EOF
                    If äg.yttrefond Is Nothing Then
                        äg.yttrefond = New ArrayList
                    End If
                    yf = New yf
                    yf.id = rs2.Fields("YF-ID").Value
                    yf.datum = rs2.Fields("Datum").Value
                    yf.belopp = rs2.Fields("Belopp").Value
                    yf.beskrivning = rs2.Fields("Beskrivning").Value
                    yf.låstav = rs2.Fields("Låstav").Value
                    yf.skapadnär = rs2.Fields("Skapadnär").Value
                    yf.skapadav = rs2.Fields("Skapadav").Value
                    äg.yttrefond.Add(yf)
                    rs2.MoveNext()
                Loop
                rs2.Close()
                rs2 = Nothing
            End If
        End If
        rs.Close()
        rs = Nothing
        Return äg
    End Function
    ''' <summary>
    ''' Opens the association edit dialog for an owner. It returns True only when the dialog ends
    ''' with OK. brevcoll receives the dialog's brevhgcoll on both OK and cancel.
    ''' </summary>
    Public Function ÄndraBRF(ByRef id As Fastägare, ByVal prog As progsettings, ByVal hgcol As HGCollection, ByRef brevcoll As ArrayList, ByVal currtabb As Integer) As Boolean


        ' With more than one configured user, a record that ÄrPostLåst reports as locked makes the
        ' function return False before any form is shown. Otherwise the owner is reread so the
        ' dialog shows current data. Because LäsOmägare returns the same object, the ByRef id
        ' keeps its reference.
        If progsetting.antalanvändare > 1 Then
            If ÄrPostLåst("Fastighetsägare", id.ID, progsetting.CurrentUser) = True Then
                Return False
            End If
            id = LäsOmägare(id, hgcol)
        End If
        Dim frm As New frmBRF
        ' API.API_Conn is set from Conn before the form is built, because the form and the later
        ' export go through the API module.
        API.API_Conn = Conn
        frm.hgcol = hgcol
        frm.prog = prog
        frm.conn = Conn
        frm.visakoder(kodercoll)
        frm.visaägare(ägcol, id)
        ' Panels, tabs and the form take background colour col1, while the buttons below take
        ' col2.
        frm.TabControl1.BackColor = progsetting.col1
        frm.TabPage1.BackColor = progsetting.col1
        frm.TabPage2.BackColor = progsetting.col1
        frm.TabPage3.BackColor = progsetting.col1
        frm.TabPage4.BackColor = progsetting.col1
        frm.TabPage5.BackColor = progsetting.col1
        frm.TabPage6.BackColor = progsetting.col1
        frm.TabPage7.BackColor = progsetting.col1
        frm.TabPage8.BackColor = progsetting.col1
        frm.Panel1.BackColor = progsetting.col1
        frm.Panel2.BackColor = progsetting.col1
        frm.Panel3.BackColor = progsetting.col1
        frm.Panel4.BackColor = progsetting.col1
        frm.Panel5.BackColor = progsetting.col1
        frm.BackColor = progsetting.col1

        'Kanppar:
        frm.Button1.BackColor = progsetting.col2
        frm.Button2.BackColor = progsetting.col2
        frm.Button3.BackColor = progsetting.col2
        frm.Button25.BackColor = progsetting.col2
        frm.Button4.BackColor = progsetting.col2
        frm.Button5.BackColor = progsetting.col2
        frm.Button6.BackColor = progsetting.col2
        frm.Button7.BackColor = progsetting.col2
        frm.Button9.BackColor = progsetting.col2
        frm.Btn_brev.BackColor = progsetting.col2
        frm.Btn_epost.BackColor = progsetting.col2
        frm.Btn_ändraytt.BackColor = progsetting.col2
        frm.Btn_ändrasty.BackColor = progsetting.col2
        frm.Btn_ändrakap.BackColor = progsetting.col2
        frm.Btn_tabortytt.BackColor = progsetting.col2
        frm.Btn_tabortsty.BackColor = progsetting.col2
        frm.Btn_tabortkap.BackColor = progsetting.col2
        frm.Btn_läggtillytt.BackColor = progsetting.col2
        frm.Btn_läggtillsty.BackColor = progsetting.col2
        frm.Btn_läggtillkap.BackColor = progsetting.col2
        ' This check reads the prog parameter, while several checks below read the global
        ' progsetting instead.
        If prog.kostb = True Then
            frm.Label70.Visible = True
            frm.Owner_Bolag.Visible = True
        Else
            frm.Label70.Visible = False
            frm.Owner_Bolag.Visible = False
        End If
        ' The portal checkbox and button are made visible only when the portal is enabled and a
        ' user name is set. Nothing here hides them in other cases.
        If progsetting.boendeportal = True And progsetting.boendeportal_användarnamn <> "" Then
            frm.CheckBox4.Visible = True
            frm.Button9.Visible = True
        End If
        Dim f As Font
        ' Label70 copies Label26's font, and becomes bold only when kostb is on.
        f = frm.Label26.Font
        frm.Label70.Font = f
        If prog.kostb = True Then
            frm.Label70.Font = New Font(f, FontStyle.Bold)
        End If
        ' When the company setting equals one specific name, an extra customer-number box is shown
        ' and filled from the owner object.
        If prog.company = "Sundby Fastighetsservice HB" Then
            frm.Label11.Visible = True
            frm.MaxBox3.Visible = True
            frm.MaxBox3.Text = id.Colligent_kundnummer
        End If
        frm.Text = "Ändra uppgifter"
        frm.Label89.Visible = True
        frm.kundnrag.Visible = True
        ' TabPage9 is always removed, and TabPage8 is removed unless the company matches another
        ' specific name. currtabb therefore indexes the remaining pages. An index beyond the
        ' remaining count raises ArgumentOutOfRangeException.
        frm.TabControl1.TabPages.Remove(frm.TabPage9)
        If progsetting.company <> "Företaget AB" Then
            frm.TabControl1.TabPages.Remove(frm.TabPage8)
        End If
        frm.TabControl1.SelectedTab = frm.TabControl1.TabPages(currtabb)
        If frm.ShowDialog = DialogResult.OK Then
            brevcoll = frm.brevhgcoll
            ' The record is unlocked on both OK and cancel. The early return for a locked record
            ' above skips this step.
            id.Unlock(Conn)
            Return True
        Else
            brevcoll = frm.brevhgcoll
            id.Unlock(Conn)
            Return False
        End If

    End Function
    ''' <summary>
    ''' Passes the owner ID, customer number and password straight to the API module's portal
    ''' export.
    ''' </summary>
    Public Sub ExporttillBP(ByVal ägid As Long, ByVal kund As Long, ByVal lösen As String)
        API.Exportertillboendeportal(ägid, kund, lösen)
    End Sub

#End Region
#Region "Externa kontakter"
    ''' <summary>
    ''' Creates a new external contact from the dialog. It returns Nothing on cancel, and on a
    ''' failed Save after showing an error message.
    ''' </summary>
    Public Function SkapaExternkontakt() As extkontakt
        Dim e As extkontakt
        Dim frm As New frmExtkontakt
        ' These colours are swapped compared with frmBRF: the form takes col2 and the buttons take
        ' col1.
        frm.BackColor = progsetting.col2
        frm.Button1.BackColor = progsetting.col1
        frm.Button2.BackColor = progsetting.col1
        If frm.ShowDialog = DialogResult.OK Then
            ' ID 0 is passed to the constructor for a contact that Save has not yet stored.
            e = New extkontakt(0, frm.Owner_Namn.Text.Trim)
            e.Adress = frm.Owner_Adress.Text.Trim
            e.Postnr = frm.Owner_Postnr.Text.Trim
            e.Ort = frm.Owner_Ort.Text.Trim
            e.anteckning = frm.MaxBox1.Text.Trim
            ' Bank and postal giro fields are always stored empty, and låstav is 0, since this
            ' dialog has no input for them.
            e.Bankgiro = ""
            e.Plusgiro = ""
            e.Epost = frm.Owner_epost.Text.Trim
            e.kontaktperson = frm.Kontaktperson.Text.Trim
            e.leverantör = frm.RadioButton3.Checked
            e.långivare = frm.RadioButton1.Checked
            e.förvaltare = frm.RadioButton2.Checked
            e.annan = frm.RadioButton4.Checked
            e.låstav = 0
            e.Mobil = frm.Owner_Mobil.Text.Trim
            e.Orgnummer = frm.Owner_Orgnummer.Text.Trim
            ' skapadnär is stored as text in the current culture's date format. skapadav stays 0
            ' when no user is logged in.
            e.skapadnär = Now.ToString
            e.skapadav = 0
            If progsetting.CurrentUser Is Nothing = False Then
                e.skapadav = progsetting.CurrentUser.ID
            End If
            e.Telefax = frm.Owner_Telefax.Text.Trim
            e.Telefondirekt = frm.MaxBox2.Text.Trim
            e.Telefonvx = frm.Owner_Telefon.Text.Trim
            If e.Save(Conn) = True Then
                Return e
            Else
                MsgBox("Ett fel uppstod när den externa kontakten skulle sparas.", MsgBoxStyle.Critical, "Fel")
                Return Nothing
            End If
        Else
            Return Nothing
        End If
    End Function
    ''' <summary>
    ''' Edits the passed contact in place. Its properties are overwritten as soon as OK is pressed,
    ''' so a failed Save still leaves the object changed even though Nothing is returned.
    ''' </summary>
    Public Function ÄndraExternkontakt(ByVal ek As extkontakt) As extkontakt
        Dim frm As New frmExtkontakt
        frm.BackColor = progsetting.col2
        frm.Button1.BackColor = progsetting.col1
        frm.Button2.BackColor = progsetting.col1
        frm.Owner_Namn.Text = ek.Namn
        frm.Owner_Adress.Text = ek.Adress
        frm.Owner_Postnr.Text = ek.Postnr
        frm.Owner_Ort.Text = ek.Ort
        frm.MaxBox1.Text = ek.anteckning
        frm.Owner_epost.Text = ek.Epost
        frm.Kontaktperson.Text = ek.kontaktperson
        frm.RadioButton3.Checked = ek.leverantör
        frm.RadioButton1.Checked = ek.långivare
        frm.RadioButton2.Checked = ek.förvaltare
        frm.RadioButton4.Checked = ek.annan
        frm.Owner_Mobil.Text = ek.Mobil
        frm.Owner_Orgnummer.Text = ek.Orgnummer
        frm.Owner_Telefax.Text = ek.Telefax
        frm.MaxBox2.Text = ek.Telefondirekt
        frm.Owner_Telefon.Text = ek.Telefonvx
        If frm.ShowDialog = DialogResult.OK Then
            ek.Namn = frm.Owner_Namn.Text.Trim
            ek.Adress = frm.Owner_Adress.Text.Trim
            ek.Postnr = frm.Owner_Postnr.Text.Trim
            ek.Ort = frm.Owner_Ort.Text.Trim
            ek.anteckning = frm.MaxBox1.Text.Trim
            ' Each save clears the giro fields and låstav. It also restamps skapadnär and skapadav
            ' with the current time and user, replacing the original creation data.
            ek.Bankgiro = ""
            ek.Plusgiro = ""
            ek.Epost = frm.Owner_epost.Text.Trim
            ek.kontaktperson = frm.Kontaktperson.Text.Trim
            ek.leverantör = frm.RadioButton3.Checked
            ek.långivare = frm.RadioButton1.Checked
            ek.förvaltare = frm.RadioButton2.Checked
            ek.annan = frm.RadioButton4.Checked
            ek.låstav = 0
            ek.Mobil = frm.Owner_Mobil.Text.Trim
            ek.Orgnummer = frm.Owner_Orgnummer.Text.Trim
            ek.skapadnär = Now.ToString
            ek.skapadav = 0
            If progsetting.CurrentUser Is Nothing = False Then
                ek.skapadav = progsetting.CurrentUser.ID
            End If
            ek.Telefax = frm.Owner_Telefax.Text.Trim
            ek.Telefondirekt = frm.MaxBox2.Text.Trim
            ek.Telefonvx = frm.Owner_Telefon.Text.Trim
            If ek.Save(Conn) = True Then
                Return ek
            Else
                MsgBox("Ett fel uppstod när den externa kontakten skulle sparas.", MsgBoxStyle.Critical, "Fel")
                Return Nothing
            End If
        Else
            Return Nothing
        End If
    End Function
#End Region

#Region "Överför fastighetsdata till SQL-tabell"
    ''' <summary>
    ''' Runs a query on the given connection and returns the open reader, or Nothing on any
    ''' exception, such as a closed connection or bad SQL. The caller must check for Nothing and
    ''' close the reader.
    ''' </summary>
    Public Function ÖppnaSQLTabell(ByVal conn As SqlConnection, ByVal fråga As String) As SqlDataReader

        Dim cmd As SqlCommand
        Dim dr As SqlDataReader = Nothing
        Try
            cmd = New SqlCommand(fråga, conn)
            dr = cmd.ExecuteReader()


        Catch ex As Exception
            dr = Nothing
        End Try
        Return dr
    End Function
    ''' <summary>
    ''' Executes a non-query statement on the class-level testconn, not on Conn. It returns False
    ''' when any exception occurs and True otherwise, so callers get no error detail.
    ''' </summary>
    Private Function UtförSQLUttryck(ByVal uttryck As String) As Boolean
        Dim cmd As SqlCommand = New SqlCommand(uttryck, testconn)
        Dim ers As System.Windows.Forms.ListViewItem
        Try
            cmd.ExecuteNonQuery()
        Catch ex As Exception
            Return False
        End Try
        cmd = Nothing

        Return True
    End Function

#End Region
End Class
