' Reads single rows through ADODB recordsets on the class's Conn or connobj connection. It either
' refreshes fields of an object passed in (Kategori, dokumenttyp, Typ, dokument) or builds a new
' one (borgen, Andrahandsuthyrning). The dialog methods set up the AddKategori or Postit form,
' show it modally, and on OK copy the entered values into an object. That object is stored through
' its own Save or by writing a Komihåg recordset directly. Each lookup puts an ID into the SQL
' text, reads only when the recordset is not at EOF, and closes it before returning.
Imports System.Data.OleDb
Imports Adint
Imports System.IO
Imports Aspose
Imports Microsoft.VisualBasic.CallType
Imports Aspose.Words
Imports Aspose.Words.Tables

Partial Public Class Class1

    ''' <summary>
    ''' Copies Kategorinamn and Konto from the matching Kategorier row onto kat and returns it. When
    ''' no row matches, kat comes back with the values it already had.
    ''' </summary>
    Function LäsOmKategori(ByVal kat As Kategori) As Kategori
        Dim sql As String = ""
        ' The ID is concatenated into the SQL text, so the query selects at most the rows with
        ' that exact key value.
        sql = "SELECT [Kategori-ID], Kategorinamn, Konto, FörlKonto FROM Kategorier WHERE [Kategori-ID] = " & kat.KategoriID & ";"
        Dim rs As New ADODB.Recordset
        rs.Open(sql, Conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
        ' On an unknown ID no field is assigned, which callers cannot tell apart from a row whose
        ' values equal the old ones.
        If rs.EOF = False Then
            kat.Namn = rs.Fields("Kategorinamn").Value
            kat.Konto = rs.Fields("Konto").Value
        End If
        ' Closed on both the found and not-found paths, before the single return.
        rs.Close()
        Return kat
    End Function
    ''' <summary>
    ''' Same pattern as LäsOmKategori for the Dokumenttyp table. Only namn is refreshed from the
    ''' Namn column, and dt is returned either way.
    ''' </summary>
    Function LäsOmdokumenttyp(ByVal dt As dokumenttyp) As dokumenttyp
        Dim sql As String = ""
        sql = "SELECT * FROM Dokumenttyp WHERE [Dokumenttyp-ID] = " & dt.id & ";"
        Dim rs As New ADODB.Recordset
        rs.Open(sql, Conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
        If rs.EOF = False Then
            dt.namn = rs.Fields("Namn").Value
        End If
        rs.Close()
        Return dt
    End Function
    ''' <summary>
    ''' Same pattern for HyresobjektTyper. Only Namn is refreshed, from Typnamn, and typ is returned
    ''' either way.
    ''' </summary>
    Function LäsOmTyp(ByVal typ As Typ) As Typ
        Dim sql As String = ""
        sql = "SELECT [Typ-ID], Typnamn FROM HyresobjektTyper WHERE [Typ-ID] = " & typ.TypID & ";"
        Dim rs As New ADODB.Recordset
        rs.Open(sql, Conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
        If rs.EOF = False Then
            typ.Namn = rs.Fields("Typnamn").Value
        End If
        rs.Close()
        Return typ
    End Function
    ''' <summary>
    ''' Builds a new borgen from the Borgen row of the avtal, then resolves up to two people with
    ''' separate queries against Borgensmän, using the IDs stored in that row. Returns Nothing when
    ''' no Borgen row exists or when anything in the person lookups throws.
    ''' </summary>
    Function LäsomBorgen(ByVal avt As avtal) As borgen
        Dim sql As String = ""
        sql = "SELECT * FROM Borgen WHERE [Avtals-ID] = " & avt.ID & ";"
        Dim rs As New ADODB.Recordset
        rs.Open(sql, Conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
        Dim borg As borgen
        Dim rs2 As ADODB.Recordset
        Dim hg As hyresgäst
        ' If several Borgen rows share the Avtals-ID, only the first one the recordset returns is
        ' used.
        If rs.EOF = False Then
            borg = New borgen
            borg.kommentar = rs.Fields("Kommentar").Value
            borg.tom = rs.Fields("Tom").Value
            ' Both slots start as Nothing, so an ID with no Borgensmän row leaves that slot empty
            ' instead of failing.
            borg.borgensman1 = Nothing
            borg.borgensman2 = Nothing
            ' The Try covers only the person lookups. A caught exception discards the whole
            ' borgen, and execution still continues to rs.Close below, because the Catch does not
            ' rethrow.
            Try
                ' The first ID is always queried. The second is queried only when it is greater
                ' than zero.
                sql = "SELECT * FROM Borgensmän WHERE [Borgensman-ID] = " & rs.Fields("Borgensman1-ID").Value & ";"
                rs2 = New ADODB.Recordset
                rs2.Open(sql, Conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                If rs2.EOF = False Then
                    ' HyresgästID is taken from the Borgen row's ID column. The remaining contact
                    ' fields come from the Borgensmän row.
                    hg = New hyresgäst(rs2.Fields("Namn").value)
                    hg.HyresgästID = rs.Fields("Borgensman1-ID").Value
                    hg.Personnummer = rs2.Fields("Personnummer").Value
                    hg.Hemtelefon = rs2.Fields("Telefon").Value
                    hg.Mobil = rs2.Fields("Mobil").Value
                    hg.epost = rs2.Fields("epost").value
                    hg.Adress = Nothing
                    ' An HG_Adress is created only when Adress is non-empty, and it receives hg as
                    ' its owner. With an empty Adress, Postnr and Ort are not read and Adress
                    ' stays Nothing.
                    If rs2.Fields("Adress").Value <> "" Then
                        Dim adr As New HG_Adress(rs2.Fields("Adress").Value, rs2.Fields("Postnr").Value, rs2.Fields("Ort").Value, hg)
                        hg.Adress = adr
                    End If
                    borg.borgensman1 = hg
                End If
                rs2.Close()
                ' A value of 0 or less means there is no second person. For example,
                ' Borgensman2-ID = 0 skips the query and leaves borgensman2 Nothing.
                If rs.Fields("Borgensman2-ID").Value > 0 Then
                    sql = "SELECT * FROM Borgensmän WHERE [Borgensman-ID] = " & rs.Fields("Borgensman2-ID").Value & ";"
                    rs2 = New ADODB.Recordset
                    rs2.Open(sql, Conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                    If rs2.EOF = False Then
                        ' hg is given a fresh instance, so borgensman1 keeps the object built for
                        ' the first person.
                        hg = New hyresgäst(rs2.Fields("Namn").value)
                        hg.HyresgästID = rs.Fields("Borgensman2-ID").Value
                        hg.Personnummer = rs2.Fields("Personnummer").Value
                        hg.Hemtelefon = rs2.Fields("Telefon").Value
                        hg.Mobil = rs2.Fields("Mobil").Value
                        hg.epost = rs2.Fields("epost").value
                        hg.Adress = Nothing
                        If rs2.Fields("Adress").Value <> "" Then
                            Dim adr As New HG_Adress(rs2.Fields("Adress").Value, rs2.Fields("Postnr").Value, rs2.Fields("Ort").Value, hg)
                            hg.Adress = adr
                        End If
                        borg.borgensman2 = hg
                    End If
                    rs2.Close()
                    rs2 = Nothing
                End If
            Catch ex As Exception
                ' The caller sees the same Nothing as for a missing Borgen row.
                borg = Nothing
            End Try
            ' Reached after both normal completion and a caught exception.
            rs.Close()
            Return borg
        Else
            rs.Close()
            Return Nothing
        End If
    End Function
    ''' <summary>
    ''' Builds an Andrahandsuthyrning from the first Andrahand row of the avtal and links it back to
    ''' avt. Returns Nothing when the avtal has no such row.
    ''' </summary>
    Function LäsomAndrahand(ByVal avt As avtal, ByVal hgcol As HGCollection) As Andrahandsuthyrning
        Dim sql As String = ""
        sql = "SELECT * FROM Andrahand WHERE [Avtals-ID] = " & avt.ID & ";"
        Dim rs As New ADODB.Recordset
        rs.Open(sql, Conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
        Dim rs2 As ADODB.Recordset
        Dim hg As hyresgäst
        Dim aht As Andrahandsuthyrning
        If rs.EOF = False Then
            aht = New Andrahandsuthyrning
            aht.avtal = avt
            ' The tenant is not queried. It is picked by ID from hgcol, so hgcol must already hold
            ' the people loaded for this database; the result is whatever GetObjektFromID returns
            ' for that ID.
            aht.andrahandhyresgäst = hgcol.GetObjektFromID(rs.Fields("Andrahandshyresgäst-ID").value)
            aht.anteckning = rs.Fields("Kommentar").Value
            aht.from = rs.Fields("from").Value
            aht.tom = rs.Fields("tom").Value
            rs.Close()
            Return aht
        Else
            rs.Close()
            Return Nothing
        End If
    End Function
    ''' <summary>
    ''' Fills dok from its Dokument row and returns it. Without a matching row, dok comes back with
    ''' its previous values.
    ''' </summary>
    Function LäsOmDok(ByVal dtcol As dokumenttypcoll, ByVal dok As dokument) As dokument
        Dim sql As String = ""
        sql = "SELECT * FROM Dokument WHERE [Dokument-ID] = " & dok.id & ";"
        Dim rs As New ADODB.Recordset
        rs.Open(sql, Conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
        If rs.EOF = False Then
            ' The type is resolved from the preloaded dtcol rather than by a query, so it is the
            ' shared dokumenttyp instance for that ID.
            dok.typ = dtcol.GetObjektFromID(rs.Fields("Dokumenttyp-ID").Value)
            dok.fil = rs.Fields("filnamn").Value
            dok.path = rs.Fields("filpath").Value
            dok.beskrivning = rs.Fields("Beskrivning").Value
            ' Reads back the same key the query filtered on, so dok.id is unchanged.
            dok.id = rs.Fields("Dokument-ID").Value
        End If
        rs.Close()
        Return dok
    End Function
    ''' <summary>
    ''' Edits an existing category in the AddKategori dialog and saves it with kat.Save. Returns kat
    ''' after OK, even when Save reports failure, in which case an error message is shown. Returns
    ''' Nothing when the record check blocks editing or the dialog is cancelled.
    ''' </summary>
    Function Change_Kategori(ByVal kat As Kategori, Optional ByVal ägare As Fastägare = Nothing) As Kategori
        Dim dialog As New AddKategori
        Dim s As String = Chr(13) + Chr(10)
        Dim efterfrågavidbekräftelse As Boolean = False
        ' The lock check and refresh happen only with more than one user. If ÄrPostLåst reports
        ' the record as locked, the dialog is never shown. The cancel branch calls kat.Unlock
        ' under the same user-count condition.
        If progsetting.antalanvändare > 1 Then
            If ÄrPostLåst("Kategorier", kat.KategoriID, progsetting.CurrentUser) = True Then
                Return Nothing
            End If
            kat.Refresh(Conn)
        End If
        ' Colours here are col1 for the form and col2 for the buttons. Add_Kategori uses them the
        ' other way round.
        dialog.BackColor = progsetting.col1
        dialog.Button1.BackColor = progsetting.col2
        dialog.Button2.BackColor = progsetting.col2
        dialog.Text = "Ändra kategori"
        dialog.ägare = ägare
        dialog.Label1.Text = "Ange kategorinamn:"
        dialog.Label2.Visible = True
        dialog.TextBoxX2.Visible = True
        If progsetting.intresseportal = True Then
            dialog.CheckBox2.Visible = True
        End If

        ' Two layouts. With bokaouthyrt on, the GroupBox holding TextBoxX1 and TextBoxX3 shows and
        ' the form is 302 high. Otherwise the buttons move up to the GroupBox's top, the form
        ' shrinks to 221, and the tab order skips the hidden boxes.
        If progsetting.bokaouthyrt = True Then
            dialog.TextBoxX2.TabIndex = 1
            dialog.TextBoxX1.TabIndex = 2
            dialog.TextBoxX3.TabIndex = 3
            dialog.CheckBox1.TabIndex = 4
            dialog.Button1.TabIndex = 5
            dialog.Button2.TabIndex = 6
            dialog.Height = 302
            dialog.GroupBox1.Visible = True
        Else
            dialog.TextBoxX2.TabIndex = 1
            dialog.CheckBox1.TabIndex = 2
            dialog.Button1.TabIndex = 3
            dialog.Button2.TabIndex = 4
            dialog.Button1.Top = dialog.GroupBox1.Top
            dialog.Button2.Top = dialog.GroupBox1.Top
            dialog.Height = 221
        End If

        ' MaxBox1 holds the name. TextBoxX2, TextBoxX1 and TextBoxX3 hold Konto and the two
        ' outhyrt accounts.
        dialog.MaxBox1.Text = kat.Namn
        dialog.TextBoxX2.Text = kat.Konto
        dialog.TextBoxX1.Text = kat.outhyrtkonto_debet
        dialog.TextBoxX3.Text = kat.outhyrtkonto_kredit
        dialog.CheckBox1.Checked = kat.brf
        dialog.CheckBox2.Checked = kat.tamedpåintresseanmälan
        ' The dialog receives the category, settings and connection before ShowDialog, so its own
        ' code can use them while it is open.
        dialog.kat = kat
        dialog.progsetting = progsetting
        dialog.Conn = Conn
        If dialog.ShowDialog() = DialogResult.OK Then
            ' Compared before the assignment below, because that assignment overwrites the old
            ' name. The flag only decides whether the reminder is shown.
            If kat.Namn <> dialog.MaxBox1.Text.Trim Then
                efterfrågavidbekräftelse = True
            End If
            ' All text fields are trimmed before being stored on kat.
            kat.Namn = dialog.MaxBox1.Text.Trim
            kat.Konto = dialog.TextBoxX2.Text.Trim
            kat.outhyrtkonto_debet = dialog.TextBoxX1.Text.Trim
            kat.outhyrtkonto_kredit = dialog.TextBoxX3.Text.Trim
            kat.tamedpåintresseanmälan = dialog.CheckBox2.Checked
            kat.brf = dialog.CheckBox1.Checked
            ' On failure kat already carries the edited values in memory, and the method still
            ' returns it after the message.
            If kat.Save(Conn) = False Then
                MsgBox("Det gick inte spara förändringarna på kategorin." & s & "Försök igen.", vbCritical + vbOKOnly, "Spara")
            Else
                ' The reminder appears only when the intresseportal setting is on and the name
                ' really changed. For example, editing only Konto shows no reminder.
                If progsetting.intresseportal = True And efterfrågavidbekräftelse = True Then
                    MsgBox("Glöm inte att uppdatera Er 'Intresseanmälan för Internet' om Ni vill att det nya kategorinamnet skall gå att välja för sökande. Ni gör detta under Verktyg och Intresseanmälan för Internet och generera om Er intresseanmälan.", MsgBoxStyle.Information, "Skapa kategori")
                End If
            End If
            Return kat
        Else
            If progsetting.antalanvändare > 1 Then
                kat.Unlock(Conn)
            End If
            Return Nothing
        End If
    End Function
    ''' <summary>
    ''' Asks for a name of at most 40 characters, then creates and saves a new område stamped with
    ''' the current time and user. After a Yes, it also attaches the område as a child of överomr.
    ''' Returns Nothing on cancel.
    ''' </summary>
    Function Add_Område(Optional ByVal överomr As område = Nothing) As område
        Dim dialog As New AddKategori
        dialog.Conn = connobj
        Dim sql As String = ""
        ' Hides the category-only controls and compacts the form to 152 high, with both buttons at
        ' 72.
        dialog.CheckBox1.Visible = False
        dialog.Text = "Lägg till område"
        dialog.Label1.Text = "Ange områdesnamn:"
        dialog.Label2.Visible = False
        dialog.TextBoxX2.Visible = False
        dialog.GroupBox1.Visible = False
        dialog.Label3.Visible = False
        dialog.Button1.Top = 72
        dialog.Button2.Top = 72
        dialog.Height = 152
        dialog.MaxBox1.MaxLength = 40
        dialog.MaxBox1.TabIndex = 0
        dialog.Button1.TabIndex = 1
        dialog.Button2.TabIndex = 2
        If dialog.ShowDialog = DialogResult.OK Then
            Dim s As String
            Dim rs As ADODB.Recordset
            s = dialog.MaxBox1.Text
            Dim label As New område
            label.Namn = s
            label.Skapadnär = Now.ToString
            ' SkapadAv stays 0 when no user is logged in.
            label.SkapadAv = 0
            If progsetting.CurrentUser IsNot Nothing Then
                label.SkapadAv = progsetting.CurrentUser.ID
            End If
            label.Låstav = 0
            ' Saved before the parent question, so answering No still leaves the område stored as
            ' a top-level one.
            label.Save(Conn)
            If överomr IsNot Nothing Then
                If MsgBox("Skall området " & label.Namn & " läggas som under område till " & överomr.Namn & "?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, "Underområde") = MsgBoxResult.Yes Then
                    ' The child collection is created on first use.
                    If överomr.bestårav Is Nothing Then
                        överomr.bestårav = New områdescoll
                    End If
                    ' The link is set on both sides, and then only the parent is saved.
                    label.ingåri = överomr
                    överomr.bestårav.Add(label)
                    överomr.Save(Conn)
                End If
            End If
            Add_Område = label
        Else
            Add_Område = Nothing
        End If
    End Function
    ''' <summary>
    ''' Uses the same compact dialog layout as Add_Område, but only builds a språk in memory from
    ''' the untrimmed text. Nothing is written to the database here; a cancel returns Nothing.
    ''' </summary>
    Function Add_Språk() As språk
        Dim dialog As New AddKategori
        Dim sp As språk = Nothing
        dialog.CheckBox1.Visible = False
        dialog.Text = "Lägg till språk"
        dialog.Label1.Text = "Ange språknamn:"
        dialog.Label2.Visible = False
        dialog.TextBoxX2.Visible = False
        dialog.GroupBox1.Visible = False
        dialog.Label3.Visible = False
        dialog.Button1.Top = 72
        dialog.Button2.Top = 72
        dialog.Height = 152
        dialog.MaxBox1.MaxLength = 40
        dialog.MaxBox1.TabIndex = 0
        dialog.Button1.TabIndex = 1
        dialog.Button2.TabIndex = 2
        If dialog.ShowDialog = DialogResult.OK Then
            Dim s As String
            s = dialog.MaxBox1.Text
            sp = New språk
            sp.namn = s
            Return sp
        Else
            Return Nothing
        End If
    End Function
    ''' <summary>
    ''' Creates a category for ägare, or with ägid 0 when no owner is given, and saves it. It can
    ''' also copy the category to the other owners in ägcol, and returns the new object, or Nothing
    ''' on cancel.
    ''' </summary>
    Function Add_Kategori(Optional ByVal ägare As Fastägare = Nothing) As Kategori
        Dim dialog As New AddKategori
        Dim rs As ADODB.Recordset = Nothing, sql As String = ""
        Dim kat As Kategori
        Dim finnsredan As Boolean = False
        Dim hittade As Boolean = False
        Dim namn As String
        Dim sparat As Boolean = False
        dialog.Text = "Lägg till kategori"
        dialog.BackColor = progsetting.col2
        dialog.Button1.BackColor = progsetting.col1
        dialog.Button2.BackColor = progsetting.col1
        dialog.ägare = ägare
        dialog.ägcol = ägcol
        dialog.progsetting = progsetting
        dialog.Label1.Text = "Ange kategorinamn:"
        ' kate marks the dialog as being in create mode, and MaxBox1 allows 50 characters instead
        ' of 40.
        dialog.kate = True
        dialog.MaxBox1.MaxLength = 50
        dialog.MaxBox1.TabIndex = 0
        If progsetting.intresseportal = True Then
            dialog.CheckBox2.Visible = True
        End If

        If progsetting.bokaouthyrt = True Then
            dialog.TextBoxX2.TabIndex = 1
            dialog.TextBoxX1.TabIndex = 2
            dialog.TextBoxX3.TabIndex = 3
            dialog.CheckBox1.TabIndex = 4
            dialog.Button1.TabIndex = 5
            dialog.Button2.TabIndex = 6
            dialog.Height = 302
            dialog.GroupBox1.Visible = True
        Else
            dialog.TextBoxX2.TabIndex = 1
            dialog.CheckBox1.TabIndex = 2
            dialog.Button1.TabIndex = 3
            dialog.Button2.TabIndex = 4
            dialog.Button1.Top = dialog.GroupBox1.Top
            dialog.Button2.Top = dialog.GroupBox1.Top
            dialog.Height = 221
        End If

        ' The dialog gets connobj here, while the save below uses Conn.
        dialog.Conn = connobj
        If dialog.ShowDialog = DialogResult.OK Then
            namn = dialog.MaxBox1.Text
            kat = New Kategori(namn, 0, dialog.TextBoxX2.Text.Trim)
            kat.outhyrtkonto_debet = dialog.TextBoxX1.Text.Trim
            kat.outhyrtkonto_kredit = dialog.TextBoxX3.Text.Trim
            kat.tamedpåintresseanmälan = dialog.CheckBox2.Checked
            kat.ägid = 0
            If ägare IsNot Nothing Then
                kat.ägid = ägare.ID
            End If
            kat.Konto = dialog.TextBoxX2.Text
            kat.outhyrtkonto_debet = dialog.TextBoxX1.Text
            kat.outhyrtkonto_kredit = dialog.TextBoxX3.Text
            kat.brf = dialog.CheckBox1.Checked
            ' Saved before the copy question, so the calling owner's category exists whatever the
            ' answer.
            kat.Save(Conn)

            ' The copy question is asked only when both an owner and ägcol are set and ägcol holds
            ' more than one owner.
            If Not ägare Is Nothing And Not ägcol Is Nothing Then
                If ägcol.Count > 1 Then
                    If MsgBox("Skall denna kategori skapas för de övriga fastighetsägarna också?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Spara kategori") = MsgBoxResult.Yes Then
                        ' Each other owner gets its own copy of the category saved with its own
                        ' ägid. The returned object keeps the calling owner's ägid and KategoriID.
                        For Each ä As Fastägare In ägcol
                            ' Both flags are reset for each owner, so a result from one owner
                            ' never carries over to the next.
                            finnsredan = False
                            hittade = False
                            ' The calling owner is skipped, since it already has kat.
                            If ä.ID <> ägare.ID Then
                                ' An owner that already has a category with the same name gets no
                                ' copy.
                                For Each k As Kategori In ä.kategorier
                                    If k.Namn = kat.Namn Then
                                        finnsredan = True
                                        Exit For
                                    End If
                                Next
                                If Not finnsredan Then
                                    ' A copy also requires that the owner's kontoplan holds an
                                    ' account whose f equals kat.Konto. A kontoplan of Nothing is
                                    ' treated as empty, so that owner is skipped. For example,
                                    ' with Konto "3010", an owner whose plan lacks 3010 gets
                                    ' nothing.
                                    For Each k As konto In If(ä.kontoplan, New KontoColl)
                                        If k.f = kat.Konto Then
                                            hittade = True
                                            Exit For
                                        End If
                                    Next
                                    If hittade Then
                                        Dim nykat As New Kategori(kat.Namn, 0, kat.Konto)
                                        nykat.outhyrtkonto_debet = kat.outhyrtkonto_debet
                                        nykat.outhyrtkonto_kredit = kat.outhyrtkonto_kredit
                                        nykat.tamedpåintresseanmälan = kat.tamedpåintresseanmälan
                                        nykat.brf = kat.brf
                                        nykat.ägid = ä.ID
                                        ' The copy joins the owner's in-memory list only when its
                                        ' Save succeeded.
                                        If nykat.Save(Conn) Then
                                            sparat = False
                                            For Each k As Kategori In ä.kategorier
                                                ' Keeps ä.kategorier ordered by name: the copy goes
                                                ' before the first category whose name compares
                                                ' greater. For example, with "Bod" and "Lokal"
                                                ' present, "Garage" lands before "Lokal". Exit For
                                                ' leaves the loop right after the Insert, before the
                                                ' changed list is enumerated again.
                                                If k.Namn > nykat.Namn Then
                                                    sparat = True
                                                    ä.kategorier.Insert(ä.kategorier.IndexOf(k), nykat)
                                                    Exit For
                                                End If
                                            Next
                                            ' No greater name was found, so the copy belongs at
                                            ' the end.
                                            If Not sparat Then
                                                ä.kategorier.Add(nykat)
                                            End If
                                        End If
                                    End If
                                End If

                            End If
                        Next
                        kat.ägid = ägare.ID
                    End If
                End If

            End If
            ' Shown after every created category while the intresseportal setting is on, whether
            ' or not copies were made.
            If progsetting.intresseportal = True Then
                MsgBox("Glöm inte att uppdatera Er 'Intresseanmälan för Internet' om Ni vill att den nya kategorin skall gå att välja för sökande. Ni gör detta under Verktyg och Intresseanmälan för Internet och generera om Er intresseanmälan.", MsgBoxStyle.Information, "Skapa kategori")
            End If
            Return kat

        Else
            Return Nothing
        End If
    End Function
    ''' <summary>
    ''' Edits a Komihåg note in the Postit dialog and writes the text and date straight to its row.
    ''' Returns åt either way; on cancel it is unchanged.
    ''' </summary>
    Function Change_Postit(ByVal åt As postitlapp) As postitlapp
        Dim dialog As New Postit
        Dim rs As ADODB.Recordset = Nothing, sql As String = ""
        dialog.CheckBox1.Checked = False
        ' An empty datum leaves the checkbox unchecked and the picker at its default value.
        If åt.datum <> "" Then
            ' CDate parses with the current culture, which matches the ToShortDateString format
            ' used when the date is written.
            dialog.DateTimePicker1.Value = CDate(åt.datum)
            dialog.CheckBox1.Checked = True
        End If
        dialog.MaxBox1.Text = åt.beskrivning
        If dialog.ShowDialog = DialogResult.OK Then
            ' An unchecked box stores an empty date, which is what the reopen check above tests
            ' for.
            If dialog.CheckBox1.Checked = False Then
                åt.datum = ""
            Else
                åt.datum = dialog.DateTimePicker1.Value.ToShortDateString.ToString
            End If

            åt.beskrivning = dialog.MaxBox1.Text.Trim
            ' The row is reopened by ID on connobj and updated in place through the optimistic
            ' recordset.
            sql = "SELECT * FROM Komihåg WHERE [Komihåg-ID] = " & åt.id & ";"
            rs = New ADODB.Recordset
            rs.Open(sql, connobj, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
            rs.Fields("Beskrivning").Value = dialog.MaxBox1.Text.Trim
            rs.Fields("Datum").Value = åt.datum
            rs.Update()
            rs.Close()
        End If
        Return åt
    End Function
    ''' <summary>
    ''' Deletes a note's Komihåg row after the user confirms. Returns True only when the row exists
    ''' and the answer is Yes; a missing row or No returns False.
    ''' </summary>
    Function Tabort_Postit(ByVal åt As postitlapp) As Boolean
        Dim sql As String = "SELECT * FROM Komihåg WHERE [Komihåg-ID] = " & åt.id & ";"
        Dim rs As New ADODB.Recordset
        rs.Open(sql, connobj, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
        If rs.EOF = False Then
            If MsgBox("Vill Ni ta bort 'kom ihåg-lappen'?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, "Ta bort") = MsgBoxResult.Yes Then
                rs.Delete()
                ' Closed before the early return, so every path closes the recordset.
                rs.Close()
                Return True
            End If
        End If
        rs.Close()
        Return False
    End Function
    ''' <summary>
    ''' Appends a new Komihåg row from the Postit dialog and returns a matching postitlapp, or
    ''' Nothing on cancel. Unlike Change_Postit, the checkbox is not consulted, so the picker's date
    ''' is always stored.
    ''' </summary>
    Function Add_Postit() As postitlapp
        Dim dialog As New Postit
        Dim rs As ADODB.Recordset
        Dim sql As String = ""
        Dim posit As postitlapp
        If dialog.ShowDialog = DialogResult.OK Then
            ' The whole table is opened only to get an updatable recordset for AddNew.
            sql = "SELECT * FROM Komihåg;"
            rs = New ADODB.Recordset
            rs.Open(sql, connobj, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
            rs.addnew()
            rs.Fields("Beskrivning").Value = dialog.MaxBox1.Text.Trim
            rs.Fields("Datum").Value = dialog.DateTimePicker1.Value.ToShortDateString.ToString
            ' The creation time is stored as text: the short date, a space, then the short time.
            rs.Fields("SkapadNär").Value = Now.ToShortDateString & " " & Now.ToShortTimeString
            rs.Fields("SkapadNär").Value = Now.ToShortDateString & " " & Now.ToShortTimeString
            ' skapadav stays 0 when no user is logged in.
            rs.Fields("skapadav").Value = 0
            If progsetting.CurrentUser IsNot Nothing Then
                rs.Fields("skapadav").Value = progsetting.CurrentUser.ID
            End If
            rs.Update()
            ' After Update, the added row stays the current one, and its autonumber ID is read.
            posit = New postitlapp
            posit.id = rs.Fields("Komihåg-ID").Value
            posit.beskrivning = dialog.MaxBox1.Text.Trim
            posit.datum = dialog.DateTimePicker1.Value.ToShortDateString.ToString
            ' The object gets the user itself, which is Nothing when no one is logged in, while
            ' the row got the ID or 0.
            posit.skapadav = progsetting.CurrentUser
            rs.Close()
            rs = Nothing
            Return posit
        Else
            Return Nothing
        End If
    End Function
    ''' <summary>
    ''' The account is looked up as the account picker (Sök.Visakontoplan) lists it: in the owner's own chart
    ''' when each owner keeps one (egenkontoplan), otherwise, or without an owner, across the Kontoplan table.
    ''' </summary>
    Function FinnsKonto(ByVal kto As String, Optional ByVal ägare As Fastägare = Nothing) As Boolean
        Dim rs As New ADODB.Recordset
        Dim sql As String = ""
        ' The owner's ID goes into the SQL text, while the account value is bound through the ?
        ' parameter below.
        If ägare IsNot Nothing AndAlso progsetting IsNot Nothing AndAlso progsetting.egenkontoplan Then
            sql = "SELECT * FROM Kontoplan WHERE [Fastighetsägare-ID] = " & ägare.ID & " AND Konto = ?;"
        Else
            sql = "SELECT * FROM Kontoplan WHERE Konto = ?;"
        End If

        Dim cmd As New ADODB.Command
        cmd.ActiveConnection = Conn
        cmd.CommandText = sql
        ' The size is at least 1 so that an empty or Nothing kto still binds. For example, kto =
        ' Nothing gives Len 0, size 1 and value "".
        cmd.Parameters.Append(cmd.CreateParameter("Konto", ADODB.DataTypeEnum.adVarWChar, ADODB.ParameterDirectionEnum.adParamInput, Math.Max(1, Len(kto)), If(kto, "")))
        rs.Open(cmd, , ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
        ' Any matching row counts, so True means at least one row was found.
        If rs.EOF = False Then
            rs.Close()
            Return True
        End If
        rs.Close()
        Return False
    End Function
End Class
