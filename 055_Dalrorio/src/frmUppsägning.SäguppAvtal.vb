' Terminates or deletes the contract held in AktivtAvtal, and is the only method of this part of
' the frmUppsägning form. It first looks for rows in Avier: a contract with none may be deleted
' outright from the contract tables and from the in-memory collections, while otherwise (or when
' the user answers No) it is terminated. Termination writes the end date into the sublet, contract
' row, supplement and index records, marks the Avtal row as terminated and ends joint-invoicing
' links. It can also publish the vacated object through the HomeQ5 client and fill in a
' termination letter from a template. Afterwards the object list form is refreshed, a new-contract
' form may be opened with copied supplements, and this form closes.
Imports ADODB
Imports Dalrorio.DalrorioMDI
Imports GrapeCity.ActiveReports
Imports GrapeCity.ActiveReports.Export.Pdf
Imports GrapeCity.ActiveReports.Export.Excel
Imports GrapeCity.ActiveReports.Document
Imports System.IO

Partial Public Class frmUppsägning
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Reads its choices from the form's check boxes (CheckBox2 new contract, CheckBox4
    ''' renegotiation, CheckBox5 keep object locked, CheckBox6 publish) and the end date already set
    ''' on AktivtAvtal.Tom.
    ''' </summary>
    Sub SäguppAvtal()
        Dim tmpSQL As String = ""
        Dim tmpRec As ADODB.Recordset
        Dim svar As DialogResult
        Dim radera As Boolean
        Dim AvtalsObjekt As cl_skapa.hyresobjekt
        Dim tillcoll As cl_skapa.TilläggCollection

        ' The two redistribution routines run only for this one company setting, and they run
        ' before the delete-or-terminate question, so they have already taken effect if the user
        ' cancels below.
        If DalrorioMDI.progsetting.company = "Ralvidex S:t Dalrevan Sjukhus/Säkerhetstjänsten" Then
            Dim hyra As Double = 0.0
            Dim tilläggsid As Long = 0

            Dim cls2 As New cl_skapa.Class1
            cls2.progsetting = DalrorioMDI.progsetting
            cls2.Conn = DalrorioMDI.connobj
            cls2.avtcoll = DalrorioMDI.Database_avtalcoll

            ' The routine is handed the code object with ID 7, and the second routine gets ID 6.
            ' Both Boolean results are checked, but every branch is empty, so execution continues
            ' whatever they return.
            Dim tmptillägg As cl_skapa.Koder = DalrorioMDI.Database_koder.GetObjektFromID(7)
            If cls2.Ralvidex_Fördelaviduppsägning(Me.AktivtAvtal, tmptillägg) = True Then
            Else
            End If

            tmptillägg = DalrorioMDI.Database_koder.GetObjektFromID(6) 'Gemensamma ytor
            If cls2.Ralvidex_Gemensamytaviduppsägning(Me.AktivtAvtal, tmptillägg) = True Then
            Else
            End If
        End If


        ' False means the contract is terminated. Only a Yes answer to the question below switches
        ' to full deletion.
        radera = False


        ' Any row in Avier for this contract means it has already been invoiced, so it can then
        ' only be terminated, never deleted.
        tmpSQL = "SELECT * " & _
                        "FROM Avier " & _
                        "WHERE [Avtals-ID] = " & Me.AktivtAvtal.ID & ";"
        tmpRec = New Recordset
        ' Cursor type 2 and lock type 3 are the ADODB dynamic cursor and optimistic locking. The
        ' same pair is used for every recordset here, so fields can be edited and written back
        ' with Update.
        tmpRec.Open(tmpSQL, myconn, 2, 3)

        ' EOF straight after Open means the query found no rows, which is the only case where
        ' deletion is offered.
        If tmpRec.EOF = True Then
            svar = MsgBox("Avtalet Ni vill säga upp är inte aviserat ännu och kan därför tas bort helt ur databasen." & NL & _
                          "Svara Ni 'Ja', så raderas det helt ur databasen." & NL & _
                          "Svara Ni 'Nej', sägs det upp med avtalets angivna uppsägningsdatum.", MsgBoxStyle.Question Or _
                          MsgBoxStyle.AbortRetryIgnore Or MsgBoxStyle.OkCancel, "Ta bort/Säg upp avtal")
            ' Yes deletes, Cancel closes the recordset and leaves with nothing changed, and any
            ' other answer falls through with radera still False, so the contract is terminated.
            If svar = MsgBoxResult.Yes Then
                radera = True
            ElseIf svar = MsgBoxResult.Cancel Then
                tmpRec.Close()
                tmpRec = Nothing
                Exit Sub
            End If
        End If
        tmpRec.Close()
        tmpRec = Nothing

        ' The rental object is captured before any deletion, so the new-contract form opened at
        ' the end still gets it after the contract has left the collections.
        AvtalsObjekt = Me.AktivtAvtal.Hyresobjekt

        If radera = True Then
            'Radera avtal ur databasen
            Me.AktivtAvtal.Hyresobjekt.låst_då_hg_bor_kvar = False
            ' The lock flag is cleared and the object saved before the contract rows go, so the
            ' object is not left locked by a contract that no longer exists.
            Me.AktivtAvtal.Hyresobjekt.Save(DalrorioMDI.connobj, False, Nothing)

            ' Each DELETE has its own Try with an empty Catch, so a failure in one table is
            ' ignored and the remaining tables are still cleared.
            Try
                DalrorioMDI.connobj.Execute("DELETE FROM AvtalAviadresser WHERE [Avtals-ID] = " & Me.AktivtAvtal.ID)
            Catch ex As Exception
            End Try
            Try
                DalrorioMDI.connobj.Execute("DELETE FROM Andrahand WHERE [Avtals-ID] = " & Me.AktivtAvtal.ID)
            Catch ex As Exception
            End Try
            Try
                DalrorioMDI.connobj.Execute("DELETE FROM Avtal WHERE [Avtals-ID] = " & Me.AktivtAvtal.ID)
            Catch ex As Exception
            End Try
            Try
                DalrorioMDI.connobj.Execute("DELETE FROM Avtalsrader WHERE [Avtals-ID] = " & Me.AktivtAvtal.ID)
            Catch ex As Exception
            End Try
            Try
                ' Joint-invoicing links are removed whichever side of the pair this contract is
                ' on.
                DalrorioMDI.connobj.Execute("DELETE FROM Samaviserat WHERE [Avtals-ID1] = " & Me.AktivtAvtal.ID & " OR [Avtals-ID2] = " & Me.AktivtAvtal.ID)
            Catch ex As Exception
            End Try
            Try
                DalrorioMDI.connobj.Execute("DELETE FROM Tillägg WHERE [Avtals-ID] = " & Me.AktivtAvtal.ID)
            Catch ex As Exception
            End Try
            Try
                DalrorioMDI.connobj.Execute("DELETE FROM Medboende WHERE [Avtals-ID] = " & Me.AktivtAvtal.ID)
            Catch ex As Exception
            End Try
            Try
                DalrorioMDI.connobj.Execute("DELETE FROM AvtalAviadresser WHERE [Avtals-ID] = " & Me.AktivtAvtal.ID)
            Catch ex As Exception
            End Try

            ' The in-memory object drops its reference to the deleted contract only when that
            ' reference is exactly this contract (matched by ID).
            If Me.AktivtAvtal.Hyresobjekt.nuvarandeavtal Is Nothing = False Then
                If Me.AktivtAvtal.Hyresobjekt.nuvarandeavtal.ID = Me.AktivtAvtal.ID Then
                    Me.AktivtAvtal.Hyresobjekt.nuvarandeavtal = Nothing
                End If
            End If

            If Me.AktivtAvtal.Hyresobjekt.kommandeavtal Is Nothing = False Then
                For Each avt As cl_skapa.avtal In Me.AktivtAvtal.Hyresobjekt.kommandeavtal
                    If avt.ID = Me.AktivtAvtal.ID Then
                        ' The contract is removed by reference once a match by ID is found.
                        ' Leaving the loop straight after Remove keeps the loop from going on over
                        ' a collection that has just changed.
                        Me.AktivtAvtal.Hyresobjekt.kommandeavtal.Remove(Me.AktivtAvtal)
                        Exit For
                    End If
                Next
            End If
            ' Removing the contract from the global collection keeps the rest of the program from
            ' finding it in memory after its rows are gone.
            DalrorioMDI.Database_avtalcoll.Remove(Me.AktivtAvtal)

            MsgBox("Avtalet är raderat.", MsgBoxStyle.Information, "Klart")
        Else
            'Säg upp avtal

            If Me.AktivtAvtal.Tom < Me.AktivtAvtal.From Then
                ' Nothing has been written by the termination branch at this point, so refusing
                ' here leaves the contract as it was.
                MsgBox("Ni kan inte säga upp ett avtal innan det börjat gälla." & NL & _
                        "Det är bättre i så fall att ta bort det. Detta gör Ni på avtalsfliken genom att klicka på 'Avtalsinformation' och sedan klicka på 'Ta bort avtal'.", MsgBoxStyle.Critical, "Fel")
                Exit Sub
            End If

            '==============================================================================
            If Me.CheckBox2.Checked = True And DalrorioMDI.progsetting.stegversion > 1 Then
                'Skriv in tillägg i det nya avtalet
                tillcoll = New cl_skapa.TilläggCollection
                ' Copies are built field by field, and AvtalsID and TillID are set to 0, so the
                ' copies carry no link to the old contract or its rows.
                For Each till As cl_skapa.tillägg In Me.AktivtAvtal.Tillägg
                    Dim nytillägg As New cl_skapa.tillägg(till.Kod, till.From, till.Tom, till.Belopp, till.Procent, "")
                    nytillägg.avitext = till.avitext
                    nytillägg.AvtalsID = 0
                    nytillägg.engång = till.engång
                    nytillägg.Konto = till.Konto
                    nytillägg.period = till.period
                    nytillägg.Text = till.Text
                    nytillägg.TillID = 0
                    nytillägg.årmånad = till.årmånad

                    ' The only copies kept are open-ended or run past the contract end. One that
                    ' started on or before the end date is kept with an empty From, one that
                    ' starts after it is kept as it is, and one ending on or before the end date
                    ' is dropped.
                    If ((nytillägg.Tom > Me.AktivtAvtal.Tom Or nytillägg.Tom = "____-__-_")) And nytillägg.From <= Me.AktivtAvtal.Tom Then
                        nytillägg.From = ""
                        tillcoll.Add(nytillägg)
                    ElseIf (nytillägg.Tom > Me.AktivtAvtal.Tom Or nytillägg.Tom = "____-__-_") And nytillägg.From > Me.AktivtAvtal.Tom Then
                        tillcoll.Add(nytillägg)
                    End If
                Next
            End If

            'Ändra slutdatum i Andrahands-registret
            Try
                ' Only the first matching sublet row gets the new end date, because the code
                ' checks EOF once and never calls MoveNext.
                tmpSQL = "SELECT * FROM Andrahand WHERE [Avtals-ID] = " & Me.AktivtAvtal.ID & " AND ([tom] = '____-__-__' OR [tom] >= '" & Me.AktivtAvtal.Tom & "');"
                tmpRec = New Recordset
                tmpRec.Open(tmpSQL, myconn, 2, 3)
                If tmpRec.EOF = False Then
                    ' Dates are handled as text in year-month-day form with '____-__-__' for an
                    ' open end, so the SQL and in-code comparisons order them as dates.
                    tmpRec.Fields("tom").Value = Me.AktivtAvtal.Tom
                    tmpRec.Update()
                End If
                tmpRec.Close()
                tmpRec = Nothing
            Catch ex As Exception

            End Try

            'Lägg in tomdatum i sista läget i avtalsrader
            If Me.oldtom <> "____-__-__" Then
                ' When oldtom is a real date, rows that ended exactly on it are moved to the new
                ' end date, so a row that closed the old term still closes the new one.
                tmpSQL = "SELECT * FROM Avtalsrader WHERE [Avtals-ID] = " & Me.AktivtAvtal.ID & " AND Tomdatum = '" & Me.oldtom & "';"
                tmpRec = New Recordset
                tmpRec.Open(tmpSQL, DalrorioMDI.connobj, 2, 3)
                If tmpRec.EOF = False Then
                    tmpRec.Fields("Tomdatum").Value = Me.AktivtAvtal.Tom
                    'Uppdatera avtalsrader
                    Me.AktivtAvtal.Rader.GetObjektFromID(tmpRec.Fields("Avtalsrad-ID").Value).Tom = Me.AktivtAvtal.Tom
                    tmpRec.Update()
                End If
                tmpRec.Close()
                tmpRec = Nothing

                ' Unlike the contract-row query above, which updates only its first match, every
                ' supplement row matching oldtom is moved, and the in-memory supplement is updated
                ' alongside it.
                tmpSQL = "SELECT * FROM Tillägg WHERE [Avtals-ID] = " & Me.AktivtAvtal.ID & " AND Tomdatum = '" & Me.oldtom & "';"
                tmpRec = New Recordset
                tmpRec.Open(tmpSQL, DalrorioMDI.connobj, 2, 3)
                If tmpRec.EOF = False Then
                    Do While tmpRec.EOF = False
                        tmpRec.Fields("Tomdatum").Value = Me.AktivtAvtal.Tom
                        Me.AktivtAvtal.Tillägg.GetObjektFromID(tmpRec.Fields("Tilläggs-ID").Value).Tom = Me.AktivtAvtal.Tom
                        tmpRec.Update()
                        tmpRec.MoveNext()
                    Loop
                End If
                tmpRec.Close()
                tmpRec = Nothing
            End If

            ' This check only warns: if no contract row is open-ended or reaches the end date,
            ' termination still goes ahead and the user is asked to check the invoices afterwards.
            tmpSQL = "SELECT * FROM Avtalsrader WHERE [Avtals-ID] = " & Me.AktivtAvtal.ID & " AND (Tomdatum = " & "'____-__-__'" & " OR Tomdatum >= '" & Me.AktivtAvtal.Tom & "');"
            tmpRec = New Recordset
            tmpRec.Open(tmpSQL, myconn, 2, 3)
            If tmpRec.EOF = True Then
                MsgBox("Det verkar som om det inte finns en avtalsrad som sträcker sig till avtalets slutdatum." & NL & _
                    "Kontrollera detta efter uppsägningen, så att Ni får ut rätta avier.", MsgBoxStyle.Exclamation, "Avtalsrad saknas")
            End If
            tmpRec.Close()
            tmpRec = Nothing

            Try
                ' This is the one step of termination whose failure stops the method, after the
                ' earlier sublet, contract row and supplement changes have already been written.
                tmpSQL = "SELECT * FROM Avtal WHERE [Avtals-ID] = " & Me.AktivtAvtal.ID & ";"
                tmpRec = New Recordset
                tmpRec.Open(tmpSQL, myconn, 2, 3)
                If tmpRec.EOF = False Then
                    'Markera avtal som uppsagt
                    tmpRec.Fields("Tomdatum").Value = Me.AktivtAvtal.Tom
                    ' The termination date comes from DateTimePicker1, while Tomdatum gets the
                    ' contract's end date, so the two can differ.
                    tmpRec.Fields("Uppsagtdatum").Value = DateTimePicker1.Value.ToShortDateString().ToString
                    Me.AktivtAvtal.Uppsagt = True
                    ' -1 is the database's true value for this flag. The in-memory Uppsagt flag is
                    ' set before Update, so a failed Update leaves it True even though the user is
                    ' told the contract is not terminated.
                    tmpRec.Fields("Uppsagt").Value = -1

                    ' UppsagtAv and SenastÄndradAv are 0 unless a current user is set, in which
                    ' case they get that user's ID.
                    tmpRec.Fields("UppsagtAv").Value = 0
                    If DalrorioMDI.progsetting.CurrentUser Is Nothing = False Then
                        tmpRec.Fields("UppsagtAv").Value = DalrorioMDI.progsetting.CurrentUser.ID
                    End If
                    tmpRec.Fields("UppsagtNär").Value = Now.ToShortDateString & " " & Now.ToShortTimeString

                    ' The renegotiation flag is taken from CheckBox4 only when stegversion is
                    ' above 1, and otherwise it is always stored as 0 and False.
                    If DalrorioMDI.progsetting.stegversion > 1 Then
                        tmpRec.Fields("Omförhandling").Value = Me.CheckBox4.Checked
                        Me.AktivtAvtal.föromförhandling = Me.CheckBox4.Checked
                    Else
                        tmpRec.Fields("Omförhandling").Value = 0
                        Me.AktivtAvtal.föromförhandling = False
                    End If

                    tmpRec.Fields("SenastÄndradAv").Value = 0
                    If DalrorioMDI.progsetting.CurrentUser Is Nothing = False Then
                        tmpRec.Fields("SenastÄndradAv").Value = DalrorioMDI.progsetting.CurrentUser.ID
                    End If
                    tmpRec.Fields("SenastÄndradNär").Value = Now.ToShortDateString & " " & Now.ToShortTimeString

                    tmpRec.Update()
                End If
                tmpRec.Close()
                tmpRec = Nothing
            Catch ex As Exception
                ' The recordset is closed through the shared helper here, because the exception
                ' may come before the normal Close further up.
                cl_skapa.StängRecordset(tmpRec)
                MsgBox("Avtalet kunde inte markeras som uppsagt och är inte uppsagt." & NL & NL & ex.Message, MsgBoxStyle.Critical, "Fel")
                Exit Sub
            End Try

            ' This is the counterpart of the deletion branch, which clears the same flag: here the
            ' object stays locked when CheckBox5 is ticked.
            If Me.CheckBox5.Checked = True Then
                Me.AktivtAvtal.Hyresobjekt.låst_då_hg_bor_kvar = True
                Me.AktivtAvtal.Hyresobjekt.Save(DalrorioMDI.connobj, False, Nothing)
            End If

            'Ändra slutdatum i Indexuppräkning
            If Me.AktivtAvtal.index Is Nothing = False Or Me.AktivtAvtal.kommandeindex Is Nothing = False Then
                ' Only open-ended index rows are closed at the end date, and rows that already
                ' have an end date stay as they are. The in-memory index is shortened only when it
                ' runs past the new end.
                tmpSQL = "SELECT * FROM Indexuppräkning WHERE [Avtals-ID] = " & Me.AktivtAvtal.ID & ";"
                tmpRec = New Recordset
                tmpRec.Open(tmpSQL, myconn, 2, 3)
                Do While tmpRec.EOF = False
                    If tmpRec.Fields("Tom").Value = "____-__-__" Then
                        tmpRec.Fields("Tom").Value = Me.AktivtAvtal.Tom
                        If Me.AktivtAvtal.index IsNot Nothing AndAlso Me.AktivtAvtal.index.tom > Me.AktivtAvtal.Tom Then Me.AktivtAvtal.index.tom = Me.AktivtAvtal.Tom
                        tmpRec.Update()
                    End If
                    tmpRec.MoveNext()
                Loop
                tmpRec.Close()
                tmpRec = Nothing
            End If

            If Me.AktivtAvtal.kommandeindex Is Nothing = False Then
                ' The coming index is capped both when it runs past the end date and when it is
                ' open-ended, which the current index at the earlier step does not check.
                If Me.AktivtAvtal.kommandeindex.tom > Me.AktivtAvtal.Tom Or Me.AktivtAvtal.kommandeindex.tom = "____-__-__" Then Me.AktivtAvtal.kommandeindex.tom = Me.AktivtAvtal.Tom
            End If

            Try
                ' Here the contract is the second party of a joint invoicing, so the user is told
                ' and the link is deleted without any choice being offered.
                tmpSQL = "SELECT * FROM Samaviserat WHERE [Avtals-ID2] = " & Me.AktivtAvtal.ID & ";"
                tmpRec = New Recordset
                tmpRec.Open(tmpSQL, myconn, 2, 3)
                If tmpRec.EOF = False Then
                    MsgBox("Avtalet är samaviserat med ett annat avtal." & NL & NL & _
                           "Samaviseringen kommer upphöra.")
                    Try
                        DalrorioMDI.connobj.Execute("DELETE FROM Samaviserat WHERE [Avtals-ID2] = " & Me.AktivtAvtal.ID)
                    Catch ex As Exception
                    End Try
                End If
                tmpRec.Close()
                tmpRec = Nothing
            Catch ex As Exception
            End Try

            ' This lookup has no surrounding Try, unlike its neighbours, so an error in it reaches
            ' the caller.
            tmpSQL = "SELECT * FROM Samaviserat WHERE [Avtals-ID1] = " & Me.AktivtAvtal.ID & ";"
            tmpRec = New Recordset
            tmpRec.Open(tmpSQL, myconn, 2, 3)
            If tmpRec.EOF = False Then
                'TILLÄGG=============================
                If DalrorioMDI.Stegversion > 1 Then
                    ' When this contract is the first party and stegversion is above 1, the modal
                    ' dialog receives the contract before the links are deleted, so it can still
                    ' see the other contracts.
                    Dim frm As New frmSägUppFleraAvtal
                    frm.avt = Me.AktivtAvtal
                    frm.Sättfärg()
                    frm.Visaavtal()
                    frm.ShowDialog()
                    frm = Nothing
                Else
                    'TILLÄGG=============================
                    MsgBox("Avtalet har samaviserade avtal." & NL & NL & _
                           "Samaviseringen kommer upphöra.")
                End If
                Try
                    ' The links are deleted after either the dialog or the message, so joint
                    ' invoicing always ends when the lookup found rows.
                    DalrorioMDI.connobj.Execute("DELETE FROM Samaviserat WHERE [Avtals-ID1] = " & Me.AktivtAvtal.ID)
                Catch ex As Exception
                End Try
            End If
            tmpRec.Close()
            tmpRec = Nothing


            'Begränsa avtalsraden/raderna till uppsägningsdatumet
            Try
                tmpSQL = "SELECT * FROM Avtalsrader WHERE [Avtals-ID] = " & Me.AktivtAvtal.ID & ";"
                tmpRec = New Recordset
                tmpRec.Open(tmpSQL, myconn, 2, 3)
                Do While tmpRec.EOF = False
                    ' A row is capped only if it starts before the end date and ends after it or
                    ' is open-ended. For example, with end date 2 in a run 1 to 3, the row 1 to 3
                    ' becomes 1 to 2, and the row 1 to 2 stays unchanged.
                    If tmpRec.Fields("Fromdatum").Value < Me.AktivtAvtal.Tom Then
                        If tmpRec.Fields("Tomdatum").Value > Me.AktivtAvtal.Tom Or tmpRec.Fields("Tomdatum").Value = "____-__-__" Then
                            tmpRec.Fields("Tomdatum").Value = Me.AktivtAvtal.Tom
                            tmpRec.Update()
                        End If
                    End If
                    tmpRec.MoveNext()
                Loop
                tmpRec.Close()
                tmpRec = Nothing
            Catch ex As Exception

            End Try

            Try
                ' Supplements get the same capping rule as contract rows.
                tmpSQL = "SELECT * FROM Tillägg WHERE [Avtals-ID] = " & Me.AktivtAvtal.ID & ";"
                tmpRec = New Recordset
                tmpRec.Open(tmpSQL, myconn, 2, 3)
                Do While tmpRec.EOF = False
                    If tmpRec.Fields("Fromdatum").Value < Me.AktivtAvtal.Tom Then
                        If tmpRec.Fields("Tomdatum").Value > Me.AktivtAvtal.Tom Or tmpRec.Fields("Tomdatum").Value = "____-__-__" Then
                            tmpRec.Fields("Tomdatum").Value = Me.AktivtAvtal.Tom
                            tmpRec.Update()
                        End If
                    End If
                    tmpRec.MoveNext()
                Loop
                tmpRec.Close()
                tmpRec = Nothing
            Catch ex As Exception

            End Try

            'Radera uppräkningsrader som hör till perioden efter 
            '==================================
            Try
                ' Contract rows that start after the end date lie wholly outside the contract and
                ' are deleted. Supplements are not deleted this way.
                DalrorioMDI.connobj.Execute("DELETE FROM Avtalsrader WHERE [Avtals-ID] = " & Me.AktivtAvtal.ID & " AND Fromdatum > '" & Me.AktivtAvtal.Tom & "'")
            Catch ex As Exception
            End Try

            ' Publishing to HomeQ is offered only for a plain termination, never for one marked
            ' for renegotiation.
            If Me.CheckBox4.Checked = True Then
                MsgBox("Avtalet är uppsagt för omförhandling/villkorsändring.", MsgBoxStyle.Information, "Klart")
            Else
                MsgBox("Avtalet är uppsagt.", MsgBoxStyle.Information, "Klart")

                If Me.CheckBox6.Checked = True And DalrorioMDI.progsetting.harhomeq = True Then
                    Dim homeq As New HomeQ5.Class1
                    Dim tmpapart As HomeQ5.Models.Records.Apartment
                    Dim tmpestate As HomeQ5.Models.Records.Estate
                    Dim tmpsvar As HomeQ5.Models.Records.Svar
                    Dim homeqhiss As Boolean = False
                    Dim homeqaltan As Boolean = False
                    Dim homeqbalkong As String = "NONE"
                    Dim tmpauth As HomeQ5.Models.Records.Authentication
                    Dim tmplghnr As String = ""
                    ' The street address is split on spaces, and its last word is later taken as
                    ' the house number.
                    Dim adress_array() As String = Me.AktivtAvtal.Hyresobjekt.Adress.Adress.Split(" ")
                    Dim gata As String = ""
                    Dim nummer As String = ""
                    Dim postnr As String = Me.AktivtAvtal.Hyresobjekt.Adress.Postnr

                    tmpauth = New HomeQ5.Models.Records.Authentication(DalrorioMDI.progsetting.homeq_user, DalrorioMDI.progsetting.homeq_password)
                    tmpestate = New HomeQ5.Models.Records.Estate(AktivtAvtal.Hyresobjekt.Fastighet.Namn, AktivtAvtal.Hyresobjekt.Adress.Ort)
                    ' The property is created first, and its reply id, when above 0, is needed as
                    ' the parent for the apartment. An id of 0 or below means failure, and the
                    ' reply's description is shown.
                    tmpsvar = homeq.SkapaFastighet(tmpestate, tmpauth)
                    If tmpsvar.id > 0 Then
                        If Me.AktivtAvtal.Hyresobjekt.Adress.harhiss = True Then homeqhiss = True
                        If Me.AktivtAvtal.Hyresobjekt.haraltan = True Then homeqaltan = True
                        If Me.AktivtAvtal.Hyresobjekt.harbalkong = True Then homeqbalkong = "PRESENT"

                        ' Spaces are removed from the postal code, so "123 45" becomes "12345".
                        postnr = postnr.Replace(" ", "")
                        Dim addinglght As Boolean
                        ' Worked example: "Storgatan 12" gives gata " Storgatan 12" and nummer
                        ' "12", and the substring then cuts 2 + 1 characters to leave "Storgatan".
                        ' A one-word address skips the loop, so both stay empty.
                        If adress_array.Length > 1 Then
                            For Each word In adress_array
                                gata += " " & word
                                nummer = word
                            Next
                        End If
                        'ta bort sista ordet i gatan eftersom det är husnumret
                        If nummer <> gata Then gata = gata.Substring(0, gata.Length - nummer.Length - 1)
                        nummer = nummer.Trim
                        gata = gata.Trim

                        addinglght = True
                        If Me.AktivtAvtal.Hyresobjekt.Lghnr = "" Then
                            tmplghnr = "1234"
                        Else
                            ' An existing apartment number is padded to four digits, so "12"
                            ' becomes "0012". An empty one gets the fixed number "1234", and the
                            ' user is told afterwards.
                            tmplghnr = Me.AktivtAvtal.Hyresobjekt.Lghnr.PadLeft(4, "0"c)
                            addinglght = False
                        End If

                        tmpapart = New HomeQ5.Models.Records.Apartment(tmpsvar.id, gata, nummer, postnr, 1, 1,,, 1, 0, Me.AktivtAvtal.Hyresobjekt.Storlek, Me.AktivtAvtal.Hyresobjekt.Hyra, , tmplghnr, Me.AktivtAvtal.Hyresobjekt.Namn)
                        ' The apartment is created under the estate id returned above, and tmpsvar
                        ' is overwritten with the apartment reply.
                        tmpsvar = homeq.SkapaHyresobjekt(tmpsvar.id, tmpapart, tmpauth)
                        If tmpsvar.id > 0 Then
                            If addinglght = True Then MsgBox("Objektet saknade lägenhetsnummer, draleto lade till ett temporärt (" & tmplghnr & ")." & API.API_NL & "Utan lghnr hade objektet inte publicerats", MsgBoxStyle.Information, "Klart")
                            MsgBox("Objektet är publicerat till HomeQ." & API.API_NL & "Redigera objektets attribut och annons genom att logga in på HomeQ´s hemsida.", MsgBoxStyle.Information, "Klart")
                        Else
                            MsgBox("Objektet kunde inte skapas på HomeQ." & API.API_NL & "Försök publicera objektet igen via Lediga Objekt." & API.API_NL & "Fel: " & tmpsvar.description, MsgBoxStyle.Critical, "Fel")
                        End If
                    Else
                        MsgBox("Fastigheten kunde inte skapas på HomeQ." & API.API_NL & "Försök publicera objektet igen via Lediga Objekt." & API.API_NL & "Fel: " & tmpsvar.description, MsgBoxStyle.Critical, "Fel")
                    End If
                End If
            End If


            ' Label16 holds the path of a letter template. An empty label means no letter is
            ' produced.
            If Me.Label16.Text <> "" Then
                Dim path As String = ""
                Dim wrd As New kontrakt.ContractDocumentFiller
                Dim i As Integer = 0
                path = DalrorioMDI.progsetting.databaspath + "Dokument\Uppsbrev.doc"
                ' The first free name is used: Uppsbrev.doc, then Uppsbrev1.doc, Uppsbrev2.doc and
                ' so on, so earlier letters are never overwritten.
                Do While System.IO.File.Exists(path) = True
                    i += 1
                    path = DalrorioMDI.progsetting.databaspath + "Dokument\Uppsbrev" & i & ".doc"
                Loop

                ' The template is copied first, so ReplaceText edits the copy and the template
                ' itself stays unchanged.
                File.Copy(Me.Label16.Text, path)

                wrd.Conn = DalrorioMDI.connobj
                wrd.progsetting = DalrorioMDI.progsetting

                ' The document is registered only when ReplaceText returns True. Otherwise the
                ' copied file stays in the folder without a Dokument row.
                Dim harreplacerat As Boolean = wrd.ReplaceText(path, Me.AktivtAvtal, Nothing, Nothing, Nothing, Nothing, True)
                If harreplacerat = True Then
                    'Registrera dokumentet
                    tmpSQL = "SELECT * FROM Dokument;"
                    tmpRec = New Recordset
                    tmpRec.Open(tmpSQL, myconn, 2, 3)
                    tmpRec.AddNew()
                    ' Document type 1 is the termination letter, as the inline note says, and the
                    ' letter is linked to the contract and its first tenant, not to an object.
                    tmpRec.Fields("Dokumenttyp-ID").Value = 1 'Uppsägningsbrev

                    tmpRec.Fields("Beskrivning").Value = "Uppsägningsbrev"
                    tmpRec.Fields("mallnamn").Value = ""
                    tmpRec.Fields("filnamn").Value = path
                    tmpRec.Fields("filpath").Value = path
                    tmpRec.Fields("Avtals-ID").Value = Me.AktivtAvtal.ID
                    ' This reads the first tenant, so the contract must have at least one tenant
                    ' here.
                    tmpRec.Fields("Hyresgäst-ID").Value = Me.AktivtAvtal.Hyresgäster.Item(0).HyresgästID
                    tmpRec.Fields("Hyresobjekt-ID").Value = 0
                    tmpRec.Fields("visa").Value = -1
                    tmpRec.Fields("Låstav").Value = 0
                    tmpRec.Update()
                    tmpRec.Close()
                    tmpRec = Nothing
                End If
            End If

        End If

        ' The object list is refreshed after both deletion and termination, in one of three ways
        ' depending on its search state.
        If DalrorioMDI.frmMinaObjekt Is Nothing = False Then
            ' While searching, the list is reloaded from the trimmed search text. Otherwise it is
            ' reloaded around this rental object, passing the combo's selected item when the combo
            ' is visible.
            If DalrorioMDI.frmMinaObjekt.ComboBoxEx1.Visible = True And DalrorioMDI.frmMinaObjekt.Söker = True Then
                Dim söktext As String = DalrorioMDI.frmMinaObjekt.ComboBoxEx1.Text.Trim
                DalrorioMDI.frmMinaObjekt.VisaObjekt(Nothing, söktext)
            ElseIf DalrorioMDI.frmMinaObjekt.ComboBoxEx1.Visible = True And DalrorioMDI.frmMinaObjekt.Söker = False Then
                DalrorioMDI.frmMinaObjekt.VisaObjekt(Me.AktivtAvtal.Hyresobjekt, "", DalrorioMDI.frmMinaObjekt.ComboBoxEx1.SelectedItem)
            Else
                DalrorioMDI.frmMinaObjekt.VisaObjekt(Me.AktivtAvtal.Hyresobjekt, "")
            End If
        End If

        ' CheckBox2 opens the new-contract form after either branch. After deletion tillcoll was
        ' never built and is still Nothing, which the next check handles.
        If CheckBox2.Checked = True Then
            Dim frm As New Skapa
            Me.Hide()
            ' Copied supplements are handed over only when some were kept, so an empty collection
            ' leaves the form's own default.
            If tillcoll Is Nothing = False And DalrorioMDI.progsetting.stegversion > 1 Then
                If tillcoll.Count > 0 Then
                    frm.avt_till = tillcoll
                End If
            End If
            ' The form starts on its contract panel with the saved rental object. Because
            ' ShowDialog is modal, this hidden form closes only after the new-contract form is
            ' closed.
            frm.CurrentPanel = frm.Panel_Avt
            frm.StartPanel = frm.Panel_Avt
            frm.AvtalsObjekt = AvtalsObjekt
            frm.Timer1.Enabled = True
            frm.ShowDialog()
        End If
        ' Reached on every path except the early exits for Cancel, for an end date before the
        ' start date and for a contract row that could not be marked terminated.
        Me.Close()

    End Sub
    
End Class
