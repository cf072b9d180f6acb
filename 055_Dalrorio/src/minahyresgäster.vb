' Fills this form's two tree views and its list view from the database and from in-memory
' collections. VisaServiceavtal reads every service agreement to build AdvTree1, with agreements
' as parents and their properties as children. It then walks Database_fastcoll and re-reads the
' agreements for each property to build AdvTree2 the other way round. The list methods reuse
' ListView1 for external contacts, property owners, owners' mobile data or companies fetched
' through VismaKoppling1, and each clears the items first. Of these, only the contact view has a
' column-setting method here, so VisaExternakontaktercol must run before VisaExternakontakter for
' headers and subitems to line up.
Imports ADODB
Partial Public Class minahyresgäster
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Tree of agreements, each with one child node per property named in its Fastigheter list.
    ''' </summary>
    Friend WithEvents AdvTree1 As DevComponents.AdvTree.AdvTree
    ''' <summary>
    ''' Tree of properties, each with one child node per agreement whose Fastigheter list contains
    ''' that property's ID.
    ''' </summary>
    Friend WithEvents AdvTree2 As DevComponents.AdvTree.AdvTree
    Friend WithEvents Button1 As System.Windows.Forms.Button
    ''' <summary>
    ''' Kept 20 pixels from the right edge by minahyresgäster_Resize.
    ''' </summary>
    Friend WithEvents Button6 As System.Windows.Forms.Button

    ''' <summary>
    ''' The fast argument is not read; both trees are always rebuilt from every agreement and every
    ''' property.
    ''' </summary>
    Public Sub VisaServiceavtal(ByVal fast As cl_skapa.Fastighet)
        Dim sql As String = ""
        Dim rs As ADODB.Recordset
        Dim ext As cl_skapa.extkontakt = Nothing
        Dim fob As cl_skapa.Fastighet
        Dim fastlista As ListViewItem
        Dim fadress As cl_skapa.Fastighetsadress
        Dim rad As DevComponents.AdvTree.Node
        Dim cell1 As DevComponents.AdvTree.Cell
        Dim fastar() As String
        Dim fastfastex As cl_skapa.Fastighet
        Dim belopp As String = ""

        ' Both trees are cleared first, so repeated calls replace the content instead of appending
        ' to it.
        AdvTree1.Nodes.Clear()
        AdvTree2.Nodes.Clear()

        ' The two inner joins supply the names of the extension and termination terms as Förlnamn
        ' and Uppsnamn. An agreement whose term IDs have no match in those tables is not returned.
        sql = "SELECT Serviceavtal.*, Förlängning.Namn AS Förlnamn, Uppsägning.Namn AS Uppsnamn"
        sql = sql & " FROM (Serviceavtal INNER JOIN Förlängning ON Serviceavtal.[Förlängningstid-ID] = Förlängning.[Förlängnings-ID]) INNER JOIN Uppsägning ON Serviceavtal.[Uppsägningstid-ID] = Uppsägning.[Uppsägnings-ID]"
        sql = sql & " ORDER BY Serviceavtal.Avtalstyp;"

        rs = New ADODB.Recordset
        rs.Open(sql, connobj, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)

        Do Until rs.EOF
            ' belopp is reset per row so a null amount never inherits the previous agreement's
            ' value.
            belopp = ""
            If rs.Fields("Belopp").Value IsNot DBNull.Value Then
                belopp = rs.Fields("Belopp").Value
            End If

            If rs.Fields("Beloppstyp").Value IsNot DBNull.Value Then
                belopp = belopp & " " & rs.Fields("Beloppstyp").Value
            End If

            ' Trim removes the leading space when only the type is set, e.g. Belopp null and
            ' Beloppstyp "kr/mån" gives " kr/mån", which becomes "kr/mån". Belopp 1200 with the
            ' same type gives "1200 kr/mån".
            belopp = belopp.Trim()

            Try
                ' If the lookup yields Nothing, ext.Namn below throws and the Catch skips this
                ' agreement. The node is only added to AdvTree1 at the end of the Try, so a row
                ' that fails anywhere leaves no partial node.
                ext = Database_extkontcoll.GetObjektFromID(rs.Fields("Kontakt-ID").Value)

                rad = New DevComponents.AdvTree.Node
                rad.Text = rs.Fields("Avtalstyp").Value

                ' Every cell gets the same Savtal-ID tag as its row, so the agreement ID can be
                ' read from the node or from any of its cells.
                rad.Tag = rs.Fields("Savtal-ID").Value

                ' Cell order is contact, from date, to date, termination, extension, amount,
                ' notes, attachment flag. The second pass builds its agreement nodes in the same
                ' order.
                cell1 = New DevComponents.AdvTree.Cell(ext.Namn)
                cell1.Tag = rs.Fields("Savtal-ID").Value

                rad.Cells.Add(cell1)

                cell1 = New DevComponents.AdvTree.Cell(rs.Fields("Fromdatum").Value)
                cell1.Tag = rs.Fields("Savtal-ID").Value

                rad.Cells.Add(cell1)

                cell1 = New DevComponents.AdvTree.Cell(rs.Fields("Tomdatum").Value)
                cell1.Tag = rs.Fields("Savtal-ID").Value

                rad.Cells.Add(cell1)

                cell1 = New DevComponents.AdvTree.Cell(rs.Fields("Uppsnamn").Value)
                cell1.Tag = rs.Fields("Savtal-ID").Value

                rad.Cells.Add(cell1)

                cell1 = New DevComponents.AdvTree.Cell(rs.Fields("Förlnamn").Value)
                cell1.Tag = rs.Fields("Savtal-ID").Value

                rad.Cells.Add(cell1)

                cell1 = New DevComponents.AdvTree.Cell(belopp)
                cell1.Tag = rs.Fields("Savtal-ID").Value

                rad.Cells.Add(cell1)

                cell1 = New DevComponents.AdvTree.Cell(rs.Fields("Anteckningar").Value)
                cell1.Tag = rs.Fields("Savtal-ID").Value

                rad.Cells.Add(cell1)

                ' The attachment column shows "Ja" only when filnamn is non-null and non-empty.
                ' Null and empty both give "Nej".
                If rs.Fields("filnamn").Value IsNot DBNull.Value Then
                    If rs.Fields("filnamn").Value <> "" Then
                        cell1 = New DevComponents.AdvTree.Cell("Ja")
                        cell1.Tag = rs.Fields("Savtal-ID").Value

                        rad.Cells.Add(cell1)
                    Else
                        cell1 = New DevComponents.AdvTree.Cell("Nej")
                        cell1.Tag = rs.Fields("Savtal-ID").Value

                        rad.Cells.Add(cell1)
                    End If
                Else
                    cell1 = New DevComponents.AdvTree.Cell("Nej")
                    cell1.Tag = rs.Fields("Savtal-ID").Value

                    rad.Cells.Add(cell1)
                End If

                If rs.Fields("Fastigheter").Value IsNot DBNull.Value Then
                    ' RemoveEmptyEntries drops empty pieces, so "3,,5," yields only "3" and "5".
                    ' IDs the lookup cannot find are skipped without a child node.
                    fastar = CStr(rs.Fields("Fastigheter").Value).Split(New Char() {","c}, StringSplitOptions.RemoveEmptyEntries)

                    For Each fastel As String In fastar

                        fastfastex = Database_fastcoll.GetObjektFromID(fastel)

                        If fastfastex IsNot Nothing Then
                            Dim rad1 As DevComponents.AdvTree.Node = New DevComponents.AdvTree.Node()
                            rad1.Text = fastfastex.Namn
                            rad.Nodes.Add(rad1)
                        End If
                    Next
                End If

                AdvTree1.Nodes.Add(rad)

            Catch ex As Exception

            End Try
            ' MoveNext is outside the Try, so the loop still advances after a failed row.
            rs.MoveNext()
        Loop
        rs.Close()
        rs = Nothing


        ' The same agreement query is opened once per property, so the agreements are read as many
        ' times as Database_fastcoll has entries.
        For Each fob In Database_fastcoll
            rad = New DevComponents.AdvTree.Node
            rad.Text = fob.Namn
            ' Property nodes carry the Fastighet object as tag, while their agreement children
            ' carry the Savtal-ID.
            rad.Tag = fob

            sql = "SELECT Serviceavtal.*, Förlängning.Namn AS Förlnamn, Uppsägning.Namn AS Uppsnamn"
            sql = sql & " FROM (Serviceavtal INNER JOIN Förlängning ON Serviceavtal.[Förlängningstid-ID] = Förlängning.[Förlängnings-ID]) INNER JOIN Uppsägning ON Serviceavtal.[Uppsägningstid-ID] = Uppsägning.[Uppsägnings-ID]"
            sql = sql & " ORDER BY Serviceavtal.Avtalstyp;"

            rs = New ADODB.Recordset
            rs.Open(sql, connobj, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)

            Do Until rs.EOF
                belopp = ""
                If rs.Fields("Belopp").Value IsNot DBNull.Value Then
                    belopp = rs.Fields("Belopp").Value
                End If

                If rs.Fields("Beloppstyp").Value IsNot DBNull.Value Then
                    belopp = belopp & " " & rs.Fields("Beloppstyp").Value
                End If

                belopp = belopp.Trim()

                Try

                    If rs.Fields("Fastigheter").Value IsNot DBNull.Value Then
                        ' Unlike the first pass, empty entries are kept here, so "3,,5" also
                        ' passes an empty string to GetObjektFromID.
                        fastar = CStr(rs.Fields("Fastigheter").Value).Split(","c)

                        For Each fastel As String In fastar

                            fastfastex = Database_fastcoll.GetObjektFromID(fastel)
                            ' A property ID that appears twice in one agreement's list adds that
                            ' agreement twice under the property.
                            If fastfastex IsNot Nothing AndAlso fastfastex.ID = fob.ID Then

                                ' The contact is looked up only on a match. A failure here
                                ' abandons the remaining IDs of this agreement for the current
                                ' property.
                                ext = Database_extkontcoll.GetObjektFromID(rs.Fields("Kontakt-ID").Value)

                                Dim rad1 As DevComponents.AdvTree.Node = New DevComponents.AdvTree.Node
                                rad1.Text = rs.Fields("Avtalstyp").Value

                                rad1.Tag = rs.Fields("Savtal-ID").Value

                                cell1 = New DevComponents.AdvTree.Cell(ext.Namn)
                                cell1.Tag = rs.Fields("Savtal-ID").Value

                                rad1.Cells.Add(cell1)

                                cell1 = New DevComponents.AdvTree.Cell(rs.Fields("Fromdatum").Value)
                                cell1.Tag = rs.Fields("Savtal-ID").Value

                                rad1.Cells.Add(cell1)

                                cell1 = New DevComponents.AdvTree.Cell(rs.Fields("Tomdatum").Value)
                                cell1.Tag = rs.Fields("Savtal-ID").Value

                                rad1.Cells.Add(cell1)

                                cell1 = New DevComponents.AdvTree.Cell(rs.Fields("Uppsnamn").Value)
                                cell1.Tag = rs.Fields("Savtal-ID").Value

                                rad1.Cells.Add(cell1)

                                cell1 = New DevComponents.AdvTree.Cell(rs.Fields("Förlnamn").Value)
                                cell1.Tag = rs.Fields("Savtal-ID").Value

                                rad1.Cells.Add(cell1)

                                cell1 = New DevComponents.AdvTree.Cell(belopp)
                                cell1.Tag = rs.Fields("Savtal-ID").Value

                                rad1.Cells.Add(cell1)

                                cell1 = New DevComponents.AdvTree.Cell(rs.Fields("Anteckningar").Value)
                                cell1.Tag = rs.Fields("Savtal-ID").Value

                                rad1.Cells.Add(cell1)

                                If rs.Fields("filnamn").Value IsNot DBNull.Value Then
                                    If rs.Fields("filnamn").Value <> "" Then
                                        cell1 = New DevComponents.AdvTree.Cell("Ja")
                                        cell1.Tag = rs.Fields("Savtal-ID").Value

                                        rad1.Cells.Add(cell1)
                                    Else
                                        cell1 = New DevComponents.AdvTree.Cell("Nej")
                                        cell1.Tag = rs.Fields("Savtal-ID").Value

                                        rad1.Cells.Add(cell1)
                                    End If
                                Else
                                    cell1 = New DevComponents.AdvTree.Cell("Nej")
                                    cell1.Tag = rs.Fields("Savtal-ID").Value

                                    rad1.Cells.Add(cell1)
                                End If

                                rad.Nodes.Add(rad1)

                            End If
                        Next
                    End If
                Catch ex As Exception

                End Try
                rs.MoveNext()
            Loop
            rs.Close()
            rs = Nothing

            ' The property node is added even when no agreement matched, so every property in the
            ' collection appears in AdvTree2.
            AdvTree2.Nodes.Add(rad)
        Next


    End Sub


    ''' <summary>
    ''' Sets the eleven headers whose order matches the subitems written by VisaExternakontakter.
    ''' </summary>
    Public Sub VisaExternakontaktercol()
        ListView1.Columns.Clear()

        ListView1.Columns.Add("Namn", 160, HorizontalAlignment.Left)
        ListView1.Columns.Add("Typ", 110, HorizontalAlignment.Left)
        ListView1.Columns.Add("Org.nr", 90, HorizontalAlignment.Left)
        ListView1.Columns.Add("Kontaktperson", 120, HorizontalAlignment.Left)
        ListView1.Columns.Add("Adress", 160, HorizontalAlignment.Left)
        ListView1.Columns.Add("Postnr", 60, HorizontalAlignment.Left)
        ListView1.Columns.Add("Ort", 100, HorizontalAlignment.Left)
        ListView1.Columns.Add("Telefon direkt", 90, HorizontalAlignment.Left)
        ListView1.Columns.Add("Telefon vx", 90, HorizontalAlignment.Left)
        ListView1.Columns.Add("Telefax", 60, HorizontalAlignment.Left)
        ListView1.Columns.Add("E-post", 80, HorizontalAlignment.Left)
    End Sub

    Public Sub VisaExternakontakter(Optional ByVal ek As cl_skapa.extkontakt = Nothing)
        Dim lvi As ListViewItem
        Dim ext As cl_skapa.extkontakt

        ListView1.Items.Clear()

        ' Both buttons start disabled on every refresh, since the item list has just been rebuilt.
        Button3.Enabled = False
        Button4.Enabled = False

        For Each ext In Database_extkontcoll

            lvi = ListView1.Items.Add(ext.Namn)
            lvi.Tag = ext
            ' Only the first true flag is shown, checked as långivare, then leverantör, then
            ' förvaltare. With none set, an empty subitem keeps the later columns aligned.
            If ext.långivare Then
                lvi.SubItems.Add("Långivare")
            ElseIf ext.leverantör Then
                lvi.SubItems.Add("Leverantör")
            ElseIf ext.förvaltare Then
                lvi.SubItems.Add("Förvaltare")
            Else
                lvi.SubItems.Add("")
            End If

            lvi.SubItems.Add(ext.Orgnummer)
            lvi.SubItems.Add(ext.kontaktperson)
            lvi.SubItems.Add(ext.Adress)
            lvi.SubItems.Add(ext.Postnr)
            lvi.SubItems.Add(ext.Ort)
            lvi.SubItems.Add(ext.Telefondirekt)
            lvi.SubItems.Add(ext.Telefonvx)
            lvi.SubItems.Add(ext.Telefax)
            lvi.SubItems.Add(ext.Epost)
        Next

    End Sub

    ''' <summary>
    ''' Subitem order is organisation number, VAT registration, address, postcode, town, phone, fax,
    ''' e-mail, web, Bankgiro, Plusgiro. visaVISMABolag follows the same layout.
    ''' </summary>
    Public Sub visafastäg()
        Dim lvi As ListViewItem

        ListView1.Items.Clear()

        For Each fa As cl_skapa.Fastägare In Database_ägarecoll
            lvi = ListView1.Items.Add(fa.Namn)
            lvi.Tag = fa
            lvi.SubItems.Add(fa.Orgnummer)
            lvi.SubItems.Add(fa.Momsreg)

            lvi.SubItems.Add(fa.Adress)
            lvi.SubItems.Add(fa.Postnr)
            lvi.SubItems.Add(fa.Ort)
            lvi.SubItems.Add(fa.Telefon)
            lvi.SubItems.Add(fa.Telefax)
            lvi.SubItems.Add(fa.Epost)
            lvi.SubItems.Add(fa.www)
            lvi.SubItems.Add(fa.Bankgiro)
            lvi.SubItems.Add(fa.Plusgiro)

            ' The extra Bankgiro e-invoice column is written only when progsetting.efaktura is on,
            ' so rows are one subitem longer in that mode.
            If progsetting.efaktura Then
                lvi.SubItems.Add(fa.bgcinvoice_avtalsbgnummer)
            End If

        Next

    End Sub

    Public Sub visafastägmobil()
        Dim lvi As ListViewItem

        ListView1.Items.Clear()

        For Each fa As cl_skapa.Fastägare In Database_ägarecoll
            lvi = ListView1.Items.Add(fa.Namn)
            lvi.Tag = fa
            lvi.SubItems.Add(fa.Orgnummer)
            lvi.SubItems.Add(fa.mobilinfo_kundid)
            lvi.SubItems.Add(fa.mobilinfo_användarnamn)
        Next

    End Sub


    Public Sub visaVISMABolag()
        Dim lvi As ListViewItem

        ' The companies are copied into a Collection first, so a Nothing or empty result simply
        ' leaves the list cleared.
        Dim coll As New Collection
        Dim classer As New VismaKoppling1.Class1

        Dim fcoll As System.Collections.ObjectModel.Collection(Of VismaKoppling1.Foretag) = classer.hittaFöretagsnamn()

        If fcoll IsNot Nothing Then
            If fcoll.Count > 0 Then
                For Each fo As VismaKoppling1.Foretag In fcoll
                    coll.Add(fo)
                Next
            End If
        End If

        ListView1.Items.Clear()
        For Each fo As VismaKoppling1.Foretag In coll
            lvi = ListView1.Items.Add(fo.Namn)
            lvi.Tag = fo
            lvi.SubItems.Add(fo.Organisationsnr)
            ' Empty strings fill the slots the owner list uses for VAT registration, fax and web,
            ' keeping the remaining values under the same columns as in visafastäg.
            lvi.SubItems.Add("")


            lvi.SubItems.Add(fo.Postadress)
            lvi.SubItems.Add(fo.Postnr)
            lvi.SubItems.Add(fo.Ort)
            lvi.SubItems.Add(fo.Telefonhem)
            lvi.SubItems.Add("")
            lvi.SubItems.Add(fo.Epostadress)
            lvi.SubItems.Add("")
            lvi.SubItems.Add(fo.Bankgiro)
            lvi.SubItems.Add(fo.Postgiro)

        Next


    End Sub


    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' Closing with Cancel lets the code that showed the form tell it was dismissed.
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub minahyresgäster_Resize(ByVal sender As Object, ByVal e As System.EventArgs)
        ' With Button5 shown, the two buttons sit 16 pixels apart around the centre. For Width 600
        ' and Button5 width 75, Button1.Left = 308 and Button5.Left = 600/2 - 75 - 8 = 217.
        If Button5.Visible = True Then
            Button1.Left = Me.Width / 2 + 8
            Button5.Left = Me.Width / 2 - Button5.Width - 8
        Else
            ' Alone, Button1 is centred. For Width 600 and button width 75 this gives 262.5, which
            ' the implicit conversion to Integer rounds to 262.
            Button1.Left = (Me.Width / 2) - (Button1.Width / 2)
        End If
        Button6.Left = Me.Width - 20 - Button6.Width
    End Sub

End Class
