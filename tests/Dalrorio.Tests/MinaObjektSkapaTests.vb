' Seeds a database with one owner's let and vacant flats and two housing associations, each with
' one flat and its member, and then starts the program on it so that the loader reads every row.
' Each test works through the running program's forms the way a user would. It then checks two
' things: the rows that were saved, read back with Värde, and the Mina objekt window the start
' opened, which must be the same instance before and after each save. MinaObjektPå, Rad and
' VäljFil are the shared steps: they open an object on a tab, read one grid row, and answer a file
' dialog. The two BRF tests stop the started program and start it again on the same database file
' with the brf flag set.
Imports System.IO
Imports System.Windows.Forms
Imports Dalrorio
Imports Xunit

''' <summary>
''' Mina objekt and Skapa from the MDI behind the licence check: an owner with
''' Lgh 1001 let to Eva on a fixed-term contract (2026-01-01 to 2027-12-31) and Lgh 1002 vacant; two associations
''' (Brf Eken, Brf Linden) with one flat and its member each. The rows are those Skapa writes (numeric contract number).
''' </summary>
<Collection("Dalrorio-start")>
Public Class MinaObjektSkapaTests
    Inherits MdiTest

    ''' <summary>
    ''' Id of the let flat's contract, as NyRad returned it. The supplement and termination tests
    ''' filter Avtal, Avtalsrader and Tillägg by it.
    ''' </summary>
    Private ReadOnly avt As Long
    ''' <summary>
    ''' Kept after the constructor because the BRF tests restart the program on this same database
    ''' file.
    ''' </summary>
    Private ReadOnly sökväg As String

    ''' <summary>
    ''' The order matters: the licence comes first, then the database, then every row, and the start
    ''' comes last. The start's loader therefore sees all seeded rows, and tests look objects up in
    ''' what it loaded.
    ''' </summary>
    Public Sub New()
        StartHelper.GiltigLicens(1)
        sökväg = StartHelper.ÖppnaNyDatabas(mapp)
        ' Each NyRad returns the new row's id, which the next rows take as their foreign key.
        Dim äg As Long = StartHelper.NyRad("Fastighetsägare", "Fastighetsägare-ID", "Namn", "Bostads AB Test", "Orgnummer", "556000-0001", "Bankgiro", "5050-1055")
        Dim fa As Long = StartHelper.NyRad("Fastigheter", "Fastighets-ID", "Fastighetsägare-ID", äg, "Fastighetsnummer", "1", "Fastighetsnamn", "Kvarnen 1", "Bankgiro", "5050-1055")
        Dim adr As Long = StartHelper.NyRad("FastighetsAdresser", "Adress-ID", "Fastighets-ID", fa, "Gata", "Storgatan 1", "Postnr", "111 22", "Ort", "Staden")
        ' The open-ended dates are written the same way on every object row here, so these objects
        ' count as current.
        Dim ho As Long = StartHelper.NyRad("Hyresobjekt", "HyresObjekt-ID", "Fastighets-ID", fa, "Adress-ID", adr, "Namn", "Lgh 1001", "Kategori-ID", 1, "HyresobjektTyp-ID", 3, "Hyra", 96000, "From", "1900-01-01", "Tom", "____-__-__")
        StartHelper.NyRad("Hyresobjekt", "HyresObjekt-ID", "Fastighets-ID", fa, "Adress-ID", adr, "Namn", "Lgh 1002", "Kategori-ID", 1, "HyresobjektTyp-ID", 3, "Hyra", 80000, "From", "1900-01-01", "Tom", "____-__-__")
        Dim hg As Long = StartHelper.NyRad("Hyresgäster", "Hyresgäst-ID", "Namn", "Eva Hyresgäst", "Personnummer", "19700101-0000")
        ' The contract row below covers the same span as the contract. The termination test can
        ' therefore check that the contract and its row move to the new end date together.
        avt = StartHelper.NyRad("Avtal", "Avtals-ID", "Hyresobjekt-ID", ho, "Hyresgäst-ID", hg, "Avtalsnr", "1", "Fromdatum", "2026-01-01", "Tomdatum", "2027-12-31", "Avisätt", "Månadsvis", "Aviserafrom", "2026-01-01", "bgpg", "bgocr", "Månader", 12, "FörlängningsTid-ID", 1, "UppsägningsTid-ID", 1)
        ' The return value is not used and no id column is named for this row.
        StartHelper.NyRad("Medboende", "", "Avtals-ID", avt, "Hyresgäst-ID", hg, "Huvudperson", 1, "PåAvi", 1)
        StartHelper.NyRad("Avtalsrader", "Avtalsrad-ID", "Avtals-ID", avt, "Belopp", 96000, "Fromdatum", "2026-01-01", "Tomdatum", "2027-12-31", "Textpåavi", "Hyra")
        ' The only supplement code at the start, so index 0 in a code list picks it.
        StartHelper.NyRad("Tilläggskoder", "Kod-ID", "Namn", "Parkering", "Konto", "3011")
        ' The associations: owners marked Brf, a flat of the category Bostadsrätt (Brf) and its member from 2025.
        For Each brf In {New String() {"Brf Eken", "Eken 1", "Anna Andel"}, New String() {"Brf Linden", "Linden 1", "Bo Bostad"}}
            ' -1 is how Visual Basic stores True, which marks this owner as an association.
            Dim bä As Long = StartHelper.NyRad("Fastighetsägare", "Fastighetsägare-ID", "Namn", brf(0), "Orgnummer", "769600-0001", "Brf", -1)
            Dim bf As Long = StartHelper.NyRad("Fastigheter", "Fastighets-ID", "Fastighetsägare-ID", bä, "Fastighetsnummer", "1", "Fastighetsnamn", brf(1))
            Dim ba As Long = StartHelper.NyRad("FastighetsAdresser", "Adress-ID", "Fastighets-ID", bf, "Gata", brf(1), "Postnr", "111 33", "Ort", "Staden")
            Dim bho As Long = StartHelper.NyRad("Hyresobjekt", "HyresObjekt-ID", "Fastighets-ID", bf, "Adress-ID", ba, "Namn", brf(1) & " Lgh 1", "Kategori-ID", 6, "HyresobjektTyp-ID", 3, "Hyra", 36000, "From", "1900-01-01", "Tom", "____-__-__")
            Dim medlem As Long = StartHelper.NyRad("Hyresgäster", "Hyresgäst-ID", "Namn", brf(2), "Personnummer", "19600101-0000")
            ' A full share with an open end, so each flat has exactly one current member; the
            ' history test expects one name per association.
            StartHelper.NyRad("BRFÄgare", "", "Hyresobjekt-ID", bho, "Hyresgäst-ID", medlem, "Andel", 100, "From", "2025-01-01", "Tom", "____-__-__")
        Next
        ' Stored before the start, so the program reads it when it starts.
        SaveSetting("Dalrorio", "Avtal", "Visa", "False")
        mdi = StartHelper.StartaPå(sökväg)
        ' Set after StartaPå, on the shared settings object the started program uses.
        DalrorioMDI.progsetting.visakontrollfråga = False
    End Sub

    ''' <summary>Mina objekt as the start left it open, on the named object's tab.</summary>
    Private Function MinaObjektPå(ByVal namn As String, ByVal flik As String) As frm_minaobjekt
        ' Takes the window the start opened rather than a new one; the tests check that this
        ' instance shows what was saved later.
        Dim mo As frm_minaobjekt = DalrorioMDI.frmMinaObjekt
        ' Objects are looked up in the collection the start loaded, and First throws if none has
        ' that name.
        mo.VisaObjekt(DalrorioMDI.Database_hocoll.Cast(Of cl_skapa.hyresobjekt).First(Function(h) h.Namn = namn))
        ' Both the tab control and the page are found by control name, so flik is the page's name,
        ' not its caption.
        M(Of TabControl)(mo, "TabControl1").SelectedTab = M(Of TabPage)(mo, flik)
        ' Lets the handlers that run on the tab change finish before the caller reads the form.
        Application.DoEvents()
        Return mo
    End Function

    ''' <summary>The texts of the cells of Mina objekt's row whose first cell is namn.</summary>
    Private Shared Function Rad(ByVal mo As frm_minaobjekt, ByVal namn As String) As List(Of String)
        ' The grid is searched by the text of column 1.
        Dim g As FlexCell.Grid = M(Of FlexCell.Grid)(mo, "Grid1")
        ' Scanning starts at row 2, so rows 0 and 1 are never compared.
        For r As Integer = 2 To g.Rows - 1
            ' Returns the first match. Range(1, Cols - 1) skips column 0; with Cols = 6 it reads
            ' columns 1 to 5.
            If g.Cell(r, 1).Text = namn Then Return Enumerable.Range(1, g.Cols - 1).Select(Function(k) g.Cell(r, k).Text).ToList
        Next
        ' With no match the list is empty, so Assert.Contains fails on the missing name instead of
        ' on Nothing.
        Return New List(Of String)
    End Function

    ''' <summary>A step for a file dialog of the program (made where it is shown): the file typed and Open pressed.</summary>
    Friend Shared Function VäljFil(ByVal fil As String) As Func(Of Form, Boolean)
        ' The step returns True only once it has handled a visible form whose non-public owner
        ' field holds a FileDialog; any other form gives False.
        Return Function(f As Form)
                   ' Reads the form's private owner field by reflection; a form without it yields
                   ' Nothing and is passed over.
                   Dim ägare As Reflection.FieldInfo = f.GetType.GetField("owner", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
                   Dim dialog As FileDialog = If(ägare Is Nothing, Nothing, TryCast(ägare.GetValue(f), FileDialog))
                   If dialog Is Nothing OrElse Not f.Visible Then Return False
                   ' Reads FileDialog's non-public fields by name; a missing field name makes
                   ' GetField return Nothing, and GetValue then throws.
                   Dim fält As Func(Of String, Object) = Function(namn) GetType(FileDialog).GetField(namn, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(dialog)
                   CType(fält("fileNameComboBox"), ComboBox).Text = fil
                   ' The click is posted with BeginInvoke, so the step returns True before Open
                   ' closes the dialog.
                   f.BeginInvoke(Sub() CType(fält("openSaveButton"), Button).PerformClick())
                   Return True
               End Function
    End Function

    ' What Skapa saves shows in the Mina objekt the start opened: a new object (the dialog closed with Avbryt),
    ' then a contract made on it.
    <Fact>
    Public Sub Skapa_objekt_och_avtal_visas_i_öppna_mina_objekt()
        Dim mo As frm_minaobjekt = DalrorioMDI.frmMinaObjekt
        ' The window must already be open from the start, because later asserts require the same
        ' instance.
        Assert.True(mo IsNot Nothing AndAlso mo.Visible)
        DalrorioRegisterTests.IMeny(mdi, "Skapa_Hyresobjekt", Sub(f As Skapa)
            M(Of Control)(f, "TextBox1").Text = "Lgh 1003"
            M(Of Control)(f, "TextBox5").Text = "72000"
            M(Of ComboBox)(f, "Combo_Typ").SelectedIndex = 0
            M(Of ComboBox)(f, "Combo_Kategori").SelectedIndex = 0
            Using svar As New StartDialogsvar(StartDialogsvar.Meddelande("Hyresobjekt sparat", "Cancel"))
                Klick(f, "Button4")
                ' On failure the message joins Visade, showing which dialogs appeared instead.
                Assert.True(svar.Kvar = 0, String.Join("; ", svar.Visade))
            End Using
        End Sub)
        ' First the object must be in the database, then in the open window's list.
        Assert.NotNull(Värde("SELECT [HyresObjekt-ID] FROM Hyresobjekt WHERE Namn = 'Lgh 1003'"))
        Assert.Contains("Lgh 1003", Rader(mo))
        Assert.Equal(0, DalrorioRegisterTests.SkapaAvtal(mdi, "Lgh 1003", "Olle Ny", "19900101-1234"))
        Dim avtid As Object = Värde("SELECT Avtal.[Avtals-ID] FROM Avtal INNER JOIN Hyresobjekt ON Avtal.[Hyresobjekt-ID] = Hyresobjekt.[HyresObjekt-ID] WHERE Hyresobjekt.Namn = 'Lgh 1003'")
        Assert.NotNull(avtid)
        ' Saving the contract must refresh the existing window, not replace it.
        Assert.Same(mo, DalrorioMDI.frmMinaObjekt)
        Assert.Contains("Olle Ny", Rad(mo, "Lgh 1003"))
        ' The third entry of ListView7 must name the new object in its second column.
        Assert.Equal("Lgh 1003", M(Of ListView)(mo, "ListView7").Items(2).SubItems(1).Text)
    End Sub

    ' A supplement from Ny rad, then the contract terminated in the same session: the contract, its row and
    ' the supplement end at the termination date.
    <Fact>
    Public Sub Nytt_tillägg_och_sedan_uppsägning_avslutar_avtal_rad_och_tillägg()
        Dim mo As frm_minaobjekt = MinaObjektPå("Lgh 1001", "Avtal")
        ' The only seeded code is chosen with an amount of 1200, then saved with Button1.
        Using svar As New StartDialogsvar(Dialog(Of cl_skapa.AddTillägg)(Sub(d)
                                                                        K(Of ComboBox)(d, "Kod").SelectedIndex = 0
                                                                        K(Of Control)(d, "Belopp").Text = "1200"
                                                                    End Sub, "Button1"))
            M(Of Button)(mo, "Ny_Rad").PerformClick()
            Assert.True(svar.Kvar = 0, String.Join("; ", svar.Visade))
        End Using
        ' A new supplement takes the contract's end date as its own end date.
        Assert.Equal("2027-12-31", CStr(Värde("SELECT Tomdatum FROM Tillägg WHERE [Avtals-ID] = " & avt)))
        ' The termination wizard: two Nästa steps, the date set on the third page, then a fourth
        ' Nästa that raises the question answered below.
        IDialog(Of frmUppsägning)(Sub() M(Of Button)(mo, "Butt_Uppsägning").PerformClick(),
            Sub(f)
                Klick(f, "Button_Nästa")
                Klick(f, "Button_Nästa")
                ' Half a year before the contract's end, so each of the three end dates below must
                ' move from the contract's end to this date.
                M(Of DateTimePicker)(f, "DateTimePicker2").Value = CDate("2027-06-30")
                Klick(f, "Button_Nästa")
                Using svar As New StartDialogsvar(StartDialogsvar.Meddelande("Ta bort/Säg upp avtal", "No"))
                    Klick(f, "Button_Nästa")
                    Assert.True(svar.Kvar = 0, String.Join("; ", svar.Visade))
                End Using
            End Sub)
        Assert.Equal("2027-06-30", CStr(Värde("SELECT Tomdatum FROM Avtal WHERE [Avtals-ID] = " & avt)))
        Assert.Equal("2027-06-30", CStr(Värde("SELECT Tomdatum FROM Avtalsrader WHERE [Avtals-ID] = " & avt)))
        Assert.Equal("2027-06-30", CStr(Värde("SELECT Tomdatum FROM Tillägg WHERE [Avtals-ID] = " & avt)))
        ' The supplement's entry, whose Tag begins with t, must show the new date in one of its
        ' columns.
        Assert.Contains(M(Of ListView)(mo, "ListView2").Items.Cast(Of ListViewItem), Function(i) CStr(i.Tag).StartsWith("t") AndAlso i.SubItems.Cast(Of ListViewItem.ListViewSubItem).Any(Function(s) s.Text = "2027-06-30"))
    End Sub

    ' Ny rad > Ny kod with the shared chart: the account chosen in the picker is taken, the code saved
    ' and put on the supplement.
    <Fact>
    Public Sub Ny_kod_i_nytt_tillägg_tar_kontot_valt_ur_kontoplanen()
        Dim mo As frm_minaobjekt = MinaObjektPå("Lgh 1001", "Avtal")
        Dim konto As String = "", kod As Object = Nothing
        ' The answers follow the dialogs in order. The supplement dialog opens Ny kod. The code
        ' dialog gets its name and opens the account picker through its embedded button. The
        ' picker takes the account. The code dialog records its account field and saves. The
        ' supplement dialog, seen again, records its selected code and saves.
        Using svar As New StartDialogsvar(
                Function(d As Form)
                    If Not TypeOf d Is cl_skapa.AddTillägg OrElse Not d.Visible Then Return False
                    d.BeginInvoke(Sub() M(Of Button)(d, "Button8").PerformClick())
                    Return True
                End Function,
                Function(d As Form)
                    If Not TypeOf d Is cl_skapa.AddKategori OrElse Not d.Visible Then Return False
                    M(Of Control)(d, "MaxBox1").Text = "Förråd"
                    ' The picker is opened by the first button inside the TextBoxX2 control.
                    Dim knapp As Button = M(Of Control)(d, "TextBoxX2").Controls.OfType(Of Button).First
                    d.BeginInvoke(Sub() knapp.PerformClick())
                    Return True
                End Function,
                Dialog(Of cl_skapa.Sök)(Sub(d) M(Of ListView)(d, "ListView1").Items.Cast(Of ListViewItem).First(Function(i) i.Text = "3016").Selected = True, "Button1"),
                Function(d As Form)
                    If Not TypeOf d Is cl_skapa.AddKategori OrElse Not d.Visible Then Return False
                    ' Read after the picker has closed, so it holds what the field received from
                    ' the chart.
                    konto = M(Of Control)(d, "TextBoxX2").Text
                    d.BeginInvoke(Sub() M(Of Button)(d, "Button1").PerformClick())
                    Return True
                End Function,
                Function(d As Form)
                    ' A code dialog left open by a refused account is closed, so the test ends on what it saw.
                    If TypeOf d Is cl_skapa.AddKategori AndAlso d.Visible Then d.Close()
                    If Not TypeOf d Is cl_skapa.AddTillägg OrElse Not d.Visible Then Return False
                    ' Read before saving, to check that the new code was selected without any
                    ' further action.
                    kod = K(Of ComboBox)(d, "Kod").SelectedItem
                    K(Of Control)(d, "Belopp").Text = "600"
                    d.BeginInvoke(Sub() M(Of Button)(d, "Button1").PerformClick())
                    Return True
                End Function)
            M(Of Button)(mo, "Ny_Rad").PerformClick()
            Assert.True(svar.Kvar = 0, String.Join("; ", svar.Visade))
            ' Any seen entry that starts with oväntad fails the test, even when all answers were
            ' used.
            Assert.False(svar.Visade.Any(Function(s) s.StartsWith("oväntad")), String.Join("; ", svar.Visade))
        End Using
        Assert.Equal("3016", konto)
        Assert.Equal("Förråd", CType(kod, cl_skapa.Koder).Namn)
        Assert.Equal("3016", CStr(Värde("SELECT Konto FROM Tilläggskoder WHERE Namn = 'Förråd'")))
        ' The supplement is found by joining on the new code's id, restricted to the seeded
        ' contract.
        Assert.Equal(600.0, CDbl(Värde("SELECT Tillägg.Belopp FROM Tillägg INNER JOIN Tilläggskoder ON Tillägg.[Kod-ID] = Tilläggskoder.[Kod-ID] WHERE Tilläggskoder.Namn = 'Förråd' AND Tillägg.[Avtals-ID] = " & avt)))
        Assert.Contains(M(Of ListView)(mo, "ListView2").Items.Cast(Of ListViewItem), Function(i) i.SubItems.Cast(Of ListViewItem.ListViewSubItem).Any(Function(t) t.Text.Contains("Förråd")))
    End Sub

    ' A document chosen in the file dialog is stored and listed under the file's name.
    <Fact>
    Public Sub Dokument_lagras_och_listas_med_filens_namn()
        Dim fil As String = Path.Combine(mapp, "ritning.pdf")
        ' Only the file's name and path are checked, so minimal content is enough.
        File.WriteAllText(fil, "%PDF-1.4")
        Dim mo As frm_minaobjekt = MinaObjektPå("Lgh 1002", "Dok")
        IDialog(Of cl_skapa.AddDokument)(Sub() M(Of Button)(mo, "Add_Dokument").PerformClick(),
            Sub(d)
                ' Active only while Button1 of the document dialog runs, so VäljFil answers the
                ' file dialog that button opens.
                Using svar As New StartDialogsvar(VäljFil(fil))
                    M(Of Button)(d, "Button1").PerformClick()
                    Assert.Equal(0, svar.Kvar)
                End Using
                M(Of ComboBox)(d, "ComboBox1").SelectedIndex = 0
                M(Of Button)(d, "Button2").PerformClick()
            End Sub)
        ' The bare file name and the full path are stored in separate columns.
        Assert.Equal("ritning.pdf", CStr(Värde("SELECT filnamn FROM Dokument")))
        Assert.Equal(fil, CStr(Värde("SELECT filpath FROM Dokument")))
        Assert.Equal(New String() {"ritning.pdf"}, M(Of ListView)(mo, "ListView10").Items.Cast(Of ListViewItem).Select(Function(i) i.Text).ToArray)
    End Sub

    ' Verktyg > Historik Bostadsrätter (the program started again with a BRF licence) shows the members of
    ' one association's flat, then of another's.
    <Fact>
    Public Sub Brf_historik_visar_en_andra_förenings_lägenhet()
        ' The started program is stopped so it can start again on the same file with the brf flag.
        StartHelper.Avsluta(mdi, gammalSökväg)
        StartHelper.GiltigLicens(1)
        ' Set after the licence and before the start, so the restarted program runs with it.
        DalrorioMDI.progsetting.brf = True
        mdi = StartHelper.StartaPå(sökväg)
        Assert.True(CType(StartHelper.Medlem(mdi, "BRF_Historik"), MenuItem).Visible)
        Dim ägare As New List(Of String)
        IDialog(Of cl_brf.frmBRFHistorik)(Sub() CType(StartHelper.Medlem(mdi, "BRF_Historik"), MenuItem).PerformClick(),
            Sub(f)
                Dim äg As ComboBox = M(Of ComboBox)(f, "ComboBoxEx1")
                Dim obj As ComboBox = M(Of ComboBox)(f, "ComboBoxEx2")
                ' Each association is chosen in turn, then its first object. Its members are
                ' appended, so the final array follows the loop's order.
                For Each förening As String In {"Brf Eken", "Brf Linden"}
                    äg.SelectedItem = äg.Items.Cast(Of Object).First(Function(i) i.ToString = förening)
                    obj.SelectedIndex = 0
                    ägare.AddRange(M(Of ListView)(f, "ListViewEx2").Items.Cast(Of ListViewItem).Select(Function(i) i.Text))
                Next
            End Sub)
        ' Exactly one member per association, in the order they were chosen.
        Assert.Equal(New String() {"Anna Andel", "Bo Bostad"}, ägare.ToArray)
    End Sub

    ' With a BRF licence, Skapa > Avtal's objects step captions its columns for members and lists the objects.
    <Fact>
    Public Sub Skapa_avtal_med_brf_licens_listar_objekten()
        StartHelper.Avsluta(mdi, gammalSökväg)
        StartHelper.GiltigLicens(1)
        DalrorioMDI.progsetting.brf = True
        mdi = StartHelper.StartaPå(sökväg)
        DalrorioRegisterTests.IMeny(mdi, "Skapa_Avtal", Sub(f As Skapa)
            Klick(f, "Button_Nästa")
            ' The non-association vacant flat must still be listed in the objects step.
            Assert.Contains("Lgh 1002", K(Of ListView)(f, "ListView2").Items.Cast(Of ListViewItem).Select(Function(i) i.Text))
        End Sub)
    End Sub
End Class
