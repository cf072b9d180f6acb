' Dialog-driven helpers of Class1 that add or rename rows in lookup tables such as Rumsdelar,
' Rondhändelsetyper, Nyckeltyper, Rum and Utrustning, and that distribute rooms or equipment
' across rental-object types. Each method shows a modal form, sometimes styled from progsetting
' colours, and touches the database only after the dialog returns OK. On cancel, most methods
' return Nothing, but the distribution methods return an empty Collection. Writes go through ADODB
' recordsets opened on the shared Conn, except key types, which are written by nyckeltyp.Save. The
' rename methods first look for another row with the same name, so names stay unique per table,
' then update the row by its ID and copy the new values onto the object passed in.
Imports ADODB

Partial Public Class Class1
    
    ''' <summary>
    ''' Shows frmAddRum and, on OK, appends a row to Rumsdelar holding the trimmed name, the
    ''' creation time and the creator, then returns a rumsdel built from that row. Cancel writes
    ''' nothing and returns Nothing.
    ''' </summary>
    Public Function Add_Rumsdel() As rumsdel
        Dim frm As New frmAddRum
        Dim rum As rumsdel
        Dim sel As String = ""
        frm.BackColor = progsetting.col1
        frm.Button1.BackColor = progsetting.col2
        frm.Button2.BackColor = progsetting.col2

        frm.Text = "Lägg till rumsdel"
        frm.Conn = Conn
        If frm.ShowDialog() = Windows.Forms.DialogResult.OK Then
            ' The whole table is opened only to get an updatable cursor to append to; no rows are
            ' read before AddNew.
            sel = "SELECT * FROM Rumsdelar;"
            Dim reco As New ADODB.Recordset
            reco.Open(sel, Conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
            reco.AddNew()
            reco.Fields("Namn").Value = frm.MaxBox1.Text.Trim
            reco.Fields("SkapadNär").Value = Now.ToString
            ' SkapadAv defaults to 0 and is replaced by the user's ID only when someone is logged
            ' in, so an insert without a user records creator 0.
            reco.Fields("SkapadAv").Value = 0
            If progsetting.CurrentUser IsNot Nothing Then
                reco.Fields("SkapadAv").Value = progsetting.CurrentUser.ID
            End If
            reco.Update()
            rum = New rumsdel
            ' The ID is read back from the added row, which stays current after Update, so the
            ' returned object carries the key the database assigned.
            rum.id = reco.Fields("Rumsdel-ID").Value
            rum.Namn = reco.Fields("Namn").Value
            rum.skapadnär = reco.Fields("SkapadNär").Value
            ' skapadav gets the user object itself, which is Nothing when no user is logged in,
            ' while the stored row holds 0 in that case.
            rum.skapadav = progsetting.CurrentUser
            reco.Close()
            reco = Nothing
            Return rum

        Else
            Return Nothing

        End If
    End Function
    
    ''' <summary>
    ''' Follows the same flow as Add_Rumsdel, but for Rondhändelsetyper, reusing frmAddRum with a
    ''' different caption.
    ''' </summary>
    Public Function Add_Händelsetyp() As rondhändelsetyp
        Dim frm As New frmAddRum
        Dim rh As rondhändelsetyp
        Dim sel As String = ""

        frm.BackColor = progsetting.col1
        frm.Button1.BackColor = progsetting.col2
        frm.Button2.BackColor = progsetting.col2
        frm.Text = "Lägg till händelsetyp"
        frm.Conn = Conn
        If frm.ShowDialog() = Windows.Forms.DialogResult.OK Then
            sel = "SELECT * FROM Rondhändelsetyper;"
            Dim reco As New ADODB.Recordset
            reco.Open(sel, Conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
            reco.AddNew()
            reco.Fields("Namn").Value = frm.MaxBox1.Text.Trim
            reco.Fields("SkapadNär").Value = Now.ToString
            reco.Fields("SkapadAv").Value = 0
            If progsetting.CurrentUser IsNot Nothing Then
                reco.Fields("SkapadAv").Value = progsetting.CurrentUser.ID
            End If
            reco.Update()
            ' The constructor takes the name first and the ID second, both read back from the row
            ' after Update.
            rh = New rondhändelsetyp(reco.Fields("Namn").Value, reco.Fields("Rondhändelsetyp-ID").Value)
            rh.skapadnär = reco.Fields("SkapadNär").Value
            rh.skapadav = progsetting.CurrentUser
            reco.Close()
            Return rh

        Else
            Return Nothing

        End If
    End Function
 
    ''' <summary>
    ''' Unlike the recordset-based adds, builds a nyckeltyp in memory and lets its Save method write
    ''' it. Returns the object when Save reports True, and Nothing both on cancel and on a False
    ''' from Save, so callers cannot tell the two apart.
    ''' </summary>
    Public Function Add_Nyckeltyp() As nyckeltyp
        Dim frm As New frmAddRum
        frm.BackColor = progsetting.col1
        frm.Button1.BackColor = progsetting.col2
        frm.Button2.BackColor = progsetting.col2

        frm.Text = "Lägg till nyckeltyp"
        frm.Conn = Conn
        If frm.ShowDialog() = Windows.Forms.DialogResult.OK Then
            Dim nt As New nyckeltyp
            ' id and låstav start at 0. Here skapadav holds the user's numeric ID (0 with no user)
            ' rather than a user object as in Add_Rumsdel.
            nt.id = 0
            nt.namn = frm.MaxBox1.Text.Trim
            nt.skapadav = 0
            If progsetting.CurrentUser IsNot Nothing Then
                nt.skapadav = progsetting.CurrentUser.ID
            End If
            nt.skapadnär = DateTime.Now
            nt.låstav = 0
            If nt.Save(Conn) Then
                Return nt
            Else
                Return Nothing
            End If
        Else
            Return Nothing

        End If
    End Function
    
    ''' <summary>
    ''' Renames a key type after checking that no other key type already has the name. Returns
    ''' Nothing on cancel, on a duplicate name, or when saving fails.
    ''' </summary>
    Public Function Change_Nyckeltyp(nt As nyckeltyp) As nyckeltyp
        Dim frm As New frmAddRum
        Dim sel As String = ""
        frm.BackColor = progsetting.col1
        frm.Button1.BackColor = progsetting.col2
        frm.Button2.BackColor = progsetting.col2

        frm.Text = "Ändra nyckeltyp"
        ' The box is prefilled with the current name, so confirming without edits keeps it.
        frm.MaxBox1.Text = nt.namn
        frm.Conn = Conn
        If frm.ShowDialog() = Windows.Forms.DialogResult.OK Then
            ' Single quotes in the typed name are doubled so the name forms one SQL string
            ' literal, e.g. O'Hara becomes 'O''Hara'. Excluding the key type's own ID lets it keep
            ' its current name without being reported as a duplicate.
            sel = "SELECT * FROM Nyckeltyper WHERE Namn = '" & Replace(frm.MaxBox1.Text.Trim, "'", "''") & "' AND [Nyckeltyp-ID] <> " & nt.id & ";"
            Dim reco As New ADODB.Recordset
            reco.Open(sel, Conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
            ' Any row here means a different key type already uses the name, and the object is
            ' left unchanged.
            If Not reco.EOF Then
                MsgBox("Det finns en annan nyckeltyp med detta namn." & nl & _
                       "Ni kan inte ha flera nyckeltyper med samma namn.", MsgBoxStyle.Exclamation, "Ändra nyckeltyp")
                reco.Close()
                Return Nothing
            Else
                reco.Close()
                ' The name is assigned before Save, so if Save returns False the object still
                ' carries the new name although Nothing is returned.
                nt.namn = frm.MaxBox1.Text.Trim
                If nt.Save(Conn) Then
                    Return nt
                Else
                    Return Nothing
                End If
            End If
        Else
            Return Nothing

        End If
    End Function

    ''' <summary>
    ''' Renames a room in table Rum using two queries. The first checks for another room with the
    ''' same trimmed name; the second fetches the room's own row by Rum-ID and writes the new name.
    ''' The passed rum is changed in place and returned, while cancel or a duplicate returns Nothing
    ''' and writes nothing.
    ''' </summary>
    Public Function Change_Rum(rum As rum) As rum
        Dim frm As New frmAddRum
        Dim sel As String = ""
        frm.Text = "Ändra rum"
        frm.MaxBox1.Text = rum.Namn
        frm.Conn = Conn
        If frm.ShowDialog() = Windows.Forms.DialogResult.OK Then
            ' Example: renaming room 4 to Kök when room 9 is already Kök finds room 9's row and
            ' stops. Renaming room 4 to its own current name finds nothing, because [Rum-ID] <> 4
            ' filters it out, so the update goes ahead.
            sel = "SELECT * FROM Rum WHERE Namn = '" & Replace(frm.MaxBox1.Text.Trim, "'", "''") & "' AND [Rum-ID] <> " & rum.id & ";"
            Dim reco As New ADODB.Recordset
            reco.Open(sel, Conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
            If Not reco.EOF Then
                MsgBox("Det finns ett annat rum med detta namn." & nl & _
                       "Ni kan inte ha flera rum med samma namn.", MsgBoxStyle.Exclamation, "Ändra rum")
                reco.Close()
                Return Nothing
            Else
                reco.Close()
                ' The check recordset is closed and a new one is opened on the single row to edit.
                ' rum.id must match an existing row, since the name is written to the row the
                ' cursor sits on.
                sel = "SELECT * FROM Rum WHERE [Rum-ID] = " & rum.id & ";"
                reco = New ADODB.Recordset
                reco.Open(sel, Conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                reco.Fields("Namn").Value = frm.MaxBox1.Text.Trim
                reco.Update()
                reco.Close()
                ' The caller's object is changed only after the database Update, so it mirrors
                ' what was stored.
                rum.Namn = frm.MaxBox1.Text.Trim
                Return rum
            End If
        Else
            Return Nothing

        End If
    End Function

    ''' <summary>
    ''' Uses the same check-then-update steps as Change_Rum, applied to Rumsdelar and keyed by
    ''' [Rumsdel-ID].
    ''' </summary>
    Public Function Change_Rumsdel(rum As rumsdel) As rumsdel
        Dim frm As New frmAddRum
        Dim sel As String = ""
        frm.Text = "Ändra rumsdel"
        frm.MaxBox1.Text = rum.Namn
        frm.Conn = Conn
        If frm.ShowDialog() = Windows.Forms.DialogResult.OK Then
            sel = "SELECT * FROM Rumsdelar WHERE Namn = '" & Replace(frm.MaxBox1.Text.Trim, "'", "''") & "' AND [Rumsdel-ID] <> " & rum.id & ";"
            Dim reco As New ADODB.Recordset
            reco.Open(sel, Conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
            If Not reco.EOF Then
                MsgBox("Det finns en annan rumsdel med detta namn." & nl & _
                       "Ni kan inte ha flera rumsdelar med samma namn.", MsgBoxStyle.Exclamation, "Ändra rumsdel")
                reco.Close()
                Return Nothing
            Else
                reco.Close()
                sel = "SELECT * FROM Rumsdelar WHERE [Rumsdel-ID] = " & rum.id & ";"
                reco = New ADODB.Recordset
                reco.Open(sel, Conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                reco.Fields("Namn").Value = frm.MaxBox1.Text.Trim
                reco.Update()
                reco.Close()
                rum.Namn = frm.MaxBox1.Text.Trim
                Return rum
            End If
        Else
            Return Nothing

        End If
    End Function

    ''' <summary>
    ''' Edits the name and description of an equipment row. Only the name is checked for uniqueness,
    ''' so two items may share a description. Both values are trimmed before they are written and
    ''' copied onto utr.
    ''' </summary>
    Public Function Change_Utrustning(utr As utrustning) As utrustning
        Dim frm As New frmAddUtr
        Dim sel As String = ""
        frm.Text = "Ändra utrustning"
        frm.BackColor = progsetting.col1
        frm.Button1.BackColor = progsetting.col2
        frm.Button2.BackColor = progsetting.col2

        frm.MaxBox1.Text = utr.Namn
        frm.MaxBox2.Text = utr.beskrivning
        If frm.ShowDialog() = Windows.Forms.DialogResult.OK Then
            sel = "SELECT * FROM Utrustning WHERE Namn = '" & Replace(frm.MaxBox1.Text.Trim, "'", "''") & "' AND [Utrustning-ID] <> " & utr.id & ";"
            Dim reco As New ADODB.Recordset
            reco.Open(sel, Conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
            If Not reco.EOF Then
                MsgBox("Det finns en annan utrustning med detta namn." & nl & _
                       "Ni kan inte ha flera utrustningar med samma namn.", MsgBoxStyle.Exclamation, "Ändra utrustning")
                reco.Close()
                Return Nothing
            Else
                reco.Close()
                sel = "SELECT * FROM Utrustning WHERE [Utrustning-ID] = " & utr.id & ";"
                reco = New ADODB.Recordset
                reco.Open(sel, Conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                reco.Fields("Namn").Value = frm.MaxBox1.Text.Trim
                ' Beskrivning is written in the same Update call as Namn.
                reco.Fields("Beskrivning").Value = frm.MaxBox2.Text.Trim
                reco.Update()
                reco.Close()
                utr.Namn = frm.MaxBox1.Text.Trim
                utr.beskrivning = frm.MaxBox2.Text.Trim
                Return utr
            End If
        Else
            Return Nothing

        End If
    End Function
    ''' <summary>
    ''' Uses the same check-then-update steps as Change_Rum for Rondhändelsetyper. The key is read
    ''' through utr.ID while the name lives in utr.namn.
    ''' </summary>
    Public Function Change_Rondhändelsetyp(utr As rondhändelsetyp) As rondhändelsetyp
        Dim frm As New frmAddRum
        Dim sel As String

        sel = ""
        frm.Text = "Ändra ronderingshändelse"
        frm.BackColor = progsetting.col1
        frm.Button1.BackColor = progsetting.col2
        frm.Button2.BackColor = progsetting.col2

        frm.MaxBox1.Text = utr.namn
        If frm.ShowDialog() = Windows.Forms.DialogResult.OK Then
            sel = "SELECT * FROM Rondhändelsetyper WHERE Namn = '" & Replace(frm.MaxBox1.Text.Trim, "'", "''") & "' AND [Rondhändelsetyp-ID] <> " & utr.ID & ";"
            Dim reco As New ADODB.Recordset
            reco.Open(sel, Conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
            If Not reco.EOF Then
                MsgBox("Det finns en annan ronderingshändelse med detta namn." & nl & _
                       "Ni kan inte ha flera händelser med samma namn.", MsgBoxStyle.Exclamation, "Ändra ronderingshändelse")
                reco.Close()
                reco = Nothing
                Return Nothing
            Else
                reco.Close()
                sel = "SELECT * FROM Rondhändelsetyper WHERE [Rondhändelsetyp-ID] = " & utr.ID & ";"
                reco = New ADODB.Recordset
                reco.Open(sel, Conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                reco.Fields("Namn").Value = frm.MaxBox1.Text.Trim
                reco.Update()
                reco.Close()
                reco = Nothing
                utr.namn = frm.MaxBox1.Text.Trim
                Return utr
            End If
        Else
            Return Nothing

        End If

    End Function
    
    ''' <summary>
    ''' Opens frmRumperTyp so the user can tick which rooms of rumcoll belong to each type in
    ''' typcoll for a chosen property, and returns the form's uppdhocoll after OK. Cancel returns
    ''' the new empty Collection, not Nothing, so callers can iterate the result either way.
    ''' </summary>
    Public Function Fördelarumpertyp(typcoll As cl_skapa.TypCollection, rumcoll As RumsTypCollection) As Collection
        Dim frm As New frmRumperTyp
        Dim coll As New Collection
        Dim sel As String = ""
        Dim freg As cl_skapa.Fastighet

        frm.BackColor = progsetting.col2
        frm.Text = "Rum per hyresobjekttyp"
        frm.Label1.Text = "Kryssa för de rum som skall ingå i respektive hyresobjekttyp." & nl & _
            "Välj i vilken fastighet detta skall utföras. Tryck därefter på 'Spara'."
        frm.Label2.Text = "Alla hyresobjekt av en viss typ kommer få markerade rum tilldelade." & nl & _
            "Om Ni vill, kan Ni sedan ta bort eller lägga till rum på respektive hyresobjekt."
        frm.Label4.Text = "Rum som skall ingå i typen:"
        frm.Panel1.BackColor = progsetting.col1
        frm.Panel2.BackColor = progsetting.col1
        frm.Button1.BackColor = progsetting.col1
        frm.Button3.BackColor = progsetting.col2
        frm.rumcoll = rumcoll
        frm.typcoll = typcoll
        frm.Conn = Conn
        ' A synthetic entry labelled [Alla] with ID -1 is added first, so index 0 is always this
        ' entry rather than a real property.
        freg = New cl_skapa.Fastighet("[Alla]", "", Nothing)
        freg.ID = -1
        frm.ComboBox1.Items.Add(freg)
        ' With a logged-in user, only properties whose owner has an AnvÅtkomst row for that user
        ' with Åtkomst = -1 are listed. Without a user, every property is listed. Both queries
        ' sort by number, then name.
        If progsetting.CurrentUser IsNot Nothing Then
            sel = "SELECT AnvÅtkomst.[Användar-ID], AnvÅtkomst.Åtkomst, Fastigheter.*"
            sel += " FROM Fastigheter INNER JOIN AnvÅtkomst ON Fastigheter.[Fastighetsägare-ID] = AnvÅtkomst.[Fastighetsägare-ID]"
            sel += " WHERE (((AnvÅtkomst.[Användar-ID])=" & progsetting.CurrentUser.ID & ") AND ((AnvÅtkomst.Åtkomst)=-1))"
            sel += " ORDER BY Fastigheter.Fastighetsnummer, Fastigheter.Fastighetsnamn;"
        Else
            sel = "SELECT * FROM Fastigheter ORDER BY Fastighetsnummer, Fastighetsnamn;"
        End If
        Dim reco As New ADODB.Recordset
        reco.Open(sel, Conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
        While Not reco.EOF
            freg = New cl_skapa.Fastighet(reco.Fields("Fastighetsnummer").Value, reco.Fields("Fastighetsnamn").Value, Nothing)
            freg.ID = reco.Fields("Fastighets-ID").Value
            frm.ComboBox1.Items.Add(freg)
            reco.MoveNext()
        End While
        reco.Close()
        ' Index 0 is selected only when at least one real property was added. With just [Alla],
        ' the combo is left with no selection.
        If frm.ComboBox1.Items.Count > 1 Then frm.ComboBox1.SelectedIndex = 0
        ' Visa is called after rumcoll, typcoll, Conn and the combo are all set, and before the
        ' dialog is shown.
        frm.Visa()
        If frm.ShowDialog() = Windows.Forms.DialogResult.OK Then
            coll = frm.uppdhocoll
        End If
        Return coll
    End Function

    ''' <summary>
    ''' Equipment counterpart of Fördelarumpertyp on the same form. It passes the collection as
    ''' utrcoll, also hands over progsetting, and calls Visautr instead of Visa. The property list,
    ''' the [Alla] entry and the return rules are the same.
    ''' </summary>
    Public Function Fördelautrpertyp(typcoll As cl_skapa.TypCollection, rumcoll As UtrustningsColl) As Collection
        Dim frm As New frmRumperTyp
        Dim coll As New Collection
        Dim sel As String = ""
        Dim freg As cl_skapa.Fastighet

        frm.BackColor = progsetting.col2
        frm.Text = "Utrustning per hyresobjekttyp"
        frm.Label1.Text = "Kryssa för den utrustning som skall ingå i respektive hyresobjekttyp." & nl & _
            "Välj i vilken fastighet detta skall utföras. Tryck därefter på 'Spara'."
        frm.Label2.Text = "Alla hyresobjekt av en viss typ kommer få markerad utrustning tilldelade." & nl & _
            "Om Ni vill, kan Ni sedan ta bort eller lägga till utrustning på respektive hyresobjekt."
        frm.Label4.Text = "Utrustning som skall ingå i typen:"
        frm.Panel1.BackColor = progsetting.col1
        frm.Panel2.BackColor = progsetting.col1
        frm.Button1.BackColor = progsetting.col1
        frm.Button2.BackColor = progsetting.col2
        frm.Button3.BackColor = progsetting.col2
        ' Button2 is made visible only when progsetting.company equals one fixed company name;
        ' otherwise it keeps the visibility the form gives it.
        If progsetting.company = "Företaget AB" Then
            frm.Button2.Visible = True
        End If
        frm.progsettings = progsetting
        frm.utrcoll = rumcoll
        frm.typcoll = typcoll
        frm.Conn = Conn
        freg = New cl_skapa.Fastighet("[Alla]", "", Nothing)
        freg.ID = -1
        frm.ComboBox1.Items.Add(freg)
        If progsetting.CurrentUser IsNot Nothing Then
            sel = "SELECT AnvÅtkomst.[Användar-ID], AnvÅtkomst.Åtkomst, Fastigheter.*"
            sel += " FROM Fastigheter INNER JOIN AnvÅtkomst ON Fastigheter.[Fastighetsägare-ID] = AnvÅtkomst.[Fastighetsägare-ID]"
            sel += " WHERE (((AnvÅtkomst.[Användar-ID])=" & progsetting.CurrentUser.ID & ") AND ((AnvÅtkomst.Åtkomst)=-1))"
            sel += " ORDER BY Fastigheter.Fastighetsnummer, Fastigheter.Fastighetsnamn;"
        Else
            sel = "SELECT * FROM Fastigheter ORDER BY Fastighetsnummer, Fastighetsnamn;"
        End If
        Dim reco As New ADODB.Recordset
        reco.Open(sel, Conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
        While Not reco.EOF
            freg = New cl_skapa.Fastighet(reco.Fields("Fastighetsnummer").Value, reco.Fields("Fastighetsnamn").Value, Nothing)
            freg.ID = reco.Fields("Fastighets-ID").Value
            frm.ComboBox1.Items.Add(freg)
            reco.MoveNext()
        End While
        reco.Close()
        If frm.ComboBox1.Items.Count > 1 Then frm.ComboBox1.SelectedIndex = 0
        frm.Visautr()
        If frm.ShowDialog() = Windows.Forms.DialogResult.OK Then
            coll = frm.uppdhocoll
        End If
        Return coll
    End Function
    ''' <summary>
    ''' Returns the Gradering name joined to a Rumomdömme row for a room, or an empty string. The
    ''' branch is chosen by which IDs are positive, tested in order: hoid with rumid, then hoid with
    ''' utrid, then faid with rumid. Example: hoid 5, faid 7, rumid 3 uses the rental-object query
    ''' and ignores faid, while hoid 0, faid 7, rumid 3 uses the property query.
    ''' </summary>
    Public Function HämtasenasteOmdöme(cn As ADODB.Connection, hoid As Long, faid As Long, rumid As Long, utrid As Long) As String
        Dim sel As String = ""
        Dim reco As ADODB.Recordset
        Dim value As String = ""
        If hoid > 0 And rumid > 0 Then
            sel = "SELECT Rumomdömme.*, Gradering.Namn, Gradering.Ordning"
            sel += " FROM Rumomdömme INNER JOIN Gradering ON Rumomdömme.[Gradering-ID] = Gradering.[Gradering-ID]"
            sel += " WHERE (((Rumomdömme.[Rum-ID])=" & rumid & ") AND ((Rumomdömme.[Hyresobjekt-ID])=" & hoid & "));"
            reco = New ADODB.Recordset
            reco.Open(sel, cn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
            ' Only the first returned row is read. The query has no ORDER BY, so when several rows
            ' match, the database decides which comes first.
            If Not reco.EOF Then
                ' A failing read, such as a null Namn that cannot become a String, is swallowed
                ' and leaves value empty.
                Try
                    value = reco.Fields("Namn").Value
                Catch ex As Exception

                End Try
            End If
            reco.Close()
            reco = Nothing
            Return value
        ElseIf hoid > 0 And utrid > 0 Then
            Return value
        ElseIf faid > 0 And rumid > 0 Then
            sel = "SELECT Rumomdömme.*, Gradering.Namn, Gradering.Ordning"
            sel += " FROM Rumomdömme INNER JOIN Gradering ON Rumomdömme.[Gradering-ID] = Gradering.[Gradering-ID]"
            sel += " WHERE (((Rumomdömme.[Rum-ID])=" & rumid & ") AND ((Rumomdömme.[Fastighet-ID])=" & faid & "));"
            reco = New ADODB.Recordset
            reco.Open(sel, cn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
            If Not reco.EOF Then
                Try
                    value = reco.Fields("Namn").Value
                Catch ex As Exception

                End Try
            End If
            reco.Close()
            reco = Nothing
            Return value
        Else
            Return value
        End If
    End Function
End Class
