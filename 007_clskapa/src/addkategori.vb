''' <summary>
''' A dialog that takes a name in MaxBox1 and, depending on mode, a bookkeeping account plus
''' rent-loss debit and credit accounts, then hands OK or Cancel back to the caller through
''' DialogResult. The caller-set window title picks the mode. The text-change, checkbox and
''' account-picker handlers compare Me.Text with fixed Swedish titles to decide when Button1 may be
''' enabled, and Button1_Click uses the title to choose a duplicate-name query. The layout
''' properties baratext, textochkod and kate hide controls and resize the form, and Button1_Click
''' then checks only the account boxes left visible. Conn and progsetting must be set before use,
''' and kat too wherever a rejected account must be restored.
''' </summary>
Public Class AddKategori
    Private MyCancelfrm As Boolean
    ''' <summary>
    ''' The ADODB connection is passed to every Class1 helper and used for the duplicate-name
    ''' recordsets. The form only reads it and never opens or closes it.
    ''' </summary>
    Private connobj As ADODB.Connection
    Private mydt As dokumenttyp
    Private mykat As kategori
    Private mytyp As Typ
    Private myprogsettings As progsettings

#Region "properties"

    Public Property Cancelfrm() As Boolean
        Get
            Cancelfrm = MyCancelfrm
        End Get
        Set(ByVal Value As Boolean)
            MyCancelfrm = Value
        End Set

    End Property
