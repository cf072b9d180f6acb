' Turns the rows of a notice shown in ListView3, or the events in ListView1, into kontorad objects
' that feed a report, which is then previewed or saved as an Excel file. ListView3.Tag holds the
' Notice passed to every report, and each row's Tag holds that row's id. The conn field must be
' open before a row is selected, because selecting a row looks the id up to find a journal file.
' The found path is kept in Button4.Tag until Button4 opens it. Option Strict Off lets the
' database values and the Tag be compared late-bound.
Option Strict Off
Option Explicit On 
Imports VB = Microsoft.VisualBasic
Imports System
Imports ADODB
Imports GrapeCity.ActiveReports.Export.Excel.Section


Public Class frmSpecAvirader
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Read only by the selection handler; the caller must assign an open connection before the
    ''' user selects a row.
    ''' </summary>
    Public conn As ADODB.Connection


    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Me.Close()
    End Sub


    Private Sub frmSpecAvirader_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Colour 1 is used for the form and colour 2 for the list and the button.
        Dim FFärg As New NoticeService
        BackColor = FFärg.Hämtafärg(1)
        ListView3.BackColor = FFärg.Hämtafärg(2)
        BackColor = FFärg.Hämtafärg(1)
        Button1.BackColor = FFärg.Hämtafärg(2)
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Dim RadRepcoll As New ArrayList, Listrad As ListViewItem, RadRep As kontorad, FF As frmRepViewer

        Dim AviRep As New rptSpecavirader
        ' Tab 0 prints the notice rows from ListView3; any other tab prints the events from
        ' ListView1 with a different report.
        If TabControl1.SelectedIndex = 0 Then
            For Each Listrad In ListView3.Items
                RadRep = New kontorad
                ' Columns 0, 1, 4, 5, 8 and 9 are read; columns 2, 3, 6 and 7 are skipped, and
                ' both kst and kostb fields are left blank.
                RadRep.datum = Listrad.Text
                RadRep.konto1 = Listrad.SubItems(1).Text
                RadRep.kst1 = ""
                RadRep.kostb1 = ""
                ' A non-numeric amount such as an empty cell leaves belopp1 unassigned instead of
                ' raising an error.
                If IsNumeric(Listrad.SubItems(4).Text) Then RadRep.belopp1 = CDbl(Listrad.SubItems(4).Text)
                RadRep.konto2 = Listrad.SubItems(5).Text
                RadRep.kst2 = ""
                RadRep.kostb2 = ""
                If IsNumeric(Listrad.SubItems(8).Text) Then RadRep.belopp2 = CDbl(Listrad.SubItems(8).Text)
                RadRep.notering = Listrad.SubItems(9).Text
                RadRepcoll.Add(RadRep)
            Next

            AviRep.DataSource = RadRepcoll
            ' The Tag must hold a Notice or Nothing, otherwise the cast throws.
            AviRep.curravi = CType(ListView3.Tag, Notice)
            ' Run must finish before Document is handed to the viewer, since the viewer shows the
            ' generated pages.
            AviRep.Run()
            FF = New frmRepViewer
            FF.Text = "Avisering"
            FF.WindowState = FormWindowState.Maximized
            FF.arvMain.Document = AviRep.Document
            FF.arvMain.ReportViewer.Zoom = 0.75
            FF.ShowDialog()
            AviRep = Nothing
        Else
            ' Event rows fill only three fields: date, account and note from columns 0, 1 and 2.
            Dim handelserrep As New rptSpecavihändelser
            For Each Listrad In ListView1.Items
                RadRep = New kontorad
                RadRep.datum = Listrad.Text
                RadRep.konto1 = Listrad.SubItems(1).Text
                RadRep.notering = Listrad.SubItems(2).Text
                RadRepcoll.Add(RadRep)
            Next
            handelserrep.DataSource = RadRepcoll
            handelserrep.curravi = CType(ListView3.Tag, Notice)
            Call handelserrep.Run()
            FF = New frmRepViewer
            FF.Text = "Aviseringshändelser"
            FF.WindowState = FormWindowState.Maximized
            FF.arvMain.Document = (handelserrep.Document)
            FF.arvMain.ReportViewer.Zoom = 0.75
            FF.ShowDialog()
            AviRep = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Always exports the notice rows from ListView3, whichever tab is selected.
    ''' </summary>
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        Dim RadRepcoll As New ArrayList, Listrad As ListViewItem, RadRep As kontorad
        Dim AviRep As New rptSpecavirader
        Dim FName As String
        FName = ""
        Dim enter As String = Chr(13) & Chr(10)

        For Each Listrad In ListView3.Items
            RadRep = New kontorad
            RadRep.datum = Listrad.Text
            RadRep.konto1 = Listrad.SubItems(1).Text
            RadRep.kst1 = ""
            RadRep.kostb1 = ""
            If IsNumeric(Listrad.SubItems(4).Text) Then RadRep.belopp1 = CDbl(Listrad.SubItems(4).Text)
            RadRep.konto2 = Listrad.SubItems(5).Text
            RadRep.kst2 = ""
            RadRep.kostb2 = ""
            If IsNumeric(Listrad.SubItems(8).Text) Then RadRep.belopp2 = CDbl(Listrad.SubItems(8).Text)
            RadRep.notering = Listrad.SubItems(9).Text
            RadRepcoll.Add(RadRep)
        Next

        AviRep.DataSource = RadRepcoll
        AviRep.curravi = CType(ListView3.Tag, Notice)
        ' The report is generated before the save dialog opens, so it is built even if the user
        ' cancels.
        Call AviRep.Run()
        Dim xls As New XlsExport

        SaveFileDialog1.Filter = "txt files (*.xls)|*.xls"
        SaveFileDialog1.FilterIndex = 1
        If SaveFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            FName = SaveFileDialog1.FileName
           Try
                xls.Export(AviRep.Document, FName)

            Catch ex As Exception
                ' Any export failure, such as a locked or invalid path, only shows this message
                ' with the chosen name.
                VB.MsgBox("Det gick inte spara filen med namnet " + FName + "." & enter & enter & "Försök igen.", MsgBoxStyle.Exclamation, "Fel")
            End Try
        End If
        AviRep = Nothing

    End Sub

    Private Sub ListView3_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListView3.SelectedIndexChanged
        Dim R As ListViewItem
        Dim raid As Long = 0
        Dim rs As Recordset = Nothing
        Dim sql As String = ""
        If ListView3.SelectedItems.Count = 0 Then Exit Sub
        R = ListView3.SelectedItems(0)
        ' Reset first so a path from the previously selected row cannot stay active.
        Button4.Enabled = False
        Button4.Tag = ""
        If Not R Is Nothing Then
          ' The row Tag must convert to Long; a missing Tag leaves the id at 0.
          If Not R.Tag Is Nothing Then raid = CType(R.Tag, Long)
        End If
        ' Any nonzero id is looked up. An id of 0 leaves the button disabled.
        If raid <> 0 Then
            Button4.Tag = ""
            sql = "SELECT * FROM Avirader WHERE [Avirad-ID] = " & raid & ";"
            rs = New Recordset
            rs.Open(sql, conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
            If Not rs.EOF Then
                Try
                    ' The button is enabled only when Journal is greater than zero and Journalfil
                    ' is non-empty; an error while reading either field leaves the tag empty and
                    ' the button disabled.
                    If rs.Fields("Journal").Value > 0 Then
                        If rs.Fields("Journalfil").Value <> "" Then
                            Button4.Enabled = True
                            Button4.Tag = rs.Fields("Journalfil").Value
                        End If
                    End If
                Catch ex As Exception
                    Button4.Tag = ""
                End Try
            End If
            ' Runs whether or not a row was found, so the recordset is closed in both cases.
            rs.Close()
            rs = Nothing
        End If
    End Sub

    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        Try
            If Button4.Tag <> "" Then
                ' A path to a file that does not exist does nothing and shows no message.
                If System.IO.File.Exists(Button4.Tag) Then
                    ' Opens the file with the program the system associates with its type.
                    Diagnostics.Process.Start(Button4.Tag)

                End If
            End If
        Catch ex As Exception
            VB.MsgBox("Kunde inte visa journalen. Kan bero på en felaktig länk eller att sökvägen saknas.", MsgBoxStyle.Exclamation, "Visa journal")
        End Try
    End Sub

    Private Sub CheckBox1_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckBox1.CheckedChanged
        ' The date picker can be used only while the box is ticked.
        DateTimePicker1.Enabled = CheckBox1.Checked
    End Sub
End Class
