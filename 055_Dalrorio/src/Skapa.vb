' Declares the Skapa form's fields, its controls and one helper method. The fields hold the
' current cl_skapa objects, ArrayLists and Visual Basic Collections. The controls are WinForms,
' DotNetBar and DevExpress types, mostly declared WithEvents so handlers can bind to them.
' UtförSQLUttryck lazily opens one SqlConnection to the mobildata catalog on the host that
' Mobilvärd() returns. It keeps that connection in testconn and runs each statement it is given on
' it. It reports only whether the statement ran without an exception.
Imports System.Data.SqlClient
Imports System.Threading
Imports System.ComponentModel
Imports cl_teknik.teknik
Imports DevComponents.DotNetBar.Validator
Imports ADODB

Partial Public Class Skapa
    Inherits System.Windows.Forms.Form

#Region "Instansvariabler"
    ''' <summary>
    ''' In VB.NET one As clause covers every name listed before it, so both currpanel and myoldpanel
    ''' are Panel. Like every reference field here they start as Nothing until code assigns them.
    ''' </summary>
    Private currpanel, myoldpanel As Panel
    ''' <summary>
    ''' MyCurrObj is Private, so only code inside Skapa can replace it. avt_ho, of the same
    ''' cl_skapa.hyresobjekt type, is Public instead.
    ''' </summary>
    Private MyCurrObj As cl_skapa.hyresobjekt   'vald hyresobjektinstans
    ''' <summary>
    ''' A Dim at class level is Private, so NL is reachable only from inside Skapa. It starts as
    ''' Nothing because it has no initializer.
    ''' </summary>
    Dim NL As String
    Private MyStartPanel As Panel
    Private MyCurrFast As cl_skapa.Fastighet  'vald fastighetsinstans?
    Private MyCurrFastadr As cl_skapa.Fastighetsadress
    Private MyCurrOwner As cl_skapa.Fastägare
    Private MyCurrHG As cl_skapa.hyresgäst
    ''' <summary>
    ''' avt_ho is Public, unlike MyCurrObj, so any code that holds a Skapa reference can read or
    ''' assign it directly.
    ''' </summary>
    Public avt_ho As cl_skapa.hyresobjekt
    ''' <summary>
    ''' Mouseisdown and UpplåtelseSparad are plain Booleans with no initializer, so they read False
    ''' until some code sets them.
    ''' </summary>
    Private Mouseisdown As Boolean
    Private UpplåtelseSparad As Boolean
    Private ifält As cl_skapa.intressefält
    ''' <summary>
    ''' fältarr, like brfköpare and styrelse, is an untyped ArrayList. Items come back as Object and
    ''' need a cast, and nothing stops items of different types being added.
    ''' </summary>
    Private fältarr As ArrayList
    Private MyCurrAvtal As cl_skapa.avtal
    Private brfköpare As ArrayList
    ''' <summary>
    ''' vismaföretag is a Microsoft.VisualBasic.Collection. It is indexed from 1, not 0, and can
    ''' also look items up by a string key. The same holds for önskemålhgster and brevcoll.
    ''' </summary>
    Private vismaföretag As Collection
    'Contract holders
    Private avt_aviadresser As cl_skapa.AviAdrCollection
    ''' <summary>
    ''' avt_hg, avt_till, BaraskapaHG and önskemålhgster are Public fields. Any code with a Skapa
    ''' reference can replace them, not only the form's own members.
    ''' </summary>
    Public avt_hg As cl_skapa.HGCollection
    Public avt_till As cl_skapa.TilläggCollection
    Public BaraskapaHG As Boolean
    Public önskemålhgster As Collection
    Dim brevcoll As Collection

    Private MyTypCollection As cl_skapa.TypCollection
    Private MyKategoriCollection As cl_skapa.KategoriCollection
    Private MyUppsCollection As cl_skapa.UppsCollection
    Private mysökande As cl_skapa.sökande
    Private MyFörlCollection As cl_skapa.FörlCollection
    Private myaktion As String
    Private MyFirstCreation As Boolean
    Private myönskemålhg As cl_skapa.hyresgäst
    ''' <summary>
    ''' avtdatumsatt has no initializer, so it is False until something sets it.
    ''' </summary>
    Private avtdatumsatt As Boolean
    Private mykontraktförslag As cl_skapa.dokument
    Private loho As cl_skapa.hyresobjekt
    Private styrelse As ArrayList
    Private lohg As cl_skapa.HGCollection
    Private skapadhg As cl_skapa.hyresgäst
    Private åtgcoll As cl_teknik.ÅtgColl
    Private tfho As cl_skapa.hyresobjekt
    ''' <summary>
    ''' frånlo and frånkö are separate Booleans. Nothing in these declarations prevents both from
    ''' being True at the same time.
    ''' </summary>
    Private frånlo As Boolean
    Private frånkö As Boolean
    Private mydep As cl_skapa.deposition
    ''' <summary>
    ''' testconn is Private through Dim and stays Nothing until the first call to UtförSQLUttryck.
    ''' After that it keeps the same connection object, which UtförSQLUttryck never closes or
    ''' disposes.
    ''' </summary>
    Dim testconn As SqlConnection

    ''' <summary>
    ''' A statement on the mobile data server (testconn, opened when none is), as the export agent's
    ''' (011) does; False when it fails. The mobile steps keep their Mobilinfo tables up to date with it.
    ''' </summary>
    Private Function UtförSQLUttryck(ByVal uttryck As String) As Boolean
        ' Every exception lands in this one Catch and becomes False, whether it comes from
        ' creating the connection, from Open or from ExecuteNonQuery. Callers therefore learn only
        ' that a statement failed, not why.
        Try
            ' The Nothing test is the only guard. Once testconn holds an object, this block is
            ' skipped on every later call and the stored connection is used as it stands.
            If testconn Is Nothing Then
                ' The connection string is built only when testconn is Nothing, so Mobilvärd() is
                ' read once for as long as the field keeps its object.
                ' MultipleActiveResultSets=True lets more than one command or reader be active on
                ' this single connection at the same time.
                testconn = New SqlConnection("Data Source=" & Mobilvärd() & ";MultipleActiveResultSets=True;Password=<password>;User ID=<user>;Initial Catalog=mobildata")
                ' testconn is assigned before Open runs. If Open throws, the field already holds
                ' the connection object when the Catch returns False, so the next call skips this
                ' block.
                testconn.Open()
            End If
            ' Call is required because a VB statement cannot begin with New. The row count
            ' returned by ExecuteNonQuery is thrown away. For example, an UPDATE that matches zero
            ' rows still makes the function return True.
            Call New SqlCommand(uttryck, testconn).ExecuteNonQuery()
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

