' Fills the detail section of an ActiveReports payment slip for one rent notice (avi): the
' captions, the amount, the due date, the period, the recipient address block and a fixed-width
' OCR payment line. Before the report runs, the caller sets avi, marginaler and progsetting, and
' also Påminnelsebelopp for a reminder. Detail_Format reads all of these each time the section is
' formatted. Captions are translated through a cl_skapa helper, which is given the application's
' shared connection and settings on every format.
Imports GrapeCity.ActiveReports
Imports GrapeCity.ActiveReports.Document.Section
Imports GrapeCity.ActiveReports.SectionReportModel
Imports Avisering
Public Class pgocrkort
	''' <summary>
	''' The notice being printed. Every value on the slip comes from it or from its tenant, contract
	''' and property.
	''' </summary>
	Private curravi As avi
	Dim mymarg As avimarginaler
    ''' <summary>
    ''' Reminder amount. Above zero, it replaces the computed total and makes a new OCR number. Zero
    ''' means an ordinary notice.
    ''' </summary>
    Dim mypåmbel As Double
    Dim myprog As cl_skapa.progsettings
    Dim mycl As New cl_skapa.Class1
    Public conn As ADODB.Connection

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

	Public Property progsetting() As cl_skapa.progsettings
		Get
			Return myprog
		End Get
		Set(ByVal value As cl_skapa.progsettings)
			myprog = value
		End Set
	End Property
	Public Property marginaler() As avimarginaler
		Get
			Return mymarg
		End Get
		Set(ByVal Value As avimarginaler)
			mymarg = Value
		End Set
	End Property
	Public Property Påminnelsebelopp() As Double
		Get
			Return mypåmbel
		End Get
		Set(ByVal Value As Double)
			mypåmbel = Value
		End Set
	End Property
	Public Property avi() As avi
		Get
			Return curravi
		End Get
		Set(ByVal Value As avi)
			curravi = Value
		End Set
	End Property
    Private Sub Detail_Format(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Detail.Format
        Dim vbcrlf As String = Chr(13) + Chr(10)
        Dim summa As Double
        Dim strRad As String
        Dim strTemp As String = ""
        Dim ytopp As Double = 2.948
        Dim xVänster As Double = 0.307

        ' The helper needs its connection and settings before Översätt is called below.
        mycl.Conn = DalrorioMDI.connobj
        mycl.progsetting = DalrorioMDI.progsetting

        ' Captions are reset to their Swedish base text on each format, so translation always
        ' starts from the same key and the colon is added only once.
        Me.pgocr_Label32.Text = "Avinummer"
        Me.pgocr_Label33.Text = "Hyresobjekt"
        Me.pgocr_Label71.Text = "Förfallodatum"
        Me.pgocr_Label72.Text = "Avser period"

        If Me.curravi.hyresobjekt.Kategori.brf = True Then
            Me.pgocr_Label33.Text = "Objekt"
        End If

        Me.pgocr_Label32.Text = mycl.Översätt("Avisering", Me.pgocr_Label32.Text, Me.curravi.hyresgäst.valtspråk, Me.pgocr_Label32.Text) & ":"
        Me.pgocr_Label33.Text = mycl.Översätt("Avisering", Me.pgocr_Label33.Text, Me.curravi.hyresgäst.valtspråk, Me.pgocr_Label33.Text) & ":"
        Me.pgocr_Label71.Text = mycl.Översätt("Avisering", Me.pgocr_Label71.Text, Me.curravi.hyresgäst.valtspråk, Me.pgocr_Label71.Text) & ":"
        Me.pgocr_Label72.Text = mycl.Översätt("Avisering", Me.pgocr_Label72.Text, Me.curravi.hyresgäst.valtspråk, Me.pgocr_Label72.Text) & ":"

        ' Any exception ends filling and is passed on to the caller.
        Try
            Dim rad As avirad
            If Not Me.curravi.avirader Is Nothing Then
                ' The total is amount plus VAT over all rows. An empty row list gives 0, while a
                ' missing list falls back to the notice's own amount.
                For Each rad In Me.curravi.avirader
                    summa = summa + rad.belopp + rad.moms
                Next
            Else
                summa = Me.curravi.belopp
            End If

            ' A positive remaining balance that differs from the total wins. For example, rows
            ' summing 5000 with rest 2000 print 2000.
            If Me.curravi.rest > 0 And Me.curravi.rest <> summa Then
                summa = Me.curravi.rest
            End If

            ' A reminder amount overrides both the row total and the remaining balance.
            If Me.Påminnelsebelopp > 0 Then summa = Me.Påminnelsebelopp
            Me.ffdatum.Text = Me.curravi.ffdatum

            ' Due date precedence is the other due date first, then the deferral date, then the
            ' notice's own due date.
            If curravi.annatffdatum <> "" Then
                Me.ffdatum.Text = curravi.annatffdatum
            ElseIf curravi.anståndsdatum <> "" Then
                Me.ffdatum.Text = curravi.anståndsdatum
            End If

            ' Deposit notices show no period, and the period caption is hidden.
            If Me.curravi.depositionsavi = False Then
                Me.pgocr_Label72.Visible = True
                Me.period.Text = Me.curravi.period
            Else
                Me.pgocr_Label72.Visible = False
                Me.period.Text = ""
            End If

            Me.Hyresobjektnamn.Text = Me.curravi.hyresobjekt.Namn
            Me.Avinummer.Text = curravi.nr

            Me.Betalningsmottagare.Text = ""
            Me.HG1.Text = ""

            ' A contract-level notice address replaces the whole block, and no postcode or town is
            ' added to it.
            If Me.curravi.avtal.Aviadress <> "" Then
                Me.HG1.Text = Me.curravi.avtal.Aviadress
            Else

                ' With several tenants, the address comes from dffuncs. If that returns empty, the
                ' tenant's name is used instead.
                If Me.curravi.avtal.Hyresgäster.Count > 1 Then
                    Dim tuff As New dffuncs
                    strTemp = tuff.GetAviadress(Me.curravi.avtal)
                    If strTemp <> "" Then
                        Me.HG1.Text = strTemp & vbcrlf
                    Else
                        Me.HG1.Text = Me.curravi.hyresgäst.Namn & vbcrlf
                    End If
                Else
                    Me.HG1.Text = Me.curravi.hyresgäst.Namn & vbcrlf
                End If

                If Me.curravi.hyresgäst.attention <> "" And Me.curravi.hyresgäst.Företag = True Then Me.HG1.Text = Me.HG1.Text & "Att. " & Me.curravi.hyresgäst.attention & vbcrlf

                If DalrorioMDI.progsetting.tamedlghnrpåadress = True Then
                    If Me.curravi.hyresobjekt.Lghnr <> "" Then
                        Me.HG1.Text = Me.HG1.Text & Me.curravi.Adress.Adress & ", lgh " & Me.curravi.hyresobjekt.Lghnr & vbcrlf
                    Else
                        Me.HG1.Text = Me.HG1.Text & Me.curravi.Adress.Adress & vbcrlf
                    End If
                Else
                    Me.HG1.Text = Me.HG1.Text & Me.curravi.Adress.Adress & vbcrlf
                End If

                Me.HG1.Text = Me.HG1.Text & Me.curravi.Adress.Postnr
                Me.HG1.Text = Me.HG1.Text & " " & Me.curravi.Adress.Ort
            End If

            ' Gives the payee account without dashes plus the " #14#" marker. When stegversion is
            ' above 1, the property's account replaces the owner's.
            strRad = Me.curravi.hyresobjekt.Fastighet.Ägare.Plusgiro.Replace("-", "") & " #14#"
            If Me.progsetting.stegversion > 1 Then
                strRad = Me.curravi.hyresobjekt.Fastighet.plusgiro.Replace("-", "") & " #14#"
            End If

            ' Left-pads to 29 characters, and a longer string stays as it is. For example,
            ' "1234567 #14#" (12 characters) gets 17 spaces, and " >" then makes 31.
            For i As Integer = 1 To (29 - strRad.Length)
                strRad = " " & strRad
            Next
            strRad = " >" & strRad


            ' A direct-debit ("ag") notice that is not a reminder is marked for cancellation and
            ' its OCR line is hidden. Six spaces are added where the amount and check digit would
            ' go.
            If Me.curravi.Betsätt = "ag" And Me.Påminnelsebelopp = 0 Then
                Me.Makuleras.Visible = True
                Me.PG14.Visible = False
                strRad = "      " & strRad
            Else
                Dim tuff As New Avisering.Class1
                Me.Makuleras.Visible = False
                Me.PG14.Visible = True
                ' A reminder gets a new OCR number made from the notice number, and that number is
                ' written back onto the avi object.
                If Me.Påminnelsebelopp > 0 Then Me.curravi.ocr = tuff.SkapaOCRnr(Me.curravi.nr)
                ' Rounds to whole units away from zero, so 1234.5 becomes 1235 before the check
                ' digit is taken from it.
                summa = Math.Round(summa, 0, MidpointRounding.AwayFromZero)
                ' Builds the amount, then " 00   ", then the check digit, then the 31-character
                ' account part.
                strRad = " 00   " & tuff.HämtaChecksiffra(summa) & strRad
                strRad = summa & strRad
            End If
            ' Pads to 46 characters, and the " #" that follows brings it to 48.
            For i As Integer = 1 To 46 - strRad.Length
                strRad = " " & strRad
            Next
            strRad = " #" & strRad
            strRad = Me.curravi.ocr & strRad
            ' The OCR reference goes in front and the whole is padded to 74. The leading "#" then
            ' gives 75 characters unless a part already overflows.
            For i As Integer = 1 To 74 - strRad.Length
                strRad = " " & strRad
            Next
            strRad = "#" & strRad
            Me.PG14.Text = strRad
            ' Offsets the fixed base position by the margins times 0.039. For example, an avix1 of
            ' 10 moves Left from 0.307 to 0.697.
            Me.PG14.Left = xVänster + marginaler.avix1 * 0.039
            Me.PG14.Top = ytopp + marginaler.aviy1 * 0.039
            Me.Betalningsmottagare.Text = Me.curravi.hyresobjekt.Fastighet.Ägare.Namn
            ' Uses the same account choice as the OCR line above, so the printed account matches
            ' the one in the payment line.
            Me.Postgiro.Text = Me.curravi.hyresobjekt.Fastighet.Ägare.Plusgiro
            If Me.progsetting.stegversion > 1 Then
                Me.Postgiro.Text = Me.curravi.hyresobjekt.Fastighet.plusgiro
            End If
        Catch ex As Exception
            Throw
        End Try
    End Sub
End Class
