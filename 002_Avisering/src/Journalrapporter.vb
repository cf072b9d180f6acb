''' <summary>
''' The journal reports NoticeService writes as PDF and prints (Skriv*journal), in the plain layout of
''' Journalrapport: each names its columns from the fields of the rows its caller reads. The "1"
''' report lists the journal's rows, the "2" report the sums per account that follow it in the same
''' PDF.
''' </summary>
Public Class rptavijournal1
    Inherits Journalrapport
    ''' <summary>
    ''' Kolumn places columns left to right in call order, each starting where the previous one
    ''' ended, so these widths (0.7+0.9+1.0+1.4+0.8+0.9+0.7+0.8) fill exactly the 7.2-inch print
    ''' width. The first argument must match a column or property name in the rows the caller
    ''' supplies.
    ''' </summary>
    Public Sub New()
        MyBase.New("Aviseringsjournal")
        Kolumn("Avinummer", "Avinr", 0.7!) : Kolumn("Period", "Period", 0.9!) : Kolumn("HONamn", "Objekt", 1.0!)
        Kolumn("Namn", "Hyresgäst", 1.4!) : Kolumn("Datum", "Datum", 0.8!) : Kolumn("Notering", "Notering", 0.9!)
        ' Only Moms and Belopp get footer totals; rows whose value is null or not numeric add
        ' nothing to them.
        Kolumn("Moms", "Moms", 0.7!, True) : Kolumn("Belopp", "Belopp", 0.8!, True)
    End Sub
End Class

Public Class rptavijournal2
    Inherits Journalrapport
    Public kst As Boolean
    Public Sub New()
        MyBase.New("Aviseringsjournal, kontering")
        ' Widths add up to 4.8 inches before the two summed columns and 7.2 after them.
        Kolumn("Datum", "Datum", 0.9!) : Kolumn("Konto", "Konto", 0.7!) : Kolumn("Kst", "Kst", 0.6!) : Kolumn("Text", "Text", 2.6!)
        Kolumn("SummaförDebet", "Debet", 1.2!, True) : Kolumn("SummaförKredit", "Kredit", 1.2!, True)
    End Sub
End Class

Public Class rptdepjournal1
    Inherits Journalrapport
    Public Sub New()
        MyBase.New("Depositionsjournal")
        ' Widths 0.8+1.6+0.7+1.6+0.6+0.6+1.3 add up to 7.2 inches, with Belopp1 as the only footer
        ' total.
        Kolumn("Datum", "Datum", 0.8!) : Kolumn("HGNamn", "Hyresgäst", 1.6!) : Kolumn("Avinummer", "Avinr", 0.7!) : Kolumn("Notering", "Notering", 1.6!)
        Kolumn("Konto1", "Konto", 0.6!) : Kolumn("Konto2", "Motkonto", 0.6!) : Kolumn("Belopp1", "Belopp", 1.3!, True)
    End Sub
End Class

Public Class rptdepjournal2
    Inherits Journalrapport
    Public kst As Boolean
    Public ktoplan As cl_skapa.KontoColl
    Public ägcoll As cl_skapa.ÄGCollection
    Public Sub New()
        MyBase.New("Depositionsjournal, kontering")
        ' Five columns take up 3.7 inches here; with the two summed 1.5-inch columns the row ends
        ' at 6.7 inches.
        Kolumn("Datum", "Datum", 0.9!) : Kolumn("Konto1", "Debet", 0.8!) : Kolumn("Kst1", "Kst", 0.6!) : Kolumn("Konto2", "Kredit", 0.8!) : Kolumn("Kst2", "Kst", 0.6!)
        Kolumn("SummaförBelopp1", "Debet", 1.5!, True) : Kolumn("SummaförBelopp2", "Kredit", 1.5!, True)
    End Sub
End Class

Public Class rptinrefond1
    Inherits Journalrapport
    Public Sub New()
        MyBase.New("Inre fond, journal")
        ' Widths 0.9+1.6+1.4+2.1+1.2 add up to 7.2 inches.
        Kolumn("Datum", "Datum", 0.9!) : Kolumn("ÄGNamn", "Fastighetsägare", 1.6!) : Kolumn("HONamn", "Objekt", 1.4!)
        Kolumn("Beskrivning", "Beskrivning", 2.1!) : Kolumn("Belopp", "Belopp", 1.2!, True)
    End Sub
End Class

Public Class rptinrefond2
    Inherits Journalrapport
    Public Sub New()
        MyBase.New("Inre fond, kontering")
        ' An empty heading leaves the header row blank above the account-text columns, so each one
        ' reads as part of the account column to its left.
        Kolumn("Datum", "Datum", 0.9!) : Kolumn("Debet", "Debet", 0.8!) : Kolumn("Debettext", "", 1.6!) : Kolumn("Kredit", "Kredit", 0.8!)
        Kolumn("Kredittext", "", 1.6!) : Kolumn("SumOfBelopp", "Belopp", 1.5!, True)
    End Sub
