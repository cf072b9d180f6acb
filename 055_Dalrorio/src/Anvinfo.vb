' A fixed dialog collects three text fields and checks them only when OK is pressed, while Cancel
' closes it through the form's CancelButton. Kontrollera does all the work. It clears datum, turns
' the trimmed company text into a numeric score and rejects ids without the right prefix. It then
' resets the licence settings and decodes the dash-separated pieces with that score subtracted.
' Settings are written while decoding runs, but datum is set only when the check passes, so a
' caller should read them after Kontrollera returns True. The name field is laid out but never
' read by the check.
Imports cl_skapa

''' <summary>
''' The registration dialog: user name, company and product id. Kontrollera checks the product id
''' against the company by the same scheme the other programs decode it with (exportmobilinfo,
''' reportmanager), and sets the licence-derived settings on DalrorioMDI.progsetting.
''' OK closes the dialog only when the entered details pass the check.
''' </summary>
Public Class Anvinfo
    Inherits System.Windows.Forms.Form

    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents MaxBox1 As MaxTextBox.MaxBox
    Friend WithEvents MaxBox2 As MaxTextBox.MaxBox
    Friend WithEvents MaxBox3 As MaxTextBox.MaxBox
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button

    ''' <summary>The licence date (yyyy-MM-dd) read from the product id, "" until a check passes.</summary>
    Public datum As String = ""

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub InitializeComponent()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.MaxBox1 = New MaxTextBox.MaxBox()
        Me.MaxBox2 = New MaxTextBox.MaxBox()
        Me.MaxBox3 = New MaxTextBox.MaxBox()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        Me.Label4.Name = "Label4"
        Me.Label4.Location = New System.Drawing.Point(12, 10)
        Me.Label4.Size = New System.Drawing.Size(380, 32)
        Me.Label4.Text = "Ange de registreringsuppgifter Ni fått tillsammans med programmet."
        Me.Label1.Name = "Label1"
        Me.Label1.Location = New System.Drawing.Point(12, 52)
        Me.Label1.Size = New System.Drawing.Size(100, 20)
        Me.Label1.Text = "Namn:"
        Me.MaxBox1.Name = "MaxBox1"
        Me.MaxBox1.Location = New System.Drawing.Point(120, 50)
        Me.MaxBox1.Size = New System.Drawing.Size(270, 20)
        Me.MaxBox1.TabIndex = 0
        Me.Label2.Name = "Label2"
        Me.Label2.Location = New System.Drawing.Point(12, 82)
        Me.Label2.Size = New System.Drawing.Size(100, 20)
        Me.Label2.Text = "Företag:"
        Me.MaxBox2.Name = "MaxBox2"
        Me.MaxBox2.Location = New System.Drawing.Point(120, 80)
        Me.MaxBox2.Size = New System.Drawing.Size(270, 20)
        Me.MaxBox2.TabIndex = 1
        Me.Label3.Name = "Label3"
        Me.Label3.Location = New System.Drawing.Point(12, 112)
        Me.Label3.Size = New System.Drawing.Size(100, 20)
        Me.Label3.Text = "Produkt-ID:"
        Me.MaxBox3.Name = "MaxBox3"
        Me.MaxBox3.Location = New System.Drawing.Point(120, 110)
        Me.MaxBox3.Size = New System.Drawing.Size(270, 20)
        Me.MaxBox3.TabIndex = 2
        Me.Button1.Name = "Button1"
        Me.Button1.Location = New System.Drawing.Point(230, 150)
        Me.Button1.Size = New System.Drawing.Size(75, 26)
        Me.Button1.TabIndex = 3
        Me.Button1.Text = "OK"
        Me.Button2.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Button2.Name = "Button2"
        Me.Button2.Location = New System.Drawing.Point(315, 150)
        Me.Button2.Size = New System.Drawing.Size(75, 26)
        Me.Button2.TabIndex = 4
        Me.Button2.Text = "Avbryt"
        Me.AcceptButton = Me.Button1
        Me.CancelButton = Me.Button2
        Me.ClientSize = New System.Drawing.Size(404, 190)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.Label4, Me.Label1, Me.MaxBox1, Me.Label2, Me.MaxBox2, Me.Label3, Me.MaxBox3, Me.Button1, Me.Button2})
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Anvinfo"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Användarinformation"
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        If Kontrollera() Then
            ' Button1 has no DialogResult of its own, so the dialog closes only here; a failed
            ' check shows the message and leaves the form open for correction.
            Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Else
            MsgBox("Produktid stämmer inte med Namn och företag." & vbCrLf & vbCrLf & _
                   "Kontrollera att Ni angivit korrekta uppgifter.", MsgBoxStyle.Critical, "Fel produktid")
        End If
    End Sub

    ''' <summary>
    ''' Decodes the product id in MaxBox3 against the company in MaxBox2. The score is the sum of the
    ''' company's character codes; only "99-" ids are decoded: an optional fifth piece of module flags,
    ''' then the date and user count (third piece) and the edition and module bits (fourth piece).
    ''' Returns False for anything that does not decode.
    ''' </summary>
    Public Function Kontrollera() As Boolean
        Dim lic As String = MaxBox3.Text.Trim
        Dim comp As String = MaxBox2.Text.Trim
        Dim score As Long = 0
        Dim prog As progsettings = DalrorioMDI.progsetting
        datum = ""
        For i As Integer = 0 To comp.Length - 1
            ' Trim runs first, so surrounding spaces add nothing; for example "AB" scores 65 + 66
            ' = 131, and an empty company scores 0.
            score = score + Asc(comp.Substring(i, 1))
        Next
        ' This rejection runs before the reset below, so an id without the prefix leaves earlier
        ' settings untouched and only datum cleared.
        If lic.Length < 3 OrElse lic.Substring(0, 3) <> "99-" Then Return False
        ' Nothing from an earlier check carries over.
        prog.stegversion = 0 : prog.maxobjekt = 0 : prog.antalanvändare = 0
        prog.SQL = False : prog.brf = False : prog.hartf = False : prog.harocr = False
        prog.harautogiro = False : prog.harsamavisering = False : prog.harmobilaenheter = False
        prog.harförvaltarportal = False : prog.intresseportal = False : prog.harwebfelanmälan = False
        prog.hgportal = False : prog.loggfunktion = False : prog.koppling_vismabusiness = False
        prog.koppling_vismaadministration = False : prog.kontraktslösning = Nothing
        Try
            Dim delar() As String = lic.Split("-")
            If delar.Length = 5 Then
                ' Subtracting the score means the fifth piece matches only the company it was made
                ' for; a negative result falls to the Else branch and ends decoding without flags.
                Dim loth As Long = CLng(delar(4)) - score
                While loth <> 0
                    ' Flags are peeled off largest first. For example, &H2420 loses &H2000 here,
                    ' then &H400 sets intresseportal and &H20 appends "/Tellato".
                    If loth >= &H2000 Then
                        ' &H2000 to &H40000 carry no module here.
                        Dim bit As Long = &H40000
                        ' Halves until bit is at most loth, so the largest power of two not above
                        ' it is removed; a value above &H40000 loses &H40000 per pass.
                        While bit > loth
                            bit = bit \ 2
                        End While
                        loth = loth - bit
                    ElseIf loth >= &H1000 Then
                        prog.koppling_vismaadministration = True
                        loth = loth - &H1000
                    ElseIf loth >= &H800 Then
                        ' Because &H800 is tested before &H20, both bits together give the name
                        ' "/Fastighetsägarna/Tellato".
                        If prog.kontraktslösning Is Nothing Then prog.kontraktslösning = New kontraktsolution
                        prog.kontraktslösning.namn = "/Fastighetsägarna"
                        loth = loth - &H800
                    ElseIf loth >= &H400 Then
                        prog.intresseportal = True
                        loth = loth - &H400
                    ElseIf loth >= &H200 Then
                        prog.harwebfelanmälan = True
                        prog.webfelanmälan = True
                        loth = loth - &H200
                    ElseIf loth >= &H100 Then
                        prog.hgportal = True
                        loth = loth - &H100
                    ElseIf loth >= &H80 Then
                        prog.loggfunktion = True
                        loth = loth - &H80
                    ElseIf loth >= &H40 Then
                        prog.koppling_vismabusiness = True
                        loth = loth - &H40
                    ElseIf loth >= &H20 Then
                        If prog.kontraktslösning Is Nothing Then prog.kontraktslösning = New kontraktsolution
                        prog.kontraktslösning.namn = prog.kontraktslösning.namn & "/Tellato"
                        loth = loth - &H20
                    ElseIf loth >= &H10 Then
                        prog.harmobilaenheter = True
                        loth = loth - &H10
                    ElseIf loth >= &H8 Then
                        prog.harförvaltarportal = True
                        loth = 0
                    Else
                        loth = 0
                    End If
                End While
                ' Drops the fifth piece and its dash so the rest decodes as a plain four-piece id;
                ' a non-numeric fifth piece already threw in CLng and ended in the Catch.
                lic = lic.Substring(0, lic.Length - delar(4).Length - 1)
                delar = lic.Split("-")
            End If
            If delar.Length <> 4 Then Return False
            Dim modul As Long = CLng(delar(3).Substring(0, delar(2).Length - 1))
            ' The last character of the third piece is dropped before conversion; a non-numeric
            ' remainder throws and the Catch returns False.
            Dim dat As Long = CLng(delar(2).Substring(0, delar(2).Length - 1))
            ' modul subtracts the raw dat before dat itself is reduced on the next line, so these
            ' two lines cannot swap places.
            modul = modul - dat - score - 1966
            dat = dat - score - 19661966
            Dim användare As Integer = 1
            ' Each pass takes off 19661966 and counts one more user until the value is below
            ' 25000000; one pass gives two users.
            While dat >= 25000000
                dat = dat - 19661966
                användare = användare + 1
            End While
            Dim s As String = dat.ToString
            ' Fewer than eight digits make Substring throw, and an impossible month or day makes
            ' CDate throw; both end in the Catch with False.
            s = s.Substring(0, 4) & "-" & s.Substring(4, 2) & "-" & s.Substring(6, 2)
            Dim test As Date = CDate(s)
            If modul < 0 Then Return False
            ' Edition tiers from the highest base down (multiples of 1966): stegversion and maxobjekt.
            Dim bas() As Long = {39320, 37354, 35388, 33422, 31456, 29490, 27524, 25558, 23592, 21626, 19660, 17694, 15728, 13762, 11796, 9830, 7864, 5898, 3932, 1966, 1}
            Dim maxobj() As Long = {10000, 9000, 8000, 7000, 6000, 5000, 4000, 3000, 2000, 1000, 100000, 500, 450, 400, 350, 250, 200, 100000, 150, 300, 100000}
            Dim tier As Integer = -1
            For t As Integer = 0 To bas.Length - 1
                ' Bases run from high to low, so the first one not above modul is the tier; since
                ' the lowest base is 1, tier stays -1 only when modul is 0.
                If modul >= bas(t) Then tier = t : Exit For
            Next
            prog.antalanvändare = användare
            prog.SQL = False
            prog.brf = False
            ' That zero case gets step 1, 100000 objects and no module bits.
            If tier < 0 Then
                prog.stegversion = 1
                prog.maxobjekt = 100000
            Else
                ' The lowest tier keeps modul unreduced, so its module bits are read from the full
                ' value.
                If tier < bas.Length - 1 Then modul = modul - bas(tier)
                ' Base 19660 gives step 3, base 1 gives step 1, and every other tier gives step 2.
                prog.stegversion = If(bas(tier) = 19660, 3, If(bas(tier) = 1, 1, 2))
                prog.maxobjekt = maxobj(tier)
                ' The 1000-object tier and the first step also read the OCR, co-notice and autogiro bits.
                Dim lågabitar As Boolean = (bas(tier) = 21626 Or bas(tier) = 1)
                ' Module bits are removed largest first; with lågabitar False, any remainder below
                ' &H80 goes to Else and is dropped.
                While modul <> 0
                    If modul >= &H1000 Then
                        prog.koppling_vismaadministration = True
                        modul = modul - &H1000
                    ElseIf modul >= &H800 Then
                        ' A new object here replaces any kontraktslösning built from the fifth
                        ' piece, since that piece is decoded first.
                        prog.kontraktslösning = New kontraktsolution
                        prog.kontraktslösning.namn = "Tellato"
                        prog.kontraktslösning.mallpath = GetSetting("Dalrorio", "Kontrakt", "mallpath", "")
                        modul = modul - &H800
                    ElseIf modul >= &H400 Then
                        prog.SQL = True
                        modul = modul - &H400
                    ElseIf modul >= &H200 Then
                        prog.brf = True
                        modul = modul - &H200
                    ElseIf modul >= &H100 Then
                        prog.kontraktslösning = New kontraktsolution
                        prog.kontraktslösning.namn = "Dokumera"
                        prog.kontraktslösning.mallpath = GetSetting("Dalrorio", "Kontrakt", "mallpath", "")
                        modul = modul - &H100
                    ElseIf modul >= &H80 Then
                        prog.hartf = True
                        modul = modul - &H80
                    ElseIf lågabitar And modul >= &H40 Then
                        prog.harautogiro = True
                        modul = modul - &H40
                    ElseIf lågabitar And modul >= &H20 Then
                        prog.harsamavisering = True
                        modul = modul - &H20
                    ElseIf lågabitar And modul >= &H10 Then
                        prog.harocr = True
                        modul = modul - &H10
                    Else
                        modul = 0
                    End If
                End While
            End If
            ' datum is filled only on this success path, formatted from the parsed date.
            datum = test.ToString("yyyy-MM-dd")
            Return True
        Catch ex As Exception
            datum = ""
            Return False
        End Try
    End Function
End Class
