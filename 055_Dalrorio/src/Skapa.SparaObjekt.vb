' Builds a hyresobjekt record from the Skapa form's inputs, saves it, and decides where the form
' goes next. Button4_Click first runs SparaObjekt's field checks. It then queries
' DalrorioMDI.connobj to enforce the licensed maximum of current objects and a unique name, and
' fills and saves the object as AktivtObjekt. After that it loads the andelstal history when brf
' applies, files the object in name order, and asks whether to create another, go on to
' agreements, or close. The TextChanged handlers keep the search tag and the monthly rent label in
' step with their boxes.
Imports ADODB
Imports cl_skapa
Imports cl_teknik
Imports MaxTextBox
Imports cl_sql
Imports scb35b

Partial Public Class Skapa
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The order of steps matters: each check exits before anything is written, so a failure leaves
    ''' no record behind. After the save, AktivtObjekt, AktivFastighet and aktion are set before any
    ''' panel switch or form close reads them.
    ''' </summary>
    Private Sub Button4_Click(sender As Object, e As EventArgs) Handles Button4.Click
        Dim sql As String = ""
        Dim rst As Recordset
        Dim conn As Connection
        Dim crlf As String = vbCrLf
        Dim lokalrubrik As String = "Skapa hyresobjekt"

        ' SparaObjekt only validates and focuses the first bad field; it writes nothing.
        If SparaObjekt() = False Then Exit Sub

        conn = DalrorioMDI.connobj

        ' Rows are grouped by Tom, and only groups whose Tom is the open-ended sentinel or not
        ' earlier than today's short date string are kept. The count read below comes from the
        ' first row returned.
        sql = "SELECT Count(Hyresobjekt.[HyresObjekt-ID]) AS [CountOfHyresObjekt-ID], Hyresobjekt.Tom"
        sql = sql & " FROM Hyresobjekt GROUP BY Hyresobjekt.Tom HAVING (((Hyresobjekt.Tom)='____-__-__' Or (Hyresobjekt.Tom)>='" & System.DateTime.Now.ToShortDateString.ToString & "'));"
        rst = New Recordset

        rst.Open(sql, DalrorioMDI.connobj, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic, CommandTypeEnum.adCmdUnspecified)

        If rst.EOF = False Then
            ' Reaching the licensed maximum disables Button4, so the user cannot retry without
            ' reopening the form.
            If rst.Fields.Item("CountOfHyresObjekt-ID").Value >= DalrorioMDI.progsetting.maxobjekt Then
                MsgBox("Ni kan inte skapa flera hyresobjekt, då Er licens endast tillåter max " & DalrorioMDI.progsetting.maxobjekt & " samtidigt gällande hyresobjekt." & crlf & vbCrLf & "Kontakta supporten för att få mer information.", MsgBoxStyle.Information, lokalrubrik)
                Button4.Enabled = False

                rst.Close()
                Exit Sub
            End If
        End If


        rst.Close()
        rst = Nothing

        ' Single quotes are doubled so the name stays one SQL literal; for example, O'Neil is sent
        ' as O''Neil. Any existing row with that name stops the save.
        sql = "SELECT * FROM Hyresobjekt WHERE Namn = '" & TextBox1.Text.Trim.Replace("'", "''") & "';"

        rst = New ADODB.Recordset

        rst.Open(sql, DalrorioMDI.connobj, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic, CommandTypeEnum.adCmdUnspecified)

        If rst.EOF = False Then
            MsgBox("Det finns redan ett hyresobjekt med detta namn." & vbCrLf & vbCrLf & "Välj ett nytt namn och försök igen.", MsgBoxStyle.Exclamation + vbOKOnly, "Namnet finns redan")
            rst.Close()
            Exit Sub
        End If

        rst.Close()
        rst = Nothing

        Dim valdKategori As Kategori
        Dim valdTyp As Typ
        Dim adress As Fastighetsadress
        Dim objekt As hyresobjekt

        valdKategori = Combo_Kategori.SelectedItem
        valdTyp = Combo_Typ.SelectedItem
        adress = Combo_Adress.SelectedItem


        objekt = New hyresobjekt(TextBox1.Text.Trim)

        objekt.nycklar = New Collection
        objekt.HyresobjektID = 0

        ' The address is copied into a new Fastighetsadress instead of reusing the combo item, and
        ' its AdressID is carried over so the saved object still refers to the same address row.
        Dim temp As Fastighetsadress = New Fastighetsadress(adress.Adress, adress.Postnr, adress.Ort, adress.Kommun, False)
        temp.AdressID = adress.AdressID

        objekt.Adress = temp

        objekt.Lghnr = TextBox4.Text

        objekt.Storlek = 0.0
        ' A non-numeric or empty size leaves Storlek at 0 rather than raising an error from CDbl.
        If IsNumeric(TextBox2.Text) Then objekt.Storlek = CDbl(TextBox2.Text)
        objekt.Våning = TextBox3.Text
        objekt.extra = TextBox17.Text.Trim

        objekt.Kategori = valdKategori
        objekt.Typ = valdTyp
        objekt.pantbrev = New ArrayList
        objekt.Fastighet = adress.Fastighet
        objekt.mätarnummer = TextBox21.Text.Trim

        objekt.exporteratillmobilinfo = CheckBox7.Checked

        objekt.Hyra = TextBox5.Text
        objekt.harbalkong = CheckBox13.Checked
        objekt.haraltan = CheckBox14.Checked
        objekt.From = "1900-01-01"
        If DateTimePicker3.Visible Then
        End If

        ' This sentinel Tom value is the same one the licence query above counts as current, so
        ' the new object counts toward the maximum.
        objekt.tom = "____-__-__"
        objekt.andelstal = 0.0
        objekt.insats = 0.0
        objekt.skapadav = 0
        ' skapadav stays 0 when no user is logged in.
        If Not DalrorioMDI.progsetting.CurrentUser Is Nothing Then objekt.skapadav = DalrorioMDI.progsetting.CurrentUser.ID

        objekt.skapanär = (Now.ToShortDateString & " " & Now.ToShortTimeString)
        objekt.inrefond = New System.Collections.ArrayList


        ' Andelstal and insats are converted only when Ärnumerisk accepts the text; otherwise they
        ' keep the 0.0 set above.
        If Ärnumerisk(TextBox12.Text) Then
            objekt.andelstal = CDbl(TextBox12.Text)
        End If


        If Ärnumerisk(TextBox11.Text) Then
            objekt.insats = CDbl(TextBox11.Text)
        End If

        '### Första sparningen ###

        If Not objekt.Save(DalrorioMDI.connobj, DalrorioMDI.progsetting.loggfunktion, DalrorioMDI.progsetting.CurrentUser) Then objekt = Nothing : Exit Sub


        ' This point is reached only after Save returned True, so AktivtObjekt always holds a
        ' stored object.
        AktivtObjekt = objekt

        AktivtObjekt.andelstalcoll = New System.Collections.ArrayList

        '############ Hämta andelstalshistorik #################
        If DalrorioMDI.progsetting.brf And AktivtObjekt.Kategori.brf Then

            AktivtObjekt.andelstalcoll = New System.Collections.ArrayList

            ' History rows are read newest Fromdatum first. Each becomes a brfandelstal linked
            ' back to AktivtObjekt, with låstav reset to 0. The load runs only when both the
            ' program setting and the chosen category are brf; otherwise andelstalcoll stays
            ' empty.
            sql = "SELECT * FROM Andelstal WHERE [Hyresobjekt-ID] = " & AktivtObjekt.HyresobjektID & " ORDER BY Fromdatum DESC;"

            rst = New Recordset

            rst.Open(sql, DalrorioMDI.connobj, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic, CommandTypeEnum.adCmdUnspecified)


            Dim a_tal As brfandelstal

            While rst.EOF = False
                a_tal = New brfandelstal
                a_tal.ho = AktivtObjekt

                a_tal.id = rst.Fields.Item("AT-ID").Value
                a_tal.tal = rst.Fields.Item("Värde").Value
                a_tal.from = rst.Fields.Item("Fromdatum").Value
                a_tal.tom = rst.Fields.Item("Tomdatum").Value
                a_tal.skapadav = rst.Fields.Item("SkapadAv").Value
                a_tal.skapadnär = rst.Fields.Item("SkapadNär").Value
                a_tal.låstav = 0

                AktivtObjekt.andelstalcoll.Add(a_tal)
                rst.MoveNext()
            End While

            rst.Close()
            rst = Nothing
        End If

        AktivFastighet = objekt.Fastighet

        aktion = aktion & ",1"

        ' hocoll is created on demand so the ordered insert below can run on a property that has
        ' no objects yet.
        If objekt.Fastighet.hocoll Is Nothing Then objekt.Fastighet.hocoll = New HOCollection


        ' The object goes into the global Database_hocoll and is inserted before the first sibling
        ' whose Namn sorts after it. For example, with A and C already present, B is inserted at
        ' C's index, giving A, B, C. If no sibling sorts after it, it is appended.
        If LokalUppdelning = False Then
            Dim found As Boolean = False
            DalrorioMDI.Database_hocoll.Add(objekt)

            For Each ho_key As hyresobjekt In objekt.Fastighet.hocoll
                If objekt.Namn < ho_key.Namn Then
                    found = True
                    objekt.Fastighet.hocoll.Insert(objekt.Fastighet.hocoll.IndexOf(ho_key), objekt)

                    Exit For
                End If
            Next
            If found = False Then objekt.Fastighet.hocoll.Add(objekt)
        End If


        ' FirstCreation True goes straight to the agreement panel with this object. Otherwise the
        ' path depends on LokalUppdelning.
        If FirstCreation = False Then

            If LokalUppdelning = False Then
                Dim res As MsgBoxResult
                If Not DalrorioMDI.progsetting.CurrentUser Is Nothing Then
                    If DalrorioMDI.progsetting.CurrentUser.rights.ChangeAvtal = True Then
                        res = MsgBox("Hyresobjektet " & objekt.Namn & " är sparat." & vbCrLf & vbCrLf & "Vill Ni skapa fler hyresobjekt?" & vbCrLf & "(Nej - Går vidare till 'Skapa avtal')" & vbCrLf & "(Avbryt - Stänger dialogen)", MsgBoxStyle.OkCancel Or MsgBoxStyle.AbortRetryIgnore Or MsgBoxStyle.Question, "Hyresobjekt sparat")
                    Else
                        res = MsgBox("Hyresobjektet " & objekt.Namn & " är sparat." & vbCrLf & vbCrLf & "Vill Ni skapa fler hyresobjekt?", MsgBoxStyle.OkCancel Or MsgBoxStyle.Question, "Hyresobjekt sparat")
                    End If
                Else : res = MsgBox("Hyresobjektet " & objekt.Namn & " är sparat." & vbCrLf & vbCrLf & "Vill Ni skapa fler hyresobjekt?" & vbCrLf & "(Nej - Går vidare till 'Skapa avtal')" & vbCrLf & "(Avbryt - Stänger dialogen)", MsgBoxStyle.OkCancel Or MsgBoxStyle.AbortRetryIgnore Or MsgBoxStyle.Question, "Hyresobjekt sparat")
                End If

                ' Yes or Ok clears the inputs and proposes the next name from HittaNästaHONamn.
                ' AktivtObjekt is cleared and Button_Nästa disabled, so a new object must be saved
                ' before moving on.
                If res = MsgBoxResult.Yes Or res = MsgBoxResult.Ok Then
                    'skapa nytt objekt
                    Label15.Visible = False
                    Label57.Visible = False

                    TextBox1.Text = ""
                    TextBox2.Text = ""
                    TextBox3.Text = ""

                    TextBox4.Text = ""
                    TextBox5.Text = ""


                    TextBox1.Text = HittaNästaHONamn()
                    TextBox1.Focus()

                    AktivtObjekt = Nothing

                    Button_Nästa.Enabled = False


                ElseIf res = MsgBoxResult.No Then
                    ' GetSetting reads the stored application setting and falls back to "False".
                    ' Only the exact string "True" chooses Panel_Avt1 and preselects this object
                    ' in avt_ho.
                    If GetSetting("Dalrorio", "Avtal", "Visa", "False") = "True" Then
                        avt_ho = objekt
                        CurrentPanel = Panel_Avt1
                        StartPanel = Panel_Avt1
                    Else
                        CurrentPanel = Panel_Avt
                        StartPanel = Panel_Avt
                        Button_Nästa.Enabled = True
                    End If

                End If

                ' The form is closed before VisaIMinaObjekt shows the saved object.
                If res = MsgBoxResult.Cancel Then
                    Me.Close()
                    VisaIMinaObjekt(objekt)

                End If
            Else 'Från lokal uppdelning

                ' For a local split, the caller is left with the new object in AktivtObjekt when
                ' the form closes.
                AktivtObjekt = objekt

                Me.Close()

            End If


        Else    'Från fakturering

            avt_ho = objekt
            CurrentPanel = Panel_Avt
            Button_Nästa.Enabled = True

        End If

    End Sub

    Private Sub TextBox1_TextChanged(sender As Object, e As EventArgs) Handles TextBox1.TextChanged
        ' The search control's Tag mirrors the name box on every change.
        Sök_Objekt.Tag = TextBox1.Text

    End Sub

    ''' <summary>
    ''' Returns True only when every check passes. On the first failing field it focuses that
    ''' control and returns the default False, so checks are reported one at a time.
    ''' </summary>
    Private Function SparaObjekt() As Boolean
        Dim resultat As Boolean = False


        If Trim(TextBox1.Text) = "" Then
            TextBox1.Focus()

            Exit Function
        End If

        If Trim(TextBox5.Text) = "" Then
            TextBox5.Focus()

            Exit Function
        End If

        If Combo_Adress.SelectedItem Is Nothing Then
            Combo_Adress.Focus()
            Exit Function
        End If

        If Combo_Typ.SelectedItem Is Nothing Then
            Combo_Typ.Focus()
            Exit Function
        End If

        If Combo_Kategori.SelectedItem Is Nothing Then
            Combo_Kategori.Focus()

            Exit Function
        End If

        ' The andelstal box is checked only when it is visible and enabled. Text that CDbl cannot
        ' convert fails. An empty box is set to "0" and still fails, so the user has to confirm
        ' and save again.
        If TextBox12.Visible = True And TextBox12.Enabled = True Then

            If Trim(TextBox12.Text) <> "" Then
                Try
                    Dim res As Double = CDbl(TextBox12.Text.Trim)
                Catch ex As Exception
                    TextBox12.Focus()
                    Exit Function
                End Try
            Else
                TextBox12.Text = "0"
                TextBox12.Focus()
                Exit Function
            End If
        End If

        resultat = True


        Return resultat

    End Function

    ''' <summary>
    ''' Follows the same pattern for a property: both name boxes must be filled, and at least one of
    ''' MaxBox4/MaxBox5 when stegversion is above 1. ComboBox2 needs a selection, and ListView1 must
    ''' hold at least one object; that last failure focuses Button2.
    ''' </summary>
    Private Function SparaFastighet() As Boolean
        Dim resultat As Boolean = False
        Dim sql As String
        Dim rst As Recordset


        If Trim(MaxBox1.Text) = "" Then
            MaxBox1.Focus()

            Exit Function
        End If

        If Trim(MaxBox2.Text) = "" Then
            MaxBox2.Focus()

            Exit Function
        End If

        If MaxBox4.Text.Trim = "" And MaxBox5.Text.Trim = "" And DalrorioMDI.progsetting.stegversion > 1 Then
            MaxBox4.Focus()

            Exit Function
        End If

        If ComboBox2.SelectedItem Is Nothing Then
            Exit Function
        End If

        'kolla om det finns objekt
        If ListView1.Items.Count = 0 Then
            Button2.Focus()

            Exit Function
        End If

        resultat = True

        Return resultat

    End Function

    Private Sub TextBox5_TextChanged(sender As Object, e As EventArgs) Handles TextBox5.TextChanged
        'hyra
        Månadshyra.Text = "0,00 kr/månad"

        ' The yearly rent is divided by 12 and rounded half up with Fix. For example, 10000 gives
        ' 833.33 + 0.5, truncated to 833, and 10002 gives 834. Non-numeric text leaves the 0,00
        ' default.
        If IsNumeric(TextBox5.Text) Then Månadshyra.Text = Format(Fix(CDbl(TextBox5.Text) / 12 + 0.5), "##,##0") & " kr/månad"

    End Sub

    Private Sub Combo_Adress_Click(sender As Object, e As EventArgs) Handles Combo_Adress.Click

    End Sub

    Private Sub Combo_Kategori_Click(sender As Object, e As EventArgs) Handles Combo_Kategori.Click

    End Sub

    Private Sub Combo_Typ_Click(sender As Object, e As EventArgs) Handles Combo_Typ.Click

    End Sub
End Class
