' Handles deposit records through modal dialogs: entering an amount, creating, repaying and
' editing a row in the Deposition table, plus printing a 3x8 label sheet from an address
' collection. Each dialog method styles its form with the col1 and col2 colours from
' Me.progsetting, opens the row by ID as an ADODB recordset on Me.DbConnection, fills the form,
' then shows it. On OK it writes the edited fields back and calls Update before Close. Audit
' fields are stamped with the current user's ID, or 0 when no user is set. Outcomes other than the
' return value reach the caller through ByRef flags.
Imports cl_skapa
Imports System.Windows.Forms
Imports ADODB
Imports GrapeCity.ActiveReports.Export.Excel
Imports GrapeCity.ActiveReports

Partial Public Class NoticeService
    Private myconn As ADODB.Connection
    Private mykontoplan As KontoColl
    Private myver As String
    Private myägcoll As ÄGCollection
    Private myprogsettings As progsettings
    Private API_testconn As System.Data.SqlClient.SqlConnection = Nothing
    Public mykoder As KoderCollection
    Public bokf As BokfKto
    ''' <summary>
    ''' Binds the collection to the labels3x8 report and runs it first, so the document has pages
    ''' before printing. It then returns whatever the ActiveReports Print extension returns.
    ''' </summary>
    Public Function SkrivEtiketter3x8(adrcoll As Collection) As Boolean
        Dim myletter As New labels3x8

        myletter.DataSource = adrcoll
        myletter.Run()
        Return GrapeCity.ActiveReports.PrintExtension.Print(myletter.Document, True, False)
    End Function
    ''' <summary>
    ''' OK and Retry both read the checkbox into tamed and return the amount typed in TextBox18.
    ''' Only Retry also sets skrivdirekt. Any other result returns 0 and leaves both ByRef flags as
    ''' the caller passed them, so 0 is the only sign of cancellation.
    ''' </summary>
    Public Function Angedeposition(ByRef tamed As Boolean, ByRef skrivdirekt As Boolean) As Double ' tamed REF PARAMETER
        Dim dialog As New frmNewDeposition
        dialog.BackColor = Me.progsetting.col2
        dialog.Button1.BackColor = Me.progsetting.col1
        dialog.Button2.BackColor = Me.progsetting.col1
        Dim mysvar As System.Windows.Forms.DialogResult = dialog.ShowDialog()
        If mysvar = System.Windows.Forms.DialogResult.OK Then
            tamed = dialog.CheckBox15.Checked
            Return CDbl(dialog.TextBox18.Text)
        ElseIf mysvar = System.Windows.Forms.DialogResult.Retry Then
            tamed = dialog.CheckBox15.Checked
            skrivdirekt = True
            Return CDbl(dialog.TextBox18.Text)
        Else
            Return 0
        End If
    End Function
    ''' <summary>
    ''' Repays a deposit: shows the stored paid date, amount and note, and lets the user confirm a
    ''' repayment date. Returns True only when the dialog ends with OK and the row has been updated.
    ''' </summary>
    Public Function ÅterbetalaDeposition(depid As Long) As Boolean
        Dim myfr As New frmBetaladeposition
        myfr.BackColor = Me.progsetting.col2
        myfr.Button1.BackColor = Me.progsetting.col1
        myfr.Button2.BackColor = Me.progsetting.col1
        myfr.prog = Me.progsetting

        Dim myquery As String

        myquery = "SELECT * FROM Deposition WHERE [Deposition-ID] = " & depid & ";"
        Dim mydeprs As New ADODB.Recordset
        mydeprs.Open(myquery, Me.DbConnection, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
        If mydeprs.EOF = False Then
            myfr.MaskedTextBoxAdv1.Text = ""
            ' "____-__-__" and "    -  -" are the empty forms of the masked date text, so only
            ' real dates are copied. If the control rejects a value, the exception is swallowed
            ' and the box stays blank.
            If mydeprs.Fields("Inbetald").Value <> "____-__-__" And mydeprs.Fields("Inbetald").Value <> "    -  -" Then
                Try
                    myfr.MaskedTextBoxAdv1.Text = mydeprs.Fields("Inbetald").Value
                Catch ex As Exception

                End Try
            End If
            If mydeprs.Fields("återbetaldnär").Value <> "____-__-__" And mydeprs.Fields("återbetaldnär").Value <> "    -  -" Then
                Try
                    myfr.Betaldatum.Text = mydeprs.Fields("återbetaldnär").Value
                Catch ex As Exception

                End Try
            End If
            myfr.MaxBox2.Text = mydeprs.Fields("Belopp").Value
            If mydeprs.Fields("Notering").Value IsNot DBNull.Value Then
                myfr.MaxBox1.Text = mydeprs.Fields("Notering").Value
            End If


        End If

        ' Runs after the stored repayment date was loaded, so the dialog always opens showing
        ' today's date.
        myfr.Betaldatum.Text = Now.ToShortDateString
        myfr.MaskedTextBoxAdv1.Enabled = False
        myfr.MaxBox2.Enabled = False
        If myfr.ShowDialog() = DialogResult.OK Then
            mydeprs.Fields("Notering").Value = myfr.MaxBox1.Text.Trim
            mydeprs.Fields("återbetaldnär").Value = myfr.Betaldatum.Text
            ' Starts at 0, meaning no user, and is replaced by the user's ID only when progsetting
            ' has a CurrentUser.
            mydeprs.Fields("senaständradav").Value = 0
            ' Timestamp is the short date and short time in the current culture, joined by a
            ' space.
            mydeprs.Fields("senaständradnär").Value = Now.ToShortDateString & " " & Now.ToShortTimeString
            If Me.progsetting.CurrentUser IsNot Nothing Then
                mydeprs.Fields("senaständradav").Value = Me.progsetting.CurrentUser.ID
            End If
            ' Update must come before Close for the edits to reach the database. On cancel, Close
            ' alone discards them.
            mydeprs.Update()
            mydeprs.Close()
            mydeprs = Nothing
            Return True
        Else
            mydeprs.Close()
            mydeprs = Nothing
            Return False
        End If

    End Function
    ''' <summary>
    ''' OK and Retry are treated alike: both build and save a new deposit for the agreement avtid.
    ''' skapaavi is set from CheckBox1 only in that case. Returns the saved object, or Nothing when
    ''' the dialog is cancelled or Save returns False.
    ''' </summary>
    Public Function Skapadeposition(avtid As Long, ByRef skapaavi As Boolean) As deposition
        Dim myfr As New frmBetaladeposition
        myfr.BackColor = Me.progsetting.col2
        myfr.Button1.Text = "Spara"
        myfr.prog = Me.progsetting
        myfr.Text = "Skapa deposition"
        ' Both date boxes are locked, so the new deposit is saved with whatever text these masked
        ' boxes hold by default.
        myfr.MaskedTextBoxAdv1.Enabled = False
        myfr.Betaldatum.Enabled = False
        myfr.Button1.BackColor = Me.progsetting.col1
        myfr.Button2.BackColor = Me.progsetting.col1

        Dim answer As System.Windows.Forms.DialogResult = myfr.ShowDialog()
        If answer = Windows.Forms.DialogResult.OK Or answer = Windows.Forms.DialogResult.Retry Then
            Dim mydep As New deposition
            skapaavi = myfr.CheckBox1.Checked
            mydep.skapaavidirekt = skapaavi
            mydep.avtalsid = avtid
            mydep.avinummer = ""
            ' orgbelopp starts equal to belopp. ÄndraDeposition shows the original amount and the
            ' ledger tooltip only once the two differ.
            mydep.belopp = CDbl(myfr.MaxBox2.Text.Trim)
            mydep.orgbelopp = mydep.belopp
            mydep.notering = myfr.MaxBox1.Text.Trim
            If skapaavi = True Then
                ' The notice text is kept only when the notice checkbox is ticked; otherwise
                ' textpåavi is left unset.
                mydep.textpåavi = myfr.MaxBox3.Text.Trim
            End If
            mydep.inbetald = myfr.MaskedTextBoxAdv1.Text
            mydep.återbetald = myfr.Betaldatum.Text
            mydep.skapadav = 0
            mydep.skapadnär = Now.ToShortDateString & " " & Now.ToShortTimeString
            mydep.avinummer = ""
            mydep.ffdatum = ""
            If Me.progsetting.CurrentUser IsNot Nothing Then
                mydep.skapadav = Me.progsetting.CurrentUser.ID
            End If
            mydep.senaständradav = 0
            mydep.senaständradnär = Now.ToShortDateString & " " & Now.ToShortTimeString
            If Me.progsetting.CurrentUser IsNot Nothing Then
                mydep.senaständradav = Me.progsetting.CurrentUser.ID
            End If

            If mydep.Save(Me.DbConnection) Then
                Return mydep
            End If
            Return Nothing
        Else
            Return Nothing
        End If
    End Function
    ''' <summary>
    ''' Edits a deposit. On OK the changes are saved and True is returned. Retry sets kvitta and
    ''' returns True without saving. Abort sets borttagen and returns False. Any other result
    ''' returns False, and a missing row shows a message and returns False.
    ''' </summary>
    Public Function ÄndraDeposition(depid As Long, ByRef återbetald As Boolean, ByRef borttagen As Boolean, ByRef kvitta As Boolean) As Boolean
        Dim myfr As New frmBetaladeposition
        Dim Betaldatumvalt As Date
        ' 1900-01-01 is a marker for "no repayment date chosen". The later test compares it as
        ' ToShortDateString text, so it only matches when the short date format is yyyy-MM-dd.
        Betaldatumvalt = "1900-01-01"
        Dim valdatum As Boolean = False
        myfr.BackColor = Me.progsetting.col2
        myfr.Button1.Text = "Spara"
        ' The form gets the connection, settings and ID so its own buttons can work on this
        ' deposit.
        myfr.conn = Me.DbConnection
        myfr.prog = Me.progsetting
        myfr.depid = depid
        myfr.Text = "Ändra deposition"
        myfr.Button1.BackColor = Me.progsetting.col1
        myfr.Button2.BackColor = Me.progsetting.col1
        Dim anfr As String = "SELECT * FROM Deposition WHERE [Deposition-ID] = " & depid & ";"
        Dim depositionsrs As New ADODB.Recordset
        depositionsrs.Open(anfr, Me.DbConnection, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
        If depositionsrs.EOF = False Then
            If depositionsrs.Fields("Notering").Value IsNot DBNull.Value Then
                myfr.MaxBox1.Text = depositionsrs.Fields("Notering").Value
            End If
            If depositionsrs.Fields("textpåavi").Value IsNot DBNull.Value Then
                myfr.MaxBox3.Text = depositionsrs.Fields("textpåavi").Value
            End If


            myfr.MaskedTextBoxAdv1.Text = ""

            ' Default state is "not paid": the repayment date and its label are disabled and
            ' Label6 is shown, until a paid date parses below.
            myfr.Button3.Enabled = True
            myfr.Label8.Enabled = False
            myfr.Betaldatum.Enabled = False
            myfr.Label6.Visible = True
            ' A null or empty Avinummer both mean no notice exists. The notice checkbox is then
            ' switched off and disabled, and the paid date becomes editable. All three branches
            ' share the same paid-date parsing.
            If depositionsrs.Fields("Avinummer").Value Is DBNull.Value Then
                myfr.CheckBox1.Enabled = False
                myfr.CheckBox1.Checked = False
                myfr.Label5.Visible = False
                myfr.MaskedTextBoxAdv1.Enabled = True
                myfr.Button4.Enabled = False
                If depositionsrs.Fields("Inbetald").Value <> "____-__-__" And depositionsrs.Fields("Inbetald").Value <> "    -  -" Then
                    Try
                        ' A parsable paid date is reformatted to a short date and unlocks the
                        ' repayment date. A failed parse puts the empty mask back and keeps
                        ' repayment locked.
                        myfr.MaskedTextBoxAdv1.Text = CDate(depositionsrs.Fields("Inbetald").Value).ToShortDateString
                        myfr.Label8.Enabled = True
                        myfr.Betaldatum.Enabled = True
                        myfr.Label6.Visible = False
                    Catch ex As Exception
                        myfr.MaskedTextBoxAdv1.Text = "    -  -"
                        myfr.Label8.Enabled = False
                        myfr.Betaldatum.Enabled = False
                        myfr.Label6.Visible = True
                    End Try
                End If
            ElseIf depositionsrs.Fields("Avinummer").Value = "" Then
                myfr.CheckBox1.Enabled = False
                myfr.CheckBox1.Checked = False
                myfr.Label5.Visible = False
                myfr.MaskedTextBoxAdv1.Enabled = True
                myfr.Button4.Enabled = False
                If depositionsrs.Fields("Inbetald").Value <> "____-__-__" And depositionsrs.Fields("Inbetald").Value <> "    -  -" Then
                    Try
                        myfr.MaskedTextBoxAdv1.Text = CDate(depositionsrs.Fields("Inbetald").Value).ToShortDateString
                        myfr.Label8.Enabled = True
                        myfr.Betaldatum.Enabled = True
                        myfr.Label6.Visible = False
                    Catch ex As Exception
                        myfr.MaskedTextBoxAdv1.Text = "    -  -"
                        myfr.Label8.Enabled = False
                        myfr.Betaldatum.Enabled = False
                        myfr.Label6.Visible = True
                    End Try
                End If
            Else
                If depositionsrs.Fields("Inbetald").Value <> "____-__-__" And depositionsrs.Fields("Inbetald").Value <> "    -  -" Then
                    Try
                        myfr.MaskedTextBoxAdv1.Text = CDate(depositionsrs.Fields("Inbetald").Value).ToShortDateString
                        myfr.Label8.Enabled = True
                        myfr.Betaldatum.Enabled = True
                        myfr.Label6.Visible = False
                    Catch ex As Exception
                        myfr.MaskedTextBoxAdv1.Text = "    -  -"
                        myfr.Label8.Enabled = False
                        myfr.Betaldatum.Enabled = False
                        myfr.Label6.Visible = True
                    End Try
                End If
            End If
            ' Button4 is enabled only when a paid date is displayed.
            myfr.Button4.Enabled = False
            If myfr.MaskedTextBoxAdv1.Text <> "    -  -" Then
                myfr.Button4.Enabled = True
            End If
            ' Whatever the branch above set, the paid date, amount and notice text are locked
            ' before the dialog opens.
            myfr.MaskedTextBoxAdv1.Enabled = False
            myfr.MaxBox2.Enabled = False
            myfr.MaxBox3.Enabled = False
            ' valdatum True means no usable repayment date is stored, so the date the user enters
            ' is saved on OK. A stored valid date locks the box and sets valdatum False, so the
            ' column is never overwritten.
            If depositionsrs.Fields("återbetaldnär").Value <> "____-__-__" And depositionsrs.Fields("återbetaldnär").Value <> "    -  -" Then
                Try
                    myfr.Betaldatum.Text = depositionsrs.Fields("återbetaldnär").Value
                    myfr.Betaldatum.Enabled = False
                    valdatum = False

                Catch ex As Exception
                    valdatum = True
                    myfr.Betaldatum.Enabled = True
                End Try
            Else
                valdatum = True
            End If
            myfr.MaxBox2.Text = depositionsrs.Fields("Belopp").Value
            ' Clears any earlier tooltip so it appears only when the amounts differ.
            myfr.SuperTooltip1.SetSuperTooltip(myfr.Label4, Nothing)
            ' When the amount has been changed, the label shows the original, for example
            ' OrgBelopp 5000 gives "(Ursprunglig deposition: 5000 kr)". The tooltip lists every
            ' non-null ledger note for this deposit in Deprad-ID order, one per line.
            If depositionsrs.Fields("belopp").Value <> depositionsrs.Fields("OrgBelopp").Value Then      'anropar reskontra för deposition


                myfr.Label4.Visible = True
                myfr.Label4.Text = "(Ursprunglig deposition: " & depositionsrs.Fields("OrgBelopp").Value & " kr)"
                Dim depsuper As New DevComponents.DotNetBar.SuperTooltipInfo
                Dim sMsg As String = ""
                depsuper.HeaderText = "Reskontra för deposition"

                anfr = "SELECT * FROM Depositionsreskontra WHERE [Deposition-ID] = " & depid & " ORDER BY [Deprad-ID];"
                Dim resrs As New ADODB.Recordset
                resrs.Open(anfr, Me.DbConnection, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                Do While resrs.EOF = False
                    If resrs.Fields("Notering").Value IsNot DBNull.Value Then
                        sMsg = sMsg & resrs.Fields("Notering").Value & vbCrLf
                    End If
                    resrs.MoveNext()
                Loop
                resrs.Close()
                resrs = Nothing
                depsuper.BodyText = sMsg
                myfr.SuperTooltip1.SetSuperTooltip(myfr.Label4, depsuper)

            End If


            Dim answer As System.Windows.Forms.DialogResult = myfr.ShowDialog()

            If answer = Windows.Forms.DialogResult.OK Then
                depositionsrs.Fields("Notering").Value = myfr.MaxBox1.Text.Trim
                depositionsrs.Fields("textpåavi").Value = myfr.MaxBox3.Text.Trim
                depositionsrs.Fields("Belopp").Value = myfr.MaxBox2.Text.Trim
                depositionsrs.Fields("Inbetald").Value = myfr.MaskedTextBoxAdv1.Text
                depositionsrs.Fields("senaständradav").Value = 0
                depositionsrs.Fields("senaständradnär").Value = Now.ToShortDateString & " " & Now.ToShortTimeString
                If Me.progsetting.CurrentUser IsNot Nothing Then
                    depositionsrs.Fields("senaständradav").Value = Me.progsetting.CurrentUser.ID
                End If
                Try
                    ' Unparsable or empty text falls back to the marker date, which the next test
                    ' treats as "no date".
                    Betaldatumvalt = CDate(myfr.Betaldatum.Text)
                Catch ex As Exception
                    Betaldatumvalt = "1900-01-01"
                End Try

                ' With valdatum True and a real date, the date is saved and återbetald is set to
                ' True. With valdatum True and no date, the empty mask is written. With valdatum
                ' False, the column is left untouched.
                If valdatum = True And Betaldatumvalt.ToShortDateString <> "1900-01-01" Then
                    depositionsrs.Fields("återbetaldnär").Value = Betaldatumvalt.ToShortDateString
                    återbetald = True
                ElseIf valdatum = True Then
                    depositionsrs.Fields("återbetaldnär").Value = "    -  -"
                End If

                depositionsrs.Update()
            ElseIf answer = DialogResult.Retry Then 'kvitta
                ' The offset choice only sets the flag. Nothing is updated, and execution falls
                ' through to Close and a True result.
                kvitta = True
            ElseIf answer = DialogResult.Abort Then 'borttagen
                ' Returns False like a cancel, so the caller can tell a deletion apart only
                ' through borttagen.
                borttagen = True
                depositionsrs.Close()
                Return False

            Else
                depositionsrs.Close()
                Return False
            End If
            depositionsrs.Close()
            Return True
        Else
            depositionsrs.Close()
            ' Reached when no row has this ID. The ByRef flags are left unchanged.
            MsgBox("Hittar inte depositionen i databasen.", MsgBoxStyle.Critical, "Deposition")
            Return False
        End If

    End Function

End Class
