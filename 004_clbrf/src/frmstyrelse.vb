' Shows the board members of an owner object in a ListView, with one row per member giving name,
' role, phone and e-mail, and each row tagged with its member object. Assigning a non-Nothing
' owner to ägare fills the list at once through Visa. The other properties only keep the
' references the caller hands in. Visa can be called again with a member to rebuild the list and
' select that member's row by id. Button1 closes the form.
Partial Public Class frmstyrelse
    Inherits System.Windows.Forms.Form
    Private myprog As cl_skapa.progsettings
    Private myconn As ADODB.Connection
    Private myselsty As cl_skapa.styrelsemedlem = Nothing
    Private myäg As cl_skapa.Fastägare
    Private myhgcoll As cl_skapa.HGCollection
    Private mybrevhgcoll As ArrayList = Nothing
    Public Property hgcoll() As cl_skapa.HGCollection
        Get
            Return myhgcoll
        End Get
        Set(ByVal Value As cl_skapa.HGCollection)
            myhgcoll = Value
        End Set
    End Property
    Public Property ägare() As cl_skapa.Fastägare
        Get
            Return myäg
        End Get
        Set(ByVal Value As cl_skapa.Fastägare)

            myäg = Value
            ' Assigning Nothing stores it without a refresh, so the ListView keeps the rows of the
            ' previous owner.
            If Not myäg Is Nothing Then
                Me.Visa()
            End If
        End Set
    End Property
    Public Property progsettings() As cl_skapa.progsettings
        Get
            Return myprog
        End Get
        Set(ByVal Value As cl_skapa.progsettings)
            myprog = Value
        End Set
    End Property
    Public Property conn() As ADODB.Connection
        Get
            Return myconn
        End Get
        Set(ByVal Value As ADODB.Connection)
            myconn = Value
        End Set
    End Property
    Public Property selsty() As cl_skapa.styrelsemedlem
        Get
            Return myselsty
        End Get
        Set(ByVal Value As cl_skapa.styrelsemedlem)
            myselsty = Value
        End Set
    End Property
    Sub New()
        MyBase.New()
        '
        ' Required by the Windows Form Designer
        '
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Needs ägare to be set, because ägare.styrelse is read without a check. A Nothing styrelse
    ''' just leaves the list empty, since the rows are cleared first.
    ''' </summary>
    Public Sub Visa(Optional ByVal vem As cl_skapa.styrelsemedlem = Nothing)
        ListView1.Items.Clear()
        Dim lvitem As ListViewItem
        If Not Me.ägare.styrelse Is Nothing Then
            For Each medlem As cl_skapa.styrelsemedlem In Me.ägare.styrelse
                lvitem = ListView1.Items.Add(medlem.namn)
                lvitem.SubItems.Add(medlem.roll)
                lvitem.SubItems.Add(medlem.telefon)
                lvitem.SubItems.Add(medlem.epost)
                ' The Tag carries the member itself, so the lookup below compares ids instead of
                ' displayed text.
                lvitem.Tag = medlem
            Next
        End If
        If Not vem Is Nothing Then
            For Each x As ListViewItem In ListView1.Items
                ' Matching by id lets a different instance of the same member select its row. Exit
                ' For means only the first match is selected: if two rows share id 5, only the
                ' earlier one is.
                If CType(x.Tag, cl_skapa.styrelsemedlem).id = vem.id Then
                    x.Selected = True
                    Exit For
                End If
            Next
        End If
    End Sub


    Private Sub ListView1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListView1.SelectedIndexChanged

    End Sub

    Private Sub Btn_epost_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_epost.Click


    End Sub

    Public Property brevhgcoll() As ArrayList
        Get
            Return mybrevhgcoll
        End Get
        Set(ByVal Value As ArrayList)
            mybrevhgcoll = Value
        End Set
    End Property

    Private Sub Btn_brev_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_brev.Click

    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' A form shown with ShowDialog is hidden rather than disposed here, so the caller can
        ' still read its properties.
        Me.Close()
    End Sub
End Class
