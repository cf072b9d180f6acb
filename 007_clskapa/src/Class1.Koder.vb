' Collects the dialog-driven create and edit operations for the program's small lookup records:
' extension periods, add-on codes, business lines, types, priorities, counterparties, areas,
' document types, paid amounts, addresses and free-text messages. Each method fills a form
' (AddKategori, AddUppsägning, FA_Adress or frmpåmtext), shows it modally and, on OK, copies the
' edited values back into the object before saving it through the object's own Save(Conn) or
' through an ADODB recordset opened on connobj or Conn. Edits of shared records first call
' ÄrPostLåst and stop with Nothing when it reports the row as locked. The lock is then released by
' an object's Unlock, by its Save after Låstav = 0, or by writing Låstav = 0 straight to the row.
' Apart from Change_Inbetalt and GetMeddelande, cancelling returns Nothing, so callers must treat
' Nothing as "no change" as well as "locked". Form and button colours come from progsetting.col1
' and col2, or from the stored values read by Hämtafärg.
Imports ADODB
Imports Adint
Imports cl_Help
Imports DevExpress.XtraEditors
Imports System.Windows.Forms.LinkLabel

Partial Public Class Class1
    ''' <summary>
    ''' Edits the name and month count of one extension period. It returns Nothing if the row is
    ''' locked, the same Förl with the new values after OK, and Förl with its old Namn and Månader
    ''' restored if any step throws. Every path that gets past the lock check writes Låstav = 0 to
    ''' the row.
    ''' </summary>
    Public Function ChangeFörltid(Förl As Förl) As Förl
        Dim FH As New AddUppsägning
        Dim myFörl As Förl
        Dim strsql As String = ""
        Dim rs As ADODB.Recordset
        Dim ny As String = vbNewLine
        Dim harAvtal As Boolean = False
        myFörl = Förl
        ' The old name and month count are kept so the Catch block can put them back on the
        ' caller's object, whose fields may already have been overwritten.
        Dim gammaltNamn As String = Förl.Namn
        Dim gammalMånader As Integer = Förl.Månader
        If ÄrPostLåst("Förlängning", Förl.ID, progsetting.CurrentUser) Then
            Return Nothing
        Else
            Try
                ' harAvtal only records whether the Avtal table has any row at all. It decides
                ' whether the user is warned that existing agreements will follow the change.
                strsql = "SELECT * FROM Avtal;"
                rs = New ADODB.Recordset
                rs.Open(strsql, connobj, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                If Not rs.EOF Then harAvtal = True
                rs.Close()
                FH.Text = "Ändra Förlängningstid"
                FH.Label1.Text = "Benämning:"
                FH.TextBox1.Text = Förl.Namn
                ' Items 0 to 120 are added in order, so a combo index equals its month count. That
                ' lets Månader be used directly as SelectedIndex and read back the same way. For
                ' example, Månader 12 selects index 12, which shows the item 12. A stored value
                ' above 120 makes the SelectedIndex assignment throw, which lands in the Catch
                ' block.
                For m As Integer = 0 To 120
                    FH.ComboBox1.Items.Add(m)
                Next
                FH.ComboBox1.SelectedIndex = Förl.Månader
                If FH.ShowDialog = Windows.Forms.DialogResult.OK Then
                    Dim svar As MsgBoxResult
                    If harAvtal Then
                        svar = MsgBox("Om Ni ändrar förlängningstiden så kommer de avtal med samma förlängningstid också förändras." & ny & ny & "Vill Ni utföra ändringen?", vbQuestion + MsgBoxStyle.YesNo, "Ändra")
                    Else
                        svar = MsgBoxResult.Yes
                    End If
                    ' With no agreements at all, svar is forced to Yes, so the change is saved
                    ' without asking.
                    If svar = MsgBoxResult.Yes Then
                        Förl.Namn = FH.TextBox1.Text
                        Förl.Månader = FH.ComboBox1.SelectedIndex
                        strsql = "SELECT * FROM Förlängning WHERE [Förlängnings-ID] = " & Förl.ID & ";"
                        rs = New ADODB.Recordset
                        rs.Open(strsql, connobj, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                        ' The row is opened by its ID and written in place; Namn and månader come
                        ' from the form, not from the Förl fields set just above, though both hold
                        ' the same values.
                        rs.Fields("Namn").Value = FH.TextBox1.Text
                        rs.Fields("månader").Value = FH.ComboBox1.SelectedIndex
                        ' Clearing Låstav in the same Update releases the lock that ÄrPostLåst
                        ' took when the edit began.
                        rs.Fields("Låstav").Value = 0
                        rs.Update()
                        rs.Close()
                    End If
                Else
                    ' On Cancel nothing is changed, but the row is still opened only to clear
                    ' Låstav, otherwise the record would stay locked.
                    strsql = "SELECT * FROM Förlängning WHERE [Förlängnings-ID] = " & Förl.ID & ";"
                    rs = New ADODB.Recordset
                    rs.Open(strsql, connobj, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                    rs.Fields("Låstav").Value = 0
                    rs.Update()
                    rs.Close()
                End If
                FH.Close()
                FH = Nothing
                Return Förl
            Catch ex As Exception
                MsgBox("Det gick inte att ändra/spara förlängningstiden.", MsgBoxStyle.Exclamation, "Ändra")
                Try
                    If rs IsNot Nothing AndAlso rs.State = ADODB.ObjectStateEnum.adStateOpen Then
                        If rs.EditMode <> ADODB.EditModeEnum.adEditNone Then rs.CancelUpdate()
                        rs.Close()
                    End If
                    rs = New ADODB.Recordset
                    rs.Open("SELECT * FROM Förlängning WHERE [Förlängnings-ID] = " & Förl.ID & ";", connobj, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                    rs.Fields("Låstav").Value = 0
                    rs.Update()
                    rs.Close()
                Catch
                End Try
                ' The old values are written back before returning, so the caller's object matches
                ' the database again.
                Förl.Namn = gammaltNamn
                Förl.Månader = gammalMånader
                Return myFörl
            End Try
        End If
    End Function

    ''' <summary>
    ''' Creates a new add-on code from the text and account entered in AddKategori, optionally tied
    ''' to an owner, and returns it after saving. It returns Nothing on Cancel.
    ''' </summary>
    Public Function Add_Kod(Optional ägare As Fastägare = Nothing) As Koder
        Dim AK As New AddKategori
        Dim nyfr As String
        Dim harKod As Boolean = False
        Dim harKonto As Boolean = False
        AK.progsetting = progsetting
        AK.ägare = ägare
        AK.ägcol = ägcol
        AK.CheckBox1.Visible = False
        AK.Text = "Tilläggskod"
        AK.BackColor = progsetting.col2
        AK.Button1.BackColor = progsetting.col1
        AK.Button2.BackColor = progsetting.col1
        AK.Conn = Conn
        AK.Label1.Text = "Ange tilläggstext:"
        ' textochkod puts AddKategori in its two-field mode: MaxBox1 holds the code text and
        ' TextBoxX2 holds the account.
        AK.textochkod = True
        If AK.ShowDialog = Windows.Forms.DialogResult.OK Then
            nyfr = AK.MaxBox1.Text
            Dim kode As New Koder(nyfr, AK.TextBoxX2.Text.Trim)
            kode.KodID = 0
            If ägare IsNot Nothing Then
                kode.ägid = ägare.ID
                If ägcol IsNot Nothing Then
                    ' The offer to copy the code is made only when an owner was given and the
                    ' owner collection holds more than one owner.
                    If ägare IsNot Nothing And ägcol.Count > 1 Then
                        If MsgBox("Skall denna kod skapas för de övriga fastighetsägarna också?", vbQuestion + MsgBoxStyle.YesNo, "Spara kod") = MsgBoxResult.Yes Then
                            ' For every other owner a copy is made only if no code with the same
                            ' Namn exists yet and that owner's chart of accounts has an account
                            ' whose f equals the code's account. For example, with account 3010,
                            ' an owner without a matching code but with an account f = 3010 gets a
                            ' copy; an owner without 3010 gets none.
                            For Each ä As Fastägare In ägcol
                                harKod = False
                                harKonto = False
                                If Not ä.ID = ägare.ID Then
                                    For Each kod As Koder In ä.tilläggskoder
                                        If kod.Namn = kode.Namn Then
                                            harKod = True
                                            Exit For
                                        End If
                                    Next
                                    If Not harKod Then
                                        ' A missing kontoplan is replaced by an empty collection,
                                        ' so such an owner simply gets no copy instead of causing
                                        ' an error.
                                        For Each k As konto In If(ä.kontoplan, New KontoColl)
                                            If k.f = kode.konto Then
                                                harKonto = True
                                                Exit For
                                            End If
                                        Next
                                        If harKonto Then
                                            ' Each copy is a separate Koder with KodID 0 and its
                                            ' own ägid. It joins that owner's tilläggskoder only
                                            ' when its Save succeeds, so the in-memory lists
                                            ' contain only saved codes.
                                            Dim kopia As New Koder(nyfr, AK.TextBoxX2.Text.Trim)
                                            kopia.KodID = 0
                                            kopia.ägid = ä.ID
                                            If kopia.Save(Conn) Then
                                                ä.tilläggskoder.Add(kopia)
                                            End If
                                        End If
                                    End If
                                End If
                            Next
                        End If
                        ' ägid is set to the chosen owner; each copy carries its own ägid.
                        kode.ägid = ägare.ID
                    End If
                End If
            End If

            ' The code for the chosen owner is saved after any copies and returned whether or not
            ' this Save succeeds.
            kode.Save(Conn)
            Return kode
        Else
            Return Nothing
        End If
    End Function
    ''' <summary>
    ''' Creates a business line from the name typed in AddKategori, trimmed and limited to 50
    ''' characters by the text box. It saves it and returns it, or returns Nothing on Cancel.
    ''' </summary>
    Public Function Add_Verksamhet() As verksamhet
        Dim AK As New AddKategori
        Dim nyfr As String
        AK.progsetting = progsetting
        AK.CheckBox1.Visible = False
        AK.Text = "Verksamhetsinriktning"
        AK.BackColor = progsetting.col2
        AK.Button1.BackColor = progsetting.col1
        AK.Button2.BackColor = progsetting.col1
        AK.Conn = Conn
        AK.Label1.Text = "Ange namn:"
        AK.baratext = True
        ' MaxLength limits typing only; the stored name is the trimmed text, so it can be shorter
        ' than the limit but never longer.
        AK.MaxBox1.MaxLength = 50
        If AK.ShowDialog = Windows.Forms.DialogResult.OK Then
            nyfr = AK.MaxBox1.Text
            Dim nyver As New verksamhet
            nyver.namn = AK.MaxBox1.Text.Trim
            nyver.id = 0
            nyver.Save(Conn)

            Return nyver
        Else
            Return Nothing
        End If
    End Function
    ''' <summary>
    ''' Edits a code's text and account under the record lock. It can also push the new values into
    ''' every Tillägg row that uses the code. It returns the edited code after OK, whether or not
    ''' the save worked, and Nothing when the record is locked or the dialog is cancelled.
    ''' </summary>
    Public Function Change_Kod(kod As Koder, Optional ägare As Fastägare = Nothing, Optional Textlåst As Boolean = False) As Koder
        Dim AK As New AddKategori
        Dim nyfr As String
        Dim Avbryt As Boolean = False
        Dim avradny As String = vbNewLine
        Dim sql As String = ""
        Dim rs As ADODB.Recordset = Nothing
        ' The lock check runs even for a single user, but the release on Cancel further down
        ' happens only with more than one user.
        If ÄrPostLåst("Tilläggskoder", kod.KodID, progsetting.CurrentUser) Then
            Avbryt = True
            Return Nothing
        Else
            AK.Text = "Ändra tilläggskod"
            AK.ägare = ägare
            AK.CheckBox1.Visible = False
            AK.progsetting = progsetting
            AK.Conn = Conn
            AK.Label1.Text = "Ange tilläggskod:"
            AK.textochkod = True
            AK.MaxBox1.Text = kod.Namn
            AK.TextBoxX2.Text = kod.konto
            ' The code name cannot be edited when the caller asks for it or when the code is the
            ' fixed "Deposition" code; the account stays editable.
            If Textlåst Or kod.Namn = "Deposition" Then
                AK.MaxBox1.Enabled = False
            End If
            If AK.ShowDialog = Windows.Forms.DialogResult.OK Then
                kod.Namn = AK.MaxBox1.Text.Trim
                kod.konto = AK.TextBoxX2.Text.Trim
                If Not kod.Save(Conn) Then
                    'Förändringarna sparades inte
                    MsgBox("Det gick inte spara förändringarna på tilläggskoden." & avradny & "Försök igen.", MsgBoxStyle.Critical, "Spara")
                Else
                    ' Only after a successful save is the user offered to update existing
                    ' agreements. Every Tillägg row with this Kod-ID then gets the new text and
                    ' account, one Update per row.
                    If MsgBox("Vill Ni att avtal med denna tilläggskod också skall ändras?", vbQuestion + MsgBoxStyle.YesNo, "Ändra befintliga avtal") = MsgBoxResult.Yes Then
                        sql = "SELECT * FROM Tillägg WHERE [Kod-ID]=" & kod.KodID & ";"
                        rs = New ADODB.Recordset
                        rs.Open(sql, Conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                        While Not rs.EOF
                            rs.Fields("Text").Value = kod.Namn
                            rs.Fields("Konto").Value = kod.konto
                            rs.Update()
                            rs.MoveNext()
                        End While
                        rs.Close()
                        rs = Nothing
                    End If

                End If
                Return kod
            Else
                ' Cancel releases the lock taken by ÄrPostLåst, but only with more than one user.
                If progsetting.antalanvändare > 1 Then
                    kod.Unlock(Conn)
                End If
                Return Nothing
            End If
        End If
    End Function
    ''' <summary>
    ''' Renames a hyresobjekt type and sets whether it is offered in the online interest form. It
    ''' returns the type after OK, or Nothing when the record is locked or the dialog is cancelled.
    ''' </summary>
    Public Function Change_Typ(mytyp As Typ) As Typ
        Dim AK As New AddKategori
        Dim nyfr As String
        Dim avradny As String = vbNewLine
        Dim flerahar As Boolean = False
        Dim textforlåst As Boolean
        Dim sql As String = ""
        Dim rs As ADODB.Recordset
        Dim textmedskrivskydd As Boolean
        Dim meddelande As String
        Dim harbytnamn As Boolean = False
        ' Locking applies only with more than one user. After a successful lock check the type is
        ' reloaded so the dialog shows what another user may have saved.
        If progsetting.antalanvändare > 1 Then
            If ÄrPostLåst("HyresobjektTyper", mytyp.TypID, progsetting.CurrentUser) Then
                Return Nothing
            Else
                mytyp.Refresh(Conn)
            End If
        End If
        AK.Text = "Ändra typ"
        AK.CheckBox1.Visible = False
        AK.Label1.Text = "Ange typnamn:"
        AK.baratext = True
        ' When the interest portal is active, the second checkbox is shown, the form is made
        ' taller and both buttons are moved to the row of the hidden first checkbox.
        If progsetting.intresseportal Then
            AK.CheckBox2.Visible = True
            AK.Height = 180
            AK.Button1.Top = AK.CheckBox1.Top
            AK.Button2.Top = AK.CheckBox1.Top
        End If
        AK.MaxBox1.Text = mytyp.Namn
        AK.CheckBox2.Checked = mytyp.tamedpåintresseanmälan
        AK.typ = mytyp

        If AK.ShowDialog = Windows.Forms.DialogResult.OK Then
            ' The name is compared before it is overwritten, so the portal reminder further down
            ' appears only for a real rename. A change to the checkbox alone does not trigger it.
            If Not mytyp.Namn = AK.MaxBox1.Text.Trim Then
                harbytnamn = True
            End If
            mytyp.Namn = AK.MaxBox1.Text.Trim
            mytyp.tamedpåintresseanmälan = AK.CheckBox2.Checked
            ' A failed save is only reported; the object keeps the new values and is still
            ' returned to the caller.
            If Not mytyp.Save(Conn) Then
                'Förändringarna sparades inte
                MsgBox("Det gick inte spara förändringarna på typen." & avradny & "Försök igen.", MsgBoxStyle.Critical, "Spara")
            Else
                If progsetting.intresseportal And harbytnamn Then
                    MsgBox("Glöm inte att uppdatera Er 'Intresseanmälan för Internet' om Ni vill att det nya typnamnet skall gå att välja för sökande. " _
                    & "Ni gör detta under Verktyg och Intresseanmälan för Internet och generera om Er intresseanmälan.", vbInformation, "Skapa kategori")
                End If
            End If
            Return mytyp
        Else
            If progsetting.antalanvändare > 1 Then
                mytyp.Unlock(Conn)
            End If

            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Renames one priority entry. Its number is shown in the label and cannot be edited here.
    ''' Unlike the type and area edits, no lock is checked or released.
    ''' </summary>
    Public Function Change_Prio(mytyp As kyrkan_prio) As kyrkan_prio
        Dim AK As New AddKategori
        Dim nyfr As String
        Dim avradny As String = vbNewLine
        Dim flerahar As Boolean = False
        Dim textforlåst As Boolean
        Dim sql As String = ""
        Dim rs As ADODB.Recordset
        Dim textmedskrivskydd As Boolean
        Dim meddelande As String
        Dim harbytnamn As Boolean = False
        AK.Text = "Ändra prio"
        AK.CheckBox1.Visible = False
        AK.Label1.Text = "Ändra namn för prioritet " & mytyp.prio & ":"
        AK.baratext = True
        AK.MaxBox1.Text = mytyp.namn

        If AK.ShowDialog = Windows.Forms.DialogResult.OK Then
            If Not mytyp.namn = AK.MaxBox1.Text.Trim Then
                harbytnamn = True
            End If
            mytyp.namn = AK.MaxBox1.Text.Trim
            ' The edited object is returned even when Save fails, so the caller sees the new name
            ' in memory.
            If Not mytyp.Save(Conn) Then
                'Förändringarna sparades inte
                MsgBox("Det gick inte spara förändringarna på prioriteringen." & avradny & "Försök igen.", MsgBoxStyle.Critical, "Spara")
            End If
            Return mytyp
        Else
            Return Nothing
        End If
    End Function
    ''' <summary>
    ''' Renames a counterparty and records who changed it and when. Unlike the other edits, it
    ''' returns Nothing when the save fails as well as when the dialog is cancelled.
    ''' </summary>
    Public Function Change_Motpart(mytyp As motpart) As motpart
        Dim AK As New AddKategori
        Dim nyfr As String
        Dim avradny As String = vbNewLine
        Dim flerahar As Boolean = False
        Dim textforlåst As Boolean
        Dim sql As String = ""
        Dim rs As ADODB.Recordset
        Dim textmedskrivskydd As Boolean
        Dim meddelande As String
        Dim harbytnamn As Boolean = False
        AK.Text = "Ändra motpart"
        AK.CheckBox1.Visible = False
        AK.Label1.Text = "Ange namn:"
        AK.baratext = True
        AK.MaxBox1.Text = mytyp.namn
        AK.CheckBox2.Visible = False
        AK.mt = mytyp
        If AK.ShowDialog = Windows.Forms.DialogResult.OK Then
            If Not mytyp.namn = AK.MaxBox1.Text.Trim Then
                harbytnamn = True
            End If
            mytyp.namn = AK.MaxBox1.Text.Trim
            ' The change time is kept as text built from the current culture's short date and
            ' short time formats.
            mytyp.senaständradnär = Now.ToShortDateString & " " & Now.ToShortTimeString
            ' The changer is 0 when no user is logged in, and that user's ID otherwise.
            mytyp.senaständradav = 0
            If Not progsetting.CurrentUser Is Nothing Then
                mytyp.senaständradav = progsetting.CurrentUser.ID
            End If
            If Not mytyp.Save(Conn) Then
                'Förändringarna sparades inte
                MsgBox("Det gick inte spara förändringarna på motparten." & avradny & "Försök igen.", MsgBoxStyle.Critical, "Spara")
                Return Nothing
            End If
            Return mytyp
        Else

            Return Nothing
        End If
    End Function


    ''' <summary>
    ''' Renames an area and sets whether it is offered in the online interest form, under the same
    ''' lock and reload handling as Change_Typ.
    ''' </summary>
    Public Function Change_Område(mytyp As område) As område
        Dim AK As New AddKategori
        Dim avradny As String = vbNewLine

        If progsetting.antalanvändare > 1 Then
            If ÄrPostLåst("Område", mytyp.Id, progsetting.CurrentUser) Then
                Return Nothing
            Else
                mytyp.Refresh(Conn)
            End If
        End If
        AK.Text = "Ändra område"
        AK.CheckBox1.Visible = False
        AK.Label1.Text = "Ange områdesnamn:"
        AK.baratext = True
        If progsetting.intresseportal Then
            AK.CheckBox2.Visible = True
            AK.Height = 180
            AK.Button1.Top = AK.CheckBox1.Top
            AK.Button2.Top = AK.CheckBox1.Top
        End If
        AK.CheckBox2.Checked = mytyp.tamedpåintresseanmälan
        AK.MaxBox1.Text = mytyp.Namn
        If AK.ShowDialog = Windows.Forms.DialogResult.OK Then
            mytyp.Namn = AK.MaxBox1.Text.Trim
            mytyp.tamedpåintresseanmälan = AK.CheckBox2.Checked
            If Not mytyp.Save(Conn) Then
                'Förändringarna sparades inte
                MsgBox("Det gick inte spara förändringarna på området." & avradny & "Försök igen.", MsgBoxStyle.Critical, "Spara")
            Else
                ' Unlike Change_Typ, the portal reminder is shown after every successful save,
                ' whether or not the name changed.
                If progsetting.intresseportal Then
                    MsgBox("Glöm inte att uppdatera Er 'Intresseanmälan för Internet' om Ni vill att det nya kategorinamnet skall gå att välja för sökande. " _
                    & "Ni gör detta under Verktyg och Intresseanmälan för Internet och generera om Er intresseanmälan.", vbInformation, "Skapa kategori")
                End If
            End If
            Return mytyp
        Else
            ' Cancel releases the lock by clearing Låstav and saving the whole object, and does
            ' this even for a single user, unlike the Unlock calls in the other edits.
            mytyp.Låstav = 0
            mytyp.Save(Conn)
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Renames a document type under the record lock and returns it after OK, or Nothing when it is
    ''' locked or the dialog is cancelled. Most of the local variables declared below are never
    ''' used.
    ''' </summary>
    Public Function Change_Dokumenttyp(mytyp As dokumenttyp) As dokumenttyp
        Dim AK As New AddKategori
        Dim nyfr As String
        Dim avradny As String = vbNewLine
        Dim flerahar As Boolean = False
        Dim textforlåst As Boolean
        Dim sql As String = ""
        Dim rs As ADODB.Recordset
        Dim textmedskrivskydd As Boolean
        Dim meddelande As String
        Dim OKklcikades As Boolean
        Dim aktuellfil As String
        Dim fil As String
        Dim namn As String
        Dim lista As String()
        Dim harsökväg As Boolean = False
        Dim kortnamn As String
        Dim mainDir As String
        Dim Bytnamn As Boolean = False
        If progsetting.antalanvändare > 1 Then
            If ÄrPostLåst("Dokumenttyp", mytyp.id, progsetting.CurrentUser) Then
                Return Nothing
            Else
                mytyp.Refresh(Conn)
            End If
        End If
        AK.Text = "Ändra dokumenttyp"
        AK.CheckBox1.Visible = False
        AK.Label1.Text = "Ange namn:"
        AK.baratext = True
        AK.MaxBox1.Text = mytyp.namn
        ' The dialog gets the object itself as well as its name, so AddKategori can work with the
        ' record being edited.
        AK.dokumenttyp = mytyp
        If AK.ShowDialog = Windows.Forms.DialogResult.OK Then

            mytyp.namn = AK.MaxBox1.Text.Trim
            If Not mytyp.Save(Conn) Then
                'Förändringarna sparades inte
                MsgBox("Det gick inte spara förändringarna på dokumenttypen." & avradny & "Försök igen.", MsgBoxStyle.Critical, "Spara")
            End If
            Return mytyp
        Else

            ' Cancel releases the lock only when more than one user is configured, which matches
            ' when it was taken.
            If progsetting.antalanvändare > 1 Then
                mytyp.Unlock(Conn)
            End If
            Return Nothing
        End If
    End Function
    ''' <summary>
    ''' Creates a type from the entered name, untrimmed, with ID 0 and the portal checkbox value. It
    ''' saves it and returns it, or returns Nothing on Cancel.
    ''' </summary>
    Public Function Add_Typ() As Typ
        Dim rs As ADODB.Recordset
        Dim sql As String = ""
        Dim AK As New AddKategori
        ' The form is given connobj, while the new type is saved through Conn.
        AK.Conn = connobj
        AK.Text = "Lägg till typ"
        AK.CheckBox1.Visible = False
        AK.Label1.Text = "Ange typnamn:"
        AK.baratext = True
        If progsetting.intresseportal Then
            AK.CheckBox2.Visible = True
            AK.Height = 180
            AK.Button1.Top = AK.CheckBox1.Top
            AK.Button2.Top = AK.CheckBox1.Top
        End If
        If AK.ShowDialog = Windows.Forms.DialogResult.OK Then
            Dim nyfr As String = AK.MaxBox1.Text
            Dim mytyp As New Typ(nyfr, 0)
            mytyp.tamedpåintresseanmälan = AK.CheckBox2.Checked
            mytyp.Save(Conn)
            ' With the portal active, the reminder to regenerate the interest form appears after
            ' every creation, whether or not the type was marked for it.
            If progsetting.intresseportal Then
                MsgBox("Glöm inte att uppdatera Er 'Intresseanmälan för Internet' om Ni vill att den nya typen skall gå att välja för sökande. " _
                & "Ni gör detta under Verktyg och Intresseanmälan för Internet och generera om Er intresseanmälan.", vbInformation, "Skapa typ")
            End If
            Return mytyp
        Else
            AK.Close()
            AK = Nothing
            rs = Nothing
            Return Nothing
        End If
    End Function
    ''' <summary>
    ''' Creates a counterparty from the entered name, untrimmed. Its created and changed stamps are
    ''' set to the same time text and user ID, 0 with no user, before saving.
    ''' </summary>
    Public Function Add_motpart() As motpart
        Dim rs As ADODB.Recordset
        Dim sql As String = ""
        Dim AK As New AddKategori
        AK.Conn = connobj
        AK.Text = "Lägg till motpart"
        AK.CheckBox1.Visible = False
        AK.Label1.Text = "Ange namn:"
        AK.baratext = True
        If AK.ShowDialog = Windows.Forms.DialogResult.OK Then
            Dim nyfr As String = AK.MaxBox1.Text
            Dim mytyp As New motpart
            mytyp.namn = nyfr
            mytyp.skapadnär = Now.ToShortDateString & " " & Now.ToShortTimeString
            mytyp.senaständradnär = Now.ToShortDateString & " " & Now.ToShortTimeString
            mytyp.skapadav = 0
            If Not progsetting.CurrentUser Is Nothing Then
                mytyp.skapadav = progsetting.CurrentUser.ID
            End If
            mytyp.senaständradav = 0
            If Not progsetting.CurrentUser Is Nothing Then
                mytyp.senaständradav = progsetting.CurrentUser.ID
            End If
            mytyp.Save(Conn)
            Return mytyp
        Else
            Return Nothing
        End If
    End Function
    ''' <summary>
    ''' Asks for a paid amount, starting from the current value. After OK it returns the entered
    ''' text converted to Double, or 0 if the text does not convert. On Cancel the result is never
    ''' assigned, so the function also returns 0.
    ''' </summary>
    Public Function Change_Inbetalt(inbet As Double) As Double
        Dim rs As ADODB.Recordset
        Dim AK As New AddKategori
        AK.Conn = connobj
        AK.CheckBox1.Visible = False
        AK.Text = "Ange inbetalt belopp"
        AK.Label1.Text = "Belopp:"
        AK.baratext = True
        AK.MaxBox1.Text = inbet.ToString
        If AK.ShowDialog = Windows.Forms.DialogResult.OK Then
            Try
                ' This conversion only tests the text. It follows the current culture, so with a
                ' comma decimal separator "1250,50" converts to 1250.5, and text like "abc"
                ' returns 0.
                Dim b As Double = AK.MaxBox1.Text
            Catch ex As Exception
                Return 0
            End Try
            Change_Inbetalt = AK.MaxBox1.Text
        Else
            AK.Close()
            AK = Nothing
            rs = Nothing
        End If
    End Function

    ''' <summary>
    ''' Reports whether any hyresobjekt uses the given address ID. Only EOF is checked, so one
    ''' matching row is enough and the rows are not read.
    ''' </summary>
    Public Function HarHOAdressen(adr As Fastighetsadress) As Boolean
        Dim rs As ADODB.Recordset
        Dim sql As String = ""
        sql = "SELECT * FROM Hyresobjekt WHERE [Adress-ID] = " & adr.AdressID & ";"

        rs = New ADODB.Recordset
        rs.Open(sql, Conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
        If rs.EOF = False Then
            rs.Close()
            Return True
        Else
            rs.Close()
            Return False
        End If
    End Function
    ''' <summary>
    ''' Shows the address form and, on OK, returns a new Fastighetsadress built from its fields with
    ''' the lift checkbox and AdressID -1. Nothing is saved here. Cancel returns Nothing.
    ''' </summary>
    Public Function Add_Fastighetsadress(Optional fast As Fastighet = Nothing) As Fastighetsadress
        Dim FA As New FA_Adress
        Dim sql As String = ""
        If Not fast Is Nothing Then
            ' Only the first address of the property is used, to prefill postcode and town; a
            ' property without addresses leaves them empty.
            For Each ad As Fastighetsadress In fast.adresser
                FA.Postnr.Text = ad.Postnr
                FA.Ort.Text = ad.Ort
                Exit For
            Next
        End If

        ' This form uses col1 for its background and col2 for its buttons, the other way round
        ' from the AddKategori dialogs.
        FA.BackColor = progsetting.col1
        FA.Button1.BackColor = progsetting.col2
        FA.Button2.BackColor = progsetting.col2
        FA.Label1.Text = "Ort:"
        FA.ShowDialog()
        If FA.DialogResult = Windows.Forms.DialogResult.OK Then
            Dim adr As New Fastighetsadress(FA.Adress.Text, FA.Postnr.Text, FA.Ort.Text, FA.Kommun.Text, False)
            adr.harhiss = FA.CheckBox1.Checked
            adr.AdressID = -1
            Add_Fastighetsadress = adr
        Else
            Add_Fastighetsadress = Nothing
        End If
    End Function

    ''' <summary>
    ''' Returns colour 1, 2 or 3 from the stored colour settings. Each is a comma-separated R,G,B
    ''' text with a built-in default and is read with VB's GetSetting.
    ''' </summary>
    Function Hämtafärg(ByVal vilken As Integer) As System.Drawing.Color
        Dim col1 As String = ""
        Dim col2 As String = ""
        Dim col3 As String = ""
        Dim rgb() As String
        Dim r As String = ""
        Dim g As String = ""
        Dim b As String = ""
        col1 = GetSetting("Dalrorio", "färger", "col1", "194,184,124")
        col2 = GetSetting("Dalrorio", "färger", "col2", "224,221,188")
        col3 = GetSetting("Dalrorio", "färger", "col3", "221,182,81")
        ' The parts are taken in order into r, g and b, and any fourth part is ignored. For
        ' example, "10,20,30" gives r "10", g "20", b "30", and CByte turns each into a byte. A
        ' part outside 0 to 255, or a non-number, makes CByte throw.
        rgb = col1.Split(",")
        Dim i As Integer = 0
        For Each s In rgb
            If i = 0 Then r = s
            If i = 1 Then g = s
            If i = 2 Then b = s
            i += 1
        Next
        If vilken = 1 Then Return System.Drawing.Color.FromArgb(CByte(r), CByte(g), CByte(b))
        ' r, g and b are not cleared between settings, so a setting with fewer than three parts
        ' keeps the remaining part from the previous one.
        rgb = col2.Split(",")
        i = 0
        For Each s In rgb
            If i = 0 Then r = s
            If i = 1 Then g = s
            If i = 2 Then b = s
            i += 1
        Next
        If vilken = 2 Then Return System.Drawing.Color.FromArgb(CByte(r), CByte(g), CByte(b))
        rgb = col3.Split(",")
        i = 0
        For Each s In rgb
            If i = 0 Then r = s
            If i = 1 Then g = s
            If i = 2 Then b = s
            i += 1
        Next
        ' For any vilken other than 1, 2 or 3 no Return is reached, and the function returns the
        ' default Color value.
        If vilken = 3 Then Return System.Drawing.Color.FromArgb(CByte(r), CByte(g), CByte(b))
    End Function
    ''' <summary>
    ''' Asks the user for a message. It returns the trimmed text on OK and the text "-1" on Cancel,
    ''' so callers must test for "-1" rather than for an empty string. An empty message on OK comes
    ''' back as "".
    ''' </summary>
    Public Function GetMeddelande(Optional txt As String = "", Optional rub As String = "", Optional bararubrik As Boolean = False, Optional maxl As Integer = 50) As String
        Dim frmpå As New frmpåmtext
        If rub.Trim <> "" Then
            frmpå.Text = rub
        End If
        frmpå.BackColor = progsetting.col1
        frmpå.MaxBox1.MaxLength = maxl
        ' bararubrik selects the single-line box MaxBox1 and shrinks the form. Otherwise the
        ' multi-line box MaxBox2 is moved up to MaxBox1's place and made taller. maxl is applied
        ' only to MaxBox1, so it limits the single-line case alone.
        If bararubrik Then
            frmpå.Label2.Visible = False
            frmpå.MaxBox1.Text = txt
            frmpå.MaxBox1.Visible = True
            frmpå.MaxBox2.Visible = False
            frmpå.Button1.Top = 58
            frmpå.Button2.Top = 58
            frmpå.Height = 126
        Else
            frmpå.MaxBox1.Visible = False
            frmpå.MaxBox2.Top = frmpå.MaxBox1.Top
            frmpå.MaxBox2.Height = 146
            frmpå.MaxBox2.Text = txt
        End If

        frmpå.Label1.Text = "Meddelande:"
        frmpå.Button1.BackColor = progsetting.col2
        frmpå.Button2.BackColor = progsetting.col2
        If frmpå.ShowDialog = Windows.Forms.DialogResult.OK Then
            If bararubrik Then
                Return frmpå.MaxBox1.Text.Trim
            Else
                Return frmpå.MaxBox2.Text.Trim
            End If

        Else
            Return "-1"
        End If
    End Function


End Class
