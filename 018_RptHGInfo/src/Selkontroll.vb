' A user control that fills a combo tree with one node per row of the Hyresgäster table, sorted by
' name. Populate first passes the selection string to Class1.GetValues to get a date, stores it in
' the field that idatum also reads and writes, then clears and rebuilds the tree. The caller must
' supply an open ADODB connection.
Imports cl_skapa
Imports ADODB.DataTypeEnum
Imports System.Windows.Forms
Public Class Selkontroll
    Inherits System.Windows.Forms.UserControl
    ''' <summary>
    ''' Shared by Populate and idatum, so whichever ran last decides the value read back.
    ''' </summary>
    Dim mydatum As String
    Public fastcoll As FastCollection
    Public ägcoll As ÄGCollection
    Public conn As ADODB.Connection

    Private myprog As cl_skapa.progsettings

#Region " Windows Form Designer generated code "

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

#End Region

    Public Property progsettings() As cl_skapa.progsettings
        Set(ByVal Value As cl_skapa.progsettings)
            myprog = Value
        End Set
        Get
            progsettings = myprog
        End Get
    End Property


    Public Sub Populate(ByVal conn As ADODB.Connection, _
        ByVal selektion As String)

        Dim SQL_Sats As String = ""
        Dim rs As ADODB.Recordset
        Dim hyg As hyresgäst = Nothing
        Dim myclass1 As New Class1
        Dim enhetsnyckel As Long = -2
        Dim fastnyckel As Long = -2
        Dim hstnyckel As Long = -2
        Dim betalnyckel As Long = -2
        ' Today's short date is the default, kept if GetValues leaves p_datum unchanged.
        Dim p_datum As String = Now.ToShortDateString()
        Dim typ As String = ""
        Dim alfanr As String = ""
        Dim årtal As Integer = 1
        Dim inbetalning As Long = -2
        Dim node_item As DevComponents.AdvTree.Node
        Dim maxnr As Long = 0

        'Här hämtas urvalsvärdena, det gäller ändå bara hyresgästinfo
        myclass1.GetValues(selektion, enhetsnyckel, fastnyckel, hstnyckel, betalnyckel, p_datum, typ, alfanr, _
         årtal, maxnr, inbetalning, Nothing, Nothing, False, False)


        mydatum = p_datum
        ' Clearing first makes repeated calls replace the list instead of appending duplicates.
        ComboTree1.Nodes.Clear()
        ' Lets the popup stay open after a node is chosen.
        ComboTree1.SelectionClosesPopup = False

        SQL_Sats = "SELECT * FROM Hyresgäster ORDER BY Namn;"
        rs = New ADODB.Recordset
        rs.Open(SQL_Sats, conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
        ' An empty table is already at EOF here, so the tree stays empty.
        While rs.EOF = False
            hyg = New hyresgäst(rs.Fields("Namn").Value)
            hyg.HyresgästID = rs.Fields("Hyresgäst-ID").Value
            node_item = New DevComponents.AdvTree.Node
            node_item.Text = hyg.Namn
            node_item.CheckBoxVisible = False
            node_item.Checked = False
            ' The Tag holds the whole tenant object, so a chosen node yields its Hyresgäst-ID as
            ' well as the name shown.
            node_item.Tag = hyg
            ComboTree1.Nodes.Add(node_item)
            rs.MoveNext()
        End While
        rs.Close()
        rs = Nothing
    End Sub
    
    Public Property idatum() As String
        Set(ByVal Value As String)
            mydatum = Value
        End Set
        Get
            idatum = mydatum
        End Get
    End Property


End Class
