''' <summary>
''' One row in a payment-registration list: it shows a notice's tenant, object, number, due date,
''' period and remaining amount, and lets the user mark the notice fully or partly paid, type an
''' amount, and pick a payment method and a date. The owner fills the row through properties such as
''' hyg, hob, avinr, curravi and avirest, adds payment methods with Addbetsätt, and listens to its
''' events. The paid amount is kept in betalt, which FULLBET_Click, DELBET_Click and
''' BELOPP_TextChanged rewrite in a fixed order, and GodkännClick is raised each time betalt may
''' have changed. Clearing the collection flag on curravi saves the notice through connobj, so the
''' owner must set connobj before that can happen.
''' </summary>
Public Class ctrl_Betalning
    Inherits System.Windows.Forms.UserControl
    Private myavibelopp As Double
    Private myfullbetald As Boolean
    Private mydelbetald As Boolean
    Private myavinr As String
    ''' <summary>
    ''' Amount the user has registered as paid on this row, or 0 when neither payment box gives an
    ''' amount.
    ''' </summary>
    Private mybetalt As Double
    Private myindex As Integer
    Private myhg As cl_skapa.hyresgäst
    Private myho As cl_skapa.hyresobjekt
    Private myavirest As Double
    Private myavi As Notice
    Private myanteckning As String = ""
    Private mybetsätt As cl_skapa.betalningssätt
    Private myperiodvisare As Boolean
    Private mylångperiod As String = ""
    Private myångrad As Boolean
    Private myångraddatum As String = ""
    Private mybetaldatum As String
    Private mysynlig As Boolean
    Private myperbet As ctrl_Betalning
    Private mysamavier As Collection
    ''' <summary>
    ''' Connection passed to curravi.Save when the collection flag is cleared, in Button1_Click and
    ''' PictureBox3_Click.
    ''' </summary>
    Public connobj As ADODB.Connection
    Public krediterad As Boolean = False
    Public interim As Boolean = False
    Public nocalcinterim As Boolean = False


    ''' <summary>
    ''' Raised on a mouse press on any of the row's text labels and when BELOPP gets focus,
    ''' including the Focus call in DELBET_Click.
    ''' </summary>
    Public Event KlickadePåBet(ByVal bet As ctrl_Betalning)
    ''' <summary>
    ''' Raised after every step that may change betalt, so the owner can recompute totals from that
    ''' property.
    ''' </summary>
    Public Event GodkännClick(ByVal bet As ctrl_Betalning)
    Public Event EjGodkännClick(ByVal bet As ctrl_Betalning)
    Public Event Klickadepåvisasamaviseradeavier(ByVal bet As ctrl_Betalning)
    Public Event Visaalla()

    Public orgbetsätt As String = ""
    Public motkonto As String = ""
    Public motkontotext As String = ""
    Public depid As Long = 0
    Public aviradid As Long = 0

    Public Sub New()
        InitializeComponent()
    End Sub

    Public Property idx() As Integer
        Get
            Return myindex
        End Get
        Set(ByVal Value As Integer)
            myindex = Value
        End Set
    End Property
    Public Property samavier() As Collection
        Get
            Return mysamavier
        End Get
        Set(ByVal Value As Collection)
            mysamavier = Value
        End Set
    End Property
    Public Property perbet() As ctrl_Betalning
        Get
            Return myperbet
        End Get
        Set(ByVal Value As ctrl_Betalning)
            myperbet = Value
        End Set
    End Property
    ''' <summary>
    ''' Button1 shows image 1 when true and image 0 when false.
    ''' </summary>
    Public Property synlig() As Boolean
        Get
            Return mysynlig
        End Get
        Set(ByVal Value As Boolean)
            mysynlig = Value
            If Value Then
                Button1.ImageIndex = 1
            Else
                Button1.ImageIndex = 0
            End If
        End Set
    End Property
    Public Property ångrad() As Boolean
        Get
            Return myångrad
        End Get
        Set(ByVal Value As Boolean)
            myångrad = Value
        End Set
    End Property
    Public Property ångraddatum() As String
        Get
            Return myångraddatum
        End Get
        Set(ByVal Value As String)
            myångraddatum = Value
        End Set
    End Property
    ''' <summary>
    ''' The notice must be set after avinr, because the setter appends "T" to whatever AVI shows and
    ''' avinr overwrites AVI. Setting it twice on a supplementary notice appends a second "T". Value
    ''' must not be Nothing, since its members are read at once.
    ''' </summary>
    Public Property curravi() As Notice
        Get
            Return myavi
        End Get
        Set(ByVal Value As Notice)
            PictureBox3.Visible = False
            myavi = Value
            FFDATUM.Text = myavi.ffdatum
            PERIOD.Text = myavi.period
            If myavi.Tilläggsavi Then
                AVI.Text = AVI.Text & "T"
            End If
            ' Only an inkasso value of exactly 1 shows the collection icon; PictureBox3 is hidden
            ' first so any other value leaves it hidden.
            If myavi.inkasso = 1 Then
                PictureBox3.Visible = True
            End If
        End Set
    End Property
    Public Property betalt() As Double
        Get
            Return mybetalt
        End Get
        Set(ByVal Value As Double)
            mybetalt = Value
        End Set
    End Property

    Public Property anteckning() As String
        Get
            Return myanteckning
        End Get
        Set(ByVal Value As String)
            myanteckning = Value
        End Set
    End Property
    Public Property avibelopp() As Double
        Get
            Return myavibelopp
        End Get
        Set(ByVal Value As Double)
            myavibelopp = Value
        End Set
    End Property
    ''' <summary>
    ''' Also writes BELOPP, which raises BELOPP_TextChanged; that handler resets betalt to 0 unless
    ''' DELBET is checked, and then raises GodkännClick.
    ''' </summary>
    Public Property avirest() As Double
        Get
            Return myavirest
        End Get
        Set(ByVal Value As Double)
            myavirest = Value
            ' Rounds to whole kronor with group separators, so 12345.6 shows as 12,346 kr, using
            ' the current culture's separator.
            REST.Text = Format(Value, "##,##0") & " kr"
            BELOPP.Text = Value
        End Set
    End Property
    Public Property fullbetald() As Boolean
        Get
            Return myfullbetald
        End Get
        Set(ByVal Value As Boolean)
            myfullbetald = Value
        End Set
    End Property
    Public Property delbetald() As Boolean
        Get
            Return mydelbetald
        End Get
        Set(ByVal Value As Boolean)
            mydelbetald = Value
        End Set
    End Property
    Public Property långperiod() As String
        Get
            Return mylångperiod
        End Get
        Set(ByVal Value As String)
            mylångperiod = Value
        End Set
    End Property
    ''' <summary>
    ''' Only true has an effect on the layout: the row becomes a single label showing långperiod, so
    ''' långperiod must be set first. Setting false afterwards does not make the hidden controls
    ''' visible again.
    ''' </summary>
    Public Property periodvisare() As Boolean
        Get
            Return myperiodvisare
        End Get
        Set(ByVal Value As Boolean)
            myperiodvisare = Value
            HG.Width = 138
            If Value Then
                Button1.ImageIndex = 0
                Periodlabel.Text = mylångperiod
                Periodlabel.Visible = True
                HG.Visible = False
                HO.Visible = False
                AVI.Visible = False
                FFDATUM.Visible = False
                PERIOD.Visible = False
                REST.Visible = False
                FULLBET.Visible = False
                DELBET.Visible = False
                BELOPP.Visible = False
                DATUM.Visible = False
                ComboBox1.Visible = False
                PictureBox1.Visible = False
            End If
        End Set
    End Property
    ''' <summary>
    ''' Nothing is stored but leaves the previous name in HG.
    ''' </summary>
    Public Property hyg() As cl_skapa.hyresgäst
        Get
            Return myhg
        End Get
        Set(ByVal Value As cl_skapa.hyresgäst)
            myhg = Value
            If Not (myhg Is Nothing) Then
                HG.Text = myhg.Namn
            End If
        End Set
    End Property
    Public Property hob() As cl_skapa.hyresobjekt
        Get
            Return myho
        End Get
        Set(ByVal Value As cl_skapa.hyresobjekt)
            myho = Value
            If Not (myho Is Nothing) Then
                HO.Text = myho.Namn
            End If
        End Set
    End Property
    Public Property avinr() As String
        Get
            Return myavinr
        End Get
        Set(ByVal Value As String)
            myavinr = Value
            AVI.Text = avinr
        End Set
    End Property
    Private myHarsamaviseradeavier As Boolean
    Public Property Harsamaviseradeavier() As Boolean
        Get
            Return myHarsamaviseradeavier
        End Get
        Set(ByVal Value As Boolean)
            myHarsamaviseradeavier = Value
            PictureBox2.Visible = Value
            PictureBox2.BringToFront()
        End Set
    End Property
    ''' <summary>
    ''' Items are added as objects, so ComboBox1 displays whatever the object's ToString gives.
    ''' </summary>
    Function Addbetsätt(ByVal betsätt As cl_skapa.betalningssätt) As Boolean
        ComboBox1.Items.Add(betsätt)
    End Function
    ''' <summary>
    ''' Compares against every item and leaves the last match selected. With no match the selection
    ''' is unchanged. Each item must be a betalningssätt, or the loop's cast fails.
    ''' </summary>
    Sub Setbetsätt(ByVal nm As String)
        Dim bets As cl_skapa.betalningssätt
        For Each bets In ComboBox1.Items
            If bets.namn = nm Then
                ComboBox1.SelectedItem = bets
            End If
        Next
    End Sub
    ''' <summary>
    ''' Returns Nothing when no item is selected.
    ''' </summary>
    Public Function Getbetsätt() As cl_skapa.betalningssätt
        Getbetsätt = ComboBox1.SelectedItem
    End Function
    ''' <summary>
    ''' Every edit first resets betalt to 0, so the amount only counts while DELBET is checked and
    ''' the text is numeric. Example: with avibelopp 1000, typing 1200 sets betalt to 1200 and turns
    ''' the text red, but the amount is still accepted.
    ''' </summary>
    Private Sub BELOPP_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles BELOPP.TextChanged
        betalt = 0

        BELOPP.ForeColor = Color.Black
        If IsNumeric(BELOPP.Text) And DELBET.Checked Then
            betalt = BELOPP.Text
            If Val(BELOPP.Text) > avibelopp Then
                BELOPP.ForeColor = Color.Red
                betalt = BELOPP.Text
            End If


        ElseIf IsNumeric(BELOPP.Text) And Not ComboBox1.SelectedItem Is Nothing And DELBET.Checked Then
            betalt = BELOPP.Text
        End If

        RaiseEvent GodkännClick(Me)
    End Sub

    ''' <summary>
    ''' Keeps betsätt in step with the combo box. Selections made through Setbetsätt arrive here
    ''' too, but setting betsätt directly does not move the combo box.
    ''' </summary>
    Private Sub ComboBox1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox1.SelectedIndexChanged
        mybetsätt = ComboBox1.SelectedItem
    End Sub
    Public Property betsätt() As cl_skapa.betalningssätt
        Get
            Return mybetsätt
        End Get
        Set(ByVal Value As cl_skapa.betalningssätt)
            mybetsätt = Value

        End Set
    End Property


    Private Sub PictureBox1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox1.Click
    End Sub

    ''' <summary>
    ''' Order matters: writing BELOPP runs BELOPP_TextChanged, which sets betalt to 0 because DELBET
    ''' was just unchecked. The assignment after it is what leaves betalt at avirest, e.g. 750 when
    ''' 750 remains. GodkännClick is therefore raised twice on this path.
    ''' </summary>
    Private Sub FULLBET_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FULLBET.Click
        If FULLBET.Checked Then
            DELBET.Checked = False
            BELOPP.Text = avirest
            betalt = avirest
            BELOPP.Enabled = False
            RaiseEvent GodkännClick(Me)
        Else
            BELOPP.Enabled = False
            betalt = 0
            RaiseEvent GodkännClick(Me)
        End If
    End Sub

    Public Property betaldatum() As String
        Get
            Return mybetaldatum
        End Get
        Set(ByVal Value As String)
            ' The string is stored even when it is not a date. CDate failures are swallowed, so
            ' DATUM keeps its previous value.
            mybetaldatum = Value
            Try
                ' A new value raises DATUM_ValueChanged, which calls this setter again with the
                ' short date text, so mybetaldatum ends in the short date format.
                DATUM.Value = CDate(Value)
            Catch ex As Exception

            End Try
        End Set
    End Property

    Private Sub DELBET_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DELBET.Click
        ' Focus raises BELOPP_GotFocus and so KlickadePåBet before the payment state is updated.
        If DELBET.Checked Then
            BELOPP.Enabled = True
            BELOPP.Focus()
            FULLBET.Checked = False
            ' BELOPP starts out holding avirest from that property's setter. Text that is not
            ' numeric counts as 0 paid.
            If IsNumeric(BELOPP.Text) Then betalt = BELOPP.Text Else betalt = 0
            RaiseEvent GodkännClick(Me)
        Else
            BELOPP.Enabled = False
            betalt = 0
            RaiseEvent GodkännClick(Me)
        End If
    End Sub

    Private Sub DATUM_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles DATUM.ValueChanged
        betaldatum = DATUM.Value.ToShortDateString.ToString
    End Sub

    ''' <summary>
    ''' A split across notices sent together needs a paid amount, so it is only offered once one of
    ''' the two payment boxes is checked.
    ''' </summary>
    Private Sub PictureBox2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox2.Click
        If DELBET.Checked Or FULLBET.Checked Then
            RaiseEvent Klickadepåvisasamaviseradeavier(Me)
        Else
            MsgBox("Ni måste markera fullbetald eller delbetald samt ange ett inbetalt belopp innan Ni kan göra en fördelning.", MsgBoxStyle.Information, _
            "Fördelning av inbetalt belopp för samaviserade avier")

        End If
    End Sub

    ''' <summary>
    ''' Reads curravi.inkasso, so curravi must be set before the button is used. Visaalla is raised
    ''' whatever the answer, also when there is no collection flag.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click

        If curravi.inkasso = 1 Then
            Dim msrep As MsgBoxResult = MsgBox("Skall markeringen om inkasso tas bort?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, "Inkasso")
            If msrep = MsgBoxResult.Yes Then
                ' Saved through connobj, as in PictureBox3_Click.
                curravi.inkasso = 0
                curravi.Save(connobj)
                PictureBox3.Visible = False
            End If
        End If
        RaiseEvent Visaalla()

    End Sub

    Private Sub HG_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles HG.MouseDown
        RaiseEvent KlickadePåBet(Me)
    End Sub

    Private Sub HO_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles HO.MouseDown
        RaiseEvent KlickadePåBet(Me)
    End Sub

    Private Sub AVI_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles AVI.MouseDown
        RaiseEvent KlickadePåBet(Me)
    End Sub
    Private Sub FFDATUM_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles FFDATUM.MouseDown
        RaiseEvent KlickadePåBet(Me)
    End Sub
    Private Sub PERIOD_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PERIOD.MouseDown
        RaiseEvent KlickadePåBet(Me)
    End Sub

    Private Sub REST_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles REST.MouseDown
        RaiseEvent KlickadePåBet(Me)
    End Sub

    Private Sub BELOPP_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles BELOPP.GotFocus
        RaiseEvent KlickadePåBet(Me)
    End Sub

    Private Sub ComboBox1_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox1.GotFocus
    End Sub

    Private Sub DATUM_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles DATUM.GotFocus
    End Sub

    ''' <summary>
    ''' The same prompt and save as Button1_Click, without raising Visaalla afterwards.
    ''' </summary>
    Private Sub PictureBox3_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox3.Click
        If curravi.inkasso = 1 Then
            If curravi.inkasso = 1 Then
                Dim msrep As MsgBoxResult = MsgBox("Skall markeringen om inkasso tas bort?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, "Inkasso")
                If msrep = MsgBoxResult.Yes Then
                    curravi.inkasso = 0
                    curravi.Save(connobj)
                    PictureBox3.Visible = False
                End If
            End If
        End If
    End Sub


End Class
