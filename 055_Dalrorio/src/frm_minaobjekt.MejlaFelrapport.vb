' Builds a PDF for the item picked in ListView9, mails it to the people responsible for it, and
' also lets the grid change an agreement's verksamhet. The first character of the selected item's
' Tag picks the kind: "F" for a fault report, "B" for an inspection, "Å" for an action. Each
' branch collects recipients as cl_skapa.styrelsemedlem entries in one ArrayList. It then runs an
' ActiveReports report, appending picture pages where there are any, and exports the result to a
' PDF under databaspath\Dokument. The file path, a heading, the recipient list and a subject text
' are handed to SendAEmail, and the file is deleted afterwards. The second handler reacts to combo
' column 5 of Grid1 and re-links the current agreement to the verksamhet whose name was chosen.
Imports System
Imports VB = Microsoft.VisualBasic
Imports cl_skapa
Imports kontrakt
Imports Rapporter
Imports cl_teknik
Imports System.Windows.Forms
Imports Adint

Partial Public Class frm_minaobjekt
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Expects at least one selected item in ListView9, since SelectedItems(0) is read in every
    ''' branch. The item's ID is not taken from the list item but from Button28.Tag, or Button26.Tag
    ''' for actions, with its first character dropped: a Tag of "F123" gives "123".
    ''' </summary>
    Private Sub Button22_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button22.Click
        Dim mycontactlist As New System.Collections.ArrayList
        Dim mailsubject As String = ""
        Dim myfel As cl_teknik.fel = Nothing
        Dim mybes As cl_teknik.besiktning = Nothing
        Dim mybesiktningobj As New cl_teknik.rpt_besiktning
        Dim mysql As String = ""
        Dim myrs As ADODB.Recordset = Nothing
        ' One PDF exporter is shared by all three branches, and each branch exports exactly one
        ' report document through it.
        Dim myppfexport As New GrapeCity.ActiveReports.Export.Pdf.Section.PdfExport

        Dim myfelrapport As New cl_teknik.rpt_fel
        Dim mydestination As String = ""
        Dim myfilename As String = ""
        Dim objSkapaFunctions As New cl_skapa.Class1
        ' The picture report is created up front so both the fault and the action branch can reuse
        ' it: the fault branch sets myfel, the action branch sets åtg.
        Dim myrptfelbild As New cl_teknik.rpt_felbilder
        ' The helper needs program settings and the open connection before SendAEmail is called
        ' further down.
        objSkapaFunctions.progsetting = DalrorioMDI.progsetting
        objSkapaFunctions.Conn = DalrorioMDI.connobj
        Dim enskiltstyrelsemedlem As cl_skapa.styrelsemedlem = Nothing
        If ListView9.SelectedItems(0).Tag.ToString.Substring(0, 1) = "F" Then
            ' Drops the one-letter kind prefix from Button28.Tag to get the fault ID for the
            ' lookup.
            myfel = DalrorioMDI.Database_felcoll.GetObjektFromID(Button28.Tag.ToString.Substring(1, Button28.Tag.ToString.Length - 1))
            'Lägg till ansvarig extern
            If Not myfel.Ansvarig_Extern Is Nothing Then
                ' A contact with an empty address is skipped rather than added, so no recipient in
                ' the list has an empty address.
                If myfel.Ansvarig_Extern.Epost <> "" Then
                    enskiltstyrelsemedlem = New cl_skapa.styrelsemedlem
                    enskiltstyrelsemedlem.namn = myfel.Ansvarig_Extern.Namn
                    enskiltstyrelsemedlem.epost = myfel.Ansvarig_Extern.Epost
                    mycontactlist.Add(enskiltstyrelsemedlem)
                End If
            End If

            'Lägg till ansvarig hyresgäst
            If Not myfel.hyresobjekt Is Nothing Then
                mysql = "SELECT Avtal.[Hyresobjekt-ID], Avtal.[Avtals-ID], Avtal.Fromdatum, Avtal.Tomdatum, Hyresgäster.Namn, Hyresgäster.Telefon_hem, Hyresgäster.Telefon_arbete, Hyresgäster.Mobil"
                mysql = mysql & " FROM Avtal INNER JOIN Hyresgäster ON Avtal.[Hyresgäst-ID] = Hyresgäster.[Hyresgäst-ID]"
                ' Finds the agreement on the fault's rental object that was active on the fault's
                ' creation date. It matches when Fromdatum is on or before skapad and Tomdatum is
                ' on or after it, or when Tomdatum holds the literal '____-__-__'. Dates are
                ' compared as text, and skapad has its quotes doubled before it is spliced in.
                mysql = mysql & " WHERE (((Avtal.[Hyresobjekt-ID])=" & myfel.hyresobjekt.HyresobjektID & ") AND ((Avtal.Fromdatum)<='" & Replace(myfel.skapad, "'", "''") & "') AND ((Avtal.Tomdatum)>='" & Replace(myfel.skapad, "'", "''") & "' Or (Avtal.Tomdatum)='____-__-__'));"
                myrs = New ADODB.Recordset
                myrs.Open(mysql, DalrorioMDI.connobj, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                ' Only the first matching agreement row is used, even if the query returns
                ' several.
                If Not myrs.EOF Then
                    Dim myavtal As cl_skapa.avtal = DalrorioMDI.Database_avtalcoll.GetObjektFromID(myrs.Fields("Avtals-ID").Value)
                    If Not myavtal Is Nothing Then
                        'Lägg till alla hyresgäster
                        For Each myhyresgäst As cl_skapa.hyresgäst In myavtal.Hyresgäster
                            ' Only the first tenant on the agreement with a non-empty address is
                            ' added; Exit For stops after that one.
                            If myhyresgäst.epost <> "" Then
                                enskiltstyrelsemedlem = New cl_skapa.styrelsemedlem
                                enskiltstyrelsemedlem.namn = myhyresgäst.namn
                                enskiltstyrelsemedlem.epost = myhyresgäst.epost
                                mycontactlist.Add(enskiltstyrelsemedlem)
                                Exit For
                            End If
                        Next
                    End If
                End If
                myrs.Close()
                myrs = Nothing
            Else

            End If
            ' Either the external contact or the responsible user is added here, never both. The
            ' user is only considered when no external contact object exists at all; an external
            ' contact with an empty address still blocks the user.
            If Not myfel.Ansvarig_Extern Is Nothing Then
                If myfel.Ansvarig_Extern.Epost <> "" Then
                    enskiltstyrelsemedlem = New cl_skapa.styrelsemedlem
                    enskiltstyrelsemedlem.namn = myfel.Ansvarig_Extern.Namn
                    enskiltstyrelsemedlem.epost = myfel.Ansvarig_Extern.Epost
                    mycontactlist.Add(enskiltstyrelsemedlem)
                End If

            ElseIf Not myfel.Ansvarig_User Is Nothing Then
                If myfel.Ansvarig_User.epost <> "" Then
                    enskiltstyrelsemedlem = New cl_skapa.styrelsemedlem
                    enskiltstyrelsemedlem.namn = myfel.Ansvarig_User.Namn
                    enskiltstyrelsemedlem.epost = myfel.Ansvarig_User.epost
                    mycontactlist.Add(enskiltstyrelsemedlem)
                End If

            End If
            mydestination = DalrorioMDI.progsetting.databaspath & "Dokument\"
            ' The file name is the configured fault heading plus the fault's running number, e.g.
            ' heading "Felanmälan" and löpnr 42 give "Felanmälan_42.pdf" in the Dokument folder.
            myfilename = mydestination & DalrorioMDI.progsetting.felanmälanrubrik & "_" & myfel.löpnr & ".pdf"
            ' Removes any earlier file with this name before the report is exported to the same
            ' path.
            If System.IO.File.Exists(myfilename) Then System.IO.File.Delete(myfilename)

            myfelrapport.myprog = DalrorioMDI.progsetting
            myfelrapport.conn = DalrorioMDI.connobj
            ' The report receives the fault looked up again by the same ID, not the myfel instance
            ' used for the recipients.
            myfelrapport.fel = DalrorioMDI.Database_felcoll.GetObjektFromID(Button28.Tag.ToString.Substring(1, Button28.Tag.ToString.Length - 1))
            ' The main report must be run before picture pages are appended to its Document below.
            myfelrapport.Run()

            'Lägg till bilder
            'Lägg till bilder
            mysql = "SELECT Felanmälningar.[Fel-ID], Felanmälningar.Löpnr, Bilder.Namn, Bilder.Beskrivning, Bilder.Bild"
            mysql = mysql & " FROM (Felanmälningar INNER JOIN Felbilder ON Felanmälningar.[Fel-ID] = Felbilder.[Fel-ID]) INNER JOIN Bilder ON Felbilder.[Bild-ID] = Bilder.[Bild-ID]"
            ' The recordset is only used to check whether the fault has any pictures; the same SQL
            ' is run again through the OleDb adapter to feed the report.
            mysql = mysql & " WHERE (((Felanmälningar.[Fel-ID])=" & myfel.felid & "));"
            myrs = New ADODB.Recordset
            myrs.Open(mysql, DalrorioMDI.connobj, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)

            If Not myrs.EOF Then

                Dim conn1 As New System.Data.OleDb.OleDbConnection(DalrorioMDI.connobj.ConnectionString)
                Dim ds1 As New DataSet
                Dim da1 As New System.Data.OleDb.OleDbDataAdapter(mysql, conn1)
                ' Fill opens and closes its own OleDb connection built from the ADODB connection
                ' string, so the ADODB recordset can stay open meanwhile.
                da1.Fill(ds1)


                ' A failure while binding the data only shows a message; the Run call below still
                ' executes.
                Try
                    myrptfelbild.myconn = DalrorioMDI.connobj
                    myrptfelbild.myprog = DalrorioMDI.progsetting
                    myrptfelbild.myfel = myfel
                    myrptfelbild.DataSource = ds1
                    myrptfelbild.DataMember = ds1.Tables(0).TableName


                Catch ex As Exception
                    MsgBox("Ett fel uppstod när rapporten skulle skrivas." & nl & nl & ex.Message, MsgBoxStyle.OkOnly + MsgBoxStyle.Critical, "Fel")
                End Try
                myrptfelbild.Run()
                ' Each rendered picture page is moved onto the main report, so a single PDF holds
                ' the fault report followed by its pictures.
                For Each mypage As GrapeCity.ActiveReports.Document.Section.Page In myrptfelbild.Document.Pages
                    myfelrapport.Document.Pages.Add(mypage)
                Next

            End If
            myrs.Close()
            myrs = Nothing

            myrptfelbild = Nothing
            ' Exports the combined document; this has to follow the page appending above or the
            ' pictures would be missing from the PDF.
            myppfexport.Export(myfelrapport.Document, myfilename)
            If Not myfel.hyresobjekt Is Nothing Then
                ' The subject names the rental object, its type and its address. A property-level
                ' fault uses the property name and only its first address, and with neither set
                ' the subject stays an empty string.
                mailsubject = DalrorioMDI.progsetting.felanmälanrubrik & " avser objekt " & myfel.hyresobjekt.Namn & ", " & myfel.hyresobjekt.Typ.Namn & " på adress " & myfel.hyresobjekt.Adress.Adress & ", " & myfel.hyresobjekt.Adress.Ort & ". Mer kontaktinformation finns på felanmälan."
            ElseIf Not myfel.fast Is Nothing Then
                mailsubject = DalrorioMDI.progsetting.felanmälanrubrik & " avser fastighet " & myfel.fast.Namn & " på adress " & myfel.fast.adresser.Item(0).Adress & ", " & myfel.fast.adresser.Item(0).Ort & ". Mer kontaktinformation finns på felanmälan."
            End If
            objSkapaFunctions.SendAEmail(myfilename, DalrorioMDI.progsetting.felanmälanrubrik, mycontactlist, mailsubject)
            myfelrapport = Nothing
            objSkapaFunctions = Nothing

            ' Errors on the final delete are swallowed, so a file that cannot be deleted does not
            ' stop the handler after mailing.
            If System.IO.File.Exists(myfilename) Then
                Try
                    System.IO.File.Delete(myfilename)
                Catch ex As Exception

                End Try

            End If
        ElseIf ListView9.SelectedItems(0).Tag.ToString.Substring(0, 1) = "B" Then
            mybes = DalrorioMDI.Database_Besiktningar.GetObjektFromID(Button28.Tag.ToString.Substring(1, Button28.Tag.ToString.Length - 1))
            If Not mybes.ansvarig_extern Is Nothing Then
                If mybes.ansvarig_extern.Epost <> "" Then
                    enskiltstyrelsemedlem = New cl_skapa.styrelsemedlem
                    enskiltstyrelsemedlem.namn = mybes.ansvarig_extern.Namn
                    enskiltstyrelsemedlem.epost = mybes.ansvarig_extern.Epost
                    mycontactlist.Add(enskiltstyrelsemedlem)
                End If
            End If
            ' Unlike the fault branch, both the external contact and the responsible user are
            ' added when both have an address.
            If Not mybes.ansvarig_användare Is Nothing Then
                If mybes.ansvarig_användare.epost <> "" Then
                    enskiltstyrelsemedlem = New cl_skapa.styrelsemedlem
                    enskiltstyrelsemedlem.namn = mybes.ansvarig_användare.Namn
                    enskiltstyrelsemedlem.epost = mybes.ansvarig_användare.epost
                    mycontactlist.Add(enskiltstyrelsemedlem)
                End If
            End If
            mydestination = DalrorioMDI.progsetting.databaspath & "Dokument\"
            ' Every inspection uses the same fixed file name, so an earlier copy is deleted first
            ' and any delete error is ignored.
            myfilename = mydestination & "besiktning.pdf"

            If System.IO.File.Exists(myfilename) Then
                Try
                    System.IO.File.Delete(myfilename)
                Catch ex As Exception

                End Try

            End If

            mybesiktningobj.prog = DalrorioMDI.progsetting
            mybesiktningobj.conn = DalrorioMDI.connobj
            ' The report gets the inspection fetched again by ID rather than the mybes instance.
            mybesiktningobj.bes = DalrorioMDI.Database_Besiktningar.GetObjektFromID(Button28.Tag.ToString.Substring(1, Button28.Tag.ToString.Length - 1))
            mybesiktningobj.Run()
            myppfexport.Export(mybesiktningobj.Document, myfilename)

            If Not mybes.ho Is Nothing Then
                ' Without a rental object on the inspection the subject stays empty.
                mailsubject = "Besiktningsprotokoll avser objekt " & mybes.ho.Namn & ", " & mybes.ho.Typ.Namn & " på adress " & mybes.ho.Adress.Adress & ", " & mybes.ho.Adress.Ort & ". Mer kontaktinformation finns på protokollet."

            End If
            objSkapaFunctions.SendAEmail(myfilename, "Besiktningsprotokoll", mycontactlist, mailsubject)
            mybesiktningobj = Nothing
            objSkapaFunctions = Nothing

            If System.IO.File.Exists(myfilename) Then System.IO.File.Delete(myfilename)
        ElseIf ListView9.SelectedItems(0).Tag.ToString.Substring(0, 1) = "Å" Then
            ' The action ID comes from Button26.Tag with its prefix character dropped, not from
            ' Button28.
            Dim myåtg As cl_teknik.Åtg = DalrorioMDI.Database_åtgärdscoll.GetObjektFromID(Button26.Tag.ToString.Substring(1, Button26.Tag.ToString.Length - 1))
            If Not myåtg.extern Is Nothing Then
                If myåtg.extern.Epost <> "" Then
                    enskiltstyrelsemedlem = New cl_skapa.styrelsemedlem
                    enskiltstyrelsemedlem.namn = myåtg.extern.Namn
                    enskiltstyrelsemedlem.epost = myåtg.extern.Epost
                    mycontactlist.Add(enskiltstyrelsemedlem)
                End If
            ElseIf Not myåtg.användare Is Nothing Then
                If myåtg.användare.epost <> "" Then
                    enskiltstyrelsemedlem = New cl_skapa.styrelsemedlem
                    enskiltstyrelsemedlem.namn = myåtg.användare.Namn
                    enskiltstyrelsemedlem.epost = myåtg.användare.epost
                    mycontactlist.Add(enskiltstyrelsemedlem)
                End If
            End If
            Dim myåtgrapport As New cl_teknik.rpt_atgard
            Dim myrs2 As ADODB.Recordset = Nothing
            mysql = "SELECT Åtgärder.[Åtg-ID], Åtgärder.Datum, Åtgärder.Beskrivning, Hyresobjekt.Namn AS HOnamn, Åtgärdskoder.Namn AS Kodnamn, Åtgärder.Materialkostnad, Åtgärder.Arbetskostnad, Åtgärder.Resekostnad, Fastigheter.Fastighetsnamn AS FAnamn, Rum.Namn AS Rumnamn, Rumsdelar.Namn AS Rumsdelnamn, Utrustning.Namn AS Utrnamn, Användare.Namn AS Anvnamn, Externakontakter.Namn AS Extnamn"
            ' LEFT JOINs keep the action row even when its object, code, property, room, room
            ' part, equipment, user or contact is missing; those columns then come back empty.
            mysql = mysql & " FROM (((((((Åtgärder LEFT JOIN Hyresobjekt ON Åtgärder.ho = Hyresobjekt.[HyresObjekt-ID]) LEFT JOIN Åtgärdskoder ON Åtgärder.[Kod-ID] = Åtgärdskoder.[Kod-ID]) LEFT JOIN Fastigheter ON Åtgärder.fa = Fastigheter.[Fastighets-ID]) LEFT JOIN Rum ON Åtgärder.[Rum-ID] = Rum.[Rum-ID]) LEFT JOIN Rumsdelar ON Åtgärder.[Rumsdel-ID] = Rumsdelar.[Rumsdel-ID]) LEFT JOIN Utrustning ON Åtgärder.[Utrustning-ID] = Utrustning.[Utrustning-ID]) LEFT JOIN Användare ON Åtgärder.Ansvarig_Användare = Användare.[Användar-ID]) LEFT JOIN Externakontakter ON Åtgärder.Ansvarig_Extern = Externakontakter.[Kontakt-ID]"
            mysql = mysql & " WHERE (((Åtgärder.[Åtg-ID])=" & myåtg.id & "));"
            myrs = New ADODB.Recordset
            myrs.Open(mysql, DalrorioMDI.connobj, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
            ' If the action row is not found, nothing is built or sent and no message is shown;
            ' the recordset is still closed below.
            If Not myrs.EOF Then
                Dim conn1 As New System.Data.OleDb.OleDbConnection(DalrorioMDI.connobj.ConnectionString)
                Dim ds1 As New DataSet
                Dim da1 As New System.Data.OleDb.OleDbDataAdapter(mysql, conn1)
                da1.Fill(ds1)
                ' Everything from running the report to deleting the file sits in this Try, so an
                ' error at any step shows one message and skips the rest, including the mail.
                Try

                    myåtgrapport.conn = DalrorioMDI.connobj
                    myåtgrapport.myprog = DalrorioMDI.progsetting
                    myåtgrapport.myåtg = myåtg
                    myåtgrapport.DataSource = ds1
                    myåtgrapport.DataMember = ds1.Tables(0).TableName
                    ' The action report is run before the picture pages are added to its Document.
                    myåtgrapport.Run()


                    'Lägg till bilder
                    mysql = "SELECT Åtgärder.[Åtg-ID], Bilder.Namn, Bilder.Beskrivning, Bilder.Bild"
                    mysql = mysql & " FROM (Åtgärder INNER JOIN Åtgbilder ON Åtgärder.[Åtg-ID] = Åtgbilder.[Åtg-ID]) INNER JOIN Bilder ON Åtgbilder.[Bild-ID] = Bilder.[Bild-ID]"
                    mysql = mysql & " WHERE (((Åtgärder.[Åtg-ID])=" & myåtg.id & "));"


                    myrs2 = New ADODB.Recordset
                    myrs2.Open(mysql, DalrorioMDI.connobj, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)

                    ' As with faults, the ADODB recordset only tests for picture rows, and the
                    ' adapter re-runs the same SQL to get the data.
                    If Not myrs2.EOF Then

                        Dim conn2 As New System.Data.OleDb.OleDbConnection(DalrorioMDI.connobj.ConnectionString)
                        Dim ds2 As New DataSet
                        Dim da2 As New System.Data.OleDb.OleDbDataAdapter(mysql, conn2)
                        da2.Fill(ds2)

                        Try
                            myrptfelbild.myconn = DalrorioMDI.connobj
                            myrptfelbild.myprog = DalrorioMDI.progsetting
                            myrptfelbild.åtg = myåtg
                            myrptfelbild.DataSource = ds2
                            myrptfelbild.DataMember = ds2.Tables(0).TableName


                        Catch ex As Exception
                            MsgBox("Ett fel uppstod när rapporten skulle skrivas." & nl & nl & ex.Message, MsgBoxStyle.OkOnly + MsgBoxStyle.Critical, "Fel")
                        End Try
                        myrptfelbild.Run()
                        For Each mypage As GrapeCity.ActiveReports.Document.Section.Page In myrptfelbild.Document.Pages
                            myåtgrapport.Document.Pages.Add(mypage)
                        Next

                    End If
                    myrs2.Close()
                    myrs2 = Nothing

                    mydestination = DalrorioMDI.progsetting.databaspath & "Dokument\"
                    ' The file name uses the action ID, e.g. id 17 gives "Åtgärd_17.pdf" in the
                    ' Dokument folder.
                    myfilename = mydestination & "Åtgärd_" & myåtg.id & ".pdf"

                    If System.IO.File.Exists(myfilename) Then
                        System.IO.File.Delete(myfilename)
                    End If

                    myppfexport.Export(myåtgrapport.Document, myfilename)
                    If Not myåtg.HO Is Nothing Then
                        ' The subject is only set when the action has a rental object; otherwise
                        ' an empty subject is passed on.
                        mailsubject = "Besiktningsprotokoll avser objekt " & myåtg.HO.Namn & ", " & myåtg.HO.Typ.Namn & " på adress " & myåtg.HO.Adress.Adress & ", " & myåtg.HO.Adress.Ort & ". Mer kontaktinformation finns på protokollet."

                    End If
                    objSkapaFunctions.SendAEmail(myfilename, "Åtgärd", mycontactlist, mailsubject)
                    myåtgrapport = Nothing
                    myrptfelbild = Nothing
                    objSkapaFunctions = Nothing

                    If System.IO.File.Exists(myfilename) Then System.IO.File.Delete(myfilename)

                Catch ex As Exception
                    MsgBox("Ett fel uppstod när rapporten skulle skrivas." & nl & nl & ex.Message, MsgBoxStyle.OkOnly + MsgBoxStyle.Critical, "Fel")
                End Try

            End If
            myrs.Close()
            myrs = Nothing
        End If

    End Sub


    Private Sub Grid1_ComboClick(ByVal Sender As Object, ByVal e As FlexCell.Grid.ComboClickEventArgs) Handles Grid1.ComboClick
        ' Only a change in combo column 5 is handled, and only while a rental object is marked and
        ' CurrentAVTID holds a positive agreement ID.
        If e.Index = 5 Then
            If Not Markerathyresobjekt Is Nothing Then
                If CurrentAVTID > 0 Then
                    Try
                        ' The agreement comes from the shared in-memory collection, so a change to
                        ' it is seen by every other user of that collection.
                        Dim myavtal As cl_skapa.avtal = DalrorioMDI.Database_avtalcoll.GetObjektFromID(CurrentAVTID)
                        Dim myverksamheastring As String = ""

                        If Not myavtal Is Nothing Then
                            If Not myavtal.verksamhet Is Nothing Then
                                ' Reads the text of the selected combo entry; verksamhet objects
                                ' are matched to it by name, not by ID.
                                myverksamheastring = Grid1.ComboBox(5).Items(Grid1.ComboBox(5).SelectedIndex)
                                ' When the agreement already has a verksamhet, it is only replaced
                                ' if the chosen name differs and a verksamhet with that name
                                ' exists in the collection; otherwise the old one stays. This
                                ' branch calls no Save.
                                If myavtal.verksamhet.namn <> myverksamheastring Then
                                    For Each mymyverksamhet As cl_skapa.verksamhet In DalrorioMDI.database_verksamhetcoll
                                        If mymyverksamhet.namn = myverksamheastring Then
                                            myavtal.verksamhet = mymyverksamhet
                                            Exit For
                                        End If
                                    Next
                                End If

                            Else
                                ' With no current verksamhet, the first one whose name matches is
                                ' assigned and the agreement is saved at once over the shared
                                ' connection. If no name matches, nothing is saved.
                                myavtal.verksamhet = Nothing
                                myverksamheastring = Grid1.ComboBox(5).Items(Grid1.ComboBox(5).SelectedIndex)
                                For Each mymyverksamhet As cl_skapa.verksamhet In DalrorioMDI.database_verksamhetcoll
                                    If mymyverksamhet.namn = myverksamheastring Then
                                        myavtal.verksamhet = mymyverksamhet
                                        myavtal.Save(DalrorioMDI.connobj)
                                        Exit For
                                    End If
                                Next

                            End If
                        End If
                    Catch ex As Exception

                    End Try


                End If

            End If
        End If
    End Sub
End Class
