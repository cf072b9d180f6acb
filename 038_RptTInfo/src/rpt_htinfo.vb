' Builds a technical information report for either a `ho` (hyresobjekt) or a `fast` (Fastighet),
' filling its detail section with subreports for rooms, equipment, room parts, room notes and,
' optionally, actions. Before the report runs, the caller sets Conn and progsettings, and either
' ho (with avtal) or fast. The ho and fast setters rewrite the header label text, and
' Detail_Format later branches on that exact text to choose which set of queries to run. For each
' subreport, an ADODB recordset is opened only to see whether the query returns rows. On rows, the
' same SQL fills a DataSet through an OleDb adapter that uses Conn's connection string, and the
' DataSet is bound to the subreport. The historik flag widens the equipment and room-part queries
' from currently valid rows to all rows, and doåtg switches the actions section on or off.
Imports System.Data.OleDb
Imports GrapeCity.ActiveReports
Imports GrapeCity.ActiveReports.Document
Imports ADODB
Imports Rapporter
Imports cl_skapa
Public Class rpt_htinfo

	Inherits SectionReport
    ''' <summary>
    ''' ADODB connection used for every recordset in Detail_Format. Its ConnectionString is also
    ''' reused to build the OleDbConnection objects that fill the subreport DataSets, so the same
    ''' string must work for both.
    ''' </summary>
    Dim connobj As Connection
    ''' <summary>
    ''' Set through the ho property; a non-null value also switches the header labels to the
    ''' hyresobjekt layout.
    ''' </summary>
    Dim myho As hyresobjekt
    ''' <summary>
    ''' Searched by agreement ID in the hyresobjekt branch of Detail_Format to list tenant names. It
    ''' must be set when a current agreement exists, because GetObjektFromID is called on it.
    ''' </summary>
    Dim myavt As AvtalCollection
    ''' <summary>
    ''' Line break used inside the error message boxes.
    ''' </summary>
    Dim nl As String = vbNewLine
    ''' <summary>
    ''' Appended to the footer text; stays empty unless progversion is set.
    ''' </summary>
    Dim myversion As String = ""
    Dim myrepdat As Rapportdatum
    ''' <summary>
    ''' Must be set before rendering: the footer reads its CurrentUser and Detail_Format reads
    ''' användrumsdelar, with no null check on progsettings itself.
    ''' </summary>
    Public progsettings As progsettings
    ''' <summary>
    ''' Backing field for doåtg. When True, Detail_Format shows Label10 and SubReport3 and fills the
    ''' actions subreport; otherwise it clears and hides them.
    ''' </summary>
    Dim mydoåtg As Boolean
    Dim myfast As Fastighet
    ''' <summary>
    ''' When False, the equipment and room-part queries keep only rows whose From is not after today
    ''' and whose Tom is today or later or equals '____-__-__'. When True, every row for the object
    ''' is listed. The flag is also passed on to subutr and subrd.
    ''' </summary>
    Public historik As Boolean = False

    ''' <summary>
    ''' Only runs the designer setup; data and mode are supplied afterwards through the properties.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        'This call is required by the ActiveReports Designer
        InitializeComponent()
        'Add any Initialize() code after the InitializeComponent() call
    End Sub
    ''' <summary>
    ''' A non-null Fastighet switches to the property layout by rewriting the header label texts and
    ''' hiding Label6 and TextBox2. Detail_Format compares Label.Text with the exact string set
    ''' here, so changing one without the other makes the detail section skip every query. Setting
    ''' Nothing leaves the layout unchanged.
    ''' </summary>
    Public Property fast() As Fastighet
        Get
            fast = Me.myfast
        End Get
        Set(ByVal Value As Fastighet)
            Me.myfast = Value
            If Not Me.myfast Is Nothing Then
                Me.Label.Text = "Teknisk fastighet information"
                Me.Label4.Text = "Fastighet:"
                Me.Label6.Visible = False
                Me.TextBox2.Text = ""
                Me.TextBox2.Visible = False
                Me.Label7.Text = "Utrymme:"
            End If
        End Set
    End Property
    ''' <summary>
    ''' Counterpart of fast: a non-null value sets the hyresobjekt texts and makes Label6 and
    ''' TextBox2 visible again. Both setters write the same Label.Text, so whichever of ho and fast
    ''' was last set to a non-null value decides the mode.
    ''' </summary>
    Public Property ho() As hyresobjekt
        Get
            ho = Me.myho
        End Get
        Set(ByVal Value As hyresobjekt)
            Me.myho = Value
            If Not Me.myho Is Nothing Then
                Me.Label.Text = "Teknisk hyresobjekt information"
                Me.Label4.Text = "Hyresobjekt:"
                Me.Label6.Visible = True
                Me.TextBox2.Visible = True
                Me.Label7.Text = "Rum:"
            End If
        End Set
    End Property
    Public Property avtal() As AvtalCollection
        Get
            avtal = Me.myavt
        End Get
        Set(ByVal Value As AvtalCollection)
            Me.myavt = Value
        End Set
    End Property
    Public Property datum() As Rapportdatum
        Get
            datum = Me.myrepdat
        End Get
        Set(ByVal Value As Rapportdatum)
            Me.myrepdat = Value
        End Set
    End Property
    Public Property Conn() As Connection
        Get
            Conn = Me.connobj
        End Get
        Set(ByVal Value As Connection)
            Me.connobj = Value
        End Set
    End Property
    Public Property progversion() As String
        Get
            progversion = Me.myversion
        End Get
        Set(ByVal Value As String)
            Me.myversion = Value
        End Set
    End Property
    Public Property doåtg() As Boolean
        Get
            doåtg = Me.mydoåtg
        End Get
        Set(ByVal Value As Boolean)
            Me.mydoåtg = Value
        End Set
    End Property
    Private Sub PageHeader_Format(ByVal sender As Object, ByVal e As System.EventArgs) Handles PageHeader.Format

    End Sub

    ''' <summary>
    ''' Runs for each page. Builds the print stamp from the current date and time, and adds the
    ''' user's name when progsettings has a CurrentUser.
    ''' </summary>
    Private Sub PageFooter_Format(ByVal sender As Object, ByVal e As System.EventArgs) Handles PageFooter.Format
        Me.Label16.Text = "Utskrivet " & Now.ToShortDateString & " " & Now.ToShortTimeString
        If (Not Me.progsettings.CurrentUser Is Nothing) Then
            Me.Label16.Text = Me.Label16.Text & " av " & Me.progsettings.CurrentUser.Namn
        End If

        ' Centres the page number; for example, with PrintWidth 7.5 and Label3.Width 1, Left
        ' becomes 3.75 - 0.5 = 3.25.
        Me.Label3.Text = "Sida " & (Me.PageNumber)
        Me.Label3.Left = (Me.PrintWidth / 2) - (Me.Label3.Width / 2)
        ' Right-aligns the version label by placing its left edge one label width in from the
        ' printable width.
        Me.Label2.Text = "Utskrivet från dinafastigheter ver " & Me.progversion
        Me.Label2.Left = Me.PrintWidth - Me.Label2.Width
    End Sub

	''' <summary>
	''' Fills the detail section, with Label.Text (set by the ho or fast setter) deciding which
	''' branch runs; with any other text nothing is queried. Each section follows the same steps:
	''' build SQL, open an ADODB recordset only to test for rows, then on rows fill a DataSet via
	''' OleDbDataAdapter and bind it to a subreport. Binding errors are shown in a message box, and
	''' the report carries on with the next section.
	''' </summary>
	Private Sub Detail_Format(ByVal sender As Object, ByVal e As System.EventArgs) Handles Detail.Format
        Dim myhoid As Long
        Dim strsql As String = ""
        Dim myrs As Recordset
        ' Only assigned in the property branch; in the hyresobjekt branch it keeps its default of
        ' 0.
        Dim Myfastid As Long
        ' The first Fill in each branch uses this empty instance. Later sections replace it with a
        ' new DataSet so each subreport gets its own data.
        Dim myds As New DataSet
        Dim myavtgrejs As avtal = Nothing
        Dim mysubrum As New subrum
        Dim mysubutr As New subutr
        Dim mysubnot As New subnotering
        Dim mysubrd As New subrd


        ' Hyresobjekt branch.
        If Me.Label.Text = "Teknisk hyresobjekt information" Then
            ' TextBox5 carries the object's ID. The text is converted implicitly to Long, so empty
            ' or non-numeric text throws here before any query runs.
            myhoid = Me.TextBox5.Text
            ' Joins TextBox3 and TextBox4 onto TextBox's bound text in the form "A, B C"; the next
            ' line does the same for TextBox1 with TextBox6 and TextBox7.
            Me.TextBox.Text = Me.TextBox.Text & ", " & Me.TextBox3.Text & " " & Me.TextBox4.Text
            Me.TextBox1.Text = Me.TextBox1.Text & ", " & Me.TextBox6.Text & " " & Me.TextBox7.Text
            ' Finds this object's agreements that are still current: Tom is not earlier than
            ' today's short-date text, or equals '____-__-__'. Only the first row, the lowest
            ' Avtals-ID, is used.
            strsql = "SELECT Avtal.[Hyresobjekt-ID], Avtal.Fromdatum, Avtal.Tomdatum, Avtal.[Avtals-ID]"
            strsql = strsql & " FROM Avtal WHERE Avtal.[Hyresobjekt-ID] = " & myhoid & " AND (((Avtal.Tomdatum)>='" & Now.ToShortDateString & "' Or (Avtal.Tomdatum)='____-__-__')) ORDER BY Avtal.[Avtals-ID];"

            myrs = New Recordset
            myrs.Open(strsql, Me.Conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
            If Not myrs.EOF Then
                ' The agreement is taken from the avtal collection, not the database; if it is not
                ' found there, myavtgrejs stays Nothing and no tenants are listed.
                myavtgrejs = Me.avtal.GetObjektFromID(myrs.Fields("Avtals-ID").Value)
            End If
            myrs.Close()
            myrs = Nothing
            ' Cleared first so that names from an earlier detail pass are not kept.
            Me.TextBox2.Text = ""
            If Not myavtgrejs Is Nothing Then
                For Each hg As hyresgäst In myavtgrejs.Hyresgäster
                    Me.TextBox2.Text = Me.TextBox2.Text & hg.Namn & ", "
                Next
                ' Drops the trailing ", ". For example, "A, B, " becomes "A, B". With no tenants
                ' the text stays empty.
                If Me.TextBox2.Text.Length >= 2 Then Me.TextBox2.Text = Me.TextBox2.Text.Substring(0, Me.TextBox2.Text.Length - 2)
            End If

            ' Rooms linked to this object; the inner join drops links without a matching Rum row.
            strsql = "SELECT Hyresobjektsrum.[Hyresobjekt-ID], Hyresobjektsrum.[Rum-ID], Rum.Namn"
            strsql = strsql & " FROM Hyresobjektsrum INNER JOIN Rum ON Hyresobjektsrum.[Rum-ID] = Rum.[Rum-ID]"
            strsql = strsql & " WHERE (((Hyresobjektsrum.[Hyresobjekt-ID])=" & myhoid & "));"
            myrs = New Recordset
            myrs.Open(strsql, Me.Conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
            ' The recordset only checks for rows. The same SQL then runs again through OleDb,
            ' because the subreport binds to a DataSet.
            If Not myrs.EOF Then
                ' The OleDbConnection is passed to the adapter closed, so Fill opens it and closes
                ' it again on its own.
                Dim mydbconn As New OleDbConnection((Me.Conn.ConnectionString))
                Dim mydbcomm As New OleDbDataAdapter(strsql, mydbconn)
                mydbcomm.Fill(myds)
                Try
                    mysubrum.Conn = Me.Conn
                    mysubrum.DataSource = myds
                    ' Fill names the first table it creates "Table", and DataMember points the
                    ' subreport at that table.
                    mysubrum.DataMember = myds.Tables(0).TableName
                    ' In this branch subrum also receives Conn.
                    SubReport.Report = mysubrum
                Catch ex As Exception
                    MsgBox("Ett fel uppstod när rapporten skulle skrivas." & Me.nl & Me.nl & ex.Message, MsgBoxStyle.Critical, "Fel")
                End Try
            Else
                ' With no rooms, the SubReport control keeps whatever Report it already had; this
                ' branch does not change its visibility.
                mysubrum = Nothing
            End If
            myrs.Close()
            myrs = Nothing


            ' Equipment for the object, joined to Utrustning for its name.
            strsql = "SELECT Hyresobjektsutrustning.[Hyresobjekt-ID], Hyresobjektsutrustning.[Utrustning-ID], Utrustning.Namn, Hyresobjektsutrustning.Leverantör, Hyresobjektsutrustning.Modell, Hyresobjektsutrustning.Installerad, Hyresobjektsutrustning.Garantiförfaller, Hyresobjektsutrustning.[From], Hyresobjektsutrustning.Tom"
            strsql = strsql & " FROM Hyresobjektsutrustning INNER JOIN Utrustning ON Hyresobjektsutrustning.[Utrustning-ID] = Utrustning.[Utrustning-ID]"
            If Me.historik Then
                strsql = strsql & " WHERE (((Hyresobjektsutrustning.[Hyresobjekt-ID])=" & myhoid & "))"
            Else
                strsql = strsql & " WHERE (((Hyresobjektsutrustning.[Hyresobjekt-ID])=" & myhoid & ") AND ((Hyresobjektsutrustning.[From])<='" & Now.ToShortDateString & "') AND ((Hyresobjektsutrustning.Tom)>='" & Now.ToShortDateString & "' Or (Hyresobjektsutrustning.Tom)='____-__-__'))"
            End If
            ' Sorted by equipment name, then by Installerad, with the latest From first among
            ' equal rows.
            strsql = strsql & " ORDER BY Utrustning.Namn, Hyresobjektsutrustning.Installerad, Hyresobjektsutrustning.[From] DESC;"

            myrs = New Recordset
            myrs.Open(strsql, Me.Conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
            If Not myrs.EOF Then
                Dim mydbconn As New OleDbConnection((Me.Conn.ConnectionString))
                Dim mydbcomm As New OleDbDataAdapter(strsql, mydbconn)
                ' A fresh DataSet, so the room subreport's data is not shared.
                myds = New DataSet
                mydbcomm.Fill(myds)
                Try
                    mysubutr.historik = Me.historik
                    mysubutr.DataSource = myds
                    mysubutr.DataMember = myds.Tables(0).TableName

                    SubReport1.Report = mysubutr
                Catch ex As Exception
                    MsgBox("Ett fel uppstod när rapporten skulle skrivas." & Me.nl & Me.nl & ex.Message, MsgBoxStyle.Critical, "Fel")
                End Try
            Else
                mysubutr = Nothing
            End If
            myrs.Close()
            myrs = Nothing

            ' Room parts are queried only when progsettings.användrumsdelar is True.
            If Me.progsettings.användrumsdelar Then

                strsql = "SELECT Hyresobjektrumsdelar.[Hyresobjekt-ID], Hyresobjektrumsdelar.[Rum-ID], Rum.Namn AS Rumnamn, Hyresobjektrumsdelar.[Rumsdel-ID], Rumsdelar.Namn AS Rumsdelnamn, Hyresobjektrumsdelar.Leverantör, Hyresobjektrumsdelar.Modell, Hyresobjektrumsdelar.Installerad, Hyresobjektrumsdelar.[From], Hyresobjektrumsdelar.Tom"
                ' The nested inner joins keep only room-part rows whose room and part both exist.
                strsql = strsql & " FROM Rum INNER JOIN (Hyresobjektrumsdelar INNER JOIN Rumsdelar ON Hyresobjektrumsdelar.[Rumsdel-ID] = Rumsdelar.[Rumsdel-ID]) ON Rum.[Rum-ID] = Hyresobjektrumsdelar.[Rum-ID]"
                If Me.historik Then
                    strsql = strsql & " WHERE (((Hyresobjektrumsdelar.[Hyresobjekt-ID])=" & myhoid & "))"
                Else
                    strsql = strsql & " WHERE (((Hyresobjektrumsdelar.[Hyresobjekt-ID])=" & myhoid & ") AND ((Hyresobjektrumsdelar.[From])<='" & Now.ToShortDateString & "') AND ((Hyresobjektrumsdelar.Tom)>='" & Now.ToShortDateString & "' Or (Hyresobjektrumsdelar.Tom)='____-__-__'))"
                End If
                strsql = strsql & " ORDER BY Rum.Namn, Rumsdelar.Namn, Hyresobjektrumsdelar.Installerad, Hyresobjektrumsdelar.[From] DESC;"

                myrs = New Recordset
                myrs.Open(strsql, Me.Conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                If Not myrs.EOF Then
                    Dim mydbconn As New OleDbConnection((Me.Conn.ConnectionString))
                    Dim mydbcomm As New OleDbDataAdapter(strsql, mydbconn)
                    myds = New DataSet
                    mydbcomm.Fill(myds)
                    Try
                        mysubrd.historik = Me.historik
                        mysubrd.DataSource = myds
                        mysubrd.DataMember = myds.Tables(0).TableName
                        SubReport4.Report = mysubrd
                    Catch ex As Exception
                        MsgBox("Ett fel uppstod när rapporten skulle skrivas." & Me.nl & Me.nl & ex.Message, MsgBoxStyle.Critical, "Fel")
                    End Try
                Else
                    mysubrd = Nothing
                End If
                myrs.Close()
                myrs = Nothing

            Else
                ' Myfastid is never set in this branch, so it is 0, which equals Nothing for a
                ' Long; SubReport4 and Label11 are therefore both hidden.
                Me.SubReport4.Visible = If(Myfastid = Nothing, False, True)
                Me.Label11.Visible = If(Myfastid = Nothing, False, True)

            End If


            ' Room notes for the object. Inner joins to Rum and Gradering drop notes with no
            ' matching room or grade. The left join to Användare keeps notes whose Skapadav has no
            ' user, leaving Anvnamn null.
            strsql = "SELECT Rumomdömme.[Hyresobjekt-ID], Rum.Namn, Rumomdömme.[Gradering-ID], Gradering.Namn AS Gradnamn, Rum.[Rum-ID], Rumomdömme.Notering, Rumomdömme.Skapadnär, Användare.Namn AS Anvnamn"
            strsql = strsql & " FROM ((Rumomdömme INNER JOIN Rum ON Rumomdömme.[Rum-ID] = Rum.[Rum-ID]) INNER JOIN Gradering ON Rumomdömme.[Gradering-ID] = Gradering.[Gradering-ID]) LEFT JOIN Användare ON Rumomdömme.Skapadav = Användare.[Användar-ID]"
            strsql = strsql & " WHERE (((Rumomdömme.[Hyresobjekt-ID])=" & myhoid & ")) ORDER BY Rum.Namn;"

            myrs = New Recordset
            myrs.Open(strsql, Me.Conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
            If Not myrs.EOF Then
                Dim mydbconn As New OleDbConnection((Me.Conn.ConnectionString))
                Dim mydbcomm As New OleDbDataAdapter(strsql, mydbconn)
                myds = New DataSet
                mydbcomm.Fill(myds)
                Try
                    mysubnot.DataSource = myds
                    mysubnot.DataMember = myds.Tables(0).TableName
                    SubReport2.Report = mysubnot
                Catch ex As Exception
                    MsgBox("Ett fel uppstod när rapporten skulle skrivas." & Me.nl & Me.nl & ex.Message, MsgBoxStyle.Critical, "Fel")
                End Try
            Else
                mysubnot = Nothing
            End If
            myrs.Close()
            myrs = Nothing

            ' Actions section, shown only when doåtg is True.
            If Me.doåtg Then
                Dim mysubåtg As New subåtg
                Me.Label10.Visible = True
                Me.SubReport3.Visible = True
                strsql = "SELECT Hyresobjekt.[HyresObjekt-ID], Hyresobjekt.Namn AS HONamn, Hyresobjekt.[Kategori-ID], Kategorier.KategoriNamn, Hyresobjekt.[HyresobjektTyp-ID], HyresobjektTyper.TypNamn, Åtgärder.[Åtg-ID], Åtgärder.Datum, Åtgärder.Beskrivning, Åtgärder.Utförd, Åtgärder.Materialkostnad, Åtgärder.Arbetskostnad, Åtgärder.Resekostnad, Åtgärder.[Fel-ID], Åtgärder.[Bes-ID]"
                ' Åtgärder is left-joined, so an object with no actions still returns one row with
                ' null action columns; the recordset is then not empty and the subreport is still
                ' bound. The inner joins require matching Fastigheter, Kategorier,
                ' HyresobjektTyper and Fastighetsägare rows; without them nothing comes back and
                ' nothing is bound.
                strsql = strsql & " FROM ((((Fastigheter INNER JOIN Hyresobjekt ON Fastigheter.[Fastighets-ID] = Hyresobjekt.[Fastighets-ID]) INNER JOIN Kategorier ON Hyresobjekt.[Kategori-ID] = Kategorier.[Kategori-ID]) INNER JOIN HyresobjektTyper ON Hyresobjekt.[HyresobjektTyp-ID] = HyresobjektTyper.[HyresobjektTyp-ID]) INNER JOIN Fastighetsägare ON Fastigheter.[Fastighetsägare-ID] = Fastighetsägare.[Fastighetsägare-ID]) LEFT JOIN Åtgärder ON Hyresobjekt.[HyresObjekt-ID] = Åtgärder.ho"
                strsql = strsql & " WHERE ((Hyresobjekt.[HyresObjekt-ID])=" & myhoid & ")"
                ' Newest actions first.
                strsql = strsql & " ORDER BY Åtgärder.Datum DESC;"

                myrs = New Recordset
                myrs.Open(strsql, Me.Conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                If Not myrs.EOF Then
                    Dim mydbconn As New OleDbConnection((Me.Conn.ConnectionString))
                    Dim mydbcomm As New OleDbDataAdapter(strsql, mydbconn)
                    myds = New DataSet
                    mydbcomm.Fill(myds)
                    Try
                        mysubåtg.DataSource = myds
                        mysubåtg.DataMember = myds.Tables(0).TableName
                        SubReport3.Report = mysubåtg

                    Catch ex As Exception
                        MsgBox("Ett fel uppstod när rapporten skulle skrivas." & Me.nl & Me.nl & ex.Message, MsgBoxStyle.Critical, "Fel")
                    End Try
                Else
                    ' In this branch, SubReport3 stays visible even when no rows come back.
                    mysubåtg = Nothing
                End If
                myrs.Close()
                myrs = Nothing
            Else
                Me.Label10.Visible = False
                Me.SubReport3.Report = Nothing
                Me.SubReport3.Visible = False
            End If

        ElseIf Me.Label.Text = "Teknisk fastighet information" Then
            ' Property branch; adr counts address rows so that only the first one is written out.
            Dim adr As Integer = 0
            ' TextBox8 carries the property ID and is converted implicitly to Long, just as
            ' TextBox5 is above.
            Myfastid = Me.TextBox8.Text

            ' Requires fast to be set; replaces TextBox's text with that object's Nr and Namn.
            Me.TextBox.Text = Me.fast.Nr & ", " & Me.fast.Namn

            strsql = "SELECT * FROM FastighetsAdresser WHERE [Fastighets-ID] = " & Myfastid & ";"
            myrs = New Recordset
            myrs.Open(strsql, Me.Conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
            ' The first row sets TextBox1 to "Gata, Postnr Ort"; on a second row " mfl" is
            ' appended and the loop exits. With three addresses, for example, the result is the
            ' first address followed by " mfl". With none, TextBox1 keeps its existing text.
            Do While Not myrs.EOF
                adr += 1
                If adr = 1 Then
                    Me.TextBox1.Text = myrs.Fields("Gata").Value & ", " & myrs.Fields("Postnr").Value & " " & myrs.Fields("Ort").Value
                    ' MoveNext is needed only here, because the other case leaves the loop.
                    myrs.MoveNext()
                Else
                    Me.TextBox1.Text = Me.TextBox1.Text & " mfl"
                    Exit Do
                End If
            Loop
            myrs.Close()
            myrs = Nothing


            strsql = "SELECT Fastighetrum.[Fastighet-ID], Fastighetrum.[Rum-ID], Rum.Namn"
            strsql = strsql & " FROM Fastighetrum INNER JOIN Rum ON Fastighetrum.[Rum-ID] = Rum.[Rum-ID]"
            strsql = strsql & " WHERE (((Fastighetrum.[Fastighet-ID])=" & Myfastid & "));"
            myrs = New Recordset
            myrs.Open(strsql, Me.Conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
            If Not myrs.EOF Then
                Dim mydbconn As New OleDbConnection((Me.Conn.ConnectionString))
                Dim mydbcomm As New OleDbDataAdapter(strsql, mydbconn)
                ' myds is still the empty DataSet created at the top of the method, since this is
                ' the first Fill in this branch.
                mydbcomm.Fill(myds)
                Try
                    mysubrum.DataSource = myds
                    mysubrum.DataMember = myds.Tables(0).TableName
                    SubReport.Report = mysubrum
                Catch ex As Exception
                    MsgBox("Ett fel uppstod när rapporten skulle skrivas." & Me.nl & Me.nl & ex.Message, MsgBoxStyle.Critical, "Fel")
                End Try
            Else
                ' In this branch an empty result also hides the subreport control.
                Me.SubReport.Visible = False
                mysubrum = Nothing
            End If
            myrs.Close()
            myrs = Nothing

            ' Unlike the hyresobjekt version, this query does not select From and sorts only by
            ' equipment name, although the non-history filter still tests From.
            strsql = "SELECT Fastighetutrustning.[Fastighet-ID], Fastighetutrustning.[Utrustning-ID], Utrustning.Namn, Fastighetutrustning.Leverantör, Fastighetutrustning.Modell, Fastighetutrustning.Installerad, Fastighetutrustning.Garantiförfaller, Fastighetutrustning.Tom"
            strsql = strsql & " FROM Fastighetutrustning INNER JOIN Utrustning ON Fastighetutrustning.[Utrustning-ID] = Utrustning.[Utrustning-ID]"
            If Me.historik Then
                strsql = strsql & " WHERE (((Fastighetutrustning.[Fastighet-ID])=" & Myfastid & "))"
            Else
                strsql = strsql & " WHERE (((Fastighetutrustning.[Fastighet-ID])=" & Myfastid & ") AND ((Fastighetutrustning.[From])<='" & Now.ToShortDateString & "') AND ((Fastighetutrustning.Tom)>='" & Now.ToShortDateString & "' Or (Fastighetutrustning.Tom)='____-__-__'))"
            End If
            strsql = strsql & " ORDER BY Utrustning.Namn;"

            myrs = New Recordset
            myrs.Open(strsql, Me.Conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
            If Not myrs.EOF Then
                Dim mydbconn As New OleDbConnection((Me.Conn.ConnectionString))
                Dim mydbcomm As New OleDbDataAdapter(strsql, mydbconn)
                myds = New DataSet
                mydbcomm.Fill(myds)
                Try
                    mysubutr.historik = Me.historik
                    mysubutr.DataSource = myds
                    mysubutr.DataMember = myds.Tables(0).TableName
                    SubReport1.Report = mysubutr
                Catch ex As Exception
                    MsgBox("Ett fel uppstod när rapporten skulle skrivas." & Me.nl & Me.nl & ex.Message, MsgBoxStyle.Critical, "Fel")
                End Try
            Else
                Me.SubReport1.Visible = False
                mysubutr = Nothing
            End If
            myrs.Close()
            myrs = Nothing

            ' Same setting gate as in the hyresobjekt branch; when it is off, the room-part
            ' subreport and its label are hidden.
            If Me.progsettings.användrumsdelar Then
                strsql = "SELECT Fastighetrumsdelar.[Fastighet-ID], Fastighetrumsdelar.[Rum-ID], Rum.Namn AS Rumnamn, Fastighetrumsdelar.[Rumsdel-ID], Rumsdelar.Namn AS Rumsdelnamn, Fastighetrumsdelar.Leverantör, Fastighetrumsdelar.Modell, Fastighetrumsdelar.Installerad, Fastighetrumsdelar.[From], Fastighetrumsdelar.Tom"
                strsql = strsql & " FROM Rum INNER JOIN (Fastighetrumsdelar INNER JOIN Rumsdelar ON Fastighetrumsdelar.[Rumsdel-ID] = Rumsdelar.[Rumsdel-ID]) ON Rum.[Rum-ID] = Fastighetrumsdelar.[Rum-ID]"
                If Me.historik Then
                    strsql = strsql & " WHERE (((Fastighetrumsdelar.[Fastighet-ID])=" & Myfastid & "))"
                Else
                    strsql = strsql & " WHERE (((Fastighetrumsdelar.[Fastighet-ID])=" & Myfastid & ") AND ((Fastighetrumsdelar.[From])<='" & Now.ToShortDateString & "') AND ((Fastighetrumsdelar.Tom)>='" & Now.ToShortDateString & "' Or (Fastighetrumsdelar.Tom)='____-__-__'))"
                End If
                ' Sorted by room name, then part name, with the latest From first.
                strsql = strsql & " ORDER BY Rum.Namn, Rumsdelar.Namn, Fastighetrumsdelar.[From] DESC;"

                myrs = New Recordset
                myrs.Open(strsql, Me.Conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                If Not myrs.EOF Then
                    Dim mydbconn As New OleDbConnection((Me.Conn.ConnectionString))
                    Dim mydbcomm As New OleDbDataAdapter(strsql, mydbconn)
                    myds = New DataSet
                    mydbcomm.Fill(myds)
                    Try
                        mysubrd.historik = Me.historik
                        mysubrd.DataSource = myds
                        mysubrd.DataMember = myds.Tables(0).TableName
                        SubReport4.Report = mysubrd
                    Catch ex As Exception
                        MsgBox("Ett fel uppstod när rapporten skulle skrivas." & Me.nl & Me.nl & ex.Message, MsgBoxStyle.Critical, "Fel")
                    End Try
                Else
                    Me.SubReport4.Visible = False
                    mysubrd = Nothing
                End If
                myrs.Close()
                myrs = Nothing
            Else
                Me.SubReport4.Visible = False
                Me.Label11.Visible = False
            End If

            ' Room notes matched on Fastighet-ID instead of Hyresobjekt-ID; the joins behave as in
            ' the hyresobjekt branch.
            strsql = "SELECT Rumomdömme.[Fastighet-ID], Rum.Namn, Rumomdömme.[Gradering-ID], Gradering.Namn AS Gradnamn, Rum.[Rum-ID], Rumomdömme.Notering, Rumomdömme.Skapadnär, Användare.Namn AS Anvnamn"
            strsql = strsql & " FROM ((Rumomdömme INNER JOIN Rum ON Rumomdömme.[Rum-ID] = Rum.[Rum-ID]) INNER JOIN Gradering ON Rumomdömme.[Gradering-ID] = Gradering.[Gradering-ID]) LEFT JOIN Användare ON Rumomdömme.Skapadav = Användare.[Användar-ID]"
            strsql = strsql & " WHERE (((Rumomdömme.[Fastighet-ID])=" & Myfastid & ")) ORDER BY Rum.Namn;"

            myrs = New Recordset
            myrs.Open(strsql, Me.Conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
            If Not myrs.EOF Then
                Dim mydbconn As New OleDbConnection((Me.Conn.ConnectionString))
                Dim mydbcomm As New OleDbDataAdapter(strsql, mydbconn)
                myds = New DataSet
                mydbcomm.Fill(myds)
                Try
                    mysubnot.DataSource = myds
                    mysubnot.DataMember = myds.Tables(0).TableName
                    SubReport2.Report = mysubnot
                Catch ex As Exception
                    MsgBox("Ett fel uppstod när rapporten skulle skrivas." & Me.nl & Me.nl & ex.Message, MsgBoxStyle.Critical, "Fel")
                End Try
            Else
                Me.SubReport2.Visible = False
                mysubnot = Nothing
            End If
            myrs.Close()
            myrs = Nothing

            If Me.doåtg Then
                Dim mysubåtg As New subåtg
                Me.Label10.Visible = True
                Me.SubReport3.Visible = True
                ' Property actions: Åtgärder is inner-joined on fa, so rows come back only when
                ' the property has actions. Otherwise SubReport3 is hidden.
                strsql = "SELECT Åtgärder.[Åtg-ID], Åtgärder.Datum, Åtgärder.Beskrivning, Åtgärder.Utförd, Åtgärder.Materialkostnad, Åtgärder.Arbetskostnad, Åtgärder.Resekostnad, Fastigheter.[Fastighets-ID]"
                strsql = strsql & " FROM Fastigheter INNER JOIN Åtgärder ON Fastigheter.[Fastighets-ID] = Åtgärder.fa"
                strsql = strsql & " WHERE (((Fastigheter.[Fastighets-ID])=" & Myfastid & ")) ORDER BY Åtgärder.Datum DESC;"

                myrs = New Recordset
                myrs.Open(strsql, Me.Conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                If Not myrs.EOF Then
                    Dim mydbconn As New OleDbConnection((Me.Conn.ConnectionString))
                    Dim mydbcomm As New OleDbDataAdapter(strsql, mydbconn)
                    myds = New DataSet
                    mydbcomm.Fill(myds)
                    Try
                        mysubåtg.DataSource = myds
                        mysubåtg.DataMember = myds.Tables(0).TableName
                        SubReport3.Report = mysubåtg
                    Catch ex As Exception
                        MsgBox("Ett fel uppstod när rapporten skulle skrivas." & Me.nl & Me.nl & ex.Message, MsgBoxStyle.Critical, "Fel")
                    End Try
                Else
                    Me.SubReport3.Visible = False
                    mysubåtg = Nothing
                End If
                myrs.Close()
                myrs = Nothing
            Else
                Me.Label10.Visible = False
                Me.SubReport3.Report = Nothing
                Me.SubReport3.Visible = False
            End If
        End If


	End Sub
End Class