#End Region

    ''' <summary>
    ''' WithEvents lets methods attach to these controls' events through Handles clauses. Assigning
    ''' a different control to such a field moves those handlers to the new control.
    ''' </summary>
    Private WithEvents Button28 As System.Windows.Forms.Button
    ''' <summary>
    ''' Panel_mob is Friend, so any code in the same assembly can reach it, while Panel_mob2,
    ''' Panel_mob3 and Panel_mob4 are Private.
    ''' </summary>
    Friend WithEvents Panel_mob As System.Windows.Forms.Panel
    Private WithEvents Label39 As System.Windows.Forms.Label
    Private WithEvents Label159 As System.Windows.Forms.Label
    Private WithEvents Label160 As System.Windows.Forms.Label
    Private WithEvents Button29 As System.Windows.Forms.Button
    Private WithEvents Button34 As System.Windows.Forms.Button
    Private WithEvents Label161 As System.Windows.Forms.Label
    Private WithEvents Panel_mob2 As System.Windows.Forms.Panel
    Private WithEvents TreeView3 As System.Windows.Forms.TreeView
    Private WithEvents Label169 As System.Windows.Forms.Label
    Private WithEvents Panel_mob3 As System.Windows.Forms.Panel
    Private WithEvents Label170 As System.Windows.Forms.Label
    Private WithEvents ListView12 As System.Windows.Forms.ListView
    Private WithEvents ColumnHeader48 As System.Windows.Forms.ColumnHeader
    Private WithEvents ColumnHeader49 As System.Windows.Forms.ColumnHeader
    Private WithEvents ColumnHeader52 As System.Windows.Forms.ColumnHeader
    Private WithEvents ColumnHeader53 As System.Windows.Forms.ColumnHeader
    Private WithEvents ColumnHeader54 As System.Windows.Forms.ColumnHeader
    Private WithEvents Button35 As System.Windows.Forms.Button
    Private WithEvents Label175 As System.Windows.Forms.Label
    ''' <summary>
    ''' Panel_tf and Panel_tf1 are Friend, but Panel_tf2 and Panel_tf3 are Private, so only the
    ''' first two are visible outside the class.
    ''' </summary>
    Friend WithEvents Panel_tf As System.Windows.Forms.Panel
    Private WithEvents Label176 As System.Windows.Forms.Label
    Private WithEvents PictureBox14 As System.Windows.Forms.PictureBox
    Private WithEvents Label178 As System.Windows.Forms.Label
    Private WithEvents PictureBox15 As System.Windows.Forms.PictureBox
    Private WithEvents Label179 As System.Windows.Forms.Label
    Private WithEvents Label180 As System.Windows.Forms.Label
    Private WithEvents PictureBox19 As System.Windows.Forms.PictureBox
    Private WithEvents Label182 As System.Windows.Forms.Label
    Private WithEvents Label183 As System.Windows.Forms.Label
    Private WithEvents Label184 As System.Windows.Forms.Label
    Friend WithEvents Panel_tf1 As System.Windows.Forms.Panel
    Private WithEvents Label177 As System.Windows.Forms.Label
    Private WithEvents Label181 As System.Windows.Forms.Label
    Private WithEvents Button37 As System.Windows.Forms.Button
    Private WithEvents Button36 As System.Windows.Forms.Button
    Private WithEvents Panel_tf2 As System.Windows.Forms.Panel
    Private WithEvents ListView15 As System.Windows.Forms.ListView
    Private WithEvents ColumnHeader56 As System.Windows.Forms.ColumnHeader
    Private WithEvents Label187 As System.Windows.Forms.Label
    Private WithEvents Label186 As System.Windows.Forms.Label
    Private WithEvents ListView14 As System.Windows.Forms.ListView
    Private WithEvents ColumnHeader55 As System.Windows.Forms.ColumnHeader
    Private WithEvents Label185 As System.Windows.Forms.Label
    Private WithEvents CheckBox11 As System.Windows.Forms.CheckBox
    Private WithEvents Button38 As System.Windows.Forms.Button
    Private WithEvents Label188 As System.Windows.Forms.Label
    Private WithEvents Panel_tf3 As System.Windows.Forms.Panel
    Private WithEvents Button39 As System.Windows.Forms.Button
    Private WithEvents Label190 As System.Windows.Forms.Label
    Private WithEvents Label191 As System.Windows.Forms.Label
    Private WithEvents ListView17 As System.Windows.Forms.ListView
    Private WithEvents ColumnHeader58 As System.Windows.Forms.ColumnHeader
    Private WithEvents Label192 As System.Windows.Forms.Label
    Private WithEvents TreeView4 As System.Windows.Forms.TreeView
    Private WithEvents Label189 As System.Windows.Forms.Label
    Private WithEvents Label193 As System.Windows.Forms.Label
    Private WithEvents Label194 As System.Windows.Forms.Label
    Private WithEvents Button40 As System.Windows.Forms.Button
    Private WithEvents Label195 As System.Windows.Forms.Label
    Private WithEvents DateTimePicker3 As System.Windows.Forms.DateTimePicker
    Private WithEvents ComboBox10 As System.Windows.Forms.ComboBox
    Private WithEvents Label196 As System.Windows.Forms.Label
    Private WithEvents ComboBox11 As System.Windows.Forms.ComboBox
    Private WithEvents Label199 As System.Windows.Forms.Label
    Private WithEvents ListView16 As System.Windows.Forms.ListView
    Private WithEvents CheckBox12 As System.Windows.Forms.CheckBox
    Private WithEvents ComboBox12 As System.Windows.Forms.ComboBox
    Private WithEvents Label200 As System.Windows.Forms.Label
    Private WithEvents CheckBox13 As System.Windows.Forms.CheckBox
    Private WithEvents CheckBox14 As System.Windows.Forms.CheckBox
    Private WithEvents Button41 As System.Windows.Forms.Button
    Private WithEvents Label201 As System.Windows.Forms.Label
    Private WithEvents Label202 As System.Windows.Forms.Label
    Private WithEvents Label203 As System.Windows.Forms.Label
    Private WithEvents ListView18 As System.Windows.Forms.ListView
    Private WithEvents ColumnHeader57 As System.Windows.Forms.ColumnHeader
    Private WithEvents RichTextBox1 As System.Windows.Forms.RichTextBox
    ''' <summary>
    ''' A WinForms ToolBar raises one ButtonClick event for all of its buttons. ToolBarButton1
    ''' through ToolBarButton10 have no Click event of their own and are told apart through the
    ''' Button property of the event arguments.
    ''' </summary>
    Private WithEvents ToolBar1 As System.Windows.Forms.ToolBar
    Private WithEvents ToolBarButton1 As System.Windows.Forms.ToolBarButton
    Private WithEvents ToolBarButton2 As System.Windows.Forms.ToolBarButton
    Private WithEvents ToolBarButton3 As System.Windows.Forms.ToolBarButton
    Private WithEvents ToolBarButton4 As System.Windows.Forms.ToolBarButton
    Private WithEvents ToolBarButton5 As System.Windows.Forms.ToolBarButton
    Private WithEvents ToolBarButton6 As System.Windows.Forms.ToolBarButton
    Private WithEvents ToolBarButton10 As System.Windows.Forms.ToolBarButton
    Private WithEvents ImageList5 As System.Windows.Forms.ImageList
    ''' <summary>
    ''' Each MenuItem raises its own Click event. The prefixes Ägare_, Fast_, HO_, Avt_, Sty_ and
    ''' Brf_ line the items up with Ägare, Fast, HO and Avt only by name, because these field
    ''' declarations set no parent item.
    ''' </summary>
    Private WithEvents ContextMenu1 As System.Windows.Forms.ContextMenu
    Private WithEvents Ägare As System.Windows.Forms.MenuItem
    Private WithEvents Ägare_namn As System.Windows.Forms.MenuItem
    Private WithEvents Ägare_orgnummer As System.Windows.Forms.MenuItem
    Private WithEvents Ägare_adress As System.Windows.Forms.MenuItem
    Private WithEvents Ägare_postnr As System.Windows.Forms.MenuItem
    Private WithEvents Ägare_ort As System.Windows.Forms.MenuItem
    Private WithEvents Ägare_telefon As System.Windows.Forms.MenuItem
    Private WithEvents Ägare_telefax As System.Windows.Forms.MenuItem
    Private WithEvents Ägare_Mobil As System.Windows.Forms.MenuItem
    Private WithEvents Ägare_epost As System.Windows.Forms.MenuItem
    Private WithEvents Ägare_Www As System.Windows.Forms.MenuItem
    Private WithEvents Ägare_Pg As System.Windows.Forms.MenuItem
    Private WithEvents Ägare_Bg As System.Windows.Forms.MenuItem
    Private WithEvents Fast As System.Windows.Forms.MenuItem
    Private WithEvents Fast_nr As System.Windows.Forms.MenuItem
    Private WithEvents Fast_beteckning As System.Windows.Forms.MenuItem
    Private WithEvents Fast_Kst As System.Windows.Forms.MenuItem
    Private WithEvents Fast_Bg As System.Windows.Forms.MenuItem
    Private WithEvents Fast_Pg As System.Windows.Forms.MenuItem
    Private WithEvents Fast_Anteckning As System.Windows.Forms.MenuItem
    Private WithEvents HO As System.Windows.Forms.MenuItem
    Private WithEvents HO_namn As System.Windows.Forms.MenuItem
    Private WithEvents HO_storlek As System.Windows.Forms.MenuItem
    Private WithEvents HO_kategori As System.Windows.Forms.MenuItem
    Private WithEvents HO_typ As System.Windows.Forms.MenuItem
    Private WithEvents HO_våning As System.Windows.Forms.MenuItem
    Private WithEvents HO_Lghnr As System.Windows.Forms.MenuItem
    Private WithEvents HO_Anteckning As System.Windows.Forms.MenuItem
    Private WithEvents HO_Gata As System.Windows.Forms.MenuItem
    Private WithEvents HO_Postnr As System.Windows.Forms.MenuItem
    Private WithEvents HO_Ort As System.Windows.Forms.MenuItem
    Private WithEvents Avt As System.Windows.Forms.MenuItem
    Private WithEvents Avt_hyresgäst As System.Windows.Forms.MenuItem
    Private WithEvents Avt_Aviadress As System.Windows.Forms.MenuItem
    Private WithEvents Avt_Aviadress1 As System.Windows.Forms.MenuItem
    Private WithEvents Avt_Aviadress2 As System.Windows.Forms.MenuItem
    Private WithEvents Avt_Aviadress3 As System.Windows.Forms.MenuItem
    Private WithEvents Avt_Aviadress4 As System.Windows.Forms.MenuItem
    Private WithEvents Avt_Aviadress5 As System.Windows.Forms.MenuItem
    Private WithEvents MenuItem1 As System.Windows.Forms.MenuItem
    Private WithEvents MenuItem2 As System.Windows.Forms.MenuItem
    Private WithEvents Avt_upps As System.Windows.Forms.MenuItem
    Private WithEvents Avt_förl As System.Windows.Forms.MenuItem
    Private WithEvents MenuItem3 As System.Windows.Forms.MenuItem
    Private WithEvents MenuItem4 As System.Windows.Forms.MenuItem
    Private WithEvents Avt_Uppsagt As System.Windows.Forms.MenuItem
    Private WithEvents MenuItem5 As System.Windows.Forms.MenuItem
    Private WithEvents MenuItem6 As System.Windows.Forms.MenuItem
    Private WithEvents Sty_namn As System.Windows.Forms.MenuItem
    Private WithEvents Sty_uppgift As System.Windows.Forms.MenuItem
    Private WithEvents Sty_adress As System.Windows.Forms.MenuItem
    Private WithEvents Sty_postnr As System.Windows.Forms.MenuItem
    Private WithEvents Sty_ort As System.Windows.Forms.MenuItem
    Private WithEvents Sty_telefon As System.Windows.Forms.MenuItem
    Private WithEvents Sty_epost As System.Windows.Forms.MenuItem
    Private WithEvents MenuItem10 As System.Windows.Forms.MenuItem
    Private WithEvents Brf_bildades As System.Windows.Forms.MenuItem
    Private WithEvents Brf_ekplan As System.Windows.Forms.MenuItem
    Private WithEvents Brf_ekförv As System.Windows.Forms.MenuItem
    Private WithEvents Brf_ekförvnamn As System.Windows.Forms.MenuItem
    Private WithEvents Brf_ekförvorgnr As System.Windows.Forms.MenuItem
    Private WithEvents Brf_ekförvadress As System.Windows.Forms.MenuItem
    Private WithEvents Brf_ekförvpostnr As System.Windows.Forms.MenuItem
    Private WithEvents Brf_ekförvort As System.Windows.Forms.MenuItem
    Private WithEvents Brf_ekförvtelefonvx As System.Windows.Forms.MenuItem
    Private WithEvents Brf_ekförvdirekt As System.Windows.Forms.MenuItem
    Private WithEvents Brf_ekförvfax As System.Windows.Forms.MenuItem
    Private WithEvents Brf_ekförvepost As System.Windows.Forms.MenuItem
    Private WithEvents Brf_tekförv As System.Windows.Forms.MenuItem
    Private WithEvents Brf_tekförvnamn As System.Windows.Forms.MenuItem
    Private WithEvents Brf_tekförvorgnr As System.Windows.Forms.MenuItem
    Private WithEvents Brf_tekförvadress As System.Windows.Forms.MenuItem
    Private WithEvents Brf_tekförvpostnr As System.Windows.Forms.MenuItem
    Private WithEvents Brf_tekförvort As System.Windows.Forms.MenuItem
    Private WithEvents Brf_tekförvtelefonvx As System.Windows.Forms.MenuItem
    Private WithEvents Brf_tekförvtelefondirekt As System.Windows.Forms.MenuItem
    Private WithEvents Brf_tekförvfax As System.Windows.Forms.MenuItem
    Private WithEvents Brf_tekförvepost As System.Windows.Forms.MenuItem
    Private WithEvents Button25 As System.Windows.Forms.Button
    Private WithEvents ColumnHeader60 As System.Windows.Forms.ColumnHeader
    Private WithEvents Button26 As System.Windows.Forms.Button
    ''' <summary>
    ''' ButtonX1 and ButtonX2 are DotNetBar buttons. SuperTooltip1 is DotNetBar's tooltip provider
    ''' and works separately from the WinForms ToolTip1 declared further down, so one control can
    ''' carry tips from both.
    ''' </summary>
    Private WithEvents ButtonX1 As DevComponents.DotNetBar.ButtonX
    Private WithEvents SuperTooltip1 As DevComponents.DotNetBar.SuperTooltip
    Private WithEvents ButtonX2 As DevComponents.DotNetBar.ButtonX
    Private WithEvents Panel_VismaAdm As System.Windows.Forms.Panel
    Private WithEvents Label198 As System.Windows.Forms.Label
    Private WithEvents PictureBox21 As System.Windows.Forms.PictureBox
    Private WithEvents PictureBox22 As System.Windows.Forms.PictureBox
    Private WithEvents LabelX2 As DevComponents.DotNetBar.LabelX
    Private WithEvents LabelX1 As DevComponents.DotNetBar.LabelX
    Private WithEvents LabelX3 As DevComponents.DotNetBar.LabelX
    Private WithEvents LabelX4 As DevComponents.DotNetBar.LabelX
    Private WithEvents PictureBox17 As System.Windows.Forms.PictureBox
    Private WithEvents PictureBox23 As System.Windows.Forms.PictureBox
    Private WithEvents Panel_Vismaadm1 As System.Windows.Forms.Panel
    Private WithEvents LabelX6 As DevComponents.DotNetBar.LabelX
    Private WithEvents LabelX8 As DevComponents.DotNetBar.LabelX
    ''' <summary>
    ''' ListViewEx1 and ListViewEx2 are DotNetBar's ListViewEx, which derives from the WinForms
    ''' ListView. ColumnHeader61 to ColumnHeader63 are therefore ordinary ColumnHeader objects.
    ''' </summary>
    Private WithEvents ListViewEx1 As DevComponents.DotNetBar.Controls.ListViewEx
    Private WithEvents ColumnHeader61 As System.Windows.Forms.ColumnHeader
    Private WithEvents ColumnHeader62 As System.Windows.Forms.ColumnHeader
    Private WithEvents LabelX5 As DevComponents.DotNetBar.LabelX
    Private WithEvents ButtonX3 As DevComponents.DotNetBar.ButtonX
    Private WithEvents ListViewEx2 As DevComponents.DotNetBar.Controls.ListViewEx
    Private WithEvents ColumnHeader63 As System.Windows.Forms.ColumnHeader
    Private WithEvents ButtonX4 As DevComponents.DotNetBar.ButtonX
    Private WithEvents ComboBox4 As System.Windows.Forms.ComboBox
    Private WithEvents Label123 As System.Windows.Forms.Label
    Private WithEvents ButtonX5 As DevComponents.DotNetBar.ButtonX
    Private WithEvents Panel_mob4 As System.Windows.Forms.Panel
    Private WithEvents Label124 As System.Windows.Forms.Label
    Private WithEvents TextBox19 As System.Windows.Forms.TextBox
    Private WithEvents TextBox18 As System.Windows.Forms.TextBox
    Private WithEvents Label197 As System.Windows.Forms.Label
    Private WithEvents Label134 As System.Windows.Forms.Label
    Private WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Private WithEvents Button42 As System.Windows.Forms.Button
    Private WithEvents Label204 As System.Windows.Forms.Label
    Private WithEvents Button43 As System.Windows.Forms.Button
    Private WithEvents RadioButton1 As System.Windows.Forms.RadioButton
    Private WithEvents TextBox20 As System.Windows.Forms.TextBox
    Private WithEvents Label162 As System.Windows.Forms.Label
    Private WithEvents Label163 As System.Windows.Forms.Label
    Private WithEvents ComboBox5 As System.Windows.Forms.ComboBox
    Private WithEvents Label164 As System.Windows.Forms.Label
    Private WithEvents CheckBox7 As System.Windows.Forms.CheckBox
    Private WithEvents CheckBox15 As System.Windows.Forms.CheckBox
    Private WithEvents PrintDialog1 As System.Windows.Forms.PrintDialog
    ''' <summary>
    ''' In DotNetBar a SuperValidator can report failed rules through an ErrorProvider and a
    ''' Highlighter. RequiredFieldValidator1 is a rule of the kind that fails when the validated
    ''' control is left empty.
    ''' </summary>
    Private WithEvents SuperValidator1 As DevComponents.DotNetBar.Validator.SuperValidator
    Private WithEvents ErrorProvider1 As System.Windows.Forms.ErrorProvider
    Private WithEvents Highlighter1 As DevComponents.DotNetBar.Validator.Highlighter
    Private WithEvents RequiredFieldValidator1 As DevComponents.DotNetBar.Validator.RequiredFieldValidator
    Private WithEvents Label165 As System.Windows.Forms.Label
    Private WithEvents CheckBox16 As System.Windows.Forms.CheckBox
    Private WithEvents ComboBox7 As System.Windows.Forms.ComboBox
    Private WithEvents Label166 As System.Windows.Forms.Label
    Private WithEvents CheckBox17 As System.Windows.Forms.CheckBox
    Private WithEvents RadioButton2 As System.Windows.Forms.RadioButton
    Private WithEvents RadioButton3 As System.Windows.Forms.RadioButton
    Private WithEvents Button44 As System.Windows.Forms.Button
    Private WithEvents ComboBox13 As System.Windows.Forms.ComboBox
    Private WithEvents Label167 As System.Windows.Forms.Label
    Private WithEvents MaxBox7 As MaxTextBox.MaxBox
    Private WithEvents Label168 As System.Windows.Forms.Label
    Private WithEvents ComboBox14 As System.Windows.Forms.ComboBox
    Private WithEvents Label171 As System.Windows.Forms.Label
    Private WithEvents CheckBox18 As System.Windows.Forms.CheckBox
    ''' <summary>
    ''' ComboTree1 and ComboTree2 are DotNetBar drop-downs that hold a tree of nodes rather than the
    ''' flat item list of the ComboBox fields.
    ''' </summary>
    Private WithEvents ComboTree2 As DevComponents.DotNetBar.Controls.ComboTree
    Private WithEvents ComboTree1 As DevComponents.DotNetBar.Controls.ComboTree
    Private WithEvents CheckBox43 As System.Windows.Forms.CheckBox
    Private WithEvents TextBox21 As System.Windows.Forms.TextBox
    Private WithEvents Label172 As System.Windows.Forms.Label
    Private WithEvents ComboBox15 As System.Windows.Forms.ComboBox
    Private WithEvents Label173 As System.Windows.Forms.Label
    Private WithEvents TextBox22 As System.Windows.Forms.TextBox
    Private WithEvents Label174 As System.Windows.Forms.Label
    ''' <summary>
    ''' SimpleButton1 is the only DevExpress control declared here. Everything else comes from
    ''' WinForms, DotNetBar or MaxTextBox.
    ''' </summary>
    Private WithEvents SimpleButton1 As DevExpress.XtraEditors.SimpleButton
    ''' <summary>
    ''' mylokalupp is a plain Boolean field placed among the controls. It starts False and has
    ''' nothing to do with WithEvents.
    ''' </summary>
    Private mylokalupp As Boolean
    ''' <summary>
    ''' components has the IContainer type that WinForms uses to group non-visual components so they
    ''' can be disposed together. It stays Nothing until it is assigned.
    ''' </summary>
    Private components As System.ComponentModel.IContainer
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Button_Stäng As System.Windows.Forms.Button
    Friend WithEvents Button_Tillbaka As System.Windows.Forms.Button
    Friend WithEvents Button_Nästa As System.Windows.Forms.Button
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents TextBox5 As System.Windows.Forms.TextBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Combo_Adress As System.Windows.Forms.ComboBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Add_Typ As System.Windows.Forms.Button
    Friend WithEvents Add_Kategori As System.Windows.Forms.Button
    Friend WithEvents TextBox4 As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents TextBox3 As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents TextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Combo_Typ As System.Windows.Forms.ComboBox
    Friend WithEvents Combo_Kategori As System.Windows.Forms.ComboBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Panel_Avt As System.Windows.Forms.Panel
    Friend WithEvents Panel_HO As System.Windows.Forms.Panel
    Friend WithEvents ImageList2 As System.Windows.Forms.ImageList
    Friend WithEvents Button4 As System.Windows.Forms.Button
    Friend WithEvents Label15 As System.Windows.Forms.Label
    ''' <summary>
    ''' Timer1 is a WinForms Timer, so its Tick event runs on the UI thread. A Tick handler can
    ''' therefore touch these controls directly without Invoke.
    ''' </summary>
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents Månadshyra As System.Windows.Forms.Label
    ''' <summary>
    ''' One ToolTip component can supply tip text for many controls, each registered through
    ''' SetToolTip.
    ''' </summary>
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents Sök_Objekt As System.Windows.Forms.Button
    Friend WithEvents Panel_HG As System.Windows.Forms.Panel
    Friend WithEvents Label28 As System.Windows.Forms.Label
    Friend WithEvents Label29 As System.Windows.Forms.Label
    Friend WithEvents Label30 As System.Windows.Forms.Label
    Friend WithEvents Label31 As System.Windows.Forms.Label
    Friend WithEvents Label37 As System.Windows.Forms.Label
    Friend WithEvents Button7 As System.Windows.Forms.Button
    Friend WithEvents Label38 As System.Windows.Forms.Label
    Friend WithEvents HG_Företag As System.Windows.Forms.CheckBox
    Friend WithEvents Label32 As System.Windows.Forms.Label
    Friend WithEvents Label33 As System.Windows.Forms.Label
    ''' <summary>
    ''' Panel_Avt1 through Panel_Avt4 are Friend. Like Panel_Avt, Panel_HO, Panel_HG and Panel_Fast,
    ''' each of them can be stored in currpanel, myoldpanel or MyStartPanel, since those fields are
    ''' typed Panel.
    ''' </summary>
    Friend WithEvents Panel_Avt1 As System.Windows.Forms.Panel
    Friend WithEvents Panel_Avt2 As System.Windows.Forms.Panel
    Friend WithEvents Panel_Avt3 As System.Windows.Forms.Panel
    Friend WithEvents Panel_Avt4 As System.Windows.Forms.Panel
    Friend WithEvents ListView2 As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader5 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader6 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader8 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ListView3 As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader9 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader10 As System.Windows.Forms.ColumnHeader
    Friend WithEvents Label40 As System.Windows.Forms.Label
    Friend WithEvents DelAvtHG As System.Windows.Forms.Button
    Friend WithEvents AddAvtHG As System.Windows.Forms.Button
    Friend WithEvents Label43 As System.Windows.Forms.Label
    Friend WithEvents Label44 As System.Windows.Forms.Label
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents CheckBox2 As System.Windows.Forms.CheckBox
    Friend WithEvents Label42 As System.Windows.Forms.Label
    Friend WithEvents Label41 As System.Windows.Forms.Label
    ''' <summary>
    ''' ListaUpps and ListaFörl are ListBoxes. They store their items as Object and display each one
    ''' through its ToString.
    ''' </summary>
    Friend WithEvents ListaUpps As System.Windows.Forms.ListBox
    Friend WithEvents ListaFörl As System.Windows.Forms.ListBox
    Friend WithEvents Label45 As System.Windows.Forms.Label
    ''' <summary>
    ''' Avt_Hyra and Procent are TextBoxes, so their Text is a string that must be parsed before any
    ''' arithmetic. Text that cannot be parsed has to be handled by whatever reads it.
    ''' </summary>
    Friend WithEvents Avt_Hyra As System.Windows.Forms.TextBox
    Friend WithEvents ListView4 As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader11 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader12 As System.Windows.Forms.ColumnHeader
    Friend WithEvents Label47 As System.Windows.Forms.Label
    Friend WithEvents DelAvtTill As System.Windows.Forms.Button
    Friend WithEvents AddAvtTill As System.Windows.Forms.Button
    Friend WithEvents ColumnHeader13 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader14 As System.Windows.Forms.ColumnHeader
    Friend WithEvents Label48 As System.Windows.Forms.Label
    Friend WithEvents Label49 As System.Windows.Forms.Label
    Friend WithEvents Avt_Avisätt As System.Windows.Forms.ComboBox
    Friend WithEvents Label46 As System.Windows.Forms.Label
    ''' <summary>
    ''' Avt_From and Avt_Tom are DateTimePickers. Their Value is a DateTime value type and can never
    ''' be Nothing, so an unset date can only be expressed through ShowCheckBox and Checked.
    ''' </summary>
    Friend WithEvents Avt_From As System.Windows.Forms.DateTimePicker
    Friend WithEvents Avt_Tom As System.Windows.Forms.DateTimePicker
    Friend WithEvents ColumnHeader15 As System.Windows.Forms.ColumnHeader
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Button8 As System.Windows.Forms.Button
    Friend WithEvents Label55 As System.Windows.Forms.Label
    Friend WithEvents Procent As System.Windows.Forms.TextBox
    Friend WithEvents CheckBox3 As System.Windows.Forms.CheckBox
    Friend WithEvents Label56 As System.Windows.Forms.Label
    Friend WithEvents ImageList3 As System.Windows.Forms.ImageList
    Friend WithEvents Label57 As System.Windows.Forms.Label
    Friend WithEvents Panel_Fast As System.Windows.Forms.Panel
    Friend WithEvents Sök_Fastighet As System.Windows.Forms.Button
    Friend WithEvents Button5 As System.Windows.Forms.Button
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
    ''' <summary>
    ''' In a ListView each column after the first is read through SubItems. Index 0 of SubItems is
    ''' the item's own Text, so the second column is SubItems(1).
    ''' </summary>
    Friend WithEvents ListView1 As System.Windows.Forms.ListView
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
End Class
