' Runs modal AddTillägg dialogs that create or edit tillägg objects and return the edited values
' to the caller. Add_Tillägg and Change_Tillägg fill the form from an Avtalsdatum, and when
' editing also from the existing tillägg. They limit the From and Tom pickers to the agreement
' dates, show the dialog, and on OK build a new tillägg from the controls. Any other dialog result
' returns Nothing. Change_Debrad does the same for a row whose code is locked. When the agreement
' has no AviFrom date, it first queries Avtalsrader through ADODB to find the earliest allowed
' start date.
Imports ADODB

Partial Public Class Class1

    ''' <summary>
    ''' edat is the earliest permitted start date. bel prefills the amount. tillavi switches the
    ''' dialog to month-period mode. absfrom and abstom, when given, fix the dates. krårmån
    ''' preselects the amount-unit choice in ComboBox2. Returns a new tillägg on OK, or Nothing on
    ''' cancel or when edat lies past the agreement end.
    ''' </summary>
    Public Function Add_Tillägg(ByVal edat As String, ByVal avtdat As Avtalsdatum, Optional ByVal bel As Double = 0, Optional ByVal tillavi As Boolean = False, Optional ByVal absfrom As String = "", Optional ByVal abstom As String = "", Optional ByVal curräg As Fastägare = Nothing, Optional ByVal krårmån As Integer = 0) As tillägg
        Dim tillfrm As New AddTillägg
        Dim nyttel As Double = 0, procent As Double = 0
        Dim resTill As tillägg
        Dim newLine As String = vbNewLine
        Dim tillägg As tillägg
        Dim resdat As Date


        tillfrm.Text = "Skapa tillägg"
        tillfrm.ägare = curräg
        tillfrm.ägcol = Me.ägcol

        ' A placeholder object with TillID -1 is handed to the form, which can record an index on
        ' it. That index is copied into the result further down.
        tillägg = New tillägg(Nothing, "", "", 0, 0, "") 'Default data...
        tillägg.TillID = -1 'Temporary index 

        tillfrm.tillägg = tillägg
        tillfrm.tilläggsavisering = tillavi
        tillfrm.avtdat = avtdat
        tillfrm.progsetting = progsetting
        tillfrm.ButtonX1.Visible = False
        tillfrm.ButtonX1.Visible = True

        ' In month-period mode, Button1 is given no DialogResult, so clicking it does not end
        ' ShowDialog with a result by itself.
        If tillavi = True Then
            tillfrm.Button1.DialogResult = Windows.Forms.DialogResult.None
        End If

        tillfrm.BackColor = progsetting.col2
        tillfrm.Button1.BackColor = progsetting.col1
        tillfrm.Button2.BackColor = progsetting.col1
        tillfrm.Button8.BackColor = progsetting.col1

        If avtdat.avtal.Procent > 0 Then
            tillfrm.CheckBox2.Checked = True
            tillfrm.Procent.Text = avtdat.avtal.Procent
        End If

        tillfrm.ComboBox2.SelectedIndex = 0
        ' Index 0 is the default. Only a positive krårmån overrides it, so passing 0 and omitting
        ' the argument behave the same.
        If krårmån > 0 Then tillfrm.ComboBox2.SelectedIndex = krårmån

        ' With stegversion 1, ComboBox3, Button3 and CheckBox3 are hidden and the remaining
        ' controls get fixed positions on a 270-high form. CheckBox3 is forced unchecked, so
        ' statligtstöd always comes out False in this mode.
        If progsetting.stegversion = 1 Then 'Försteget!!!!!!!
            tillfrm.Label5.Visible = False
            tillfrm.ComboBox3.Visible = False
            tillfrm.Button3.Visible = False
            tillfrm.CheckBox3.Visible = False
            tillfrm.CheckBox3.Checked = False

            tillfrm.Label2.Top = 63
            tillfrm.Label3.Top = 63
            tillfrm.ComboBox1.Top = 79
            tillfrm.From.Top = 79
            tillfrm.Tom.Top = 79
            tillfrm.CheckBox1.Top = 79

            tillfrm.Label1.Top = 103
            tillfrm.Belopp.Top = 119
            tillfrm.ComboBox2.Top = 119

            tillfrm.Label7.Top = 123
            tillfrm.Procent.Top = 157
            tillfrm.CheckBox2.Top = 157
            tillfrm.Label6.Top = 161

            tillfrm.Button1.Top = 197
            tillfrm.Button2.Top = 197
            tillfrm.Height = 270

            tillfrm.MaxBox1.Visible = False
            tillfrm.Label8.Visible = False
        Else
            ' Only when progsetting.company equals the hard-coded name, and not in month-period
            ' mode, are ComboBox3 and Button3 shown. Every control below them is shifted down 80
            ' units and the form grows by the same amount.
            If progsetting.company = "Företaget AB" And (tillavi = False) Then
                tillfrm.Label5.Visible = True
                tillfrm.ComboBox3.Visible = True
                tillfrm.ComboBox3.SelectedIndex = 0
                tillfrm.Label5.Left = 9
                tillfrm.ComboBox3.Left = 9
                tillfrm.Button3.Left = 9
                tillfrm.Button3.Visible = True
                tillfrm.Height = tillfrm.Height + 80
                tillfrm.Label1.Top = tillfrm.Label1.Top + 80
                tillfrm.Belopp.Top = tillfrm.Belopp.Top + 80
                tillfrm.ComboBox2.Top = tillfrm.ComboBox2.Top + 80
                tillfrm.Label7.Top = tillfrm.Label7.Top + 80
                tillfrm.CheckBox2.Top = tillfrm.CheckBox2.Top + 80
                tillfrm.Procent.Top = tillfrm.Procent.Top + 80
                tillfrm.Label6.Top = tillfrm.Label6.Top + 80
                tillfrm.Button1.Top = tillfrm.Button1.Top + 80
                tillfrm.Button2.Top = tillfrm.Button2.Top + 80
                tillfrm.ButtonX1.Top = tillfrm.ButtonX1.Top + 80
            End If
        End If

        ' Month-period mode fills ComboBox1 with one cmddatum per month, starting at AvtalFrom.
        ' Each entry has month-and-year text plus the actual date.
        If tillavi = True Then
            tillfrm.ComboBox1.Visible = True
            tillfrm.ComboBox1.Items.Clear()

            resdat = avtdat.AvtalFrom

            Dim dat As cmddatum

            Do
                dat = New cmddatum
                dat.text = GörOmDatum(resdat.ToShortDateString.ToString, Class1.Datumformat.MånadochÅr)
                dat.dat = resdat
                tillfrm.ComboBox1.Items.Add(dat)
                resdat = resdat.AddMonths(1)
            Loop Until resdat.ToShortDateString.ToString > avtdat.AvtalTom
            ' Every month whose short-date text is not after today's is selected in turn. The last
            ' such entry stays selected.
            For Each dat In tillfrm.ComboBox1.Items
                If Date.Now.ToShortDateString >= dat.dat.ToShortDateString.ToString Then
                    tillfrm.ComboBox1.SelectedItem = dat
                End If
            Next

            tillfrm.Label3.Visible = False
            tillfrm.Tom.Visible = False
            tillfrm.From.Visible = False
            tillfrm.CheckBox1.Visible = False
            tillfrm.Label2.Text = "Period för tilläggsavisering:"
        Else
            tillfrm.ComboBox1.Visible = False
            If IsDate(edat) Then
                ' If the agreement ends before the requested first date, the user is warned and
                ' the method returns Nothing without showing the dialog.
                If avtdat.avtal.Tom < edat Then
                    MsgBox("Det går inte skapa ett tillägg p.g.a att första datum för" & newLine _
                           & "tillägget har passerat avtalets t.o.m-datum." & newLine _
                           & "Detta kan beror på att avtalet är aviserat t.o.m detta datum.", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "Skapa tillägg")
                    tillfrm = Nothing
                    Return Nothing
                End If
                tillfrm.Belopp.Text = bel
                tillfrm.ToolTip1.SetToolTip(tillfrm.Label2, "Fr.o.m kan vara tidigast " & edat)
                tillfrm.From.Tag = edat
                tillfrm.From.MinDate = edat
                tillfrm.From.Value = edat
                tillfrm.Tom.MinDate = edat
                ' The sentinel end date means open-ended. CheckBox1 is ticked and Tom is locked at
                ' that value.
                If avtdat.AvtalTom = "9998-12-31" Then
                    tillfrm.CheckBox1.Checked = True
                    tillfrm.Tom.Value = avtdat.AvtalTom
                    tillfrm.Tom.Enabled = False
                Else
                    tillfrm.CheckBox1.Checked = False
                    tillfrm.Tom.Value = avtdat.AvtalTom
                End If
            Else
                If avtdat.AvtalTom = "9998-12-31" Then
                    tillfrm.CheckBox1.Checked = True
                    tillfrm.Tom.Value = avtdat.AvtalTom
                    tillfrm.Tom.Enabled = False
                Else
                    ' Any failure assigning AvtalTom to Tom is swallowed, and the picker keeps its
                    ' current value.
                    Try
                        tillfrm.CheckBox1.Checked = False
                        tillfrm.Tom.Value = avtdat.AvtalTom
                    Catch ex As Exception

                    End Try
                End If
                tillfrm.From.Value = avtdat.AvtalFrom
            End If

            ' From may not be later than the agreement end, when that end is a valid date.
            If IsDate(avtdat.AvtalTom) = True Then
                tillfrm.From.MaxDate = avtdat.AvtalTom
            End If

        End If


        tillfrm.Conn = Conn
        ' A positive bel is written again here. In the edat branch it is written earlier
        ' unconditionally, so a zero or negative bel still reaches the form there.
        If bel > 0 Then
            tillfrm.Belopp.Text = bel
        End If

        tillfrm.progsetting = progsetting

        tillfrm.Kod.Focus()

        ' Passes no preselected code. Change_Tillägg passes the existing one.
        tillfrm.VisaKoder(Nothing, curräg)

        ' Caller-supplied dates override everything set above, and the date controls are locked.
        ' abstom is used whenever absfrom is non-empty.
        If absfrom <> "" Then
            tillfrm.From.Value = absfrom
            tillfrm.Tom.Value = abstom
            tillfrm.From.Enabled = False
            tillfrm.Tom.Enabled = False
            tillfrm.CheckBox1.Enabled = False
        End If


        If tillfrm.ShowDialog = Windows.Forms.DialogResult.OK Then
            procent = 0
            nyttel = tillfrm.Belopp.Text
            ' Index 1 means the amount was entered per month and is stored per year. For example,
            ' 1000 becomes 12000. Change_Tillägg divides by 12 to show it again.
            If tillfrm.ComboBox2.SelectedIndex = 1 Then
                nyttel = nyttel * 12
            End If
            If tillfrm.CheckBox2.Checked = True Then
                procent = tillfrm.Procent.Text
            End If

            ' The dates are stored as culture-dependent short-date text taken from the picker
            ' values.
            resTill = New tillägg(tillfrm.Kod.SelectedItem, tillfrm.From.Value.ToShortDateString().ToString, tillfrm.Tom.Value.ToShortDateString().ToString, nyttel, procent, "")

            ' The index recorded on the placeholder is carried over only under the same company
            ' and mode condition that showed Button3, and only when Button3 has a Tag and the
            ' index has a From value.
            If tillavi = False And progsetting.company = "Företaget AB" Then
                If Not tillfrm.Button3.Tag Is Nothing Then
                    If tillfrm.tillägg.index.from <> "" Then
                        resTill.index = tillfrm.tillägg.index
                    End If
                End If
            End If

            resTill.statligtstöd = tillfrm.CheckBox3.Checked

            ' Flagged rows are kept non-negative. For example, -500 is stored as 500.
            If resTill.statligtstöd = True And resTill.Belopp < 0 Then
                resTill.Belopp = resTill.Belopp * -1
            End If

            resTill.Konto = CType(tillfrm.Kod.SelectedItem, Koder).konto
            ' The chosen unit index is saved so that a later edit knows whether to show the amount
            ' divided by 12.
            resTill.årmånad = tillfrm.ComboBox2.SelectedIndex
            resTill.Text = CType(tillfrm.Kod.SelectedItem, Koder).Namn
            resTill.avitext = tillfrm.MaxBox1.Text.Trim

            Return resTill

        Else
            Return Nothing
        End If
    End Function


    ''' <summary>
    ''' Opens the same dialog prefilled from till and returns a new tillägg built from the edited
    ''' controls. It returns Nothing when the dialog is not closed with OK.
    ''' </summary>
    Public Function Change_Tillägg(ByVal till As tillägg, ByVal avtdat As Avtalsdatum, Optional ByVal äg As Fastägare = Nothing) As tillägg
        Dim tillfrm As New AddTillägg
        Dim resTill As tillägg
        Dim resel As Double = 0
        Dim procent As Double = 0

        tillfrm.Text = "Ändra tillägg"
        Dim kod As Koder = till.Kod
        tillfrm.ägare = äg
        tillfrm.progsetting = progsetting
        tillfrm.ComboBox2.SelectedIndex = till.årmånad
        ' Recurring rows (engång 0) stored per year are shown per month. For example, 12000 with
        ' årmånad 1 shows 1000. One-time rows are shown unchanged.
        If till.engång = 0 Then
            If till.årmånad = 0 Then
                tillfrm.Belopp.Text = till.Belopp
            Else
                tillfrm.Belopp.Text = till.Belopp / 12
            End If
        Else
            tillfrm.Belopp.Text = till.Belopp
        End If
        If IsDate(till.Tom) Then
            tillfrm.Tom.Value = till.Tom
        End If
        If till.Procent > 0 Then
            tillfrm.CheckBox2.Checked = True
            tillfrm.Procent.Text = till.Procent
        End If

        tillfrm.avtdat = avtdat
        If IsDate(avtdat.AviFrom) = True Then
            tillfrm.From.MinDate = avtdat.AviFrom
            tillfrm.ToolTip1.SetToolTip(tillfrm.Label2, "Fr.o.m kan vara tidigast " & avtdat.AviFrom)
            ' A till.From before AviFrom is not applied. From then keeps the picker's value,
            ' which MinDate holds at AviFrom or later.
            If till.From >= avtdat.AviFrom Then
                tillfrm.From.Value = till.From
            End If
        Else
            ' Without an AviFrom date, the agreement start becomes the lower bound and till.From
            ' is applied as-is.
            tillfrm.From.MinDate = avtdat.AvtalFrom
            tillfrm.From.Value = till.From
            tillfrm.ToolTip1.SetToolTip(tillfrm.Label2, "Fr.o.m kan vara tidigast " & avtdat.AvtalFrom)
        End If

        ' Tom shares From's lower bound, so the end can never be set before the earliest allowed
        ' start.
        tillfrm.Tom.MinDate = tillfrm.From.MinDate


        ' A dated agreement caps both pickers at its end. An undated one is treated as open-ended,
        ' with Tom parked at the picker maximum and locked.
        If IsDate(avtdat.AvtalTom) = True Then
            tillfrm.From.MaxDate = avtdat.AvtalTom
            tillfrm.Tom.MaxDate = avtdat.AvtalTom
            tillfrm.Tom.Enabled = True
        Else
            tillfrm.CheckBox1.Checked = True
            tillfrm.Tom.Value = tillfrm.Tom.MaxDate
            tillfrm.Tom.Enabled = False
        End If
        ' The row's own Tom then overrides the agreement-based setting. The sentinel date or a
        ' non-date both mean open-ended, and any other date unlocks Tom.
        If IsDate(till.Tom) = True Then
            If till.Tom = "9998-12-31" Then
                tillfrm.Tom.Value = till.Tom
                tillfrm.CheckBox1.Checked = True
                tillfrm.Tom.Enabled = False
            Else
                tillfrm.CheckBox1.Checked = False
                tillfrm.Tom.Value = till.Tom
                tillfrm.Tom.Enabled = True
            End If
        Else
            tillfrm.Tom.Value = tillfrm.Tom.MaxDate
            tillfrm.CheckBox1.Checked = True
            tillfrm.Tom.Enabled = False
        End If

        tillfrm.ButtonX1.Visible = False
        tillfrm.ButtonX1.Visible = True
        tillfrm.Conn = Conn
        tillfrm.Cancelfrm = True

        tillfrm.From.Focus()

        tillfrm.VisaKoder(kod, äg)
        tillfrm.MaxBox1.Text = till.Text
        tillfrm.MaxBox1.Text = till.avitext
        ' One-time rows (engång -1) keep their dates. Date editing is locked and the per-month or
        ' per-year choice is hidden.
        If till.engång = -1 Then
            tillfrm.From.Enabled = False
            tillfrm.Tom.Enabled = False
            tillfrm.CheckBox1.Enabled = False
            tillfrm.ComboBox2.Visible = False
            tillfrm.Label7.Visible = False
            tillfrm.Label1.Text = "Belopp:"
        End If

        tillfrm.KollaAvtUppg()

        If progsetting.stegversion = 1 Then 'Försteget
            tillfrm.CheckBox3.Visible = False
            tillfrm.CheckBox3.Checked = False
        Else
            tillfrm.CheckBox3.Checked = till.statligtstöd
        End If

        If tillfrm.ShowDialog = Windows.Forms.DialogResult.OK Then

            till.statligtstöd = tillfrm.CheckBox3.Checked

            If till.statligtstöd = True And till.Belopp < 0 Then
                till.Belopp = till.Belopp * -1
            End If
            resel = tillfrm.Belopp.Text
            ' Only recurring rows are scaled. With index 1, an entry of 1000 is saved as 12000.
            ' One-time amounts are saved exactly as entered.
            If till.engång = 0 Then
                If tillfrm.ComboBox2.SelectedIndex = 1 Then
                    resel = resel * 12
                End If
            End If
            procent = 0

            If tillfrm.CheckBox2.Checked = True Then
                procent = tillfrm.Procent.Text
            End If

            ' A ticked CheckBox1 saves the end as the blank pattern ____-__-__ rather than a date.
            ' Both dates here come from the pickers' Text.
            If tillfrm.CheckBox1.Checked = True Then
                resTill = New tillägg(tillfrm.Kod.SelectedItem, tillfrm.From.Text, "____-__-__", resel, procent, "")
            Else
                resTill = New tillägg(tillfrm.Kod.SelectedItem, tillfrm.From.Text, tillfrm.Tom.Text, resel, procent, "")
            End If

            resTill.Konto = CType(tillfrm.Kod.SelectedItem, Koder).konto
            ' engång is carried over from the input, because the dialog never changes it.
            resTill.engång = till.engång
            resTill.statligtstöd = tillfrm.CheckBox3.Checked
            resTill.årmånad = tillfrm.ComboBox2.SelectedIndex
            resTill.Text = CType(tillfrm.Kod.SelectedItem, Koder).Namn
            resTill.avitext = tillfrm.MaxBox1.Text.Trim

            tillfrm.Close()
            Return resTill
        Else
            tillfrm.Close()
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Edits an existing row whose code cannot be changed. The earliest start comes either from the
    ''' agreement's AviFrom and AvtalTom, or from a database lookup. The result keeps the row's
    ''' TillID and AvtalsID.
    ''' </summary>
    Public Function Change_Debrad(ByVal till As tillägg, ByVal avtdat As Avtalsdatum) As tillägg
        Dim tillfrm As New AddTillägg
        Dim rs As Recordset
        Dim sql As String = ""

        tillfrm.Text = "Ändra avtalsrad"
        tillfrm.progsetting = progsetting

        ' Index 0 is fixed and the choice is hidden, so the amount is never rescaled in this
        ' method.
        tillfrm.ComboBox2.SelectedIndex = 0
        tillfrm.ComboBox2.Visible = False

        Dim resTill As tillägg
        Dim kod As Koder = till.Kod

        tillfrm.Belopp.Text = till.Belopp

        If IsDate(till.Tom) Then
            tillfrm.Tom.Value = till.Tom
            tillfrm.Tom.Enabled = True
            tillfrm.CheckBox1.Enabled = True
            tillfrm.CheckBox1.Checked = False
        Else
            tillfrm.CheckBox1.Checked = True
            tillfrm.Tom.Value = "9998-12-31"
            tillfrm.CheckBox1.Enabled = False
            tillfrm.Tom.Enabled = False
        End If
        If till.Procent > 0 Then
            tillfrm.CheckBox2.Checked = True
            tillfrm.Procent.Text = till.Procent
        End If

        tillfrm.avtdat = avtdat
        tillfrm.Kod.Enabled = False
        tillfrm.Button8.Enabled = False
        tillfrm.From.Text = till.From
        ' With an AviFrom date, the lower bound is whichever comes first of AvtalTom and AviFrom.
        If IsDate(avtdat.AviFrom) = True Then 'överlappar
            If avtdat.AvtalTom < avtdat.AviFrom Then
                tillfrm.From.MinDate = avtdat.AvtalTom
                tillfrm.ToolTip1.SetToolTip(tillfrm.Label2, "Fr.o.m kan vara tidigast " & avtdat.AvtalTom)
            Else
                tillfrm.From.MinDate = avtdat.AviFrom
                tillfrm.ToolTip1.SetToolTip(tillfrm.Label2, "Fr.o.m kan vara tidigast " & avtdat.AviFrom)
            End If
        Else 'överlappar ej
            ' The self-join finds rows on every agreement for the same Hyresobjekt-ID, including
            ' this one, that ended before this row's Fromdatum, excluding blank ends. The results
            ' are sorted with the latest end first.
            sql = "SELECT Avtalsrader.Fromdatum, Avtalsrader.[Avtals-ID], Avtalsrader_1.Tomdatum, Avtalsrader_1.[Avtals-ID]"
            sql &= " FROM ((Avtalsrader INNER JOIN Avtal ON Avtalsrader.[Avtals-ID] = Avtal.[Avtals-ID]) INNER JOIN Avtal AS Avtal_1 ON Avtal.[Hyresobjekt-ID] = Avtal_1.[Hyresobjekt-ID]) INNER JOIN Avtalsrader AS Avtalsrader_1 ON Avtal_1.[Avtals-ID] = Avtalsrader_1.[Avtals-ID]"
            sql &= " WHERE (((Avtalsrader.[Avtals-ID])=" & till.AvtalsID & ") AND ((Avtalsrader_1.Tomdatum)<[Avtalsrader].[Fromdatum] And (Avtalsrader_1.Tomdatum)<>'____-__-__'))"
            sql &= " ORDER BY Avtalsrader_1.Tomdatum DESC;"
            rs = New Recordset
            rs.Open(sql, connobj, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic, )
            ' Only the first record is read. If the latest earlier end is the 14th, From may start
            ' on the 15th. With no match, From keeps its default lower bound.
            If rs.EOF = False Then
                tillfrm.From.MinDate = CType(rs.Fields("Tomdatum").Value, Date).AddDays(1)
                tillfrm.ToolTip1.SetToolTip(tillfrm.Label2, "Fr.o.m kan vara tidigast " & tillfrm.From.MinDate.ToShortDateString.ToString)
            End If
            rs.Close()
        End If

        If IsDate(avtdat.AvtalTom) = True Then
            ' When the agreement end lies after both AvtalFrom and AviFrom, the pickers are capped
            ' at that end and the open-ended box and Tom are locked.
            If avtdat.AvtalTom > avtdat.AvtalFrom And avtdat.AvtalTom > avtdat.AviFrom Then
                tillfrm.From.MaxDate = avtdat.AvtalTom
                tillfrm.Tom.MaxDate = avtdat.AvtalTom
                tillfrm.CheckBox1.Enabled = False
                tillfrm.Tom.Enabled = False
            End If
        Else
            tillfrm.CheckBox1.Checked = True
            tillfrm.Tom.Value = tillfrm.Tom.MaxDate
            tillfrm.CheckBox1.Enabled = False
            tillfrm.Tom.Enabled = False
        End If

        tillfrm.Conn = Conn
        tillfrm.Cancelfrm = True

        tillfrm.From.Focus()
        ' The list holds only the row's own code, and Kod is disabled, so the selection cannot
        ' change.
        tillfrm.Kod.Items.Add(kod)
        tillfrm.Kod.SelectedItem = kod
        tillfrm.MaxBox1.Text = till.avitext
        ' Note text is limited to 25 characters in this dialog.
        tillfrm.MaxBox1.MaxLength = 25

        Dim procent As Double
        If tillfrm.ShowDialog = Windows.Forms.DialogResult.OK Then

            procent = 0

            If tillfrm.CheckBox2.Checked = True Then
                procent = tillfrm.Procent.Text
            End If

            ' The amount goes from the Belopp text straight into the constructor, with no
            ' per-month or per-year scaling.
            resTill = New tillägg(kod, tillfrm.From.Text, tillfrm.Tom.Text, tillfrm.Belopp.Text, procent, "")
            If resTill.Tom = "9998-12-31" Then
                resTill.Tom = "____-__-__"
            End If
            ' Identity fields are copied from the input so the caller can match the result to the
            ' original row.
            resTill.TillID = till.TillID
            resTill.AvtalsID = till.AvtalsID
            resTill.Text = CType(tillfrm.Kod.SelectedItem, Koder).Namn
            resTill.avitext = tillfrm.MaxBox1.Text.Trim

            tillfrm.Close()
            Return resTill
        Else
            tillfrm.Close()
            Return Nothing
        End If
    End Function

End Class
