' Edits an existing fault report through a modal frmFel dialog and writes the accepted result back
' to the database. Change_Fel first checks the record lock in multi-user mode, then fills the
' dialog's responsible-person list and tenant list from this class's user, contact and agreement
' data before showing it. When the dialog is accepted, it updates the Felanmälningar row, rebuilds
' the report's Felbilder links, and may publish the report online and e-mail the tenant. When it
' is cancelled, only the lock column is cleared. Print and external-mail choices reach the caller
' through the ByRef flags.
Imports cl_skapa
Imports System.Security.Cryptography
Imports System.Windows.Forms
Imports System.Runtime.InteropServices.Marshal
Imports GrapeCity.ActiveReports.Export.Pdf
Imports System.Drawing.Printing
Partial Public Class Class1
    ''' <summary>
    ''' Returns the edited report, or Nothing when the record is locked or the dialog is cancelled.
    ''' skrivut is only ever set to True here and never reset, and extmail is assigned only on the
    ''' accept path.
    ''' </summary>
    Function Change_Fel(ByVal fel As fel, ByVal kc As KoderCollection, ByRef extmail As Boolean, ByRef skrivut As Boolean, ByVal avt As avtal) As fel

        Dim f2 As New frmFel
        Dim f3 As New cl_skapa.Class1
        Dim ths As cl_skapa.hyresgäst = Nothing
        Dim str1 As String = ""
        Dim rs1 As ADODB.Recordset
        Dim utförd As String = ""
        f3.Conn = Conn

        ' The lock check runs only with more than one user; a locked record returns Nothing before
        ' any dialog is built.
        If progsetting.antalanvändare > 1 Then
            If f3.ÄrPostLåst("Fel", fel.felid, progsetting.CurrentUser) = True Then
                Return Nothing
            End If
        End If

        f2.Text = "Ändra felanmälan"

        f2.KoderColl = kc
        f2.ComboBox2.Visible = True
        f2.myanvändare = Me.myanvändare
        f2.myexterna = Me.myexterna
        f2.avt = avt
        Dim ansvar As ansvarig = Nothing
        ' ComboBox2 gets a header entry named "[Användare]" with neither user nor extern set,
        ' followed by one ansvarig per user; the external contacts below follow the same
        ' header-then-items pattern.
        If Not myanvändare Is Nothing Then
            If myanvändare.Count > 0 Then
                ansvar = New ansvarig
                ansvar.användare = Nothing
                ansvar.extern = Nothing
                ansvar.namn = "[Användare]"
                f2.ComboBox2.Items.Add(ansvar)

                For Each usr As user In myanvändare
                    ansvar = New ansvarig
                    ansvar.användare = usr
                    f2.ComboBox2.Items.Add(ansvar)
                Next
            End If
        End If
        If Not myexterna Is Nothing Then
            If myexterna.Count > 0 Then
                ansvar = New ansvarig
                ansvar.användare = Nothing
                ansvar.extern = Nothing
                ansvar.namn = "[Externa kontakter]"
                f2.ComboBox2.Items.Add(ansvar)
                For Each extk As extkontakt In myexterna
                    ansvar = New ansvarig
                    ansvar.extern = extk
                    f2.ComboBox2.Items.Add(ansvar)
                Next
            End If
        End If

        ' The tenant list starts with a header whose HyresgästID is 0, so index 1 is the first
        ' real tenant.
        If Not fel.hyresobjekt Is Nothing Then
            If Not fel.hyresobjekt.nuvarandeavtal Is Nothing Then
                ' This replaces the avt passed in whenever the rental object has a current
                ' agreement.
                f2.avt = fel.hyresobjekt.nuvarandeavtal

                If Not fel.hyresobjekt.nuvarandeavtal.Hyresgäster Is Nothing Then
                    ths = New cl_skapa.hyresgäst("[Hyresgäster]")
                    ths.HyresgästID = 0
                    f2.ComboBoxEx1.Items.Add(ths)

                    Try
                        For Each h1 As cl_skapa.hyresgäst In fel.hyresobjekt.nuvarandeavtal.Hyresgäster
                            ths = h1
                            f2.ComboBoxEx1.Items.Add(ths)
                        Next
                        ' Count is already above zero because of the header, so with no tenants
                        ' index 1 is out of range and the empty Catch leaves nothing selected.
                        If f2.ComboBoxEx1.Items.Count > 0 Then f2.ComboBoxEx1.SelectedIndex = 1
                    Catch ex As Exception

                    End Try
                End If
                If Not fel.hyresobjekt.nuvarandeavtal.andrahand Is Nothing Then

                    ' The second-hand section uses header ID -1, keeping it apart from the
                    ' ordinary header's 0.
                    ths = New cl_skapa.hyresgäst("[Andrahands hyresgäst]")
                    ths.HyresgästID = -1
                    f2.ComboBoxEx1.Items.Add(ths)
                    f2.ComboBoxEx1.Items.Add(fel.hyresobjekt.nuvarandeavtal.andrahand.andrahandhyresgäst)
                End If
            End If
        End If

        f2.Label10.Visible = True
        f2.MaxBox5.Visible = True
        f2.utrustning = utrustning
        f2.rumsdelar = rumsdelar
        f2.myintervaller = intervallcoll
        f2.myplanåtgkodcoll = planåtgkodcoll

        f2.Conn = Conn

        f2.fel = fel


        f2.CheckBox4.Visible = False
        f2.CheckBox4.Checked = False

        ' CheckBox4 starts checked when the report already carries a non-empty extra-checkbox
        ' text.
        If progsetting.webfel_extracheckbox = True Then
            f2.CheckBox4.Visible = True
            f2.CheckBox4.Text = progsetting.webfel_extracheckboxtext
            If fel.extracheckboxtext <> "" Then f2.CheckBox4.Checked = True
        End If

        f2.CheckBox5.Visible = False

        If progsetting.harmobilaenheter = True Then
            f2.CheckBox5.Visible = True
            f2.CheckBox5.Checked = progsetting.publiceraalltid
        End If

        ' The completion value from before the edit is kept so the e-mail step can detect it
        ' changing from empty to set.
        utförd = fel.utförd

        f2.progsetting = Me.progsetting
        f2.Button5.Enabled = True

        f2.ComboBox1.Visible = False
        Dim a1 As System.Windows.Forms.DialogResult = f2.ShowDialog

        ' Yes behaves like OK and additionally asks the caller to print.
        If a1 = Windows.Forms.DialogResult.OK Or a1 = Windows.Forms.DialogResult.Yes Then
            If a1 = Windows.Forms.DialogResult.Yes Then skrivut = True
            extmail = f2.CheckBox3.Checked
            fel = f2.fel
            str1 = "SELECT * FROM Felanmälningar WHERE [Fel-ID] = " & f2.fel.felid & ";"
            rs1 = New ADODB.Recordset
            ' ADO cursor type 2 and lock type 3 give a dynamic, optimistically locked recordset
            ' that can be updated in place.
            rs1.Open(str1, Conn, 2, 3)
            If rs1.EOF = False Then

                rs1("Beskrivning").Value = f2.fel.beskrivning
                rs1("Namn").Value = f2.fel.namn
                rs1("Telefon").Value = f2.fel.telefon
                rs1("Mobil").Value = f2.fel.mobil
                rs1("epost").Value = f2.fel.epost
                rs1("Användnyckel").Value = f2.fel.användnyckel
                rs1("Avslutad").Value = f2.fel.avslutad
                rs1("Utförd").Value = f2.fel.utförd
                ' Saving also releases the lock. Responsible fields are zeroed first, and an
                ' external contact takes precedence, so only one of the two is ever stored.
                rs1("Låstav").Value = 0
                rs1("Ansvarig_Extern").Value = 0
                rs1("Ansvarig_Användare").Value = 0
                If Not f2.fel.Ansvarig_Extern Is Nothing Then
                    rs1("Ansvarig_Extern").Value = f2.fel.Ansvarig_Extern.ID
                ElseIf Not f2.fel.Ansvarig_User Is Nothing Then
                    rs1("Ansvarig_Användare").Value = f2.fel.Ansvarig_User.ID
                End If
                ' The extra checkbox is stored as empty text and 0 unless the setting is on and
                ' the box is checked; then the box text and -1, VB's True, are stored, and the
                ' in-memory report is updated to match.
                rs1("extracheckboxtext").Value = ""
                rs1("extracheckbox").Value = 0
                If progsetting.webfel_extracheckbox = True Then
                    fel.extracheckboxtext = ""
                    fel.extracheckbox = False
                    If f2.CheckBox4.Checked = True Then
                        fel.extracheckboxtext = f2.CheckBox4.Text
                        fel.extracheckbox = True
                        rs1("extracheckboxtext").Value = fel.extracheckboxtext
                        rs1("extracheckbox").Value = -1
                    End If
                End If
                rs1.Update()
            End If
            rs1.Close()
            rs1 = Nothing


            ' All existing picture links for the report are deleted and then recreated from
            ' fel.bilder, so pictures removed in the dialog disappear and an empty list leaves no
            ' links.
            str1 = "SELECT * FROM Felbilder WHERE [Fel-ID] = " & fel.felid & ";"
            rs1 = New ADODB.Recordset
            rs1.Open(str1, connobj, 2, 3)
            Do Until rs1.EOF = True
                rs1.Delete(1)
                rs1.MoveNext()
            Loop

            rs1.Close()
            rs1 = Nothing

            ' This second query is opened on connobj, like the deletion above, while the report
            ' row uses Conn.
            If fel.bilder.Count > 0 Then

                str1 = "SELECT * FROM Felbilder;"
                rs1 = New ADODB.Recordset
                rs1.Open(str1, connobj, 2, 3)

                For Each b1 As bild In fel.bilder

                    rs1.AddNew()
                    rs1("Fel-ID").Value = fel.felid
                    ' An id of 0 marks a new picture. It is inserted into Bilder first, and its
                    ' generated Bild-ID is read back after Update and stored on the object, so a
                    ' later save links it rather than inserting it again.
                    If b1.id = 0 Then
                        str1 = "SELECT * FROM Bilder;"

                        Dim rs2 As New ADODB.Recordset
                        rs2.Open(str1, connobj, 2, 3)
                        rs2.AddNew()
                        rs2("Namn").Value = b1.namn
                        rs2("Beskrivning").Value = b1.Beskrivning
                        rs2("Bild").Value = b1.bildnamn
                        rs2("Skapad").Value = DateTime.Now.ToShortDateString
                        rs2("Skapadav").Value = 0
                        rs2.Update()
                        b1.id = rs2("Bild-ID").Value
                        rs2.Close()
                    End If

                    rs1("Bild-ID").Value = b1.id
                    rs1("visaimobil").Value = 0
                    If b1.visaimobil = True Then
                        rs1("visaimobil").Value = -1
                    Else

                    End If
                    rs1.Update()

                Next
                rs1.Close()
                rs1 = Nothing


            End If
            ' Online publishing needs both the mobile-units setting and CheckBox5. The result of
            ' PubliceraFelOnline is not acted on, and afterwards a completion value of "0" is
            ' normalised to empty text.
            If progsetting.harmobilaenheter = True And f2.CheckBox5.Checked = True Then
                If PubliceraFelOnline(fel) = False Then

                End If
                If fel.utförd = "0" Then fel.utförd = ""
            End If

            ' The tenant is offered an e-mail only when the completion date was empty before the
            ' edit, is set now, and an address exists. It is sent in the name of the owner of the
            ' rental object's property, or of the report's own property when it has no rental
            ' object.
            Dim felfast As cl_skapa.Fastighet = fel.fast
            If Not fel.hyresobjekt Is Nothing Then felfast = fel.hyresobjekt.Fastighet
            If utförd = "" And fel.utförd <> "" And fel.epost <> "" And Not felfast Is Nothing Then
                If MsgBox("Hyresgästen har angivit en e-postadress." & nl & nl & "Skall det skickas ett meddelande till hyresgästen?", MsgBoxStyle.Question +
                          MsgBoxStyle.YesNo, "Skicka e-post") = MsgBoxResult.Yes Then

                    Dim cl As New cl_skapa.Class1
                    cl.progsetting = Me.progsetting
                    cl.Conn = Conn
                    Dim styrM As System.Collections.ArrayList
                    Dim styr As cl_skapa.styrelsemedlem = Nothing
                    styrM = New System.Collections.ArrayList
                    styr = New cl_skapa.styrelsemedlem
                    Try
                        styr.namn = fel.namn
                        styr.epost = fel.epost
                    Catch ex As Exception

                    End Try

                    ' The mail needs both a name and an address from the report; otherwise an
                    ' error box is shown and nothing is sent.
                    If styr.epost <> "" And styr.namn <> "" Then
                        ' Both sides are strings, so this is a text comparison. It follows date
                        ' order only where the short date format sorts as text, such as
                        ' year-month-day.
                        If fel.utförd >= DateAndTime.Now.ToShortDateString Then
                            ' A completion date from today onward produces the "will be carried
                            ' out" wording with that date. Older dates produce the "is now done"
                            ' wording. Either way the sender is the property owner's name and
                            ' address.
                            cl.SendEmailDirect("", "Felanmälan utförd", styr.epost, felfast.Ägare.Namn, felfast.Ägare.Epost, "Er felanmälan kommer utföras " & fel.utförd & "." & nl & nl & fel.beskrivning, True, True)
                        Else
                            cl.SendEmailDirect("", "Felanmälan utförd", styr.epost, felfast.Ägare.Namn, felfast.Ägare.Epost, "Er felanmälan är nu utförd." & nl & nl & fel.beskrivning, True, True)
                        End If

                    Else
                        MsgBox("Det finns ingen e-post adress.", MsgBoxStyle.Critical, "Fel")
                    End If


                End If
            End If

            ' f2.fel is the same reference assigned to fel above, so the returned object includes
            ' the extra-checkbox and completion changes made after the dialog closed.
            Return f2.fel
        Else

            ' Cancelling writes nothing except clearing Låstav, and only in multi-user mode.
            If progsetting.antalanvändare > 1 Then
                str1 = "SELECT * FROM Felanmälningar WHERE [Fel-ID] = " & fel.felid & ";"
                rs1 = New ADODB.Recordset
                rs1.Open(str1, Conn, 2, 3)
                If rs1.EOF = False Then
                    rs1("Låstav").Value = 0
                    rs1.Update()
                End If
                rs1.Close()
                rs1 = Nothing
            End If

            Return Nothing

        End If
    End Function

End Class
