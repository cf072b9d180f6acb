' Builds the bookkeeping basis for Yttrefond for the owner chosen in ComboBox2, using an
' Avisering.Class1 instance that is given the form's connection and settings. That instance
' supplies a journal number and writes the journal. On success the lists and selection are
' cleared. For variant settings 0 or 1, Yttrefond rows still at journal 0 are stamped with that
' number, then export data is saved and shown for the configured link; higher variants only show
' the data.
Partial Public Class frmÖverlåtelse
    Inherits System.Windows.Forms.Form


    Sub Skapabokfunderlag_yf()
        Dim Rs As ADODB.Recordset
        Dim fastkod As String = ""
        Dim journalnr As String = ""
        Dim Avisera As New Avisering.Class1

        Dim fastvald As cl_skapa.Fastägare = Nothing
        Dim strSQL As String = ""
        ' With no selection, fastvald stays Nothing and is passed on as Nothing.
        If ComboBox2.SelectedItem IsNot Nothing Then fastvald = CType(ComboBox2.SelectedItem, cl_skapa.Fastägare)

        Avisera.conn = connobj
        Avisera.progsetting = progsetting

        Avisera.progversion = System.Reflection.Assembly.GetExecutingAssembly.GetName.Version.ToString


        ' The same journal number is used both for writing the journal and for stamping rows.
        journalnr = Avisera.LastYtfjournalnr()

        Avisera.mykoder = Database_koder
        Avisera.kontoplan = Database_kontoplan

        If Avisera.SkrivYttrefondjournal(fastvald, journalnr) Then
            ListView5.Items.Clear()
            ListView6.Items.Clear()
            ComboBox2.SelectedItem = Nothing

            ' Only the first true link setting runs, in the order Visma Administration, Fortnox,
            ' Visma Business, then SIE.
            If Not progsetting.INJYTJval > 1 Then '  om Yttrefondvariant 1 eller 0

                ' Once stamped, rows no longer match Journal = 0, so a later run skips them.
                strSQL = "SELECT Journal FROM Yttrefond WHERE Journal = 0;"

                Rs = New ADODB.Recordset
                ' Cursor type 2 (dynamic) with lock type 3 (optimistic) lets rows be updated in
                ' place.
                Rs.Open(strSQL, connobj, 2, 3)

                Do While Not Rs.EOF
                    Rs.Fields("Journal").Value = journalnr

                    Rs.Update()
                    Rs.MoveNext()
                Loop

                Rs.Close()
                Rs = Nothing

                If progsetting.koppling_vismaadministration = True Then
                    ' Journal 17 is saved as "A17" in these three branches, while the SIE branch
                    ' saves "YTF17" with both flags False.
                    If Avisera.SparaSIEData("A" & journalnr, progsetting.kst, progsetting.kostb, Nothing, 0, "") Then
                        Avisera.VisaVismaAdminData(Database_ägarecoll, Database_kontoplan, 0)
                    End If
                ElseIf progsetting.koppling_fortnox = True Then
                    If Avisera.SparaSIEData("A" & journalnr, progsetting.kst, progsetting.kostb, Nothing, 0, "") Then
                        Avisera.VisaFortnoxData(Database_ägarecoll, Database_kontoplan, 0)
                    End If

                ElseIf progsetting.koppling_vismabusiness = True Then
                    If Avisera.SparaSIEData("A" & journalnr, progsetting.kst, progsetting.kostb, Nothing, 0, "") Then
                        Avisera.VisaVismaData(Database_ägarecoll, Database_kontoplan, 0)
                    End If

                ElseIf progsetting.AnvändSIE = True Then
                    If Avisera.SparaSIEData("YTF" & journalnr, False, False, Nothing, 0, "") Then
                        Avisera.VisaSIEData(Database_ägarecoll, Database_kontoplan, 0)
                    End If
                End If
            Else
                ' Here no rows are stamped and nothing is saved; the data is only shown.
                If progsetting.koppling_vismaadministration = True Then
                    Avisera.VisaVismaAdminData(Database_ägarecoll, Database_kontoplan, 0)
                ElseIf progsetting.koppling_fortnox = True Then
                    Avisera.VisaFortnoxData(Database_ägarecoll, Database_kontoplan, 0)
                ElseIf progsetting.koppling_vismabusiness = True Then
                    Avisera.VisaVismaData(Database_ägarecoll, Database_kontoplan, 0)
                ElseIf progsetting.AnvändSIE = True Then
                    Avisera.VisaSIEData(Database_ägarecoll, Database_kontoplan, 0)
                End If
            End If

        End If


    End Sub

End Class
