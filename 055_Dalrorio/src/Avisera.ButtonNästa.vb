Imports ADODB
Imports GrapeCity.ActiveReports.Export.Pdf.Section

Partial Public Class Avisera
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Advances the wizard by one panel; what happens depends on CurrentPanel. Panels that write
    ''' journals or files do their work here, then go back to Panel_Jou1, close the form or stay on
    ''' the same panel.
    ''' </summary>
    Private Sub Button_Nästa_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_Nästa.Click
        ' Only the Panel_Avi5 branch sets this True, in the Autogiro or e-invoice step after those
        ' steps have reloaded the batch's agreements through LäsAvier. The later reload then sees
        ' True and is skipped, so the avier are not read twice. Every click starts with it False.
        Dim klar_att_bokföra As Boolean = False

        ' Intro panels such as Panel_Jou do no work of their own; assigning CurrentPanel is the
        ' whole step. The If/ElseIf chain runs at most one branch per click, so a panel set here
        ' is not processed until the next click.
        If CurrentPanel Is Panel_Jou Then
            CurrentPanel = Panel_Jou1
        ElseIf CurrentPanel Is Panel_Jou2 Then
            ' With nothing listed, the wizard stays on this panel.
            If ListView11.Items.Count = 0 Then
                MsgBox("Det finns inget att bokföra.", MsgBoxStyle.Information, "Fel")
            Else
                CurrentPanel = Panel_Jou3
            End If
        ElseIf CurrentPanel Is Panel_Jou3 Then
            ' Notice journal. A fresh Avisering.Class1 is set up on each click. Progsetting, the
            ' connection and the version are given before LastAvijournalnr is read, and the code
            ' table and chart of accounts are given before SkrivAviseringsjournal runs.
            Dim Skapadavi As New Avisering.Class1
            Dim Str As String = ""
            Dim skrivklar As Boolean = False
            ' ComboBox7 must hold a cl_skapa.cmddatum. With no selection the cast yields Nothing
            ' and reading .text throws, which ends the handler before anything is written.
            Dim myperiod As String = CType(ComboBox7.SelectedItem, cl_skapa.cmddatum).text
            Dim cmdStr As String
            Dim ajouAvin As String
            Dim i As Long = 0

            ' The display text is compared here, but the filter passed on is the item's dat value.
            ' "[Alla perioder]" is passed as an empty period.
            If myperiod = "[Alla perioder]" Then
                myperiod = ""
            Else
                myperiod = CType(ComboBox7.SelectedItem, cl_skapa.cmddatum).dat
            End If


            Skapadavi.progsetting = progsetting
            Skapadavi.conn = connobj
            Skapadavi.progversion = System.Reflection.Assembly.GetExecutingAssembly.GetName.Version.ToString

            ' The journal number is read before the journal is written. The same Str is used in
            ' the export name and in the AJ1/AJ2 updates.
            Str = Skapadavi.LastAvijournalnr
            Skapadavi.mykoder = Database_koder
            Skapadavi.kontoplan = Database_kontoplan

            ' The owner comes from ComboBox5, and the period is the one resolved above, so "[Alla
            ' perioder]" arrives as an empty period. When this call returns False, both the export
            ' chain and the AJ1/AJ2 step are skipped.
            If (Skapadavi.SkrivAviseringsjournal(Str, CType(ComboBox5.SelectedItem, cl_skapa.Fastägare).ID, myperiod) = True) Then
                Try
                    ' Only the first enabled connection is used, in the order shown. Only the SIE
                    ' branch and the no-export branch set skrivklar. After an export to a
                    ' connected system, the AJ1/AJ2 step below is therefore skipped.
                    If progsetting.koppling_vismaadministration = True Then
                        ' The export name is the letter A plus the journal number, so journal 57
                        ' gives "A57". For the connected systems the owner is 0 and the period is
                        ' empty, unlike the SIE branch below, which passes the chosen owner and
                        ' period. The Visa...Data call runs only when SparaSIEData returns True.
                        If Skapadavi.SparaSIEData("A" & Str, progsetting.kst, progsetting.kostb, Nothing, 0, "") Then
                            Skapadavi.VisaVismaAdminData(Database_ägarecoll, Database_kontoplan, 0)
                        End If
                    ElseIf progsetting.koppling_vismabusiness = True Then
                        If Skapadavi.SparaSIEData("A" & Str, progsetting.kst, progsetting.kostb, Nothing, 0, "") Then
                            Skapadavi.VisaVismaData(Database_ägarecoll, Database_kontoplan, 0)
                        End If
                    ElseIf progsetting.koppling_fortnox = True Then
                        If Skapadavi.SparaSIEData("A" & Str, progsetting.kst, progsetting.kostb, Nothing, 0, "") Then
                            Skapadavi.VisaFortnoxData(Database_ägarecoll, Database_kontoplan, 0)
                        End If
                    ElseIf progsetting.AnvändSIE = True And progsetting.company <> "Solneren AB" Then
                        ' The SIE file is written only when AnvändSIE is on and the company
                        ' setting is not the one excluded value. It gets the owner from ComboBox5
                        ' and the resolved period. CheckBox7 only decides whether the written data
                        ' is shown afterwards; skrivklar is set either way once the save succeeds.
                        If Skapadavi.SparaSIEData("A" & Str, progsetting.kst, progsetting.kostb, Nothing, CType(ComboBox5.SelectedItem, cl_skapa.Fastägare).ID, myperiod) Then
                            skrivklar = True
                            If CheckBox7.Checked Then
                                Skapadavi.VisaSIEData(Database_ägarecoll, Database_kontoplan, CType(ComboBox5.SelectedItem, cl_skapa.Fastägare).ID)
                            End If
                        End If
                    Else
                        ' With no connection and no SIE export, nothing is exported, yet the
                        ' AJ1/AJ2 step below still runs.
                        skrivklar = True
                    End If
                Catch ex As Exception
                    ' An exception from VisaSIEData comes after skrivklar was set, so the AJ1/AJ2
                    ' step still runs. An exception from SparaSIEData leaves skrivklar False and
                    ' skips that step.
                    MsgBox("Fel efter avijournalen." & nl & ex.Message, MsgBoxStyle.Critical, "Fel")
                End Try
                ' With skrivjournalerdirekt, AJ1 and AJ2 are emptied entirely. Otherwise only this
                ' journal's rows still at 0 are set to -1, the ADO value for True. Each statement
                ' has its own Try, so a failure on AJ1 does not stop AJ2.
                If skrivklar = True Then
                    If progsetting.skrivjournalerdirekt = True Then
                        Try
                            connobj.Execute("DELETE FROM AJ1")     '2019-06-25
                        Catch ex As Exception

                        End Try

                        Try
                            connobj.Execute("DELETE FROM AJ2")     '2019-06-25
                        Catch  ex As Exception

                        End Try
                    ElseIf progsetting.skrivjournalerdirekt = False Then

                        Try
                            ' Str is inserted without quotes, so the journal number must be
                            ' numeric.
                            connobj.Execute("UPDATE AJ1 SET Journalförd = -1 WHERE (Journal = " & Str & " AND Journalförd = 0)")      '2019-06-25
                        Catch ex As Exception

                        End Try

                        Try
                            connobj.Execute("UPDATE AJ2 SET Journalförd = -1 WHERE (Journal = " & Str & " AND Journalförd = 0)")      '2019-06-25
                        Catch ex As Exception

                        End Try
                    End If
                End If
            End If

            ' "Klart!" is shown and the lists are cleared even when writing the journal returned
            ' False.
            MsgBox("Klart!", MsgBoxStyle.Information, "Aviseringsjournal")
            ' ListView11 and ListView12 are the lists that Panel_Jou2 and Panel_Jou4 test for
            ' emptiness. Clearing both here means those guards hold the user back until the lists
            ' are filled again.
            ListView11.Items.Clear()
            ListView12.Items.Clear()
            CurrentPanel = Panel_Jou1
        ElseIf CurrentPanel Is Panel_dep1 Then
            CurrentPanel = Panel_dep2
        ElseIf CurrentPanel Is Panel_dep2 Then
            ' Deposit journal. It has the same set-up as the notice journal, with LastDepjournalnr
            ' as the number and ägarcoll also set. The owner comes from ComboBox8 and the export
            ' letter is D. This branch does not touch AJ1 or AJ2 afterwards.
            Dim Skapadavi As New Avisering.Class1
            Dim Str As String = ""
            Dim skrivklar As Boolean = False
            Dim str2 As String = ""
            Dim cmdStr As String
            Dim ajouAvin As String
            Dim i As Long = 0

            Skapadavi.progsetting = progsetting
            Skapadavi.conn = connobj
            Skapadavi.progversion = System.Reflection.Assembly.GetExecutingAssembly.GetName.Version.ToString

            Str = Skapadavi.LastDepjournalnr
            Skapadavi.mykoder = Database_koder
            Skapadavi.ägarcoll = Database_ägarecoll
            Skapadavi.kontoplan = Database_kontoplan

            With Skapadavi
                Dim tempstr As String = ""
                ' When SkrivDepositionsjournal returns False, the whole export chain is skipped,
                ' but "Klart!" still shows and ListView16 is still cleared.
                If (.SkrivDepositionsjournal(Str, tempstr, CType(ComboBox8.SelectedItem, cl_skapa.Fastägare).ID, True) = True) Then
                    Try
                        If progsetting.koppling_vismaadministration = True Then
                            ' For example, deposit journal 12 exports as "D12". The connection
                            ' branches pass owner 0 and an empty period, while the SIE branch
                            ' passes the owner from ComboBox8.
                            If Skapadavi.SparaSIEData("D" & Str, progsetting.kst, progsetting.kostb, Nothing, 0, "") Then
                                Skapadavi.VisaVismaAdminData(Database_ägarecoll, Database_kontoplan, 0)
                            End If
                        ElseIf progsetting.koppling_vismabusiness = True Then
                            If Skapadavi.SparaSIEData("D" & Str, progsetting.kst, progsetting.kostb, Nothing, 0, "") Then
                                Skapadavi.VisaVismaData(Database_ägarecoll, Database_kontoplan, 0)
                            End If
                        ElseIf progsetting.koppling_fortnox = True Then
                            If Skapadavi.SparaSIEData("D" & Str, progsetting.kst, progsetting.kostb, Nothing, 0, "") Then
                                Skapadavi.VisaFortnoxData(Database_ägarecoll, Database_kontoplan, 0)
                            End If
                        ElseIf progsetting.AnvändSIE = True And progsetting.company <> "Solneren AB" Then
                            ' str2 is never set, so the deposit SIE export always gets an empty
                            ' period.
                            If Skapadavi.SparaSIEData("D" & Str, progsetting.kst, progsetting.kostb, Nothing, CType(ComboBox8.SelectedItem, cl_skapa.Fastägare).ID, str2) Then
                                skrivklar = True
                                ' CheckBox12 plays the role that CheckBox7 plays for the notice
                                ' journal: it only decides whether the written SIE data is shown.
                                If CheckBox12.Checked Then
                                    Skapadavi.VisaSIEData(Database_ägarecoll, Database_kontoplan, CType(ComboBox8.SelectedItem, cl_skapa.Fastägare).ID)
                                End If
                            End If
                        Else
                            skrivklar = True
                        End If
                    Catch ex As Exception
                        MsgBox("Fel efter depositionsjournalen." & nl & ex.Message, MsgBoxStyle.Critical, "Fel")
                    End Try
                End If
            End With


            ' Only ListView16 is cleared here; the notice and payment lists are left as they are.
            MsgBox("Klart!", MsgBoxStyle.Information, "Depositionsjournal")
            ListView16.Items.Clear()
            CurrentPanel = Panel_Jou1
        ElseIf CurrentPanel Is Panel_Jou4 Then
            ' This is the same guard as on Panel_Jou2, but on ListView12: Panel_Jou5 is reached
            ' only when the list holds at least one item.
            If ListView12.Items.Count = 0 Then
                MsgBox("Det finns inget att bokföra.", MsgBoxStyle.Information, "Fel")
            Else
                CurrentPanel = Panel_Jou5
            End If
        ElseIf CurrentPanel Is Panel_Jou5 Then
            ' Payment journal. Unjournaled payment, credit, reversal and refund rows of Avirader
            ' are read, and each becomes an Avisering.ctrl_Betalning in aic. One journal is
            ' written for all of them, the booked rows are stamped with their journal number and
            ' file, and the journal is exported under the letter I.
            Dim Str As String = ""
            Dim NyttJournalNr As String = ""
            Dim JI As Avisering.Class1
            Dim ajic As Avisering.ctrl_Betalning
            Dim aic As New ArrayList
            JI = New Avisering.Class1

            JI.progsetting = progsetting
            JI.conn = connobj
            JI.mykoder = Database_koder
            JI.kontoplan = Database_kontoplan
            ' JI gets the form's progversion field, whereas the other branches pass the assembly's
            ' version string.
            JI.progversion = progversion

            Me.Cursor = Cursors.WaitCursor
            ' There are four query variants. Owner ID 0 takes every owner; any other ID filters on
            ' that owner. With egenkontoplan each owner has its own chart, so Kontoplan is tied to
            ' the owner as well as to the account number; without it, the account number alone is
            ' used. With a logged-in user, only owners where that user's AnvÅtkomst.Åtkomst is -1
            ' are read.
            If CType(ComboBox6.SelectedItem, cl_skapa.Fastägare).ID = 0 Then
                ' The owner-bound Kontoplan join appears only in this all-owners branch with
                ' egenkontoplan. The single-owner egenkontoplan query further down gets the same
                ' effect through its WHERE clause.
                If progsetting.egenkontoplan = True Then
                    ' CurrentUser.ID is concatenated into the SQL as a number. Each of the four OR
                    ' groups repeats both access conditions, because an AND written once would not
                    ' cover the other OR groups.
                    If Not progsetting.CurrentUser Is Nothing Then
                        ' A row is picked when Journal = 0 and at least one of betalning,
                        ' kreditering, ångrad or återbetald is 1. Both account columns are
                        ' inner-joined to Kontoplan, so a row whose Konto1 or Konto2 is missing
                        ' from the chart is never listed and stays unjournaled.
                        Str = "SELECT Fastighetsägare.[Fastighetsägare-ID], Fastigheter.Kst, Fastighetsägare.Bolag, Avirader.[Avirad-ID], Avirader.[Avi-ID], Avirader.Datum, Avirader.Belopp1, Avirader.Konto1, Kontoplan.Text AS Text1, Avirader.Kst1, Avirader.Belopp2, Avirader.Konto2, Kontoplan_1.Text AS Text2, Avirader.Kst2, Avirader.Notering, AnvÅtkomst.Åtkomst, AnvÅtkomst.[Användar-ID], Avirader.ångrad, Avirader.återbetald, Avirader.betalning, Avirader.kreditering"
                        Str &= " FROM (((((((Avirader INNER JOIN Avier ON Avirader.[Avi-ID] = Avier.[Avi-ID]) INNER JOIN Avtal ON Avier.[Avtals-ID] = Avtal.[Avtals-ID]) INNER JOIN Hyresobjekt ON Avtal.[Hyresobjekt-ID] = Hyresobjekt.[HyresObjekt-ID]) INNER JOIN Fastigheter ON Hyresobjekt.[Fastighets-ID] = Fastigheter.[Fastighets-ID]) INNER JOIN Fastighetsägare ON Fastigheter.[Fastighetsägare-ID] = Fastighetsägare.[Fastighetsägare-ID]) INNER JOIN Kontoplan ON (Fastigheter.[Fastighetsägare-ID] = Kontoplan.[Fastighetsägare-ID]) AND (Avirader.Konto1 = Kontoplan.Konto)) INNER JOIN Kontoplan AS Kontoplan_1 ON (Fastigheter.[Fastighetsägare-ID] = Kontoplan_1.[Fastighetsägare-ID]) AND (Avirader.Konto2 = Kontoplan_1.Konto)) INNER JOIN AnvÅtkomst ON Fastighetsägare.[Fastighetsägare-ID] = AnvÅtkomst.[Fastighetsägare-ID]"
                        Str = Str & " WHERE (((AnvÅtkomst.Åtkomst)=-1) AND ((AnvÅtkomst.[Användar-ID])=" & progsetting.CurrentUser.ID & ") AND ((Avirader.betalning)=1) AND ((Avirader.Journal)=0)) OR (((AnvÅtkomst.Åtkomst)=-1) AND ((AnvÅtkomst.[Användar-ID])=" & progsetting.CurrentUser.ID & ") AND ((Avirader.Journal)=0) AND ((Avirader.kreditering)=1)) OR (((AnvÅtkomst.Åtkomst)=-1) AND ((AnvÅtkomst.[Användar-ID])=" & progsetting.CurrentUser.ID & ") AND ((Avirader.ångrad)=1) AND ((Avirader.Journal)=0)) OR (((AnvÅtkomst.Åtkomst)=-1) AND ((AnvÅtkomst.[Användar-ID])=" & progsetting.CurrentUser.ID & ") AND ((Avirader.återbetald)=1) AND ((Avirader.Journal)=0))"
                        ' The rows are added to aic in this order: owner, cost centre, date.
                        Str &= " ORDER BY Fastighetsägare.[Fastighetsägare-ID], Fastigheter.Kst, Avirader.Datum;"                     '2010-07-26
                    Else
                        ' Without a logged-in user, no AnvÅtkomst join is made and rows of every
                        ' owner are read.
                        Str = "SELECT Fastighetsägare.[Fastighetsägare-ID], Fastigheter.Kst, Fastighetsägare.Bolag, Avirader.[Avirad-ID], Avirader.[Avi-ID], Avirader.Datum, Avirader.Belopp1, Avirader.Konto1, Kontoplan.Text AS Text1, Avirader.Kst1, Avirader.Belopp2, Avirader.Konto2, Kontoplan_1.Text AS Text2, Avirader.Kst2, Avirader.Notering, Avirader.ångrad, Avirader.återbetald, Avirader.betalning, Avirader.kreditering"
                        Str &= " FROM ((((((Avirader INNER JOIN Avier ON Avirader.[Avi-ID] = Avier.[Avi-ID]) INNER JOIN Avtal ON Avier.[Avtals-ID] = Avtal.[Avtals-ID]) INNER JOIN Hyresobjekt ON Avtal.[Hyresobjekt-ID] = Hyresobjekt.[HyresObjekt-ID]) INNER JOIN Fastigheter ON Hyresobjekt.[Fastighets-ID] = Fastigheter.[Fastighets-ID]) INNER JOIN Fastighetsägare ON Fastigheter.[Fastighetsägare-ID] = Fastighetsägare.[Fastighetsägare-ID]) INNER JOIN Kontoplan ON (Fastigheter.[Fastighetsägare-ID] = Kontoplan.[Fastighetsägare-ID]) AND (Avirader.Konto1 = Kontoplan.Konto)) INNER JOIN Kontoplan AS Kontoplan_1 ON (Fastigheter.[Fastighetsägare-ID] = Kontoplan_1.[Fastighetsägare-ID]) AND (Avirader.Konto2 = Kontoplan_1.Konto)"
                        Str &= " WHERE (((Avirader.betalning)=1) AND ((Avirader.Journal)=0)) OR (((Avirader.Journal)=0) AND ((Avirader.kreditering)=1)) OR (((Avirader.ångrad)=1) AND ((Avirader.Journal)=0)) OR (((Avirader.återbetald)=1) AND ((Avirader.Journal)=0))"
                        Str &= " ORDER BY Fastighetsägare.[Fastighetsägare-ID], Fastigheter.Kst, Avirader.Datum;"       '2010-07-26
                    End If
                Else
                    ' Without egenkontoplan, Kontoplan is joined on the account number alone, so
                    ' the account texts come from whichever chart rows carry that number.
                    If Not progsetting.CurrentUser Is Nothing Then
                        Str = "SELECT Fastighetsägare.[Fastighetsägare-ID], Fastigheter.Kst, Fastighetsägare.Bolag, Avirader.[Avirad-ID], Avirader.[Avi-ID], Avirader.Datum, Avirader.Belopp1, Avirader.Konto1, Kontoplan.Text AS Text1, Avirader.Kst1, Avirader.Belopp2, Avirader.Konto2, Kontoplan_1.Text AS Text2, Avirader.Kst2, Avirader.Notering, AnvÅtkomst.Åtkomst, AnvÅtkomst.[Användar-ID], Avirader.ångrad, Avirader.återbetald, Avirader.betalning, Avirader.kreditering"
                        Str &= " FROM (((((((Avirader INNER JOIN Avier ON Avirader.[Avi-ID] = Avier.[Avi-ID]) INNER JOIN Avtal ON Avier.[Avtals-ID] = Avtal.[Avtals-ID]) INNER JOIN Hyresobjekt ON Avtal.[Hyresobjekt-ID] = Hyresobjekt.[HyresObjekt-ID]) INNER JOIN Fastigheter ON Hyresobjekt.[Fastighets-ID] = Fastigheter.[Fastighets-ID]) INNER JOIN Fastighetsägare ON Fastigheter.[Fastighetsägare-ID] = Fastighetsägare.[Fastighetsägare-ID]) INNER JOIN Kontoplan ON Avirader.Konto1 = Kontoplan.Konto) INNER JOIN Kontoplan AS Kontoplan_1 ON Avirader.Konto2 = Kontoplan_1.Konto) INNER JOIN AnvÅtkomst ON Fastighetsägare.[Fastighetsägare-ID] = AnvÅtkomst.[Fastighetsägare-ID]"
                        ' This variant has the same four row types and the same access test as the
                        ' egenkontoplan variant; only the Kontoplan join differs.
                        Str = Str & " WHERE (((Avirader.betalning)=1) AND ((Avirader.Journal)=0) AND ((AnvÅtkomst.Åtkomst)=-1) AND ((AnvÅtkomst.[Användar-ID])=" & progsetting.CurrentUser.ID & ")) OR (((Avirader.kreditering)=1) AND ((Avirader.Journal)=0) AND ((AnvÅtkomst.Åtkomst)=-1) AND ((AnvÅtkomst.[Användar-ID])=" & progsetting.CurrentUser.ID & ")) OR (((Avirader.ångrad)=1) AND ((Avirader.Journal)=0) AND ((AnvÅtkomst.Åtkomst)=-1) AND ((AnvÅtkomst.[Användar-ID])=" & progsetting.CurrentUser.ID & ")) OR (((Avirader.återbetald)=1) AND ((Avirader.Journal)=0) AND ((AnvÅtkomst.Åtkomst)=-1) AND ((AnvÅtkomst.[Användar-ID])=" & progsetting.CurrentUser.ID & "))"
                        Str = Str & " ORDER BY Fastighetsägare.[Fastighetsägare-ID], Fastigheter.Kst, Avirader.Datum;"             '2010-07-26
                    Else
                        ' With no owner and no user this is the widest query, limited only by the
                        ' four row types and Journal = 0.
                        Str = "SELECT Fastighetsägare.[Fastighetsägare-ID], Fastigheter.Kst, Fastighetsägare.Bolag, Avirader.[Avirad-ID], Avirader.[Avi-ID], Avirader.Datum, Avirader.Belopp1, Avirader.Konto1, Kontoplan.Text AS Text1, Avirader.Kst1, Avirader.Belopp2, Avirader.Konto2, Kontoplan_1.Text AS Text2, Avirader.Kst2, Avirader.Notering, Avirader.ångrad, Avirader.återbetald, Avirader.betalning, Avirader.kreditering"
                        Str &= " FROM ((((((Avirader INNER JOIN Avier ON Avirader.[Avi-ID] = Avier.[Avi-ID]) INNER JOIN Avtal ON Avier.[Avtals-ID] = Avtal.[Avtals-ID]) INNER JOIN Hyresobjekt ON Avtal.[Hyresobjekt-ID] = Hyresobjekt.[HyresObjekt-ID]) INNER JOIN Fastigheter ON Hyresobjekt.[Fastighets-ID] = Fastigheter.[Fastighets-ID]) INNER JOIN Fastighetsägare ON Fastigheter.[Fastighetsägare-ID] = Fastighetsägare.[Fastighetsägare-ID]) INNER JOIN Kontoplan ON Avirader.Konto1 = Kontoplan.Konto) INNER JOIN Kontoplan AS Kontoplan_1 ON Avirader.Konto2 = Kontoplan_1.Konto"
                        Str &= " WHERE (((Avirader.betalning)=1) AND ((Avirader.Journal)=0)) OR (((Avirader.kreditering)=1) AND ((Avirader.Journal)=0)) OR (((Avirader.ångrad)=1) AND ((Avirader.Journal)=0)) OR (((Avirader.återbetald)=1) AND ((Avirader.Journal)=0))"
                        Str &= " ORDER BY Fastighetsägare.[Fastighetsägare-ID], Fastigheter.Kst, Avirader.Datum;"                       '2010-07-26
                    End If
                End If
            Else
                ' With a single owner chosen, neither query joins AnvÅtkomst, so the logged-in
                ' user plays no part in which rows are read.
                If progsetting.egenkontoplan = True Then
                    Str = "SELECT Fastighetsägare.[Fastighetsägare-ID], Fastigheter.Kst, Fastighetsägare.Bolag, Avirader.[Avirad-ID], Avirader.[Avi-ID], Avirader.Datum, Avirader.Belopp1, Avirader.Konto1, Kontoplan.Text AS Text1, Avirader.Kst1, Avirader.Belopp2, Avirader.Konto2, Kontoplan_1.Text AS Text2, Avirader.Kst2, Avirader.Notering, Avirader.ångrad, Avirader.återbetald, Avirader.betalning, Avirader.kreditering"
                    Str &= " FROM ((((((Avirader INNER JOIN Avier ON Avirader.[Avi-ID] = Avier.[Avi-ID]) INNER JOIN Avtal ON Avier.[Avtals-ID] = Avtal.[Avtals-ID]) INNER JOIN Hyresobjekt ON Avtal.[Hyresobjekt-ID] = Hyresobjekt.[HyresObjekt-ID]) INNER JOIN Fastigheter ON Hyresobjekt.[Fastighets-ID] = Fastigheter.[Fastighets-ID]) INNER JOIN Fastighetsägare ON Fastigheter.[Fastighetsägare-ID] = Fastighetsägare.[Fastighetsägare-ID]) INNER JOIN Kontoplan ON Avirader.Konto1 = Kontoplan.Konto) INNER JOIN Kontoplan AS Kontoplan_1 ON Avirader.Konto2 = Kontoplan_1.Konto"
                    ' The owner ID is repeated for Kontoplan, Kontoplan_1 and Fastighetsägare in
                    ' each OR group. This makes both account texts come from the chosen owner's
                    ' own chart.
                    Str = Str & " WHERE (((Kontoplan_1.[Fastighetsägare-ID])=" & CType(ComboBox6.SelectedItem, cl_skapa.Fastägare).ID & ") AND ((Kontoplan.[Fastighetsägare-ID])=" & CType(ComboBox6.SelectedItem, cl_skapa.Fastägare).ID & ") AND ((Fastighetsägare.[Fastighetsägare-ID])=" & CType(ComboBox6.SelectedItem, cl_skapa.Fastägare).ID & ") AND ((Avirader.betalning)=1) AND ((Avirader.Journal)=0)) OR (((Kontoplan_1.[Fastighetsägare-ID])=" & CType(ComboBox6.SelectedItem, cl_skapa.Fastägare).ID & ") AND ((Kontoplan.[Fastighetsägare-ID])=" & CType(ComboBox6.SelectedItem, cl_skapa.Fastägare).ID & ") AND ((Fastighetsägare.[Fastighetsägare-ID])=" & CType(ComboBox6.SelectedItem, cl_skapa.Fastägare).ID & ") AND ((Avirader.Journal)=0) AND ((Avirader.ångrad)=1)) OR (((Kontoplan_1.[Fastighetsägare-ID])=" & CType(ComboBox6.SelectedItem, cl_skapa.Fastägare).ID & ") AND ((Kontoplan.[Fastighetsägare-ID])=" & CType(ComboBox6.SelectedItem, cl_skapa.Fastägare).ID & ") AND ((Fastighetsägare.[Fastighetsägare-ID])=" & CType(ComboBox6.SelectedItem, cl_skapa.Fastägare).ID & ") AND ((Avirader.Journal)=0) AND ((Avirader.återbetald)=1)) OR (((Kontoplan_1.[Fastighetsägare-ID])=" & CType(ComboBox6.SelectedItem, cl_skapa.Fastägare).ID & ") AND ((Kontoplan.[Fastighetsägare-ID])=" & CType(ComboBox6.SelectedItem, cl_skapa.Fastägare).ID & ") AND ((Fastighetsägare.[Fastighetsägare-ID])=" & CType(ComboBox6.SelectedItem, cl_skapa.Fastägare).ID & ") AND ((Avirader.Journal)=0) AND ((Avirader.kreditering)=1))"
                    Str = Str & " ORDER BY Fastighetsägare.[Fastighetsägare-ID], Fastigheter.Kst, Avirader.Datum;"              '2010-07-26
                Else
                    ' Only the owner is filtered here; the account texts are matched by number
                    ' across the whole Kontoplan.
                    Str = "SELECT Fastighetsägare.[Fastighetsägare-ID], Fastigheter.Kst, Fastighetsägare.Bolag, Avirader.[Avirad-ID], Avirader.[Avi-ID], Avirader.Datum, Avirader.Belopp1, Avirader.Konto1, Kontoplan.Text AS Text1, Avirader.Kst1, Avirader.Belopp2, Avirader.Konto2, Kontoplan_1.Text AS Text2, Avirader.Kst2, Avirader.Notering, Avirader.ångrad, Avirader.återbetald, Avirader.betalning, Avirader.kreditering"
                    Str &= " FROM ((((((Avirader INNER JOIN Avier ON Avirader.[Avi-ID] = Avier.[Avi-ID]) INNER JOIN Avtal ON Avier.[Avtals-ID] = Avtal.[Avtals-ID]) INNER JOIN Hyresobjekt ON Avtal.[Hyresobjekt-ID] = Hyresobjekt.[HyresObjekt-ID]) INNER JOIN Fastigheter ON Hyresobjekt.[Fastighets-ID] = Fastigheter.[Fastighets-ID]) INNER JOIN Fastighetsägare ON Fastigheter.[Fastighetsägare-ID] = Fastighetsägare.[Fastighetsägare-ID]) INNER JOIN Kontoplan ON Avirader.Konto1 = Kontoplan.Konto) INNER JOIN Kontoplan AS Kontoplan_1 ON Avirader.Konto2 = Kontoplan_1.Konto"
                    Str &= " WHERE (((Fastighetsägare.[Fastighetsägare-ID])=" & CType(ComboBox6.SelectedItem, cl_skapa.Fastägare).ID & ") AND ((Avirader.betalning)=1) AND ((Avirader.Journal)=0)) OR (((Fastighetsägare.[Fastighetsägare-ID])=" & CType(ComboBox6.SelectedItem, cl_skapa.Fastägare).ID & ") AND ((Avirader.Journal)=0) AND ((Avirader.ångrad)=1)) OR (((Fastighetsägare.[Fastighetsägare-ID])=" & CType(ComboBox6.SelectedItem, cl_skapa.Fastägare).ID & ") AND ((Avirader.Journal)=0) AND ((Avirader.återbetald)=1)) OR (((Fastighetsägare.[Fastighetsägare-ID])=" & CType(ComboBox6.SelectedItem, cl_skapa.Fastägare).ID & ") AND ((Avirader.Journal)=0) AND ((Avirader.kreditering)=1))"
                    Str = Str & " ORDER BY Fastighetsägare.[Fastighetsägare-ID], Fastigheter.Kst, Avirader.Datum;"      '2010-07-26
                End If
            End If


            Dim rs2 As New ADODB.Recordset()
            ' An empty result leaves aic empty, and the journal call below still runs with an
            ' empty collection.
            rs2.Open(Str, connobj, 2, LockTypeEnum.adLockOptimistic)

            Do While rs2.EOF = False
                ' The avi is fetched outside the Try, so an exception from this lookup leaves the
                ' loop and the handler instead of skipping one row.
                Dim tavi As Avisering.avi = API.API_Avier_GetObjektFromID(rs2.Fields("Avi-ID").Value, True)

                Try
                    Try
                        ajic = New Avisering.ctrl_Betalning
                        ' Every row starts as a non-interim payment with nocalcinterim set True.
                        ' Only the MOI test below switches interim on.
                        ajic.interim = False
                        ajic.nocalcinterim = True
                        Dim MyKonton As cl_skapa.BokfKto
                        ' With egenkontoplan the MOI account is taken from the owner of the avi's
                        ' property, reached through hyresobjekt, Fastighet and Ägare. Otherwise
                        ' the program-wide Database_bokfkonton is used.
                        If progsetting.egenkontoplan = True Then
                            MyKonton = tavi.hyresobjekt.Fastighet.Ägare.bokföringskonton
                        Else
                            MyKonton = Database_bokfkonton
                        End If


                        ' A Konto1 equal to the MOI account marks the payment as interim. The
                        ' non-empty test keeps an unset MOI from matching rows whose Konto1 is
                        ' empty.
                        If rs2.Fields("Konto1").Value = MyKonton.MOI And MyKonton.MOI <> "" Then
                            ajic.interim = True
                        End If

                        ajic.periodvisare = False
                        ' The payment date and the amount paid come from the Avirader row, while
                        ' the avi's own amount and remaining balance come from tavi. betalt takes
                        ' Belopp1 only; Belopp2 is not read anywhere in this loop.
                        ajic.betaldatum = rs2.Fields("Datum").Value
                        ' A period "Mars" with tom in year Y gives "Mars, Y".
                        ajic.långperiod = tavi.period & ", " & CDate(tavi.tom).Year.ToString
                        ajic.avibelopp = tavi.belopp           '2019-05-31
                        ajic.avirest = tavi.rest           '2019-05-31            
                        ajic.betalt = rs2.Fields("Belopp1").Value
                        ajic.avinr = tavi.nr           '2008-02-04
                        ajic.curravi = tavi
                        ' aviradid records the exact Avirader row this payment object was built
                        ' from.
                        ajic.aviradid = rs2.Fields("Avirad-ID").Value           '2019-05-31            
                        ajic.Harsamaviseradeavier = False           '2019-05-31
                        ' The tenant and the rental object come from the fetched avi, not from the
                        ' query's columns.
                        ajic.hyg = tavi.hyresgäst
                        ajic.hob = tavi.hyresobjekt
                        ' A payment row without a note (NULL) reads as "": a DBNull here left the rest of ajic (betsätt) unset.
                        ajic.anteckning = rs2.Fields("Notering").Value & ""           '2019-05-31

                        ' These are the defaults for an ordinary payment or credit: not reversed,
                        ' paid into Konto1 (named by Text1 from the query) against Konto2. A
                        ' reversal overwrites them below.
                        ajic.ångrad = False
                        ajic.ångraddatum = ""
                        ajic.betsätt = New cl_skapa.betalningssätt
                        ajic.betsätt.konto = rs2.Fields("Konto1").Value
                        ajic.betsätt.namn = rs2.Fields("Text1").Value
                        ajic.motkonto = rs2.Fields("Konto2").Value
                        ajic.motkontotext = "[Text saknas]"

                        ' The first account in Database_kontoplan with that number wins, whichever
                        ' owner it belongs to. Without a match, the text stays "[Text saknas]".
                        For Each vkonto As cl_skapa.konto In Database_kontoplan           '2019-04-30
                            If vkonto.konto = rs2.Fields("Konto2").Value Then
                                ajic.motkontotext = vkonto.text
                                Exit For
                            End If
                        Next

                        ' A row counts as a reversal only when ångrad or återbetald is set and
                        ' neither betalning nor kreditering is. For a reversal the accounts swap:
                        ' Konto2 becomes the payment account and Konto1 the counter account, so
                        ' the booking runs opposite to the original payment.
                        If (rs2.Fields("ångrad").Value = 1 Or rs2.Fields("återbetald").Value = 1) And (rs2.Fields("betalning").Value = 0 And rs2.Fields("kreditering").Value = 0) Then
                            ajic.ångrad = True                              '2019-05-31
                            ajic.ångraddatum = ajic.betaldatum              '2019-05-31
                            ' A fresh betalningssätt is made rather than editing the one set
                            ' above, so for a reversal betsätt holds only Konto2 and Text2.
                            ajic.betsätt = New cl_skapa.betalningssätt
                            ajic.betsätt.konto = rs2.Fields("Konto2").Value
                            ajic.betsätt.namn = rs2.Fields("Text2").Value
                            ajic.motkonto = rs2.Fields("Konto1").Value
                            ajic.motkontotext = "[Text saknas]"

                            For Each vkonto As cl_skapa.konto In Database_kontoplan               '2019-04-30

                                If vkonto.konto = rs2.Fields("Konto1").Value Then
                                    ajic.motkontotext = vkonto.text
                                    Exit For
                                End If
                            Next

                        Else

                        End If
                    Catch ex As Exception

                    End Try
                    ' For a co-noticed payment, when the amount paid is larger than the avi's
                    ' amount, the part beyond this avi's remaining balance is spread over the
                    ' avier noticed together with it. Either branch adds ajic to aic exactly once.
                    If ajic.Harsamaviseradeavier = True And rs2.Fields("Belopp1").Value > tavi.belopp Then        '2019-05-31
                        Dim sambcoll As New Collection
                        ' Example: Belopp1 1500 and tavi.rest 1000 leave kvarbetald at 500. A
                        ' co-noticed avi with rest 300 gets 300, leaving 200; the next, with rest
                        ' 400, gets the 200; any later one gets 0. The shares therefore never
                        ' exceed the amount paid.
                        Dim kvarbetald As Double = rs2.Fields("Belopp1").Value - tavi.rest      '2019-05-31

                        ajic.samavier = New Collection
                        ajic.avibelopp = tavi.belopp            '2019-05-31
                        ajic.avirest = tavi.rest                '2019-05-31
                        '------------------------------------------------------------
                        '2019-02-12
                        Dim rsNoll As ADODB.Recordset = Nothing

                        ' tavi.id is concatenated as a number. The query has no ORDER BY, so
                        ' co-noticed avier take their share in whatever order the database returns
                        ' them.
                        Str = "SELECT [Avi-ID], Rest, Belopp FROM Avier WHERE Samaviseradmed = " & tavi.id & ";"

                        rsNoll = New ADODB.Recordset
                        rsNoll.Open(Str, connobj, 2, LockTypeEnum.adLockOptimistic)

                        Do While rsNoll.EOF = False
                            Dim TempSbet As New Avisering.sambetalning
                            ' Each co-noticed avi is loaded through the API, and its rest is taken
                            ' from that object, not from the Rest column selected in the query.
                            TempSbet.avi = API.API_Avier_GetObjektFromID(rsNoll.Fields("Avi-ID").Value, True)
                            If kvarbetald >= TempSbet.avi.rest Then
                                TempSbet.belopp = TempSbet.avi.rest
                                kvarbetald = kvarbetald - TempSbet.belopp
                            Else
                                TempSbet.belopp = kvarbetald
                                kvarbetald = 0
                            End If

                            sambcoll.Add(TempSbet)

                            rsNoll.MoveNext()
                        Loop
                        rsNoll.Close()
                        rsNoll = Nothing
                        '------------------------------------------------------------

                        '2019-02-12
                        ajic.samavier = sambcoll
                        aic.Add(ajic)
                    Else
                        ' Every object gets a non-null samavier, which is empty here.
                        ajic.samavier = New Collection      '2014-02-11
                        ajic.avibelopp = tavi.belopp        '2019-05-31
                        ajic.avirest = tavi.rest            '2019-05-31
                        aic.Add(ajic)
                    End If
                Catch ex As Exception

                End Try
                ' A failure between the lookup and aic.Add drops the row without a message. The
                ' row is not added to aic, keeps Journal = 0 and is read again by the next payment
                ' journal. MoveNext sits outside that Try, so the loop still advances.
                rs2.MoveNext()
            Loop
            rs2.Close()
            rs2 = Nothing
            Me.Cursor = Cursors.Default

            Dim old_skrivjournalerdirekt As Boolean = progsetting.skrivjournalerdirekt
            Dim old_hanteraöverskott As Boolean = progsetting.hanteraöverskott
            Dim rs As ADODB.Recordset = Nothing
            Dim asattNr As String = ""
            Dim sie_objekt As Collection = New Collection

            ' Both settings are forced only for this payment-journal call: the journal is always
            ' written directly and surplus handling is off, whatever the user chose. The saved
            ' values are put back right after the call. Keep the restore directly after the call,
            ' or the forced values stay in progsetting for the rest of the session.
            progsetting.skrivjournalerdirekt = True
            progsetting.hanteraöverskott = False
            ' The journal writer takes a Collection, so the ArrayList is copied across in the same
            ' order.
            For Each ajic In aic
                sie_objekt.Add(ajic)
            Next

            Dim sie_rader As Collection
            Dim kor As Collection
            ' The export branches below receive sie_rader as this call leaves it.
            kor = JI.SkrivInbetalningsjournal(sie_objekt, Database_bokfkonton, NyttJournalNr, sie_rader, False)
            progsetting.skrivjournalerdirekt = old_skrivjournalerdirekt
            progsetting.hanteraöverskott = old_hanteraöverskott

            ' Each booked row is matched back to Avirader by Avi-ID, date and amount, not by
            ' Avirad-ID. Every row that matches gets this kontorad's journal number and journal
            ' file.
            For Each akort As Avisering.kontorad In kor
                ' Each kontorad is handled in its own Try. A failure is swallowed without a
                ' message and the loop goes on with the next kontorad.
                Try
                    If akort.ångrad Then

                        ' Reversal rows are matched only among rows with betalning = 0 and either
                        ' ångrad or återbetald set. Belopp1 is written with the invariant culture,
                        ' so 1234,5 in a Swedish locale becomes 1234.5 in the SQL. The date is
                        ' quoted as akort.datum's own string.
                        Str = "SELECT Journal, Journalfil FROM Avirader WHERE [Avi-ID]=" & akort.avi.id & " AND Datum = '" & akort.datum & "' AND Belopp1 = " & akort.belopp1.ToString(Globalization.CultureInfo.InvariantCulture) & " AND betalning = 0 AND (ångrad = 1 OR återbetald = 1);"        '2019-05-31

                    Else

                        ' Payments and credits are matched on betalning or kreditering. ångrad is
                        ' not tested here, which fits the building loop: a row that is both a
                        ' payment and reversed was built as a payment.
                        Str = "SELECT Journal, Journalfil FROM Avirader WHERE [Avi-ID]=" & akort.avi.id & " AND Datum = '" & akort.datum & "' AND Belopp1 = " & akort.belopp1.ToString(Globalization.CultureInfo.InvariantCulture) & " AND (betalning = 1 OR kreditering = 1);"        '2019-08-09

                    End If

                    rs = New ADODB.Recordset
                    ' Cursor type 2 is adOpenDynamic. With adLockOptimistic, the fields can be
                    ' changed and Update called on each row, as in the loop below.
                    rs.Open(Str, connobj, 2, LockTypeEnum.adLockOptimistic)
                    If rs.EOF = False Then
                        ' When two rows of the same avi share a date and an amount, both get this
                        ' journal number, because every matching row is updated.
                        Do Until rs.EOF = True
                            rs.Fields("Journal").Value = akort.journal
                            rs.Fields("Journalfil").Value = akort.journalfil           '2013-03-12

                            rs.Update()

                            rs.MoveNext()
                        Loop

                    End If
                    rs.Close()
                    rs = Nothing

                Catch ex As Exception

                End Try
            Next

            '-----------------------------------------------------------------------------------------------
            If progsetting.koppling_vismaadministration = True Then
                ' The first matching flag wins, in the order shown. Every branch passes sie_rader
                ' with owner 0 and no period. For the one excluded company value,
                ' SkapaNorjsöData_IJ receives the rows and the account settings instead of an SIE
                ' file being written.
                If JI.SparaSIEData("I" & NyttJournalNr, progsetting.kst, progsetting.kostb, sie_rader, 0, "") Then
                    JI.VisaVismaAdminData(Database_ägarecoll, Database_kontoplan, 0)
                End If
            ElseIf progsetting.koppling_fortnox = True Then
                If JI.SparaSIEData("I" & NyttJournalNr, progsetting.kst, progsetting.kostb, sie_rader, 0, "") Then
                    JI.VisaFortnoxData(Database_ägarecoll, Database_kontoplan, 0)
                End If
            ElseIf progsetting.AnvändSIE = True And progsetting.company <> "Solneren AB" Then
                If JI.SparaSIEData("I" & NyttJournalNr, progsetting.kst, progsetting.kostb, sie_rader, 0, "") Then
                    ' CheckBox8 only decides whether the written SIE data is shown.
                    If CheckBox8.Checked Then
                        JI.VisaSIEData(Database_ägarecoll, Database_kontoplan, 0)
                    End If
                End If
            ElseIf progsetting.company = "Solneren AB" Then
                ' This branch is reached only when no connection flag and no SIE export applies to
                ' the excluded company value.
                JI.SkapaNorjsöData_IJ(sie_rader, Database_bokfkonton)
            End If

            '-----------------------------------------------------------------------------------------------

            MsgBox("Klart!", MsgBoxStyle.Information, "Inbetalningsjournal")
            '2019-06-25
            If progsetting.antalanvändare > 1 Then
                ' The lock entry is released only when there are several users and one is logged
                ' in. With a single user, InbetalningLåst is neither read nor changed.
                If Not progsetting.CurrentUser Is Nothing Then
                    Str = "SELECT InbetalningLåst FROM Settings;"
                    rs2 = New ADODB.Recordset
                    rs2.Open(Str, connobj, 2, LockTypeEnum.adLockOptimistic)

                    Dim tempstr As String = rs2.Fields("InbetalningLåst").Value

                    ' The lock field is a list of user IDs, each followed by a comma. Example:
                    ' "3,12,7," for user 12 becomes "3,7,". The first record of Settings is read
                    ' directly, so Settings must have a row and the field must not be null.
                    If ("," & tempstr).IndexOf("," & progsetting.CurrentUser.ID.ToString.Trim & ",") >= 0 Then
                        tempstr = tempstr.Remove(("," & tempstr).IndexOf("," & progsetting.CurrentUser.ID.ToString.Trim & ","), progsetting.CurrentUser.ID.ToString.Trim.Length + 1)
                        rs2.Fields("InbetalningLåst").Value = tempstr
                    End If

                    ' Update is called even when nothing was removed.
                    rs2.Update()
                    rs2.Close()
                    rs2 = Nothing
                End If
            End If
            '2019-06-25
            ListView11.Items.Clear()
            ' Both lists are cleared only after the journal, the stamping, the export and the lock
            ' release have all run.
            ListView12.Items.Clear()
            CurrentPanel = Panel_Jou1
        ElseIf CurrentPanel Is Panel_Out1 Then
            CurrentPanel = Panel_Out2
        ElseIf CurrentPanel Is Panel_Out2 Then
            ' Vacancy journal for one owner and a date range. Unlike the other journal branches it
            ' ends on the same panel, because CurrentPanel is not changed here.
            Dim ff As cl_skapa.Fastägare
            Dim Outjn As String = ""
            Dim AnvID As Long = 0

            Try
                ' With no selection, SelectedItem is Nothing and no exception is raised, so ff
                ' stays Nothing and the later ff.ID throws. The Catch covers only an item that
                ' cannot be assigned to Fastägare.
                ff = ComboBoxEx1.SelectedItem
            Catch ex As Exception
                ff = Nothing
                Exit Sub
            End Try

            ' AnvID stays 0 when no user is logged in.
            If Not progsetting.CurrentUser Is Nothing Then AnvID = progsetting.CurrentUser.ID

            Dim dat1 As String
            Dim dat2 As String
            ' Both dates are formatted with ToShortDateString in the current culture. The same
            ' strings go to SkrivOuthyrtjournal and, as text parameters, to both queries below, so
            ' all three use one range.
            dat1 = CType(ComboBoxEx2.SelectedItem, datitem).datum.ToShortDateString
            dat2 = CType(ComboBoxEx3.SelectedItem, datitem).datum.ToShortDateString
            Dim AviakI As New Avisering.Class1
            AviakI.progsetting = progsetting
            AviakI.conn = connobj
            AviakI.mykoder = Database_koder
            AviakI.kontoplan = Database_kontoplan
            ' The journal number is read before the journal is written and is used for both the
            ' OuthyrtBokfört rows and the export name.
            Outjn = AviakI.LastOuthyrtjournalnr

            Me.Cursor = Cursors.WaitCursor
            ' Nästa is disabled after a successful journal so this panel cannot book the same
            ' range again. Each Outhyrtreskontra row the journal covers (the owner's, of the range)
            ' is recorded in OuthyrtBokfört with this journal number, the user ID and the current time.
            If AviakI.SkrivOuthyrtjournal(ff.ID, dat1, dat2) Then
                Button_Nästa.Enabled = False
                Dim ors As New ADODB.Command
                ors.ActiveConnection = connobj
                ' ADO binds ? placeholders by position, not by name, so the parameters must be
                ' appended as owner ID, range start, range end to match the three ?s. The range is
                ' inclusive at both ends.
                ors.CommandText = "SELECT Outhyrtreskontra.* FROM (Outhyrtreskontra INNER JOIN Hyresobjekt ON Outhyrtreskontra.[Hyresobjekt-ID] = Hyresobjekt.[HyresObjekt-ID]) INNER JOIN Fastigheter ON Hyresobjekt.[Fastighets-ID] = Fastigheter.[Fastighets-ID] WHERE Fastigheter.[Fastighetsägare-ID] = ? AND Outhyrtreskontra.Period >= ? AND Outhyrtreskontra.Period <= ?;"
                ors.Parameters.Append(ors.CreateParameter("id", ADODB.DataTypeEnum.adInteger, , , ff.ID))
                ors.Parameters.Append(ors.CreateParameter("fr", ADODB.DataTypeEnum.adVarWChar, , 25, dat1))
                ors.Parameters.Append(ors.CreateParameter("tm", ADODB.DataTypeEnum.adVarWChar, , 25, dat2))
                Dim rs As New ADODB.Recordset
                ' Opening the recordset from the Command uses the Command's own connection, which
                ' is why none is passed here.
                rs.Open(ors, , 2, LockTypeEnum.adLockOptimistic)

                Do While rs.EOF = False
                    ' One OuthyrtBokfört row is inserted per Outhyrtreskontra row found. Outjn and
                    ' AnvID go in unquoted as numbers, and the period and time go in as quoted
                    ' strings. SkapadNär holds the date and short time, so seconds are not stored.
                    connobj.Execute("INSERT INTO OuthyrtBokfört ([Hyresobjekt-ID], [Period], [journal], [Skapadav], [SkapadNär]) VALUES (" & rs.Fields("HyresObjekt-ID").Value & ", '" & rs.Fields("Period").Value & "', " & Outjn & ", " & AnvID & ", '" & Now.ToShortDateString & " " & Now.ToShortTimeString & "')")      '2019-06-25
                    rs.MoveNext()
                Loop
                rs.Close()
                rs = Nothing
                ' The owner's vacancy periods of the range are booked (Kom ihåg counts those with Bokförd = 0).
                Dim bokförd As New ADODB.Command
                bokförd.ActiveConnection = connobj
                ' Positional binding works as above. The owner filter here is on Outhyrt's own
                ' Fastighetsägare-ID column, while the previous query reached the owner through
                ' Hyresobjekt and Fastigheter.
                bokförd.CommandText = "UPDATE Outhyrt SET Bokförd = -1 WHERE [Fastighetsägare-ID] = ? AND Period >= ? AND Period <= ?"
                bokförd.Parameters.Append(bokförd.CreateParameter("id", ADODB.DataTypeEnum.adInteger, , , ff.ID))
                bokförd.Parameters.Append(bokförd.CreateParameter("fr", ADODB.DataTypeEnum.adVarWChar, , 25, dat1))
                bokförd.Parameters.Append(bokförd.CreateParameter("tm", ADODB.DataTypeEnum.adVarWChar, , 25, dat2))
                bokförd.Execute()
                '-----------------------------------------------------------------------------
                If progsetting.koppling_vismaadministration = True Then
                    ' Exports use the letter O and, unlike the other journals' connection
                    ' branches, pass the chosen owner's ID. If the journal call returned False,
                    ' none of this runs and Nästa stays enabled for another try.
                    If AviakI.SparaSIEData("O" & Outjn, progsetting.kst, progsetting.kostb, Nothing, ff.ID, "") Then
                        AviakI.VisaVismaAdminData(Database_ägarecoll, Database_kontoplan, 0)
                    End If
                ElseIf progsetting.koppling_fortnox = True Then
                    If AviakI.SparaSIEData("O" & Outjn, progsetting.kst, progsetting.kostb, Nothing, ff.ID, "") Then
                        AviakI.VisaFortnoxData(Database_ägarecoll, Database_kontoplan, 0)
                    End If
                ElseIf progsetting.AnvändSIE = True And progsetting.company <> "Solneren AB" Then
                    If AviakI.SparaSIEData("O" & Outjn, progsetting.kst, progsetting.kostb, Nothing, ff.ID, "") Then
                        If CheckBox11.Checked Then
                            AviakI.VisaSIEData(Database_ägarecoll, Database_kontoplan, 0)
                        End If
                    End If
                End If
                    '-----------------------------------------------------------------------------
            End If
            ' The cursor is reset on both outcomes, and the wizard stays on Panel_Out2.
            Me.Cursor = Cursors.Default
        ElseIf CurrentPanel Is Panel_Inb Then
            CurrentPanel = Panel_Inb1
        ElseIf CurrentPanel Is Panel_Inb2 Then
            ' Every checked avi gets the same payment date, taken from DateTimePicker1.
            If ListView4.CheckedItems.Count = 0 Then
                MsgBox("Ni måste markera minst en avi för betalning.", MsgBoxStyle.Exclamation, "Inbetalning")
            Else
                ' ListView5 is rebuilt from scratch, so going back and then forward again does not
                ' duplicate rows. The date must stay in the fourth column, because Panel_Inb3
                ' reads SubItems(3).
                ListView5.Items.Clear()
                For Each li As ListViewItem In ListView4.CheckedItems
                    Dim avi As Avisering.avi = CType(li.Tag, Avisering.avi)
                    ' The avi object comes from the item's Tag. Only its number, period and
                    ' ffdatum, plus the chosen date, are copied into ListView5.
                    Dim ni As ListViewItem = ListView5.Items.Add(avi.nr)
                    ni.SubItems.Add(avi.period)                '2017-01-18
                    ni.SubItems.Add(avi.ffdatum)
                    ni.SubItems.Add(DateTimePicker1.Value.ToShortDateString)
                Next
                CurrentPanel = Panel_Inb3
            End If
        ElseIf CurrentPanel Is Panel_Inb3 Then
            ' The listed notices' payments go to the payments window (Visa > Inbetalningar), approved there with Spara.
            For Each li As ListViewItem In ListView5.Items
                ' The avi number is the item's text. The date is read back with CDate from the
                ' string ToShortDateString wrote, so both use the current culture.
                frmMinaBet.AngeInbetalning(li.Text, CDate(li.SubItems(3).Text))
            Next
            frmMinaBet.VisaAvier(True, False, False, "", 0, "")
            ' Answering No leaves the panel as it is.
            If MsgBox("Avierna är nu upplagda i fönstret inbetalningar." & nl & nl & "Vill Ni göra en ny sökning av avier?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Klart") = MsgBoxResult.Yes Then
                ' A Yes resets the search state: the found avier, CheckBox4 and MaxBox1 are
                ' cleared, ListView5 is emptied, and the wizard returns to Panel_Inb1 for a new
                ' search.
                ListView4.Items.Clear()
                CheckBox4.Checked = False        '2008-03-18
                MaxBox1.Text = ""

                ListView5.Items.Clear()

                CurrentPanel = Panel_Inb1
            End If
        ElseIf CurrentPanel Is Panel_För Then
            CurrentPanel = Panel_För1
        ElseIf CurrentPanel Is Panel_För1 Then
            ' aktfors holds the prepayment chosen on Panel_För1. Without it the wizard stays on
            ' this panel and says that one must be chosen.
            If Not aktfors Is Nothing Then
                CurrentPanel = Panel_För2
            Else
                MsgBox("Ni måste välja vilken förskottsbetalning Ni vill hantera.", MsgBoxStyle.Information, "Fel")
            End If
        ElseIf CurrentPanel Is Panel_För2 Then

            ' Betalaavier does the whole step; this branch does not change CurrentPanel itself.
            Betalaavier()

        ElseIf CurrentPanel Is Panel_Brev Then
            CurrentPanel = Panel_Brev1
        ElseIf CurrentPanel Is Panel_Brev1 Then
            ' A template must be selected; with none, SelectedItems(0) throws.
            valdmall = ListView6.SelectedItems(0).Tag           '2010-11-09        
            ' The chosen template is stored in valdmall before VisaBrevAvtalsObjekt fills
            ' Panel_Brev3, so later steps can read valdmall.
            VisaBrevAvtalsObjekt()
            CurrentPanel = Panel_Brev3
        ElseIf CurrentPanel Is Panel_Brev2 Then
            ' The edited text overwrites the template file at valdmall.path.
            RichTextBox1.SaveFile(valdmall.path)
            VisaBrevAvtalsObjekt()
            CurrentPanel = Panel_Brev3
        ElseIf CurrentPanel Is Panel_Brev3 Then
            ' Recipients are either checked items in ListView8 or tenant nodes in TreeView2,
            ' whichever is visible. At least one must be checked before Visabrevurval runs.
            If ListView8.Visible = True Then
                If ListView8.CheckedItems.Count() = 0 Then
                    MsgBox("Ni måste markera minst en mottagare.", MsgBoxStyle.Exclamation, "Fel")
                    Exit Sub
                End If
            Else
                Dim checkedbrev As Boolean = False
                ' The tree has three levels: root, owner and tenant. Exit For leaves only the
                ' innermost loop, but checkedbrev stays True once it has been set.
                For Each noden As System.Windows.Forms.TreeNode In TreeView2.Nodes
                    ' GetNodeCount(True) counts all descendants, so a root with no children is
                    ' skipped without walking its levels.
                    If noden.GetNodeCount(True) > 0 Then
                        For Each ägaren As System.Windows.Forms.TreeNode In noden.Nodes
                            For Each hynr As System.Windows.Forms.TreeNode In ägaren.Nodes
                                If hynr.Checked Then
                                    checkedbrev = True
                                    Exit For
                                End If
                            Next
                        Next
                    End If

                    If noden.Checked Then

                    End If
                Next

                If checkedbrev = False Then
                    MsgBox("Ni måste markera minst en mottagare.", MsgBoxStyle.Exclamation, "Fel")
                    Exit Sub
                End If

            End If

            ' Visabrevurval runs only after the recipient check passes; then the wizard moves to
            ' Panel_Brev4.
            Visabrevurval()
            CurrentPanel = Panel_Brev4
        ElseIf CurrentPanel Is Panel_Aviom Then
            VisaAvtalsObjekt()
            CurrentPanel = Panel_Aviom1
        ElseIf CurrentPanel Is Panel_Avi Then
            ' stegversion 1 goes through Panel_Avi1, and any other value goes straight to
            ' Panel_Avi2. A new MyAviBatch is made on every pass, so months or avier from an
            ' earlier run are dropped.
            If progsetting.stegversion = 1 Then
                CurrentPanel = Panel_Avi1
            Else
                CurrentPanel = Panel_Avi2
            End If
            MyAviBatch = New Avisering.Avibatch
        ElseIf CurrentPanel Is Panel_Aviom1 Then        '2019-06-25
            ' Reprint path. The checked objects are gathered into a fresh aviho, and MyAviBatch is
            ' replaced at the end of the branch.
            LäsÄgare(Nothing)
            CurrentPanel = Panel_Avi2

            aviho = New cl_skapa.HOCollection

            If progsetting.stegversion = 1 Then
                For Each item As System.Windows.Forms.ListViewItem In ListView13.Items
                    ' With stegversion 1, objects come from the checked rows of ListView13,
                    ' skipping rows whose second column reads "Outhyrd". Each Tag is added as it
                    ' is.
                    If item.Checked = True And item.SubItems(1).Text <> "Outhyrd" Then
                        aviho.Add(item.Tag)
                    End If
                Next
            Else
                Dim akt_id As Long = 0

                For Each anode As System.Windows.Forms.TreeNode In TreeView3.Nodes
                    ' Tags starting with "F" or "Ä" are never taken as objects. Object tags carry
                    ' a one-letter prefix before the ID, which Substring(1) strips: "X42" gives
                    ' 42. Child nodes under a checked object are added whether or not they are
                    ' checked, unless they are "Outhyrd".
                    If anode.Checked = True And anode.Text.IndexOf("Outhyrd") < 0 And CStr(anode.Tag).Substring(0, 1) <> "F" And CStr(anode.Tag).Substring(0, 1) <> "Ä" Then
                        aviho.Add(Database_hocoll.GetObjektFromID(anode.Tag))
                    End If

                    If anode.GetNodeCount(True) > 0 Then
                        For Each afast As System.Windows.Forms.TreeNode In anode.Nodes
                            For Each aho As System.Windows.Forms.TreeNode In afast.Nodes
                                ' At the object level the tag must not be exactly "F" or "Ä",
                                ' whereas the root test above looks only at the first letter.
                                If aho.Checked = True And aho.Text.IndexOf("Outhyrd") < 0 And aho.Tag <> "F" And aho.Tag <> "Ä" Then
                                    '2019-06-25
                                    akt_id = aho.Tag.ToString.Substring(1, aho.Tag.ToString.Length - 1)
                                    aviho.Add(Database_hocoll.GetObjektFromID(akt_id))

                                    For Each dahres As System.Windows.Forms.TreeNode In aho.Nodes
                                        If dahres.Text.IndexOf("Outhyrd") < 0 Then
                                            ' The string after the first letter is converted to
                                            ' Long on assignment, so a tag like "X42" gives akt_id
                                            ' 42. A tag whose rest is not numeric throws here.
                                            akt_id = dahres.Tag.ToString.Substring(1, dahres.Tag.ToString.Length - 1)
                                            aviho.Add(Database_hocoll.GetObjektFromID(akt_id))
                                        End If
                                    Next
                                End If
                            Next
                        Next
                    End If
                Next
            End If
            MyAviBatch = New Avisering.Avibatch
        ElseIf CurrentPanel Is Panel_Avi1 Then
            Dim kan_skriva As Boolean

            ' The lock is checked only with several users and a logged-in user. If ÄrAvinLåst
            ' returns False, the wizard closes and nothing else is done.
            If progsetting.antalanvändare > 1 And Not progsetting.CurrentUser Is Nothing Then
                ' Me.Close does not end the handler. It is kan_skriva = False that keeps the rest
                ' of this branch from running after the close.
                If ÄrAvinLåst() = False Then
                    Me.Close()
                    kan_skriva = False
                Else
                    kan_skriva = True
                End If
            Else
                kan_skriva = True
            End If

            If kan_skriva Then
                ' Unlike Panel_Aviom1, this branch keeps the MyAviBatch made on Panel_Avi and
                ' takes the objects from ListView2 or TreeView1.
                LäsÄgare(Nothing)
                CurrentPanel = Panel_Avi2

                aviho = New cl_skapa.HOCollection

                If progsetting.stegversion = 1 Then
                    ' The ListView2 path adds every checked item's Tag with no "Outhyrd" test.
                    For Each item As System.Windows.Forms.ListViewItem In ListView2.Items
                        If item.Checked = True Then
                            aviho.Add(item.Tag)
                        End If
                    Next
                Else
                    Dim akt_id As Long = 0
                    ' This is the same three-level walk as on Panel_Aviom1, here over TreeView1.
                    For Each anode As System.Windows.Forms.TreeNode In TreeView1.Nodes
                        If anode.Checked = True And anode.Text.IndexOf("Outhyrd") < 0 And CStr(anode.Tag).Substring(0, 1) <> "F" And CStr(anode.Tag).Substring(0, 1) <> "Ä" Then
                            aviho.Add(Database_hocoll.GetObjektFromID(anode.Tag))
                        End If
                        If anode.GetNodeCount(True) > 0 Then
                            For Each afast As System.Windows.Forms.TreeNode In anode.Nodes
                                For Each aho As System.Windows.Forms.TreeNode In afast.Nodes
                                    If aho.Checked = True And aho.Text.IndexOf("Outhyrd") < 0 And aho.Tag <> "F" And aho.Tag <> "Ä" Then
                                        '2019-06-25
                                        akt_id = aho.Tag.ToString.Substring(1, aho.Tag.ToString.Length - 1)
                                        aviho.Add(Database_hocoll.GetObjektFromID(akt_id))

                                        For Each dahres As System.Windows.Forms.TreeNode In aho.Nodes
                                            If dahres.Text.IndexOf("Outhyrd") < 0 Then
                                                akt_id = dahres.Tag.ToString.Substring(1, dahres.Tag.ToString.Length - 1)
                                                aviho.Add(Database_hocoll.GetObjektFromID(akt_id))
                                            End If
                                        Next
                                    End If
                                Next
                            Next
                        End If
                    Next
                End If


            End If
        ElseIf CurrentPanel Is Panel_Avi2 Then
            Dim kan_skriva As Boolean = False

            ' Label1.Text decides the path. "Avisering" means a new notice run; any other text
            ' sends the wizard to Panel_Aviom5 without a lock check.
            If Label1.Text = "Avisering" Then
                ' Here the lock is checked with several users and a stegversion above 1, whether
                ' or not a user is logged in. Panel_Avi1 instead requires a logged-in user.
                If progsetting.antalanvändare > 1 And progsetting.stegversion > 1 Then
                    If ÄrAvinLåst() = False Then
                        Me.Close()
                        kan_skriva = False
                    Else
                        kan_skriva = True
                    End If
                Else
                    kan_skriva = True
                End If


                If kan_skriva Then
                    '2014-01-06
                    If MyAviBatch.månader Is Nothing Then
                        ' Months already in the batch are kept; Kollamånader is called only when
                        ' the batch has none yet.
                        Kollamånader(Nothing)
                    End If

                    ' stegversion 1 skips the agreement choice on Panel_Avi11 and goes straight to
                    ' the month texts on Panel_Avi3.
                    If progsetting.stegversion = 1 Then     '2014-01-21
                        CurrentPanel = Panel_Avi3
                    Else
                        CurrentPanel = Panel_Avi11
                    End If

                End If
            Else
                CurrentPanel = Panel_Aviom5
            End If
        ElseIf CurrentPanel Is Panel_Aviom5 Then
            ' The reprint: the notices already made for the chosen objects in the chosen months (a notice of the
            ' object's agreement over the month, not backed out, no supplement notice: what the notice run takes as
            ' "redan aviserat"), each built again from its own row by API.BeräknaAvi and printed as the run prints.
            Dim utskrivna As New List(Of Long)
            ' The batch's avier are replaced by the reprint set. utskrivna holds every avi ID
            ' already taken, so an avi that overlaps several chosen months, or comes back from
            ' BeräknaAvi for several objects, is added only once.
            MyAviBatch.avier = New Avisering.AviCollection
            For Each ho As cl_skapa.hyresobjekt In aviho
                For Each m As Avisering.avimånad In MyAviBatch.månader
                    ' d4 is the day after ffdatum. If ffdatum is a month's last day, d4 is the
                    ' first of the next month and the window runs to that month's last day.
                    Dim d4 As Date = CDate(m.ffdatum).AddDays(1)
                    Dim cmd As New ADODB.Command
                    cmd.ActiveConnection = connobj
                    ' The ? marks bind by position. The second parameter, named "tom", is the
                    ' window end compared with From. The third, named "from", is the window start
                    ' compared with Tom. Together they find any avi that overlaps the window.
                    cmd.CommandText = "SELECT Avier.[Avi-ID] FROM Avier INNER JOIN Avtal ON Avier.[Avtals-ID] = Avtal.[Avtals-ID] WHERE Avtal.[Hyresobjekt-ID] = ? AND Avier.[From] <= ? AND Avier.Tom >= ? AND Avier.Backad = 0 AND Avier.Tilläggsavi = 0 ORDER BY Avier.[Avi-ID]"
                    cmd.Parameters.Append(cmd.CreateParameter("ho", ADODB.DataTypeEnum.adInteger, , , ho.HyresobjektID))
                    cmd.Parameters.Append(cmd.CreateParameter("tom", ADODB.DataTypeEnum.adVarWChar, , 25, d4.AddMonths(1).AddDays(-1).ToShortDateString))
                    cmd.Parameters.Append(cmd.CreateParameter("from", ADODB.DataTypeEnum.adVarWChar, , 25, d4.ToShortDateString))
                    Dim rsom As ADODB.Recordset = cmd.Execute()
                    Do Until rsom.EOF
                        If Not utskrivna.Contains(CLng(rsom.Fields("Avi-ID").Value)) Then
                            ' BeräknaAvi rebuilds the avi and can return a batch of several avier,
                            ' each added once. A Nothing result adds nothing.
                            Dim omavier As Avisering.Avibatch = API.BeräknaAvi(CLng(rsom.Fields("Avi-ID").Value), True)
                            If omavier IsNot Nothing Then
                                For Each omavi As Avisering.avi In omavier.avier
                                    If Not utskrivna.Contains(omavi.id) Then
                                        utskrivna.Add(omavi.id)
                                        MyAviBatch.avier.Add(omavi)
                                    End If
                                Next
                            End If
                        End If
                        rsom.MoveNext()
                    Loop
                    rsom.Close()
                Next
            Next
            ' With nothing found, the wizard stays on Panel_Aviom5.
            If MyAviBatch.avier.Count = 0 Then
                MsgBox("Inga av de valda hyresobjekten är aviserade för perioden.", MsgBoxStyle.Information, "Skriv ut avier")
                Exit Sub
            End If
            ' Printed in the notices' own layout (avimall 1-3 is the paper type 0-2 of the notice run).
            nollaavier = New Avisering.AviCollection
            For Each förstaavi As Avisering.avi In MyAviBatch.avier
                ' Only the first avi decides the format for the whole reprint. avimall 3 gives 2
                ' and avimall 2 gives 1, while both 1 and 0 give 0 because of Math.Max.
                Aviseringsformat = CType(Math.Max(1, förstaavi.avimall) - 1, dffuncs.Aviformat)
                Exit For
            Next
            ' The form closes only when SkrivAvisering returns True; otherwise it stays on this
            ' panel.
            If SkrivAvisering() Then Me.Close()
        ElseIf CurrentPanel Is Panel_Avi11 Then
            ' aviavt is rebuilt on every pass. Only the third tree level is read. A checked node
            ' whose tag is not an avtal is skipped. Each chosen agreement starts with an empty
            ' aviserings_avier.
            aviavt = New cl_skapa.AvtalCollection

            Dim tavt As cl_skapa.avtal

            For Each annod As DevComponents.AdvTree.Node In AdvTree1.Nodes
                For Each ahobnod As DevComponents.AdvTree.Node In annod.Nodes
                    For Each anavtalnod As DevComponents.AdvTree.Node In ahobnod.Nodes
                        If anavtalnod.Checked Then
                            Try
                                ' A Tag that is not a cl_skapa.avtal makes the assignment throw.
                                ' The Catch turns that into Nothing, so the node is skipped.
                                tavt = anavtalnod.Tag
                            Catch ex As Exception
                                tavt = Nothing
                            End Try
                            If Not tavt Is Nothing Then
                                ' Setting aviserings_avier here discards any avier left from an
                                ' earlier pass for the same agreement.
                                tavt.aviserings_avier = New Collection
                                aviavt.Add(tavt)

                                For Each asamnod As DevComponents.AdvTree.Node In anavtalnod.Nodes
                                    If asamnod.Checked Then
                                        Try
                                            tavt = asamnod.Tag
                                        Catch ex As Exception
                                            tavt = Nothing
                                        End Try
                                        If Not tavt Is Nothing Then

                                        End If
                                    End If
                                Next

                            End If

                        End If
                    Next
                Next
            Next

            ' At least one agreement must be checked before the wizard goes on to Panel_Avi3.
            If aviavt.Count > 0 Then
                CurrentPanel = Panel_Avi3
            Else
                MsgBox("Ni har inte valt några avtal för avisering.", MsgBoxStyle.Exclamation, "Avisering")
            End If
        ElseIf CurrentPanel Is Panel_Avi3 Then
            ' Only the first three months can get a text, each only when its box is checked and
            ' the text is not blank. All other months are reset to "". visaregkod needs CheckBox14
            ' to be both checked and visible.
            Dim räknare As Integer = 0
            ' räknare numbers the months from 1 in the batch's order, and that number decides
            ' which of the three texts a month can get.
            For Each am As Avisering.avimånad In MyAviBatch.månader
                räknare += 1
                am.avitext = ""
                am.visaregkod = False        '2008-02-02
                If CheckBox14.Checked = True And CheckBox14.Visible = True Then
                    am.visaregkod = True
                End If

                If Månad1.Checked = True And Avitext1.Text.Trim <> "" And räknare = 1 Then am.avitext = Avitext1.Text
                If Månad2.Checked = True And Avitext2.Text.Trim <> "" And räknare = 2 Then am.avitext = Avitext2.Text
                If Månad3.Checked = True And Avitext3.Text.Trim <> "" And räknare = 3 Then am.avitext = Avitext3.Text
            Next
            CurrentPanel = Panel_Avi4
        ElseIf CurrentPanel Is Panel_Avi4 Then
            CurrentPanel = Panel_Avi5
        ElseIf CurrentPanel Is Panel_Avi5 Then
            ' This is the notice run proper. In order it runs SkrivAvisering, an optional control
            ' question, PDF export of the four report lists and SkapaAvisering. Then come the
            ' journal, the Autogiro file, the e-invoice file, the journal export, a reload of the
            ' avier, the e-mail queue, the prepayment wizard and the portal update, and finally
            ' the form closes.
            Dim ai As New Avisering.Class1
            Dim vbcrlf = vbNewLine
            Dim li As ListViewItem

            Dim journalnr As String = ""
            Dim rs2 As ADODB.Recordset
            Dim sqlString As String = ""
            Dim nyaavier As New Avisering.AviCollection
            Dim nyttinvnr As Long = 0
            Dim vismajournal As Boolean = False
            Dim skrivbgkonto As Boolean = False
            Dim kanskapashöavi As Boolean = False
            Dim lyckatskapaavier As Boolean = False
            Dim visapengavier As Boolean = True

            ' Tabackup is called before anything of this run is written.
            Tabackup()

            ai.conn = connobj
            ai.progsetting = progsetting
            ai.kontoplan = Database_kontoplan

            Label26.Text = "Skapar avier:"
            Label26.Visible = True
            Label26.Refresh()

            ' Nothing below runs unless SkrivAvisering returns True.
            kanskapashöavi = SkrivAvisering()

            ' A False result ends the branch with no message from this code and no change of
            ' panel.
            If kanskapashöavi Then

                Dim slutprogressar As New Avisering.frmSparaavier
                Dim formdialogr As DialogResult = System.Windows.Forms.DialogResult.OK

                ' Without visakontrollfråga the result stays OK, and saving goes ahead without
                ' asking.
                If progsetting.visakontrollfråga Then
                    ' Any result other than OK leads to the warning at the end of this branch.
                    formdialogr = slutprogressar.ShowDialog
                End If


                If formdialogr = System.Windows.Forms.DialogResult.OK Then          '2012-03-16
                    Me.Cursor = Cursors.WaitCursor

                    ' PdfExport comes from the GrapeCity ActiveReports PDF export namespace
                    ' imported at the top. One object is made per report below rather than one
                    ' reused for all reports.
                    Dim af As PdfExport
                    Dim afpg As PdfExport
                    af = New PdfExport()
                    afpg = New PdfExport()

                    Label26.Text = "Sparar avier:"
                    Label26.Visible = True
                    Label26.Refresh()
                    Dim antalgjorda As Integer = 0

                    ProgressBar1.Minimum = 0
                    ' There is one step per report in the four lists. Each export has its own Try,
                    ' so a failed file is skipped without a message and does not stop the rest.
                    ProgressBar1.Maximum = AVIBGReportsList.Count + AVIPGReportsList.Count + AVIBGOCRReportsList.Count + AVIPGOCRReportsList.Count

                    For Each tr As Avisering.AVIReport In AVIBGReportsList
                        antalgjorda += 1
                        ProgressBar1.Value = antalgjorda
                        af = New PdfExport
                        Try
                            ' PdfExport.Export renders the report in tr.avi to a PDF at the path
                            ' in tr.fil.
                            af.Export(tr.avi, tr.fil)            'skriver fil
                        Catch ex As Exception

                        End Try

                    Next

                    For Each tr As Avisering.AVIReport In AVIBGOCRReportsList
                        antalgjorda += 1
                        ProgressBar1.Value = antalgjorda
                        af = New PdfExport
                        Try
                            af.Export(tr.avi, tr.fil)            'skriver fil
                        Catch ex As Exception

                        End Try
                    Next

                    For Each tr As Avisering.AVIReport In AVIPGReportsList
                        antalgjorda += 1
                        ProgressBar1.Value = antalgjorda
                        afpg = New PdfExport
                        Try
                            afpg.Export(tr.avi, tr.fil)            'skriver fil
                        Catch ex As Exception

                        End Try
                    Next

                    For Each tr As Avisering.AVIReport In AVIPGOCRReportsList
                        antalgjorda += 1
                        ProgressBar1.Value = antalgjorda
                        afpg = New PdfExport
                        Try
                            afpg.Export(tr.avi, tr.fil)            'skriver fil
                        Catch ex As Exception

                        End Try
                    Next

                    ' The report lists are released once all files are written.
                    AVIBGReportsList = Nothing
                    AVIPGReportsList = Nothing
                    AVIBGOCRReportsList = Nothing
                    AVIPGOCRReportsList = Nothing

                    ' The progress bar and status label are reset after the exports and before
                    ' SkapaAvisering runs.
                    ProgressBar1.Value = 0
                    Label26.Text = ""
                    Label26.Refresh()

                    ' ai gets its settings again, plus the version and the owners. The connection
                    ' and chart were set at the start of the branch.
                    ai.progsetting = progsetting
                    ai.progversion = System.Reflection.Assembly.GetExecutingAssembly.GetName.Version.ToString
                    ai.ägarcoll = Database_ägarecoll
                    Me.Cursor = Cursors.Default

                    ' The number is read before SkapaAvisering and reused for the journal and the
                    ' export name.
                    journalnr = ai.LastAvijournalnr

                    ' Only avier with belopp >= 0 decide whether the Autogiro and e-invoice steps
                    ' run. Negative avier never trigger them.
                    For Each tavi As Avisering.avi In MyAviBatch.avier
                        If tavi.belopp >= 0 Then
                            ' Either payment-method code, "ag" or "Autogiro", turns on the
                            ' Autogiro step.
                            If tavi.Betsätt = "ag" Or tavi.Betsätt = "Autogiro" Then
                                vismajournal = True
                            End If

                            If tavi.avtal.betalamedefaktura = True Then
                                skrivbgkonto = True
                            End If
                        Else

                        End If
                    Next

                    ' When SkapaAvisering returns False, every follow-up step is skipped and the
                    ' form stays open; only the AJ1/AJ2 clearing below still runs.
                    If ai.SkapaAvisering(MyAviBatch, Database_bokfkonton) Then
                        ' For one company value, the batch's avier are also passed to
                        ' KopieraCalberioAvi.
                        If progsetting.company = "PellaTro AB" Then
                            ai.KopieraCalberioAvi(Nothing, MyAviBatch.avier)
                        End If

                        ' The notice journal is written here only with skrivjournalerdirekt. It is
                        ' called with owner 0 and an empty period, the same empty period that
                        ' "[Alla perioder]" gives on Panel_Jou3.
                        If progsetting.skrivjournalerdirekt Then

                            ' Unless AJIJval > 1, every avi in the table with Journal = 0 gets
                            ' this journal number, not only the avier of this batch.
                            If ai.SkrivAviseringsjournal(journalnr, 0, "") Then
                                If Not progsetting.AJIJval > 1 Then
                                    sqlString = "SELECT Journal FROM Avier WHERE Journal = 0;"      '2019-06-25
                                    rs2 = New ADODB.Recordset
                                    rs2.Open(sqlString, connobj, 2, LockTypeEnum.adLockOptimistic)

                                    Do While rs2.EOF = False
                                        ' journalnr is a string, and ADO converts it to the
                                        ' Journal column's type on Update, one row at a time.
                                        rs2.Fields("Journal").Value = journalnr       '2008-03-18
                                        rs2.Update()
                                        rs2.MoveNext()
                                    Loop
                                    rs2.Close()
                                    rs2 = Nothing
                                End If

                            End If
                        End If
                        If vismajournal Then

                            'bokför Autogiroavierna        '2019-02-12
                            Me.Cursor = Cursors.WaitCursor
                            ' Each agreement is collected once, checked with IndexOf, so LäsAvier
                            ' reads an agreement's avier a single time even when the batch holds
                            ' several of them.
                            Dim aviavta As New cl_skapa.AvtalCollection
                            For Each tavi As Avisering.avi In MyAviBatch.avier
                                If aviavta.IndexOf(tavi.avtal) = -1 Then
                                    aviavta.Add(tavi.avtal)
                                End If
                            Next

                            For Each tavtal As cl_skapa.avtal In aviavta
                                LäsAvier(tavtal, Nothing)
                            Next
                            Me.Cursor = Cursors.Default
                            klar_att_bokföra = True
                            ' frmAGMedg is themed with progsetting.col2 for the form and panels
                            ' and col1 for the buttons before the owners are loaded into its tree.
                            Dim frmag As New frmAGMedg
                            Dim avijornr As String = ""
                            Dim cdtavi As cl_dat = Nothing
                            Dim avikspath As String = ""
                            Dim cAvi As New cl_skapa.Class1
                            Dim avajc As String = ""

                            frmag.BackColor = progsetting.col2
                            frmag.Panel1.BackColor = progsetting.col2
                            frmag.Panel2.BackColor = progsetting.col2
                            frmag.Panel3.BackColor = progsetting.col2
                            frmag.Button1.BackColor = progsetting.col1
                            frmag.Button2.BackColor = progsetting.col1
                            frmag.Button4.BackColor = progsetting.col1
                            frmag.Button3.BackColor = progsetting.col1
                            frmag.Text = "Skapa betalningsfil till Autogiro"

                            frmag.ComboBoxEx1.Visible = True        '2014-05-16
                            frmag.ComboTree1.Visible = True
                            frmag.ComboBoxEx1.Enabled = False
                            frmag.ListView1.Columns(1).Text = "Belopp"
                            frmag.ListView1.Columns(1).TextAlign = HorizontalAlignment.Right
                            ' The list's second and third columns are renamed to show amount and
                            ' payment day before the dialog opens.
                            frmag.ListView1.Columns(2).Text = "Betalningsdag"

                            Dim aktnod As DevComponents.AdvTree.Node        '2014-05-16
                            Dim aFo As cl_skapa.Fastägare

                            Dim appstr As String = ""

                            appstr = ","        '2014-05-25                     
                            If Not progsetting.CurrentUser Is Nothing Then
                                ' Only owners with a non-empty KundnrAG are listed. With a
                                ' logged-in user, only owners that user can access (Åtkomst = -1)
                                ' are included.
                                sqlString = "SELECT Fastighetsägare.KundnrAG, Fastighetsägare.[Fastighetsägare-ID], AnvÅtkomst.[Användar-ID], AnvÅtkomst.Åtkomst"
                                sqlString &= " FROM Fastighetsägare INNER JOIN AnvÅtkomst ON Fastighetsägare.[Fastighetsägare-ID] = AnvÅtkomst.[Fastighetsägare-ID]"
                                sqlString = sqlString & " WHERE (((Fastighetsägare.KundnrAG) Is Not Null And (Fastighetsägare.KundnrAG)<>'') AND ((AnvÅtkomst.[Användar-ID])=" & progsetting.CurrentUser.ID & ") AND ((AnvÅtkomst.Åtkomst)=-1))"
                                sqlString &= " ORDER BY Fastighetsägare.KundnrAG;"
                            Else

                                sqlString = "SELECT Fastighetsägare.KundnrAG, Fastighetsägare.[Fastighetsägare-ID]"
                                sqlString &= " FROM Fastighetsägare WHERE (((Fastighetsägare.KundnrAG) Is Not Null And (Fastighetsägare.KundnrAG)<>''))"
                                sqlString &= " ORDER BY Fastighetsägare.KundnrAG;"

                            End If

                            rs2 = New ADODB.Recordset

                            rs2.Open(sqlString, connobj, 2, LockTypeEnum.adLockOptimistic)

                            ' Owners are grouped under one parent node per KundnrAG. appstr holds
                            ' every number seen so far as ",n1,n2,"; the leading comma keeps
                            ' ",12," from matching inside ",112,". The query sorts by KundnrAG, so
                            ' a repeated number always follows its own node, and adding to aktnod
                            ' puts the owner under the right parent. Example: rows 5, 5, 8 give
                            ' node 5 with two owners and node 8 with one.
                            Do While rs2.EOF = False
                                ' Because appstr starts as a lone comma, the first row never
                                ' matches, so aktnod is created before the append branch uses it.
                                ' The field name differs in case from the SELECT, which works
                                ' because ADO looks fields up without regard to case.
                                If appstr.IndexOf("," & rs2.Fields("kundnrAG").Value & ",") > -1 Then
                                    'appendera noden 
                                    Dim avidnod As New DevComponents.AdvTree.Node
                                    avidnod.CheckBoxVisible = True
                                    avidnod.Checked = False
                                    aFo = Database_ägarecoll.GetObjektFromID(rs2.Fields("Fastighetsägare-ID").Value)
                                    avidnod.Text = aFo.Namn
                                    avidnod.Tag = aFo
                                    aktnod.Nodes.Add(avidnod)

                                Else
                                    If Not aktnod Is Nothing Then
                                        ' A finished group is added to the tree only when the next
                                        ' number starts; the last group is added after the loop.
                                        frmag.ComboTree1.Nodes.Add(aktnod)
                                    End If

                                    aktnod = New DevComponents.AdvTree.Node
                                    aktnod.CheckBoxVisible = True
                                    aktnod.Checked = False
                                    aktnod.Text = rs2.Fields("KundnrAG").Value
                                    aktnod.Tag = rs2.Fields("KundnrAG").Value

                                    Dim avidnod As New DevComponents.AdvTree.Node
                                    avidnod.CheckBoxVisible = True
                                    avidnod.Checked = False
                                    aFo = Database_ägarecoll.GetObjektFromID(rs2.Fields("Fastighetsägare-ID").Value)
                                    avidnod.Text = aFo.Namn
                                    avidnod.Tag = aFo
                                    aktnod.Nodes.Add(avidnod)

                                End If

                                ' The number is appended after the test, so the first row of each
                                ' number opens a new node.
                                appstr = appstr & rs2.Fields("KundnrAG").Value & ","
                                rs2.MoveNext()
                            Loop
                            rs2.Close()
                            rs2 = Nothing

                            If Not aktnod Is Nothing Then
                                frmag.ComboTree1.Nodes.Add(aktnod)
                            End If

                            frmag.ComboTree1.Enabled = True
                            frmag.ComboBoxEx1.Enabled = False


                            Dim valdagid As Long = 0
                            Dim forstag As String = "WHERE"

                            ' Cancelling this dialog skips the file step. The avier have already
                            ' been reloaded and klar_att_bokföra is already True either way.
                            If frmag.ShowDialog = System.Windows.Forms.DialogResult.OK Then
                                Dim idarr As New ArrayList
                                ' Item tags are converted to Long IDs; a non-numeric tag throws
                                ' here.
                                For Each li In frmag.ListView1.CheckedItems
                                    ' Each checked item's Tag is an owner ID, converted to Long on
                                    ' assignment.
                                    valdagid = li.Tag
                                    idarr.Add(valdagid)
                                Next

                                ' The file dialog is offered only when at least one owner was
                                ' checked and AutogiroAvier has rows. If the user declines, the
                                ' rows stay for a later file.
                                If idarr.Count > 0 Then
                                    sqlString = "SELECT * FROM AutogiroAvier;"
                                    rs2 = New ADODB.Recordset
                                    rs2.Open(sqlString, connobj, 2, LockTypeEnum.adLockOptimistic)
                                    If rs2.EOF = False Then     '2008-06-11
                                        If MsgBox("Det finns avier som skall skickas till Autogirot." & vbcrlf & "Ni kan nu skapa en fil för betalningsuppdrag som skall skickas till bankgirot?" & vbcrlf & "Ni kan göra detta vid ett senare tillfälle. Gå då till Register-Inställningar-Autogiro" & vbcrlf & vbcrlf & "Skapa fil?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, "Skapa fil för autogiro") = MsgBoxResult.Yes Then
                                            SaveFileDialog1.FileName = "*.txt"
                                            SaveFileDialog1.Filter = "Text fil (*.txt)|*.txt"
                                            SaveFileDialog1.InitialDirectory = progsetting.agpath
                                            If SaveFileDialog1.ShowDialog = DialogResult.OK Then
                                                ' SkapaAGfil gets the chosen path and the checked
                                                ' owner IDs.
                                                If ai.SkapaAGfil(SaveFileDialog1.FileName, idarr) Then
                                                End If
                                            Else
                                                ' This message appears only when the save dialog is
                                                ' cancelled; answering No to the question above
                                                ' shows nothing.
                                                MsgBox("Ni kan skapa en betalningsfil till Autogirot under Register-Inställningar-Autogiro.", MsgBoxStyle.Information, "Autogiro")
                                            End If
                                        End If
                                    End If
                                    rs2.Close()
                                    rs2 = Nothing
                                Else
                                End If
                            End If

                        End If

                        Dim visapg As Boolean = False                 '2014-08-13

                        ' This step runs only when e-invoice is enabled and at least one
                        ' non-negative avi has betalamedefaktura. aviob holds its own list of the
                        ' same avi objects for agi.
                        If progsetting.efaktura = True And skrivbgkonto Then
                            Me.Cursor = Cursors.WaitCursor

                            Dim aviavta As New cl_skapa.AvtalCollection
                            Dim agi As New BgcInvoice.InvoiceExporter
                            Dim antalel As Integer = 0
                            Dim pogvismeddelande As Boolean = False          '2010-08-30
                            ' aviob wraps its own AviCollection holding the same avi objects, so
                            ' adding to or removing from one list leaves the other unchanged.
                            Dim aviob As New Avisering.Avibatch

                            aviob.avier = New Avisering.AviCollection


                            For Each tavi As Avisering.avi In MyAviBatch.avier
                                aviob.avier.Add(tavi)
                            Next

                            For Each tavi As Avisering.avi In MyAviBatch.avier
                                If aviavta.IndexOf(tavi.avtal) = -1 Then
                                    aviavta.Add(tavi.avtal)
                                End If
                            Next

                            For Each tavtal As cl_skapa.avtal In aviavta
                                LäsAvier(tavtal, Nothing)
                            Next
                            Me.Cursor = Cursors.Default
                            klar_att_bokföra = True

                            Dim aefform As New frmEfaktura
                            Dim epfil As String = ""
                            Dim cdefavi As cl_dat = Nothing
                            Dim efcpath As String = ""
                            Dim cEFavi As New cl_skapa.Class1
                            Dim efakajc As String = ""

                            aefform.BackColor = progsetting.col2
                            aefform.Panel1.BackColor = progsetting.col2
                            aefform.Panel2.BackColor = progsetting.col2
                            aefform.Panel3.BackColor = progsetting.col2
                            aefform.Button1.BackColor = progsetting.col1
                            aefform.Button2.BackColor = progsetting.col1
                            aefform.Button3.BackColor = progsetting.col1
                            aefform.Button4.BackColor = progsetting.col1
                            aefform.Text = "Skapa fil för BGC-Invoice"

                            aefform.ComboTree1.Visible = True
                            ' The e-invoice form gets the batch's own avi collection, while the
                            ' exporter below gets aviob's list.
                            aefform.avicoll = MyAviBatch.avier

                            Dim aktnod As DevComponents.AdvTree.Node        '2014-05-16
                            Dim aFo As cl_skapa.Fastägare
                            Dim akundnr As String = ""

                            If Not progsetting.CurrentUser Is Nothing Then
                                ' Only owners with a non-empty agreement BG number are listed,
                                ' sorted by that number and then by name. With a logged-in user
                                ' the access filter applies as in the Autogiro step.
                                sqlString = "SELECT Fastighetsägare.bgcinvoice_avtalsbgnummer, Fastighetsägare.[Fastighetsägare-ID], Fastighetsägare.Namn"
                                sqlString &= " FROM Fastighetsägare INNER JOIN AnvÅtkomst ON Fastighetsägare.[Fastighetsägare-ID] = AnvÅtkomst.[Fastighetsägare-ID]"
                                sqlString &= " WHERE Fastighetsägare.bgcinvoice_avtalsbgnummer <> '' AND (AnvÅtkomst.[Användar-ID] = " & progsetting.CurrentUser.ID & ") AND (AnvÅtkomst.Åtkomst = -1)"
                                sqlString &= " ORDER BY bgcinvoice_avtalsbgnummer, Namn"

                            Else
                                sqlString = "SELECT Fastighetsägare.bgcinvoice_avtalsbgnummer, Fastighetsägare.[Fastighetsägare-ID], Fastighetsägare.Namn FROM Fastighetsägare"
                                sqlString &= " WHERE bgcinvoice_avtalsbgnummer <> ''"
                                sqlString &= " ORDER BY bgcinvoice_avtalsbgnummer, Namn"

                            End If

                            rs2 = New ADODB.Recordset

                            rs2.Open(sqlString, connobj, 2, LockTypeEnum.adLockOptimistic)

                            ' Owners are grouped by agreement number again, but by comparing with
                            ' the previous row only, so this relies on the ORDER BY. Parent nodes
                            ' have no checkbox here; only owners can be checked.
                            Do While rs2.EOF = False
                                ' akundnr starts empty and the WHERE clause excludes empty
                                ' numbers, so the first row always opens the first group.
                                If akundnr <> rs2.Fields("bgcinvoice_avtalsbgnummer").Value Then

                                    If Not aktnod Is Nothing Then
                                        aefform.ComboTree1.Nodes.Add(aktnod)
                                    End If

                                    aktnod = New DevComponents.AdvTree.Node
                                    aktnod.CheckBoxVisible = False
                                    aktnod.Checked = False
                                    aktnod.Text = CType(rs2.Fields("bgcinvoice_avtalsbgnummer").Value, String)
                                    aktnod.Tag = rs2.Fields("bgcinvoice_avtalsbgnummer").Value

                                    Dim avidnod As New DevComponents.AdvTree.Node
                                    avidnod.CheckBoxVisible = True
                                    avidnod.Checked = False
                                    aFo = Database_ägarecoll.GetObjektFromID(rs2.Fields("Fastighetsägare-ID").Value)
                                    avidnod.Text = aFo.Namn
                                    avidnod.Tag = aFo
                                    aktnod.Nodes.Add(avidnod)
                                Else


                                    Dim avidnod As New DevComponents.AdvTree.Node
                                    avidnod.CheckBoxVisible = True
                                    avidnod.Checked = False
                                    aFo = Database_ägarecoll.GetObjektFromID(rs2.Fields("Fastighetsägare-ID").Value)
                                    avidnod.Text = aFo.Namn
                                    avidnod.Tag = aFo
                                    aktnod.Nodes.Add(avidnod)
                                End If


                                akundnr = rs2.Fields("bgcinvoice_avtalsbgnummer").Value


                                rs2.MoveNext()
                            Loop
                            rs2.Close()
                            rs2 = Nothing
                            If Not aktnod Is Nothing Then
                                aefform.ComboTree1.Nodes.Add(aktnod)
                            End If
                            aefform.ComboTree1.Enabled = True

                            Dim valdFoid As Long = 0
                            Dim antonull As Integer = 0
                            Dim forstag As String = "WHERE"
                            Dim acoll As New Avisering.AviCollection

                            Dim avitoinvoice As String = ""

                            ' Cancelling this dialog skips the file step. klar_att_bokföra is
                            ' already True, so the later reload is skipped either way.
                            If aefform.ShowDialog = System.Windows.Forms.DialogResult.OK Then

                                Dim idarr As New ArrayList
                                For Each li In aefform.ListView1.CheckedItems
                                    ' The checked owners' IDs come from the items' Tags, as in the
                                    ' Autogiro step.
                                    valdFoid = li.Tag
                                    idarr.Add(valdFoid)
                                Next

                                If idarr.Count > 0 Then
                                    agi.connobj = connobj
                                    agi.aviseradcoll = aviob.avier '2017-09-06

                                    agi.progsettings = progsetting

                                    ' If none of the three buttons is checked, avitoinvoice stays
                                    ' empty.
                                    If aefform.RadioButton1.Checked Then
                                        avitoinvoice = "C"

                                    ElseIf aefform.RadioButton2.Checked Then
                                        avitoinvoice = "T"
                                    ElseIf aefform.RadioButton3.Checked Then
                                        avitoinvoice = "P"
                                    End If

                                    'skapa efakturafil
                                    antonull = agi.SkapaEFfil(avitoinvoice, progsetting.efpath, acoll, idarr)

                                    ' acoll goes in empty, and the error count shown for a partial
                                    ' result is its Count after the call, not antonull. And binds
                                    ' tighter than Or. With three owners chosen, -1 means no
                                    ' errors, 1 or 2 a partial result, and 3 or 0 no file; any
                                    ' other value shows no message.
                                    If antonull = -1 Then
                                        MsgBox("Filen/Filerna skapades utan fel.", MsgBoxStyle.Exclamation, "E-faktura")
                                    ElseIf antonull > 0 And antonull < idarr.Count Then
                                        MsgBox("Filen/Filerna skapades men med " & acoll.Count & " fel." & vbcrlf & "Dessa avier ligger kvar för överföring till E-faktura.", MsgBoxStyle.Exclamation, "E-faktura")
                                    ElseIf antonull > 0 And antonull = idarr.Count Or antonull = 0 Then
                                        MsgBox("Ingen fil skapades." & vbcrlf & "Alla avier ligger kvar för överföring till E-faktura.", MsgBoxStyle.Exclamation, "E-faktura")
                                    End If
                                Else


                                End If
                            End If
                        End If

                        '-----------------------------------------------------------------
                        If progsetting.koppling_vismaadministration = True And progsetting.skrivjournalerdirekt Then
                            ' Unlike the journal call above, these exports run only with
                            ' skrivjournalerdirekt. Here the SIE branch checks neither the company
                            ' value nor a checkbox, so the data is shown after every successful
                            ' save.
                            If ai.SparaSIEData("A" & journalnr, progsetting.kst, progsetting.kostb, Nothing, 0, "") Then
                                ai.VisaVismaAdminData(Database_ägarecoll, Database_kontoplan, 0)
                            End If
                        ElseIf progsetting.koppling_vismabusiness = True And progsetting.skrivjournalerdirekt Then
                            If ai.SparaSIEData("A" & journalnr, progsetting.kst, progsetting.kostb, Nothing, 0, "") Then
                                ai.VisaVismaData(Database_ägarecoll, Database_kontoplan, 0)
                            End If
                        ElseIf progsetting.koppling_fortnox = True And progsetting.skrivjournalerdirekt Then
                            If ai.SparaSIEData("A" & journalnr, progsetting.kst, progsetting.kostb, Nothing, 0, "") Then
                                ai.VisaFortnoxData(Database_ägarecoll, Database_kontoplan, 0)
                            End If
                        ElseIf progsetting.AnvändSIE = True And progsetting.skrivjournalerdirekt Then
                            If ai.SparaSIEData("A" & journalnr, progsetting.kst, progsetting.kostb, Nothing, 0, "") Then
                                ai.VisaSIEData(Database_ägarecoll, Database_kontoplan, 0)
                            End If
                        End If


                        Try
                            Me.Cursor = Cursors.WaitCursor
                            ' The avier are reloaded here only if neither the Autogiro step nor
                            ' the e-invoice step has done so. If the reload fails, the user is
                            ' told to restart the program.
                            If klar_att_bokföra = False Then

                                Dim aviavta As New cl_skapa.AvtalCollection
                                For Each tavi As Avisering.avi In MyAviBatch.avier
                                    If aviavta.IndexOf(tavi.avtal) = -1 Then
                                        aviavta.Add(tavi.avtal)
                                    End If
                                Next

                                For Each tavtal As cl_skapa.avtal In aviavta
                                    LäsAvier(tavtal, Nothing)
                                Next


                            End If
                            Me.Cursor = Cursors.Default

                            If frmMinaBet IsNot Nothing Then
                            End If

                        Catch ex As Exception

                            MsgBox("Programmet hade svårigheter att läsa in avierna i minnet." & vbcrlf & vbcrlf & "Starta om programmet, så läses avierna in korrekt.", MsgBoxStyle.Information, "Avierna kunde ej läsas")
                        End Try

                        '-----------------------------------------------------------------------------------
                        '2018-06-05
                        If myepostaviercoll.Count > 0 Then
                            ' Each queued entry becomes one EpostAvier row with its avi ID, its
                            ' file and type "A". Rows are added and saved one at a time through
                            ' the same recordset.
                            sqlString = "SELECT * FROM EpostAvier;"
                            rs2 = New ADODB.Recordset

                            rs2.Open(sqlString, connobj, 2, LockTypeEnum.adLockOptimistic)

                            For Each cea As Avisering.Epostavier In myepostaviercoll
                                rs2.AddNew()
                                rs2.Fields("Avi-ID").Value = cea.avi.id          '2018-11-26
                                rs2.Fields("Fil").Value = cea.fil
                                rs2.Fields("Typ").Value = "A"

                                rs2.Update()
                            Next

                            rs2.Close()
                            rs2 = Nothing

                            Dim svep As New frmEpostavisering
                            ' The e-mail form is filled by visaavier and shown modally after the
                            ' queue rows are saved.
                            svep.visaavier()

                            If svep.ShowDialog = System.Windows.Forms.DialogResult.OK Then

                            End If

                            svep = Nothing
                        End If
                        '-----------------------------------------------------------------------------------
                        Dim nyfors As Boolean = False
                        For Each tavi As Avisering.avi In MyAviBatch.avier
                            ' One avi whose agreement has a forskott is enough to open the
                            ' prepayment wizard below.
                            If Not tavi.avtal.forskott Is Nothing Then
                                nyfors = True
                                Exit For
                            End If
                        Next
                        '-----------------------------------------------------------------------------------
                        If progsetting.stegversion > 1 And nyfors Then
                            ' A second Avisera is opened modally with no prepayment chosen.
                            ' visaguide decides whether it starts at Panel_För1 or at the intro
                            ' panel Panel_För.
                            Dim ref As New Avisera
                            ref.aktfors = Nothing
                            If progsetting.visaguide = True Then
                                ref.CurrentPanel = ref.Panel_För1
                                ref.StartPanel = ref.Panel_För1

                            Else
                                ref.CurrentPanel = ref.Panel_För
                                ref.StartPanel = ref.Panel_För
                            End If

                            ref.HelpProvider1.HelpNamespace = HelpFileName
                            ref.ShowDialog()
                            ref = Nothing
                        End If

                        ' The portal step runs only with boendeportal on. It merges co-noticed
                        ' avier into their primary, removes the merged siblings from the batch and
                        ' sends the remaining avier.
                        If progsetting.boendeportal Then
                            Dim mykundnr As Integer = 0
                            Dim byttgrön As Boolean = False

                            ' For the portal, co-noticed avier are merged into the avi they were
                            ' noticed with. An avi whose from has no "\" is a primary. Each
                            ' sibling in its agreement's samaviseradeavtal with the same period
                            ' and from has its rows appended to the primary with ordning 1, 2, 3
                            ' and so on. The sibling then gets "\" appended to period and from, so
                            ' it is not taken as a primary later and is found by the removal loop
                            ' below.
                            For Each tavi As Avisering.avi In MyAviBatch.avier      '2019-05-16
                                ' mykundnr is the running ordning counter for the primary
                                ' currently being filled.
                                If tavi.from.IndexOf("\") = -1 Then     '2019-05-16
                                    ' Numbering restarts at 1 for each primary avi and runs on
                                    ' across all of its siblings.
                                    mykundnr = 1        '2019-05-16

                                    If Not tavi.avtal.samaviseradeavtal Is Nothing Then
                                        If tavi.avtal.samaviseradeavtal.Count > 0 Then
                                            For Each asamavtal As cl_skapa.avtal In tavi.avtal.samaviseradeavtal
                                                If Not asamavtal.aviserings_avier Is Nothing Then
                                                    For Each atavi As Avisering.avi In asamavtal.aviserings_avier
                                                        If tavi.id <> atavi.id Then
                                                            If atavi.period = tavi.period And atavi.from = tavi.from Then
                                                                For Each adr As Avisering.avirad In atavi.avirader
                                                                    Try
                                                                        adr.ordning = mykundnr
                                                                        ' Rows are appended to the primary's own avirader,
                                                                        ' so the primary sent to the portal carries its
                                                                        ' siblings' rows after its own.
                                                                        tavi.avirader.Add(adr)
                                                                        mykundnr += 1
                                                                    Catch ex As Exception
                                                                        mykundnr = mykundnr
                                                                    End Try

                                                                Next

                                                                ' The batch's copy of the sibling is pointed at its
                                                                ' primary.
                                                                For Each ci As Avisering.avi In MyAviBatch.avier
                                                                    If ci.id = atavi.id Then
                                                                        ci.samaviseradmedavi = tavi
                                                                        Exit For
                                                                    End If
                                                                Next

                                                                tavi.harsamaviseradavier = True     '2019-05-16
                                                                atavi.period = atavi.period & "\"
                                                                atavi.from = atavi.from & "\"
                                                            End If
                                                        End If
                                                    Next
                                                End If
                                            Next
                                        End If
                                    End If
                                End If
                            Next

                            ' Marked avier are removed one per pass and the For Each starts over,
                            ' because removing from a collection while enumerating it breaks the
                            ' enumerator. The trailing "\" is stripped first, so the removed
                            ' objects get back their original period and from. The loop ends after
                            ' a pass that removes nothing.
                            Do
                                byttgrön = True

                                For Each tavi As Avisering.avi In MyAviBatch.avier      '2019-05-16
                                    If tavi.period.IndexOf("\") >= 0 Then        '2019-05-16
                                        tavi.period = tavi.period.Substring(0, tavi.period.Length - 1)
                                        tavi.from = tavi.from.Substring(0, tavi.from.Length - 1)        '2019-05-16
                                        MyAviBatch.avier.Remove(tavi)
                                        byttgrön = False
                                        Exit For
                                    End If
                                Next

                            Loop Until byttgrön = True

                            ' Only avier whose property owner has a portal user name are sent.
                            For Each tavi As Avisering.avi In MyAviBatch.avier
                                If tavi.avtal.Hyresobjekt.Fastighet.Ägare.boendeportal_användarnamn <> "" Then
                                    ' UppdaterAviboendeportal gets the avi's id and the avi object
                                    ' itself, which for a primary now includes its siblings' rows.
                                    API.UppdaterAviboendeportal(tavi.id, tavi)      '2019-05-13

                                End If
                            Next

                        End If

                        ' The batch is dropped and the form is closed before AJ1/AJ2 are cleared
                        ' below. The clearing runs even when SkapaAvisering returned False.
                        MyAviBatch = Nothing
                        Me.Close()
                    End If


                    ' These two statements have no Try, unlike on Panel_Jou3, so an error here
                    ' escapes the handler.
                    If progsetting.skrivjournalerdirekt = True Then
                        connobj.Execute("DELETE FROM AJ1")     '2019-06-25
                        connobj.Execute("DELETE FROM AJ2")     '2019-06-25
                    End If
                Else
                    ' This is reached when the control question is not answered with OK. The
                    ' message warns that the printed avier were not saved in the database.
                    Me.Cursor = Cursors.Default
                    MsgBox("INGA avier är skapade i databasen även om Ni skrev ut dom på skrivaren." & vbcrlf & vbcrlf & "Skicka därför INTE ut dessa till Era hyresgäster.", MsgBoxStyle.Information, "Avierna EJ skapade")
                End If
            End If
        ElseIf CurrentPanel Is Panel_Dröj Then
            CurrentPanel = Panel_Dröj1
        ElseIf CurrentPanel Is Panel_Dröj1 Then
            ' The form closes after UtförDröjsmålsdebitering, whatever that call does.
            UtförDröjsmålsdebitering()
            Me.Close()
        End If
    End Sub
End Class
