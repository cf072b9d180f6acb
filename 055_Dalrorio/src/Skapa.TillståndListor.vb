' Builds and runs the rest of the Skapa wizard. It keeps the state that callers set, lays out each
' step at run time from a caption table, fills the step lists, checks and saves input, and moves
' back through the steps. Namnge gives each control the name of its field, and Lägg uses that name
' to look up captions, so Namnge has to run before Lägg; Sidor then docks the steps between the
' heading and the button bar. Each list filler reads the shared Database_* collections and puts
' the domain object in the item's Tag. The selection handlers read that object back into avt_ho,
' loho or AktivÄgare and turn Button_Nästa on or off. Moving to another step always goes through
' CurrentPanel.
Imports System.IO
Imports ADODB
Imports cl_skapa

''' <summary>
''' The members of the Skapa wizard that its steps call and no piece declared: the state the callers
''' set (StartPanel, oldpanel, AktivtAvtal …), the list builders of the steps, the step checks, the
''' owner and property saves, Back and Close.
''' </summary>
Partial Public Class Skapa
    Inherits System.Windows.Forms.Form

    ''' <summary>The vacant objects of one category, for the mobile owner summary.</summary>
    Class vakans
        ''' <summary>
        ''' Identifies the property whose vacancies are summed; katnamn names the category,
        ''' summastorlek adds up the sizes and antal counts the objects.
        ''' </summary>
        Public fastid As Long = 0
        Public katnamn As String = ""
        Public summastorlek As Double = 0
        Public antal As Integer = 0
    End Class

#Region "Tillstånd"
    ''' <summary>
    ''' The first step of the session, kept in MyStartPanel; nothing here reads it.
    ''' </summary>
    Public Property StartPanel() As Panel
        Get
            Return MyStartPanel
        End Get
        Set(ByVal value As Panel)
            MyStartPanel = value
        End Set
    End Property

    ''' <summary>
    ''' The step that opened the tenant step; Button_Tillbaka_Click returns there from Panel_HG
    ''' unless it is Nothing or Panel_HG itself.
    ''' </summary>
    Public Property oldpanel() As Panel
        Get
            Return myoldpanel
        End Get
        Set(ByVal value As Panel)
            myoldpanel = value
        End Set
    End Property

    ''' <summary>
    ''' The contract being built; AddAvtTill_Click and Sparaupplåtelse read its From and Tom, so it
    ''' must be set before those run.
    ''' </summary>
    Public Property AktivtAvtal() As avtal
        Get
            Return MyCurrAvtal
        End Get
        Set(ByVal value As avtal)
            MyCurrAvtal = value
        End Set
    End Property

    ''' <summary>
    ''' The last rental object saved; HittaNästaHONamn derives the next suggested name from it and
    ''' returns "" while it is Nothing.
    ''' </summary>
    Public Property AktivtObjekt() As hyresobjekt
        Get
            Return MyCurrObj
        End Get
        Set(ByVal value As hyresobjekt)
            MyCurrObj = value
        End Set
    End Property

    ''' <summary>
    ''' Holds the contract proposal document for the session, unchanged by these accessors.
    ''' </summary>
    Public Property kontraktförslag() As dokument
        Get
            Return mykontraktförslag
        End Get
        Set(ByVal value As dokument)
            mykontraktförslag = value
        End Set
    End Property

    ''' <summary>The applicant chosen in the queue; its tenant becomes the one whose wishes are shown.</summary>
    Public Property sökho() As cl_skapa.sökande
        Get
            Return mysökande
        End Get
        Set(ByVal value As cl_skapa.sökande)
            mysökande = value
            ' Setting Nothing clears the applicant but leaves önskemålhg as it was, so the last
            ' tenant's wishes can still be shown.
            If value IsNot Nothing Then myönskemålhg = value.hyresgäst
        End Set
    End Property

    ''' <summary>
    ''' Can also be set directly, which replaces the tenant that sökho put in.
    ''' </summary>
    Public Property önskemålhg() As hyresgäst
        Get
            Return myönskemålhg
        End Get
        Set(ByVal value As hyresgäst)
            myönskemålhg = value
        End Set
    End Property

    ''' <summary>
    ''' A plain flag kept in MyFirstCreation; these accessors do no further work.
    ''' </summary>
    Public Property FirstCreation() As Boolean
        Get
            Return MyFirstCreation
        End Get
        Set(ByVal value As Boolean)
            MyFirstCreation = value
        End Set
    End Property

    ''' <summary>
    ''' A plain flag kept in mylokalupp; setting it changes no control here.
    ''' </summary>
    Public Property LokalUppdelning() As Boolean
        Get
            Return mylokalupp
        End Get
        Set(ByVal value As Boolean)
            mylokalupp = value
        End Set
    End Property

    ''' <summary>What the session created: ",1" per rental object, ",2" per contract.</summary>
    Public Property aktion() As String
        Get
            ' Callers append codes to this text; nothing here parses or resets it.
            Return myaktion
        End Get
        Set(ByVal value As String)
            myaktion = value
        End Set
    End Property

    ''' <summary>
    ''' Read-only, so only code that writes skapadhg inside the form can change it.
    ''' </summary>
    Public ReadOnly Property SkapadHyresgäst() As hyresgäst
        Get
            Return skapadhg
        End Get
    End Property