#End Region

    Public Property Conn() As ADODB.Connection
        Get
            Conn = connobj
        End Get
        Set(ByVal Value As ADODB.Connection)
            connobj = Value
        End Set
    End Property
    Public Property dokumenttyp() As dokumenttyp
        Get
            dokumenttyp = mydt
        End Get
        Set(ByVal Value As dokumenttyp)
            mydt = Value
        End Set
    End Property
    Public Property typ() As Typ
        Get
            typ = mytyp
        End Get
        Set(ByVal Value As Typ)
            mytyp = Value
        End Set
    End Property
    Public Property kat() As kategori
        Get
            kat = mykat
        End Get
        Set(ByVal Value As kategori)
            mykat = Value
        End Set
    End Property
    ''' <summary>
    ''' When set, limits the category duplicate check to this owner's ID and is passed to FinnsKonto
    ''' and HämtaKonto. When Nothing, the category check covers every owner.
    ''' </summary>
    Public ägare As Fastägare
    ''' <summary>
    ''' Handed to Class1 by the TextBoxX1 and TextBoxX2 pickers before HämtaKonto is called.
    ''' </summary>
    Public ägcol As ÄGCollection = Nothing
    Public mt As motpart
    ''' <summary>
    ''' Checks the visible accounts in order: main account, then debit, then credit. The first
    ''' failure shows a message, restores that box from kat and leaves the dialog open. Only after
    ''' all of them pass does an add title run its duplicate-name query. The "Ändra ..." titles go
    ''' straight to OK.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim cls As New Class1
        Dim vbcr As String = vbCrLf
        Dim sqlstr As String = ""
        Dim rs As ADODB.Recordset
        cls.Conn = Conn
        cls.progsetting = Me.progsetting

        ' The account boxes are read-only, so their text comes only from the HämtaKonto picker.
        ' FinnsKonto is still asked, with ägare and the settings the picker had, whether the account exists.
        If TextBoxX2.Visible Then
            If cls.FinnsKonto(Me.TextBoxX2.Text, Me.ägare) Then
            Else
                MsgBox("Bokföringskontot Ni angivit finns ej i kontoplanen." & vbcr & "Ni måste ange ett konto som finns.", MsgBoxStyle.Critical, "Fel konto")
                ' Needs kat to be set, because it puts the category's stored account back into the
                ' read-only box.
                Me.TextBoxX2.Text = Me.kat.Konto
                Exit Sub
            End If
        End If
        If GroupBox1.Visible Then
            If cls.FinnsKonto(Me.TextBoxX1.Text, Me.ägare) Then
            Else
                MsgBox("Hyresförlustkontot Ni angivit finns ej i kontoplanen." & vbcr & "Ni måste ange ett konto som finns.", MsgBoxStyle.Critical, "Fel debet konto")
                Me.TextBoxX1.Text = Me.kat.outhyrtkonto_debet
                Exit Sub
            End If
            If cls.FinnsKonto(Me.TextBoxX3.Text, Me.ägare) Then
            Else
                MsgBox("Hyresförlustkontot Ni angivit finns ej i kontoplanen." & vbcr & "Ni måste ange ett konto som finns.", MsgBoxStyle.Critical, "Fel kredit konto")
                Me.TextBoxX3.Text = Me.kat.outhyrtkonto_kredit
                Exit Sub
            End If
        End If

        ' Only the add-category title runs this check, so "Ändra kategori" never queries
        ' Kategorier here.
        If Me.Text = "Lägg till kategori" Then
            'kontrollera att det finns en kategori som heter likadant
            If Not ägare Is Nothing Then
                ' The name is trimmed and single quotes are doubled before it is embedded. For
                ' example, " O'Hara " becomes 'O''Hara'. With ägare set, only that owner's
                ' categories count, so two owners may use the same name.
                sqlstr = "SELECT * FROM Kategorier WHERE Kategorinamn = '" & Me.MaxBox1.Text.Trim.Replace("'", "''") & "' AND [Fastighetsägare-ID]=" & Me.ägare.ID & ";"
            Else
                sqlstr = "SELECT * FROM Kategorier WHERE Kategorinamn = '" & Me.MaxBox1.Text.Trim.Replace("'", "''") & "';"
            End If

            rs = New ADODB.Recordset
            rs.Open(sqlstr, Me.Conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
            ' EOF right after Open means no row matched, so the name is free.
            If rs.EOF Then
            Else
                MsgBox("Det finns redan en kategori med detta namn." & vbcr & "Välj ett annat namn och försök igen.", MsgBoxStyle.Information, "Lägg till kategori")
                rs.Close()
                ' Setting DialogResult on a modal form ends it, so a duplicate closes the dialog
                ' as Cancel instead of letting the user retry. Clearing MaxBox1 also fires
                ' MaxBox1_TextChanged, which disables Button1 in add-category mode.
                Me.DialogResult = DialogResult.Cancel
                Me.MaxBox1.Text = ""
                Exit Sub
            End If
            rs.Close()
            rs = Nothing
        End If

        ' Type names are checked against the whole Hyresobjekttyper table, with no owner filter.
        If Me.Text = "Lägg till typ" Then
            'kontrollera att det finns en typ som heter likadant
            sqlstr = "SELECT * FROM Hyresobjekttyper WHERE Typnamn = '" & Me.MaxBox1.Text.Trim.Replace("'", "''") & "';"
            rs = New ADODB.Recordset
            rs.Open(sqlstr, Me.Conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
            If rs.EOF Then
            Else
                MsgBox("Det finns redan en typ med detta namn." & vbcr & "Välj ett annat namn och försök igen.", MsgBoxStyle.Information, "Lägg till typ")
                rs.Close()
                Me.DialogResult = DialogResult.Cancel
                Me.MaxBox1.Text = ""
                Exit Sub
            End If
            rs.Close()
            rs = Nothing
        End If
        ' Reached only when every visible account passed FinnsKonto and, for the two add titles,
        ' no row with the trimmed name was found.
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub

    ''' <summary>
    ''' Closes as Cancel without validating anything.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub
    Private mybaratext As Boolean = False
    ''' <summary>
    ''' Name-only layout. It hides the account label and box, the rent-loss group and CheckBox1,
    ''' moves both buttons to top 75, shrinks the form to 156 and sets the tab order to MaxBox1,
    ''' Button1, Button2. Because TextBoxX2 and GroupBox1 are hidden, Button1_Click skips every
    ''' FinnsKonto check. Assigning False changes no control.
    ''' </summary>
    Public Property baratext() As Boolean
        Get
            baratext = mybaratext
        End Get
        Set(ByVal Value As Boolean)
            mybaratext = Value
            If mybaratext Then
                Label2.Visible = False
                TextBoxX2.Visible = False
                GroupBox1.Visible = False
                CheckBox1.Visible = False
                Button1.Top = 75
                Button2.Top = 75
                Me.Height = 156
                MaxBox1.TabIndex = 0
                Button1.TabIndex = 1
                Button2.TabIndex = 2

            End If
        End Set
    End Property

    Private mykate As Boolean = False
    Private mytextochkod As Boolean = False
    ''' <summary>
    ''' Name plus one account. Both buttons move to 115 and the form height becomes 184. Only
    ''' TextBoxX2 stays visible, so it is the only box Button1_Click validates. Assigning False
    ''' changes no control.
    ''' </summary>
    Public Property textochkod() As Boolean
        Get
            textochkod = mytextochkod
        End Get
        Set(ByVal Value As Boolean)
            mytextochkod = Value
            If mytextochkod Then
                Label2.Visible = True
                TextBoxX2.Visible = True
                GroupBox1.Visible = False
                CheckBox1.Visible = False
                Button1.Top = 115
                Button2.Top = 115
                Me.Height = 184
                MaxBox1.TabIndex = 0
                TextBoxX2.TabIndex = 1
                Button1.TabIndex = 2
                Button2.TabIndex = 3

            End If
        End Set
    End Property

    ''' <summary>
    ''' Full category layout. It reads progsetting.bokaouthyrt, so progsetting must be assigned
    ''' before this is set to True. When bokaouthyrt is True, the rent-loss group shows, the buttons
    ''' sit at 221 and the form is 302 high. When it is False, they sit at 186 and 267, which is 35
    ''' less in each. Tab order is left as designed.
    ''' </summary>
    Public Property kate() As Boolean
        Get
            kate = mykate
        End Get
        Set(ByVal Value As Boolean)
            mykate = Value
            If mykate Then
                Label2.Visible = True
                TextBoxX2.Visible = True
                GroupBox1.Visible = progsetting.bokaouthyrt
                CheckBox1.Visible = True
                If progsetting.bokaouthyrt Then
                    Button1.Top = 221
                    Button2.Top = 221
                    Me.Height = 302
                Else
                    Button1.Top = 186
                    Button2.Top = 186
                    Me.Height = 267
                End If
            End If
        End Set
    End Property

    Public Property progsetting() As progsettings
        Get
            progsetting = myprogsettings
        End Get
        Set(ByVal Value As progsettings)
            myprogsettings = Value
        End Set
    End Property

    ''' <summary>
    ''' Debit-account picker. A blank or whitespace result from HämtaKonto leaves the box unchanged.
    ''' For category titles, Button1 is then re-enabled only if the name and main account are filled
    ''' and, while the rent-loss group is visible, both TextBoxX1 and TextBoxX3 are filled too.
    ''' </summary>
    Private Sub TextBoxX1_ButtonCustomClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxX1.ButtonCustomClick
        Dim cls As New Class1
        Dim vald_konto As String
        cls.progsetting = Me.progsetting
        cls.Conn = Me.Conn
        cls.ägcol = ägcol
        vald_konto = cls.HämtaKonto(Me.Conn, ägare, False)
        If vald_konto.Trim = "" Then
        Else
            Me.TextBoxX1.Text = vald_konto
        End If
        If Me.Text = "Lägg till kategori" Or Me.Text = "Ändra kategori" Then
            Me.Button1.Enabled = False
            If Me.MaxBox1.Text.Trim <> "" And Me.TextBoxX2.Text.Trim <> "" Then
                If Me.GroupBox1.Visible Then
                    If Me.TextBoxX1.Text.Trim <> "" And Me.TextBoxX3.Text.Trim <> "" Then
                        Me.Button1.Enabled = True
                    End If
                Else
                    Me.Button1.Enabled = True
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Main-account picker. For the add-code titles ("Tilläggskod", "Ändra tilläggskod"), a name
    ''' and an account are enough. Category titles use the same rule as the debit picker, including
    ''' both rent-loss boxes when the group is visible.
    ''' </summary>
    Private Sub TextBoxX2_ButtonCustomClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxX2.ButtonCustomClick
        Dim cls As New Class1
        Dim vald_konto As String
        cls.progsetting = Me.progsetting
        cls.Conn = Me.Conn
        cls.ägcol = ägcol
        vald_konto = cls.HämtaKonto(Me.Conn, ägare, False)
        If vald_konto.Trim = "" Then
        Else
            Me.TextBoxX2.Text = vald_konto
        End If
        If Me.Text = "Tilläggskod" Or Me.Text = "Ändra tilläggskod" Then
            Me.Button1.Enabled = False
            If Me.MaxBox1.Text.Trim <> "" And Me.TextBoxX2.Text.Trim <> "" Then
                Me.Button1.Enabled = True
            End If
        ElseIf Me.Text = "Lägg till kategori" Or Me.Text = "Ändra kategori" Then
            Me.Button1.Enabled = False
            If Me.MaxBox1.Text.Trim <> "" And Me.TextBoxX2.Text.Trim <> "" Then
                If Me.GroupBox1.Visible Then
                    If Me.TextBoxX1.Text.Trim <> "" And Me.TextBoxX3.Text.Trim <> "" Then
                        Me.Button1.Enabled = True
                    End If
                Else
                    Me.Button1.Enabled = True
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Credit-account picker. It sets Class1's connection and settings but not ägcol, then applies
    ''' the same category enabling rule as the other pickers.
    ''' </summary>
    Private Sub TextBoxX3_ButtonCustomClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxX3.ButtonCustomClick
        Dim cls As New Class1
        Dim vald_konto As String
        cls.progsetting = Me.progsetting
        cls.Conn = Me.Conn
        vald_konto = cls.HämtaKonto(Me.Conn, ägare, False)
        If vald_konto.Trim = "" Then
        Else
            Me.TextBoxX3.Text = vald_konto
        End If
        If Me.Text = "Lägg till kategori" Or Me.Text = "Ändra kategori" Then
            Me.Button1.Enabled = False
            If Me.MaxBox1.Text.Trim <> "" And Me.TextBoxX2.Text.Trim <> "" Then
                If Me.GroupBox1.Visible Then
                    If Me.TextBoxX1.Text.Trim <> "" And Me.TextBoxX3.Text.Trim <> "" Then
                        Me.Button1.Enabled = True
                    End If
                Else
                    Me.Button1.Enabled = True
                End If
            End If
        End If
    End Sub

    Private Sub TextBoxX2_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxX2.TextChanged

    End Sub

    ''' <summary>
    ''' Typing re-evaluates Button1 for every listed title. Code and category titles need a name and
    ''' an account, and the rest need only a non-blank name. For categories, the rent-loss boxes
    ''' aren't required here, so they are left to the FinnsKonto checks in Button1_Click. A title
    ''' not listed leaves Button1 as it was.
    ''' </summary>
    Private Sub MaxBox1_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles MaxBox1.TextChanged
        If Me.Text = "Tilläggskod" Or Me.Text = "Ändra tilläggskod" Then
            Me.Button1.Enabled = False
            If Me.MaxBox1.Text.Trim <> "" And Me.TextBoxX2.Text.Trim <> "" Then
                Me.Button1.Enabled = True
            End If
        ElseIf Me.Text = "Lägg till motpart" Or Me.Text = "Ändra motpart" Then
            Me.Button1.Enabled = False
            If Me.MaxBox1.Text.Trim <> "" Then
                Me.Button1.Enabled = True
            End If
        ElseIf Me.Text = "Lägg till kategori" Or Me.Text = "Ändra kategori" Then
            Me.Button1.Enabled = False
            If Me.MaxBox1.Text.Trim <> "" And Me.TextBoxX2.Text.Trim <> "" Then
                Me.Button1.Enabled = True
            End If
        ElseIf Me.Text = "Lägg till område" Or Me.Text = "Ändra område" Then
            Me.Button1.Enabled = False
            If Me.MaxBox1.Text.Trim <> "" Then
                Me.Button1.Enabled = True
            End If
        ElseIf Me.Text = "Verksamhetsinriktning" Or Me.Text = "Ändra verksamhetsinriktning" Then
            Me.Button1.Enabled = False
            If Me.MaxBox1.Text.Trim <> "" Then
                Me.Button1.Enabled = True
            End If
        ElseIf Me.Text = "Lägg till dokumenttyp" Or Me.Text = "Ändra dokumenttyp" Then
            Me.Button1.Enabled = False
            If Me.MaxBox1.Text.Trim <> "" Then
                Me.Button1.Enabled = True
            End If
        ElseIf Me.Text = "Lägg till typ" Or Me.Text = "Ändra typ" Then
            Me.Button1.Enabled = False
            If Me.MaxBox1.Text.Trim <> "" Then
                Me.Button1.Enabled = True
            End If
        ElseIf Me.Text = "Ändra prio" Then
            Me.Button1.Enabled = False
            If Me.MaxBox1.Text.Trim <> "" Then
                Me.Button1.Enabled = True
            End If
        ElseIf Me.Text = "Lägg till språk" Then
            Me.Button1.Enabled = False
            If Me.MaxBox1.Text.Trim <> "" Then
                Me.Button1.Enabled = True
            End If

        End If
    End Sub

    Private Sub TextBoxX1_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxX1.TextChanged

    End Sub

    Private Sub AddKategori_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub


    ''' <summary>
    ''' Toggling CheckBox2 reapplies the typing rule for category and type titles only. For
    ''' categories, that means name and main account, without looking at the rent-loss boxes.
    ''' </summary>
    Private Sub CheckBox2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox2.CheckedChanged
        If Me.Text = "Lägg till kategori" Or Me.Text = "Ändra kategori" Then
            Me.Button1.Enabled = False
            If Me.MaxBox1.Text.Trim <> "" And Me.TextBoxX2.Text.Trim <> "" Then
                Me.Button1.Enabled = True
            End If
        ElseIf Me.Text = "Lägg till typ" Or Me.Text = "Ändra typ" Then
            Me.Button1.Enabled = False
            If Me.MaxBox1.Text.Trim <> "" Then
                Me.Button1.Enabled = True
            End If
        End If

    End Sub
End Class
