' Declares the state of a Windows Forms window: the class inherits Form, and every member is a
' field. Some are private references to cl_skapa objects and collections, one of them a Boolean;
' the rest are Friend controls, mixing standard Windows Forms panels, labels, text boxes, buttons
' and picture boxes with DevComponents DotNetBar labels and buttons. No methods are declared here,
' so there is no call order to follow. The Imports line affects only this source file, bringing
' System.Data.SqlClient names into scope without qualification.
Imports System.Data.SqlClient
Partial Public Class frmSetting
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Reference fields like this one start as Nothing, so any reader of them must allow for
    ''' Nothing until a first assignment.
    ''' </summary>
    Private currpanel As Panel
    ''' <summary>
    ''' The fields down to MyBokfkonton hold cl_skapa instances whose behaviour is defined by that
    ''' type, not by this form.
    ''' </summary>
    Private MyCurrObj As cl_skapa.hyresobjekt
    Private NL As String
    Private MyStartPanel As Panel
    Private MyCurrFast As cl_skapa.Fastighet
    Private MyCurrOwner As cl_skapa.Fastägare
    Private MyCurrHG As cl_skapa.hyresgäst
    ''' <summary>
    ''' avt_ho has the same type as MyCurrObj, but as a separate field it can refer to a different
    ''' instance or to none.
    ''' </summary>
    Private avt_ho As cl_skapa.hyresobjekt
    Private MyCurrAvtal As cl_skapa.avtal
    Private avt_aviadresser As cl_skapa.AviAdrCollection
    Private avt_hg As cl_skapa.HGCollection
    Private avt_till As cl_skapa.TilläggCollection
    Private MyTypCollection As cl_skapa.TypCollection
    Private MyKategoriCollection As cl_skapa.KategoriCollection
    Private MyUppsCollection As cl_skapa.UppsCollection
    Private MyFörlCollection As cl_skapa.FörlCollection
    Private MyBokfkonton As cl_skapa.BokfKto
    ''' <summary>
    ''' A String field defaults to Nothing, not to a zero-length string.
    ''' </summary>
    Private huvudkatalog As String
    ''' <summary>
    ''' WithEvents lets methods hook this control through Handles clauses, and assigning a new
    ''' control to the field moves those handlers onto it.
    ''' </summary>
    Friend WithEvents yttre As System.Windows.Forms.TextBox
    Friend WithEvents Label47 As System.Windows.Forms.Label
    Friend WithEvents inre As System.Windows.Forms.TextBox
    Friend WithEvents Label48 As System.Windows.Forms.Label
    Friend WithEvents TextBox3 As System.Windows.Forms.TextBox
    Friend WithEvents Label45 As System.Windows.Forms.Label
    Friend WithEvents Panel_Avt01 As System.Windows.Forms.Panel
    Friend WithEvents Label58 As System.Windows.Forms.Label
    Friend WithEvents Label59 As System.Windows.Forms.Label
    Friend WithEvents Label60 As System.Windows.Forms.Label
    Friend WithEvents Label46 As System.Windows.Forms.Label
    Friend WithEvents Button4 As System.Windows.Forms.Button
    ''' <summary>
    ''' A FolderBrowserDialog returns a chosen path only when ShowDialog reports OK, so callers
    ''' should check the result before reading SelectedPath.
    ''' </summary>
    Friend WithEvents FolderBrowserDialog1 As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents Label52 As System.Windows.Forms.Label
    Friend WithEvents Label55 As System.Windows.Forms.Label
    Friend WithEvents TextBox4 As System.Windows.Forms.TextBox
    Friend WithEvents Label56 As System.Windows.Forms.Label
    Friend WithEvents LabelX1 As DevComponents.DotNetBar.LabelX
    Friend WithEvents PictureBox5 As System.Windows.Forms.PictureBox
    Friend WithEvents LabelX5 As DevComponents.DotNetBar.LabelX
    Friend WithEvents LabelX4 As DevComponents.DotNetBar.LabelX
    Friend WithEvents LabelX3 As DevComponents.DotNetBar.LabelX
    Friend WithEvents LabelX2 As DevComponents.DotNetBar.LabelX
    Friend WithEvents LabelX6 As DevComponents.DotNetBar.LabelX
    Friend WithEvents LabelX7 As DevComponents.DotNetBar.LabelX
    Friend WithEvents PictureBox6 As System.Windows.Forms.PictureBox
    Friend WithEvents LabelX9 As DevComponents.DotNetBar.LabelX
    Friend WithEvents LabelX10 As DevComponents.DotNetBar.LabelX
    Friend WithEvents Panel_Visma1 As System.Windows.Forms.Panel
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents Label57 As System.Windows.Forms.Label
    Friend WithEvents Label62 As System.Windows.Forms.Label
    Friend WithEvents Label64 As System.Windows.Forms.Label
    Friend WithEvents Label65 As System.Windows.Forms.Label
    Friend WithEvents ButtonX1 As DevComponents.DotNetBar.ButtonX
    Friend WithEvents LabelX8 As DevComponents.DotNetBar.LabelX
    Friend WithEvents LabelX11 As DevComponents.DotNetBar.LabelX
    ''' <summary>
    ''' A Boolean field starts as False until code sets it.
    ''' </summary>
    Private MyAllaKategoriKontonOK As Boolean
    ''' <summary>
    ''' The IContainer stays Nothing until assigned; code that disposes through it must allow for
    ''' that.
    ''' </summary>
    Private components As System.ComponentModel.IContainer
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    ''' <summary>
    ''' Friend makes these controls reachable from any code in the same assembly, not only from this
    ''' form.
    ''' </summary>
    Friend WithEvents Button_Stäng As System.Windows.Forms.Button
    Friend WithEvents Button_Tillbaka As System.Windows.Forms.Button
    Friend WithEvents Button_Nästa As System.Windows.Forms.Button
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents Panel_Avt As System.Windows.Forms.Panel
    Friend WithEvents ImageList2 As System.Windows.Forms.ImageList
    ''' <summary>
    ''' A Windows Forms Timer raises Tick on the UI thread, so its handlers can touch these controls
    ''' directly without marshalling.
    ''' </summary>
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents Label33 As System.Windows.Forms.Label
    Friend WithEvents Panel_Avt1 As System.Windows.Forms.Panel
    Friend WithEvents Panel_Avt2 As System.Windows.Forms.Panel
    Friend WithEvents Panel_Avt3 As System.Windows.Forms.Panel
    Friend WithEvents Panel_Avt4 As System.Windows.Forms.Panel
    Friend WithEvents Label50 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label51 As System.Windows.Forms.Label
    Friend WithEvents Label53 As System.Windows.Forms.Label
    Friend WithEvents Kont_HG As System.Windows.Forms.Label
    Friend WithEvents Kont_HO As System.Windows.Forms.Label
    Friend WithEvents Kont_AvtDatum As System.Windows.Forms.Label
    Friend WithEvents Kont_Avisätt As System.Windows.Forms.Label
    Friend WithEvents Kont_Betalning As System.Windows.Forms.Label
    Friend WithEvents Kont_Hyra As System.Windows.Forms.Label
End Class