#End Region

    Private Function Ärnumerisk(ByVal txt As String) As Boolean
        ' A new cl_skapa.Class1 is created on each call, and the numeric rule is whatever that
        ' class applies.
        Return New cl_skapa.Class1().Ärnumerisk(txt)
    End Function

    ''' <summary>Gives a list its column headings (the layout's columns are renamed, missing ones added).</summary>
    Private Shared Sub Kolumner(ByVal lv As ListView, ByVal ParamArray namn() As String)
        ' Renames the existing columns in order and adds only the missing ones, each 120 pixels
        ' wide. Example: two layout columns and four names means columns 0 and 1 are renamed and
        ' two are added. Columns beyond the names given are kept.
        For i As Integer = 0 To namn.Length - 1
            If i < lv.Columns.Count Then lv.Columns(i).Text = namn(i) Else lv.Columns.Add(namn(i), 120)
        Next
    End Sub

#Region "Layout"
    ''' <summary>
    ''' What a step shows of its controls, each named after its field. A box or list the code reads gets
    ''' its caption from what the code does with it (the field or column it is saved to); "=Label"
    ''' takes the label the code captions it with. A button, check box or option gets the text its
    ''' handler's or reader's job tells. A label whose text the code sets is listed with "". A control
    ''' that is not listed (no code reads it, or a label no code gives text) is not put on the step.
    ''' </summary>
    Private Shared ReadOnly Rubriker As New Dictionary(Of String, String) From {
        {"Owner_Namn", "Namn:"}, {"Owner_Orgnummer", "Org.nummer:"}, {"Owner_Momsreg", "Momsreg.nr:"}, {"Owner_Adress", "Adress:"},
        {"Owner_Postnr", "Postnr:"}, {"Owner_Ort", "Ort:"}, {"Owner_Telefon", "Telefon:"}, {"Owner_Telefax", "Telefax:"},
        {"Owner_Mobil", "Mobil:"}, {"Owner_epost", "e-post:"}, {"Owner_www", "Hemsida:"}, {"Owner_Plusgiro", "Plusgiro:"},
        {"Owner_Bankgiro", "Bankgiro:"}, {"CheckBox8", "Bostadsrättsförening"}, {"Sök_Ägare", "Sök ägare"}, {"Button6", "Spara ägare"},
        {"ComboBox2", "Fastighetsägare:"}, {"MaxBox1", "Fastighetsnummer:"}, {"MaxBox2", "Fastighetsnamn:"}, {"Kst", "Kostnadsställe:"},
        {"MaxBox4", "Bankgiro:"}, {"MaxBox5", "Plusgiro:"}, {"ComboTree1", "Område:"}, {"Button27", "Områden"},
        {"ListView1", "Adresser:"}, {"Button2", "Lägg till adress"}, {"Button5", "Ta bort adress"}, {"Button3", "Spara fastighet"},
        {"TextBox1", "Namn:"}, {"Combo_Kategori", "Kategori:"}, {"Combo_Typ", "Typ:"}, {"Combo_Adress", "Adress:"},
        {"TextBox17", "Adresstillägg på avi:"}, {"TextBox4", "Lägenhetsnummer:"}, {"TextBox3", "Våning:"}, {"TextBox2", "Storlek (kvm):"},
        {"TextBox5", "Årshyra:"}, {"Månadshyra", ""}, {"TextBox21", "Mätarnummer:"}, {"TextBox12", "Andelstal:"}, {"TextBox11", "Insats:"},
        {"CheckBox13", "Balkong"}, {"CheckBox14", "Altan"}, {"CheckBox7", "Exportera till mobilinfo"}, {"Button4", "Spara hyresobjekt"},
        {"HG_Namn", "Namn:"}, {"HG_Persnr", "Personnummer:"}, {"HG_Företag", "Företag"}, {"HG_Att", "Attention:"},
        {"HG_Adress", "Adress:"}, {"HG_Postnr", "Postnr:"}, {"HG_Ort", "Ort:"}, {"HG_Telefonhem", "Telefon hem:"},
        {"HG_Telefonarbete", "Telefon arbete:"}, {"HG_Mobil", "Mobil:"}, {"HG_Fax", "Telefax:"}, {"HG_epost", "e-post:"},
        {"TextBox22", "GLN:"}, {"ComboBox4", "Motpart:"}, {"ComboBox7", "Språk:"}, {"ComboBox14", "Sekelsiffra:"},
        {"ComboBox13", "E-fakturabank:"}, {"ComboBox15", "Intermediator:"}, {"CheckBox6", "Skicka avi på e-post"},
        {"CheckBox12", "Skyddad identitet"}, {"CheckBox1", "Ingen dröjsmålsavgift"}, {"CheckBox5", "Autogiro"},
        {"Button11", "Autogiromedgivande"}, {"Button7", "Spara hyresgäst"},
        {"Label61", ""}, {"Label60", ""}, {"ComboBox9", "Visa:"}, {"ListView2", ""},
        {"Label40", ""}, {"ListView3", ""}, {"AddAvtHG", "Hämta hyresgäst"}, {"DelAvtHG", "Ta bort hyresgäst"}, {"Button8", "Ny hyresgäst"},
        {"Avt_From", "Fr.o.m:"}, {"Avt_Tom", "T.o.m:"}, {"CheckBox2", "Tills vidare"}, {"Avt_Hyra", "=Label45"},
        {"Avt_Avisätt", "Avisering:"}, {"Avt_Betsätt", "Betalningssätt:"}, {"ComboBox6", "Aviseras (månader/år):"},
        {"ListaUpps", "Uppsägningstid:"}, {"ListaFörl", "Förlängningstid:"}, {"ComboBox8", "Uppräkning:"}, {"Button10", "Ange uppräkning"},
        {"CheckBox3", "Moms"}, {"Procent", "Momssats (%):"}, {"TextBox13", "Text på avi:"},
        {"Label48", ""}, {"Label49", ""}, {"Label143", ""}, {"Label56", ""},
        {"Label85", ""}, {"ListView4", "Tillägg:"}, {"AddAvtTill", "Lägg till tillägg"}, {"DelAvtTill", "Ta bort tillägg"}, {"Button28", "Ändra index"},
        {"Kont_HO", ""}, {"Kont_Adress", ""}, {"Kont_HG", ""}, {"Kont_AvtDatum", ""}, {"Kont_Avisätt", ""}, {"Kont_Betalning", ""},
        {"Label52", ""}, {"Label51", ""}, {"Label68", ""}, {"ComboBox12", "Verksamhet:"}, {"ButtonX2", "Deposition"},
        {"Label132", ""}, {"M1", "Januari"}, {"M2", "Februari"}, {"M3", "Mars"}, {"M4", "April"}, {"M5", "Maj"}, {"M6", "Juni"},
        {"M7", "Juli"}, {"M8", "Augusti"}, {"M9", "September"}, {"M10", "Oktober"}, {"M11", "November"}, {"M12", "December"},
        {"CheckBox17", "Återkommande varje år"}, {"RadioButton3", "Gratis"}, {"RadioButton2", "Ej gratis"},
        {"TreeView1", ""}, {"TextBox9", "Webbdatabas:"}, {"TextBox8", "Filens innehåll:"},
        {"TextBox10", "Webbdatabas:"}, {"ListView5", "Felanmälningar att läsa in:"},
        {"Label140", ""}, {"MaxBox3", "Sök namn:"}, {"sökande", ""}, {"Button18", "Ny sökande"}, {"Button25", "Önskemål"}, {"Button19", "Ta bort ur kön"},
        {"Label91", ""}, {"ListView6", ""}, {"ListView16", ""}, {"Panel_KÖ_Läggtillönskemål", "Lägg till önskemål"},
        {"Panel_KÖ_Ändraönskemål", "Ändra önskemål"}, {"Panel_KÖ_Tabortönskemål", "Ta bort önskemål"},
        {"ListView7", ""}, {"ListView8", ""}, {"ListView9", ""},
        {"Label104", ""}, {"Label106", ""}, {"Label107", ""}, {"Button22", "Skriv avtal"}, {"Label109", ""}, {"Label108", ""},
        {"Button23", "Skapa brev"}, {"Label112", ""}, {"Label111", ""}, {"Label193", ""}, {"Label189", ""}, {"Button24", "Erbjud via e-post"},
        {"Label114", ""}, {"Label115", ""}, {"Label117", ""}, {"Label118", ""}, {"Button17", "Skapa brev"}, {"Label120", ""},
        {"Label121", ""}, {"Button21", "Skriv avtal"}, {"Label201", ""}, {"Label202", ""},
        {"ListView18", "Brevmallar:"}, {"RichTextBox1", "E-postens text:"},
        {"Label150", ""}, {"Label154", ""}, {"DateTimePicker1", "Fr.o.m:"}, {"TextBox14", "Insats:"}, {"TextBox16", "Årsavgift:"},
        {"ListView13", "Köpare:"}, {"Button30", "Hämta köpare"}, {"Button33", "Ny köpare"}, {"Button32", "Ändra andel"}, {"Button31", "Ta bort köpare"},
        {"Button29", "Exportera till mobilen"}, {"Button34", "Hämta från mobilen"}, {"Label163", ""}, {"TreeView3", ""},
        {"Label175", ""}, {"ListView12", ""}, {"Button35", "Hämta åtgärder och felanmälningar"},
        {"Button36", "Koppla okopplad utrustning i alla objekt till ett rum"}, {"Button37", "Koppla utrustning i ett objekt i taget"},
        {"ListView15", "Rum:"}, {"ListView14", "Okopplad utrustning:"}, {"Button38", "Koppla till rummet"},
        {"ListView17", "Hyresobjekt:"}, {"Button39", "Rum och utrustning"},
        {"ListViewEx1", "Fastighetsägare:"}, {"ListViewEx2", "Visma-företag:"}, {"ButtonX3", "Koppla"},
        {"TextBox18", "Kundnummer:"}, {"TextBox20", "Användarnamn:"}, {"TextBox19", "Lösenord:"}, {"CheckBox43", "Publicera alltid"},
        {"RadioButton1", "Förvaltare"}, {"Button42", "Kundnummer per ägare"}}

    ''' <summary>
    ''' Puts a step's listed controls (see Rubriker) in the order given into a flow that fills the step, so
    ''' none lies over another or outside it whatever the code shows, hides or moves: a box with its
    ''' caption before it (the caption hides with the box), a list across the step under its caption, a
    ''' label the code writes on a line of its own.
    ''' </summary>
    Private Sub Lägg(ByVal pan As Panel, ByVal objekt() As Object)
        ' One scrolling flow fills the step, so controls wrap instead of overlapping. The
        ' 650-pixel widths used below fit within the 700-pixel client width that Sidor sets.
        Dim flöde As New FlowLayoutPanel With {.Dock = DockStyle.Fill, .AutoScroll = True, .Padding = New Padding(4)}
        pan.Controls.Add(flöde)
        ' Non-controls and controls without a Rubriker entry are skipped, so they are not added to
        ' the flow.
        For Each o As Object In objekt
            Dim c As Control = TryCast(o, Control)
            If c Is Nothing OrElse Not Rubriker.ContainsKey(c.Name) Then Continue For
            Dim text As String = Rubriker(c.Name)
            ' A ListView, TreeView or RichTextBox spans the flow at 650 by 120, under a caption
            ' label only when its text is not "".
            If TypeOf c Is ListView Or TypeOf c Is TreeView Or TypeOf c Is RichTextBox Then
                If text <> "" Then flöde.Controls.Add(New Label With {.Text = text, .Name = "Rubrik_" & c.Name, .Size = New Size(650, 18)})
                c.Size = New Size(650, 120)
                If TypeOf c Is ListView Then
                    With CType(c, ListView)
                        ' Details view with full-row select lets the Kolumner headings show, and
                        ' the selection stays visible when focus moves to the wizard buttons.
                        .View = View.Details
                        .FullRowSelect = True
                        .HideSelection = False
                    End With
                End If
                flöde.Controls.Add(c)
            ElseIf TypeOf c Is Label Or TypeOf c Is DevComponents.DotNetBar.LabelX Then
                c.AutoSize = True
                c.MinimumSize = New Size(650, 0)
                c.MaximumSize = New Size(650, 0)
                flöde.Controls.Add(c)
            ElseIf TypeOf c Is ButtonBase Or TypeOf c Is DevExpress.XtraEditors.SimpleButton Or TypeOf c Is DevComponents.DotNetBar.ButtonX Then
                c.Text = text
                ' Check boxes and options size to their text; push buttons also get at least 100
                ' by 25.
                If TypeOf c Is CheckBox Or TypeOf c Is RadioButton Then
                    c.AutoSize = True
                Else
                    c.AutoSize = True
                    c.MinimumSize = New Size(100, 25)
                End If
                flöde.Controls.Add(c)
            Else
                Dim rubrik As Label
                ' A caption starting with "=" reuses an existing form label. The label is found by
                ' field name, first as given and then with a leading "_". Example: "=Label45"
                ' moves Label45 into this cell instead of creating a new label.
                If text.StartsWith("=") Then
                    Dim f As Reflection.FieldInfo = GetType(Skapa).GetField(text.Substring(1), Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Public)
                    If f Is Nothing Then f = GetType(Skapa).GetField("_" & text.Substring(1), Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic)
                    ' When neither field exists, f is Nothing and GetValue throws, so each "="
                    ' entry must name a real label field.
                    rubrik = CType(f.GetValue(Me), Label)
                Else
                    rubrik = New Label With {.Text = text, .Name = "Rubrik_" & c.Name}
                End If
                rubrik.AutoSize = False
                rubrik.Size = New Size(130, 22)
                rubrik.TextAlign = ContentAlignment.MiddleLeft
                ' A ListBox gets 70 pixels of height for several rows; any other input gets a
                ' single 22-pixel line next to a 130-pixel caption.
                c.Size = If(TypeOf c Is ListBox, New Size(170, 70), New Size(170, 22))
                ' WrapContents is False, so the caption and the input always stay on the same row
                ' inside their cell.
                Dim cell As New FlowLayoutPanel With {.AutoSize = True, .WrapContents = False, .Margin = New Padding(0, 0, 8, 0)}
                cell.Controls.Add(rubrik)
                cell.Controls.Add(c)
                Dim box As Control = c
                ' The caption follows the input's visibility. When the code hides a box, its
                ' caption disappears too and the flow closes the gap.
                AddHandler c.VisibleChanged, Sub() rubrik.Visible = box.Visible
                flöde.Controls.Add(cell)
            End If
        Next
    End Sub

    ''' <summary>Each control is named after its field (the WithEvents field's backing field is "_" and the name).</summary>
    Private Sub Namnge()
        ' Reads every private instance field. Only fields whose name starts with "_" and whose
        ' value is a Control pass their name, without the underscore, to the control. This is the
        ' name Rubriker keys on.
        For Each f As Reflection.FieldInfo In GetType(Skapa).GetFields(Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic)
            Dim c As Control = TryCast(f.GetValue(Me), Control)
            If c IsNot Nothing AndAlso f.Name.StartsWith("_") Then c.Name = f.Name.Substring(1)
        Next
    End Sub

    ''' <summary>The frame: the steps fill the form between the heading (Panel1) and the buttons (Panel2), one shown at a time.</summary>
    Private Sub Sidor(ByVal steg() As Panel)
        ' Every step fills the client area and starts hidden; switching through CurrentPanel
        ' decides which one shows.
        For Each p As Panel In steg
            p.Dock = DockStyle.Fill
            p.AutoScroll = True
            p.Visible = False
            Controls.Add(p)
        Next
        ' Panel1 and Panel2 are added after the steps, so they come later in the Controls
        ' collection. WinForms docks in reverse z-order, so they take the top and bottom first and
        ' the Fill steps get only the space between them.
        Panel1.Dock = DockStyle.Top
        Panel1.Height = 56
        PictureBox1.SetBounds(8, 8, 40, 40)
        Label1.SetBounds(56, 6, 600, 22)
        Label33.SetBounds(56, 30, 600, 20)
        Panel1.Controls.AddRange(New Control() {PictureBox1, Label1, Label33})
        Panel2.Dock = DockStyle.Bottom
        Panel2.Height = 40
        Button_Tillbaka.Text = "< Tillbaka"
        Button_Nästa.Text = "Nästa >"
        Button_Stäng.Text = "Stäng"
        Button1.Text = "Spara och återgå"
        ButtonX5.Text = "Hjälp"
        Button1.Visible = False
        ' Lays the bar out left to right with 8-pixel gaps: ButtonX5 at 8, Button1 at 116 (130
        ' wide), Tillbaka at 254, Nästa at 362, Stäng at 470. Button1 keeps its slot while hidden.
        Dim x As Integer = 8
        For Each b As Control In New Control() {ButtonX5, Button1, Button_Tillbaka, Button_Nästa, Button_Stäng}
            b.SetBounds(x, 8, If(b Is Button1, 130, 100), 25)
            x += b.Width + 8
        Next
        Panel2.Controls.AddRange(New Control() {ButtonX5, Button1, Button_Tillbaka, Button_Nästa, Button_Stäng})
        Controls.Add(Panel1)
        Controls.Add(Panel2)
        ' Each image list gets ten blank 16×16 images, so image indexes 0 to 9 exist for any
        ' control that uses them.
        For Each il As ImageList In New ImageList() {ImageList1, ImageList2, ImageList3, ImageList5}
            For i As Integer = 1 To 10
                il.Images.Add(New Bitmap(16, 16))
            Next
        Next
        Button_Nästa.ImageList = ImageList1
        ComboBox9.Items.AddRange(New Object() {"Lediga hyresobjekt", "Alla hyresobjekt"})
        ComboBox8.Items.AddRange(New Object() {"Ingen uppräkning", "Indexuppräkning", "Procentuppräkning"})
        ComboBox14.Items.AddRange(New Object() {"19", "20"})
        ' Adds 13 entries from "12 månader" down to "0 månader", so index 0 means 12 and index 12
        ' means 0.
        For i As Integer = 0 To 12
            ComboBox6.Items.Add(CStr(12 - i) & " månader")
        Next
        Avt_From.Format = DateTimePickerFormat.Short
        Avt_Tom.Format = DateTimePickerFormat.Short
        Text = "Skapa"
        ClientSize = New Size(700, 560)
        StartPosition = FormStartPosition.CenterParent
        Name = "Skapa"
    End Sub
