' Looks up inspection ratings and shows selection or view dialogs for rooms, room parts,
' equipment, action codes, round events, responsible persons and a room-part distribution form.
' HämtaSenasteBesiktningsUtlåtande builds a Jet-style SQL query from the IDs it is given, reads
' only the newest inspection row through the connection passed in, and turns the stored rating 1–3
' into a display string. The dialog methods all use one pattern: copy colours from progsetting,
' hand the class's Conn and progsetting to the form, assign the collection, call the form's
' column-setup method, call its fill method with Nothing, place the buttons, then call ShowDialog.
' The picker functions read the Tag of the selected ListView item only when the dialog returns OK,
' and return Nothing otherwise. The view-only subs ignore the dialog result.
Partial Public Class Class1


    ''' <summary>
    ''' Returns the rating text of the newest inspection for one target, and sets notering only when
    ''' that row has a non-null note; otherwise the caller's notering is left unchanged. The
    ''' branches are tested in a fixed order: rental object (hoid) before property (faid), and room
    ''' before equipment before room part. So hoid=5, rumid=3, utrid=7 takes the room branch and
    ''' ignores utrid. An empty string comes back when no branch matches, no row is found, the
    ''' rating is null or its value is not 1, 2 or 3.
    ''' </summary>
    Public Function HämtaSenasteBesiktningsUtlåtande(ByVal cn As ADODB.Connection, ByVal hoid As Long, _
                                                     ByVal faid As Long, ByVal rumid As Long, _
                                                     ByVal utrid As Long, ByVal rumsdelid As Long, _
                                                     ByRef notering As String) As String
        Dim strSQL As String = ""
        Dim rs As ADODB.Recordset
        Dim utlåtande As String = ""
        If hoid > 0 And rumid > 0 Then 'hyresobjekt rum
            strSQL = "SELECT Besiktning.[Hyresobjekt-ID], Besiktningsrum.[Rum-ID], Besiktning.Datum, Besiktningsrum.utlåtande, Besiktningsrum.notering"
            strSQL &= " FROM Besiktning INNER JOIN Besiktningsrum ON Besiktning.[Bes-ID] = Besiktningsrum.[Bes-ID]"
            strSQL &= " WHERE (((Besiktning.[Hyresobjekt-ID])=" & hoid & ") AND ((Besiktningsrum.[Rum-ID])=" & rumid & "))"
            ' Sorting by Datum descending puts the newest inspection first, and only that first
            ' row is read below.
            strSQL &= " ORDER BY Besiktning.Datum DESC;"
            rs = New ADODB.Recordset
            ' The ADO constants 2 and 3 are adOpenDynamic and adLockOptimistic. The recordset is
            ' only read here.
            rs.Open(strSQL, cn, 2, 3)
            If Not rs.EOF Then
                'Finns en eller flera besiktningar.
                Try
                    'hämta utlåtandet
                    If Not rs.Fields("utlåtande").Value Is DBNull.Value Then
                        ' The field is compared against 1, 2 and 3 in turn, so only one assignment
                        ' can match. Any other number leaves utlåtande empty. A value that cannot
                        ' be compared throws, and the surrounding Try swallows the error, keeping
                        ' whatever was already set.
                        If rs.Fields("utlåtande").Value = 1 Then
                            utlåtande = "1 - Bra"
                        End If
                        If rs.Fields("utlåtande").Value = 2 Then
                            utlåtande = "2 - Godkänt"
                        End If
                        If rs.Fields("utlåtande").Value = 3 Then
                            utlåtande = "3 - Dåligt"
                        End If
                    End If
                    ' The note is read after the rating, so a failure in the rating comparison
                    ' skips the note as well.
                    If Not rs.Fields("notering").Value Is DBNull.Value Then
                        notering = rs.Fields("notering").Value
                    End If
                Catch ex As Exception

                End Try
            Else
                'Finns inga besiktningar för detta objekt eller rum.
            End If
            ' This branch has no outer Try, so a failure in opening or closing the recordset
            ' reaches the caller. The equipment and room-part branches instead catch such a
            ' failure and return an empty string.
            rs.Close()
            rs = Nothing
            Return utlåtande
        ElseIf hoid > 0 And utrid > 0 Then 'hyresobjekt utrustning
            ' Any failure in building, opening or closing the query here is caught, and the method
            ' returns an empty string.
            Try
                strSQL = "SELECT Besiktning.[Hyresobjekt-ID], Besiktningsutrustning.[Utrustning-ID], Besiktning.Datum, Besiktningsutrustning.utlåtande, Besiktningsutrustning.notering"
                strSQL &= " FROM Besiktning INNER JOIN Besiktningsutrustning ON Besiktning.[Bes-ID] = Besiktningsutrustning.[Bes-ID]"
                ' This branch is reached only when rumid is not positive, because hoid>0 with
                ' rumid>0 already took the room branch. The Rum-ID filter therefore compares
                ' against 0 or a negative value. For example, hoid=5, rumid=0, utrid=7 gives
                ' Rum-ID=0 AND Utrustning-ID=7.
                strSQL &= " WHERE (((Besiktning.[Hyresobjekt-ID])=" & hoid & ") AND ((Besiktningsutrustning.[Rum-ID])=" & rumid & ") AND ((Besiktningsutrustning.[Utrustning-ID])=" & utrid & "))"
                strSQL &= " ORDER BY Besiktning.Datum DESC;"
                rs = New ADODB.Recordset
                rs.Open(strSQL, cn, 2, 3)
                If Not rs.EOF Then
                    'Finns en eller flera besiktningar.
                    Try
                        'hämta utlåtandet
                        If Not rs.Fields("utlåtande").Value Is DBNull.Value Then
                            ' The rating mapping is the same as in the room branch: 1, 2 and 3
                            ' become text, and anything else stays empty.
                            If rs.Fields("utlåtande").Value = 1 Then
                                utlåtande = "1 - Bra"
                            End If
                            If rs.Fields("utlåtande").Value = 2 Then
                                utlåtande = "2 - Godkänt"
                            End If
                            If rs.Fields("utlåtande").Value = 3 Then
                                utlåtande = "3 - Dåligt"
                            End If
                        End If
                        If Not rs.Fields("notering").Value Is DBNull.Value Then
                            notering = rs.Fields("notering").Value
                        End If
                    Catch ex As Exception

                    End Try
                Else
                    'Finns inga besiktningar för detta objekt eller rum.
                End If
                ' The recordset is closed inside the outer Try, so a close failure also ends with
                ' an empty result.
                rs.Close()
                rs = Nothing
            Catch ex As Exception
                utlåtande = ""
            End Try
            Return utlåtande
        ElseIf hoid > 0 And rumsdelid > 0 Then 'hyresobjekt rumsdel
            Try
                ' This branch is reached only when hoid>0 and both rumid and utrid are not
                ' positive, so the Rum-ID filter below again uses a value of 0 or less.
                strSQL = "SELECT Besiktning.[Hyresobjekt-ID], Besiktningsrumsdelar.[Rumsdel-ID], Besiktning.Datum, Besiktningsrumsdelar.utlåtande, Besiktningsrumsdelar.notering"
                strSQL &= " FROM Besiktning INNER JOIN Besiktningsrumsdelar ON Besiktning.[Bes-ID] = Besiktningsrumsdelar.[Bes-ID]"
                strSQL &= " WHERE (((Besiktning.[Hyresobjekt-ID])=" & hoid & ") AND ((Besiktningsrumsdelar.[Rum-ID])=" & rumid & ") AND ((Besiktningsrumsdelar.[Rumsdel-ID])=" & rumsdelid & "))"
                strSQL &= " ORDER BY Besiktning.Datum DESC;"
                rs = New ADODB.Recordset
                rs.Open(strSQL, cn, 2, 3)
                If Not rs.EOF Then
                    'Finns en eller flera besiktningar.
                    Try
                        'hämta utlåtandet
                        If Not rs.Fields("utlåtande").Value Is DBNull.Value Then
                            If rs.Fields("utlåtande").Value = 1 Then
                                utlåtande = "1 - Bra"
                            End If
                            If rs.Fields("utlåtande").Value = 2 Then
                                utlåtande = "2 - Godkänt"
                            End If
                            If rs.Fields("utlåtande").Value = 3 Then
                                utlåtande = "3 - Dåligt"
                            End If
                        End If
                        If Not rs.Fields("notering").Value Is DBNull.Value Then
                            ' The note is taken from the newest room-part inspection only, never
                            ' from older rows.
                            notering = rs.Fields("notering").Value
                        End If
                    Catch ex As Exception

                    End Try
                Else
                    'Finns inga besiktningar för detta objekt eller rum.
                End If
                rs.Close()
                rs = Nothing
            Catch ex As Exception
                utlåtande = ""
            End Try
            Return utlåtande
        ElseIf faid > 0 And rumid > 0 Then 'fastigheten rum
            strSQL = "SELECT Besiktning.[Fastighet-ID], Besiktningsrum.[Rum-ID], Besiktning.Datum, Besiktningsrum.utlåtande, Besiktningsrum.notering"
            strSQL &= " FROM Besiktning INNER JOIN Besiktningsrum ON Besiktning.[Bes-ID] = Besiktningsrum.[Bes-ID]"
            ' This query filters on Besiktning.[Fastighet-ID] instead of the rental object. It
            ' reads the same Besiktningsrum columns as the first branch.
            strSQL &= " WHERE (((Besiktning.[Fastighet-ID])=" & faid & ") AND ((Besiktningsrum.[Rum-ID])=" & rumid & "))"
            strSQL &= " ORDER BY Besiktning.Datum DESC;"
            rs = New ADODB.Recordset
            rs.Open(strSQL, cn, 2, 3)
            If Not rs.EOF Then
                'Finns en eller flera besiktningar.
                Try
                    'hämta utlåtandet
                    If Not rs.Fields("utlåtande").Value Is DBNull.Value Then
                        If rs.Fields("utlåtande").Value = 1 Then
                            utlåtande = "1 - Bra"
                        End If
                        If rs.Fields("utlåtande").Value = 2 Then
                            utlåtande = "2 - Godkänt"
                        End If
                        If rs.Fields("utlåtande").Value = 3 Then
                            utlåtande = "3 - Dåligt"
                        End If
                    End If
                    If Not rs.Fields("notering").Value Is DBNull.Value Then
                        notering = rs.Fields("notering").Value
                    End If
                Catch ex As Exception

                End Try
            Else
                'Finns inga besiktningar för detta objekt eller rum.
            End If
            ' Like the rental-object room branch, this one has no outer Try, so errors in opening
            ' or closing propagate to the caller.
            rs.Close()
            rs = Nothing
            Return utlåtande
        ElseIf faid > 0 And utrid > 0 Then 'fastighet utrustning
            Try
                strSQL = "SELECT Besiktning.[Fastighet-ID], Besiktningsutrustning.[Utrustning-ID], Besiktning.Datum, Besiktningsutrustning.utlåtande, Besiktningsutrustning.notering"
                strSQL &= " FROM Besiktning INNER JOIN Besiktningsutrustning ON Besiktning.[Bes-ID] = Besiktningsutrustning.[Bes-ID]"
                ' As in the rental-object equipment case, rumid here is 0 or less, because faid>0
                ' with rumid>0 was already taken by the branch above.
                strSQL &= " WHERE (((Besiktning.[Fastighet-ID])=" & faid & ") AND ((Besiktningsutrustning.[Rum-ID])=" & rumid & ") AND ((Besiktningsutrustning.[Utrustning-ID])=" & utrid & "))"
                strSQL &= " ORDER BY Besiktning.Datum DESC;"
                rs = New ADODB.Recordset
                rs.Open(strSQL, cn, 2, 3)
                If Not rs.EOF Then
                    'Finns en eller flera besiktningar.
                    Try
                        'hämta utlåtandet
                        If Not rs.Fields("utlåtande").Value Is DBNull.Value Then
                            If rs.Fields("utlåtande").Value = 1 Then
                                utlåtande = "1 - Bra"
                            End If
                            If rs.Fields("utlåtande").Value = 2 Then
                                utlåtande = "2 - Godkänt"
                            End If
                            If rs.Fields("utlåtande").Value = 3 Then
                                utlåtande = "3 - Dåligt"
                            End If
                        End If
                        If Not rs.Fields("notering").Value Is DBNull.Value Then
                            notering = rs.Fields("notering").Value
                        End If
                    Catch ex As Exception

                    End Try
                Else
                    'Finns inga besiktningar för detta objekt eller rum.
                End If
                rs.Close()
                rs = Nothing
            Catch ex As Exception
                utlåtande = ""
            End Try
            ' An empty string is returned both when no equipment inspection exists and when the
            ' query failed.
            Return utlåtande
        ElseIf faid > 0 And rumsdelid > 0 Then 'fastighet rumsdel
            Try
                strSQL = "SELECT Besiktning.[Fastighet-ID], Besiktningsrumsdelar.[Rumsdel-ID], Besiktning.Datum, Besiktningsrumsdelar.utlåtande, Besiktningsrumsdelar.notering"
                strSQL &= " FROM Besiktning INNER JOIN Besiktningsrumsdelar ON Besiktning.[Bes-ID] = Besiktningsrumsdelar.[Bes-ID]"
                ' The room-part filter uses rumid and rumsdelid. Here rumid is 0 or less and
                ' rumsdelid is positive.
                strSQL &= " WHERE (((Besiktning.[Fastighet-ID])=" & faid & ") AND ((Besiktningsrumsdelar.[Rum-ID])=" & rumid & ") AND ((Besiktningsrumsdelar.[Rumsdel-ID])=" & rumsdelid & "))"
                strSQL &= " ORDER BY Besiktning.Datum DESC;"
                rs = New ADODB.Recordset
                rs.Open(strSQL, cn, 2, 3)
                If Not rs.EOF Then
                    'Finns en eller flera besiktningar.
                    Try
                        'hämta utlåtandet
                        If Not rs.Fields("utlåtande").Value Is DBNull.Value Then
                            If rs.Fields("utlåtande").Value = 1 Then
                                utlåtande = "1 - Bra"
                            End If
                            If rs.Fields("utlåtande").Value = 2 Then
                                utlåtande = "2 - Godkänt"
                            End If
                            If rs.Fields("utlåtande").Value = 3 Then
                                utlåtande = "3 - Dåligt"
                            End If
                        End If
                        If Not rs.Fields("notering").Value Is DBNull.Value Then
                            notering = rs.Fields("notering").Value
                        End If
                    Catch ex As Exception

                    End Try
                Else
                    'Finns inga besiktningar för detta objekt eller rum.
                End If
                rs.Close()
                rs = Nothing
            Catch ex As Exception
                utlåtande = ""
            End Try
            Return utlåtande
        Else
            ' No target matched, for example when all IDs are 0. The empty string is returned and
            ' notering is not touched.
            Return utlåtande
        End If

    End Function


    ''' <summary>
    ''' Shows frmRumsdelperRum with a property selector and returns the form's uppdhocoll when the
    ''' user confirms. On cancel it returns a new empty Collection, never Nothing.
    ''' </summary>
    Public Function Fördelarumsdelperrum(ByVal rumtypcoll As RumsTypCollection, ByVal rumdelcoll As rumsdelcollection) As Collection
        Dim dFörd As New frmRumsdelperRum
        Dim fördelningcol As New Collection
        Dim Fast As cl_skapa.Fastighet
        Dim strSQL As String = ""
        dFörd.BackColor = progsetting.col2
        dFörd.Panel1.BackColor = progsetting.col1
        dFörd.Panel2.BackColor = progsetting.col1
        dFörd.Button1.BackColor = progsetting.col1
        dFörd.Button3.BackColor = progsetting.col2
        ' Button2 is made visible only when the company setting equals one specific name.
        ' Otherwise the form's designer default applies.
        If progsetting.company = "Företaget AB" Then
            dFörd.Button2.Visible = True
        End If

        ' The collections, settings and connection are handed over before the combo box is filled
        ' and before Visa runs, so the form can use them there.
        dFörd.rumtypcoll = rumtypcoll
        dFörd.rumsdelcoll = rumdelcoll
        dFörd.prog = progsetting
        dFörd.Conn = Conn
        ' A placeholder entry with ID -1 is always added first, at index 0, so that it sits above
        ' every real property.
        Fast = New cl_skapa.Fastighet("[Alla]", "", Nothing)
        Fast.ID = -1
        dFörd.ComboBox1.Items.Add(Fast)
        If Not progsetting.CurrentUser Is Nothing Then
            ' When a user is logged in, only properties whose owner has an AnvÅtkomst row for that
            ' user with Åtkomst = -1 are listed. Without a user, every property is listed.
            strSQL = "SELECT AnvÅtkomst.[Användar-ID], AnvÅtkomst.Åtkomst, Fastigheter.*"
            strSQL &= " FROM Fastigheter INNER JOIN AnvÅtkomst ON Fastigheter.[Fastighetsägare-ID] = AnvÅtkomst.[Fastighetsägare-ID]"
            strSQL &= " WHERE (((AnvÅtkomst.[Användar-ID])=" & progsetting.CurrentUser.ID & ") AND ((AnvÅtkomst.Åtkomst)=-1))"
            strSQL &= " ORDER BY Fastigheter.Fastighetsnummer, Fastigheter.Fastighetsnamn;"
        Else
            strSQL = "SELECT * FROM Fastigheter ORDER BY Fastighetsnummer, Fastighetsnamn;"
        End If
        Dim rs As New ADODB.Recordset
        ' The class's Conn is used here, not a parameter. Each row becomes a Fastighet with its
        ' number, name and Fastighets-ID.
        rs.Open(strSQL, Conn, 2, 3)
        Do While Not rs.EOF
            Fast = New cl_skapa.Fastighet(rs.Fields("Fastighetsnummer").Value,
                                rs.Fields("Fastighetsnamn").Value, Nothing)
            Fast.ID = rs.Fields("Fastighets-ID").Value
            dFörd.ComboBox1.Items.Add(Fast)
            rs.MoveNext()
        Loop
        rs.Close()
        ' A count above 1 means at least one real property was loaded. Index 0 then selects the
        ' placeholder entry. With no properties loaded, nothing is selected.
        If dFörd.ComboBox1.Items.Count > 1 Then
            dFörd.ComboBox1.SelectedIndex = 0
        End If
        ' Visa is called after the combo box and collections are set and before the dialog is
        ' shown modally.
        dFörd.Visa()
        If dFörd.ShowDialog = DialogResult.OK Then
            fördelningcol = dFörd.uppdhocoll
        End If
        Return fördelningcol
    End Function

    ''' <summary>
    ''' Shows the responsible-person picker and returns the Tag of the first selected item when OK
    ''' is pressed, otherwise Nothing. The Using block disposes the form even when one of the Return
    ''' statements leaves the block.
    ''' </summary>
    Public Function Hämtaansvarig(ByVal usercoll As cl_skapa.userColl, ByVal extcoll As cl_skapa.extkontaktColl) As ansvarig
        Using dAnsv As New minahyresgäster
            dAnsv.Text = "Ansvarig"
            'denhär gjorde stor bredd med hjälp av colontroller.Hyresgästhämtalista
            dAnsv.Conn = Conn
            dAnsv.progsetting = progsetting
            dAnsv.Label1.Text = "Välj ansvarig och klicka på 'Hämta'."
            dAnsv.Panel1.BackColor = progsetting.col1
            dAnsv.Panel2.BackColor = progsetting.col1
            dAnsv.Button1.BackColor = progsetting.col2
            dAnsv.Button2.Visible = True
            dAnsv.Button3.Visible = False
            dAnsv.Button4.Visible = False
            dAnsv.Button5.BackColor = progsetting.col2
            dAnsv.ListView1.BackColor = progsetting.col2
            dAnsv.ListView1.MultiSelect = False

            ' The columns are set up before the user and external-contact collections are
            ' assigned. visaansvariga is then called after both assignments.
            dAnsv.ansvarigcol()
            dAnsv.usercoll = usercoll
            dAnsv.extcoll = extcoll
            dAnsv.visaansvariga()
            dAnsv.Button5.Visible = True
            ' Width / 2 is a Double that is rounded when assigned to Left. With a width of 600 and
            ' Button5 75 wide, Button1 goes to 308 and Button5 to 217, leaving 16 pixels between
            ' them around the centre.
            dAnsv.Button1.Left = dAnsv.Width / 2 + 8
            dAnsv.Button5.Left = dAnsv.Width / 2 - dAnsv.Button5.Width - 8

            'och denna för att det skulle fungera med det
            If dAnsv.ShowDialog = DialogResult.OK Then
                If Not dAnsv.ListView1.SelectedItems Is Nothing Then
                    ' MultiSelect is off, so at most one item can be selected. Pressing OK with
                    ' nothing selected returns Nothing.
                    If dAnsv.ListView1.SelectedItems.Count > 0 Then
                        Return dAnsv.ListView1.SelectedItems(0).Tag
                    Else
                        Return Nothing
                    End If
                Else
                    Return Nothing
                End If
            Else
                Return Nothing
            End If
        End Using
    End Function

    ''' <summary>
    ''' Returns every selected room type as a new RumsTypCollection when OK is pressed, and Nothing
    ''' on cancel. MultiSelect is not changed here, so the result can hold several items or none.
    ''' </summary>
    Public Function HämtaRum(ByVal rc As RumsTypCollection) As RumsTypCollection
        Dim dMyHyr As New minahyresgäster
        Dim urrc As New RumsTypCollection
        dMyHyr.Text = "Rumstyper"
        'denhär gjorde stor bredd med hjälp av colontroller.Hyresgästhämtalista
        dMyHyr.Conn = Conn
        dMyHyr.progsetting = progsetting
        dMyHyr.Panel1.BackColor = progsetting.col1
        dMyHyr.Panel2.BackColor = progsetting.col1
        dMyHyr.Button1.BackColor = progsetting.col2
        dMyHyr.Button2.BackColor = progsetting.col2
        dMyHyr.Button3.BackColor = progsetting.col2
        dMyHyr.Button4.BackColor = progsetting.col2
        dMyHyr.Button5.BackColor = progsetting.col2
        dMyHyr.ListView1.BackColor = progsetting.col2

        dMyHyr.rumcoll = rc
        dMyHyr.visarumstypercol()
        dMyHyr.visarumstyper(Nothing)
        dMyHyr.ShowButtons = True
        dMyHyr.Button5.Visible = True
        dMyHyr.Button1.Left = dMyHyr.Width / 2 + 8
        dMyHyr.Button5.Left = dMyHyr.Width / 2 - dMyHyr.Button5.Width - 8
        'och denna för att det skulle fungera med det
        If dMyHyr.ShowDialog = DialogResult.OK Then
            For Each li As ListViewItem In dMyHyr.ListView1.SelectedItems
                ' DirectCast throws when a Tag is not a rum, which ends the method with that
                ' exception.
                urrc.Add(DirectCast(li.Tag, rum))
            Next
            Return urrc
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Shows room types view-only. Button5 is hidden, Button1 is centred and the dialog result is
    ''' not read.
    ''' </summary>
    Public Sub Visarum(ByVal rc As RumsTypCollection)
        Dim dMyHyr As New minahyresgäster
        dMyHyr.Text = "Rumstyper"
        'denhär gjorde stor bredd med hjälp av colontroller.Hyresgästhämtalista
        dMyHyr.Conn = Conn
        dMyHyr.progsetting = progsetting
        dMyHyr.Panel1.BackColor = progsetting.col1
        dMyHyr.Panel2.BackColor = progsetting.col1
        dMyHyr.Button1.BackColor = progsetting.col2
        dMyHyr.Button2.BackColor = progsetting.col2
        dMyHyr.Button3.BackColor = progsetting.col2
        dMyHyr.Button4.BackColor = progsetting.col2
        dMyHyr.Button5.BackColor = progsetting.col2
        dMyHyr.ListView1.BackColor = progsetting.col2

        dMyHyr.rumcoll = rc
        dMyHyr.visarumstypercol()
        dMyHyr.visarumstyper(Nothing)
        dMyHyr.ShowButtons = True
        dMyHyr.Button5.Visible = False
        ' Centring example: a width of 600 and Button1 75 wide gives 262.5. When that Double is
        ' converted to an Integer it rounds to the even value 262.
        dMyHyr.Button1.Left = dMyHyr.Width / 2 - dMyHyr.Button1.Width / 2
        'och denna för att det skulle fungera med det
        dMyHyr.ShowDialog()
    End Sub
    ''' <summary>
    ''' Shows room parts view-only through the rdc collection, using the same setup order as
    ''' Visarum.
    ''' </summary>
    Public Sub Visarumsdelar(ByVal rc As rumsdelcollection)
        Dim dMyHyr As New minahyresgäster
        dMyHyr.Text = "Rumsdelar"
        'denhär gjorde stor bredd med hjälp av colontroller.Hyresgästhämtalista
        dMyHyr.Conn = Conn
        dMyHyr.progsetting = progsetting
        dMyHyr.Panel1.BackColor = progsetting.col1
        dMyHyr.Panel2.BackColor = progsetting.col1
        dMyHyr.Button1.BackColor = progsetting.col2
        dMyHyr.Button2.BackColor = progsetting.col2
        dMyHyr.Button3.BackColor = progsetting.col2
        dMyHyr.Button4.BackColor = progsetting.col2
        dMyHyr.Button5.BackColor = progsetting.col2
        dMyHyr.ListView1.BackColor = progsetting.col2

        dMyHyr.rdc = rc
        dMyHyr.visarumsdelarcol()
        dMyHyr.visarumsdelar(Nothing)
        dMyHyr.ShowButtons = True
        dMyHyr.Button5.Visible = False
        dMyHyr.Button1.Left = dMyHyr.Width / 2 - dMyHyr.Button1.Width / 2
        'och denna för att det skulle fungera med det
        dMyHyr.ShowDialog()
    End Sub
    ''' <summary>
    ''' Shows action codes view-only: the columns are set up from åtgkodcoll, then the list is
    ''' filled with Nothing as the argument.
    ''' </summary>
    Public Sub Visaåtgärdskoder(ByVal rc As cl_skapa.planåtgkodColl)
        Dim dMyHyr As New minahyresgäster
        dMyHyr.Text = "Åtgärdskoder"
        'denhär gjorde stor bredd med hjälp av colontroller.Hyresgästhämtalista
        dMyHyr.Conn = Conn
        dMyHyr.progsetting = progsetting
        dMyHyr.Panel1.BackColor = progsetting.col1
        dMyHyr.Panel2.BackColor = progsetting.col1
        dMyHyr.Button1.BackColor = progsetting.col2
        dMyHyr.Button2.BackColor = progsetting.col2
        dMyHyr.Button3.BackColor = progsetting.col2
        dMyHyr.Button4.BackColor = progsetting.col2
        dMyHyr.Button5.BackColor = progsetting.col2
        dMyHyr.ListView1.BackColor = progsetting.col2

        dMyHyr.åtgkodcoll = rc
        dMyHyr.visaåtgkodcol()
        dMyHyr.visaåtgkoder(Nothing)
        dMyHyr.ShowButtons = True
        dMyHyr.Button5.Visible = False
        dMyHyr.Button1.Left = dMyHyr.Width / 2 - dMyHyr.Button1.Width / 2
        'och denna för att det skulle fungera med det
        dMyHyr.ShowDialog()
    End Sub

    ''' <summary>
    ''' Returns the single selected equipment item's Tag on OK, or Nothing. MultiSelect is switched
    ''' off before the list is filled, so at most one item can be selected.
    ''' </summary>
    Public Function HämtaUtrustning(ByVal uc As UtrustningsColl) As utrustning
        Dim dMyHyr As New minahyresgäster
        Dim urec As New UtrustningsColl
        dMyHyr.Text = "Utrustning"
        'denhär gjorde stor bredd med hjälp av colontroller.Hyresgästhämtalista
        dMyHyr.Conn = Conn
        dMyHyr.ListView1.MultiSelect = False
        dMyHyr.progsetting = progsetting
        dMyHyr.Panel1.BackColor = progsetting.col1
        dMyHyr.Panel2.BackColor = progsetting.col1
        dMyHyr.Button1.BackColor = progsetting.col2
        dMyHyr.Button2.BackColor = progsetting.col2
        dMyHyr.Button3.BackColor = progsetting.col2
        dMyHyr.Button4.BackColor = progsetting.col2
        dMyHyr.Button5.BackColor = progsetting.col2
        dMyHyr.ListView1.BackColor = progsetting.col2

        dMyHyr.utrcoll = uc
        dMyHyr.visautrustningcol()
        dMyHyr.visautrustning(Nothing)
        dMyHyr.ShowButtons = True
        dMyHyr.Button5.Visible = True
        dMyHyr.Button1.Left = dMyHyr.Width / 2 + 8
        dMyHyr.Button5.Left = dMyHyr.Width / 2 - dMyHyr.Button5.Width - 8
        'och denna för att det skulle fungera med det
        If dMyHyr.ShowDialog = DialogResult.OK Then
            'Den markerade raden i listview returneras.
            If dMyHyr.ListView1.SelectedItems.Count > 0 Then Return dMyHyr.ListView1.SelectedItems(0).Tag
            Return Nothing
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Returns the first selected room part's Tag on OK, or Nothing. Unlike the view methods,
    ''' ShowButtons is set False, and it is set before the list is filled rather than after.
    ''' </summary>
    Public Function HämtaRumsdel(ByVal rc As rumsdelcollection) As rumsdel
        Dim dMyHyr As New minahyresgäster
        dMyHyr.Text = "Rumsdelar"
        'denhär gjorde stor bredd med hjälp av colontroller.Hyresgästhämtalista
        dMyHyr.Conn = Conn
        dMyHyr.progsetting = progsetting
        dMyHyr.Panel1.BackColor = progsetting.col1
        dMyHyr.Panel2.BackColor = progsetting.col1
        dMyHyr.Button1.BackColor = progsetting.col2
        dMyHyr.Button2.BackColor = progsetting.col2
        dMyHyr.Button3.BackColor = progsetting.col2
        dMyHyr.Button4.BackColor = progsetting.col2
        dMyHyr.Button5.BackColor = progsetting.col2
        dMyHyr.ShowButtons = False
        dMyHyr.ListView1.BackColor = progsetting.col2
        dMyHyr.rdc = rc
        dMyHyr.visarumsdelarcol()
        dMyHyr.visarumsdelar(Nothing)

        dMyHyr.Button5.Visible = True
        ' Button5 is made visible, but only Button1 is moved, to the centre. Button5 keeps its
        ' designer position.
        dMyHyr.Button1.Left = dMyHyr.Width / 2 - dMyHyr.Button1.Width / 2
        'och denna för att det skulle fungera med det
        If dMyHyr.ShowDialog = DialogResult.OK Then
            'Den markerade raden i listview returneras.
            If dMyHyr.ListView1.SelectedItems.Count > 0 Then Return dMyHyr.ListView1.SelectedItems(0).Tag
            Return Nothing
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Shows equipment view-only with single selection. The setup is the same as HämtaUtrustning,
    ''' but Button5 is hidden and Button1 is centred.
    ''' </summary>
    Public Sub VisaUtrustning(ByVal uc As UtrustningsColl)
        Dim dMyHyr As New minahyresgäster
        dMyHyr.Text = "Utrustning"
        'denhär gjorde stor bredd med hjälp av colontroller.Hyresgästhämtalista
        dMyHyr.Conn = Conn
        dMyHyr.ListView1.MultiSelect = False
        dMyHyr.progsetting = progsetting
        dMyHyr.Panel1.BackColor = progsetting.col1
        dMyHyr.Panel2.BackColor = progsetting.col1
        dMyHyr.Button1.BackColor = progsetting.col2
        dMyHyr.Button2.BackColor = progsetting.col2
        dMyHyr.Button3.BackColor = progsetting.col2
        dMyHyr.Button4.BackColor = progsetting.col2
        dMyHyr.Button5.BackColor = progsetting.col2
        dMyHyr.ListView1.BackColor = progsetting.col2

        dMyHyr.utrcoll = uc
        dMyHyr.visautrustningcol()
        dMyHyr.visautrustning(Nothing)
        dMyHyr.ShowButtons = True
        dMyHyr.Button5.Visible = False
        dMyHyr.Button1.Left = dMyHyr.Width / 2 - dMyHyr.Button1.Width / 2
        'och denna för att det skulle fungera med det
        dMyHyr.ShowDialog()
    End Sub
    ''' <summary>
    ''' Shows round event types view-only: the columns are set up from rondcoll, then the list is
    ''' filled with Nothing, and the single remaining button is centred.
    ''' </summary>
    Public Sub VisaRondHändelser(ByVal uc As rondhändelsetypcollection)
        Dim dMyHyr As New minahyresgäster
        dMyHyr.Text = "Ronderingshändelser"
        'denhär gjorde stor bredd med hjälp av colontroller.Hyresgästhämtalista
        dMyHyr.Conn = Conn
        dMyHyr.ListView1.MultiSelect = False
        dMyHyr.progsetting = progsetting
        dMyHyr.Panel1.BackColor = progsetting.col1
        dMyHyr.Panel2.BackColor = progsetting.col1
        dMyHyr.Button1.BackColor = progsetting.col2
        dMyHyr.Button2.BackColor = progsetting.col2
        dMyHyr.Button3.BackColor = progsetting.col2
        dMyHyr.Button4.BackColor = progsetting.col2
        dMyHyr.Button5.BackColor = progsetting.col2
        dMyHyr.ListView1.BackColor = progsetting.col2

        dMyHyr.rondcoll = uc
        dMyHyr.visarondcol()
        dMyHyr.visaronderingshändelser(Nothing)
        dMyHyr.ShowButtons = True
        dMyHyr.Button5.Visible = False
        dMyHyr.Button1.Left = dMyHyr.Width / 2 - dMyHyr.Button1.Width / 2
        'och denna för att det skulle fungera med det
        dMyHyr.ShowDialog()

    End Sub


End Class