End Class

Public Class rptyttrefond1
    Inherits Journalrapport
    Public Sub New()
        MyBase.New("Yttre fond, journal")
        ' Four columns of 0.9+2.0+3.1+1.2 fill the 7.2 inches.
        Kolumn("Datum", "Datum", 0.9!) : Kolumn("ÄGNamn", "Fastighetsägare", 2.0!) : Kolumn("Beskrivning", "Beskrivning", 3.1!) : Kolumn("Belopp", "Belopp", 1.2!, True)
    End Sub
End Class

Public Class rptyttrefond2
    Inherits Journalrapport
    Public Sub New()
        MyBase.New("Yttre fond, kontering")
        Kolumn("Datum", "Datum", 0.9!) : Kolumn("Debet", "Debet", 0.8!) : Kolumn("Debettext", "", 1.6!) : Kolumn("Kredit", "Kredit", 0.8!)
        Kolumn("Kredittext", "", 1.6!) : Kolumn("SumOfBelopp", "Belopp", 1.5!, True)
    End Sub
End Class

Public Class rptouthyrtjournal1
    Inherits Journalrapport
    Public Sub New()
        MyBase.New("Outhyrt, journal")
        ' Widths 0.9+1.5+0.6+1.6+1.4+1.2 add up to 7.2 inches.
        Kolumn("Period", "Period", 0.9!) : Kolumn("ÄGNamn", "Fastighetsägare", 1.5!) : Kolumn("Kst", "Kst", 0.6!) : Kolumn("Namn", "Objekt", 1.6!)
        Kolumn("KategoriNamn", "Kategori", 1.4!) : Kolumn("Belopp", "Belopp", 1.2!, True)
    End Sub
End Class

Public Class rptouthyrtjournal2
    Inherits Journalrapport
    Public kst As Boolean
    Public Sub New()
        MyBase.New("Outhyrt, kontering")
        ' The two blank headings sit over the account texts, and SummaförBelopp is the only footer
        ' total; widths add up to 7.2 inches.
        Kolumn("Period", "Period", 0.9!) : Kolumn("Kst", "Kst", 0.6!) : Kolumn("outhyrtkonto", "Debet", 0.8!) : Kolumn("Kontotext_debet", "", 1.5!)
        Kolumn("outhyrtkonto_kredit", "Kredit", 0.8!) : Kolumn("KontoText_kredit", "", 1.5!) : Kolumn("SummaförBelopp", "Belopp", 1.1!, True)
    End Sub
End Class

''' <summary>The payment journal: one row per kontorad (debit account 1, credit account 2).</summary>
Public Class rptInbetjournal
    Inherits Journalrapport
    Public Sub New()
        MyBase.New("Inbetalningsjournal")
        ' Both amount columns are summed, each in its own footer box under its column; widths add
        ' up to 7.0 inches.
        Kolumn("datum", "Datum", 0.9!) : Kolumn("notering", "Notering", 2.4!) : Kolumn("konto1", "Konto", 0.7!) : Kolumn("belopp1", "Belopp", 1.1!, True)
        Kolumn("konto2", "Motkonto", 0.8!) : Kolumn("belopp2", "Belopp", 1.1!, True)
    End Sub
End Class

''' <summary>The payment journal's postings: one row per konteringsrad.</summary>
Public Class rptInbetjournal2
    Inherits Journalrapport
    Public harkst As Boolean
    Public Sub New()
        MyBase.New("Inbetalningsjournal, kontering")
        ' Debet and kredit get separate footer totals; widths add up to 7.2 inches.
        Kolumn("datum", "Datum", 0.9!) : Kolumn("konto", "Konto", 0.7!) : Kolumn("kontotext", "", 1.6!) : Kolumn("kst", "Kst", 0.6!)
        Kolumn("notering", "Notering", 1.4!) : Kolumn("debet", "Debet", 1.0!, True) : Kolumn("kredit", "Kredit", 1.0!, True)
    End Sub
End Class

