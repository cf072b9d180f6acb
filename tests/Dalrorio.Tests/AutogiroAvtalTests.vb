' Exercises Autogiro as a contract's payment method by driving the running program's windows
' against a database that the constructor builds anew for each test. Windows are worked by
' clicking named controls. Each StartDialogsvar answers the windows that open, using its steps,
' and its Kvar counts the steps no window used, so Kvar = 0 shows every expected dialog appeared.
' Outcomes are then read back through Värde queries and, for the mandate file, from the written
' text file.
Imports System.IO
Imports System.Windows.Forms
Imports Dalrorio
Imports Xunit

''' <summary>
''' Autogiro's payer, behind the licence check: an owner whose property has a bankgiro, Lgh 1001 let to
''' Eva (her Autogiro mandate stored) on Bankgiro OCR and Lgh 1002 vacant. Where Autogiro is chosen as the contract's
''' payment, the payer is picked among its tenants (frmVäljSOLRANIA).
''' </summary>
<Collection("Dalrorio-start")>
Public Class AutogiroAvtalTests
    Inherits MdiTest

    ''' <summary>
    ''' Eva's Hyresgäst-ID from the constructor; the tests expect it back as the payer (SOLRANIA) or
    ''' as the contract's tenant.
    ''' </summary>
    Private ReadOnly eva As Long

    Public Sub New()
        ' The licence is set before the database is opened and the program started, since the
        ' licence check sits in front of Autogiro.
        StartHelper.GiltigLicens(1)
        Dim sökväg As String = StartHelper.ÖppnaNyDatabas(mapp)
        ' Owner and property carry the same bankgiro 5050-1055; it reappears zero-padded as
        ' 0050501055 in the mandate file line asserted at the end of the first test.
        Dim äg As Long = StartHelper.NyRad("Fastighetsägare", "Fastighetsägare-ID", "Namn", "Bostads AB Test", "Orgnummer", "556000-0001", "Bankgiro", "5050-1055")
        Dim fa As Long = StartHelper.NyRad("Fastigheter", "Fastighets-ID", "Fastighetsägare-ID", äg, "Fastighetsnummer", "1", "Fastighetsnamn", "Kvarnen 1", "Bankgiro", "5050-1055")
        Dim adr As Long = StartHelper.NyRad("FastighetsAdresser", "Adress-ID", "Fastighets-ID", fa, "Gata", "Storgatan 1", "Postnr", "111 22", "Ort", "Staden")
        Dim ho As Long = StartHelper.NyRad("Hyresobjekt", "HyresObjekt-ID", "Fastighets-ID", fa, "Adress-ID", adr, "Namn", "Lgh 1001", "Kategori-ID", 1, "HyresobjektTyp-ID", 3, "Hyra", 96000, "From", "1900-01-01", "Tom", "____-__-__")
        StartHelper.NyRad("Hyresobjekt", "HyresObjekt-ID", "Fastighets-ID", fa, "Adress-ID", adr, "Namn", "Lgh 1002", "Kategori-ID", 1, "HyresobjektTyp-ID", 3, "Hyra", 80000, "From", "1900-01-01", "Tom", "____-__-__")
        eva = StartHelper.NyRad("Hyresgäster", "Hyresgäst-ID", "Namn", "Eva Hyresgäst", "Personnummer", "700101-1234")
        ' Eva's stored Autogiro mandate; the contract below stays on bgocr, so the tests decide
        ' when a contract switches to "ag".
        StartHelper.NyRad("Autogiro", "", "Hyresgäst-ID", eva, "betnr", "1001", "clearing", "8327", "konto", "1234567", "sekel", "19", "Betaldag", 28, "Medgivandeskickat", "2026-01-01", "Makuleringskickat", "____-__-__")
        Dim avt As Long = StartHelper.NyRad("Avtal", "Avtals-ID", "Hyresobjekt-ID", ho, "Hyresgäst-ID", eva, "Avtalsnr", "1", "Fromdatum", "2026-01-01", "Tomdatum", "____-__-__", "Avisätt", "Månadsvis", "Aviserafrom", "2026-01-01", "bgpg", "bgocr", "Månader", 12, "FörlängningsTid-ID", 1, "UppsägningsTid-ID", 1)
        ' Eva as the main co-resident on the contract; the third test deletes these rows to get a
        ' contract whose tenant exists only in Avtal.
        StartHelper.NyRad("Medboende", "", "Avtals-ID", avt, "Hyresgäst-ID", eva, "Huvudperson", 1, "PåAvi", 1)
        StartHelper.NyRad("Avtalsrader", "Avtalsrad-ID", "Avtals-ID", avt, "Belopp", 96000, "Fromdatum", "2026-01-01", "Tomdatum", "____-__-__", "Textpåavi", "Hyra")
        ' Written to the user's settings before StartaPå, so the program finds it when it starts.
        SaveSetting("Dalrorio", "Avtal", "Visa", "False")
        mdi = StartHelper.StartaPå(sökväg)
    End Sub

    ''' <summary>A step for the payer picker: the tenant named namn chosen, OK.</summary>
    Private Shared Function Betalare(ByVal namn As String) As Func(Of Form, Boolean)
        ' Returns False for every other window and for the picker while still hidden, so the step
        ' waits for the visible picker.
        Return Function(f As Form)
                   If f.GetType.Name <> "frmVäljSOLRANIA" OrElse Not f.Visible Then Return False
                   Dim lista As ListBox = K(Of ListBox)(f, "ListBox1")
                   ' First throws if no listed tenant has the name, so a missing payer fails the
                   ' test here rather than picking someone else.
                   lista.SelectedItem = lista.Items.Cast(Of cl_skapa.hyresgäst).First(Function(h) h.Namn = namn)
                   Return StartDialogsvar.Klicka(f, "OK")
               End Function
    End Function

    ' Skapa > Avtal for a new tenant with his Autogiro saved in Skapa > Hyresgäst, paid by Autogiro: the contract keeps
    ' "ag" and its payer, a Medgivande row is written, and Inställningar > Autogiro > Skapa medgivandefil lists him.
    <Fact>
    Public Sub Skapa_avtal_med_autogiro_ger_betalare_och_medgivandefil()
        ' Tenant, not owner, flow: a new tenant (Olle) on the vacant Lgh 1002, because Lgh 1001
        ' already has Eva's contract.
        DalrorioRegisterTests.IMeny(mdi, "Skapa_Avtal", Sub(f As Skapa)
            Klick(f, "Button_Nästa")
            K(Of ListView)(f, "ListView2").Items.Cast(Of ListViewItem).First(Function(i) i.Text = "Lgh 1002").Selected = True
            Klick(f, "Button_Nästa")
            Klick(f, "Button8")
            K(Of Control)(f, "HG_Namn").Text = "Olle Ny"
            K(Of Control)(f, "HG_Persnr").Text = "900101-5678"
            ' Ticking CheckBox5 and then clicking Button11 must open exactly one frmAG; the
            ' entered 6000 and 7654321 come back in the mandate file.
            K(Of CheckBox)(f, "CheckBox5").Checked = True
            Using svar As New StartDialogsvar(Dialog(Of cl_skapa.frmAG)(Sub(d)
                                                                       K(Of Control)(d, "MaxBox1").Text = "2001"
                                                                       K(Of Control)(d, "MaxBox2").Text = "6000"
                                                                       K(Of Control)(d, "MaxBox3").Text = "7654321"
                                                                       K(Of CheckBox)(d, "CheckBox1").Checked = True
                                                                   End Sub, "Button1"))
                Klick(f, "Button11")
                ' Zero left proves the Autogiro dialog was shown and closed through Button1.
                Assert.Equal(0, svar.Kvar)
            End Using
            Klick(f, "Button7")
            Klick(f, "Button_Nästa")
            Dim bet As ComboBox = M(Of ComboBox)(f, "Avt_Betsätt")
            bet.SelectedItem = bet.Items.Cast(Of String).First(Function(s) s.StartsWith("Autogiro"))
            Using svar As New StartDialogsvar(Betalare("Olle Ny"))
                Klick(f, "Button_Nästa")
                ' On failure the message lists the windows actually shown, so a missing payer
                ' picker is visible in the test output.
                Assert.True(svar.Kvar = 0, String.Join("; ", svar.Visade))
            End Using
            Klick(f, "Button_Nästa")
            ' Answering "No" to the saved message ends the wizard without another contract.
            Using svar As New StartDialogsvar(StartDialogsvar.Meddelande("Avtal sparat", "No"))
                Klick(f, "Button_Nästa")
            End Using
        End Sub)
        Dim olle As Long = CLng(Värde("SELECT [Hyresgäst-ID] FROM Hyresgäster WHERE Namn = 'Olle Ny'"))
        Dim avtid As Long = CLng(Värde("SELECT [Avtals-ID] FROM Avtal WHERE [Hyresgäst-ID] = " & olle))
        Assert.Equal("ag", CStr(Värde("SELECT bgpg FROM Avtal WHERE [Avtals-ID] = " & avtid)))
        Assert.Equal(olle, CLng(Värde("SELECT SOLRANIA FROM Avtal WHERE [Avtals-ID] = " & avtid)))
        ' Medgivande is matched on both the new contract and Olle, so a row for Eva or for another
        ' contract would not satisfy it.
        Assert.Equal(4L, CLng(Värde("SELECT Aktion FROM Medgivande WHERE [Avtals-ID] = " & avtid & " AND [Hyresgäst-ID] = " & olle)))

        ' The path handed to the file chooser step (VäljFil) below; the program writes the mandate
        ' file there.
        Dim fil As String = Path.Combine(mapp, "medgivande.txt")
        Dim fel As Exception = Nothing
        Using svar As New StartDialogsvar(
                Function(f As Form)
                    If f.GetType.Name <> "frm_inställningar" Then Return False
                    ' Work on the settings page is posted with BeginInvoke so this step returns
                    ' True first and the settings window's own message loop runs it; the later
                    ' steps answer the dialogs that Button5 opens.
                    f.BeginInvoke(Sub()
                                      Try
                                          InstallningarTests.Sida(f, "Autogiro")
                                          M(Of Control)(f, "MaxBox1").Text = "4711"
                                          M(Of Button)(f, "Button5").PerformClick()
                                      Catch ex As Exception
                                          fel = ex
                                      End Try
                                      ' Outside the Try so the settings window is closed even when
                                      ' the Autogiro page fails, letting PerformClick below
                                      ' return.
                                      M(Of Button)(f, "Button2").PerformClick()
                                  End Sub)
                    Return True
                End Function,
                Function(f As Form) f.GetType.Name = "frmAGMedg" AndAlso StartDialogsvar.Klicka(f, "OK"),
                MinaObjektSkapaTests.VäljFil(fil),
                StartDialogsvar.Meddelande("Medgivandefil", "Yes"),
                StartDialogsvar.Meddelande("Medgivandefil", "OK"))
            CType(StartHelper.Medlem(mdi, "Visa_Inställningar"), MenuItem).PerformClick()
            ' All five steps must be used: settings, frmAGMedg, file chooser and both
            ' Medgivandefil messages.
            Assert.True(svar.Kvar = 0, String.Join("; ", svar.Visade))
        End Using
        Assert.Null(fel)
        Dim rader() As String = File.ReadAllLines(fil)
        ' Two lines are expected; only the second, Olle's, is checked.
        Assert.Equal(2, rader.Length)
        Assert.StartsWith("04" & "0050501055", rader(1))
        ' Traced from the entries: 6000 as typed, 7654321 padded to twelve digits, and 900101-5678
        ' with 19 in front and no dash.
        Assert.EndsWith("6000" & "000007654321" & "199001015678", rader(1).TrimEnd)
    End Sub

    ' Mina objekt > Avtalsinformation switched to Autogiro: the payer is picked among the contract's tenants and saved.
    <Fact>
    Public Sub Avtalsinformation_till_autogiro_sparar_betalaren()
        ' The program's own Mina objekt window, shown on Lgh 1001 so its Avtal tab lists Eva's
        ' contract.
        Dim mo As frm_minaobjekt = DalrorioMDI.frmMinaObjekt
        mo.VisaObjekt(DalrorioMDI.Database_hocoll.Cast(Of cl_skapa.hyresobjekt).First(Function(h) h.Namn = "Lgh 1001"))
        M(Of TabControl)(mo, "TabControl1").SelectedTab = M(Of TabPage)(mo, "Avtal")
        ' Lets the tab change's queued events run before Button8 opens the contract information.
        Application.DoEvents()
        Using svar As New StartDialogsvar(Function(f As Form)
                                              If Not TypeOf f Is frmKontInfo OrElse Not f.Visible Then Return False
                                              Dim bet As ComboBox = M(Of ComboBox)(f, "Avt_Betsätt")
                                              bet.SelectedItem = bet.Items.Cast(Of String).First(Function(s) s.StartsWith("Autogiro"))
                                              M(Of Button)(f, "Button1").PerformClick()
                                              Return True
                                          End Function, Betalare("Eva Hyresgäst"))
            Klick(mo, "Button8")
            Assert.True(svar.Kvar = 0, String.Join("; ", svar.Visade))
        End Using
        ' No WHERE is needed: the constructor stores only one contract, and these tests add none.
        Assert.Equal("ag", CStr(Värde("SELECT bgpg FROM Avtal")))
        Assert.Equal(eva, CLng(Värde("SELECT SOLRANIA FROM Avtal")))
    End Sub

    ' A contract stored without co-resident rows (its tenant only in Avtal) is saved from Mina objekt > Avtalsinformation.
    <Fact>
    Public Sub Avtalsinformation_sparas_för_avtal_utan_medboende()
        ' Removing the co-residents in the database alone is not seen by the program until it
        ' reloads below.
        DalrorioMDI.connobj.Execute("DELETE FROM Medboende")
        ' LäsInDatabas returning True shows the reload succeeded, so the program now holds the
        ' contract without co-residents.
        Assert.True(CBool(StartHelper.Anropa(mdi, "LäsInDatabas")))
        Dim mo As frm_minaobjekt = DalrorioMDI.frmMinaObjekt
        mo.VisaObjekt(DalrorioMDI.Database_hocoll.Cast(Of cl_skapa.hyresobjekt).First(Function(h) h.Namn = "Lgh 1001"))
        M(Of TabControl)(mo, "TabControl1").SelectedTab = M(Of TabPage)(mo, "Avtal")
        Application.DoEvents()
        Using svar As New StartDialogsvar(Function(f As Form)
                                              If Not TypeOf f Is frmKontInfo OrElse Not f.Visible Then Return False
                                              ' Only the contract number changes; the tenant
                                              ' assert then shows the save kept Eva although no
                                              ' co-resident names her.
                                              M(Of TextBox)(f, "TextBox1").Text = "2"
                                              M(Of Button)(f, "Button1").PerformClick()
                                              Return True
                                          End Function)
            Klick(mo, "Button8")
            Assert.True(svar.Kvar = 0, String.Join("; ", svar.Visade))
        End Using
        Assert.Equal("2", CStr(Värde("SELECT Avtalsnr FROM Avtal")))
        Assert.Equal(eva, CLng(Värde("SELECT [Hyresgäst-ID] FROM Avtal")))
    End Sub
End Class