#End Region

#Region "Listor"
    ''' <summary>The applicants of the queue (ListView sökande), those whose tenant's name holds söktext.</summary>
    Public Sub VisaSökande(ByVal sel As cl_skapa.sökande, ByVal söktext As String)
        ' Headings are set again on every call, so the list gets its columns even if nothing has
        ' filled it before.
        Kolumner(sökande, "Namn", "Personnummer", "Inlagd", "Kategori")
        sökande.Items.Clear()
        ' The applicants are loaded lazily on first use; after that the loaded collection is
        ' reused.
        If Database_Sökandecoll Is Nothing Then LäsSökande()
        For Each s As cl_skapa.sökande In Database_Sökandecoll
            If s.hyresgäst Is Nothing Then Continue For
            ' Case-insensitive substring match on the tenant's name, done by upper-casing both
            ' sides; an empty search text lets every applicant through. Example: "ber" matches
            ' "Berg" and "Alberts".
            If söktext <> "" AndAlso s.hyresgäst.Namn.ToUpper.IndexOf(söktext.ToUpper) < 0 Then Continue For
            Dim lvi As ListViewItem = sökande.Items.Add(s.hyresgäst.Namn)
            lvi.SubItems.Add(s.hyresgäst.Personnummer)
            lvi.SubItems.Add(s.inlagd)
            lvi.SubItems.Add(If(s.kategori Is Nothing, "", s.kategori.ToString))
            lvi.Tag = s
            ' The earlier choice is matched by id, not by reference, so a freshly loaded instance
            ' of the same applicant is selected again.
            If sel IsNot Nothing AndAlso sel.id = s.id Then lvi.Selected = True
        Next
    End Sub

    Public Sub VisaSökKategorier(ByVal sel As Kategori, ByVal id As Long)
        ' Refreshes the applicant list with the current, trimmed search text and no selection.
        VisaSökande(Nothing, MaxBox3.Text.Trim)
    End Sub

    ''' <summary>The wishes (applications) of one tenant in ListView6.</summary>
    Public Sub Visaönskemål(ByVal hg As hyresgäst, ByVal aktion As String)
        Kolumner(ListView6, "Inlagd", "Kategori", "Maxhyra", "Minstorlek")
        ListView6.Items.Clear()
        ' With no tenant or no loaded applicants the list stays empty and Button_Nästa keeps its
        ' earlier state.
        If hg Is Nothing Or Database_Sökandecoll Is Nothing Then Exit Sub
        For Each s As cl_skapa.sökande In Database_Sökandecoll
            ' Every applicant record of the same tenant is one wish, matched by HyresgästID.
            If s.hyresgäst Is Nothing OrElse s.hyresgäst.HyresgästID <> hg.HyresgästID Then Continue For
            Dim lvi As ListViewItem = ListView6.Items.Add(s.inlagd)
            lvi.SubItems.Add(If(s.kategori Is Nothing, "", s.kategori.ToString))
            lvi.SubItems.Add(CStr(s.maxhyra))
            lvi.SubItems.Add(CStr(s.minstorlek))
            lvi.Tag = s
        Next
        ' Next is allowed only when the tenant has at least one wish.
        Button_Nästa.Enabled = ListView6.Items.Count > 0
    End Sub

    ''' <summary>The applicants whose wishes fit the vacant object loho, in ListView9 to be checked.</summary>
    Public Sub VisaLOsökande()
        Kolumner(ListView9, "Namn", "Personnummer", "Inlagd")
        ListView9.Items.Clear()
        ' Loads the applicants if that has not been done yet; loho must already be set by
        ' ListView8_SelectedIndexChanged.
        If Database_Sökandecoll Is Nothing Then LäsSökande()
        For Each s As cl_skapa.sökande In Database_Sökandecoll
            If s.hyresgäst Is Nothing Then Continue For
            ' A category mismatch excludes an applicant only when both the wish and the object
            ' have a category; a wish without a category accepts any object.
            If s.kategori IsNot Nothing AndAlso loho.Kategori IsNot Nothing AndAlso s.kategori.KategoriID <> loho.Kategori.KategoriID Then Continue For
            ' A zero maxhyra or minstorlek means no limit. Otherwise maxhyra times 12 is compared
            ' with the object's Hyra. Example: maxhyra 5000 allows Hyra up to 60000, so 62000 is
            ' skipped.
            If s.maxhyra > 0 And loho.Hyra > s.maxhyra * 12 Then Continue For
            If s.minstorlek > 0 And loho.Storlek < s.minstorlek Then Continue For
            Dim lvi As ListViewItem = ListView9.Items.Add(s.hyresgäst.Namn)
            lvi.SubItems.Add(s.hyresgäst.Personnummer)
            lvi.SubItems.Add(s.inlagd)
            ' The Tag holds the tenant, not the applicant record, unlike the other applicant
            ' lists.
            lvi.Tag = s.hyresgäst
        Next
    End Sub

    ''' <summary>The owners in ComboBox2 (the property step), sel chosen.</summary>
    Public Sub VisaÄgare(ByVal sel As Fastägare)
        ' Clearing the items also clears the selection, so only the loop below can choose an owner
        ' again.
        ComboBox2.Items.Clear()
        For Each ä As Fastägare In Database_ägarecoll
            ComboBox2.Items.Add(ä)
            ' A matching ID selects the owner. That selection raises SelectedIndexChanged, which
            ' sets AktivÄgare.
            If sel IsNot Nothing AndAlso sel.ID = ä.ID Then ComboBox2.SelectedItem = ä
        Next
        ' When there is exactly one owner and nothing was chosen, it is selected automatically.
        ' Example: an empty sel with one owner in the list still fills AktivÄgare.
        If ComboBox2.SelectedItem Is Nothing And ComboBox2.Items.Count = 1 Then ComboBox2.SelectedIndex = 0
    End Sub

    Public Sub visaområden1(ByVal sel As område)
        VisaOmråden(ComboTree1, sel)
    End Sub

    Public Sub visaområden2(ByVal sel As område)
        VisaOmråden(ComboTree2, sel)
    End Sub

    ''' <summary>
    ''' Shared by both area pickers: every area becomes one flat node, and the one whose Id matches
    ''' sel is selected.
    ''' </summary>
    Private Sub VisaOmråden(ByVal ct As DevComponents.DotNetBar.Controls.ComboTree, ByVal sel As område)
        ct.Nodes.Clear()
        ' Without loaded areas the picker is left empty.
        If Database_Områdescoll Is Nothing Then Exit Sub
        For Each o As område In Database_Områdescoll
            Dim n As New DevComponents.AdvTree.Node(o.ToString)
            n.Tag = o
            ct.Nodes.Add(n)
            If sel IsNot Nothing AndAlso sel.Id = o.Id Then ct.SelectedNode = n
        Next
    End Sub

    ''' <summary>The property's addresses in ListView1 (the property step).</summary>
    Public Sub VisaFastighetsAdresser(ByVal fast As Fastighet)
        Kolumner(ListView1, "Adress", "Postnr", "Ort")
        ListView1.Items.Clear()
        ' A property with no address collection leaves the list empty but still gives it its
        ' headings.
        If fast Is Nothing OrElse fast.adresser Is Nothing Then Exit Sub
        For Each a As Fastighetsadress In fast.adresser
            Dim lvi As ListViewItem = ListView1.Items.Add(a.Adress)
            lvi.SubItems.Add(a.Postnr)
            lvi.SubItems.Add(a.Ort)
            lvi.Tag = a
        Next
    End Sub

    ''' <summary>The addresses a new rental object may have (Combo_Adress): the property's, or every property's.</summary>
    Public Sub VisaAdresser(ByVal fast As Fastighet)
        ' With fast Nothing every property's addresses are offered; otherwise only the addresses
        ' of the property with the same ID.
        Combo_Adress.Items.Clear()
        For Each f As Fastighet In Database_fastcoll
            If fast IsNot Nothing AndAlso f.ID <> fast.ID Then Continue For
            If f.adresser Is Nothing Then Continue For
            For Each a As Fastighetsadress In f.adresser
                ' Fills in an address's missing link to its property, so the chosen address can
                ' lead back to its property.
                If a.Fastighet Is Nothing Then a.Fastighet = f
                Combo_Adress.Items.Add(a)
            Next
        Next
        ' The first address is preselected whenever there is one.
        If Combo_Adress.Items.Count > 0 Then Combo_Adress.SelectedIndex = 0
        ' The category and type lists are rebuilt from the database collections on every call,
        ' together with the addresses.
        Combo_Kategori.Items.Clear()
        For Each k As Kategori In Database_kategorier
            Combo_Kategori.Items.Add(k)
        Next
        Combo_Typ.Items.Clear()
        For Each t As Typ In Database_typer
            Combo_Typ.Items.Add(t)
        Next
    End Sub

    ''' <summary>The objects a contract may be made for (ListView2): ComboBox9 0 = vacant ones, 1 = all.</summary>
    Public Sub VisaAvtalsObjekt(ByVal sel As hyresobjekt)
        Kolumner(ListView2, "Hyresobjekt", "Typ", "Fastighet", "Nuv. hyresgäst")
        ListView2.Items.Clear()
        For Each ho As hyresobjekt In Database_hocoll
            ' SelectedIndex -1 (nothing chosen yet) counts like 0, so only objects without a
            ' current contract are listed; index 1 lists all of them.
            If ComboBox9.SelectedIndex <= 0 And ho.nuvarandeavtal IsNot Nothing Then Continue For
            Dim lvi As ListViewItem = ListView2.Items.Add(ho.Namn)
            lvi.SubItems.Add(If(ho.Typ Is Nothing, "", ho.Typ.ToString))
            lvi.SubItems.Add(If(ho.Fastighet Is Nothing, "", ho.Fastighet.Namn))
            Dim nu As String = ""
            ' Shows the first tenant of the current contract, or "" when the object has no
            ' contract or no tenants.
            If ho.nuvarandeavtal IsNot Nothing AndAlso ho.nuvarandeavtal.Hyresgäster IsNot Nothing AndAlso ho.nuvarandeavtal.Hyresgäster.Count > 0 Then nu = ho.nuvarandeavtal.Hyresgäster(0).Namn
            lvi.SubItems.Add(nu)
            lvi.Tag = ho
            ' The earlier object is reselected by HyresobjektID, which keeps the choice when
            ' ComboBox9 switches the filter.
            If sel IsNot Nothing AndAlso sel.HyresobjektID = ho.HyresobjektID Then lvi.Selected = True
        Next
    End Sub

    ''' <summary>The contract's supplements/charges (avt_till) in ListView4.</summary>
    Public Sub VisaTillägg()
        Kolumner(ListView4, "Kod", "Belopp", "Från", "Till")
        ListView4.Items.Clear()
        ' Before the first supplement is added avt_till is Nothing, so the list stays empty.
        If avt_till Is Nothing Then Exit Sub
        For Each t As tillägg In avt_till
            Dim lvi As ListViewItem = ListView4.Items.Add(If(t.Kod Is Nothing, "", t.Kod.ToString))
            lvi.SubItems.Add(CStr(t.Belopp))
            lvi.SubItems.Add(t.From)
            lvi.SubItems.Add(t.Tom)
            lvi.Tag = t
        Next
    End Sub

    ''' <summary>The buyers of a BRF share (brfköpare) in ListView13.</summary>
    Public Sub Visaköpare(ByVal sel As cl_brf.köpare)
        Kolumner(ListView13, "Namn", "Andel %", "Pris")
        ListView13.Items.Clear()
        ' Each buyer shows its tenant's name, share and price; brfköpare being Nothing leaves the
        ' list empty.
        If brfköpare Is Nothing Then Exit Sub
        For Each k As cl_brf.köpare In brfköpare
            Dim lvi As ListViewItem = ListView13.Items.Add(k.hg.Namn)
            lvi.SubItems.Add(CStr(k.köperandel))
            lvi.SubItems.Add(CStr(k.köppris))
            lvi.Tag = k
        Next
    End Sub

    ''' <summary>The owners beside the Visma companies (Visma administration step).</summary>
    Public Sub VisaFöretag()
        Kolumner(ListViewEx1, "Fastighetsägare", "Orgnummer")
        ListViewEx1.Items.Clear()
        For Each ä As Fastägare In Database_ägarecoll
            Dim lvi As ListViewItem = ListViewEx1.Items.Add(ä.Namn)
            lvi.SubItems.Add(ä.Orgnummer)
            lvi.Tag = ä
        Next
    End Sub

    ''' <summary>The companies of Visma Administration, as its bridge (VismaKoppling1) finds them in its company folder.</summary>
    Public Sub VisaVismaFöretag()
        Kolumner(ListViewEx2, "Visma-företag")
        ListViewEx2.Items.Clear()
        ' Each call replaces vismaföretag with a new collection, so it always matches the rows
        ' just listed.
        vismaföretag = New Collection
        For Each f As VismaKoppling1.Foretag In New VismaKoppling1.Class1().hittaFöretagsnamn()
            vismaföretag.Add(f)
            ' The company object goes into the row's Tag, so whatever is matched against it can
            ' read it from the selected row.
            ListViewEx2.Items.Add(f.Namn).Tag = f
        Next
    End Sub

    ''' <summary>The ways of joining unlinked equipment (step Panel_tf1).</summary>
    Private Sub FyllSelekteringsBox()
        ' Index 0 links the unlinked equipment of all objects to one room; index 1 handles one
        ' object at a time.
        ComboBox10.Items.Clear()
        ComboBox10.Items.Add("Koppla okopplad utrustning i alla objekt till ett visst rum")
        ComboBox10.Items.Add("Koppla utrustning i ett objekt i taget")
    End Sub
