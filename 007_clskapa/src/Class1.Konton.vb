' Dialog-driven routines that maintain a chart of accounts, voucher series and several lookup
' tables: action codes, maintenance intervals, notice periods and extension periods. Each routine
' sets up a form, shows it modally and, only on OK, either returns what the user picked or writes
' a row. Writes go through an ADODB recordset opened with cursor type 2 (dynamic) and lock type 3
' (optimistic), so fields can be changed and committed with Update. The routines share the class
' members progsetting, connobj, Conn, ägcol and bokf. When
' progsetting.koppling_vismaadministration is on, adding accounts and choosing series go through
' VismaKoppling1 instead.
Imports System.Data.SqlTypes
Imports System.IO.Path
Imports System.Data.SqlClient
Imports cl_Help
Imports MaxTextBox
Imports VismaKoppling1

Partial Public Class Class1

    ''' <summary>
    ''' Lets the user tick accounts from the external account plan and saves the ticked ones that
    ''' are not already in the local plan. Returns True after OK and False after Cancel. When the
    ''' plan comes back Nothing, no form is shown and the function ends without Return, so it yields
    ''' False.
    ''' </summary>
    Private Function HämtaVismakonton(äg As Fastägare) As Boolean
        Dim kt As New VismaKoppling1.Class1
        Dim kont As VismaKoppling1.Konto
        Dim ägid As Long = 0
        Dim frm As Sök
        Dim col As New ObjectModel.Collection(Of VismaKoppling1.Konto)
        Dim i As Integer
        If äg IsNot Nothing Then
            ' With no owner, the plan is read for the first owner in progsetting.ägcoll, but new
            ' rows are saved with owner ID 0.
            col = kt.hämtakontoplan(äg.ID)
            ägid = äg.ID
        Else
            col = kt.hämtakontoplan(progsetting.ägcoll(0).ID)
            ägid = 0
        End If

        If col IsNot Nothing Then
            frm = New Sök
            i = 0
            frm.Text = "Visma Administration - Kontoplan"
            frm.progsetting = progsetting
            frm.Label1.Text = "Kryssa för de konton Ni vill hämta."
            frm.Button3.Visible = False
            frm.Button4.Visible = False
            frm.Button5.Visible = False
            ' Hides three buttons and moves Button1 just right of the centre; a form 400 wide
            ' gives Left = 208.
            frm.Button1.Left = frm.Width / 2 + 8
            frm.ListView1.CheckBoxes = True
            frm.CheckBox1.Visible = True
            frm.CheckBox1.Checked = True

            frm.ListView1.Columns.Clear()
            frm.ListView1.MultiSelect = True

            frm.ListView1.Columns.Add("Konto", 60, HorizontalAlignment.Left)
            frm.ListView1.Columns.Add("Text", 120, HorizontalAlignment.Left)

            frm.visaVISMAKontoplan(col)

            ' Only a confirmed dialog changes data, and the form is disposed on both branches.
            If frm.ShowDialog = Windows.Forms.DialogResult.OK Then

                Dim konto As konto = Nothing
                Dim fanns As Boolean = False
                Dim lyckades As Boolean = False
                For Each item As ListViewItem In frm.ListView1.CheckedItems
                    ' Each ticked row's Tag must hold a VismaKoppling1.Konto; any other object
                    ' makes this conversion fail.
                    kont = item.Tag
                    ' Built with id 0, the owner ID chosen above and the last flag True. It is
                    ' saved only if its number is new.
                    konto = New konto(kont.Kontonummer, kont.Benämning, 0, ägid, True)

                    ' Duplicates are judged by account number (f) against one of two lists: the
                    ' owner's own plan when egenkontoplan is set, otherwise the shared
                    ' progsetting.kontoplan.
                    If progsetting.egenkontoplan = True Then
                        fanns = False
                        ' A missing owner plan is treated as empty, so every ticked account counts
                        ' as new.
                        For Each ktoplan As konto In If(äg.kontoplan, New KontoColl)
                            If ktoplan.f = kont.Kontonummer Then
                                fanns = True
                                Exit For
                            End If
                        Next
                        ' The owner's plan is not refreshed here, so later checks in this loop
                        ' still compare against the list as it was read.
                        If fanns = False Then
                            lyckades = True
                            konto.Save(connobj)
                        End If
                    Else
                        fanns = False
                        For Each ktoplan As konto In progsetting.kontoplan
                            If ktoplan.f = kont.Kontonummer Then
                                fanns = True
                                Exit For
                            End If
                        Next
                        If fanns = False Then
                            lyckades = True
                            ' The shared list grows only when Save reports success, which keeps it
                            ' in step with the table for the next ticked item.
                            If konto.Save(connobj) Then progsetting.kontoplan.Add(konto)
                        End If
                    End If
                Next
                frm.Dispose()
                Return True

            Else
                frm.Dispose()
                Return False
            End If
        Else

        End If
    End Function



    ''' <summary>
    ''' Creates an account through the AddKonto dialog. When the external link is on, the user is
    ''' first asked whether to import instead. On confirm, the account can also be copied to every
    ''' other owner. The account for äg itself is returned unsaved.
    ''' </summary>
    Public Function Add_Konto(Optional äg As Fastägare = Nothing) As konto
        Dim frm As New AddKonto
        Dim svar As System.Windows.Forms.DialogResult = Windows.Forms.DialogResult.No
        Dim konto As konto
        Dim lyckat As Boolean = False

        '----VISMA----

        If progsetting.koppling_vismaadministration = True Then
            Dim frmVisma As New frmKtoFrom
            frmVisma.BackColor = progsetting.col2
            ' Yes imports, Cancel aborts with Nothing, and any other answer falls through to
            ' manual entry.
            svar = frmVisma.ShowDialog
            If svar = Windows.Forms.DialogResult.Yes Then
                HämtaVismakonton(äg)
                ' After an import the caller gets a marker account numbered 0000 with text VISMA,
                ' not a saved row. HämtaVismakonton's result is ignored.
                konto = New konto("0000", "VISMA", 0, 0, False)
                frmVisma = Nothing
                Return konto
            ElseIf svar = Windows.Forms.DialogResult.Cancel Then
                frmVisma = Nothing
                Return Nothing
            Else
                frmVisma = Nothing
            End If

        End If
        frm.BackColor = progsetting.col2
        frm.Button1.BackColor = progsetting.col1
        frm.Button2.BackColor = progsetting.col1
        ' The cost-centre checkbox starts unticked and is shown only when progsetting.kst is on.
        frm.CheckBox1.Checked = False
        frm.CheckBox1.Visible = True
        If progsetting.kst = False Then
            frm.CheckBox1.Checked = False
            frm.CheckBox1.Visible = False
        End If


        '--------

        frm.Text = "Lägg till konto i kontoplanen"

        If frm.ShowDialog = Windows.Forms.DialogResult.OK Then
            ' MaxBox2 holds the account number and MaxBox1 the text. Id and owner start at 0.
            konto = New konto(frm.MaxBox2.Text, frm.MaxBox1.Text, 0, 0, frm.CheckBox1.Checked)
            If äg IsNot Nothing Then
                konto.ägid = äg.ID
            End If
            If ägcol IsNot Nothing Then
                ' And evaluates both sides even when äg is Nothing, which is harmless because
                ' ägcol was checked above. Copies are offered only with more than one owner.
                If äg IsNot Nothing And ägcol.Count > 1 Then
                    If MsgBox("Skall detta konto skapas för de övriga fastighetsägarna också?",
                           MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Spara konto") = MsgBoxResult.Yes Then
                        For Each ä As Fastägare In ägcol

                            ' Here lyckat means the number already exists for this owner, so True
                            ' skips the copy.
                            lyckat = False
                            ' The current owner is skipped. Its account is left to the caller.
                            If ä.ID = äg.ID Then
                            Else
                                'Kontrollera om kontot redan finns

                                For Each kto As konto In If(ä.kontoplan, New KontoColl)
                                    If kto.f = konto.f Then
                                        lyckat = True
                                        Exit For
                                    End If
                                Next

                                If lyckat = False Then
                                    ' The same object is reused for each copy: owner set, saved,
                                    ' id put back to 0, and that owner's plan reloaded so it
                                    ' includes the new row.
                                    konto.ägid = ä.ID
                                    konto.Save(Conn)
                                    konto.id = 0
                                    ä.kontoplan = If(ä.kontoplan, New KontoColl).Läsomkontoplan(Conn, ä.ID)
                                End If
                            End If
                        Next

                    End If
                    ' Restores the original owner, since the loop left ägid on the last owner it
                    ' copied to.
                    konto.ägid = äg.ID
                End If


            End If

            Return konto
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Asks for a voucher series, offering those from hämtaserie in a combo box and falling back to
    ''' free text when none come back. Returns the chosen text, or "-1" on Cancel. The serie
    ''' argument is not used on this path.
    ''' </summary>
    Public Function Change_VismaSerie(serie As String, vad As String, äg As Fastägare) As String
        Dim kt As New VismaKoppling1.Class1
        Dim serie1 As VismaKoppling1.Serie
        Dim ägid As Long = 0
        Dim frm As New frmVäljserie
        Dim col As New ObjectModel.Collection(Of VismaKoppling1.Serie)
        ' mell puts the owner name on a second label line, for example "Välj serie för faktura."
        ' then "Avseende bolag X.".
        Dim mell As String = vbCrLf
        If äg IsNot Nothing Then
            frm.LabelX1.Text = "Välj serie för " & vad.ToLower & "." & mell &
                "Avseende bolag " & äg.Namn & "."
        Else
            frm.LabelX1.Text = "Välj serie för " & vad.ToLower & "."
        End If
        frm.ComboBoxEx1.Visible = True
        frm.TextBoxX1.Visible = False

        If äg IsNot Nothing Then
            ' Without an owner, series are requested for ID 0.
            col = kt.hämtaserie(äg.ID)
        Else
            col = kt.hämtaserie(0)
        End If

        If col IsNot Nothing Then
            For Each serie1 In col
                frm.ComboBoxEx1.Items.Add(serie1.Verifikationsserie)
            Next
            ' An empty but non-null list gets the same free-text box as a null one.
            If frm.ComboBoxEx1.Items.Count = 0 Then
                frm.ComboBoxEx1.Visible = False
                frm.TextBoxX1.Visible = True
            End If

            If frm.ShowDialog = Windows.Forms.DialogResult.OK Then
                ' The item count tells which control the user saw, so the matching one is read.
                If frm.ComboBoxEx1.Items.Count = 0 Then
                    Return frm.TextBoxX1.Text
                Else
                    Return frm.ComboBoxEx1.Text
                End If

            Else
                Return "-1"
            End If
        Else
            frm.ComboBoxEx1.Visible = False
            frm.TextBoxX1.Visible = True
            If frm.ShowDialog = Windows.Forms.DialogResult.OK Then
                Return frm.TextBoxX1.Text
            Else
                Return "-1"
            End If
        End If
    End Function
    ''' <summary>
    ''' Lets the user pick a series. With the external link on, it delegates to Change_VismaSerie.
    ''' Otherwise it shows a free-text box prefilled with serie. Returns "-1" on Cancel.
    ''' </summary>
    Public Function Change_Serie(serie As String, vad As String, äg As Fastägare) As String
        Dim frm As New frmVäljserie
        Dim mell As String = vbCrLf
        If progsetting.koppling_vismaadministration = True Then
            Return Change_VismaSerie(serie, vad, äg)
        Else

            If äg IsNot Nothing Then
                frm.LabelX1.Text = "Välj serie för " & vad.ToLower & "." & mell &
                    "Avseende bolag " & äg.Namn & "."
            Else
                frm.LabelX1.Text = "Välj serie för " & vad.ToLower & "."
            End If
            frm.ComboBoxEx1.Visible = False
            frm.TextBoxX1.Text = serie

            frm.TextBoxX1.Visible = True
            ' TabIndex 0 makes the text box the first stop when the dialog opens, ahead of the two
            ' buttons.
            frm.TextBoxX1.TabIndex = 0
            frm.ButtonX1.TabIndex = 1
            frm.ButtonX2.TabIndex = 2
            frm.TextBoxX1.Focus()


            If frm.ShowDialog = Windows.Forms.DialogResult.OK Then
                Return frm.TextBoxX1.Text
            Else
                Return "-1"
            End If
        End If

    End Function
    ''' <summary>
    ''' Edits an account's number, text and cost-centre flag. Returns a new konto carrying the old
    ''' id and owner, or Nothing on Cancel or when ÄrPostLåst reports the Kontoplan row as locked.
    ''' Nothing is saved to Kontoplan here except the Låstav column.
    ''' </summary>
    Public Function Change_Konto(kto As konto) As konto
        Dim frm As New AddKonto
        If ÄrPostLåst("Kontoplan", kto.id, progsetting.CurrentUser) Then
            Return Nothing
        End If
        frm.Text = "Ändra konto i kontoplanen"
        frm.BackColor = progsetting.col2
        frm.Button1.BackColor = progsetting.col1
        frm.Button2.BackColor = progsetting.col1
        frm.MaxBox2.Text = kto.f
        frm.MaxBox1.Text = kto.text
        frm.CheckBox1.Checked = kto.kst
        If frm.ShowDialog = Windows.Forms.DialogResult.OK Then
            ' With more than one user, both OK and Cancel set Låstav on this row back to 0. With
            ' one user the row is left untouched.
            If progsetting.antalanvändare > 1 Then
                Dim sql As String = ""
                ' kto.id is numeric, so it is concatenated straight into the WHERE clause, for
                ' example "[Konto-ID] = 17".
                sql = "SELECT * FROM Kontoplan WHERE [Konto-ID] = " & kto.id & ";"
                Dim rs As New ADODB.Recordset
                rs.Open(sql, Conn, 2, 3)
                If rs.EOF = False Then
                    rs.Fields("Låstav").Value = 0
                    rs.Update()
                End If
                rs.Close()
            End If
            ' The caller gets a fresh object and must save it itself; kto is not modified.
            Return New konto(frm.MaxBox2.Text, frm.MaxBox1.Text, kto.id, kto.ägid, frm.CheckBox1.Checked)
        Else
            If progsetting.antalanvändare > 1 Then
                Dim sql As String = ""
                sql = "SELECT * FROM Kontoplan WHERE [Konto-ID] = " & kto.id & ";"
                Dim rs As New ADODB.Recordset
                rs.Open(sql, Conn, 2, 3)
                If rs.EOF = False Then
                    rs.Fields("Låstav").Value = 0
                    rs.Update()
                End If
                rs.Close()
            End If
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Shows the action-code list and returns the Tag of the first selected row as a planåtgkod, or
    ''' Nothing on Cancel.
    ''' </summary>
    Public Function HämtaÅtgärdsKod(conn As ADODB.Connection) As planåtgkod
        Dim frm As New Sök
        Dim str As String = ""
        frm.Conn = conn
        frm.progsetting = progsetting
        frm.Panel1.BackColor = progsetting.col2
        frm.Panel2.BackColor = progsetting.col2
        frm.Button1.BackColor = progsetting.col1
        frm.Button2.BackColor = progsetting.col1
        frm.Button3.BackColor = progsetting.col1
        frm.Button4.BackColor = progsetting.col1
        frm.Button5.BackColor = progsetting.col1

        frm.Text = "Åtgärdskoder"
        ' Image 6 of the form's own image list is used as the header icon.
        frm.PictureBox1.Image = frm.ImageList1.Images.Item(6)
        frm.Button3.Visible = True
        frm.Button4.Visible = True
        frm.Button5.Visible = True
        frm.Label1.Text = "Åtgärdskoder"

        frm.ListView1.Columns.Clear()
        frm.ListView1.Columns.Add("Namn", 250, HorizontalAlignment.Left)

        ' Passing Nothing leaves the list filling entirely to Visaåtgärdskoder.
        frm.Visaåtgärdskoder(Nothing)

        If frm.ShowDialog = Windows.Forms.DialogResult.OK Then
            Return frm.ListView1.SelectedItems.Item(0).Tag
        Else
            Return Nothing
        End If


    End Function

    ''' <summary>
    ''' Adds an action code through the text-only AddKategori dialog. Returns it with its new
    ''' Kod-ID, or Nothing on Cancel.
    ''' </summary>
    Public Function Add_Planåtgkod() As planåtgkod
        Dim frm As New AddKategori
        Dim rs As ADODB.Recordset
        Dim sql As String = ""
        frm.Conn = connobj
        frm.CheckBox1.Visible = False
        frm.Text = "Lägg till åtgärdskod"
        frm.Label1.Text = "Ange kod:"
        frm.baratext = True
        If frm.ShowDialog = Windows.Forms.DialogResult.OK Then
            ' The whole table is opened only to get an updatable recordset for AddNew; no rows are
            ' read.
            sql = "SELECT * FROM Åtgärdskoder;"
            rs = New ADODB.Recordset
            rs.Open(sql, connobj, 2, 3)
            rs.AddNew()
            rs.Fields("Namn").Value = frm.MaxBox1.Text
            ' The creation time is stored as text: short date, a space, then short time in the
            ' current culture's format.
            rs.Fields("SkapadNär").Value = Now.ToShortDateString & " " & Now.ToShortTimeString.ToString
            ' A new row starts unlocked.
            rs.Fields("LåstAv").Value = 0
            rs.Update()
            ' After Update, the added row stays the current one, and its new Kod-ID is read.
            ' The returned object gets the trimmed name, while the row got the text as typed.
            Dim nyplan As New planåtgkod(frm.MaxBox1.Text.Trim, rs.Fields("Kod-ID").Value)
            rs.Close()
            rs = Nothing
            Return nyplan
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Renames an action code. The passed object is updated in place and returned. If the Kod-ID
    ''' row is gone, the object comes back unchanged. Cancel returns Nothing.
    ''' </summary>
    Public Function Change_Planåtg(åk As planåtgkod) As planåtgkod
        Dim frm As New AddKategori
        Dim rs As ADODB.Recordset
        Dim sql As String = ""
        Dim planplan As planåtgkod
        Dim mell As String = ""
        frm.Conn = connobj
        frm.progsetting = progsetting
        frm.baratext = True
        frm.Text = "Ändra åtgärdskod"
        frm.Label1.Text = "Ange kod:"
        ' Names are capped at 100 characters in the dialog.
        frm.MaxBox1.MaxLength = 100
        frm.MaxBox1.Text = åk.namn
        If frm.ShowDialog = Windows.Forms.DialogResult.OK Then
            sql = "SELECT * FROM Åtgärdskoder WHERE [Kod-ID]=" & åk.id & ";"
            rs = New ADODB.Recordset
            rs.Open(sql, connobj, 2, 3)
            If rs.EOF = False Then
                ' The trimmed name is written both to the row and to the object, so they match.
                rs.Fields("Namn").Value = frm.MaxBox1.Text.Trim
                åk.namn = frm.MaxBox1.Text.Trim
                rs.Update()
            End If
            rs.Close()
            rs = Nothing
            Return åk
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Shows the maintenance-interval list (name and months) and returns the Tag of the first
    ''' selected row as an intervall, or Nothing on Cancel.
    ''' </summary>
    Public Function HämtaIntervall(conn As ADODB.Connection) As intervall
        Dim frm As New Sök
        Dim str As String = ""
        frm.Conn = conn
        frm.progsetting = progsetting
        frm.Panel1.BackColor = progsetting.col2
        frm.Panel2.BackColor = progsetting.col2
        frm.Button1.BackColor = progsetting.col1
        frm.Button2.BackColor = progsetting.col1
        frm.Button3.BackColor = progsetting.col1
        frm.Button4.BackColor = progsetting.col1
        frm.Button5.BackColor = progsetting.col1

        frm.Text = "Underhållsintervall"
        frm.PictureBox1.Image = frm.ImageList1.Images.Item(6)
        frm.Button3.Visible = True
        frm.Button4.Visible = True
        frm.Button5.Visible = True
        frm.Label1.Text = "Underhållsintervall"

        frm.ListView1.Columns.Clear()
        frm.ListView1.Columns.Add("Namn", 150, HorizontalAlignment.Left)
        frm.ListView1.Columns.Add("Månader", 90, HorizontalAlignment.Left)
        frm.Visaintervall(Nothing)
        If frm.ShowDialog = Windows.Forms.DialogResult.OK Then
            Return frm.ListView1.SelectedItems.Item(0).Tag
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Shows the chart of accounts, filtered by Visakontoplan using ägare and ejhfkonto. Returns
    ''' the first column's text of the selected row, which is the account number, or an empty string
    ''' on Cancel.
    ''' </summary>
    Public Function HämtaKonto(conn As ADODB.Connection, Optional ägare As Fastägare = Nothing, Optional ejhfkonto As Boolean = False) As String
        Dim frm As New Sök
        Dim kt As New Class1
        frm.Conn = conn
        ' The owner list, bokf and the owner are handed to the form before filling, because
        ' Visakontoplan runs afterwards on that form.
        frm.ägcol = ägcol
        frm.bokf = bokf
        frm.ägare = ägare
        frm.progsetting = progsetting
        frm.Text = "Kontoplan"
        frm.PictureBox1.Image = frm.ImageList1.Images.Item(4)
        frm.Button3.Visible = True
        frm.Button4.Visible = True
        frm.Button5.Visible = True
        frm.Label1.Text = "Välj konto"
        frm.ListView1.Columns.Clear()
        frm.ListView1.Columns.Add("Konto", 90, HorizontalAlignment.Left)
        frm.ListView1.Columns.Add("Text", 150, HorizontalAlignment.Left)
        frm.Visakontoplan(Nothing, ägare, ejhfkonto)
        If frm.ShowDialog = Windows.Forms.DialogResult.OK Then
            Return frm.ListView1.SelectedItems.Item(0).Text
        Else
            Return ""
        End If
    End Function

    ''' <summary>
    ''' Adds a notice period. The month count must be unique in Uppsägning. Returns the new Upps
    ''' with its database ID, or Nothing when the count exists or the user cancels; the Cancel path
    ''' ends without Return, giving Nothing.
    ''' </summary>
    Public Function AddUppstid() As Upps
        Dim frm As New AddUppsägning
        Dim upps As Upps
        Dim sql As String = ""
        Dim rs As ADODB.Recordset
        frm.Text = "Lägg till Uppsägningstid"
        ' Items 0 to 120 are added in order, so SelectedIndex equals the month count. Index 4
        ' preselects 4 months.
        For n As Integer = 0 To 120
            frm.ComboBox1.Items.Add(n)
        Next
        frm.ComboBox1.SelectedIndex = 4
        frm.Label1.Text = "Benämning:"
        If frm.ShowDialog = Windows.Forms.DialogResult.OK Then
            upps = New Upps(frm.TextBox1.Text, frm.ComboBox1.SelectedIndex, -1)
            ' ID stays -1 until the insert below supplies the real one.
            upps.ID = -1
            ' Choosing 6 months gives "WHERE Månader = 6". Any row found means a duplicate.
            sql = "SELECT * FROM Uppsägning WHERE Månader = " & frm.ComboBox1.SelectedIndex & ";"
            rs = New ADODB.Recordset
            rs.Open(sql, connobj, 2, 3)
            If rs.EOF = False Then
                MsgBox("Det finns redan en uppsägningstid på " & frm.ComboBox1.SelectedIndex & " månader.", MsgBoxStyle.Exclamation, "Skapa")
                rs.Close()
                frm.Close()
                frm = Nothing
                Return Nothing
            Else
                rs.Close()
                sql = "SELECT * FROM Uppsägning;"
                rs = New ADODB.Recordset
                rs.Open(sql, connobj, 2, 3)
                rs.AddNew()
                rs.Fields("Namn").Value = frm.TextBox1.Text
                rs.Fields("Månader").Value = frm.ComboBox1.SelectedIndex
                rs.Update()
                ' After Update, the added row stays the current one, and its new id is read.
                upps.ID = rs.Fields("Uppsägnings-ID").Value
                rs.Close()

                frm.Close()
                frm = Nothing

                Return upps
            End If
        Else
        End If
    End Function

    ''' <summary>
    ''' Edits a notice period's name and months. It warns first when the Avtal table has any rows at
    ''' all, not only rows using this period. On success the passed object is updated and returned.
    ''' On error it returns upps1, the reference taken before the Try.
    ''' </summary>
    Public Function ChangeUppstid(upps As Upps) As Upps
        Dim frm As New AddUppsägning
        Dim upps1 As Upps
        Dim mell As String = vbCrLf
        Dim sql As String = ""
        Dim rs As ADODB.Recordset
        Dim svar As MsgBoxResult
        Dim avtalfinns As Boolean = False
        upps1 = upps
        Try


            ' Only emptiness is checked. One agreement anywhere is enough to trigger the question.
            sql = "SELECT * FROM Avtal;"
            rs = New ADODB.Recordset
            rs.Open(sql, connobj, 2, 3)
            If rs.EOF = False Then
                avtalfinns = True
            End If
            rs.Close()

            frm.Text = "Ändra Uppsägningstid"
            frm.Label1.Text = "Benämning:"
            For n As Integer = 0 To 120
                frm.ComboBox1.Items.Add(n)
            Next
            frm.TextBox1.Text = upps.Namn
            ' Works because index equals months. A stored value above 120 makes this assignment
            ' throw, which ends in the Catch.
            frm.ComboBox1.SelectedIndex = upps.Månader
            If frm.ShowDialog = Windows.Forms.DialogResult.OK Then
                If avtalfinns = True Then
                    svar = MsgBox("Om Ni ändrar uppsägningstiden så kommer de avtal med samma uppsägningstid också förändras." & mell & mell &
                              "Vill Ni utföra ändringen?",
                                  MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Ändra")
                Else
                    svar = MsgBoxResult.Yes
                End If


                ' Answering No writes nothing, so Låstav is left as it was on that path.
                If svar = MsgBoxResult.Yes Then
                    sql = "SELECT * FROM Uppsägning WHERE [Uppsägnings-ID] = " & upps.ID & ";"
                    rs = New ADODB.Recordset
                    rs.Open(sql, connobj, 2, 3)
                    ' There is no EOF check here. A missing row makes the field access raise,
                    ' which ends in the Catch with the original object returned.
                    rs.Fields("Namn").Value = frm.TextBox1.Text
                    rs.Fields("månader").Value = frm.ComboBox1.SelectedIndex
                    rs.Fields("Låstav").Value = 0
                    rs.Update()
                    upps.Namn = frm.TextBox1.Text
                    upps.Månader = frm.ComboBox1.SelectedIndex
                    rs.Close()
                End If

            Else
                ' On Cancel only the lock column is reset to 0.
                sql = "SELECT * FROM Uppsägning WHERE [Uppsägnings-ID] = " & upps.ID & ";"
                rs = New ADODB.Recordset
                rs.Open(sql, connobj, 2, 3)
                rs.Fields("Låstav").Value = 0
                rs.Update()
                rs.Close()
            End If

            frm.Close()
            frm = Nothing
            Return upps
        Catch ex As Exception
            MsgBox("Det gick inte att ändra/spara uppsägningstiden.", MsgBoxStyle.Exclamation, "Ändra")
            Return upps1
        End Try

    End Function

    ''' <summary>
    ''' Adds an extension period to Förlängning with the same rules as AddUppstid: months 0 to 120,
    ''' default 4, a unique month count and Nothing on duplicate or Cancel. The ID starts at -1
    ''' through the constructor and is replaced by Förlängnings-ID after the insert.
    ''' </summary>
    Public Function AddFörltid() As Förl
        Dim frm As New AddUppsägning
        Dim förl As Förl
        Dim sql As String = ""
        Dim rs As ADODB.Recordset
        Dim mell As String = vbCrLf
        frm.Text = "Lägg till Förlängningstid"
        For n As Integer = 0 To 120
            frm.ComboBox1.Items.Add(n)
        Next
        frm.ComboBox1.SelectedIndex = 4
        frm.Label1.Text = "Benämning:"
        If frm.ShowDialog = Windows.Forms.DialogResult.OK Then
            förl = New Förl(frm.TextBox1.Text, frm.ComboBox1.SelectedIndex, -1)
            sql = "SELECT * FROM Förlängning WHERE Månader = " & frm.ComboBox1.SelectedIndex & ";"
            rs = New ADODB.Recordset
            rs.Open(sql, connobj, 2, 3)
            If rs.EOF = False Then
                MsgBox("Det finns redan en förlängningstid på " & frm.ComboBox1.SelectedIndex & " månader.", MsgBoxStyle.Exclamation, "Skapa")
                rs.Close()
                frm.Close()
                frm = Nothing
                Return Nothing
            Else
                rs.Close()
                sql = "SELECT * FROM Förlängning;"
                rs = New ADODB.Recordset
                rs.Open(sql, connobj, 2, 3)
                rs.AddNew()
                rs.Fields("Namn").Value = frm.TextBox1.Text
                rs.Fields("Månader").Value = frm.ComboBox1.SelectedIndex
                rs.Update()
                ' After Update the added row stays current, so its new ID can be read.
                förl.ID = rs.Fields("Förlängnings-ID").Value
                rs.Close()

                frm.Close()
                frm = Nothing

                Return förl
            End If
        Else
        End If
    End Function
End Class
