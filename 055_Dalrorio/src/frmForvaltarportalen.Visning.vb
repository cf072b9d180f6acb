' Fills the form's two portal views: a tree of property owners with their portal users and rights,
' and a list of news items read from the portal database. Visa walks the in-memory owner
' collection and, for each owner, the portal-customer collection, nesting the matching users as
' child nodes with one cell per column. LäsPortalanvändare refreshes names and rights on those
' same portal-customer objects from the portal's user table, so calling it before Visa makes the
' tree show the portal's current values. Visanyheter lists the news for the configured customer
' number, newest first, over the shared testconn connection. A failed connection sets testconn
' back to Nothing so the next call tries again.
Option Explicit On

Imports MaxHanterare
Imports ADODB
Imports Rapporter
Imports DevExpress.XtraPrinting
Imports GrapeCity.ActiveReports.Export.Pdf

Partial Public Class frmForvaltarportalen
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' These controls are declared WithEvents, so handlers elsewhere in the partial class can
    ''' attach to them with Handles clauses.
    ''' </summary>
    Friend WithEvents Panel_rapporter As System.Windows.Forms.Panel
    Friend WithEvents ComboBox1 As System.Windows.Forms.ComboBox
    Friend WithEvents Button15 As System.Windows.Forms.Button
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Button16 As System.Windows.Forms.Button
    Friend WithEvents Button17 As System.Windows.Forms.Button
    Friend WithEvents ColumnHeader4 As DevComponents.AdvTree.ColumnHeader
    Friend WithEvents ColumnHeader5 As DevComponents.AdvTree.ColumnHeader
    Friend WithEvents Panel_Add As System.Windows.Forms.Panel
    Friend WithEvents Button18 As System.Windows.Forms.Button
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents Button19 As System.Windows.Forms.Button
    Friend WithEvents Button20 As System.Windows.Forms.Button
    Friend WithEvents Panel_addlink As System.Windows.Forms.Panel
    Friend WithEvents Button21 As System.Windows.Forms.Button
    Friend WithEvents Button22 As System.Windows.Forms.Button
    Friend WithEvents Button23 As System.Windows.Forms.Button
    Friend WithEvents Button24 As System.Windows.Forms.Button
    Friend WithEvents ListView3 As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader14 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader15 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader16 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader17 As System.Windows.Forms.ColumnHeader
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents TextBox7 As System.Windows.Forms.TextBox
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents TextBox8 As System.Windows.Forms.TextBox
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents ListView1 As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader3 As System.Windows.Forms.ColumnHeader
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents ListView4 As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader18 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader19 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader20 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader21 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader22 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader23 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader24 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader25 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader26 As System.Windows.Forms.ColumnHeader
    Friend WithEvents Label165 As System.Windows.Forms.Label
    Friend WithEvents ColumnHeader27 As DevComponents.AdvTree.ColumnHeader

    Private Sub panel_addkund_Paint(sender As System.Object, e As System.Windows.Forms.PaintEventArgs)

    End Sub

    ''' <summary>
    ''' Rebuilds the tree from scratch. Every owner becomes a top-level node, even one with no
    ''' users, and each user whose fastighetsägare.ID equals that owner's ID is added under it. The
    ''' full user collection is scanned once per owner.
    ''' </summary>
    Public Sub Visa()
        ' This is set once any user is placed under any owner. It decides whether Button12 is
        ' enabled at the end.
        Dim bolAnvändare As Boolean = False
        AdvTree1.Nodes.Clear()

        For Each ägare As cl_skapa.Fastägare In Database_ägarecoll
            Dim nod As New DevComponents.AdvTree.Node
            ' Owner nodes keep the owner object in Tag, while user nodes keep a portalkund, so the
            ' two levels can be told apart by the Tag's type.
            nod.Tag = ägare
            nod.Text = ägare.Namn
            AdvTree1.Nodes.Add(nod)

            For Each användare As cl_skapa.portalkund In Database_Portalkunder
                If användare.fastighetsägare.ID = ägare.ID Then
                    bolAnvändare = True
                    Dim nod2 As New DevComponents.AdvTree.Node
                    nod2.Tag = användare
                    ' The first column stays blank for users, so the cells added next line up
                    ' under the later columns: catalog, user name, full name, then the three
                    ' rights.
                    nod2.Text = ""
                    Dim cell As New DevComponents.AdvTree.Cell
                    cell = New DevComponents.AdvTree.Cell(användare.katalog)
                    ' Every cell carries the same user in its Tag, so whichever column is hit
                    ' leads to the same object.
                    cell.Tag = användare
                    nod2.Cells.Add(cell)
                    cell = New DevComponents.AdvTree.Cell(användare.username)
                    cell.Tag = användare
                    nod2.Cells.Add(cell)
                    ' Trim drops the joining space when a name part is empty. For example, förnamn
                    ' "Anna" with an empty efternamn gives "Anna", not "Anna ".
                    cell = New DevComponents.AdvTree.Cell((användare.förnamn & " " & användare.efternamn).Trim)
                    cell.Tag = användare
                    nod2.Cells.Add(cell)

                    ' The three rights columns must keep this order (delete documents, delete
                    ' news, approve) to match the column headers.
                    If användare.tabortdokument = True Then
                        cell = New DevComponents.AdvTree.Cell("Ja")
                        cell.Tag = användare
                        nod2.Cells.Add(cell)
                    Else
                        cell = New DevComponents.AdvTree.Cell("Nej")
                        cell.Tag = användare
                        nod2.Cells.Add(cell)
                    End If
                    If användare.tabortnyhet = True Then
                        cell = New DevComponents.AdvTree.Cell("Ja")
                        cell.Tag = användare
                        nod2.Cells.Add(cell)
                    Else
                        cell = New DevComponents.AdvTree.Cell("Nej")
                        cell.Tag = användare
                        nod2.Cells.Add(cell)
                    End If
                    If användare.attestera = True Then
                        cell = New DevComponents.AdvTree.Cell("Ja")
                        cell.Tag = användare
                        nod2.Cells.Add(cell)
                    Else
                        cell = New DevComponents.AdvTree.Cell("Nej")
                        cell.Tag = användare
                        nod2.Cells.Add(cell)
                    End If
                    nod.Nodes.Add(nod2)
                End If
            Next
        Next

        ' Buttons 7 and 8 always start disabled after a rebuild. Only Button12 depends on whether
        ' the tree holds at least one user.
        Button7.Enabled = False
        Button8.Enabled = False
        Button12.Enabled = False
        If bolAnvändare = True Then Button12.Enabled = True
    End Sub

    ''' <summary>
    ''' The users' names and rights live on the portal (Portal_Användare, as frmAddForvKund saves them), not in
    ''' Portalkunder: they are read back onto Database_Portalkunder. With the portal not reached they stay as they are
    ''' (Ändra and Ta bort say so when they need it).
    ''' </summary>
    Private Sub LäsPortalanvändare()
        ' When the portal can't be reached, testconn is cleared, so Visanyheter opens a new
        ' connection on its next call.
        If Not Portalansluten(True) Then
            testconn = Nothing
            Exit Sub
        End If
        For Each användare As cl_skapa.portalkund In Database_Portalkunder
            ' Runs one parameterised lookup per user, matched on the owner's ID, the configured
            ' portal customer number and the user name.
            dr1 = ÖppnaSQLTabellParam(testconn, "SELECT Förnamn, Efternamn, tabortfiler, tabortnyheter, kanattestera FROM Portal_Användare WHERE UserID = @p0 AND KundID = @p1 AND Användarnamn = @p2;", användare.fastighetsägare.ID, progsetting.portalkundnummer, användare.username)
            ' A failed query skips this user, which keeps whatever values it already had.
            If dr1 Is Nothing Then Continue For
            If dr1.Read Then
                ' Appending an empty string turns a DBNull field into "" instead of raising an
                ' error.
                användare.förnamn = dr1("Förnamn") & ""
                användare.efternamn = dr1("Efternamn") & ""
                ' Val reads the field as a number and any non-zero value counts as true. So "1" or
                ' "-1" gives True, while an empty or null field gives 0 and so False.
                användare.tabortdokument = Val(dr1("tabortfiler") & "") <> 0
                användare.tabortnyhet = Val(dr1("tabortnyheter") & "") <> 0
                användare.attestera = Val(dr1("kanattestera") & "") <> 0
            End If
            ' The reader is closed for each user so the next iteration can reuse dr1.
            dr1.Close()
        Next
    End Sub

    ''' <summary>
    ''' Clears ListView2 and refills it with one row per news item. Each row holds the headline
    ''' (with the item's ID in Tag), the text, the target owner's name and the creation time.
    ''' </summary>
    Public Sub Visanyheter()

        Dim strSQL As String = "", rsArende As Recordset = Nothing
        Dim objlngIndex As System.Windows.Forms.ListViewItem
        ListView2.Items.Clear()

        ' Each way out of this method below sets the cursor back to Default.
        Me.Cursor = Cursors.WaitCursor

        Try
            ' Öppna SQL-databas 
            If testconn Is Nothing Then
                testconn = New System.Data.SqlClient.SqlConnection()
                testconn.ConnectionString = "server=" & Mobilvärd() & ";PersistSecurityInfo=True;MultipleActiveResultSets=True;uid=<DB_USER>;pwd=<DB_PASSWORD>;database=portaldata"
                testconn.Open()

            End If
        Catch ex As Exception
            ' Clearing the field lets the next call retry the connection rather than use a
            ' connection that failed to open.
            testconn = Nothing
            Me.Cursor = Cursors.Default
            MsgBox("Kommunikationen fungerade inte.", MsgBoxStyle.Information, "Fel")
            Exit Sub

        End Try

        Try


            ' Skapa SQL-satsen
            strSQL = "SELECT * FROM Portal_Nyheter WHERE [KundID] = " & progsetting.portalkundnummer & " ORDER BY Skapad DESC;"
            ' Öpnna SQL tabellen
            dr = ÖppnaSQLTabell(testconn, strSQL)

            ' Skapa upp listan med posterna
            While dr.Read = True
                objlngIndex = ListView2.Items.Add(dr("HeadLine"))
                objlngIndex.Tag = dr("ID")
                objlngIndex.SubItems.Add(dr("Text"))

                ' A null or zero UserID marks a news item meant for every owner and shows "Alla".
                ' Any other ID is looked up in the owner collection.
                If dr("UserID") Is DBNull.Value Then
                    objlngIndex.SubItems.Add("Alla")
                ElseIf dr("UserID") = 0 Then
                    objlngIndex.SubItems.Add("Alla")
                Else
                    ' If the owner lookup throws, the column gets an empty string, so the row
                    ' still gets its date in the last column.
                    Try
                        objlngIndex.SubItems.Add(Database_ägarecoll.GetObjektFromID(dr("UserID")).Namn)
                    Catch ex As Exception
                        objlngIndex.SubItems.Add("")
                    End Try

                End If
                objlngIndex.SubItems.Add(dr("Skapad"))

            End While
            dr.Close()
            dr.Dispose()
            Me.Cursor = Cursors.Default

        Catch ex As Exception
            ' dr is checked for Nothing before it is closed and disposed here.
            If dr IsNot Nothing Then
                dr.Close()
                dr.Dispose()
            End If
            Me.Cursor = Cursors.Default
            MsgBox("Det gick inte spara fastighetsägaren på portalen." & nl & ex.Message & nl & nl & "Försök igen senare.", MsgBoxStyle.Information, "Fel")

        End Try

    End Sub

End Class