#End Region

#Region "Kontroller"
    ''' <summary>The owner step: a name is required; with spara a new owner is saved and becomes AktivÄgare.</summary>
    Private Function KollaOwner(ByVal spara As Boolean) As Boolean
        ' Only the name is required; an empty or blank name puts focus back on it and fails.
        If Owner_Namn.Text.Trim = "" Then
            Owner_Namn.Focus()
            Return False
        End If
        ' Without spara this is only a check. An owner that is already active is accepted without
        ' saving a second copy.
        If Not spara Or AktivÄgare IsNot Nothing Then Return True
        ' ID 0 marks a new owner for Save; every field is taken trimmed from the step, and brf
        ' from CheckBox8.
        Dim ä As New Fastägare(0, Owner_Namn.Text.Trim)
        ä.Orgnummer = Owner_Orgnummer.Text.Trim
        ä.Adress = Owner_Adress.Text.Trim
        ä.Postnr = Owner_Postnr.Text.Trim
        ä.Ort = Owner_Ort.Text.Trim
        ä.Telefon = Owner_Telefon.Text.Trim
        ä.Telefax = Owner_Telefax.Text.Trim
        ä.Mobil = Owner_Mobil.Text.Trim
        ä.Epost = Owner_epost.Text.Trim
        ä.Plusgiro = Owner_Plusgiro.Text.Trim
        ä.Bankgiro = Owner_Bankgiro.Text.Trim
        ä.Momsreg = Owner_Momsreg.Text.Trim
        ä.www = Owner_www.Text.Trim
        ä.brf = CheckBox8.Checked
        ' When saving fails, nothing is added and AktivÄgare stays Nothing.
        If Not ä.Save(connobj, progsetting.loggfunktion, progsetting.CurrentUser) Then Return False
        ' The new owner is added to the shared collection so that VisaÄgare and the trees list it.
        Database_ägarecoll.Add(ä)
        AktivÄgare = ä
        Return True
    End Function

    ''' <summary>The contract step: a numeric rent, a notice and a payment way are required; Next follows the result.</summary>
    Private Function KollaAvtUppg() As Boolean
        ' The checks run in a fixed order and the first failing control gets focus. Example: a
        ' non-numeric rent and a missing notice choice focus Avt_Hyra.
        Dim fel As Control = Nothing
        If Not IsNumeric(Avt_Hyra.Text) Then
            fel = Avt_Hyra
        ElseIf Avt_Avisätt.SelectedItem Is Nothing Then
            fel = Avt_Avisätt
        ElseIf Avt_Betsätt.SelectedItem Is Nothing Then
            fel = Avt_Betsätt
        ElseIf CheckBox3.Checked And Not IsNumeric(Procent.Text) Then
            fel = Procent
        End If
        ' Next follows the result on every call, so fixing the last error turns it on while
        ' typing.
        Button_Nästa.Enabled = fel Is Nothing
        If fel Is Nothing Then Return True
        fel.Focus()
        Return False
    End Function

    Private Sub Avt_Hyra_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles Avt_Hyra.TextChanged, Procent.TextChanged, Avt_Avisätt.SelectedIndexChanged, Avt_Betsätt.SelectedIndexChanged
        ' Runs only on Panel_Avt3, and focus may move to the first failing field while the user is
        ' editing another one.
        If CurrentPanel Is Panel_Avt3 Then KollaAvtUppg()
    End Sub

    ''' <summary>A BRF grant needs buyers whose shares add up to 100 %.</summary>
    Private Function KollaUpplåtelse() As Boolean
        ' No buyers, or an empty list, never passes.
        If brfköpare Is Nothing OrElse brfköpare.Count = 0 Then Return False
        Dim summa As Double = 0
        For Each k As cl_brf.köpare In brfköpare
            summa += k.köperandel
        Next
        ' The shares must add up to 100 within 0.01. Example: 33.33 + 33.33 + 33.34 passes, but
        ' 33.33 three times gives 99.99, which is exactly 0.01 off and fails.
        Return Math.Abs(summa - 100) < 0.01
    End Function

    ''' <summary>Next on Panel_tf2 needs checked equipment and a room.</summary>
    Private Sub kollatf()
        ' Both conditions are needed: at least one checked equipment item and a selected room.
        Button_Nästa.Enabled = ListView14.CheckedItems.Count > 0 And ListView15.SelectedItems.Count > 0
    End Sub

    ''' <summary>The grant of a BRF share: the buyers become the contract's owners (BRFÄgare) with their shares.</summary>
    Private Function Sparaupplåtelse() As Boolean
        If KollaUpplåtelse() = False Then
            MsgBox("Andelarna måste tillsammans bli 100 %.", MsgBoxStyle.Exclamation, "Upplåtelse")
            Return False
        End If
        ' One INSERT per buyer, each with its own command and with no transaction opened here. An
        ' exception partway stops the loop after the rows already executed.
        For Each k As cl_brf.köpare In brfköpare
            Dim cmd As New ADODB.Command
            cmd.ActiveConnection = connobj
            ' The question marks are positional, so the parameters must be appended in the same
            ' order as the column list.
            cmd.CommandText = "INSERT INTO BRFÄgare ([Hyresobjekt-ID], [Hyresgäst-ID], Andel, [From], Tom, SkapadNär) VALUES (?, ?, ?, ?, ?, ?)"
            cmd.Parameters.Append(cmd.CreateParameter("ho", DataTypeEnum.adInteger, , , avt_ho.HyresobjektID))
            cmd.Parameters.Append(cmd.CreateParameter("hg", DataTypeEnum.adInteger, , , k.hg.HyresgästID))
            ' The share is written with the invariant culture. Example: 33.5 is stored as "33.5",
            ' not "33,5".
            cmd.Parameters.Append(cmd.CreateParameter("andel", DataTypeEnum.adVarWChar, , 20, k.köperandel.ToString(Globalization.CultureInfo.InvariantCulture)))
            ' Every row uses the contract's From date and the object chosen in avt_ho, so both
            ' must be set before this runs.
            cmd.Parameters.Append(cmd.CreateParameter("from", DataTypeEnum.adVarWChar, , 10, AktivtAvtal.From))
            cmd.Parameters.Append(cmd.CreateParameter("tom", DataTypeEnum.adVarWChar, , 10, "____-__-__"))
            ' The creation time is written as the local short date and short time of this moment.
            cmd.Parameters.Append(cmd.CreateParameter("när", DataTypeEnum.adVarWChar, , 25, Now.ToShortDateString & " " & Now.ToShortTimeString))
            cmd.Execute()
        Next
        Return True
    End Function

    ''' <summary>A tenant just created from the contract's tenant step is put in its list (ListView3).</summary>
    Private Sub SparanyHG(ByVal hg As hyresgäst)
        ' Adds the tenant with an empty third column and keeps the tenant object in the row's Tag.
        Dim lvi As ListViewItem = ListView3.Items.Add(hg.Namn)
        lvi.SubItems.Add(hg.Personnummer)
        lvi.SubItems.Add("")
        lvi.Tag = hg
        ' Returns to the contract's tenant step; setting CurrentPanel also loads that step's
        ' properties.
        CurrentPanel = Panel_Avt2
        Button_Nästa.Enabled = True
    End Sub