''' <summary>The receipt of how shortfalls and surpluses of payments were handled: the text it is given.</summary>
Public Class rptÖverUnderkvitto
    Inherits Journalrapport
    ''' <summary>
    ''' This field is separate from the progsetting field inherited from Journalrapport.
    ''' </summary>
    Public progsettings As cl_skapa.progsettings
    Public text As String = ""
    Public Sub New()
        MyBase.New("Kvitto, hantering av underskott/överskott")
        ' A single unsummed column spans the whole 7.2-inch width, so the footer shows only the
        ' "Summa" label.
        Kolumn("text", "", 7.2!)
    End Sub
    ''' <summary>
    ''' The data source is built when the report starts, so text must be set before the report runs;
    ''' it becomes one row whose property name, text, matches the column's field.
    ''' </summary>
    Private Sub rptÖverUnderkvitto_ReportStart(sender As Object, e As EventArgs) Handles Me.ReportStart
        DataSource = {New With {text}}
    End Sub
    ''' <summary>
    ''' A fixed title that leaves out both the journal number and nr.
    ''' </summary>
    Protected Overrides Function Rubriktext() As String
        Return "Kvitto, hantering av underskott/överskott"
    End Function
End Class

''' <summary>The rows of one notice (frmSpecAvirader): kontorad rows with both accounts.</summary>
Public Class rptSpecavirader
    Inherits Journalrapport
    Public curravi As Notice
    Public Sub New()
        MyBase.New("Specifikation av avi")
        ' Widths 0.9+0.8+1.1+0.8+1.1+2.5 add up to 7.2 inches.
        Kolumn("datum", "Datum", 0.9!) : Kolumn("konto1", "Konto", 0.8!) : Kolumn("belopp1", "Belopp", 1.1!, True)
        Kolumn("konto2", "Motkonto", 0.8!) : Kolumn("belopp2", "Belopp", 1.1!, True) : Kolumn("notering", "Notering", 2.5!)
    End Sub
    Protected Overrides Function Rubriktext() As String
        ' With no tenant on the notice, the & operator turns the Nothing name into empty text, so
        ' the title ends after the number and two spaces.
        Return "Specifikation av avi " & If(curravi Is Nothing, "", curravi.nr & "  " & curravi.hyresgäst?.Namn)
    End Function
End Class

''' <summary>The events of one notice (frmSpecAvirader): date, event (konto1) and who (notering).</summary>
Public Class rptSpecavihändelser
    Inherits Journalrapport
    Public curravi As Notice
    Public Sub New()
        MyBase.New("Händelser för avi")
        ' Three columns of 1.0+3.7+2.5 fill the 7.2 inches.
        Kolumn("datum", "Datum", 1.0!) : Kolumn("konto1", "Händelse", 3.7!) : Kolumn("notering", "Av", 2.5!)
    End Sub
    Protected Overrides Function Rubriktext() As String
        Return "Händelser för avi " & If(curravi Is Nothing, "", curravi.nr)
    End Function
End Class

''' <summary>
''' The sheet put before notices: for a credit (kreditering and avi) the credit note of the notice,
''' for a batch (avibatchen) the list of its notices.
''' </summary>
Public Class BGPGFörsätt
    Inherits Journalrapport
    Public kreditering As kreditering
    Public avi As Notice
    Public avibatchen As Avibatch
    Public Sub New()
        MyBase.New("Försättsblad")
        ' The anonymous rows built at ReportStart must carry these exact property names; widths
        ' add up to 7.2 inches.
        Kolumn("nr", "Avinr", 0.9!) : Kolumn("namn", "Hyresgäst", 2.0!) : Kolumn("datum", "Datum", 1.0!) : Kolumn("text", "Text", 2.1!) : Kolumn("belopp", "Belopp", 1.2!, True)
    End Sub
    ''' <summary>
    ''' A credit takes precedence over a batch. With neither set, the list stays empty and the
    ''' report prints only headers and a 0.00 footer.
    ''' </summary>
    Private Sub BGPGFörsätt_ReportStart(sender As Object, e As EventArgs) Handles Me.ReportStart
        Dim rader As New ArrayList
        If kreditering IsNot Nothing Then
            ' The credit path reads avi without a check, so avi must be set whenever kreditering
            ' is. The names datum and belopp are taken from the kreditering members.
            rader.Add(New With {.nr = avi.nr, .namn = avi.hyresgäst.Namn, kreditering.datum, .text = kreditering.notering, kreditering.belopp})
        ElseIf avibatchen IsNot Nothing Then
            For Each a As Notice In avibatchen.avier
                ' In a batch, each notice's ffdatum fills the date column and its period fills the
                ' text column.
                rader.Add(New With {a.nr, .namn = a.hyresgäst?.Namn, .datum = a.ffdatum, .text = a.period, a.belopp})
            Next
        End If
        DataSource = rader
    End Sub
    Protected Overrides Function Rubriktext() As String
        ' Without a batch the count shows 0, giving "Försättsblad, 0 avier".
        Return If(kreditering IsNot Nothing, "Kreditavi för avi " & avi.nr, "Försättsblad, " & If(avibatchen Is Nothing, 0, avibatchen.avier.Count) & " avier")
    End Function
End Class
