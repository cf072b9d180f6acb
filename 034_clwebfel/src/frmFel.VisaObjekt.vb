' Connects the form to the web fault-report SQL Server database and drives its start-panel
' actions: closing, showing objects for export, and opening the import panel. Every path that
' touches the server calls CheckServer and then CheckUser before any query, and each query reads
' the shared sqlconn field that CheckServer opens. Visaobjekt builds the owner/property/object
' tree whose node tags AdvTree1_AfterCheck branches on. VisaExporteradeobjekt and Visafel fill the
' list views that the other partial file acts on. currpanel records the visible panel, and it
' decides both which check ButtonX1 runs and where Button_Tillbaka returns.
Imports System
Imports System.Data.OleDb
Imports System.Runtime.InteropServices
Imports ADODB
Imports Rapporter
Imports GrapeCity.ActiveReports.Export.Pdf
Imports System.Data.SqlClient
Imports cl_teknik
Imports cl_skapa
Imports System.Math

Partial Public Class frmFel
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Closes the form after checking the fields of the current panel; a failed check keeps the
    ''' form open.
    ''' </summary>
    Private Sub ButtonX1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonX1.Click

        If currpanel Is Panel_User Then
            If CheckBoxX4.Checked And TextBoxX7.Text.Trim = "" Then
                MsgBox("Ni måste ange en text för den extra checkboxen.", MsgBoxStyle.Exclamation, "Extra checkbox")
                Exit Sub
            End If
        ElseIf currpanel Is PanelEx3 Then
            If CheckBoxX3.Checked And TextBoxX6.Text.Trim = "" Then
                MsgBox("Ni måste ange en e-post adress för att få felanmälningar skickade.", MsgBoxStyle.Exclamation, "Skicka felanmälningar via e-post")
                Exit Sub
            End If
        End If

        ' When this condition holds, the email flag and address are saved locally first; the
        ' server is updated only after a successful connection and login.
        If progsetting.webfel_villhapåepost = Not CheckBoxX3.Checked Or progsetting.webfel_villhapåepost_adress <> TextBoxX6.Text.Trim Then
            'Dessa två inställningar är omvänt rurplara varandra
            progsetting.webfel_villhapåepost = CheckBoxX3.Checked
            progsetting.webfel_villhapåepost_adress = TextBoxX6.Text.Trim
            progsetting.Save(conn)
            If CheckServer() Then
                If CheckUser(TextBoxX1.Text.Trim, TextBoxX2.Text.Trim) Then
                    'Uppdatera bara om det faktiskt existerar en användare som vi är inloggade med
                    If CheckBoxX3.Checked Then
                        ' The customer ID is passed as a parameter, so the text box value is not
                        ' concatenated into the SQL.
                        UtförSQLUttryck("UPDATE dinafastighet.Fel_Kunder SET [Epostutskick] = -1 WHERE (KundID = @KundID)", sqlconn, New SqlParameter("@KundID", TextBoxX1.Text.Trim))
                    End If
                    If Not CheckBoxX3.Checked Then
                        UtförSQLUttryck("UPDATE dinafastighet.Fel_Kunder SET [Epostutskick] = 0 WHERE (KundID = @KundID)", sqlconn, New SqlParameter("@KundID", TextBoxX1.Text.Trim))
                    End If
                    UtförSQLUttryck("UPDATE dinafastighet.Fel_Kunder SET [Epost] = @Epost WHERE (KundID = @KundID)", sqlconn, New SqlParameter("@Epost", TextBoxX6.Text.Trim), New SqlParameter("@KundID", TextBoxX1.Text.Trim))
                End If
            End If

        End If

        Me.Close()
    End Sub

    ''' <summary>
    ''' Lists the objects already exported to the server for this customer, unchecked, with the
    ''' local object ID as each item's Tag.
    ''' </summary>
    Public Sub VisaExporteradeobjekt()

        ListViewEx3.Items.Clear()

        Dim SqlString As String = "", objHO As hyresobjekt

        Dim lvw As ListViewItem

        Me.Cursor = Cursors.WaitCursor
        SqlString = "SELECT * FROM dinafastighet.Fel_Objekt WHERE KundID = @KundID ORDER BY Hyresobjektsnr;"

        Dim kmdr As New SqlCommand(SqlString, sqlconn)
        kmdr.Parameters.AddWithValue("@KundID", TextBoxX1.Text.Trim)
        Dim sdr As SqlDataReader = kmdr.ExecuteReader
        Try
        While sdr.Read

            ' Reset for each row so that a failed lookup leaves Nothing rather than the previous
            ' row's object; rows without a local object are skipped silently.
            objHO = Nothing
            Try

                objHO = hocoll.GetObjektFromID(CLng(sdr("HOID")))

            Catch ex As Exception

            End Try
            If Not objHO Is Nothing Then
                lvw = ListViewEx3.Items.Add(objHO.Namn)

                lvw.SubItems.Add(objHO.Kategori.Namn & " " & objHO.Typ.Namn)
                lvw.SubItems.Add(sdr("Hyresgäst"))

                lvw.Checked = False
                ' Unlike the tree nodes, this Tag holds the ID as a number, not as a string.
                lvw.Tag = objHO.HyresobjektID
            End If

        End While
        Finally
        sdr.Close()
        sdr.Dispose()
        kmdr.Dispose()
        Me.Cursor = Cursors.Default
        End Try

    End Sub

    ''' <summary>
    ''' Builds a three-level tree: owners tagged "Ä", their properties tagged "F" plus the property
    ''' ID (e.g. "F42"), and active objects tagged with their plain ID. AdvTree1_AfterCheck depends
    ''' on these tag formats.
    ''' </summary>
    Public Sub Visaobjekt()
        Dim nodeobjekt As DevComponents.AdvTree.Node
        Dim nodehyresobjekt As DevComponents.AdvTree.Node
        Dim nodehyresgäst As DevComponents.AdvTree.Node

        Dim felatminstonetvärde As Boolean = False
        Dim tidigarenamn As String = ""

        Dim objAgare As Fastägare
        Dim objFast As Fastighet
        Dim objHO As hyresobjekt
        Dim hyrID As Long = 0

        Dim fastID As Long = 0

        AdvTree1.Nodes.Clear()

        AdvTree1.Visible = True

        Button_Nästa.Enabled = False

        Me.Cursor = Cursors.WaitCursor
        Try
            For Each objAgare In ägcoll

                nodeobjekt = New DevComponents.AdvTree.Node

                nodeobjekt.Tag = "Ä"

                nodeobjekt.Text = objAgare.Namn


                ' Owners without an email address are still listed, with a visible note, so the
                ' user sees why replies cannot be sent.
                If objAgare.Epost = "" Then
                    nodeobjekt.Text = nodeobjekt.Text & " [E-postadress saknas. Går inte skicka svar via e-post]"

                End If

                nodeobjekt.CheckBoxVisible = True
                nodeobjekt.Checked = False

                AdvTree1.Nodes.Add(nodeobjekt)

                For Each objFast In fastcoll
                    If objFast.Ägare.ID = objAgare.ID Then
                        nodehyresobjekt = New DevComponents.AdvTree.Node
                        nodehyresobjekt.Tag = "F" & objFast.ID

                        nodehyresobjekt.CheckBoxVisible = True
                        nodehyresobjekt.Checked = False

                        nodehyresobjekt.Text = objFast.Nr & ", " & objFast.Namn

                        nodeobjekt.Nodes.Add(nodehyresobjekt)

                        ' With snabbauppavisering off, every object is loaded now; with it on,
                        ' objects load only when a property is checked, through Visaunderobjekt.
                        If progsetting.snabbauppavisering = False Then


                            For Each objHO In objFast.hocoll
                                ' Same activity filter as Visaunderobjekt: an end after today or
                                ' the blank placeholder end.
                                If objHO.tom > Now.ToShortDateString Or objHO.tom = "____-__-__" Then

                                    If fastID <> objHO.HyresobjektID Then

                                        nodehyresgäst = New DevComponents.AdvTree.Node
                                        nodehyresgäst.CheckBoxVisible = True
                                        nodehyresgäst.Checked = False
                                        nodehyresgäst.Text = objHO.Namn & ", " & objHO.Kategori.Namn & ", " & objHO.Typ.Namn
                                        nodehyresgäst.Tag = objHO.HyresobjektID.ToString

                                        nodehyresobjekt.Nodes.Add(nodehyresgäst)


                                    End If
                                End If
                            Next


                        End If

                    End If
                Next


                nodeobjekt.Expand()

            Next

        Catch ex As Exception
            felatminstonetvärde = True
        End Try


        ' Next is enabled only when at least one owner node exists.
        If AdvTree1.Nodes.Count > 0 Then
            AdvTree1.Nodes(0).EnsureVisible()
            Button_Nästa.Enabled = True
        End If
        Me.Cursor = Cursors.Default

        If felatminstonetvärde = True Then
            MsgBox("Ett fel uppstod när objekten skulle visas, kontrollera så att inga objekt saknas.", MsgBoxStyle.Critical, "Fel")

        End If

    End Sub

    ''' <summary>
    ''' Returns an open reader, or Nothing when the command fails, so callers get no exception from
    ''' here.
    ''' </summary>
    Public Shared Function ÖppnaSQLTabell(ByVal conn As SqlConnection, ByVal fråga As String) As SqlDataReader
        Dim tabell As SqlDataReader = Nothing
        Dim kmdr As SqlCommand

        Try
            kmdr = New SqlCommand(fråga, conn)
            tabell = kmdr.ExecuteReader

        Catch ex As Exception
            tabell = Nothing
        Finally

        End Try

        Return tabell

    End Function

    ''' <summary>
    ''' Returns False instead of throwing when the statement fails. The ParamArray accepts zero
    ''' parameters, so callers that build the full SQL text can call it the same way as
    ''' parameterised ones.
    ''' </summary>
    Private Function UtförSQLUttryck(ByVal uttryck As String, ByVal conn As SqlConnection, ByVal ParamArray parametrar() As SqlParameter) As Boolean
        Dim MYcmd As SqlCommand = New SqlCommand(uttryck, conn)
        MYcmd.Parameters.AddRange(parametrar)

        Try

            MYcmd.ExecuteNonQuery()

        Catch ex As Exception
            Return False

        End Try


        MYcmd = Nothing
        Return True

    End Function



    ''' <summary>
    ''' Any existing sqlconn counts as connected without further checks, so the connection is opened
    ''' once and reused by every later query.
    ''' </summary>
    Public Function CheckServer() As Boolean
        If Not sqlconn Is Nothing Then
            Return True
        End If

        Dim tempnamn As String = ""

        Dim säkercheck As Boolean = False


        Dim firm As String = ""
        Dim hyresgäst As hyresgäst = Nothing


        Dim hyresgästnr As Long = 0
        Long.TryParse(TextBoxX1.Text.Trim, hyresgästnr)

        Dim Namnfinns As Boolean = False

        Dim cmd As SqlCommand = Nothing

        Dim dtr As SqlDataReader = Nothing

        ' Reads the stored connection string with GetSetting, falling back to the given default
        ' when none is saved.
        firm = GetSetting("Dalrorio", "Databas", "SQLconnstrWebfel", "server=mobildata.example;PersistSecurityInfo=True;MultipleActiveResultSets=True")

        ' Account and database parts are appended to the stored string.
        firm = firm & ";uid=garlalio;pwd=YOUR_PASSWORD;database=garlalio"

        sqlconn = New SqlClient.SqlConnection
        sqlconn.ConnectionString = firm
        Me.Cursor = Cursors.WaitCursor
        Try
            sqlconn.Open()
            Me.Cursor = Cursors.Default
            Return True
        Catch e As Exception
            ' Clearing sqlconn on failure makes the next call try to connect again instead of
            ' returning True.
            sqlconn = Nothing
            Me.Cursor = Cursors.Default
            MsgBox("Kunde inte etablera kontakt med webb-felanmälan." & nl & nl & e.Message, MsgBoxStyle.Critical, "Fel")
            Return False
        End Try

    End Function

    ''' <summary>
    ''' A login is accepted when at least one Fel_Kunder row matches both customer ID and password;
    ''' no row gives a login message, an exception gives a separate one, and both return False.
    ''' </summary>
    Public Function CheckUser(ByVal kundnr As String, ByVal passw As String) As Boolean

        Dim sqldtr As SqlDataReader = Nothing
        Dim sqlstring As String = ""

        sqlstring = "SELECT * FROM dinafastighet.Fel_Kunder WHERE KundID = @KundID AND Lösenord = @Losenord;"

        Try
            Dim kmdr As New SqlCommand(sqlstring, sqlconn)
            kmdr.Parameters.AddWithValue("@KundID", kundnr)
            kmdr.Parameters.AddWithValue("@Losenord", passw)
            sqldtr = kmdr.ExecuteReader
            If sqldtr.HasRows = False Then
                'Då finns inte användaren eller har fel lösenord eller så är webfel avstängd

                MsgBox("Det gick inte att logga in med angivna uppgifter. Kontrollera kundnummer och lösenord", MsgBoxStyle.Critical, "Fel")
                sqldtr.Close()

                Return False

            Else
                sqldtr.Close()

                Return True
            End If

        Catch ex As Exception

            Me.Cursor = Cursors.Default
            MsgBox("Kunde inte verifiera användaruppgifterna.", MsgBoxStyle.Critical, "Fel")

            Return False
        End Try

    End Function


    ''' <summary>
    ''' Starts the export step: checks email input, connects and logs in, then fills the object tree
    ''' and the exported-object list before switching to the export panel.
    ''' </summary>
    Private Sub ButtonX5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonX5.Click

        If CheckBoxX3.Checked And TextBoxX6.Text.Trim = "" Then
            MsgBox("Ni måste ange en e-post adress för att få felanmälningar skickade.", MsgBoxStyle.Exclamation, "Skicka felanmälningar via e-post")
            Exit Sub
        End If

        ' The settings are saved only when the customer number or password changed; in that case
        ' all five fields shown below are written together.
        If progsetting.webfel_kundnr <> TextBoxX1.Text Or progsetting.webfel_password <> TextBoxX2.Text Then


            progsetting.webfel_kundnr = TextBoxX1.Text
            progsetting.webfel_password = TextBoxX2.Text
            progsetting.webfel_mailsvar = TextBoxX4.Text
            progsetting.webfel_villhapåepost = CheckBoxX3.Checked
            progsetting.webfel_villhapåepost_adress = TextBoxX6.Text.Trim
            progsetting.Save(conn)
        End If

        If CheckServer() Then
            If CheckUser(TextBoxX1.Text.Trim, TextBoxX2.Text.Trim) Then
                Visaobjekt()
                VisaExporteradeobjekt()

                PanelEx3.Visible = False
                Panel_Texter.Visible = False
                Panel_export1.Visible = True
                ' Image 2 and the new tooltip turn Next into the export action while this panel is
                ' shown.
                Button_Nästa.Image = ImageList3.Images(2)
                Button_Nästa.Tooltip = "Exportera markerade objekt"

                Button_Nästa.Enabled = True
                currpanel = Panel_export1

                Button_Tillbaka.Enabled = True

            End If
        End If

    End Sub


    ''' <summary>
    ''' Fills ListViewEx2 from felcoll, one checked item per report. The columns are target,
    ''' description, responsible name and responsible email, and ButtonX2_Click1 writes back to the
    ''' last two by index.
    ''' </summary>
    Private Sub Visafel()
        Dim lvw As ListViewItem

        Dim text As String = ""
        Dim felatminstonetvärde As Boolean = False
        ListViewEx2.Items.Clear()


        For Each fel As cl_teknik.fel In felcoll
            Try


                ' An object takes priority over a property when a report has both.
                If fel.hyresobjekt Is Nothing = False Then
                    text = "Hyresobjekt: " & fel.hyresobjekt.Namn & ", " & fel.hyresobjekt.Kategori.Namn
                ElseIf fel.fast Is Nothing = False Then
                    text = "Fastighet: " & fel.fast.Namn
                End If


                lvw = New ListViewItem(text)
                lvw.Tag = fel
                lvw.Checked = True

                lvw.SubItems.Add(fel.beskrivning)

                If fel.Ansvarig_Extern Is Nothing = False Then
                    lvw.SubItems.Add(fel.Ansvarig_Extern.Namn)
                    lvw.SubItems.Add(fel.Ansvarig_Extern.Epost)
                ElseIf fel.Ansvarig_User Is Nothing = False Then
                    lvw.SubItems.Add(fel.Ansvarig_User.Namn)
                    lvw.SubItems.Add(fel.Ansvarig_User.epost)
                Else
                    lvw.SubItems.Add("")
                    lvw.SubItems.Add("")
                End If


                ListViewEx2.Items.Add(lvw)
            Catch ex As Exception
                felatminstonetvärde = True
            End Try

        Next

        If felatminstonetvärde = True Then
            MsgBox("Ett fel uppstod när felanmälningarna skulle visas, alla felanmälningar kunde inte visas.", MsgBoxStyle.Critical, "Fel")
        End If


    End Sub

    ''' <summary>
    ''' Opens the import panel after the same email check, settings save and login as ButtonX5; the
    ''' list is cleared and Next stays off until reports are listed and checked.
    ''' </summary>
    Private Sub ButtonX4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonX4.Click


        If CheckBoxX3.Checked And TextBoxX6.Text.Trim = "" Then
            MsgBox("Ni måste ange en e-post adress för att få felanmälningar skickade.", MsgBoxStyle.Exclamation, "Skicka felanmälningar via e-post")
            Exit Sub
        End If

        If progsetting.webfel_kundnr <> TextBoxX1.Text Or progsetting.webfel_password <> TextBoxX2.Text Then

            progsetting.webfel_kundnr = TextBoxX1.Text
            progsetting.webfel_password = TextBoxX2.Text
            progsetting.webfel_mailsvar = TextBoxX4.Text
            progsetting.webfel_villhapåepost = CheckBoxX3.Checked
            progsetting.webfel_villhapåepost_adress = TextBoxX6.Text.Trim
            progsetting.Save(conn)
        End If

        If CheckServer() Then
            If CheckUser(TextBoxX1.Text.Trim, TextBoxX2.Text.Trim) Then

                ListViewEx1.Items.Clear()

                PanelEx3.Visible = False
                Panel_Texter.Visible = False
                Panel_Import.Visible = True

                currpanel = Panel_Import

                Button_Tillbaka.Enabled = True
                Button_Nästa.Enabled = False
                Button_Nästa.Tooltip = "Läs in förkryssade felanmälningarna"

            End If
        End If

    End Sub


End Class
