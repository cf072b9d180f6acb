' Prints or retires the fault reports checked in the form's list views. One handler runs rpt_fel
' for each checked item in ListViewEx2 and merges the pages into a single SectionReport that is
' printed once. The other handler asks for confirmation, then sets nedladdad to -1 in the database
' for each checked item in ListViewEx1 instead of deleting rows, and shows removal counts. Both
' handlers read the fel object from each item's Tag.
Imports cl_teknik
Imports System.Collections.Generic
Partial Public Class frmFel
    Inherits System.Windows.Forms.Form

    Private Sub ButtonX8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonX8.Click
        'Öppna en skrivare för felanmälan
        
        Dim fel_report As New rpt_fel
        ' Collects the pages of every selected report so only one print job is sent.
        Dim totReport As New GrapeCity.ActiveReports.SectionReport
        Dim myReports As New Rapporter.reports
        For Each item As ListViewItem In ListViewEx2.CheckedItems
            'Ta fram felanmälan
            Dim myfel As fel = item.Tag
            If Not myfel Is Nothing Then
                'Felanmälan finns och attribut kommer nu printas
                Try
                    ' A new rpt_fel for each item, so each run fills its own Document before its
                    ' pages are appended in checked order.
                    fel_report = New rpt_fel
                    fel_report.conn = Me.conn
                    fel_report.fel = myfel
                    fel_report.myprog = progsetting
                    fel_report.Run()
                    For Each thesection As GrapeCity.ActiveReports.Document.Section.Page In fel_report.Document.Pages
                        totReport.Document.Pages.Add(thesection)


                    Next
                    fel_report = Nothing
                Catch ex As Exception
                    ' A failing report is skipped without notice, and the remaining items are
                    ' still printed.
                    fel_report = Nothing
                End Try
            End If

        Next
        'Skriv ut om det finns innehåll
        If Not totReport Is Nothing Then
            ' If no item had a Tag or every run failed, nothing is printed.
            If totReport.Document.Pages.Count > 0 Then
                myReports.SkrivRapport(totReport, "Felanmälan", 1)
            End If
        End If
        myReports = Nothing
    End Sub


    Private Sub ButtonX9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonX9.Click
        'Vi tar bort markerade felanmälningar!

        If ListViewEx1.CheckedItems.Count > 0 Then

            
            If MsgBox("Vill Ni verkligen ta bort dessa felanmälningar?", vbQuestion + vbYesNo, "Ta bort") = vbYes Then

                Dim myFel As fel
                Dim removed As Integer = 0
                Dim notremoved As Integer = 0
                For Each item As ListViewItem In ListViewEx1.CheckedItems
                    myFel = item.Tag

                    If Not myFel Is Nothing Then
                        Dim kundID As Long
                        ' The customer ID comes from TextBoxX1. If it is not a valid Long, every
                        ' checked item counts as not removed; for example, three checked items
                        ' give 0 removed and 3 not removed.
                        If Not Long.TryParse(Me.TextBoxX1.Text, kundID) Then
                            notremoved += 1
                            Continue For
                        End If
                        Try


                            ' When fast is set, the update covers all pending property-wide
                            ' reports for the fastho object, not only this one. The filter
                            ' nedladdad = 0 leaves rows that are already marked unchanged.
                            If Not myFel.fast Is Nothing Then
                                'Hämta alla felanmälningar på fastigheten!
                                'Ta inte bort annars raderas de för hyresvärden. Sätt bara nedladdad = -1
                                UtförSQLUttryck("UPDATE dinafastighet.Fel_Fel SET nedladdad = -1 WHERE (KundID = " & kundID & " AND avserfastigheten = 1 AND HOID = " & myFel.fastho.HyresobjektID & " AND nedladdad = 0)", sqlconn)

                            Else
                                'Hämta alla felanmälningar enbart för objektet!

                                UtförSQLUttryck("UPDATE dinafastighet.Fel_Fel SET nedladdad = -1 WHERE (KundID = " & kundID & " AND HOID = " & myFel.hyresobjekt.HyresobjektID & " AND nedladdad = 0)", sqlconn)

                            End If
                            ' The item leaves the list only after its update succeeds.
                            item.Remove()
                            removed += 1
                        Catch ex As Exception
                            notremoved += 1
                        End Try
                    End If

                Next

                ' Items with an empty Tag are counted in neither total.
                If notremoved > 0 Then
                    MsgBox(removed & " felanmälningar borttagna." & nl & nl & notremoved & " kunde inte tas bort.", vbInformation + vbOKOnly, "Klart")
                Else
                    MsgBox(removed & " felanmälningar borttagna.", vbInformation + vbOKOnly, "Klart")
                End If
            End If
        End If
    End Sub

    Private Sub PanelEx4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PanelEx4.Click

    End Sub
End Class
