''' <summary>
''' Form that shows the history of one rondering as a tree of its events, each with its notes and
''' linked documents, and opens a linked document on double-click. Callers set conn, prog and the
''' rondering property, then call Visa to build the tree from the event collection. Visa looks up
''' each document's type name and description in the Dokument tables through conn. Each node's Tag
''' is a one-letter kind (H, N or D) followed by an id, and the double-click handler uses the D
''' prefix to find and launch the file.
''' </summary>
Public Class frmronderinghistorik
    Private mycurrrond As rondering
    Public conn As ADODB.Connection
    Public prog As cl_skapa.progsettings
    Public Property rondering() As rondering
        Get
            rondering = mycurrrond
        End Get
        Set(ByVal value As rondering)
            mycurrrond = value
            ' Setting Nothing is stored but leaves the label showing the previous rondering.
            If Not mycurrrond Is Nothing Then
                Me.Label1.Text = "Avser händelse " & Me.rondering.händelse.namn & " i fastighet " & Me.rondering.fastighet.Namn
            End If

        End Set
    End Property

    Private Sub frmronderinghistorik_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' prog must be assigned before the form loads, since its colours are read here.
        Me.Panel1.BackColor = prog.col2
        Me.Panel2.BackColor = prog.col2
        Me.Button1.BackColor = prog.col1
    End Sub

    Private Sub frmronderinghistorik_Resize(sender As Object, e As EventArgs) Handles Me.Resize
        ' Centres the button horizontally: a 400-wide form with a 100-wide button gives Left =
        ' 150.
        Me.Button1.Left = Me.Width / 2 - Me.Button1.Width / 2
    End Sub
    Public Sub Visa()
        Dim subNode As TreeNode
        Dim nodetext As String = ""
        Dim node As TreeNode
        Dim text As String = ""
        Dim rs As ADODB.Recordset = Nothing
        Dim sqlStmt As String = ""
        Me.TreeView1.Nodes.Clear()
        ' The tree has already been cleared, so an empty history leaves it blank after the
        ' message.
        If Me.rondering.rondhändelser Is Nothing Then
            MsgBox("Det finns inga händelser för denna rondering.", MsgBoxStyle.Exclamation, "Ronderings historik")
            Return
        End If

        For Each rndh As rondhändelse In Me.rondering.rondhändelser
            ' Events whose planned date is still the unfilled mask are skipped along with their
            ' notes and documents.
            If rndh.planerad <> "____-__-__" Then
                nodetext = "Nej"
                If rndh.utförd Then
                    nodetext = "Ja"
                End If
                subNode = Me.TreeView1.Nodes.Add(rndh.planerad & ", Utförd = " & nodetext)
                subNode.Tag = "H" & rndh.id
                subNode.ImageIndex = 0
                subNode.SelectedImageIndex = 0
                For Each rndn As rondnotering In rndh.notering
                    node = subNode.Nodes.Add(rndn.notering)
                    ' Note nodes carry the parent event's id, not an id of their own.
                    node.Tag = "N" & rndh.id
                    node.ImageIndex = 1
                    node.SelectedImageIndex = 1
                Next
                For Each rndd As ronddokument In rndh.dokument
                    sqlStmt = "SELECT Dokument.[Dokument-ID], Dokumenttyp.Namn, Dokument.Beskrivning, Dokument.filpath"
                    sqlStmt = sqlStmt & " FROM Dokument INNER JOIN Dokumenttyp ON Dokument.[Dokumenttyp-ID] = Dokumenttyp.[Dokumenttyp-ID]"
                    sqlStmt = sqlStmt & " WHERE (((Dokument.[Dokument-ID])=" & rndd.dokumentid & "));"
                    rs = New ADODB.Recordset
                    rs.Open(sqlStmt, conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                    ' A missing document still gets an empty-text node with its D tag, so
                    ' double-clicking it repeats the lookup.
                    If Not rs.EOF Then
                        Try
                            ' Any failure reading or joining the two fields shows "Fel" instead of
                            ' aborting the tree.
                            text = rs.Fields("Namn").Value & ", " & rs.Fields("beskrivning").Value
                        Catch ex As Exception
                            text = "Fel"
                        End Try
                    Else
                        'Kunde inte finna dokument.
                        text = ""
                    End If
                    rs.Close()
                    rs = Nothing

                    node = subNode.Nodes.Add(text)
                    node.Tag = "D" & rndd.dokumentid
                    node.ImageIndex = 2
                    node.SelectedImageIndex = 2
                Next
                subNode.Expand()
            End If
        Next

    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Me.Close()
    End Sub

    Private Sub TreeView1_DoubleClick(sender As Object, e As EventArgs) Handles TreeView1.DoubleClick
        If Me.TreeView1.SelectedNode Is Nothing = False Then
            Dim tx As String = Me.TreeView1.SelectedNode.Tag
            Dim CrLf As String = vbCrLf
            ' Only document nodes react; event and note nodes are ignored. The rest of the tag
            ' becomes the id, so "D42" gives 42.
            If tx.Substring(0, 1) = "D" Then
                Dim dokid As Long = tx.Substring(1, tx.Length - 1)
                Dim filepath As String = ""
                Dim sqlstmt As String = ""
                Dim rs As ADODB.Recordset = Nothing
                sqlstmt = "SELECT * FROM Dokument WHERE [Dokument-ID]=" & dokid & ";"
                rs = New ADODB.Recordset
                rs.Open(sqlstmt, conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                If Not rs.EOF Then
                    filepath = Convert.ToString(rs.Fields("filpath").Value)
                End If
                rs.Close()
                rs = Nothing
                ' The path is empty when no row was found or the field is null, because
                ' Convert.ToString turns DBNull into an empty string.
                If filepath <> "" Then
                    Try
                        ' Process.Start opens the file with the program associated with its type.
                        Process.Start(filepath)
                    Catch ex As Exception
                        MsgBox("Ett fel uppstod när dokumentet skulle öppnas." & CrLf & "Detta kan bero på att filen saknas eller att det inte finns ett associerat program.", MsgBoxStyle.Exclamation, "Fel")
                    End Try
                Else
                    MsgBox("Sökväg till dokumentet saknas.", MsgBoxStyle.Exclamation, "Fel")
                End If
            End If

        End If
    End Sub
End Class
