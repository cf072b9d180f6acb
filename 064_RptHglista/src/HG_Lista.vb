' Fills an ActiveReports section report that lists rental objects with the tenants of the
' agreement in force on the date in datum. The caller must set Conn, AvtColl, progsettings,
' progversion and datum before the report runs, because the ReportStart, Detail and PageFooter
' handlers read them. Detail_Format keeps the last rental object ID in hoid, so consecutive rows
' for the same object print blank. For a new object it takes the agreement from AvtColl and falls
' back to database queries when that agreement is not current. It then writes the address and
' tenant contact lines into the text boxes.
Imports GrapeCity.ActiveReports

Public Class HG_Lista
    Private connobj As ADODB.Connection
    Private myver As String = ""
    Private myversion As String
    ''' <summary>
    ''' ID of the rental object that Detail_Format printed last. A row whose object ID equals it is
    ''' blanked. It starts at 0, so the first row prints unless its ID is 0.
    ''' </summary>
    Private hoid As Long = 0
    Private myavtcol As cl_skapa.AvtalCollection
    Private myprog As cl_skapa.progsettings
    ''' <summary>
    ''' Reference date, compared as text against agreement From/Tom dates and placed into the SQL.
    ''' It must share their sortable text format for those comparisons to be chronological.
    ''' </summary>
    Public datum As String = ""
    Public Property AvtColl() As cl_skapa.AvtalCollection
        Get
            Return myavtcol
        End Get
        Set(ByVal Value As cl_skapa.AvtalCollection)
            myavtcol = Value
        End Set
    End Property
    Public Property progsettings() As cl_skapa.progsettings
        Get
            Return myprog
        End Get
        Set(ByVal Value As cl_skapa.progsettings)
            myprog = Value
        End Set
    End Property
    Public Property Conn() As ADODB.Connection
        Get
            Return connobj
        End Get
        Set(ByVal Value As ADODB.Connection)
            connobj = Value
        End Set
    End Property

    Public Property progversion() As String
        Get
            Return myversion

        End Get
        Set(ByVal Value As String)
            myversion = Value
        End Set
    End Property

   

    Private Sub PageHeader_Format(ByVal sender As Object, ByVal e As EventArgs) Handles PageHeader.Format

    End Sub

    Private Sub PageFooter_Format(ByVal sender As Object, ByVal e As EventArgs) Handles PageFooter.Format

        ' Recomputed on every page. The centring and right alignment below only move Left, so they
        ' use each label's laid-out Width.
        Label1.Text = "Utskrivet " & Now.ToShortDateString() & " " & Now.ToShortTimeString()
        If Not progsettings.CurrentUser Is Nothing Then Label1.Text &= " av " & progsettings.CurrentUser.Namn
        Label3.Text = "Sida " & PageNumber
        Label3.Left = PrintWidth / 2 - Label3.Width / 2
        Label2.Text = "Utskrivet från dinafastigheter ver " & progversion
        Label2.Left = PrintWidth - Label2.Width
    End Sub

    Private Sub Detail_Format(ByVal sender As Object, ByVal e As EventArgs) Handles Detail.Format
        Dim myavt As cl_skapa.avtal
        Dim nyrad As String = vbNewLine
        Dim hg As Integer
        Dim sq As String = ""
        Dim rs As ADODB.Recordset = Nothing
        Dim grace As Boolean = False
        Label12.Visible = False
        Try
            TextBox5.Text = ""

            TextBox6.Text = ""
            TextBox8.Text = ""
            TextBox7.Text = ""
            TextBox11.Text = ""
            ' CLng throws when TextBox9 is empty or not numeric. The outer Catch then shows a
            ' message box, and the row prints with whatever bound values were not cleared above.
            If CLng(TextBox9.Text) = hoid Then
                TextBox1.Text = ""
                TextBox2.Text = ""
                TextBox3.Text = ""
                TextBox4.Text = ""
                TextBox9.Text = ""
                TextBox10.Text = ""
            Else
                hoid = CLng(TextBox9.Text)
                If progsettings.visapersonnummerpårapporter = False Then
                    Try
                        ' The comparison is on text, not numbers. "8503121234" gives "03", which
                        ' is not above "12", so the box is cleared; "5565431234" gives "65" and is
                        ' kept. Text shorter than four characters throws in Substring and is
                        ' cleared too.
                        If Not TextBox2.Text.Substring(2, 2) > "12" Then TextBox2.Text = ""
                    Catch ex As Exception
                        TextBox2.Text = ""
                    End Try
                End If

                If TextBox10.Text <> "" Then
                    myavt = myavtcol.GetObjektFromID(CLng(TextBox10.Text))

                    ' The bound agreement is not in force at datum when it starts later or has
                    ' already ended; the placeholder Tom marks an open-ended agreement. In that
                    ' case the newest agreement on the same object covering datum is looked up,
                    ' and the object's låst_då_hg_bor_kvar flag is read into grace either way.
                    If myavt.From > datum Or (myavt.Tom < datum And myavt.Tom <> "____-__-__") Then
                        myavt = Nothing
                        sq = "SELECT Avtal.[Avtals-ID], Avtal.[Hyresobjekt-ID], Avtal.Fromdatum, Avtal.Tomdatum, Hyresobjekt.låst_då_hg_bor_kvar"
                        sq &= " FROM Avtal INNER JOIN Hyresobjekt ON Avtal.[Hyresobjekt-ID] = Hyresobjekt.[HyresObjekt-ID]"
                        sq &= " WHERE (((Avtal.[Hyresobjekt-ID])=" & hoid & ") AND ((Avtal.Fromdatum)<='" & Replace(datum, "'", "''") & "') AND ((Avtal.Tomdatum)>='" & Replace(datum, "'", "''") & "' Or (Avtal.Tomdatum)='____-__-__')) ORDER BY Avtal.Fromdatum DESC;"


                        rs = New ADODB.Recordset
                        ' Rows are sorted by Fromdatum descending, so the first row is the most
                        ' recently started agreement covering datum.
                        rs.Open(sq, Conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                        If rs.EOF Then
                            rs.Close()
                            Dim cmd As New ADODB.Command
                            cmd.ActiveConnection = Conn
                            cmd.CommandText = "SELECT Hyresobjekt.låst_då_hg_bor_kvar FROM Hyresobjekt WHERE Hyresobjekt.[HyresObjekt-ID]=?;"
                            cmd.Parameters.Append(cmd.CreateParameter("", ADODB.DataTypeEnum.adInteger, ADODB.ParameterDirectionEnum.adParamInput, 4, hoid))
                            rs = New ADODB.Recordset
                            rs.Open(cmd, , ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                            ' With no covering agreement, grace comes only from the object's own
                            ' flag. If the object row is missing as well, grace stays False.
                            If Not rs.EOF Then grace = CBool(rs.Fields("låst_då_hg_bor_kvar").Value)
                        Else
                            myavt = AvtColl.GetObjektFromID(CLng(rs.Fields("Avtals-ID").Value))
                            grace = CBool(rs.Fields("låst_då_hg_bor_kvar").Value)
                        End If
                        rs.Close()
                        rs = Nothing
                    End If
                    ' This is only reached with grace True after the lookup above, because a bound
                    ' agreement that was already current leaves grace False. Label12 marks that
                    ' the row shows the most recently ended agreement instead.
                    If myavt Is Nothing And progsettings.company = "ObriMex" And grace Then

                        Label12.Visible = True
                        myavt = Nothing
                        sq = "SELECT Avtal.[Avtals-ID], Avtal.[Hyresobjekt-ID], Avtal.Fromdatum, Avtal.Tomdatum, Hyresobjekt.låst_då_hg_bor_kvar"
                        sq &= " FROM Avtal INNER JOIN Hyresobjekt ON Avtal.[Hyresobjekt-ID] = Hyresobjekt.[HyresObjekt-ID]"
                        sq &= " WHERE (((Avtal.[Hyresobjekt-ID])=" & hoid & ") AND ((Avtal.Tomdatum)< '" & Replace(datum, "'", "''") & "') AND ((Avtal.Tomdatum)<>'____-__-__'))"
                        sq &= " ORDER BY Avtal.Tomdatum DESC;"
                        rs = New ADODB.Recordset
                        rs.Open(sq, Conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                        ' When no ended agreement exists, myavt stays Nothing. The address and
                        ' tenant blocks below are then skipped while Label12 remains visible.
                        If rs.EOF Then
                        Else
                            myavt = AvtColl.GetObjektFromID(CLng(rs.Fields("Avtals-ID").Value))
                        End If
                        rs.Close()
                        rs = Nothing
                    End If


                    If Not myavt Is Nothing And progsettings.company = "ObriMex" Then
                        If Not myavt.verksamhet Is Nothing Then
                            TextBox11.Text = myavt.verksamhet.namn
                        End If
                    End If

                    If Not myavt Is Nothing Then
                        If myavt.Hyresobjekt.extra.Trim <> "" Then
                            ' The address is appended after a line break to whatever TextBox4
                            ' already holds. The extra text, when not blank, follows the street
                            ' address.
                            TextBox4.Text &= nyrad & myavt.Hyresobjekt.Adress.Adress & " " & myavt.Hyresobjekt.extra.Trim & ", " & myavt.Hyresobjekt.Adress.Postnr & " " & myavt.Hyresobjekt.Adress.Ort
                        Else
                            TextBox4.Text &= nyrad & myavt.Hyresobjekt.Adress.Adress & ", " & myavt.Hyresobjekt.Adress.Postnr & " " & myavt.Hyresobjekt.Adress.Ort

                        End If

                        If myavt.Hyresgäster.Count > 0 Then
                            TextBox5.Text = myavt.Hyresgäster.Item(0).Hemtelefon
                            TextBox6.Text = myavt.Hyresgäster.Item(0).fax
                            TextBox8.Text = myavt.Hyresgäster.Item(0).Mobil
                            TextBox7.Text = myavt.Hyresgäster.Item(0).epost
                        End If

                        ' With several tenants, the single-tenant values are replaced by
                        ' newline-joined lists in the same tenant order, with names after the
                        ' first indented by two spaces. Fax still shows only the first tenant's
                        ' value.
                        If myavt.Hyresgäster.Count > 1 Then
                            hg = 0
                            TextBox1.Text = ""
                            TextBox5.Text = ""

                            TextBox7.Text = ""
                            TextBox8.Text = ""
                            For Each myhg As cl_skapa.hyresgäst In myavt.Hyresgäster
                                If hg = 0 Then

                                    TextBox1.Text = myhg.Namn
                                    ' When personnummer is hidden, TextBox2 keeps the value left
                                    ' by the check above rather than a per-tenant list.
                                    If progsettings.visapersonnummerpårapporter = True Then
                                        TextBox2.Text = myhg.Personnummer
                                    End If
                                    TextBox5.Text = myhg.Hemtelefon
                                    TextBox8.Text = myhg.Mobil
                                    TextBox7.Text = myhg.epost

                                Else
                                    TextBox1.Text &= nyrad & "  " & myhg.Namn
                                    If progsettings.visapersonnummerpårapporter = True Then
                                        TextBox2.Text &= nyrad & myhg.Personnummer
                                    End If
                                    TextBox5.Text = TextBox5.Text & nyrad & myhg.Hemtelefon
                                    TextBox8.Text = TextBox8.Text & nyrad & myhg.Mobil
                                    TextBox7.Text = TextBox7.Text & nyrad & myhg.epost

                                End If

                                hg = hg + 1
                            Next
                            TextBox6.Text = myavt.Hyresgäster.Item(0).fax

                        End If
                    End If
                End If
            End If
        Catch ex As Exception
            ' Any failure is reported for that row only, and formatting continues with the next
            ' row.
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Fel i rapporten")
        End Try

    End Sub

    Private Sub GroupHeader1_Format(ByVal sender As Object, ByVal e As EventArgs) Handles GroupHeader1.Format
        ' Runs for each group header, appending a comma and TextBox3 to TextBox's current text.
        TextBox.Text = TextBox.Text & ", " & TextBox3.Text
    End Sub

    Private Sub HG_Lista_ReportStart(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.ReportStart
        ' Stretches the rules to the printable width. progsettings must already be set here, since
        ' company is read below.
        Line.Width = PrintWidth
        Line1.Width = PrintWidth
        Line2.Width = PrintWidth
        ' Label13 appears only for the ObriMex company setting, matching the verksamhet and grace
        ' handling in Detail_Format.
        Label13.Visible = False
        If progsettings.company = "ObriMex" Then
            Label13.Visible = True
        End If
    End Sub
End Class
