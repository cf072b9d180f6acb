' Publishes locally edited interest fields to the customer's web-hosted interest registration, and
' opens and checks the web database connection used to do so. CheckServer opens the shared sqlconn
' once and CheckUser checks a customer number and password over it; both must succeed before the
' other web calls can work. UppdateraInternet renumbers groups and sort order in the local
' Intressefält table through the ADODB conn, reads the visible fields back, and replaces the
' customer's rows in the web field table through sqlconn. It runs only while Ändradefält is set,
' either when the form closes through ButtonX1 or when the wizard steps back from Panel_Import,
' and the flag is cleared afterwards. Closing also removes downloaded but unsaved registrations
' from the web queue.
Imports ADODB.DataTypeEnum
Imports System.Data.SqlClient
Imports cl_skapa

Imports System.Runtime.InteropServices
Imports System.Windows.Forms
Imports System.Data.OleDb
Imports DevComponents.AdvTree.Display
Imports DevComponents.DotNetBar

Partial Public Class frmFel
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Any pending field changes are pushed first. If downloaded registrations remain in
    ''' ListViewEx3, the user must confirm before they are deleted from the web queue by their webid
    ''' and the form closes; Cancel leaves the form open with nothing deleted.
    ''' </summary>
    Private Sub ButtonX1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonX1.Click
        If Ändradefält = True Then
            UppdateraInternet()
            Ändradefält = False
        End If

        If ListViewEx3.Items.Count > 0 Then
            Dim res = MsgBox("Det finns intresseanmälningar kvar som är nedladdade men inte sparade i databasen." & nl & "Dessa kommer tas bort om Ni stänger detta fönster." & nl & nl & "Stäng fönster?", MsgBoxStyle.Question + MsgBoxStyle.OkCancel, "Stäng och ta bort")

            If res = MsgBoxResult.Ok Then
                Dim intres As intresseanmälan
                Dim sql As String = ""
                For Each item As ListViewItem In ListViewEx3.Items

                    intres = DirectCast(item.Tag, intresseanmälan)

                    sql = "DELETE FROM garlalio.Intresse_Kö WHERE [KÖ-ID] = @id;"

                    ' Each row is deleted with its own statement, and the True or False result
                    ' does not change what happens, so the loop runs to the end and the form
                    ' closes either way.
                    If UtförSQLUttryck(sql, sqlconn, New SqlParameter("@id", intres.webid)) = True Then
                    End If

                Next

                Me.Close()
            End If
        Else
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Returns an open reader, or Nothing when the command cannot run for any reason, including a
    ''' closed connection. Callers must test for Nothing and close the reader themselves.
    ''' </summary>
    Public Shared Function ÖppnaSQLTabell(ByVal conn As SqlConnection, ByVal fråga As String) As SqlDataReader

        Dim cmd As SqlCommand
        Dim rdr As SqlDataReader = Nothing

        Try
            cmd = New SqlCommand(fråga, conn)
            rdr = cmd.ExecuteReader()
        Catch ex As Exception
            rdr = Nothing
        End Try

        Return rdr

    End Function

    ''' <summary>
    ''' Runs a statement that returns no rows, with the given parameters, on conn. It returns False
    ''' for any exception and True otherwise, so a DELETE that matches no rows still counts as
    ''' success.
    ''' </summary>
    Private Function UtförSQLUttryck(ByVal uttryck As String, ByVal conn As SqlConnection, ByVal ParamArray parametrar() As SqlParameter) As Boolean

        Dim myCMD As SqlCommand
        myCMD = New SqlCommand(uttryck, conn)
        myCMD.Parameters.AddRange(parametrar)

        Try
            myCMD.ExecuteNonQuery()
        Catch ex As Exception
            Return False
        End Try

        myCMD = Nothing

        Return True

    End Function

    Private Sub UppdateraInternet()
        Dim sql As String = ""

        Dim rs As ADODB.Recordset = Nothing
        Dim rdr As SqlDataReader = Nothing

        Dim Inintressefält As Boolean = False
        Dim grupp As Integer = 0
        Dim counter As Integer = 0

        Dim intrfält As intressefält = Nothing
        Dim misslyckadefält As New ArrayList

        '##### Lägg upp intressefält på Webben  ##########################

        MsgBox("Ni har gjort ändringar på intressefälten och Er 'Intresseanmälan via Internet' kommer nu uppdateras.", MsgBoxStyle.Information, "Skapa")

        Me.Cursor = Cursors.WaitCursor

        'Vi måste ha minst 1 intressefält.
        Inintressefält = False
        ' First pass over the list. Tags starting with "I" are fields and tags starting with "G"
        ' are group headers; counter counts the headers. At least one field is needed before
        ' anything is exported, and every tag must be non-empty for Substring to work.
        If ListViewEx2.Items.Count > 0 Then

            For Each item As ListViewItem In ListViewEx2.Items
                If item.Tag.ToString.Substring(0, 1) = "I" Then
                    Inintressefält = True
                ElseIf item.Tag.ToString.Substring(0, 1) = "G" Then
                    counter += 1
                End If
            Next
        End If

        If Inintressefält = True Then

            Dim sortering As Integer = 1
            grupp = 0

            ' Second pass. Each "G" starts a new group number and restarts the sort position at 1,
            ' and each field gets the current group and its position in that group. Example: the
            ' tags G, I5, I7, G, I2 give field 5 → (1,1), field 7 → (1,2) and field 2 → (2,1).
            ' Fields listed before the first G get group 0.
            For Each item As ListViewItem In ListViewEx2.Items
                'Uppdatera databasen
                If item.Tag.ToString.Substring(0, 1) = "G" Then
                    'Dags för ny grupp
                    sortering = 1
                    grupp += 1
                Else
                    ' The field ID is the tag without its leading letter, so "I12" looks up
                    ' Fält-ID 12.
                    sql = "SELECT * FROM Intressefält WHERE [Fält-ID] = " + item.Tag.ToString.Substring(1, item.Tag.ToString.Length - 1) + ";"
                    rs = New ADODB.Recordset
                    rs.Open(sql, conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                    If rs.EOF = False Then

                        'Vi byter ut grupper och sortering
                        rs.Fields("Gruppering").Value = grupp
                        rs.Fields("Sortering").Value = sortering

                        rs.Update()

                    End If

                    rs.Close()
                    rs = Nothing
                    ' The position advances even when no row was found, so later fields keep the
                    ' place they have in the list.
                    sortering += 1
                End If
            Next

            'kolla rubriker
            Dim intrf As intressefält = Nothing
            Dim intresserubriker As New ArrayList

            ' Only fields with Synlig = -1 are read back, ordered by the group and sort numbers
            ' just written, so they come out in list order.
            sql = "SELECT * FROM Intressefält WHERE Synlig = -1 ORDER BY Gruppering, Sortering ;"
            rs = New ADODB.Recordset
            rs.Open(sql, conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
            If rs.EOF = False Then
                While rs.EOF = False
                    'Lägg till nytt Intressefält.

                    intrf = New intressefält
                    intrf.id = rs.Fields("Fält-ID").Value
                    intrf.label = rs.Fields("Label").Value
                    intrf.grupp = rs.Fields("Gruppering").Value
                    intrf.sort = rs.Fields("Sortering").Value
                    intrf.typ = rs.Fields("Typ").Value
                    intrf.ddval = rs.Fields("DDVal").Value
                    ' The required flag is read from the Visa column.
                    intrf.krav = rs.Fields("Visa").Value

                    intresserubriker.Add(intrf)

                    rs.MoveNext()
                End While

            End If

            rs.Close()
            rs = Nothing


            'Vi måste uppdatera rubirk. information. Om vi har mer än 1 rubrik måste vi skapa. 
            If counter > 1 Then
                Dim rubriker As String = progsetting.intresseportal_rubriker
                Dim iFält As Integer

                If rubriker = "" Then
                    For iFält = 1 To counter
                        rubriker = rubriker + ";"
                    Next
                    ' The trailing separator is cut, so rubriker holds one empty entry per group.
                    rubriker = rubriker.Substring(0, rubriker.Length - 1)
                Else
                    'Kontrollera att vi har rätt antal rubriker.
                    Dim rs2() As String = rubriker.Split(";")
                    ' The heading string is non-empty here, so Split always returns at least one
                    ' entry.
                    Dim rubrikcounter As Integer = rs2.Count()

                    If rubrikcounter < counter Then
                        For iFält = rubrikcounter To counter
                            rubriker = rubriker + ";"
                        Next
                    End If

                End If

                'Uppdatera
                UtförSQLUttryck("UPDATE garlalio.Intresse_Kunder SET [Rubriker] = @rubriker WHERE (KundID = @kundid)", sqlconn, New SqlParameter("@rubriker", rubriker), New SqlParameter("@kundid", TextBoxX8.Text.Trim))
                ' The local setting is updated and saved whatever result the web update returned.
                progsetting.intresseportal_rubriker = rubriker
                progsetting.Save(conn)
            End If


            'Alla fält tas bort och läggs till på nytt
            If UtförSQLUttryck("DELETE FROM garlalio.Intresse_Fält WHERE KundID = @kundid", sqlconn, New SqlParameter("@kundid", TextBoxX8.Text.Trim)) = True Then

                'Mappar fälten
                For Each item As ListViewItem In ListViewEx2.Items
                    If item.Tag.ToString.Substring(0, 1) = "I" Then
                        'Lägg till nytt Intressefält.

                        intrfält = Nothing
                        For Each intr As intressefält In intresserubriker
                            ' A field is matched by ID against the visible fields just loaded. A
                            ' field that is in the list but not visible in the table finds no
                            ' match and is skipped without a message.
                            If intr.id = item.Tag.ToString.Substring(1, item.Tag.ToString.Length - 1) Then
                                intrfält = intr
                                Exit For
                            End If
                        Next

                        If intrfält Is Nothing = False Then

                            Dim krav As Integer = 0
                            ' A required field is stored as -1, the same true value the insert
                            ' uses for Visible.
                            If intrfält.krav = True Then krav = -1

                            ' The label is written both as Label and as OrginalLabel. CLng throws
                            ' if TextBoxX8 does not hold a number.
                            If UtförSQLUttryck("INSERT INTO garlalio.Intresse_Fält (KundID, FieldName, Label, Visible, MustBFilled, DDval, Sortering, SortGrupp, OrginalLabel) VALUES (@kundid, @typ, @label, -1, @krav, @ddval, @sort, @grupp, @label)", sqlconn,
                                              New SqlParameter("@kundid", CLng(TextBoxX8.Text.Trim)),
                                              New SqlParameter("@typ", intrfält.typ),
                                              New SqlParameter("@label", intrfält.label),
                                              New SqlParameter("@krav", krav),
                                              New SqlParameter("@ddval", intrfält.ddval),
                                              New SqlParameter("@sort", intrfält.sort),
                                              New SqlParameter("@grupp", intrfält.grupp)) = True Then

                            Else
                                'Fel vid uppdatering. Dessa missade fält sparas och visas upp. 
                                misslyckadefält.Add(intrfält.label)
                            End If
                        End If
                    End If
                Next
                If misslyckadefält.Count > 0 Then
                    'Vi måste informera användaren om att detta ej gick
                    Dim SALDO As String = ""

                    For Each fältnamn As String In misslyckadefält
                        SALDO = SALDO + fältnamn + ", "
                    Next
                    ' Removes the trailing separator, so "A, B, " becomes "A, B".
                    SALDO = SALDO.Substring(0, SALDO.Length - 2)

                    Me.Cursor = Cursors.Default

                    MsgBox("Följande fält kunde inte exporteras." & nl & SALDO & nl & nl & "Försök igen eller kontakta supporten.", MsgBoxStyle.Critical, "Fel")

                Else
                    Me.Cursor = Cursors.Default

                    MsgBox("Fälten är exporterade till Er intresseanmälan för Internet.", MsgBoxStyle.Information, "Klart")

                End If

            Else
                Me.Cursor = Cursors.Default

                MsgBox("Fel uppstod när fälten skulle exporteras." & nl & "Försök igen eller kontakta supporten.", MsgBoxStyle.Critical, "Fel")

            End If

        Else
            Me.Cursor = Cursors.Default

            MsgBox("Det finns inga fält att exportera.", MsgBoxStyle.Critical, "Fel")

        End If
    End Sub



    ''' <summary>
    ''' An existing sqlconn is reused without checking its state. Otherwise the connection string is
    ''' read from the registry, with a default if it is missing, and the login and database are
    ''' appended before it is opened. On failure sqlconn is reset to Nothing so that the next call
    ''' tries again.
    ''' </summary>
    Public Function CheckServer() As Boolean
        'Kontrollera om användaren har internet/access till webben.

        If sqlconn IsNot Nothing Then
            Return True
        Else
            Dim SALDO As String = ""
            Dim st As Boolean = False
            Dim strConn As String = ""
            Dim val As hyresgäst = Nothing
            Dim oid As Long = 0
            Long.TryParse(TextBoxX8.Text.Trim, oid)
            Dim rsFelet As Boolean = False
            Dim cmd As SqlCommand = Nothing
            Dim rdr As SqlDataReader = Nothing

            strConn = GetSetting("Dalrorio", "Databas", "SQLconnstrWebfel", "server=sql.example;PersistSecurityInfo=True;MultipleActiveResultSets=True")
            strConn = strConn + ";uid=webuser;pwd=<password>;database=garlalio"

            sqlconn = New SqlConnection
            sqlconn.ConnectionString = strConn

            Me.Cursor = Cursors.WaitCursor

            Try
                sqlconn.Open()

                Me.Cursor = Cursors.Default

                Return True
            Catch ex As Exception
                sqlconn = Nothing
                Me.Cursor = Cursors.Default

                MsgBox("Kunde inte etablera kontakt med webbservern.", MsgBoxStyle.Critical, "Fel")

                Return False

            End Try
        End If

    End Function

    ''' <summary>
    ''' Login succeeds when at least one row matches both values; showerr set to False suppresses
    ''' the message boxes. The shared sqlconn must already be open, so CheckServer has to run first.
    ''' </summary>
    Public Function CheckUser(ByVal kundnr As String, ByVal passw As String, Optional ByVal showerr As Boolean = True) As Boolean
        Dim rdr As SqlDataReader = Nothing
        Dim sql As String = ""

        sql = "SELECT * FROM garlalio.Intresse_Kunder WHERE KundID = @kundnr AND Password = @passw;"
        Dim cmd As New SqlCommand(sql, sqlconn)
        cmd.Parameters.AddWithValue("@kundnr", kundnr)
        cmd.Parameters.AddWithValue("@passw", passw)
        Try
            rdr = cmd.ExecuteReader()
        Catch ex As Exception
            rdr = Nothing
            If showerr = True Then MsgBox("Kunde inte etablera kontakt med webbservern.", MsgBoxStyle.Critical, "Fel")
            Return False
        End Try

        ' The reader is closed on both paths so that the shared connection is free for later
        ' commands.
        If rdr.HasRows = False Then
            If showerr = True Then MsgBox("Det gick inte att logga in med angivna uppgifter. Kontrollera kundnummer och lösenord", MsgBoxStyle.Critical, "Fel")
            rdr.Close()
            Return False

        End If

        rdr.Close()
        Return True

    End Function

    ''' <summary>
    ''' All panels are hidden first, then the one before currpanel is shown, and the Next button's
    ''' tooltip and enabled state are set to match. The backward order is Panel_Texter →
    ''' Panel_Import → Panel_User → PanelEx3, and Panel_export1 also goes back to PanelEx3.
    ''' </summary>
    Private Sub Button_Tillbaka_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_Tillbaka.Click
        Panel_Import.Visible = False
        Panel_User.Visible = False
        Panel_Texter.Visible = False
        Panel_export1.Visible = False
        PanelEx4.Visible = False
        PanelEx3.Visible = False

        If currpanel Is Panel_export1 Then
            Button_Nästa.Tooltip = "Nästa"
            Button_Nästa.Image = ImageList1.Images(1)

            PanelEx3.Visible = True
            Panel_export1.Visible = False
            currpanel = PanelEx3

            Button_Tillbaka.Enabled = False
            Button_Nästa.Enabled = False

        ElseIf currpanel Is Panel_User Then

            Button_Nästa.Tooltip = ""
            Button_Nästa.Image = ImageList1.Images(1)
            Button_Nästa.Enabled = False
            Button_Tillbaka.Enabled = False
            PanelEx3.Visible = True

            currpanel = PanelEx3

        ElseIf currpanel Is Panel_Import Then

            ' Leaving Panel_Import backwards pushes pending field changes in the same way as
            ' closing the form does.
            If Ändradefält = True Then
                'Uppdatera alla ändringar som gjorts netås.
                UppdateraInternet()
                Ändradefält = False
            End If

            Button_Nästa.Tooltip = "Välj fält som skall visas på 'Intresseanmälan via Internet'"
            Button_Nästa.Image = ImageList1.Images(1)
            Button_Nästa.Enabled = True
            Panel_User.Visible = True
            Button_Tillbaka.Enabled = True
            currpanel = Panel_User

        ElseIf currpanel Is Panel_Texter Then

            Button_Nästa.Tooltip = "Visa/Ändra de texter som skall synas på Er 'Intresseanmälan via Internet'"

            Button_Nästa.Image = ImageList1.Images(1)
            Button_Nästa.Enabled = True
            Button_Tillbaka.Enabled = True
            Panel_Import.Visible = True
            currpanel = Panel_Import

        End If

    End Sub

    ''' <summary>
    ''' Locked fields cannot be unchecked, because the item is checked again at once, which raises
    ''' this event again and then passes. ButtonX2 is enabled and shown only while at least one item
    ''' is checked; this handler never hides it.
    ''' </summary>
    Private Sub ListViewEx1_ItemChecked(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemCheckedEventArgs) Handles ListViewEx1.ItemChecked
        Dim val As intressefält = Nothing

        val = e.Item.Tag

        If val.låst = True And e.Item.Checked = False Then
            If showerr = True Then MsgBox("Detta fält går inte välja bort då det är ett av de fält som måste finnas med på intresseanmälan.", MsgBoxStyle.Exclamation, "Fältet måste visas")
            e.Item.Checked = True
        End If

        ButtonX2.Enabled = False

        If ListViewEx1.CheckedItems.Count > 0 Then
            ButtonX2.Enabled = True
            ButtonX2.Visible = True
        End If

    End Sub


End Class
