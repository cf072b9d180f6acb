' Lets the user pick owners in a two-level tree and gather their pending Autogiro notices into a
' checkable list. Each click of Lägg till runs one parameterized query per selected owner and adds
' only notices not yet listed, so clicks build on the list rather than replace it. Markera alla
' checks every row again, and OK and Avbryt close the dialog through their DialogResult values.
Imports cl_skapa

''' <summary>
''' Choice of the owners (grouped under their Autogiro customer number in ComboTree1) whose Autogiro
''' notices go into the payment file. "Lägg till" lists the checked owners' pending notices (AutogiroAvier)
''' in ListView1 (Tag = Avi-ID, as the callers hand the ticked rows to NoticeService.SkapaAGfil); OK returns
''' the checked rows.
''' </summary>
Public Class frmAGMedg
    Inherits Form

    Public Panel1 As New Panel With {.Dock = DockStyle.Top, .Height = 40}
    Public Panel2 As New Panel With {.Dock = DockStyle.Fill}
    Public Panel3 As New Panel With {.Dock = DockStyle.Bottom, .Height = 40}
    Public ComboTree1 As New DevComponents.DotNetBar.Controls.ComboTree With {.Location = New Point(8, 8), .Width = 260}
    Public ComboBoxEx1 As New DevComponents.DotNetBar.Controls.ComboBoxEx With {.Location = New Point(276, 8), .Width = 160}
    Public ListView1 As New ListView With {.Dock = DockStyle.Fill, .View = View.Details, .CheckBoxes = True, .FullRowSelect = True}
    Public Button1 As New Button With {.Text = "OK", .Location = New Point(8, 8), .DialogResult = DialogResult.OK}
    Public Button2 As New Button With {.Text = "Avbryt", .Location = New Point(90, 8), .DialogResult = DialogResult.Cancel}
    Public WithEvents Button3 As New Button With {.Text = "Lägg till", .Location = New Point(444, 8)}
    Public WithEvents Button4 As New Button With {.Text = "Markera alla", .Location = New Point(172, 8), .Width = 100}

    Public Sub New()
        ListView1.Columns.Add("Fastighetsägare", 220)
        ListView1.Columns.Add("", 100)
        ListView1.Columns.Add("", 100)
        Panel1.Controls.AddRange(New Control() {ComboTree1, ComboBoxEx1, Button3})
        Panel2.Controls.Add(ListView1)
        Panel3.Controls.AddRange(New Control() {Button1, Button2, Button4})
        ' Panel2 is added first so it is docked last, which makes it fill only the space left by
        ' the top and bottom panels.
        Controls.AddRange(New Control() {Panel2, Panel1, Panel3})
        ClientSize = New Size(540, 360)
        ' Enter and Esc press these buttons, and their DialogResult values close the form without
        ' extra handlers.
        AcceptButton = Button1
        CancelButton = Button2
    End Sub

    ''' <summary>One owner's pending notices (parameter: the owner's ID): Avi-ID, Avinummer, Belopp and the third column, Tredje.</summary>
    Protected Overridable ReadOnly Property Avifråga As String
        Get
            ' A derived form can override this query, but it must keep one ? parameter and the
            ' columns Avi-ID, Avinummer, Belopp and Tredje, since Button3_Click reads them by
            ' name. Rows of Typ 'M' are left out, and rows are ordered by Dag.
            Return "SELECT AutogiroAvier.[Avi-ID], Avier.Avinummer, AutogiroAvier.Belopp, AutogiroAvier.Dag AS Tredje FROM (((AutogiroAvier INNER JOIN Avier ON AutogiroAvier.[Avi-ID] = Avier.[Avi-ID]) INNER JOIN Avtal ON Avier.[Avtals-ID] = Avtal.[Avtals-ID]) INNER JOIN Hyresobjekt ON Avtal.[Hyresobjekt-ID] = Hyresobjekt.[HyresObjekt-ID]) INNER JOIN Fastigheter ON Hyresobjekt.[Fastighets-ID] = Fastigheter.[Fastighets-ID] WHERE Fastigheter.[Fastighetsägare-ID] = ? AND AutogiroAvier.Typ <> 'M' ORDER BY AutogiroAvier.Dag"
        End Get
    End Property

    Private Sub Button3_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button3.Click
        ' Starts with the Avi-IDs already listed, stored as Long, so the CLng lookups below match
        ' them. A notice then appears once, however often the button is pressed or however many
        ' selected owners reach it.
        Dim h As New Hashtable
        For Each lvi As ListViewItem In ListView1.Items
            h(lvi.Tag) = True
        Next
        For Each grupp As DevComponents.AdvTree.Node In ComboTree1.Nodes
            For Each n As DevComponents.AdvTree.Node In grupp.Nodes
                ' A checked group takes in all its owners, and nodes whose Tag is not a Fastägare
                ' are skipped.
                If (n.Checked Or grupp.Checked) AndAlso TypeOf n.Tag Is Fastägare Then
                    Dim cmd As New ADODB.Command
                    cmd.ActiveConnection = DalrorioMDI.connobj
                    cmd.CommandText = Avifråga
                    ' Bound by position to the query's single ?.
                    cmd.Parameters.Append(cmd.CreateParameter("id", ADODB.DataTypeEnum.adInteger, , , CType(n.Tag, Fastägare).ID))
                    Dim rs As New ADODB.Recordset
                    rs.Open(cmd, , ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                    Do Until rs.EOF
                        If Not h.ContainsKey(CLng(rs.Fields("Avi-ID").Value)) Then
                            h(CLng(rs.Fields("Avi-ID").Value)) = True
                            Dim lvi As ListViewItem = ListView1.Items.Add(n.Text & " " & rs.Fields("Avinummer").Value)
                            lvi.Tag = CLng(rs.Fields("Avi-ID").Value)
                            ' For example, 1234.5 shows as 1234.50, using the current culture's
                            ' decimal separator.
                            lvi.SubItems.Add(Format(CDbl(rs.Fields("Belopp").Value), "0.00"))
                            lvi.SubItems.Add(rs.Fields("Tredje").Value & "")
                            ' New rows start checked, so every added notice is returned on OK
                            ' unless the user unchecks it.
                            lvi.Checked = True
                        End If
                        rs.MoveNext()
                    Loop
                    rs.Close()
                End If
            Next
        Next
    End Sub

    Private Sub Button4_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button4.Click
        For Each lvi As ListViewItem In ListView1.Items
            lvi.Checked = True
        Next
    End Sub
End Class
