' Drives a multi-step wizard form: LoadPanelProperties hides every step panel, shows the one
' passed in, and sets the header text, the Next/Back buttons and the date pickers for that step.
' The steps cover terminating a contract (Panel_Avt to Panel_Avt3), splitting one rental object
' (Panel_Lok1, Panel_Lok2), merging several objects (Panel_Lok3, Panel_Lok4) and a final actions
' page (Panel_Åtg). The steps read state kept on the form, such as the active object and contract,
' the object being split or merged, and the collections of replacement or merge objects, so that
' state must be set before the matching panel is loaded. Some steps query the database through
' ADODB recordsets to find contract end dates, invoiced periods, unreturned keys and unpaid
' deposits.
Imports MaxTextBox.MaxTextBox
Imports ADODB
Partial Public Class frmUppsägning
    Inherits System.Windows.Forms.Form



    ''' <summary>
    ''' Objects picked for merging; the Panel_Lok4 step lists each one, and Next there is enabled
    ''' only when at least two are held and a replacement object is set.
    ''' </summary>
    Public Property LokalSammanslagningsobjekt As cl_skapa.HOCollection
    ''' <summary>
    ''' New objects that replace the one being split; the Panel_Lok2 step enables Next only when
    ''' this holds at least one item.
    ''' </summary>
    Public Property Lokaluppdhocoll As cl_skapa.HOCollection


    ''' <summary>
    ''' Shows one step. Next is reset to image 1 and the "Nästa sida" tooltip before the branch, so
    ''' only the Panel_Åtg and Panel_Avt3 branches switch it to image 2 with an execute tooltip. A
    ''' panel that matches no branch leaves every listed panel hidden.
    ''' </summary>
    Private Sub LoadPanelProperties(ByVal pan As Panel)
        ' CR+LF pair used to put tenant names on separate lines and to separate paragraphs in the
        ' summary text.
        Dim vbcrlf As String = Chr(13) & Chr(10)
        Button_Nästa.ImageIndex = 1
        ToolTip1.SetToolTip(Button_Nästa, "Nästa sida")

        ' Every panel is hidden first, so only the panel chosen below ends up visible.
        Panel_Avt.Visible = False
        Panel_Avt1.Visible = False
        Panel_Avt2.Visible = False
        Panel_Avt3.Visible = False

        Panel_Lok.Visible = False
        Panel_Lok1.Visible = False
        Panel_Lok11.Visible = False
        Panel_Lok2.Visible = False
        Panel_Lok3.Visible = False
        Panel_Lok4.Visible = False

        Panel_Åtg.Visible = False

        ' On this first page of the premises flow, both navigation buttons start disabled.
        If pan Is Panel_Lok Then
            pan.Visible = True
            PictureBox1.Image = ImageList2.Images(2)
            Label1.Text = "Förändring av lokalytor"
            Label33.Text = "Välkommen"
            Label33.Visible = True
            Button_Nästa.Enabled = False
            Button_Tillbaka.Enabled = False
            SättTabIndex(pan)

        ElseIf pan Is Panel_Lok11 Then
            pan.Visible = True
            Label33.Text = "Ange eventuell information om ombyggnationen."
            Button_Nästa.Enabled = True
            Button_Tillbaka.Enabled = True
            SättTabIndex(pan)

        ElseIf pan Is Panel_Lok1 Then
            ' Next starts disabled on this page.
            pan.Visible = True
            Label33.Text = "Välj objekt som skall delas."
            Button_Nästa.Enabled = False
            Button_Tillbaka.Enabled = True
            SättTabIndex(pan)

        ElseIf pan Is Panel_Lok2 Then
            pan.Visible = True
            Label33.Text = "Skapa de objekt som skall ersätta det befintliga."
            ' Size is formatted as a whole number with digit grouping, so for example 1234.6
            ' becomes "1 235 m²" or "1,235 m²" depending on the culture.
            Label20.Text = Uppdelningsobjekt.Namn & ", " & Uppdelningsobjekt.Kategori.Namn & " " & Uppdelningsobjekt.Typ.Namn & " " & Format(Uppdelningsobjekt.Storlek, "##,##0") & " m²"
            Label26.Text = ""
            ' The earliest replacement day is the day after the first upcoming contract's Tom. If
            ' there is none, it is the day after the current contract's Tom, and if there is no
            ' current contract either, the day after the object's From.
            If Uppdelningsobjekt.kommandeavtal.Count > 0 Then
                ' MinDate is set before Value, and Value gets the same day, so the assignment
                ' always stays within the picker's range.
                DateTimePicker3.MinDate = CDate(Uppdelningsobjekt.kommandeavtal(0).Tom).AddDays(1)
                DateTimePicker3.Value = CDate(Uppdelningsobjekt.kommandeavtal(0).Tom).AddDays(1)
                Label26.Text = "Kommande avtal är uppsagt fr.o.m. " & CDate(Uppdelningsobjekt.kommandeavtal(0).Tom).ToShortDateString & " och kan ersättas tidigast " & CDate(Uppdelningsobjekt.kommandeavtal(0).Tom).AddDays(1).ToShortDateString & "."
            ElseIf Uppdelningsobjekt.nuvarandeavtal IsNot Nothing Then
                DateTimePicker3.MinDate = CDate(Uppdelningsobjekt.nuvarandeavtal.Tom).AddDays(1)
                DateTimePicker3.Value = CDate(Uppdelningsobjekt.nuvarandeavtal.Tom).AddDays(1)
                Label26.Text = "Nuvarande avtal är uppsagt fr.o.m. " & CDate(Uppdelningsobjekt.nuvarandeavtal.Tom).ToShortDateString & " och kan ersättas tidigast " & CDate(Uppdelningsobjekt.nuvarandeavtal.Tom).AddDays(1).ToShortDateString & "."
            Else
                DateTimePicker3.MinDate = CDate(Uppdelningsobjekt.From).AddDays(1)
                ' For a vacant object, the picker defaults to today unless today is earlier than
                ' the first allowed day.
                If Date.Now < CDate(Uppdelningsobjekt.From).AddDays(1) Then
                    DateTimePicker3.Value = CDate(Uppdelningsobjekt.From).AddDays(1)
                Else
                    DateTimePicker3.Value = Date.Now
                End If
                Label26.Text = "Objektet är ledigt och kan ersättas tidigast " & CDate(Uppdelningsobjekt.From).AddDays(1).ToShortDateString & "."
            End If
            Label26.Visible = True
            Button_Tillbaka.Enabled = True
            Button_Nästa.Enabled = False
            ' A split can only move on once at least one replacement object has been created.
            If Lokaluppdhocoll.Count > 0 Then
                Button_Nästa.Enabled = True
            End If

        ElseIf pan Is Panel_Åtg Then
            pan.Visible = True
            Button_Nästa.ImageIndex = 2
            ToolTip1.SetToolTip(Button_Nästa, "Genomför")
            Label33.Text = "Åtgärder"
            Label33.Visible = True
            Button_Nästa.Enabled = True
            Button_Tillbaka.Enabled = True
            SättTabIndex(pan)

        ElseIf pan Is Panel_Avt Then
            pan.Visible = True
            Label33.Text = "Välkommen"
            Label33.Visible = True
            Button_Nästa.Enabled = True
            Button_Tillbaka.Enabled = False
            SättTabIndex(pan)

        ElseIf pan Is Panel_Lok3 Then
            pan.Visible = True
            Label33.Text = "Välj vilka objekt som skall slås samman."
            Button_Nästa.Enabled = False
            Button_Tillbaka.Enabled = True
            SättTabIndex(pan)

        ElseIf pan Is Panel_Lok4 Then
            Dim itm As ListViewItem
            Dim sql As String
            Dim rs As Recordset
            Dim hyresbjekt As cl_skapa.hyresobjekt
            ' Starts at a very early floor so that any real contract end date found below replaces
            ' it.
            Dim hyresobjektMaxDatum As Date = CDate("1900-01-01")
            sql = ""
            Label33.Text = "Ange det nya objektet som skall ersätta de befintliga."
            ListView5.Items.Clear()
            ' Each merge candidate becomes a list row with name, category, type and size; the
            ' object itself is kept in Tag.
            For Each hyresbjekt In LokalSammanslagningsobjekt
                itm = ListView5.Items.Add(hyresbjekt.Namn)
                itm.SubItems.Add(hyresbjekt.Kategori.Namn)
                itm.SubItems.Add(hyresbjekt.Typ.Namn)
                itm.SubItems.Add(Format(hyresbjekt.Storlek, "##,##0") & " m²")
                itm.Tag = hyresbjekt

                ' The latest end date is taken from the upcoming contract's Tom when both the
                ' current and the upcoming contracts are terminated, or from the current Tom when
                ' there is no upcoming contract. If the upcoming contract is not terminated, the
                ' object adds no date and no "t.o.m." column.
                If hyresbjekt.nuvarandeavtal IsNot Nothing Then
                    If hyresbjekt.nuvarandeavtal.Uppsagt = True Then
                        If hyresbjekt.kommandeavtal.Count > 0 Then
                            If hyresbjekt.kommandeavtal(0).Uppsagt = True Then
                                itm.SubItems.Add("t.o.m. " & hyresbjekt.kommandeavtal(0).Tom)
                                If CDate(hyresbjekt.kommandeavtal(0).Tom) > hyresobjektMaxDatum Then
                                    hyresobjektMaxDatum = CDate(hyresbjekt.kommandeavtal(0).Tom)
                                End If
                            End If
                        Else
                            itm.SubItems.Add("t.o.m. " & hyresbjekt.nuvarandeavtal.Tom)
                            If CDate(hyresbjekt.nuvarandeavtal.Tom) > hyresobjektMaxDatum Then
                                hyresobjektMaxDatum = CDate(hyresbjekt.nuvarandeavtal.Tom)
                            End If
                        End If
                    End If
                ElseIf hyresbjekt.kommandeavtal IsNot Nothing Then
                    If hyresbjekt.kommandeavtal.Count > 0 Then
                        If hyresbjekt.kommandeavtal(0).Uppsagt = True Then
                            itm.SubItems.Add("t.o.m. " & hyresbjekt.kommandeavtal(0).Tom)
                            If CDate(hyresbjekt.kommandeavtal(0).Tom) > hyresobjektMaxDatum Then
                                hyresobjektMaxDatum = CDate(hyresbjekt.kommandeavtal(0).Tom)
                            End If

                        End If
                    Else
                        Dim uppsdatum As String = ""
                        ' Reads every contract row for this object and keeps the greatest
                        ' Tomdatum, comparing the values as text; uppsdatum stays empty when no
                        ' rows come back.
                        sql = "SELECT Avtal.[Hyresobjekt-ID], Avtal.[Avtals-ID], Avtal.Fromdatum, Avtal.Tomdatum"
                        sql = sql & " From Avtal WHERE (((Avtal.[Hyresobjekt-ID])=" & hyresbjekt.HyresobjektID & "));"
                        rs = New Recordset
                        rs.Open(sql, DalrorioMDI.connobj, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                        If rs.EOF = False Then
                            Do While rs.EOF = False
                                If rs.Fields("Tomdatum").Value > uppsdatum Then
                                    uppsdatum = rs.Fields("Tomdatum").Value
                                End If
                                rs.MoveNext()
                            Loop
                        End If
                        rs.Close()
                        rs = Nothing
                        ' An empty uppsdatum leaves the running maximum unchanged; otherwise the
                        ' text value is compared with the maximum's short-date text.
                        If uppsdatum <> "" And uppsdatum > hyresobjektMaxDatum.ToShortDateString Then
                            hyresobjektMaxDatum = CDate(uppsdatum)
                        End If
                    End If
                Else
                    ' Used when the object has neither a current contract nor an upcoming-contract
                    ' collection; it repeats the same table search as above.
                    Dim uppsdatum As String = ""
                    sql = "SELECT Avtal.[Hyresobjekt-ID], Avtal.[Avtals-ID], Avtal.Fromdatum, Avtal.Tomdatum"
                    sql = sql & " From Avtal WHERE (((Avtal.[Hyresobjekt-ID])=" & hyresbjekt.HyresobjektID & "));"
                    rs = New Recordset
                    rs.Open(sql, DalrorioMDI.connobj, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                    If rs.EOF = False Then
                        Do While rs.EOF = False
                            If rs.Fields("Tomdatum").Value > uppsdatum Then
                                uppsdatum = rs.Fields("Tomdatum").Value
                            End If
                            rs.MoveNext()
                        Loop
                    End If
                    rs.Close()
                    rs = Nothing
                    If uppsdatum <> "" And uppsdatum > hyresobjektMaxDatum.ToShortDateString Then
                        hyresobjektMaxDatum = CDate(uppsdatum)
                    End If

                End If
            Next
            ' If no object yielded any end date, the label and picker show the initial floor and
            ' the day after it.
            Label40.Text = "Avtalen för ovanstående objekt sträcker sig t.o.m " & hyresobjektMaxDatum.ToShortDateString & " och kan ersättas tidigast " & hyresobjektMaxDatum.AddDays(1).ToShortDateString & "."
            Label40.Visible = True
            ' The merged object can start no earlier than the day after the latest end date among
            ' all merged objects.
            DateTimePicker4.MinDate = hyresobjektMaxDatum.AddDays(1)
            DateTimePicker4.Value = hyresobjektMaxDatum.AddDays(1)
            Button_Tillbaka.Enabled = True
            Button_Nästa.Enabled = False
            ' Next needs at least two objects to merge and a replacement object chosen.
            If LokalSammanslagningsobjekt.Count >= 2 And Sammanslagningsobjekt IsNot Nothing Then
                Button_Nästa.Enabled = True
            End If
            pan.Visible = True

        ElseIf pan Is Panel_Avt1 Then
            Label33.Text = "Välj hyresobjekt för uppsägning."
            pan.Visible = True
            Button_Nästa.Enabled = False
            Button_Tillbaka.Enabled = True
            ' When the wizard was opened directly on this step, there is nothing to go back to, so
            ' Back is disabled.
            If StartPanel Is Panel_Avt1 Then Button_Tillbaka.Enabled = False
            If AktivtObjekt IsNot Nothing Then
                Button_Nästa.Enabled = True
            End If
            SättTabIndex(pan)
            ' Called even when AktivtObjekt is Nothing; in that case Next stays disabled.
            VisaAvtalsObjekt(AktivtObjekt)

        ElseIf pan Is Panel_Avt2 Then
            Dim andrastra As String
            Dim rs As Recordset
            andrastra = ""
            Label33.Text = "Ange datum för uppsägning."
            pan.Visible = True
            ' The termination is counted from today.
            DateTimePicker1.Value = Date.Now
            Label28.Text = AktivtObjekt.Namn
            Label25.Text = AktivtAvtal.Nr
            Label32.Text = AktivtAvtal.From
            Label31.Text = AktivtAvtal.Upps.Namn
            Label29.Text = ""

            ' Tenant names are joined, each followed by CR+LF; the line after removes the final
            ' two-character pair.
            For Each hgs As cl_skapa.hyresgäst In AktivtAvtal.Hyresgäster
                Label29.Text = Label29.Text & hgs.Namn & vbcrlf
            Next
            Label29.Text = Label29.Text.Substring(0, Label29.Text.Length - 2)
            Button_Nästa.Enabled = True
            Button_Tillbaka.Enabled = True

            Label15.Visible = False
            Button2.Visible = False

            ' The earliest move-out date is the last day of the current month plus the notice
            ' months, then moved to that month's end. For example, from the 10th of a 30-day month
            ' with 3 months' notice: the month end plus 3 months lands on the 30th, and if that
            ' month has 31 days the loop moves it to the 31st.
            Dim utgsttidigast As Date

            If DateTimePicker1.Value.Day = DateTime.DaysInMonth(DateTimePicker1.Value.Year, DateTimePicker1.Value.Month) Then
                utgsttidigast = DateTimePicker1.Value.AddMonths(AktivtAvtal.Upps.Månader)
            Else
                ' Builds year-month-lastday text for the current month and parses it with CDate
                ' before adding the notice months.
                Dim datumtest As String = Year(DateTimePicker1.Value) & "-" & Month(DateTimePicker1.Value) & "-" & DateTime.DaysInMonth(DateTimePicker1.Value.Year, DateTimePicker1.Value.Month)
                utgsttidigast = CDate(datumtest).AddMonths(AktivtAvtal.Upps.Månader)
            End If

            Do While utgsttidigast.Day <> DateTime.DaysInMonth(utgsttidigast.Year, utgsttidigast.Month)
                utgsttidigast = utgsttidigast.AddDays(1)
            Loop


            ' A contract whose Tom is not the '____-__-__' pattern and is later than the computed
            ' date pushes the earliest date to that Tom. The comparison is made on short-date
            ' text.
            If AktivtAvtal.Tom <> "____-__-__" Then
                If utgsttidigast.ToShortDateString < AktivtAvtal.Tom Then
                    utgsttidigast = CDate(AktivtAvtal.Tom)
                End If
            End If


            ' The computed date is raised to the picker's current minimum if it falls below it.
            If utgsttidigast < DateTimePicker2.MinDate Then
                DateTimePicker2.Value = DateTimePicker2.MinDate
            Else
                DateTimePicker2.Value = utgsttidigast
            End If
            Label46.Visible = False
            ' Latest invoice period end for this contract among rows with Backad = 0; the
            ' descending sort puts it in the first row.
            andrastra = "SELECT Tom FROM Avier WHERE [Avtals-ID] = " & AktivtAvtal.ID & " AND Backad = 0 ORDER BY Tom DESC;"
            rs = New Recordset
            ' This query uses the connection set through the conn property, while the other
            ' queries here use DalrorioMDI.connobj.
            rs.Open(andrastra, myconn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
            If rs.EOF = False Then
                Label46.Text = "Avisering har skett t.o.m " & rs.Fields("Tom").Value
                Label46.Visible = True
                ' If invoicing already reaches or passes the earliest date, the termination date
                ' is forced to the invoiced end and Label15 is shown. Otherwise only the picker's
                ' minimum is raised to the invoiced end.
                If rs.Fields("Tom").Value >= utgsttidigast.ToShortDateString.ToString Then
                    DateTimePicker2.MinDate = CDate(rs.Fields("Tom").Value)
                    DateTimePicker2.Value = CDate(rs.Fields("Tom").Value)
                    Label15.Visible = True
                ElseIf rs.Fields("Tom").Value <= utgsttidigast.ToShortDateString.ToString Then
                    DateTimePicker2.MinDate = CDate(rs.Fields("Tom").Value)
                End If
            End If
            rs.Close()
            rs = Nothing

            ' With stegversion above 1, Label15 and Button2 are shown whatever the invoice check
            ' found.
            If DalrorioMDI.progsetting.stegversion > 1 Then
                Label15.Visible = True
                Button2.Visible = True
            End If

            SättTabIndex(pan)

        ElseIf pan Is Panel_Avt3 Then
            Label33.Text = "Summering."
            Button_Nästa.ImageIndex = 2
            ToolTip1.SetToolTip(Button_Nästa, "Säg upp avtal")

            Label55.Visible = False
            ' Label55 is shown only when the contract's Betsätt is "ag".
            If AktivtAvtal.Betsätt = "ag" Then
                Label55.Visible = True
            End If

            Label57.Visible = False
            Button8.Visible = False

            ' Total number of unreturned keys: the antal values of the Nycklar rows for this
            ' object whose return date is blank or the mask pattern are added up. For example,
            ' rows with 2 and 1 give 3 and the plural message.
            Dim nyclkar As Integer = 0

            If DalrorioMDI.progsetting.stegversion > 1 Then
                Dim sql As String
                sql = "SELECT * FROM Nycklar WHERE [Hyresobjekt-ID] = " & AktivtAvtal.Hyresobjekt.HyresobjektID & " AND (återlämnaddatum = '____-__-__' OR återlämnaddatum = '');"
                Dim rs As New Recordset
                rs.Open(sql, DalrorioMDI.connobj, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)

                Do While rs.EOF = False
                    nyclkar = nyclkar + rs.Fields("antal").Value

                    rs.MoveNext()
                Loop
                rs.Close()
                rs = Nothing


                ' A total of 1 gets the singular text and more than 1 gets the count; zero leaves
                ' Label57 and Button8 hidden.
                If nyclkar > 0 Then
                    If nyclkar = 1 Then
                        Label57.Text = "Det finns 1 EJ återlämnad nyckel på detta objekt."
                    End If
                    If nyclkar > 1 Then
                        Label57.Text = "Det finns " & nyclkar & " EJ återlämnade nycklar på detta objekt."
                    End If
                    Label57.Visible = True
                    Button8.Visible = True
                End If

            End If

            Label56.Visible = False
            Button7.Visible = False

            ' CheckBox5 is made visible only for one configured company setting value; this step
            ' never hides it.
            If DalrorioMDI.progsetting.company = "Exempelkunden AB" Then
                CheckBox5.Visible = True

            End If


            If DalrorioMDI.progsetting.stegversion > 1 Then
                Dim sql As String
                ' Any deposit row for the contract with an empty or mask-pattern repayment date
                ' shows Label56 and enables Button7.
                sql = "SELECT * FROM Deposition WHERE [Avtals-ID] = " & AktivtAvtal.ID & " AND (återbetaldnär = '____-__-__' OR återbetaldnär = '' OR återbetaldnär = '    -  -');"
                Dim rs As New Recordset
                rs.Open(sql, DalrorioMDI.connobj, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)

                If rs.EOF = False Then
                    Label56.Visible = True
                    Button7.Visible = True
                    Button7.Enabled = True
                End If
                rs.Close()
                rs = Nothing
            End If
            ' This replaces the "Summering." header set at the start of this branch.
            Label33.Text = "Säg upp avtalet."
            ' The contract's Tom is shown as the termination date and must parse as a date here,
            ' because the vacancy date is Tom plus one day.
            Label17.Text = "Avtalet avseende hyresobjekt " & AktivtObjekt.Namn & " sägs upp fr.o.m " & AktivtAvtal.Tom & "." & vbcrlf & vbcrlf
            Label17.Text = Label17.Text & "Hyresobjektet blir ledigt fr.o.m " & CDate(AktivtAvtal.Tom).AddDays(1).ToShortDateString.ToString & "."
            CheckBox2.Text = "Efter att avtalet är uppsagt vill jag skapa ett nytt avtal för hyresobjektet " & AktivtObjekt.Namn & "."
            pan.Visible = True
            Button_Nästa.Enabled = True
            Button_Tillbaka.Enabled = True
        End If
    End Sub

    Public Property Database_upps() As cl_skapa.UppsCollection
        Get
            Return MyUppsCollection
        End Get
        Set(ByVal value As cl_skapa.UppsCollection)
            MyUppsCollection = value
        End Set
    End Property

    Public Property AktivtObjekt() As cl_skapa.hyresobjekt
        Get
            Return MyCurrObj
        End Get
        Set(ByVal value As cl_skapa.hyresobjekt)
            MyCurrObj = value
        End Set
    End Property

    ''' <summary>
    ''' Connection used by the invoice query in the Panel_Avt2 step.
    ''' </summary>
    Public Property conn() As Connection
        Get
            Return myconn
        End Get
        Set(ByVal value As Connection)
            myconn = value
        End Set
    End Property

    ''' <summary>
    ''' Must be set before Panel_Lok2 is shown, because that step reads its name, category, type,
    ''' size, contracts and From date without null checks.
    ''' </summary>
    Public Property Uppdelningsobjekt() As cl_skapa.hyresobjekt
        Get
            Return myUppdelninsobjekt
        End Get
        Set(ByVal value As cl_skapa.hyresobjekt)
            myUppdelninsobjekt = value
        End Set
    End Property

    ''' <summary>
    ''' The merge step's Next stays disabled while this is Nothing.
    ''' </summary>
    Public Property Sammanslagningsobjekt() As cl_skapa.hyresobjekt
        Get
            Return mySammanslagningsobjekt
        End Get
        Set(ByVal value As cl_skapa.hyresobjekt)
            mySammanslagningsobjekt = value
        End Set
    End Property

    Public Property Uppdelningsdatum() As Date
        Get
            Return myUppdelningsdatum
        End Get
        Set(ByVal value As Date)
            myUppdelningsdatum = value
        End Set
    End Property

    Public Property Uppdelningsavtal() As cl_skapa.avtal
        Get
            Return myUppdelningsavtal
        End Get
        Set(ByVal value As cl_skapa.avtal)
            myUppdelningsavtal = value
        End Set
    End Property

End Class
