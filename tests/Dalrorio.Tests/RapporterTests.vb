' Tests for the report host form, driven through its own UI. The constructor builds a new Jet
' database with one Settings row and one owner. It also copies this test assembly into the host's
' plug-in folder, so the host finds the plug-in classes declared at the end of the file. Each test
' opens the form with ÖppnaRapporter, picks a report by raising its side-bar item's click, then
' clicks a host button. DialogAnswerer's timer answers the modal dialogs that the click opens,
' inside their own message loops. When PerformClick returns, the whole dialog chain is over, and
' the test checks side-bar panels, PDF text, the SMTP sink's output or the AutoGenRapporter table.
Imports System.IO
Imports System.Linq
Imports System.Reflection
Imports System.Windows.Forms
Imports GrapeCity.ActiveReports
Imports Xunit

' The report host (014_Rapporter, frmRapporter): it lists the plug-ins found in the Rapporter folder beside
' Rapporter.dll, shows the chosen one's selection, saves, mails and schedules its report. The plug-ins used here
' are the small test plug-ins below; the test copies this assembly into that folder, as the build copies a
' plug-in's DLL there. Modal dialogs (file dialog, message boxes, the auto-report wizard, the mail form) are
' answered by DialogAnswerer, as a user would.
<Collection("WinForms")>
Public Class RapporterTests
    Implements IDisposable

    ''' <summary>
    ''' xUnit makes a new instance for each test, so each test gets its own folder, database and
    ''' saved files.
    ''' </summary>
    Private ReadOnly dir As String = TestHelpers.NewTempFolder()
    Private ReadOnly conn As New ADODB.Connection
    ''' <summary>
    ''' Handed to the form as its settings. Tests change egnarapporter on it before opening the
    ''' form, so the listing sees their value.
    ''' </summary>
    Private ReadOnly prog As New cl_skapa.progsettings

    Public Sub New()
        conn.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Path.Combine(dir, "rapporter.mdb") & ";")
        ' Skapatabeller runs on the open connection before the INSERTs below, which need the
        ' Settings and Fastighetsägare tables.
        Call New cl_sql.DatabaseCreator().Skapatabeller(conn)
        ' The one Settings row: SMTP host on loopback, port 0 and an empty egnarapporter column.
        ' The Send test later overwrites smtp_port with its sink's port.
        conn.Execute("INSERT INTO Settings (egnarapporter, epostval, smtp, smtp_default, smtp_port, smtp_useaut, smtp_user, smtp_passw, SSL) VALUES ('', 0, '127.0.0.1', 0, 0, 0, '', '', 0)")
        ' The only owner row; the Save test looks for this name in the PDF text.
        conn.Execute("INSERT INTO Fastighetsägare (Namn) VALUES ('Brf Testgården')")
        ' The edition the listing compares plug-ins against: TestStegRapport's 3 is above it, the
        ' default 1 is not.
        prog.stegversion = 2
        prog.autorapporter = True
        ' The host reads the DLLs of <folder of Rapporter.dll>\Rapporter.
        Dim plugins As String = Path.Combine(Path.GetDirectoryName(GetType(Rapporter.frmRapporter).Assembly.Location), "Rapporter")
        Directory.CreateDirectory(plugins)
        ' Overwrite is true because every test's constructor copies the same file onto the same
        ' target again.
        File.Copy(GetType(RapporterTests).Assembly.Location, Path.Combine(plugins, Path.GetFileName(GetType(RapporterTests).Assembly.Location)), True)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        conn.Close()
    End Sub

    ''' <summary>
    ''' Reads a property, including a non-public one. Controls declared WithEvents in VB are exposed
    ''' as properties, which is why GetProperty is used and not GetField. An unknown name makes
    ''' GetProperty return Nothing, so the GetValue call throws.
    ''' </summary>
    Private Shared Function Friendly(o As Object, name As String) As Object
        Return o.GetType().GetProperty(name, BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public).GetValue(o, Nothing)
    End Function

    ''' <summary>
    ''' Returns the item names of one side-bar panel. The list is empty until the form's Load timer
    ''' has filled the side bar.
    ''' </summary>
    Private Shared Function Panel(frm As Rapporter.frmRapporter, name As String) As List(Of String)
        Dim bar As DevComponents.DotNetBar.SideBar = Friendly(frm, "SideBar1")
        Return bar.Panels.Item(name).SubItems.Cast(Of DevComponents.DotNetBar.BaseItem)().Select(Function(i) i.Name).ToList()
    End Function

    ' Opens the host as the Rapporter button does, and waits for Load's timer to list the reports.
    Private Function ÖppnaRapporter() As Rapporter.frmRapporter
        Dim frm As New Rapporter.frmRapporter
        frm.progsettings = prog
        frm.connobj = conn
        frm.version = "test"
        frm.Show()
        ' The loop pumps messages so the form's timer can fire. It gives up after ten seconds and
        ' returns anyway, leaving a missing report to fail the test's assertions.
        Dim until As Date = Now.AddSeconds(10)
        ' The Generella panel serves as the readiness signal; if it stays empty, every call waits
        ' the full ten seconds.
        While Panel(frm, "Generella").Count = 0 AndAlso Now < until
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        End While
        Return frm
    End Function

    Private Function VäljRapport(frm As Rapporter.frmRapporter, panelnamn As String, namn As String) As DevComponents.DotNetBar.ButtonItem
        Dim bar As DevComponents.DotNetBar.SideBar = Friendly(frm, "SideBar1")
        ' First throws when no item has that name, so a report that is not listed fails the test
        ' here.
        Dim item As DevComponents.DotNetBar.ButtonItem = bar.Panels.Item(panelnamn).SubItems.Cast(Of DevComponents.DotNetBar.BaseItem)().First(Function(i) i.Name = namn)
        ' RaiseClick runs the same handler as a user's click, which loads the selection control,
        ' the description and the button states.
        item.RaiseClick()
        Return item
    End Function

    <Fact>
    Public Sub Host_ListsPlugins_UnderTheirCategory_AndLeavesOutThoseAboveTheEdition()
        ' Lower case with a trailing comma, while TestEgenRapport's key is upper case. The listing
        ' passes only if keys are compared without regard to case.
        prog.egnarapporter = "testnyckel,"
        Using answer As New DialogAnswerer
            Dim frm As Rapporter.frmRapporter = ÖppnaRapporter()
            Try
                Assert.Contains(TestÄgarRapport.Namn, Panel(frm, "Generella"))
                ' stegversion 3 is above this edition's 2.
                Assert.DoesNotContain(TestStegRapport.Namn, Panel(frm, "Generella"))
                ' A keyed report is listed once its key is among the unlocked ones, whatever its case.
                Assert.Contains(TestEgenRapport.Namn, Panel(frm, "Egna"))
                ' Loading the plug-ins must not have raised any message box.
                Assert.Empty(answer.Seen)
            Finally
                frm.Close()
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub Host_WithoutTheKey_DoesNotListTheKeyedReport()
        ' A different unlocked key, so the keyed plug-in must stay out of the Egna panel.
        prog.egnarapporter = "ANNANNYCKEL,"
        Using answer As New DialogAnswerer
            Dim frm As Rapporter.frmRapporter = ÖppnaRapporter()
            Try
                Assert.DoesNotContain(TestEgenRapport.Namn, Panel(frm, "Egna"))
            Finally
                frm.Close()
            End Try
        End Using
    End Sub

    ' reports.RegisterApplicationModule_enstaka gates a keyed plug-in as frmRapporter does: the unlocked keys are
    ' compared without regard to case.
    <Fact>
    Public Sub EnstakaRapport_KeyedPlugin_IsFoundWhateverTheCaseOfTheUnlockedKeys()
        Dim r As New Rapporter.reports
        r.progsettings = prog
        prog.egnarapporter = "testnyckel,"
        Dim plugins As String = Path.Combine(Path.GetDirectoryName(GetType(Rapporter.frmRapporter).Assembly.Location), "Rapporter")
        ' Loads from the copy the constructor made, so the plug-in is read from the host's folder
        ' and not from the test output folder.
        Dim item As Rapporter.RapportItem = r.RegisterApplicationModule_enstaka(Path.Combine(plugins, Path.GetFileName(GetType(RapporterTests).Assembly.Location)))
        Assert.NotNull(item)
    End Sub

    <Fact>
    Public Sub ChoosingAReport_ShowsItsSelectionAndDescription()
        Using answer As New DialogAnswerer
            Dim frm As Rapporter.frmRapporter = ÖppnaRapporter()
            Try
                VäljRapport(frm, "Generella", TestÄgarRapport.Namn)
                ' Panel6 hosts the chosen plug-in's selection control. Its first control is what
                ' GetRapportSelektering returned, a TestSelektion.
                Dim p As Panel = Friendly(frm, "Panel6")
                Assert.IsType(Of TestSelektion)(p.Controls(0))
                Assert.Equal(TestÄgarRapport.Beskrivning, CType(Friendly(frm, "TextBox1"), TextBox).Text)
                ' Button4 is the save button, enabled once a report is chosen.
                Assert.True(CType(Friendly(frm, "Button4"), Button).Enabled)
            Finally
                frm.Close()
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub Preview_ShowsTheReportsPagesInTheViewer()
        Using answer As New DialogAnswerer
            Dim frm As Rapporter.frmRapporter = ÖppnaRapporter()
            Try
                VäljRapport(frm, "Generella", TestÄgarRapport.Namn)
                ' The preview opens the viewer modally. DialogAnswerer records its title and page
                ' count, then closes it so the click can return.
                CType(Friendly(frm, "Button3"), Button).PerformClick()
            Finally
                frm.Close()
            End Try
            ' Checked after Close: one viewer was seen, titled with the report's name and holding
            ' a single page, since the report has one owner row.
            Assert.Equal({TestÄgarRapport.Namn & ":1"}, answer.Viewed)
        End Using
    End Sub

    <Fact>
    Public Sub Save_WritesAPdfHoldingTheReportsData()
        Dim pdf As String = Path.Combine(dir, "ägare.pdf")
        Using answer As New DialogAnswerer
            Dim frm As Rapporter.frmRapporter = ÖppnaRapporter()
            Try
                VäljRapport(frm, "Generella", TestÄgarRapport.Namn)
                ' The name is set beforehand, so the answerer's Save click accepts this path
                ' without typing.
                CType(Friendly(frm, "SaveFileDialog1"), SaveFileDialog).FileName = pdf
                CType(Friendly(frm, "Button4"), Button).PerformClick()
            Finally
                frm.Close()
            End Try
            ' "Klart" is the title of the message box shown after saving, recorded in Seen when
            ' the answerer clicked it.
            Assert.Contains("Klart", answer.Seen)
        End Using
        ' PdfText extracts the PDF's text, so this checks the data bound through the plug-in's
        ' Namn text box and not just that a file exists.
        Assert.Contains("Brf Testgården", PdfText(pdf))
    End Sub

    <Fact>
    Public Sub Send_MailsTheReportToTheSmtpServerOfTheSettings()
        Dim port As Integer = LedigPort()
        ' aiosmtpd's default handler prints each message it receives. Standard output and standard
        ' error are both collected and searched for the recipient and the PDF content type.
        Dim sink As Process = Process.Start(New ProcessStartInfo("/usr/bin/python3", "-m aiosmtpd -n -d -l 127.0.0.1:" & port) With {.UseShellExecute = False, .RedirectStandardOutput = True, .RedirectStandardError = True})
        Dim received As New Text.StringBuilder
        ' The data events arrive on pool threads, hence the lock; Inkommet reads under the same
        ' lock.
        Dim läs As DataReceivedEventHandler = Sub(s, e)
                                                    SyncLock received
                                                        received.AppendLine(e.Data)
                                                    End SyncLock
                                                End Sub
        AddHandler sink.OutputDataReceived, läs
        AddHandler sink.ErrorDataReceived, läs
        sink.BeginOutputReadLine()
        sink.BeginErrorReadLine()
        ' SaveSetting writes the current user's registry store, so the previous values are kept
        ' here and written back in Finally.
        Dim oldFrom As String = GetSetting("Dalrorio", "Minaobjekt", "epost", "")
        Dim oldTo As String = GetSetting("Dalrorio", "Minaobjekt", "epostmottagare", "")
        Dim oldNamn As String = GetSetting("Dalrorio", "Minaobjekt", "epostnamn", "")
        Dim oldDir As String = Environment.CurrentDirectory
        Try
            WaitForPort(port)
            ' The host takes the SMTP port from the Settings row, so the mail goes to this sink.
            conn.Execute("UPDATE Settings SET smtp_port = " & port)
            SaveSetting("Dalrorio", "Minaobjekt", "epost", "forvaltare@test.local")
            SaveSetting("Dalrorio", "Minaobjekt", "epostnamn", "Förvaltaren")
            SaveSetting("Dalrorio", "Minaobjekt", "epostmottagare", "styrelsen@test.local")
            Dim sparad As String = ""
            Using answer As New DialogAnswerer
                ' Makes the answerer tick every node in the mail form's recipient tree before
                ' pressing Send.
                answer.CheckAllRecipients = True
                Dim frm As Rapporter.frmRapporter = ÖppnaRapporter()
                Try
                    VäljRapport(frm, "Generella", TestÄgarRapport.Namn)
                    ' The file dialog starts in the current folder.
                    Environment.CurrentDirectory = dir
                    CType(Friendly(frm, "Button7"), Button).PerformClick()
                    ' Read after the click has returned: the save dialog ran inside it, and
                    ' FileName holds the path the answerer accepted.
                    sparad = CType(Friendly(frm, "SaveFileDialog1"), SaveFileDialog).FileName
                Finally
                    frm.Close()
                End Try
            End Using
            ' The sink prints the message only after the SMTP exchange has ended, so its output is
            ' polled for up to thirty seconds.
            Dim until As Date = Now.AddSeconds(30)
            While Not Inkommet(received).Contains("styrelsen@test.local") AndAlso Now < until
                Threading.Thread.Sleep(100)
            End While
            Assert.Contains("styrelsen@test.local", Inkommet(received))
            ' The report goes as the PDF the user saved (the dialog offers the report's name).
            Assert.Contains("application/pdf", Inkommet(received))
            Assert.Equal(TestÄgarRapport.Namn & ".pdf", Path.GetFileName(sparad))
            Assert.True(File.Exists(sparad))
        Finally
            ' Restores the registry values and working folder even when an assertion failed, then
            ' stops the sink if it is still running.
            SaveSetting("Dalrorio", "Minaobjekt", "epost", oldFrom)
            SaveSetting("Dalrorio", "Minaobjekt", "epostnamn", oldNamn)
            Environment.CurrentDirectory = oldDir
            SaveSetting("Dalrorio", "Minaobjekt", "epostmottagare", oldTo)
            If Not sink.HasExited Then sink.Kill()
        End Try
    End Sub

    <Fact>
    Public Sub AutoReport_IsScheduledIntoAutoGenRapporter()
        Using answer As New DialogAnswerer
            Dim frm As Rapporter.frmRapporter = ÖppnaRapporter()
            Try
                VäljRapport(frm, "Generella", TestÄgarRapport.Namn)
                CType(Friendly(frm, "Button6"), Button).PerformClick()
            Finally
                frm.Close()
            End Try
        End Using
        Dim rs As New ADODB.Recordset
        ' ADO's dynamic cursor (2) with optimistic locking (3).
        rs.Open("SELECT * FROM AutoGenRapporter", conn, 2, 3)
        ' The wizard, advanced by Next clicks only, must have written a row.
        Assert.False(rs.EOF)
        Assert.Equal(TestÄgarRapport.Namn, rs.Fields("Rapport").Value)
        Assert.Equal("Dagligen", rs.Fields("intervall").Value)
        Assert.Equal("epost", rs.Fields("Media").Value)
        ' The recipient, SQL and start value come from the fields the plug-in's GetRapport fills
        ' while genereraautorapport is set.
        Assert.Equal("styrelsen@test.local", rs.Fields("mottagare").Value)
        Assert.Equal(TestÄgarRapport.Sql, rs.Fields("rappsql").Value)
        Assert.Equal("2026-01-01", rs.Fields("rappfrom").Value)
        ' Moving past the row must reach EOF, so exactly one schedule was saved.
        rs.MoveNext()
        Assert.True(rs.EOF)
        rs.Close()
    End Sub

    ''' <summary>
    ''' Copies the text under the same lock the output handlers take while appending.
    ''' </summary>
    Private Shared Function Inkommet(sb As Text.StringBuilder) As String
        SyncLock sb
            Return sb.ToString()
        End SyncLock
    End Function

    Private Shared Function PdfText(file As String) As String
        ' pdftotext writes to standard output when given "-". UTF-8 is used on both sides so the
        ' Swedish letters survive.
        Dim p As Process = Process.Start(New ProcessStartInfo("pdftotext", "-enc UTF-8 """ & file & """ -") With {.UseShellExecute = False, .RedirectStandardOutput = True, .StandardOutputEncoding = System.Text.Encoding.UTF8})
        ' The output is read to the end before WaitForExit, so a full pipe cannot stall the child
        ' process.
        Dim text As String = p.StandardOutput.ReadToEnd()
        p.WaitForExit()
        Return text
    End Function
End Class

' Answers the modal dialogs the host opens, from a timer that ticks inside their message loops: message boxes
' (Yes/OK; their titles are kept in Seen), the file dialog (Save, with the name already set), the auto-report
' wizard (Next until it saves), its sender dialog (the Avsändare given with OK, else Avbryt), the mail form (Send, to
' the stored recipients when CheckAllRecipients) and the
' report viewer (closed; its title and page count are kept in Viewed).
' A click is posted (BeginInvoke), so a dialog it opens runs outside the tick and the timer goes on answering.
Friend Class DialogAnswerer
    Implements IDisposable

    ''' <summary>
    ''' A WinForms timer ticks on the UI thread, including inside modal dialogs' message loops,
    ''' which is how it reaches them.
    ''' </summary>
    Private ReadOnly timer As New Timer With {.Interval = 200}
    ''' <summary>
    ''' True while a click or close is queued. Ticks then do nothing, so the same button is not
    ''' clicked twice; the queued delegate clears it just before acting.
    ''' </summary>
    Private posted As Boolean
    Public ReadOnly Seen As New List(Of String)
    Public ReadOnly Viewed As New List(Of String)
    Public CheckAllRecipients As Boolean
    ''' <summary>
    ''' Two values, for the sender dialog's two fields. When Nothing, that dialog is cancelled.
    ''' </summary>
    Public Avsändare As String()

    Public Sub New()
        AddHandler timer.Tick, AddressOf Tick
        timer.Start()
    End Sub

    Private Sub Tick(sender As Object, e As EventArgs)
        If posted Then Return
        ' A snapshot, because clicks can open or close forms while the loop runs. The message box
        ' and file dialog are matched by their form type names.
        For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
            Select Case f.GetType().Name
                Case "MessageBoxForm"
                    ' Yes or Ja is offered before OK, in both languages. A title is recorded only
                    ' when a matching button was found and clicked.
                    If Post(f, "&Yes", "Yes", "&Ja", "Ja", "OK") Then Seen.Add(f.Text)
                Case "DialogForm"
                    Post(f, "&Save", "Save", "&Spara", "Spara")
                Case "frmautoRapport"
                    Post(f, "Button_Nästa")
                Case "frmEpostavs"
                    If Avsändare IsNot Nothing Then
                        ' Find(...)(0) throws if the field is absent, which fails the tick loudly.
                        f.Controls.Find("TextBoxDropDown1", True)(0).Text = Avsändare(0)
                        f.Controls.Find("TextBoxDropDown2", True)(0).Text = Avsändare(1)
                    End If
                    If Post(f, If(Avsändare Is Nothing, "Avbryt", "OK")) Then Seen.Add(f.Text)
                Case "Repviewer"
                    Dim viewer As cl_skapa.Repviewer = CType(f, cl_skapa.Repviewer)
                    ' The page count is read before the viewer is closed. The close is queued like
                    ' a click, so the viewer's own loop ends it.
                    Viewed.Add(viewer.Text & ":" & viewer.arvMain.Document.Pages.Count)
                    posted = True
                    f.BeginInvoke(New MethodInvoker(Sub()
                                                        posted = False
                                                        f.Close()
                                                    End Sub))
                Case "frmSendmail"
                    If CheckAllRecipients Then
                        Dim tree As DevComponents.DotNetBar.Controls.ComboTree = f.Controls.Find("ComboTree1", True).First()
                        For Each n As DevComponents.AdvTree.Node In tree.Nodes
                            n.Checked = True
                        Next
                        ' The first node is also selected after every node has been checked.
                        If tree.Nodes.Count > 0 Then tree.SelectedNode = tree.Nodes(0)
                    End If
                    Post(f, "Skicka epost")
            End Select
            ' At most one action is queued per tick; the rest waits for the next tick.
            If posted Then Return
        Next
    End Sub

    ' Posts a click on the first visible, enabled button of f whose text or name is one of keys.
    Private Function Post(f As Form, ParamArray keys As String()) As Boolean
        ' The search is depth-first in control order, so the first matching button wins.
        Dim b As Button = Find(f, keys)
        If b Is Nothing Then Return False
        posted = True
        f.BeginInvoke(New MethodInvoker(Sub()
                                            posted = False
                                            b.PerformClick()
                                        End Sub))
        Return True
    End Function

    Private Shared Function Find(c As Control, keys As String()) As Button
        For Each k As Control In c.Controls
            ' Both Text and Name are compared, so name-only keys such as Button_Nästa match too.
            If TypeOf k Is Button AndAlso (keys.Contains(k.Text) OrElse keys.Contains(k.Name)) AndAlso k.Visible AndAlso k.Enabled Then Return CType(k, Button)
            Dim b As Button = Find(k, keys)
            If b IsNot Nothing Then Return b
        Next
        Return Nothing
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Stops the timer before disposing it, so no tick touches forms after the test's Using
        ' block ends.
        timer.Stop()
        timer.Dispose()
    End Sub
End Class

''' <summary>A small report plug-in for the host tests: the owners' names, read from the database.</summary>
Public Class TestÄgarRapport
    Implements Rapporter.RapportData.IRapportData

    ''' <summary>
    ''' Public constants the tests compare the host's listing, description and scheduled row
    ''' against.
    ''' </summary>
    Public Const Namn As String = "Testrapport ägare"
    Public Const Beskrivning As String = "Fastighetsägarnas namn."
    Public Const Sql As String = "SELECT Namn FROM Fastighetsägare"

    Public Overridable ReadOnly Property Rapportnamn As String Implements Rapporter.RapportData.IRapportData.Rapportnamn
        Get
            Return Namn
        End Get
    End Property
    Public ReadOnly Property RapportBeskrivning As String Implements Rapporter.RapportData.IRapportData.RapportBeskrivning
        Get
            Return Beskrivning
        End Get
    End Property
    ''' <summary>
    ''' The default 1 is within the test edition of 2, so the base plug-in is listed.
    ''' </summary>
    Public Property stegversion As Integer = 1 Implements Rapporter.RapportData.IRapportData.stegversion
    Public Property nyckel As String Implements Rapporter.RapportData.IRapportData.nyckel
    Public Property Avtcol As cl_skapa.AvtalCollection Implements Rapporter.RapportData.IRapportData.Avtcol
    Public Property progsettings As cl_skapa.progsettings Implements Rapporter.RapportData.IRapportData.progsettings
    Public Property version As String Implements Rapporter.RapportData.IRapportData.version
    Public Property tf As Boolean Implements Rapporter.RapportData.IRapportData.tf
    Public Property brf As Boolean Implements Rapporter.RapportData.IRapportData.brf
    Public Property rapportinfo As cl_skapa.reportdata Implements Rapporter.RapportData.IRapportData.rapportinfo
    Public Property Conn As ADODB.Connection Implements Rapporter.RapportData.IRapportData.Conn

    Public Function PrintRapport(conn As ADODB.Connection, sqlexp As String, dat As String, from As String, tom As String, selektion As String) As String Implements Rapporter.RapportData.IRapportData.PrintRapport
        Return ""
    End Function

    Public Function GetRapportSelektering(conn As ADODB.Connection, Optional selektion As String = "") As Control Implements Rapporter.RapportData.IRapportData.GetRapportSelektering
        ' A new control on each call; its type alone is what the selection test checks.
        Return New TestSelektion
    End Function

    Public Function GetRapport(conn As ADODB.Connection, Optional showmessages As Boolean = True) As SectionReport Implements Rapporter.RapportData.IRapportData.GetRapport
        ' While the host is scheduling an auto-report, the plug-in fills progsettings'
        ' genereraautorapport fields. The AutoReport test finds those values in the saved row.
        If progsettings.genereraautorapport Then
            progsettings.genereraautorapport_sql = Sql
            progsettings.genereraautorapport_from = "2026-01-01"
            progsettings.genereraautorapport_tom = "2026-12-31"
            Dim ägare As New cl_skapa.Fastägare(1, "Brf Testgården")
            ägare.Epost = "styrelsen@test.local"
            progsettings.genereraautorapport_ägcoll = New cl_skapa.ÄGCollection
            progsettings.genereraautorapport_ägcoll.Add(ägare)
        End If
        Dim rs As New ADODB.Recordset
        ' The open recordset becomes the data source, and Run lays out the pages before the report
        ' is returned.
        rs.Open(Sql, conn, 2, 3)
        Dim rep As New SectionReport
        Dim detail As New SectionReportModel.Detail
        ' Each row's Namn goes into this text box. ActiveReports measures in inches, so one short
        ' row fits on one page.
        detail.Controls.Add(New SectionReportModel.TextBox With {.DataField = "Namn", .Width = 4, .Height = 0.3})
        rep.Sections.Add(detail)
        rep.DataSource = rs
        rep.Run()
        Return rep
    End Function
End Class

''' <summary>A plug-in that needs a higher edition (stegversion 3).</summary>
Public Class TestStegRapport
    Inherits TestÄgarRapport
    ''' <summary>
    ''' Shadows gives this class its own name constant. Rapportnamn is overridden to return it,
    ''' because the base property returns the base constant.
    ''' </summary>
    Public Shadows Const Namn As String = "Testrapport steg 3"
    Public Overrides ReadOnly Property Rapportnamn As String
        Get
            Return Namn
        End Get
    End Property
    Public Sub New()
        ' Set in the constructor, over the default 1, so the listing leaves this plug-in out at
        ' edition 2.
        stegversion = 3
    End Sub
End Class

''' <summary>A customer's own report, listed once its key is unlocked.</summary>
Public Class TestEgenRapport
    Inherits TestÄgarRapport
    Public Shadows Const Namn As String = "Testrapport egen"
    Public Overrides ReadOnly Property Rapportnamn As String
        Get
            Return Namn
        End Get
    End Property
    Public Sub New()
        ' Upper case, against the lower-case unlocked list set in the tests.
        nyckel = "TESTNYCKEL"
    End Sub
End Class

''' <summary>
''' An empty control, used only as a type to recognise in the selection panel.
''' </summary>
Public Class TestSelektion
    Inherits UserControl
End Class
