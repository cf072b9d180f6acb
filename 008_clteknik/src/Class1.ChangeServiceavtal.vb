' Opens one service agreement row, selected by id, in an frmAddServiceavtal dialog and writes any
' confirmed edits back to the database. The dialog's lists and owner/property tree are filled from
' the passed collections, and its amount-type box gets autocomplete from the stored Beloppstyp
' values. The agreement recordset stays open while the dialog is shown, so after OK its fields are
' assigned and saved through the same row. The image links in ServiceAvtalbilder are then deleted
' and rebuilt from the dialog's image collection, and a Bilder row is created first for each image
' that has none. Cancel leaves the database untouched.
Imports System.IO
Imports System.Windows.Forms
Imports MaxDB
Imports MaxControls
Imports System.Data.SqlClient
Imports cl_skapa.OBJECTS
Imports ADODB
Imports GrapeCity.ActiveReports.Export.Pdf
Imports Conversions = Microsoft.VisualBasic.CompilerServices.Conversions
Imports GrapeCity.ActiveReports.Document
Imports GrapeCity.ActiveReports.Viewer.Win
Imports System.Drawing.Printing
Imports GrapeCity.ActiveReports
Partial Public Class Class1

    ''' <summary>
    ''' Returns True whenever a row with this id exists, whether the user confirmed or cancelled,
    ''' and False when there is no such row, in which case the dialog is never shown.
    ''' </summary>
    Function ChangeServiceavtal(ByVal id As Long, ByVal ägcoll As cl_skapa.ÄGCollection, ByVal fastcoll As cl_skapa.FastCollection, ByVal uppscoll As cl_skapa.UppsCollection, ByVal förlcoll As cl_skapa.FörlCollection, ByVal extcoll As cl_skapa.extkontaktColl) As Boolean

        Dim frm As New frmAddServiceavtal

        Dim ägare As cl_skapa.Fastägare = Nothing
        Dim fast As cl_skapa.Fastighet = Nothing


        Dim StrSQL As String = ""


        frm.BackColor = progsetting.col1
        frm.Button1.BackColor = progsetting.col2
        frm.Button2.BackColor = progsetting.col2
        frm.Button4.BackColor = progsetting.col2


        frm.ComboTree1.Nodes.Clear()
        ' Keeping the popup open after a click lets the user tick several properties in one visit.
        frm.ComboTree1.SelectionClosesPopup = False

        frm.ComboBoxEx1.Items.Clear()

        Dim rs As Recordset, rs3 As Recordset
        Dim node As DevComponents.AdvTree.Node
        Dim subnode As DevComponents.AdvTree.Node

        For Each ext As cl_skapa.extkontakt In extcoll
            frm.ComboBoxEx1.Items.Add(ext)
        Next

        frm.ComboBoxEx2.Items.Clear()
        For Each upps As cl_skapa.Upps In uppscoll
            frm.ComboBoxEx2.Items.Add(upps)
        Next


        frm.ComboBoxEx3.Items.Clear()
        For Each förl As cl_skapa.Förl In förlcoll
            frm.ComboBoxEx3.Items.Add(förl)
        Next


        'lägg till alla ägare och deras lgh
        node = New DevComponents.AdvTree.Node
        ' The "[Alla]" entry carries an owner with ID -1 and gets no child nodes, so the property
        ' matching below never finds anything under it.
        node.Text = "[Alla]"
        node.CheckBoxVisible = True
        node.Checked = False

        ägare = New cl_skapa.Fastägare(-1, "[Alla]")
        node.Tag = ägare
        frm.ComboTree1.Nodes.Add(node)

        For Each ägare In ägcoll

            node = New DevComponents.AdvTree.Node
            node.Text = ägare.Namn
            node.CheckBoxVisible = True
            node.Checked = False

            node.Tag = ägare

            For Each fast In fastcoll
                ' A property goes under the owner whose ID equals its Ägare.ID. Every owner gets a
                ' node, even one with no properties, and a property whose owner is not in ägcoll
                ' appears nowhere in the tree.
                If fast.Ägare.ID = ägare.ID Then
                    subnode = New DevComponents.AdvTree.Node
                    subnode.Text = fast.Nr & ", " & fast.Namn
                    subnode.CheckBoxVisible = True
                    subnode.Checked = False
                    subnode.Tag = fast
                    node.Nodes.Add(subnode)

                    node.Expand()
                End If
            Next

            frm.ComboTree1.Nodes.Add(node)

        Next

        'autocomplete
        Dim Befattning As New System.Windows.Forms.AutoCompleteStringCollection()

        ' GROUP BY returns each distinct amount type once and in sorted order. For example, stored
        ' values "mån", "år", "mån" give the suggestions "mån" and "år".
        StrSQL = "Select Serviceavtal.Beloppstyp FROM Serviceavtal"
        StrSQL = StrSQL & " GROUP BY Serviceavtal.Beloppstyp ORDER BY Serviceavtal.Beloppstyp;"
        rs3 = New ADODB.Recordset
        rs3.Open(StrSQL, Conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
        Do While rs3.EOF = False
            Befattning.Add(rs3("Beloppstyp").Value)
            rs3.MoveNext()
        Loop
        rs3.Close()
        rs3 = Nothing


        With frm.TextBoxDropDown1
            .AutoCompleteCustomSource = Befattning
            .AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
            .AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.CustomSource
        End With



        ' The dialog gets the same settings and connection that this method uses.
        frm.progsetting = progsetting
        frm.conn = Conn


        StrSQL = "SELECT * FROM Serviceavtal WHERE [Savtal-ID] = " & id & ";"
        rs = New ADODB.Recordset
        ' This recordset stays open while the dialog runs. On OK its fields are assigned and
        ' Update writes back this same row.
        rs.Open(StrSQL, Conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
        If rs.EOF = False Then

            'FAST
            frm.choosenfast = New cl_skapa.FastCollection

            ' Fastigheter holds property IDs as comma-separated text. RemoveEmptyEntries drops
            ' blank parts, so "12,,40," yields 12 and 40. A part that is not a number makes CLng
            ' throw.
            Dim arr() As String = rs("Fastigheter").Value.ToString.Split(New Char() {","c}, StringSplitOptions.RemoveEmptyEntries)

            ' Only second-level nodes are properties, and their Tag holds the Fastighet. A stored
            ' ID with no node here is not added to choosenfast, so it is dropped when the list is
            ' rebuilt on save.
            For Each nod As DevComponents.AdvTree.Node In frm.ComboTree1.Nodes

                For Each nod2 As DevComponents.AdvTree.Node In nod.Nodes

                    fast = nod2.Tag

                    For Each str As String In arr
                        If CLng(str) = fast.ID Then
                            frm.choosenfast.Add(fast)
                            nod2.Checked = True
                            Exit For
                        End If
                    Next

                Next

            Next


            frm.TextBox1.Text = rs("Avtalstyp").Value
            frm.MaxBox1.Text = rs("Anteckningar").Value 'Anteckningar

            frm.DateTimePicker1.Value = rs("Fromdatum").Value 'FROM datum
            ' The literal "____-__-__" means the agreement has no end date. CheckBox1 mirrors that
            ' state, the picker gets a fixed date because the text cannot be parsed, and the same
            ' literal is written back on save when the box is checked.
            If rs("Tomdatum").Value = "____-__-__" Then 'TOM datum
                frm.CheckBox1.Checked = True
                frm.DateTimePicker2.Value = CDate("9998-12-31")
            Else
                frm.CheckBox1.Checked = False
                frm.DateTimePicker2.Value = rs("Tomdatum").Value 'TOM datum
            End If


            ' The three lists are selected by matching the stored ID. If nothing matches, the list
            ' stays unselected, and the save step reads the ID of the selected item in each of
            ' these lists, so each needs a selection before OK.
            For Each upps As cl_skapa.Upps In frm.ComboBoxEx2.Items
                If upps.ID = rs("Uppsägningstid-id").Value Then
                    DirectCast(frm.ComboBoxEx2, System.Windows.Forms.ComboBox).SelectedItem = upps
                    Exit For
                End If
            Next


            For Each förl As cl_skapa.Förl In frm.ComboBoxEx3.Items
                If förl.ID = rs("Förlängningstid-id").Value Then
                    DirectCast(frm.ComboBoxEx3, System.Windows.Forms.ComboBox).SelectedItem = förl
                    Exit For
                End If
            Next

            For Each ext As cl_skapa.extkontakt In frm.ComboBoxEx1.Items
                If ext.ID = rs("Kontakt-id").Value Then
                    DirectCast(frm.ComboBoxEx1, System.Windows.Forms.ComboBox).SelectedItem = ext
                    Exit For
                End If
            Next


            ' The checkbox caption follows the stored cancellation state: it reads as a status
            ' when the agreement is cancelled and as an action when it is not.
            frm.CheckBox2.Checked = rs("Uppsagt").Value

            If frm.CheckBox2.Checked = True Then
                frm.CheckBox2.Text = "Avtalet är uppsagt"
            Else
                frm.CheckBox2.Text = "Säg upp avtal"
            End If

            frm.Avt_Hyra.Text = rs("Belopp").Value
            frm.TextBoxDropDown1.Text = rs("Beloppstyp").Value
            ' The collapsed tree shows only a count, for example "3 fastigheter valda".
            frm.ComboTree1.Text = frm.choosenfast.Count & " fastigheter valda"

            'Bilder m.m.
            Dim bildcoll As New BildCollection
            Dim bild As bild
            Dim rs2 As Recordset
            ' Label8 collects the image file names, each prefixed by ", ", so two images give ",
            ' a.jpg, b.jpg". This text is saved as filnamn on OK.
            frm.Label8.Text = ""

            StrSQL = "SELECT ServiceAvtalbilder.[SAvtal-ID], Bilder.*"
            StrSQL = StrSQL & " FROM ServiceAvtalbilder INNER JOIN Bilder ON ServiceAvtalbilder.[Bild-ID] = Bilder.[Bild-ID]"
            StrSQL = StrSQL & " WHERE (((ServiceAvtalbilder.[SAvtal-ID])=" & id & "));"


            rs2 = New ADODB.Recordset
            rs2.Open(StrSQL, Conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
            Do While rs2.EOF = False
                bild = New bild
                bild.namn = rs2("Namn").Value
                bild.id = rs2("Bild-ID").Value
                ' The path is the Bilder folder under the database path. The file name is kept
                ' separately in bildnamn.
                bild.path = progsetting.databaspath & "\Bilder\"
                bild.Beskrivning = rs2("Beskrivning").Value
                bild.bildnamn = rs2("Bild").Value
                bild.skapad = rs2("Skapad").Value
                bild.av = rs2("Skapadav").Value

                If bild Is Nothing = False Then
                    bildcoll.Add(bild)
                    frm.Label8.Text = frm.Label8.Text & ", " & bild.bildnamn
                End If

                rs2.MoveNext()
            Loop
            rs2.Close()


            ' The dialog edits this collection, and the link table is rebuilt from it after OK.
            frm.bilder = bildcoll

            If frm.ShowDialog = Windows.Forms.DialogResult.OK Then
                '2014-05-09
                rs.Fields("Avtalstyp").Value = frm.TextBox1.Text
                ' The property list is rebuilt from the dialog's selection, and the trailing comma
                ' is trimmed: IDs 5 and 9 give "5,9". An empty selection stores "".
                Dim fastignr As String = ""
                For Each fast In frm.choosenfast
                    fastignr = fastignr & fast.ID & ","
                Next
                If fastignr <> "" Then fastignr = fastignr.Substring(0, fastignr.Length - 1)
                rs.Fields("Kontakt-ID").Value = DirectCast(frm.ComboBoxEx1.SelectedItem, cl_skapa.extkontakt).ID
                rs.Fields("Fastigheter").Value = fastignr

                rs.Fields("Anteckningar").Value = frm.MaxBox1.Text

                ' Dates are stored as short-date text in the current culture's format, not as date
                ' values.
                rs.Fields("Fromdatum").Value = frm.DateTimePicker1.Value.ToShortDateString 'From datum
                If frm.CheckBox1.Checked = True Then
                    rs.Fields("Tomdatum").Value = "____-__-__"
                Else
                    rs.Fields("Tomdatum").Value = frm.DateTimePicker2.Value.ToShortDateString 'Tom datum
                End If
                ' If the amount text cannot be assigned to the field, 0 is stored instead.
                Try
                    rs.Fields("Belopp").Value = frm.Avt_Hyra.Text
                Catch ex As Exception
                    rs.Fields("Belopp").Value = 0
                End Try

                rs.Fields("Beloppstyp").Value = frm.TextBoxDropDown1.Text

                rs.Fields("Uppsägningstid-ID").Value = DirectCast(frm.ComboBoxEx2.SelectedItem, cl_skapa.Upps).ID
                rs.Fields("Förlängningstid-ID").Value = DirectCast(frm.ComboBoxEx3.SelectedItem, cl_skapa.Förl).ID


                rs.Fields("Uppsagt").Value = frm.CheckBox2.Checked

                rs.Fields("filnamn").Value = frm.Label8.Text
                ' SenastÄndradAv stays 0 when no user is logged in.
                rs.Fields("SenastÄndradNär").Value = Now.ToShortDateString & " " & Now.ToShortTimeString
                rs.Fields("SenastÄndradAv").Value = 0
                If progsetting.CurrentUser Is Nothing = False Then rs.Fields("SenastÄndradAv").Value = progsetting.CurrentUser.ID
                rs.Update()
                rs.Close()
                rs = Nothing

                ' Every existing link row for this agreement is deleted, so removing an image in
                ' the dialog drops only its link. The Bilder row itself stays.
                StrSQL = "SELECT * FROM ServiceAvtalbilder WHERE [Savtal-ID] = " & id & ";"
                rs = New ADODB.Recordset
                rs.Open(StrSQL, connobj, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                Do While rs.EOF = False
                    rs.Delete(AffectEnum.adAffectCurrent)
                    rs.MoveNext()
                Loop
                rs.Close()
                rs = Nothing

                If frm.bilder.Count > 0 Then

                    ' The whole link table is opened only so that new rows can be appended to it
                    ' with AddNew.
                    StrSQL = "SELECT * FROM ServiceAvtalbilder;"
                    rs = New ADODB.Recordset
                    rs.Open(StrSQL, connobj, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)

                    For Each bild In frm.bilder
                        rs.AddNew()
                        rs.Fields("SAvtal-ID").Value = id

                        ' An id of 0 marks an image added in the dialog that has no Bilder row
                        ' yet. Its row is created here, and the generated Bild-ID is read from
                        ' the new row, which stays current after Update.
                        If bild.id = 0 Then
                            StrSQL = "SELECT * FROM Bilder;"
                            rs2 = New ADODB.Recordset
                            rs2.Open(StrSQL, connobj, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)

                            rs2.AddNew()
                            rs2.Fields("Namn").Value = bild.namn
                            rs2.Fields("Beskrivning").Value = bild.Beskrivning
                            rs2.Fields("Bild").Value = bild.bildnamn
                            rs2.Fields("Skapad").Value = Date.Now.ToShortDateString
                            rs2.Fields("Skapadav").Value = 0
                            rs2.Update()

                            bild.id = rs2.Fields("Bild-ID").Value

                            rs2.Close()

                        End If
                        ' Each link row is stamped with the current time and user, falling back to
                        ' 0 when no user is logged in.
                        rs.Fields("Bild-ID").Value = bild.id
                        rs.Fields("Skapad").Value = Now.ToShortDateString & " " & Now.ToShortTimeString
                        rs.Fields("SkapadAv").Value = 0
                        If progsetting.CurrentUser Is Nothing = False Then rs.Fields("SkapadAv").Value = progsetting.CurrentUser.ID
                        rs.Update()
                    Next


                    rs.Close()
                    rs = Nothing
                End If

            Else
                ' On Cancel nothing is written. The record is only closed, and the method still
                ' returns True.
                rs.Close()
                rs = Nothing
            End If

            Return True

        Else
            ' No agreement has this id, so nothing is shown or changed.
            rs.Close()
            rs = Nothing

            Return False

        End If


    End Function

End Class
