''' <summary>
''' The fault-report dialog of cl_teknik (009's and 034's frmFel are other wizards). It shows fel
''' and on OK (Button1) or OK and print (Button5, DialogResult Yes) writes the controls back into
''' fel: what it is about (ho or its property when ComboBox1 offers both), who reported it (a
''' tenant picked in ComboBoxEx1 fills name, phone and e-mail), the description, the responsible
''' (ComboBox2, heading rows carry no one) and the done date. The caller saves it.
''' </summary>
Public Class frmFel
    Public fel As fel = Nothing
    Public ho As cl_skapa.hyresobjekt = Nothing
    Public avt As cl_skapa.avtal = Nothing
    Public progsetting As cl_skapa.progsettings = Nothing
    Public Conn As ADODB.Connection = Nothing
    Public KoderColl As cl_skapa.KoderCollection = Nothing
    Public utrustning As UtrustningsColl = Nothing
    Public rumsdelar As rumsdelcollection = Nothing
    Public myanvändare As cl_skapa.userColl = Nothing
    Public myexterna As cl_skapa.extkontaktColl = Nothing
    Public myintervaller As cl_skapa.IntervallColl = Nothing
    Public myplanåtgkodcoll As cl_skapa.planåtgkodColl = Nothing

    Public Sub New()
        InitializeComponent()
        MaxBox6.Multiline = True
        Label12.Enabled = False
        ComboBox3.Enabled = False
    End Sub

    Private Sub frmFel_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If fel Is Nothing Then Exit Sub
        If fel.felid > 0 Then
            If Not fel.hyresobjekt Is Nothing Then
                Label1.Text = "Felanmälan avser: Hyresobjekt " & fel.hyresobjekt.Namn
            ElseIf Not fel.fast Is Nothing Then
                Label1.Text = "Felanmälan avser: Fastighet " & fel.fast.Nr & ", " & fel.fast.Namn
            End If
            Label7.Text = "Skapad: " & fel.skapad
            For Each a As cl_skapa.ansvarig In ComboBox2.Items
                If Not fel.Ansvarig_Extern Is Nothing AndAlso Not a.extern Is Nothing AndAlso a.extern.ID = fel.Ansvarig_Extern.ID Then ComboBox2.SelectedItem = a
                If Not fel.Ansvarig_User Is Nothing AndAlso Not a.användare Is Nothing AndAlso a.användare.ID = fel.Ansvarig_User.ID Then ComboBox2.SelectedItem = a
            Next
        End If
        MaxBox1.Text = fel.namn
        MaxBox2.Text = fel.telefon
        MaxBox3.Text = fel.mobil
        MaxBox4.Text = fel.epost
        MaxBox6.Text = fel.beskrivning
        MaxBox5.Text = fel.utförd
        CheckBox1.Checked = fel.användnyckel
        CheckBox2.Checked = fel.avslutad
    End Sub

    ''' <summary>A tenant picked in the list (not a heading row) gives the reporter's details.</summary>
    Private Sub ComboBoxEx1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBoxEx1.SelectedIndexChanged
        Dim hg As cl_skapa.hyresgäst = TryCast(ComboBoxEx1.SelectedItem, cl_skapa.hyresgäst)
        If hg Is Nothing OrElse hg.HyresgästID <= 0 Then Exit Sub
        MaxBox1.Text = hg.Namn
        MaxBox2.Text = hg.Hemtelefon
        MaxBox3.Text = hg.Mobil
        MaxBox4.Text = hg.epost
    End Sub

    Private Sub Button1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button1.Click
        Spara(DialogResult.OK)
    End Sub

    Private Sub Button5_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button5.Click
        Spara(DialogResult.Yes)
    End Sub

    Private Sub Spara(ByVal svar As DialogResult)
        If MaxBox6.Text.Trim = "" Then
            MsgBox("Skriv en beskrivning av felet.", MsgBoxStyle.Exclamation, Me.Text)
            Exit Sub
        End If
        If fel.felid = 0 Then
            If ComboBox1.Visible And Not ho Is Nothing Then
                ' Index 0 is the unit, index 1 its property.
                If ComboBox1.SelectedIndex = 1 Then
                    fel.fast = ho.Fastighet
                    fel.hyresobjekt = Nothing
                Else
                    fel.hyresobjekt = ho
                    fel.fast = Nothing
                End If
            ElseIf Not ho Is Nothing Then
                fel.hyresobjekt = ho
            End If
            If fel.skapad = "" Then fel.skapad = Date.Now.ToShortDateString
        End If
        fel.namn = MaxBox1.Text.Trim
        fel.telefon = MaxBox2.Text.Trim
        fel.mobil = MaxBox3.Text.Trim
        fel.epost = MaxBox4.Text.Trim
        fel.beskrivning = MaxBox6.Text.Trim
        fel.utförd = MaxBox5.Text.Trim
        fel.användnyckel = CheckBox1.Checked
        fel.avslutad = CheckBox2.Checked
        fel.Ansvarig_User = Nothing
        fel.Ansvarig_Extern = Nothing
        Dim ans As cl_skapa.ansvarig = TryCast(ComboBox2.SelectedItem, cl_skapa.ansvarig)
        If Not ans Is Nothing Then
            fel.Ansvarig_User = ans.användare
            fel.Ansvarig_Extern = ans.extern
        End If
        If fel.bilder Is Nothing Then fel.bilder = New BildCollection
        Me.DialogResult = svar
        Me.Close()
    End Sub
End Class