#End Region

    ''' <summary>The next free object name after the last one saved: its trailing number plus one.</summary>
    Private Function HittaNästaHONamn() As String
        ' Without a saved object there is nothing to count from, so no name is suggested.
        If AktivtObjekt Is Nothing Then Return ""
        Dim namn As String = AktivtObjekt.Namn
        Dim i As Integer = namn.Length
        While i > 0 AndAlso Char.IsDigit(namn(i - 1))
            i -= 1
        End While
        ' A name that does not end in digits returns "".
        If i = namn.Length Then Return ""
        Dim stam As String = namn.Substring(0, i)
        ' Example: "Lgh007" splits into the stem "Lgh" and the number 7, and the first suggestion
        ' is "Lgh008".
        Dim nr As Long = CLng(namn.Substring(i))
        Do
            nr += 1
            ' The digits are padded back to their original width. PadLeft never shortens, so
            ' "Lgh999" goes on to "Lgh1000".
            Dim förslag As String = stam & nr.ToString.PadLeft(namn.Length - i, "0"c)
            Dim finns As Boolean = False
            ' Names already used by any object are skipped. Example: if "Lgh008" exists, "Lgh009"
            ' is tried, and so on until a name is free.
            For Each ho As hyresobjekt In Database_hocoll
                If ho.Namn = förslag Then finns = True : Exit For
            Next
            If Not finns Then Return förslag
        Loop
    End Function

    ''' <summary>A contract's state for the mobile export: Uppsagt, Kommande or Gällande.</summary>
    Private Function GetAvtalsStatus(ByVal avtid As Long) As String
        Dim a As avtal = Database_avtalcoll.GetObjektFromID(avtid)
        ' An unknown contract ID gives "".
        If a Is Nothing Then Return ""
        ' A contract that has been terminated is Uppsagt whatever its dates are.
        If a.Uppsagt Then Return "Uppsagt"
        ' Kommande when the From value sorts after today's short date text; otherwise Gällande.
        If a.From > Now.ToShortDateString Then Return "Kommande"
        Return "Gällande"
    End Function

    ''' <summary>
    ''' Fetches one picture of a mobile action/fault report from the owner's mobile service into the
    ''' pictures folder (the service address is the setting mobilinfo_bildadress).
    ''' </summary>
    Private Function Getfile(ByVal ägare As Fastägare, ByVal b As cl_teknik.bild, ByVal visafel As Boolean) As Boolean
        Try
            ' The picture is saved under the database path's Bilder folder with the name the
            ' mobile gave it; the folder is created when it is missing.
            Dim mål As String = progsetting.databaspath & "Bilder\" & b.bildnamn_frånmobil
            Directory.CreateDirectory(Path.GetDirectoryName(mål))
            Using w As New System.Net.WebClient
                ' The address is the base address from the stored setting (a built-in default when
                ' none is saved), then the owner's mobilinfo_kundid, a slash and the picture name.
                w.DownloadFile(GetSetting("Dalrorio", "Mobil", "Bildadress", "http://127.0.0.1:8099/bilder/") & ägare.mobilinfo_kundid & "/" & b.bildnamn_frånmobil, mål)
            End Using
            Return True
        Catch ex As Exception
            ' Any failure returns False; a message is shown only when visafel is True, so batch
            ' calls can stay silent.
            If visafel Then MsgBox("Bilden " & b.bildnamn_frånmobil & " kunde inte hämtas." & vbCrLf & ex.Message, MsgBoxStyle.Exclamation, "Hämta bild")
            Return False
        End Try
    End Function

    ''' <summary>
    ''' A letter to an applicant about the offered object: the template is filled through kontrakt's
    ''' document filler and saved in Dokument; the path goes to brevcoll.
    ''' </summary>
    Private Function Skapabrev(ByVal fi As FileInfo, ByVal h As hyresgäst, ByVal ho As hyresobjekt) As Boolean
        Try
            Dim filler As New kontrakt.ContractDocumentFiller
            filler.progsetting = progsetting
            filler.Conn = connobj
            ' The template is opened from fi and filled with the tenant, then with the object when
            ' one is given.
            Dim doc As New Aspose.Words.Document(fi.FullName)
            filler.InsertHGInLghKon(doc, h)
            If ho IsNot Nothing Then filler.InsertHOInLghKon(doc, ho, Nothing)
            ' The output name is the template name, "_", the tenant's ID and the template's
            ' extension. Example: template "Erbjudande.docx" for tenant 42 becomes
            ' "Erbjudande_42.docx", and a second letter to the same tenant from that template
            ' writes over it.
            Dim mål As String = progsetting.databaspath & "Dokument\" & Path.GetFileNameWithoutExtension(fi.Name) & "_" & h.HyresgästID & fi.Extension
            doc.Save(mål)
            ' The collection is created on the first letter; every saved path is added to it.
            If brevcoll Is Nothing Then brevcoll = New Collection
            brevcoll.Add(mål)
            Return True
        Catch ex As Exception
            ' Any error returns False without a message, and no path is added.
            Return False
        End Try
    End Function

