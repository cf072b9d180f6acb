' Loads, edits and deletes property and property-owner records through ADODB recordsets on the
' class's shared connection Conn, steered by the settings object progsetting. LäsOmFastighet
' refreshes a property object and its address list from the database. ÄndraFastighet calls it in
' multi-user mode, after a lock check, so the FAInfo dialog starts from current data; on OK it
' copies the dialog fields back and calls Save, and on cancel it unlocks the row. TabortÄG removes
' an owner and everything beneath it inside one transaction, collecting file paths on the way and
' deleting those files only after the commit. Every SQL statement is built by concatenating
' numeric IDs into the text.
Imports ADODB

Partial Public Class Class1


    ''' <summary>
    ''' Refreshes the given object in place and returns the same instance. If no property row
    ''' matches, the header fields keep their old values, but adresser is still replaced by the
    ''' freshly read collection, which may be empty.
    ''' </summary>
    Public Function LäsOmFastighet(fa As Fastighet) As Fastighet
        Dim str As String = ""
        Dim rs As Recordset
        Dim faadr As FastAdrCollection = New FastAdrCollection

        str = "SELECT Fastighetsägare.Namn, Fastigheter.*"
        str = str & " FROM Fastigheter INNER JOIN Fastighetsägare ON Fastigheter.[Fastighetsägare-ID] = Fastighetsägare.[Fastighetsägare-ID]"
        str = str & " WHERE [Fastighets-ID] = " & fa.ID & ";"

        rs = New Recordset
        rs.Open(str, Conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
        If rs.EOF = False Then
            ' Resets the fields that are read conditionally, so a null column in the database
            ' leaves a defined value instead of the cached one.
            fa.adresser = Nothing
            fa.anteckning = ""
            ' Kst starts as the property's ID and is overwritten only when the Kst column is not
            ' null. For example, ID 42 with a null Kst gives Kst 42.
            fa.Kst = rs.Fields("Fastighets-ID").Value
            If rs.Fields("Kst").Value Is System.DBNull.Value = False Then fa.Kst = rs.Fields("Kst").Value
            If rs.Fields("Anteckningar").Value Is System.DBNull.Value = False Then fa.anteckning = rs.Fields("Anteckningar").Value
        End If

        rs.Close()

        ' The ordering by postal code, then town, then street fixes the order in which the dialog
        ' later lists the addresses.
        str = "SELECT * FROM FastighetsAdresser WHERE [Fastighets-ID] = " & fa.ID & " ORDER BY Postnr, Ort, Gata;"
        rs = New Recordset
        rs.Open(str, Conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)

        Do While rs.EOF = False
            Dim FAdress As Fastighetsadress
            ' Gata, Postnr and Ort are passed straight from the row, with an empty string and
            ' False for the last two constructor arguments. Kommun is filled in only when it is
            ' not null.
            FAdress = New Fastighetsadress(rs.Fields("Gata").Value, rs.Fields("Postnr").Value, rs.Fields("Ort").Value, "", False)
            If rs.Fields("Kommun").Value Is System.DBNull.Value = False Then FAdress.Kommun = rs.Fields("Kommun").Value
            ' Each address keeps a back-reference to the property it was read for.
            FAdress.Fastighet = fa
            FAdress.AdressID = rs.Fields("Adress-ID").Value
            FAdress.harhiss = rs.Fields("hiss").Value
            faadr.Add(FAdress)
            rs.MoveNext()
        Loop

        rs.Close()
        fa.adresser = faadr
        Return fa

    End Function

    ''' <summary>
    ''' Shows the edit dialog for property id and returns the saved object on OK. It returns Nothing
    ''' on cancel, or when the row is reported locked. kst decides whether the cost-centre box is
    ''' shown. dbConn goes to the dialog and to the giro checks, while reloading and saving use
    ''' Me.Conn.
    ''' </summary>
    Public Function ÄndraFastighet(id As Fastighet, ByVal dbConn As ADODB.Connection, kst As Boolean) As Fastighet

        Dim dlg As FAInfo = New FAInfo

        Dim tabindex As Integer = 0


        Dim ägare As Fastägare = Nothing

        For Each ägare In Me.ägcol

            dlg.ComboBox1.Items.Add(ägare)
        Next
        dlg.ComboBox1.SelectedItem = id.Ägare
        dlg.ComboBox1.Enabled = True


        ' In multi-user mode only: when ÄrPostLåst reports the row as locked, the dialog is
        ' disposed and Nothing is returned before anything is shown. Otherwise the property is
        ' reloaded so the dialog shows database values.
        If progsetting.antalanvändare > 1 Then
            If ÄrPostLåst("Fastigheter", id.ID, progsetting.CurrentUser) = True Then dlg.Dispose() : Return Nothing
            id = LäsOmFastighet(id)
        End If


        dlg.Text = "Ändra uppgifter"
        dlg.progsettings = progsetting
        dlg.BackColor = progsetting.col1
        dlg.Button1.BackColor = progsetting.col2
        dlg.Button2.BackColor = progsetting.col2
        dlg.Button3.BackColor = progsetting.col2
        dlg.Button4.BackColor = progsetting.col2
        dlg.Button5.BackColor = progsetting.col2
        Dim labelFont As Font = dlg.Label1.Font
        ' tabindex threads the tab order through the optional controls. Each optional block takes
        ' the next indices and advances the counter, so the fixed controls placed later come after
        ' them.
        dlg.MaxBox1.TabIndex = tabindex
        If kst = True Then

            If kst = True Then
                dlg.Label70.Font = New Font(labelFont, FontStyle.Bold)
                dlg.Kst.Visible = True
            End If

            dlg.Label70.Visible = True

            dlg.Kst.Visible = True

            dlg.Kst.TabIndex = tabindex + 1
            tabindex = tabindex + 1
        End If

        ' The base width is 434, widened to 561 only when the taxation group box is shown.
        dlg.Width = 434
        If progsetting.stegversion > 1 Then
            ' The taxation boxes default to "0" and are loaded with the stored values only when
            ' progsetting.company equals one specific name.
            dlg.taxvärde.Text = "0"
            dlg.taxvärde_byggnad.Text = "0"
            dlg.taxvärde_mark.Text = "0"


            If progsetting.company = "Företaget AB" Then
                dlg.GroupBox1.Visible = True

                dlg.Width = 561

                dlg.taxvärde.Text = id.taxvärde
                dlg.taxvärde_byggnad.Text = id.taxvärde_byggnad
                dlg.taxvärde_mark.Text = id.taxvärde_mark
            End If
            dlg.Label3.Visible = True
            dlg.Label4.Visible = True
            dlg.MaxBox3.Visible = True
            dlg.MaxBox4.Visible = True

            dlg.MaxBox3.TabIndex = tabindex + 1
            dlg.MaxBox4.TabIndex = tabindex + 2
            tabindex = tabindex + 2
        End If

        ' With hartf set, the responsible-person combo is shown, and the two buttons and the
        ' dialog height are moved to make room for it.
        If progsetting.hartf = True Then
            dlg.Button1.Top = 384
            dlg.Button2.Top = 384


            dlg.Height = 456


            dlg.Label199.Visible = True
            dlg.ComboBox11.Visible = True

            Dim ansvarigex As ansvarig

            ansvarigex = Nothing

            ansvarigex = New ansvarig
            ansvarigex.användare = Nothing
            ansvarigex.extern = Nothing
            ' The "[INGEN]" entry sits at index 0, with both references Nothing. The "[Användare]"
            ' and "[Externa kontakter]" header entries are also built with both references
            ' Nothing, so choosing any of the three saves no responsible person.
            ansvarigex.namn = "[INGEN]"
            dlg.ComboBox11.Items.Add(ansvarigex)

            If Me.usercoll Is Nothing = False Then
                If usercoll.Count > 0 Then
                    ansvarigex = New ansvarig
                    ansvarigex.användare = Nothing
                    ansvarigex.extern = Nothing
                    ansvarigex.namn = "[Användare]"
                    dlg.ComboBox11.Items.Add(ansvarigex)

                End If

                For Each anv As user In usercoll
                    ansvarigex = New ansvarig
                    ansvarigex.användare = anv
                    dlg.ComboBox11.Items.Add(ansvarigex)
                Next

            End If

            If Me.externcoll Is Nothing = False Then
                If externcoll.Count > 0 Then
                    ansvarigex = New ansvarig
                    ansvarigex.användare = Nothing
                    ansvarigex.extern = Nothing
                    ansvarigex.namn = "[Externa kontakter]"
                    dlg.ComboBox11.Items.Add(ansvarigex)

                End If

                For Each extkont As extkontakt In externcoll
                    ansvarigex = New ansvarig
                    ansvarigex.extern = extkont
                    dlg.ComboBox11.Items.Add(ansvarigex)
                Next

            End If

            ' An internal user takes precedence: ansvarigextern is looked at only when ansvarig is
            ' not positive. If no item matches the stored ID, nothing is selected, and saving then
            ' leaves both IDs at 0.
            If id.ansvarig > 0 Then
                For Each ansvarigex In dlg.ComboBox11.Items
                    ' Header and "[INGEN]" items are skipped here because their användare is
                    ' Nothing.
                    If ansvarigex.användare Is Nothing = False Then
                        If ansvarigex.användare.ID = id.ansvarig Then
                            dlg.ComboBox11.SelectedItem = ansvarigex
                            Exit For
                        End If
                    End If
                Next
            ElseIf id.ansvarigextern > 0 Then
                For Each ansvarigex In dlg.ComboBox11.Items
                    If ansvarigex.extern Is Nothing = False Then
                        If ansvarigex.extern.ID = id.ansvarigextern Then
                            dlg.ComboBox11.SelectedItem = ansvarigex
                            Exit For
                        End If
                    End If
                Next
            Else
                dlg.ComboBox11.SelectedIndex = 0
            End If
        End If

        ' Worked order with kst True and stegversion 2: MaxBox1 0, Kst 1, MaxBox3 2, MaxBox4 3,
        ' MaxBox2 4, ComboTree1 5, Button27 6, then ListView1 8 and Buttons 3, 5, 4, 1, 2 at 9 to
        ' 13.
        dlg.MaxBox2.TabIndex = tabindex + 1

        If progsetting.stegversion > 1 Then
            dlg.ComboTree1.TabIndex = tabindex + 2
            dlg.Button27.TabIndex = tabindex + 3
            tabindex = tabindex + 3
        End If

        dlg.ListView1.TabIndex = tabindex + 2
        dlg.Button3.TabIndex = tabindex + 3
        dlg.Button5.TabIndex = tabindex + 4
        dlg.Button4.TabIndex = tabindex + 5
        dlg.Button1.TabIndex = tabindex + 6
        dlg.Button2.TabIndex = tabindex + 7

        dlg.Conn = dbConn
        dlg.visaområde(id.område)

        dlg.MaxBox1.Text = id.Nr
        dlg.Kst.Text = id.Kst
        dlg.MaxBox2.Text = id.Namn
        dlg.MaxBox3.Text = id.bankgiro
        dlg.MaxBox4.Text = id.plusgiro
        ' The dialog receives the property's own address collection and the property object, and
        ' Visaadresser is called only after both are set.
        dlg.faadr = id.adresser
        dlg.fast = id
        dlg.Visaadresser()

        If dlg.ShowDialog = Windows.Forms.DialogResult.OK Then

            ' On OK, each rental object's address is refreshed from Conn before the dialog fields
            ' are copied back.
            For Each ho As hyresobjekt In id.hocoll
                ho.Adress.Refresh(Conn)

            Next


            id.Nr = dlg.MaxBox1.Text.Trim
            id.Ägare = dlg.ComboBox1.SelectedItem
            ' område is cleared first. With no node selected, or a Tag that fails the cast (the
            ' exception is swallowed), the property is saved without an area.
            id.område = Nothing
            If dlg.ComboTree1.SelectedNode Is Nothing = False Then
                Try
                    Dim omr As område = dlg.ComboTree1.SelectedNode.Tag
                    id.område = omr
                Catch ex As Exception

                End Try

            End If

            id.Kst = dlg.Kst.Text.Trim
            id.Namn = dlg.MaxBox2.Text.Trim
            ' Both responsible IDs are zeroed before the combo is read, so at most one of them is
            ' nonzero afterwards.
            id.ansvarig = 0
            id.ansvarigextern = 0

            If progsetting.hartf = True Then
                If dlg.ComboBox11.SelectedItem Is Nothing = False Then

                    ' SelectedItem is typed Object, so användare and extern are resolved
                    ' late-bound at run time.
                    If dlg.ComboBox11.SelectedItem.användare Is Nothing = False Then
                        id.ansvarig = dlg.ComboBox11.SelectedItem.användare.ID
                    ElseIf dlg.ComboBox11.SelectedItem.extern Is Nothing = False Then
                        id.ansvarigextern = dlg.ComboBox11.SelectedItem.extern.ID
                    End If
                End If
            End If

            If progsetting.stegversion > 1 Then
                id.taxvärde = dlg.taxvärde.Text
                id.taxvärde_byggnad = dlg.taxvärde_byggnad.Text
                id.taxvärde_mark = dlg.taxvärde_mark.Text

                ' A new non-empty bankgiro replaces the old one. Clearing a non-empty one succeeds
                ' only when no agreement on this property's rental objects has bgpg 'bg', 'bgocr'
                ' or 'ag'. Otherwise a warning is shown and the old value is kept, while the rest
                ' of the edit is still saved.
                If id.bankgiro <> dlg.MaxBox3.Text.Trim And dlg.MaxBox3.Text.Trim <> "" Then
                    id.bankgiro = dlg.MaxBox3.Text.Trim
                ElseIf id.bankgiro <> "" And dlg.MaxBox3.Text.Trim = "" Then
                    Dim strs As String
                    strs = "SELECT Avtal.[Avtals-ID], Avtal.bgpg, Fastigheter.[Fastighets-ID], Fastigheter.Bankgiro"
                    strs = strs & " FROM (Avtal INNER JOIN Hyresobjekt ON Avtal.[Hyresobjekt-ID] = Hyresobjekt.[HyresObjekt-ID]) INNER JOIN Fastigheter ON Hyresobjekt.[Fastighets-ID] = Fastigheter.[Fastighets-ID]"
                    strs = strs & " WHERE (((Avtal.bgpg)='bg' Or (Avtal.bgpg)='bgocr' Or (Avtal.bgpg)='ag') AND ((Fastigheter.[Fastighets-ID])=" & id.ID & "));"
                    Dim rs As Recordset = New Recordset
                    rs.Open(strs, dbConn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)

                    If rs.EOF = False Then
                        'Ej möjligt att ta bort bankgiro
                        MsgBox("Ni kan inte ta bort bankgirot från denna fastighet då det finns avtal som skall betalas via bankgiro, bankgiro ocr eller autogiro.", MsgBoxStyle.Exclamation, "Ta bort bankgiro")

                    Else
                        id.bankgiro = ""

                    End If

                    rs.Close()
                    rs = Nothing


                End If


                ' Same rule for plusgiro, checked against agreements with bgpg 'pg' or 'pgocr'.
                If id.plusgiro <> dlg.MaxBox4.Text.Trim And dlg.MaxBox4.Text.Trim <> "" Then
                    id.plusgiro = dlg.MaxBox4.Text.Trim

                ElseIf id.plusgiro <> "" And dlg.MaxBox4.Text.Trim = "" Then
                    Dim strs As String
                    strs = "SELECT Avtal.[Avtals-ID], Avtal.bgpg, Fastigheter.[Fastighets-ID], Fastigheter.Bankgiro"
                    strs = strs & " FROM (Avtal INNER JOIN Hyresobjekt ON Avtal.[Hyresobjekt-ID] = Hyresobjekt.[HyresObjekt-ID]) INNER JOIN Fastigheter ON Hyresobjekt.[Fastighets-ID] = Fastigheter.[Fastighets-ID]"
                    strs = strs & " WHERE (((Avtal.bgpg)='pg' Or (Avtal.bgpg)='pgocr') AND ((Fastigheter.[Fastighets-ID])=" & id.ID & "));"
                    Dim rs As Recordset = New Recordset
                    rs.Open(strs, dbConn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)

                    If rs.EOF = False Then
                        'Ej möjligt att ta bort plusgiro
                        MsgBox("Ni kan inte ta bort plusgirot från denna fastighet då det finns avtal som skall betalas via plsugiro eller plusgiro ocr.", MsgBoxStyle.Exclamation, "Ta bort plusgiro")

                    Else
                        id.plusgiro = ""

                    End If

                    rs.Close()
                    rs = Nothing
                End If
            End If



            ' Save receives Me.Conn, the logging setting and the current user.
            id.Save(Me.Conn, progsetting.loggfunktion, progsetting.CurrentUser)

            dlg.Dispose()
            Return id
        Else

            ' On cancel, in multi-user mode, the row is unlocked through connobj. The dialog is
            ' then disposed and Nothing is returned.
            If progsetting.antalanvändare > 1 Then id.Unlock(connobj)
        End If
        dlg.Dispose()
        Return Nothing
    End Function

    ''' <summary>
    ''' Asks for two confirmations, then deletes the owner and every dependent row beneath it.
    ''' Returns True after the commit, and False when the first prompt is declined or when an error
    ''' rolls everything back.
    ''' </summary>
    Public Function TabortÄG(ByRef id As Fastägare) As Boolean
        Dim answer As MsgBoxResult
        Dim nl As String = vbCrLf
        Dim str As String = ""

        Dim rs As Recordset
        Dim rs2 As Recordset
        Dim rs3 As Recordset
        Dim rs4 As Recordset

        ' Holds the paths of document and notice files. They are deleted from disk only after the
        ' commit succeeds.
        Dim newfilelist As New ArrayList


        answer = MsgBox("Vill Ni verkligen ta bort fastighetsägaren?" & nl & nl & id.Namn, MsgBoxStyle.YesNo + MsgBoxStyle.Question, "Ta bort")

        If answer = MsgBoxResult.Yes Then
            str = "Om man tar bort en fastighetsägare, kommer följande också raderas:" & nl & nl
            str = str & "Alla FASTIGHETER kopplade till fastighetsägaren." & nl
            str = str & "Alla HYRESOBJEKT kopplade till fastigheterna." & nl
            str = str & "Alla AVTAL kopplade till hyresobjekten." & nl
            str = str & "Alla AVIER kopplade till avtalen." & nl & nl

            str = str & "Vill Ni ta bort fastighetsägaren?."

            answer = MsgBox(str, MsgBoxStyle.YesNo + MsgBoxStyle.Question, "Ta bort")
            If answer = MsgBoxResult.Yes Then
                Try

                    ' All row deletions share one transaction, so any failure rolls back every one
                    ' of them. Because files are removed only after the commit, a rollback never
                    ' leaves rows pointing at files that are already gone.
                    Conn.BeginTrans()
                    str = "SELECT * FROM Dokument WHERE [Fastighetsägare-ID] = " & id.ID & ";"
                    rs3 = New Recordset
                    rs3.Open(str, Conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)

                    Do While rs3.EOF = False
                        Try
                            ' The file path is collected and the file is deleted only after
                            ' commit. A file that cannot be deleted does not stop the removal.
                            If rs3.Fields("filpath").Value Is System.DBNull.Value = False Then newfilelist.Add(rs3.Fields("filpath").Value)
                        Catch ex As Exception

                        End Try

                        ' Each loop deletes the current row and then moves on. Children are always
                        ' removed before their parents: addresses and actions before the property,
                        ' agreement rows, additions and notices before the agreement.
                        rs3.Delete(AffectEnum.adAffectCurrent)
                        rs3.MoveNext()
                    Loop

                    rs3.Close()
                    rs3 = Nothing

                    str = "SELECT * FROM Fastigheter WHERE [Fastighetsägare-ID] = " & id.ID & ";"
                    rs = New Recordset
                    rs.Open(str, Conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                    Do While rs.EOF = False
                        str = "SELECT * FROM FastighetsAdresser WHERE [Fastighets-ID] = " & rs.Fields("Fastighets-ID").Value & ";"
                        rs3 = New Recordset
                        rs3.Open(str, Conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)

                        Do While rs3.EOF = False
                            rs3.Delete(AffectEnum.adAffectCurrent)
                            rs3.MoveNext()
                        Loop
                        rs3.Close()

                        ' Actions are deleted twice: by property ID in column fa here, and by
                        ' rental-object ID in column ho inside the next loop.
                        Conn.Execute("DELETE FROM Åtgärder WHERE [fa] = " & rs.Fields("Fastighets-ID").Value)

                        str = "SELECT * FROM Hyresobjekt WHERE [Fastighets-ID] = " & rs.Fields("Fastighets-ID").Value & ";"
                        rs2 = New Recordset
                        rs2.Open(str, Conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                        Do While rs2.EOF = False
                            Conn.Execute("DELETE FROM Åtgärder WHERE [ho] = " & rs2.Fields("Hyresobjekt-ID").Value)
                            str = "SELECT * FROM Avtal WHERE [Hyresobjekt-ID] = " & rs2.Fields("Hyresobjekt-ID").Value & ";"
                            rs3 = New Recordset
                            rs3.Open(str, Conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                            Do While rs3.EOF = False

                                Conn.Execute("DELETE FROM Avtalsrader WHERE [Avtals-ID] = " & rs3.Fields("Avtals-ID").Value)
                                Conn.Execute("DELETE FROM Tillägg WHERE [Avtals-ID] = " & rs3.Fields("Avtals-ID").Value)
                                str = "SELECT * FROM Avier WHERE [Avtals-ID] = " & rs3.Fields("Avtals-ID").Value & ";"
                                rs4 = New Recordset
                                rs4.Open(str, Conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                                Do While rs4.EOF = False
                                    Conn.Execute("DELETE FROM Avirader WHERE [Avi-ID] = " & rs4.Fields("Avi-ID").Value)
                                    ' Notice file paths join the same post-commit deletion list as
                                    ' the document paths.
                                    If rs4.Fields("fil").Value Is System.DBNull.Value = False Then newfilelist.Add(rs4.Fields("fil").Value)
                                    rs4.Delete(AffectEnum.adAffectCurrent)
                                    rs4.MoveNext()
                                Loop
                                rs4.Close()
                                rs3.Delete(AffectEnum.adAffectCurrent)
                                rs3.MoveNext()
                            Loop
                            rs3.Close()
                            rs2.Delete(AffectEnum.adAffectCurrent)
                            rs2.MoveNext()
                        Loop

                        rs2.Close()
                        rs.Delete(AffectEnum.adAffectCurrent)
                        rs.MoveNext()
                    Loop

                    rs.Close()

                    ' Per-owner lookup tables are cleared once all of the owner's properties are
                    ' gone.
                    Conn.Execute("DELETE FROM Kategorier WHERE [Fastighetsägare-ID] = " & id.ID)

                    Conn.Execute("DELETE FROM Kontoplan WHERE [Fastighetsägare-ID] = " & id.ID)
                    Conn.Execute("DELETE FROM Tilläggskoder WHERE [Fastighetsägare-ID] = " & id.ID)
                    Conn.Execute("DELETE FROM Bokföringskonton WHERE [Fastighetsägare-ID] = " & id.ID)

                    str = "SELECT * FROM Fastighetsägare WHERE [Fastighetsägare-ID] = " & id.ID & ";"
                    rs3 = New Recordset
                    rs3.Open(str, Conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)

                    ' The owner row is deleted last. A missing row is not treated as an error.
                    If rs3.EOF = False Then
                        rs3.Delete(AffectEnum.adAffectCurrent)
                    End If
                    rs3.Close()

                    Conn.CommitTrans()
                    ' Runs only after a successful commit. A file that cannot be deleted here is
                    ' skipped.
                    If newfilelist.Count > 0 Then
                        For Each fil As String In newfilelist
                            Try
                                If System.IO.File.Exists(fil) Then System.IO.File.Delete(fil)
                            Catch ex As Exception

                            End Try
                        Next
                    End If

                    Return True
                Catch ex As Exception

                    ' On any error, the recordsets are passed to StängRecordset, the transaction
                    ' is rolled back, and the exception text is shown before False is returned.
                    StängRecordset(rs4)
                    StängRecordset(rs3)
                    StängRecordset(rs2)
                    StängRecordset(rs)
                    Conn.RollbackTrans()
                    MsgBox("Fastighetsägaren gick ej ta bort." & nl & "Ett fel uppstod. Beskrivning: " & ex.Message, MsgBoxStyle.Critical, "Fel")
                    Return False
                End Try

            Else
            End If
        Else
            ' Declining the first prompt returns False here. Declining the second prompt reaches
            ' the end of the Function with no Return, which yields Boolean's default of False.
            Return False


        End If

    End Function

End Class
