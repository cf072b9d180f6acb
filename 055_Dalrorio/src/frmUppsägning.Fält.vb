' Holds the shared state of a wizard that either terminates a rental contract or rebuilds rental
' objects by splitting or merging them, together with every step panel and control. The Load
' handler takes the database connection from DalrorioMDI.connobj when myconn is Nothing. It opens
' at MyStartPanel, or at Panel_Avt when that is Nothing. After that, each Nästa click chooses the
' next step by comparing CurrentPanel with these panels. Each step's handlers read fields that
' earlier steps wrote, so the values available depend on the path taken through the steps.
Partial Public Class frmUppsägning
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Wizard state for the form. Until assigned, each reference field below holds Nothing, each
    ''' Boolean holds False and the Date holds Date.MinValue, so code reading one must not assume it
    ''' has been set.
    ''' </summary>
    Private currpanel As Panel
    Private MyCurrObj As cl_skapa.hyresobjekt
    ''' <summary>
    ''' The Load handler uses this only while currpanel is still Nothing, so it must be set before
    ''' the form is shown if the wizard is to start somewhere other than Panel_Avt.
    ''' </summary>
    Private MyStartPanel As Panel
    Private MyCurrFast As cl_skapa.Fastighet
    Private MyCurrOwner As cl_skapa.Fastägare
    Private MyCurrHG As cl_skapa.hyresgäst
    Private avt_ho As cl_skapa.hyresobjekt
    Private MyCurrAvtal As cl_skapa.avtal
    Private avt_aviadresser As cl_skapa.AviAdrCollection
    Private avt_hg As cl_skapa.HGCollection
    Private MyTypCollection As cl_skapa.TypCollection
    Private MyKategoriCollection As cl_skapa.KategoriCollection
    Private MyUppsCollection As cl_skapa.UppsCollection
    Private MyFörlCollection As cl_skapa.FörlCollection
    ''' <summary>
    ''' A Date can never be Nothing. Unset, it holds Date.MinValue, and in VB comparing it with
    ''' Nothing tests for exactly that value.
    ''' </summary>
    Private myUppdelningsdatum As Date
    Private MyBokfkonton As cl_skapa.BokfKto
    Private myUppdelninsobjekt As cl_skapa.hyresobjekt
    ''' <summary>
    ''' Starts False, so it reads as not OK until it is explicitly set True.
    ''' </summary>
    Private MyAllaKategoriKontonOK As Boolean
    Private myUppdelningsavtal As cl_skapa.avtal
    ''' <summary>
    ''' Dim at class level in a class is Private, the same as the fields above. The declaration
    ''' creates no connection object and opens nothing.
    ''' </summary>
    Dim myconn As ADODB.Connection
    ''' <summary>
    ''' One rebuild is created per form and reused. Leaving Panel_Lok11 resets its id and fills it
    ''' from DateTimePicker5, TextBox1 and CheckBox3. Its objektcoll is replaced when Panel_Lok2 or
    ''' Panel_Lok4 is left. Splitting one object into three new units gives three entries, each with
    ''' ho1 as the split object and ho2 as one new unit. Merging three objects also gives three
    ''' entries, but these have only ho1 set.
    ''' </summary>
    Dim omb As New cl_teknik.ombyggnation
    ''' <summary>
    ''' A separate HOCollection reference from the one a few lines down. Each starts as Nothing
    ''' independently.
    ''' </summary>
    Dim myluhocoll As cl_skapa.HOCollection

    Dim mylshocoll As cl_skapa.HOCollection
    Private mySammanslagningsobjekt As cl_skapa.hyresobjekt
    ''' <summary>
    ''' Declaring a control WithEvents ties its Handles-clause handlers to the field. Assigning a
    ''' different control to the field moves those handlers from the old instance to the new one.
    ''' </summary>
    Friend WithEvents Label55 As Label
    Friend WithEvents Label56 As Label
    ''' <summary>
    ''' Opens the deposit dialog for AktivtAvtal, then sets Panel_Avt3 again so the summary reflects
    ''' any repayment.
    ''' </summary>
    Friend WithEvents Button7 As Button
    Friend WithEvents CheckBox5 As CheckBox
    Friend WithEvents Label57 As Label
    ''' <summary>
    ''' Opens the keys register, then rereads the keys through DalrorioMDI.LäsNycklar before showing
    ''' Panel_Avt3 again.
    ''' </summary>
    Friend WithEvents Button8 As Button
    Friend WithEvents CheckBox6 As CheckBox

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Button_Stäng As System.Windows.Forms.Button
    Friend WithEvents Button_Tillbaka As System.Windows.Forms.Button
    Friend WithEvents Button_Nästa As System.Windows.Forms.Button
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    ''' <summary>
    ''' The termination path runs Panel_Avt, Panel_Avt1, Panel_Avt2 and then Panel_Avt3. Pressing
    ''' Nästa on the last of these calls SäguppAvtal, unless the user declines the missing-template
    ''' question.
    ''' </summary>
    Friend WithEvents Panel_Avt As System.Windows.Forms.Panel
    Friend WithEvents ImageList2 As System.Windows.Forms.ImageList
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents Label33 As System.Windows.Forms.Label
    Friend WithEvents Panel_Avt1 As System.Windows.Forms.Panel
    Friend WithEvents Panel_Avt2 As System.Windows.Forms.Panel
    Friend WithEvents Panel_Avt3 As System.Windows.Forms.Panel
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents ImageList3 As System.Windows.Forms.ImageList
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents ImageList4 As System.Windows.Forms.ImageList
    ''' <summary>
    ''' Each row's Tag must hold a MittObjekt. Choosing a row sets AktivtObjekt, AktivtAvtal and
    ''' oldtom from it and enables Nästa; clearing the selection keeps the earlier choice.
    ''' </summary>
    Friend WithEvents ListView4 As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader5 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader6 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader15 As System.Windows.Forms.ColumnHeader
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents Label28 As System.Windows.Forms.Label
    Friend WithEvents Label29 As System.Windows.Forms.Label
    Friend WithEvents Label30 As System.Windows.Forms.Label
    Friend WithEvents Label31 As System.Windows.Forms.Label
    Friend WithEvents Label32 As System.Windows.Forms.Label
    Friend WithEvents Label44 As System.Windows.Forms.Label
    Friend WithEvents Label45 As System.Windows.Forms.Label
    ''' <summary>
    ''' Changing this moves DateTimePicker2 to the month end that lies the contract's notice months
    ''' after this date's month. For example, with three notice months, 15 March goes to 1 March,
    ''' plus four months is 1 July, and minus one day is 30 June. Nothing changes when there is no
    ''' contract or no notice rule, or when the result is before DateTimePicker2.MinDate.
    ''' </summary>
    Friend WithEvents DateTimePicker1 As System.Windows.Forms.DateTimePicker
    ''' <summary>
    ''' Its value is written to AktivtAvtal.Tom as a culture-dependent short date string, and only
    ''' when Nästa leaves Panel_Avt2.
    ''' </summary>
    Friend WithEvents DateTimePicker2 As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label46 As System.Windows.Forms.Label
    Friend WithEvents CheckBox2 As System.Windows.Forms.CheckBox
    Friend WithEvents PictureBox5 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox4 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox3 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    ''' <summary>
    ''' Enabled only while CheckBox1 is ticked. A chosen template path goes to Label16, and
    ''' cancelling the dialog leaves Label16 unchanged.
    ''' </summary>
    Friend WithEvents Button1 As System.Windows.Forms.Button
    ''' <summary>
    ''' Empty text here, with CheckBox1 ticked, is what makes Panel_Avt3 ask whether to terminate
    ''' without a letter.
    ''' </summary>
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents CheckBox1 As System.Windows.Forms.CheckBox
    ''' <summary>
    ''' After notices are reversed, Panel_Avt2 is shown again so that the end-date step is
    ''' recalculated.
    ''' </summary>
    Friend WithEvents Button2 As System.Windows.Forms.Button
    ''' <summary>
    ''' Button3 and Button4 both lead from here to Panel_Lok11, and uppdelning is True only for
    ''' Button3. Leaving this panel with Nästa clears Uppdelningsobjekt.
    ''' </summary>
    Friend WithEvents Panel_Lok As System.Windows.Forms.Panel
    Friend WithEvents Label39 As System.Windows.Forms.Label
    Friend WithEvents Label41 As System.Windows.Forms.Label
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents Button4 As System.Windows.Forms.Button
    Friend WithEvents Label35 As System.Windows.Forms.Label
    Friend WithEvents Label36 As System.Windows.Forms.Label
    Friend WithEvents Panel_Lok1 As System.Windows.Forms.Panel
    ''' <summary>
    ''' ComboBox1 fills this list with the chosen property's objects that have no end date, no
    ''' running contract that is not terminated, and no coming contract that is not terminated. Each
    ''' row's Tag holds its hyresobjekt.
    ''' </summary>
    Friend WithEvents ListView1 As System.Windows.Forms.ListView
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader3 As System.Windows.Forms.ColumnHeader
    ''' <summary>
    ''' Shares its handler with ComboBox2. Each choice clears the list and disables Nästa, and an
    ''' empty selection leaves the list empty.
    ''' </summary>
    Friend WithEvents ComboBox1 As System.Windows.Forms.ComboBox
    Friend WithEvents Panel_Lok2 As System.Windows.Forms.Panel
    ''' <summary>
    ''' Rows are added by Add_ho. A row is removed only after del_ho has deleted its object from the
    ''' database, and Nästa then stays enabled only while Lokaluppdhocoll still holds objects.
    ''' </summary>
    Friend WithEvents ListView2 As System.Windows.Forms.ListView
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents ColumnHeader4 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader7 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader8 As System.Windows.Forms.ColumnHeader
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents ColumnHeader9 As System.Windows.Forms.ColumnHeader
    Friend WithEvents Add_ho As System.Windows.Forms.Button
    Friend WithEvents Label21 As System.Windows.Forms.Label
    ''' <summary>
    ''' The split date, read only when the user confirms on Panel_Åtg.
    ''' </summary>
    Friend WithEvents DateTimePicker3 As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents del_ho As System.Windows.Forms.Button
    Friend WithEvents Button5 As System.Windows.Forms.Button
    Friend WithEvents Label26 As System.Windows.Forms.Label
    Friend WithEvents Panel_Lok3 As System.Windows.Forms.Panel
    Friend WithEvents ComboBox2 As System.Windows.Forms.ComboBox
    ''' <summary>
    ''' Nästa opens once two or more rows are ticked. Leaving Panel_Lok3 copies the ticked rows'
    ''' Tags, in ticked order, into LokalSammanslagningsobjekt.
    ''' </summary>
    Friend WithEvents ListView3 As System.Windows.Forms.ListView
    Friend WithEvents Label27 As System.Windows.Forms.Label
    Friend WithEvents ColumnHeader10 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader11 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader12 As System.Windows.Forms.ColumnHeader
    Friend WithEvents Panel_Lok4 As System.Windows.Forms.Panel
    Friend WithEvents Label34 As System.Windows.Forms.Label
    Friend WithEvents Label38 As System.Windows.Forms.Label
    Friend WithEvents ListView5 As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader13 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader14 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader16 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader17 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader18 As System.Windows.Forms.ColumnHeader
    ''' <summary>
    ''' Shows the name of the merged object that Button6 created.
    ''' </summary>
    Friend WithEvents Label37 As System.Windows.Forms.Label
    ''' <summary>
    ''' Uses the property of the first object in LokalSammanslagningsobjekt, so at least one object
    ''' must have been ticked on Panel_Lok3.
    ''' </summary>
    Friend WithEvents Button6 As System.Windows.Forms.Button
    Friend WithEvents Label40 As System.Windows.Forms.Label
    Friend WithEvents Label42 As System.Windows.Forms.Label
    Friend WithEvents Label43 As System.Windows.Forms.Label
    ''' <summary>
    ''' The merge date: the merged object starts on it and each merged object ends the day before.
    ''' For example, a merge on 1 May gives the old objects an end date of 30 April.
    ''' </summary>
    Friend WithEvents DateTimePicker4 As System.Windows.Forms.DateTimePicker
    Friend WithEvents Panel_Lok11 As System.Windows.Forms.Panel
    Friend WithEvents Label50 As System.Windows.Forms.Label
    ''' <summary>
    ''' Its trimmed text becomes the rebuild's description when Panel_Lok11 is left.
    ''' </summary>
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents Label47 As System.Windows.Forms.Label
    ''' <summary>
    ''' Stored on the rebuild as a culture-dependent short date string.
    ''' </summary>
    Friend WithEvents DateTimePicker5 As System.Windows.Forms.DateTimePicker
    Friend WithEvents CheckBox3 As System.Windows.Forms.CheckBox
    ''' <summary>
    ''' The last rebuild step. Confirming here saves the objects, the rebuild and its link rows,
    ''' then closes the form; declining keeps the wizard on this step.
    ''' </summary>
    Friend WithEvents Panel_Åtg As System.Windows.Forms.Panel
    Friend WithEvents ListView6 As System.Windows.Forms.ListView
    Friend WithEvents Label53 As System.Windows.Forms.Label
    Friend WithEvents ColumnHeader19 As System.Windows.Forms.ColumnHeader
    Friend WithEvents Del_åtg As System.Windows.Forms.Button
    Friend WithEvents Add_åtg As System.Windows.Forms.Button
    Friend WithEvents CheckBox4 As System.Windows.Forms.CheckBox
    Friend WithEvents Label48 As System.Windows.Forms.Label
    Friend WithEvents Label49 As System.Windows.Forms.Label
    Friend WithEvents Label51 As System.Windows.Forms.Label
    Friend WithEvents Label52 As System.Windows.Forms.Label
    Friend WithEvents Label54 As System.Windows.Forms.Label
End Class