#Region "Händelser"
    Private Sub Button_Stäng_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button_Stäng.Click
        ' Closes the form without any check or save.
        Me.Close()
    End Sub

    ''' <summary>One step back along the wizard's order.</summary>
    Private Sub Button_Tillbaka_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button_Tillbaka.Click
        Dim p As Panel = CurrentPanel
        Dim bak As Panel = Nothing
        ' Each step maps to the step before it; a step not listed here leaves bak Nothing, and
        ' Back then does nothing.
        If p Is Panel_Fast Then
            bak = Panel_Owner
        ElseIf p Is Panel_HO Then
            bak = Panel_Fast
        ElseIf p Is Panel_HG Then
            ' The tenant step goes back to the step that opened it (see Button8_Click), or to
            ' Panel_HO when there is none.
            bak = If(oldpanel IsNot Nothing AndAlso oldpanel IsNot Panel_HG, oldpanel, Panel_HO)
        ElseIf p Is Panel_Avt1 Then
            bak = Panel_Avt
        ElseIf p Is Panel_Avt2 Then
            bak = Panel_Avt1
        ElseIf p Is Panel_Avt3 Then
            bak = Panel_Avt2
        ElseIf p Is Panel_Avi2 Or p Is Panel_Avt4 Then
            bak = Panel_Avt3
        ElseIf p Is Panel_Avt5 Then
            bak = Panel_Avt4
        ElseIf p Is Panel_KÖ1 Or p Is Panel_KÖ2 Then
            bak = Panel_KÖ
        ElseIf p Is Panel_KÖ3 Then
            bak = Panel_KÖ2
        ElseIf p Is Panel_LO1 Then
            bak = Panel_LO
        ElseIf p Is Panel_LO2 Then
            bak = Panel_LO1
        ElseIf p Is Panel_Exp1 Then
            bak = Panel_Exp0
        ElseIf p Is Panel_Exp2 Then
            bak = Panel_Exp1
        ElseIf p Is Panel_tf1 Then
            bak = Panel_tf
        ElseIf p Is Panel_tf2 Or p Is Panel_tf3 Then
            bak = Panel_tf1
        ElseIf p Is Panel_mob2 Or p Is Panel_mob3 Or p Is Panel_mob4 Then
            bak = Panel_mob
        ElseIf p Is Panel_Vismaadm1 Then
            bak = Panel_VismaAdm
        ElseIf p Is Panel_Brev Or p Is Panel_Brev1 Then
            ' The letter steps go back to the queue's last step only when a tenant from the queue
            ' (lohg with frånkö) is set; otherwise they go to Panel_LO2.
            bak = If(lohg IsNot Nothing And frånkö, Panel_KÖ3, Panel_LO2)
        End If
        ' Setting CurrentPanel is what switches the step and loads its properties.
        If bak IsNot Nothing Then CurrentPanel = bak
    End Sub

    ''' <summary>Sparar ägaren (the owner step's save button).</summary>
    Private Sub Button6_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button6.Click
        ' Saves only once: after a successful save the button is turned off and Next is turned on.
        If KollaOwner(True) Then
            Button6.Enabled = False
            Button_Nästa.Enabled = True
        End If
    End Sub

    Private Sub ComboBox2_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles ComboBox2.SelectedIndexChanged
        ' Any non-empty choice becomes the active owner; the conversion from Object relies on the
        ' item being a Fastägare.
        If ComboBox2.SelectedItem IsNot Nothing Then AktivÄgare = ComboBox2.SelectedItem
    End Sub

    ''' <summary>Adds an address to the new property (ListView1) through cl_skapa's address dialog.</summary>
    Private Sub Button2_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button2.Click
        ' The dialog gets the program settings and the connection and returns Nothing when nothing
        ' was added.
        Dim c As New cl_skapa.Class1
        c.progsetting = progsetting
        c.Conn = connobj
        Dim a As Fastighetsadress = c.Add_Fastighetsadress(AktivFastighet)
        If a Is Nothing Then Exit Sub
        ' Headings are set here because this list may not have been filled by
        ' VisaFastighetsAdresser yet.
        Kolumner(ListView1, "Adress", "Postnr", "Ort")
        Dim lvi As ListViewItem = ListView1.Items.Add(a.Adress)
        lvi.SubItems.Add(a.Postnr)
        lvi.SubItems.Add(a.Ort)
        lvi.Tag = a
    End Sub

    Private Sub Button5_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button5.Click
        For Each lvi As ListViewItem In ListView1.SelectedItems
            ' Only addresses with AdressID zero or less, which are not saved yet, are removed;
            ' saved addresses stay in the list.
            If CType(lvi.Tag, Fastighetsadress).AdressID <= 0 Then lvi.Remove()
        Next
    End Sub

    ''' <summary>Saves the property with the addresses in ListView1 (the property step's save button).</summary>
    Private Sub Button3_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button3.Click
        ' The property is saved only when SparaFastighet returns True.
        If SparaFastighet() = False Then Exit Sub
        ' Number and name are trimmed, and the owner is the one selected in ComboBox2.
        Dim f As New Fastighet(MaxBox1.Text.Trim, MaxBox2.Text.Trim, CType(ComboBox2.SelectedItem, Fastägare))
        f.Kst = Kst.Text.Trim
        f.bankgiro = MaxBox4.Text.Trim
        f.plusgiro = MaxBox5.Text.Trim
        f.anteckning = ""
        f.SkapadNär = Now.ToShortDateString & " " & Now.ToShortTimeString
        If progsetting.CurrentUser IsNot Nothing Then f.SkapadAv = progsetting.CurrentUser.ID
        ' The area is taken from the picker's selected node Tag, as VisaOmråden put it there.
        If ComboTree1.SelectedNode IsNot Nothing Then f.område = ComboTree1.SelectedNode.Tag
        f.adresser = New FastAdrCollection
        f.hocoll = New HOCollection
        ' When saving the property fails, no address is saved and nothing is added to the
        ' collections.
        If Not f.Save(connobj, progsetting.loggfunktion, progsetting.CurrentUser) Then Exit Sub
        For Each lvi As ListViewItem In ListView1.Items
            Dim a As Fastighetsadress = lvi.Tag
            a.Fastighet = f
            ' Each address is reset to ID 0 and linked to the new property before it is saved, so
            ' it is stored as a new address.
            a.AdressID = 0
            a.Save(connobj)
            f.adresser.Add(a)
            Database_fastadrcoll.Add(a)
        Next
        ' The property and its addresses go into the shared collections, so the trees and address
        ' lists that are built afterwards show them.
        Database_fastcoll.Add(f)
        AktivFastighet = f
        ' Clearing the list and turning off the save button stop a second save; Next continues.
        ListView1.Items.Clear()
        Button3.Enabled = False
        Button_Nästa.Enabled = True
    End Sub

    Private Sub Button8_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button8.Click
        ' Remembers the contract step so that Back from the tenant step returns to it.
        oldpanel = CurrentPanel
        Button1.Visible = True
        CurrentPanel = Panel_HG
    End Sub

    Private Sub ListView2_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles ListView2.SelectedIndexChanged
        If ListView2.SelectedItems.Count = 0 Then Exit Sub
        ' The chosen object is kept in avt_ho for the later contract steps. Deselecting keeps the
        ' last choice, because the handler exits when nothing is selected.
        avt_ho = ListView2.SelectedItems(0).Tag
        Button_Nästa.Enabled = True
    End Sub

    Private Sub ComboBox9_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles ComboBox9.SelectedIndexChanged
        ' Rebuilds the list with the new filter and reselects avt_ho if it is still listed.
        VisaAvtalsObjekt(avt_ho)
    End Sub

    ''' <summary>A supplement or charge for the new contract through cl_skapa's supplement dialog.</summary>
    Private Sub AddAvtTill_Click(ByVal sender As Object, ByVal e As EventArgs) Handles AddAvtTill.Click
        Dim c As New cl_skapa.Class1
        c.progsetting = progsetting
        c.Conn = connobj
        ' The dates come from the contract in progress, with no notice start, so AktivtAvtal must
        ' already hold From and Tom.
        Dim d As New Avtalsdatum
        d.AvtalFrom = AktivtAvtal.From
        d.AvtalTom = AktivtAvtal.Tom
        d.AviFrom = ""
        d.avtal = AktivtAvtal
        ' The owner passed to the dialog is the owner of the chosen object's property, so avt_ho
        ' must be set.
        Dim t As tillägg = c.Add_Tillägg(AktivtAvtal.From, d, 0, False, "", "", avt_ho.Fastighet.Ägare)
        If t Is Nothing Then Exit Sub
        ' The collection is created on the first supplement.
        If avt_till Is Nothing Then avt_till = New TilläggCollection
        avt_till.Add(t)
        VisaTillägg()
    End Sub

    Private Sub DelAvtTill_Click(ByVal sender As Object, ByVal e As EventArgs) Handles DelAvtTill.Click
        For Each lvi As ListViewItem In ListView4.SelectedItems
            ' Removes each selected supplement by the object in its Tag, then redraws the list
            ' from avt_till.
            avt_till.Remove(lvi.Tag)
        Next
        VisaTillägg()
    End Sub

    Private Sub sökande_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles sökande.SelectedIndexChanged
        ' Deleting, editing wishes and Next are available only while an applicant is selected.
        Button19.Enabled = sökande.SelectedItems.Count > 0
        Button25.Enabled = sökande.SelectedItems.Count > 0
        Button_Nästa.Enabled = sökande.SelectedItems.Count > 0
    End Sub

    Private Sub ListView7_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles ListView7.SelectedIndexChanged
        ' Next is allowed only while a row is selected.
        Button_Nästa.Enabled = ListView7.SelectedItems.Count > 0
    End Sub

    Private Sub ListView8_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles ListView8.SelectedIndexChanged
        If ListView8.SelectedItems.Count = 0 Then Exit Sub
        ' The chosen vacant object goes into loho, which VisaLOsökande matches the applicants
        ' against.
        loho = ListView8.SelectedItems(0).Tag
        Button_Nästa.Enabled = True
    End Sub

    Private Sub MaxBox3_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles MaxBox3.TextChanged
        ' Filters the applicant list again on every change of the search text.
        VisaSökande(Nothing, MaxBox3.Text.Trim)
    End Sub

    ''' <summary>The contract's deposit (saved with the contract) through the notice engine's deposit dialog.</summary>
    Private Sub ButtonX2_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ButtonX2.Click
        Dim ns As New Avisering.Class1
        ns.conn = connobj
        ns.progsetting = progsetting
        Dim avi As Boolean = False
        ' avi starts False and is stored on the deposit as it is after the call; a cancelled
        ' dialog returns Nothing and nothing changes.
        Dim d As cl_skapa.deposition = ns.Skapadeposition(0, avi)
        If d Is Nothing Then Exit Sub
        d.skapaavidirekt = avi
        ' Kept in mydep to be saved with the contract.
        mydep = d
        ' Shows the amount with the culture's thousands separator. Example: 12500 shows as
        ' "Deposition: 12 500 kr" under Swedish settings.
        ButtonX2.Text = "Deposition: " & Format(d.belopp, "##,##0") & " kr"
    End Sub

    Private Sub ListView14_ItemChecked(ByVal sender As Object, ByVal e As ItemCheckedEventArgs) Handles ListView14.ItemChecked
        ' Checking or unchecking equipment recomputes whether Next is allowed.
        kollatf()
    End Sub

    Private Sub ListView15_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles ListView15.SelectedIndexChanged
        ' Choosing or clearing a room recomputes whether Next is allowed.
        kollatf()
    End Sub
#End Region
End Class
