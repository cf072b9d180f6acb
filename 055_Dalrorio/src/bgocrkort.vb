' Fills in the bankgiro OCR payment slip of a report for one notice. The caller sets avi,
' marginaler and progsetting, and optionally Påminnelsebelopp, before the Detail section formats.
' Detail_Format then translates the captions into the tenant's chosen language and works out the
' amount to pay and the due date. It also builds the sender address block and assembles the
' machine-readable payment line shown in BG41.
Imports GrapeCity.ActiveReports
Imports Rapporter
Imports System.Windows.Forms
Public Class bgocrkort
    ''' <summary>
    ''' Used for caption translation; its connection and settings are assigned again on every Detail
    ''' format.
    ''' </summary>
    Dim mycl As New cl_skapa.Class1
    Private curravi As Avisering.avi
    Private mymarg As Avisering.avimarginaler
    ''' <summary>
    ''' When greater than zero, this amount replaces the computed amount, keeps the payment line
    ''' visible even for autogiro, and causes a fresh OCR number to be generated.
    ''' </summary>
    Private mypåmbel As Double
    Private myprog As cl_skapa.progsettings
    Public Property progsetting() As cl_skapa.progsettings
        Get
            Return (myprog)
        End Get
        Set(ByVal Value As cl_skapa.progsettings)
            myprog = Value
        End Set
    End Property
    Public Property Påminnelsebelopp() As Double
        Get
            Return (mypåmbel)
        End Get
        Set(ByVal Value As Double)
            mypåmbel = Value
        End Set
    End Property

    Public Property marginaler() As Avisering.avimarginaler
        Get
            Return (mymarg)
        End Get
        Set(ByVal Value As Avisering.avimarginaler)
            mymarg = Value
        End Set
    End Property

    Public Property avi() As Avisering.avi
        Get
            Return (curravi)
        End Get
        Set(ByVal Value As Avisering.avi)
            curravi = Value
        End Set
    End Property

    ''' <summary>
    ''' The amount is found in steps, each later one overriding the earlier. First comes the sum of
    ''' belopp plus moms over the rows, or curravi.belopp when there are no rows. Then comes a
    ''' positive rest that differs from that sum, and finally a reminder amount above zero.
    ''' </summary>
    Private Sub Detail_Format(ByVal sender As Object, ByVal e As System.EventArgs) Handles Detail.Format
        Dim avibelopp As Double
        Dim currad As Avisering.avirad
        Dim userasterisks As String = vbCrLf
        Dim runup As String = ""
        ' lmargin is the base for BG41.Top and omargin the base for BG41.Left.
        Dim lmargin As Double = 2.964
        Dim omargin As Double = 0.307

        mycl.Conn = Me.conn
        mycl.progsetting = DalrorioMDI.progsetting

        bgocr_Label204.Text = "Avinummer"
        bgocr_Label205.Text = "Hyresobjekt"
        bgocr_Label223.Text = "Förfallodatum"
        bgocr_Label224.Text = "Avser period"
        Label2.Text = "OCR-nummer"
        If curravi.hyresobjekt.Kategori.brf Then
            bgocr_Label205.Text = "Objekt"
        End If
        bgocr_Label204.Text = mycl.Översätt("Avisering", bgocr_Label204.Text, curravi.hyresgäst.valtspråk, bgocr_Label204.Text) & ":"
        bgocr_Label205.Text = mycl.Översätt("Avisering", bgocr_Label205.Text, curravi.hyresgäst.valtspråk, bgocr_Label205.Text) & ":"
        bgocr_Label223.Text = mycl.Översätt("Avisering", bgocr_Label223.Text, curravi.hyresgäst.valtspråk, bgocr_Label223.Text) & ":"
        bgocr_Label224.Text = mycl.Översätt("Avisering", bgocr_Label224.Text, curravi.hyresgäst.valtspråk, bgocr_Label224.Text) & ":"
        Label2.Text = mycl.Översätt("Avisering", Label2.Text, curravi.hyresgäst.valtspråk, Label2.Text) & ":"
        If curravi.Tilläggsavi And DalrorioMDI.progsetting.company = "Welroren AB" Then
            bgocr_Label224.Visible = False
            period.Visible = False
        End If
        ' Any exception ends filling and is passed on to the caller.
        Try
            If curravi.avirader IsNot Nothing Then
                For Each currad In curravi.avirader
                    avibelopp = avibelopp + currad.belopp + currad.moms
                Next currad
            Else
                avibelopp = curravi.belopp
            End If

            ' Example: rows totalling 1200 with rest 400 give 400; a rest of 0 keeps 1200.
            If curravi.rest > 0 And curravi.rest <> avibelopp Then avibelopp = curravi.rest

            If Påminnelsebelopp > 0 Then avibelopp = Påminnelsebelopp

            ffdatum.Text = curravi.ffdatum
            ' Due date precedence: annatffdatum, then anståndsdatum, then the normal ffdatum.
            If curravi.annatffdatum <> "" Then
                ffdatum.Text = curravi.annatffdatum
            ElseIf curravi.anståndsdatum <> "" Then
                ffdatum.Text = curravi.anståndsdatum
            End If

            If Not curravi.depositionsavi Then
                ' Copying period.Visible keeps the caption hidden when the supplementary-notice
                ' check above already hid the period.
                bgocr_Label224.Visible = period.Visible
                period.Text = curravi.period
            Else
                bgocr_Label224.Visible = False
                period.Text = ""
            End If
            Hyresobjektnamn.Text = curravi.hyresobjekt.Namn
            Avinummer.Text = curravi.nr
            OCRnummer.Text = curravi.ocr
            Betalningsmottagare.Text = ""
            Avsändare.Text = ""

            'Avsändare
            Dim aviadresstring As String
            ' A contract notice address is used as it stands, with no attention, apartment or
            ' postal lines appended.
            If curravi.avtal.Aviadress <> "" Then
                Avsändare.Text = curravi.avtal.Aviadress
            Else
                ' With several tenants the combined address comes from GetAviadress, falling back
                ' to the single tenant's name when it returns empty.
                If curravi.avtal.Hyresgäster.Count > 1 Then
                    Dim dfunc As New dffuncs
                    aviadresstring = dfunc.GetAviadress(curravi.avtal)
                    If aviadresstring <> "" Then
                        Avsändare.Text = aviadresstring & userasterisks
                    Else
                        Avsändare.Text = curravi.hyresgäst.Namn & userasterisks
                    End If
                Else
                    Avsändare.Text = curravi.hyresgäst.Namn & userasterisks
                End If
                If curravi.hyresgäst.attention <> "" And curravi.hyresgäst.Företag = True Then
                    Avsändare.Text = Avsändare.Text & "Att. " & curravi.hyresgäst.attention & userasterisks
                End If
                If DalrorioMDI.progsetting.tamedlghnrpåadress = True Then
                    If curravi.hyresobjekt.Lghnr <> "" Then
                        Avsändare.Text = Avsändare.Text & curravi.Adress.Adress & ", lgh " & curravi.hyresobjekt.Lghnr & userasterisks
                    Else
                        Avsändare.Text = Avsändare.Text & curravi.Adress.Adress & userasterisks
                    End If
                Else
                    Avsändare.Text = Avsändare.Text & curravi.Adress.Adress & userasterisks
                End If

                ' The final postal line gets no trailing line break.
                Avsändare.Text = Avsändare.Text & curravi.Adress.Postnr & " " & curravi.Adress.Ort
            End If

            'OCR:Nummer
            Dim customerno As String
            ' The payment line is built from right to left by prepending. The bankgiro has its
            ' hyphens removed and gets "#41#" appended, then it is padded to 29 characters and
            ' prefixed with " >". Example: "123-4567" gives "1234567#41#" (11 chars), then 18
            ' spaces are added before the prefix.
            customerno = curravi.hyresobjekt.Fastighet.Ägare.Bankgiro.Replace("-", "") & "#41#"
            If progsetting.stegversion > 1 Then
                customerno = curravi.hyresobjekt.Fastighet.bankgiro.Replace("-", "") & " " & "#41#"
            End If
            For i As Integer = 1 To 29 - customerno.Length
                customerno = " " + customerno
            Next
            customerno = " >" & customerno
            ' Autogiro notices without a reminder show the void marker, hide the payment line and
            ' leave out the amount, so the line is only shifted by five spaces.
            If curravi.Betsätt = "ag" And Påminnelsebelopp = 0 Then
                Makuleras.Visible = True
                BG41.Visible = False
                customerno = "     " + customerno
            Else
                Dim clcheck As New Avisering.Class1
                Makuleras.Visible = False
                BG41.Visible = True
                If Påminnelsebelopp > 0 Then
                    ' This overwrites ocr on the shared notice object, and the new value is the
                    ' one written into the line further down.
                    curravi.ocr = clcheck.SkapaOCRnr(curravi.nr)
                End If

                ' Rounds to whole units away from zero, e.g. 1234.5 becomes 1235. The amount is
                ' followed by " 00   " and the check digit.
                avibelopp = Math.Round(avibelopp, 0, MidpointRounding.AwayFromZero)
                If avibelopp >= 0 Then
                    'SET om belopp
                    customerno = " 00   " & clcheck.HämtaChecksiffra(avibelopp) & customerno
                    customerno = avibelopp & customerno
                Else
                    ' For negative amounts the check digit is computed on the absolute value and a
                    ' minus sign is placed before it.
                    customerno = " 00   " & clcheck.HämtaChecksiffra(-1 * avibelopp) & customerno
                    customerno = "-" & (-1 * avibelopp) & customerno
                End If
            End If
            ' Right-aligns the amount part to 46 characters. Then " #" and the OCR number are
            ' prepended, the whole is padded to 74 characters, and a leading "#" is added.
            For i As Integer = 1 To 46 - customerno.Length
                customerno = " " + customerno
            Next
            customerno = " #" & customerno
            customerno = curravi.ocr & customerno
            For i As Integer = 1 To 74 - customerno.Length
                customerno = " " + customerno
            Next
            customerno = "#" + customerno
            BG41.Text = customerno

            ' Only nonzero margin settings move the line. Each is scaled by 0.039 and added to the
            ' base, and a zero keeps the designer position.
            If marginaler.avix1 <> 0 Then BG41.Left = omargin + marginaler.avix1 * 0.039
            If marginaler.aviy1 <> 0 Then BG41.Top = lmargin + marginaler.aviy1 * 0.039

            Betalningsmottagare.Text = curravi.hyresobjekt.Fastighet.Ägare.Namn
            Bankgiro.Text = curravi.hyresobjekt.Fastighet.Ägare.Bankgiro
            ' Same bankgiro source choice as for the payment line, so the printed number matches
            ' the encoded one.
            If progsetting.stegversion > 1 Then
                Bankgiro.Text = curravi.hyresobjekt.Fastighet.bankgiro
            End If
        Catch ex As Exception
            Throw
        End Try
    End Sub

End Class
