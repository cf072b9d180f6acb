' Tests the transfer of an owner's SIE rows into vouchers of a company in the accounting program
' that the ADK functions read. The constructor must run before any test: it makes a Jet database
' with the program's tables, a company folder whose ftg.ini holds the chart of accounts and series
' A, registry keys pointing the ADK at the temporary folder, and saved settings for the database
' path and user company. Each test inserts owners and rows, runs the transfer, then checks
' vouchers read back through the ADK and the Överförd flags in the database. Dispose undoes the
' settings, the keys and the folder.
Imports System.IO
Imports AdkNet4Wrapper.Api
Imports Microsoft.Win32
Imports Xunit

' The transfer frmSIEÖverföring starts for "Visma Administration",
' VismaBridge.StartTransfer(owner): the owner's unsent SIE rows, read through the OleDb stand-in
' from the program's database, become vouchers in the owner's company of the accounting program
' (the ADK stand-in) and are marked Överförd.
Public Class VismaTests
    Implements IDisposable

    ''' <summary>
    ''' Both registry paths, one under Wow6432Node and one not, get the same values and are removed
    ''' again in Dispose.
    ''' </summary>
    Private Shared ReadOnly Nycklar As String() = {"Software\Wow6432Node\Microsoft\Windows\CurrentVersion\App Paths\SpcsAdm.Exe",
                                                   "Software\Microsoft\Windows\CurrentVersion\App Paths\SpcsAdm.Exe"}
    Private ReadOnly dir As String = NewTempFolder()
    ''' <summary>
    ''' The company folder lies under the Företag folder that is registered below as
    ''' DefaultCompanyPath, and Verifikationer opens it directly.
    ''' </summary>
    Private ReadOnly company As String = Path.Combine(dir, "Företag", "Björken")
    Private ReadOnly conn As New ADODB.Connection
    ''' <summary>
    ''' Each entry is section, key and earlier value, so Dispose can write every changed setting
    ''' back.
    ''' </summary>
    Private ReadOnly sparade As New List(Of String())
    ''' <summary>
    ''' For each registry path, the highest key the test creates; deleting its tree in Dispose
    ''' removes everything added below it.
    ''' </summary>
    Private ReadOnly nyaNycklar As New List(Of String)

    Public Sub New()
        Dim db As String = Path.Combine(dir, "dalrorio.mdb")
        conn.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & db & ";")
        ' The tables must exist before Ägare and SieRad insert into them.
        Call New cl_sql.DatabaseCreator().Skapatabeller(conn)
        Directory.CreateDirectory(company)
        ' The chart lists only accounts 1510, 1930 and 3010; the refusal test relies on 3011 being
        ' absent.
        File.WriteAllText(Path.Combine(company, "ftg.ini"), "ADK_COMPANY_NAME=Fastighets AB Björken" & vbLf & "[ADK_ACCOUNT_DATA]" & vbLf &
                          "1510=Kundfordringar" & vbLf & "1930=Bank" & vbLf & "3010=Hyror" & vbLf & "[ADK_VOLUME_DATA]" & vbLf & "A=Allmän" & vbLf)
        For Each nyckel As String In Nycklar
            ' The highest key of the path not there yet goes again after the test.
            Dim delar As String() = nyckel.Split("\"c), n As Integer = 1
            ' Example: when everything down to App Paths exists, n climbs to 6, the part count,
            ' and the full path including SpcsAdm.Exe is recorded.
            Do While n < delar.Length AndAlso Registry.LocalMachine.OpenSubKey(String.Join("\", delar, 0, n)) IsNot Nothing
                n += 1
            Loop
            nyaNycklar.Add(String.Join("\", delar, 0, n))
            Using k As RegistryKey = Registry.LocalMachine.CreateSubKey(nyckel)
                k.SetValue("AdkDll", dir & "/")
                k.SetValue("Path", dir & "/")
                k.SetValue("DefaultCompanyPath", Path.Combine(dir, "Företag"))
                k.SetValue("CommonFiles", Path.Combine(dir, "Företag"))
            End Using
        Next
        Sätt("Databas", "databassökväg", db)
        Sätt("Användarinformation", "company", "Förvaltning AB")
    End Sub

    Private Sub Sätt(avsnitt As String, nyckel As String, värde As String)
        ' An absent setting reads as "", so Dispose writes "" back rather than leaving the test's
        ' value.
        sparade.Add({avsnitt, nyckel, GetSetting("Dalrorio", avsnitt, nyckel, "")})
        SaveSetting("Dalrorio", avsnitt, nyckel, värde)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Closed first, so the database file is not held open when the folder holding it is
        ' deleted.
        conn.Close()
        For Each s As String() In sparade
            SaveSetting("Dalrorio", s(0), s(1), s(2))
        Next
        For Each nyckel As String In nyaNycklar
            ' False makes a key that is already gone no error.
            Registry.LocalMachine.DeleteSubKeyTree(nyckel, False)
        Next
        Directory.Delete(dir, True)
    End Sub

    Private Function Ägare(namn As String) As Integer
        conn.Execute("INSERT INTO Fastighetsägare (Namn) VALUES ('" & namn & "')")
        ' The new owner's id is read back as the highest id, which is the row just inserted while
        ' nothing else writes the table.
        Dim rs As ADODB.Recordset = conn.Execute("SELECT MAX([Fastighetsägare-ID]) AS id FROM Fastighetsägare")
        Return CInt(rs("id").Value)
    End Function

    Private Sub SieRad(ägid As Integer, datum As String, journal As String, konto As String, debet As Double, kredit As Double)
        ' Every row starts unsent (Överförd 0) in series A.
        conn.Execute("INSERT INTO SIE ([Fastighetsägare-ID], Datum, Journal, Konto, Debet, Kredit, Serie, Överförd) VALUES (" &
                     ägid & ", '" & datum & "', '" & journal & "', '" & konto & "', " & debet & ", " & kredit & ", 'A', 0)")
    End Sub

    Private Function Överförda(ägid As Integer) As String
        ' The fixed order makes the joined string comparable; Jet returns a true Överförd as -1
        ' and false as 0.
        Dim rs As ADODB.Recordset = conn.Execute("SELECT Journal, Konto, Överförd FROM SIE WHERE [Fastighetsägare-ID] = " & ägid & " ORDER BY Datum, Journal, Konto")
        Dim s As New List(Of String)
        Do Until rs.EOF
            s.Add(rs("Journal").Value & " " & rs("Konto").Value & "=" & rs("Överförd").Value)
            rs.MoveNext()
        Loop
        Return String.Join(", ", s)
    End Function

    ' The vouchers of the company, read back through the ADK: "text;series;date;account amount|…".
    Private Function Verifikationer() As List(Of String)
        Dim lista As New List(Of String)
        ' An lRc of 0 means success; the assert stops the test if the company cannot be opened.
        Assert.Equal(0, AdkOpen2("", company, "", "").lRc)
        Dim ver As Integer = AdkCreateData(ADK_DATA.ADK_VOUCHER_DATA)
        Dim fel As ADKERROR = AdkFirst(ver)
        ' The voucher loop ends when AdkFirst or AdkNext returns a nonzero lRc.
        Do While fel.lRc = 0
            Dim text As String = "", serie As String = "", datum As String = ""
            AdkGetStr(ver, ADK_VOUCHER.ADK_VOUCHER_TEXT, text, 60)
            AdkGetStr(ver, ADK_VOUCHER.ADK_VOUCHER_SERIE, serie, 10)
            AdkGetStr(ver, ADK_VOUCHER.ADK_VOUCHER_DATE, datum, 10)
            Dim rader As New List(Of String)
            Dim i As Integer = 0
            ' Rows are fetched by index until AdkGetDataRow returns 0.
            Dim rad As Integer = AdkGetDataRow(ver, i)
            Do While rad <> 0
                Dim konto As String = "", belopp As String = ""
                AdkGetStr(rad, ADK_VOUCHERROW.ADK_VOUCHERROW_ACCOUNTNO, konto, 10)
                AdkGetStr(rad, ADK_VOUCHERROW.ADK_VOUCHERROW_AMOUNT, belopp, 20)
                rader.Add(konto & " " & belopp)
                i += 1
                rad = AdkGetDataRow(ver, i)
            Loop
            lista.Add(text & ";" & serie & ";" & datum & ";" & String.Join("|", rader))
            fel = AdkNext(ver)
        Loop
        AdkClose()
        Return lista
    End Function

    <Fact>
    Public Sub StartTransfer_adds_a_voucher_per_journal_and_date_and_marks_its_rows()
        Dim ägid As Integer = Ägare("Fastighets AB Björken")
        ' The other owner's row must stay unsent, showing only the given owner's rows are taken.
        Dim annan As Integer = Ägare("Annan Ägare AB")
        SieRad(ägid, "2026-01-01", "A12", "1510", 12000, 0)
        SieRad(ägid, "2026-01-01", "A12", "3010", 0, 12000)
        SieRad(ägid, "2026-01-15", "I3", "1930", 5000, 0)
        SieRad(ägid, "2026-01-15", "I3", "1510", 0, 5000)
        SieRad(annan, "2026-01-01", "A12", "1510", 800, 0)

        ' Dialogsvar records the messages shown while it lives; none is expected here.
        Using svar As New Dialogsvar
            Assert.Equal("0", New VismaKoppling1.VismaBridge().StartTransfer(ägid))
            Assert.Empty(svar.Sett)
        End Using

        ' Journal A12 becomes the text Aviseringsjournal 12 and I3 Inbetalningsjournal 3; the
        ' dates lose their dashes, a debit of 12000 stays 12000 and a credit of 12000 becomes
        ' -12000.
        Assert.Equal({"Aviseringsjournal 12;A;20260101;1510 12000|3010 -12000",
                      "Inbetalningsjournal 3;A;20260115;1930 5000|1510 -5000"}, Verifikationer())
        ' -1 marks each of the owner's four rows as sent.
        Assert.Equal("A12 1510=-1, A12 3010=-1, I3 1510=-1, I3 1930=-1", Överförda(ägid))
        Assert.Equal("A12 1510=0", Överförda(annan))
    End Sub

    ' A voucher with an account missing from the company's chart is refused (the user is told which
    ' account), its rows stay unsent; the other voucher still goes.
    <Fact>
    Public Sub StartTransfer_refuses_a_voucher_whose_account_is_not_in_the_chart()
        Dim ägid As Integer = Ägare("Fastighets AB Björken")
        SieRad(ägid, "2026-02-01", "A13", "1510", 9000, 0)
        ' Account 3011 is not in the chart written by the constructor.
        SieRad(ägid, "2026-02-01", "A13", "3011", 0, 9000)
        SieRad(ägid, "2026-02-10", "I4", "1930", 9000, 0)
        SieRad(ägid, "2026-02-10", "I4", "1510", 0, 9000)

        Using svar As New Dialogsvar
            ' The transfer returns "1" when a voucher was refused, "0" when all went.
            Assert.Equal("1", New VismaKoppling1.VismaBridge().StartTransfer(ägid))
            Assert.Equal(1, svar.Sett.Count)
            Assert.Contains("Konto 3011 saknas i Vismas kontoplan", svar.Sett(0))
        End Using

        Assert.Equal({"Inbetalningsjournal 4;A;20260210;1930 9000|1510 -9000"}, Verifikationer())
        ' Only the refused voucher's rows keep 0.
        Assert.Equal("A13 1510=0, A13 3011=0, I4 1510=-1, I4 1930=-1", Överförda(ägid))
    End Sub

    ' Formstart's Datum button: only the owner's unsent rows of the typed date become a voucher.
    <Fact>
    Public Sub Datum_sends_only_the_vouchers_of_the_typed_date()
        Dim ägid As Integer = Ägare("Fastighets AB Björken")
        SieRad(ägid, "2026-01-01", "A12", "1510", 12000, 0)
        SieRad(ägid, "2026-01-01", "A12", "3010", 0, 12000)
        SieRad(ägid, "2026-01-15", "I3", "1930", 5000, 0)
        SieRad(ägid, "2026-01-15", "I3", "1510", 0, 5000)

        ' The form is shown before its text boxes are filled and its button clicked by name.
        Using f As New VismaKoppling1.Formstart, svar As New Dialogsvar
            f.Show()
            MdiTest.K(Of System.Windows.Forms.TextBox)(f, "tbFastighetsagare").Text = ägid.ToString()
            MdiTest.K(Of System.Windows.Forms.TextBox)(f, "tbDatum").Text = "2026-01-15"
            MdiTest.Klick(f, "btnDatum")
            Assert.Empty(svar.Sett)
        End Using

        Assert.Equal({"Inbetalningsjournal 3;A;20260115;1930 5000|1510 -5000"}, Verifikationer())
        ' The rows of the other date stay unsent.
        Assert.Equal("A12 1510=0, A12 3010=0, I3 1510=-1, I3 1930=-1", Överförda(ägid))
    End Sub
End Class
