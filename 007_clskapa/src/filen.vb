' Builds the register's dialog-driven edit helpers and several small value classes for lists,
' combo boxes and deposits. Class1 opens frmpåmtext or FA_Adress modally, copies the trimmed input
' into påmtext, Aviadress or Fastighetsadress objects, and writes reminder texts through ADODB
' recordsets on the connection held in Conn. Conn must be assigned before any text method runs,
' because each of them opens its recordset on it. The other classes mostly hold strings and ids,
' with ToString choosing the text a list shows. deposition and Efakturabanker carry their own save
' and lookup logic.
Partial Public Class Class1

    ''' <summary>
    ''' Members run from 1 to 10, and åållmm is an alias with the same value as ÅÅÅÅMM (4), so code
    ''' comparing against either name treats them as one format.
    ''' </summary>
    Public Enum Datumformat
        MånadochÅr = 1
        Årochmånad = 2
        Baramånad = 3
        ÅÅÅÅMM = 4
        ÅrMånad = 5
        ÅÅÅÅMMDD = 6
        ÅrMånadsdatum = 7
        interntdatum = 8
        Månad = 9
        année_månad_datum = 10
        ' The year-month period of a deposit notice (055 frmBetalningar), the same form as ÅÅÅÅMM.
        åållmm = ÅÅÅÅMM

    End Enum


    ''' <summary>
    ''' Backing store for Conn. Every recordset opened by the text methods below uses whatever
    ''' connection was last assigned here.
    ''' </summary>
    Private connobj As ADODB.Connection

    ''' <summary>
    ''' Pairs a fee year with its payment date for display in lists. The inbetald default acts as
    ''' the "not paid" marker that ToString checks.
    ''' </summary>
    Public Class Avgiftsår
        Public Overrides Function ToString() As String
            ' Any value other than the default placeholder counts as a payment date. For example,
            ' år "2021" shows as "2021, " followed by the date, or as "2021, Ej betald" while
            ' unpaid.
            If inbetald <> "____-__-__" Then
                Return år & ", " & inbetald

            Else
                Return år & ", Ej betald"
            End If
        End Function


        Public år As String = ""
        Public inbetald As String = "____-__-__"
        Public kö As String = ""
        ''' <summary>
        ''' Stays 0 until a caller assigns a database id.
        ''' </summary>
        Public id As Long = 0
    End Class
#Region "påmint"


    ''' <summary>
    ''' Lägger till en påminnelsetext i databasen
    ''' </summary>
    ''' <returns>En påminnelsetext vid lyckat försök. Nothing om användaren avbrutit eller resultatet inte blev OK</returns>
    Public Function Add_Påmtext() As påmtext
        Dim f As New frmpåmtext
        Dim p As påmtext
        Dim sql As String = ""
        f.BackColor = progsetting.col1
        ' Reminder texts allow up to 600 characters, while Add_Avitext limits the same dialog box
        ' to 255.
        f.MaxBox2.MaxLength = 600
        f.Button1.BackColor = progsetting.col2
        f.Button2.BackColor = progsetting.col2
        If f.ShowDialog = Windows.Forms.DialogResult.OK Then
            p = New påmtext
            p.rubrik = f.MaxBox1.Text.Trim
            p.text = f.MaxBox2.Text.Trim
            p.id = 0
            ' The whole table is opened in ID order so that MoveLast after Update lands on the row
            ' just added, assuming the new Påmtext-ID is the highest.
            sql = "SELECT * FROM Påminnelsetexter ORDER BY [Påmtext-ID];"
            Dim rs As New ADODB.Recordset
            rs.Open(sql, Conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
            rs.AddNew()
            rs.Fields("Rubrik").Value = p.rubrik
            rs.Fields("Text").Value = p.text
            rs.Update()
            ' Reads back the ID the database assigned, replacing the 0 placeholder set above.
            rs.MoveLast()
            p.id = rs.Fields("Påmtext-ID").Value
            rs.Close()
            Add_Påmtext = p

        Else
            ' A cancelled dialog writes nothing, so callers must check for Nothing.
            Add_Påmtext = Nothing
        End If

    End Function

    ''' <summary>
    ''' Lägger till en avitext i databasen
    ''' </summary>
    ''' <returns>En avitext vid lyckat försök. Nothing om användaren avbrutit eller resultatet inte blev OK</returns>
    Public Function Add_Avitext() As påmtext
        Dim f As New frmpåmtext
        Dim p As påmtext
        Dim sql As String = ""
        f.BackColor = progsetting.col1
        ' Apart from this 255-character limit, the steps match Add_Påmtext, and the row goes into
        ' the same Påminnelsetexter table.
        f.MaxBox2.MaxLength = 255
        f.Button1.BackColor = progsetting.col2
        f.Button2.BackColor = progsetting.col2
        If f.ShowDialog = Windows.Forms.DialogResult.OK Then
            p = New påmtext
            p.rubrik = f.MaxBox1.Text.Trim
            p.text = f.MaxBox2.Text.Trim
            p.id = 0
            sql = "SELECT * FROM Påminnelsetexter ORDER BY [Påmtext-ID];"
            Dim rs As New ADODB.Recordset
            rs.Open(sql, Conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
            rs.AddNew()
            rs.Fields("Rubrik").Value = p.rubrik
            rs.Fields("Text").Value = p.text
            rs.Update()
            rs.MoveLast()
            p.id = rs.Fields("Påmtext-ID").Value
            rs.Close()
            Add_Avitext = p

        Else
            Add_Avitext = Nothing
        End If

    End Function

    ''' <summary>
    ''' Ändrar en påminnelsetext i databasen
    ''' </summary>
    ''' <param name="påmt">Påminnelsen kräver att id-egenskapen är satt</param>
    ''' <returns>Den ändrade påminnelsen</returns>
    Public Function Change_Påmtext(ByVal påmt As påmtext) As påmtext
        ' Unlike Add_Påmtext, the dialog keeps its default colours here.
        Dim f As New frmpåmtext
        Dim sql As String = ""
        f.MaxBox2.MaxLength = 600
        f.MaxBox1.Text = påmt.rubrik
        f.MaxBox2.Text = påmt.text
        ' On cancel the passed object is returned untouched.
        If f.ShowDialog = Windows.Forms.DialogResult.OK Then
            sql = "SELECT * FROM Påminnelsetexter WHERE [Påmtext-ID]=" & påmt.id & ";"
            Dim rs As New ADODB.Recordset
            rs.Open(sql, Conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
            ' If no row has this id, for example an unsaved text with id 0, neither the object nor
            ' the table changes, yet the object is still returned.
            If Not rs.EOF Then
                ' The object is updated only inside this branch, so it and the stored row always
                ' end up with the same text.
                påmt.rubrik = f.MaxBox1.Text.Trim
                påmt.text = f.MaxBox2.Text.Trim
                rs.Fields("Rubrik").Value = påmt.rubrik
                rs.Fields("Text").Value = påmt.text
                rs.Update()

            End If
            rs.Close()
        End If
        Return påmt
    End Function

    ''' <summary>
    ''' Ändrar en avitext i databasen
    ''' </summary>
    ''' <param name="påmt">Avitexten kräver att id-egenskapen är satt</param>
    ''' <returns>Den ändrade avitexten</returns>
    Public Function Change_avitext(ByVal påmt As påmtext) As påmtext
        Dim f As New frmpåmtext
        Dim sql As String = ""
        ' Same flow as Change_Påmtext with the 255-character limit used by Add_Avitext, and
        ' against the same table.
        f.MaxBox2.MaxLength = 255
        f.MaxBox1.Text = påmt.rubrik
        f.MaxBox2.Text = påmt.text
        If f.ShowDialog = Windows.Forms.DialogResult.OK Then
            sql = "SELECT * FROM Påminnelsetexter WHERE [Påmtext-ID]=" & påmt.id & ";"
            Dim rs As New ADODB.Recordset
            rs.Open(sql, Conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
            If Not rs.EOF Then
                påmt.rubrik = f.MaxBox1.Text.Trim
                påmt.text = f.MaxBox2.Text.Trim
                rs.Fields("Rubrik").Value = påmt.rubrik
                rs.Fields("Text").Value = påmt.text
                rs.Update()

            End If
            rs.Close()
        End If
        Return påmt
    End Function

#End Region
    ''' <summary>
    ''' Lägger till en aviadress. (Inte i databasen.)
    ''' </summary>
    ''' <returns>En aviadress ifall allt gick bra, annars nothing</returns>
    Public Function Add_AviAdress() As Aviadress
        Dim FA As New FA_Adress
        Dim a As Aviadress
        ' The result is read from the form's DialogResult property after the modal call returns.
        FA.ShowDialog()
        If FA.DialogResult = Windows.Forms.DialogResult.OK Then
            ' The municipality is set separately because the constructor takes only street, postal
            ' code and town.
            a = New Aviadress(FA.Adress.Text, FA.Postnr.Text, FA.Ort.Text)
            a.Kommun = FA.Kommun.Text
            a.d = False
            Add_AviAdress = a
        Else
            ' On cancel, a is never assigned, so the function returns Nothing.
            FA.Close()
        End If
    End Function


    ''' <summary>
    ''' Anropa denna metod för att ändra en fastighetsadress. (Inte i databasen.)
    ''' </summary>
    ''' <param name="adr">En fastighetsadress</param>
    ''' <returns>Den ändrade fastighetsadressen om allt gick bra, annars nothing</returns>
    Public Function Change_Fastighetsadress(ByVal adr As Fastighetsadress) As Fastighetsadress

        Dim FA As New FA_Adress
        Dim rs As ADODB.Recordset
        Dim sql As String = ""
        Dim fa2 As Fastighetsadress

        fa2 = adr
        ' The colour roles are swapped compared with the text dialogs: col2 is the background and
        ' col1 the buttons.
        FA.BackColor = progsetting.col2
        FA.Button1.BackColor = progsetting.col1
        FA.Button2.BackColor = progsetting.col1
        FA.Adress.Text = adr.Adress
        FA.Postnr.Text = adr.Postnr
        FA.Ort.Text = adr.Ort
        FA.Kommun.Text = adr.Kommun
        ' The lift checkbox is seeded from the address, and its state is copied back on OK.
        FA.CheckBox1.Checked = adr.harhiss

        FA.ShowDialog()
        If FA.DialogResult = Windows.Forms.DialogResult.OK Then
            ' The dialog's values are copied into fa2, which started out as the passed address.
            fa2.Adress = FA.Adress.Text
            fa2.Postnr = FA.Postnr.Text
            fa2.Ort = FA.Ort.Text
            fa2.harhiss = FA.CheckBox1.Checked
            fa2.Kommun = FA.Kommun.Text
            Return fa2
        Else
            ' Nothing signals a cancel, so the caller should keep its original address.
            Return Nothing
        End If
    End Function

#Region "avtal o uppsägning"

    ''' <summary>
    ''' Shared connection for the text methods. It is only stored here and never opened or closed by
    ''' this class.
    ''' </summary>
    Property Conn() As ADODB.Connection
        Set(ByVal Value As ADODB.Connection)
            connobj = Value
        End Set
        Get
            Return connobj
        End Get
    End Property
#End Region
End Class

''' <summary>
''' Lets a list show a label while carrying a date. ToString returns only the text, so the date
''' never appears in the list.
''' </summary>
Public Class cmddatum

    Private mytext As String = ""
    Private mydat As Date

    Public Overrides Function ToString() As String
        Return mytext
    End Function

    Property text As String
        Get
            Return mytext
        End Get
        Set(value As String)
            mytext = value
        End Set
    End Property

    Property dat As Date
        Get
            Return mydat
        End Get
        Set(value As Date)
            mydat = value
        End Set
    End Property

End Class

''' <summary>
''' Payment account entry for a combo box: typ "B" is shown as bankgiro and "P" as plusgiro.
''' </summary>
Public Class cl_inbet
    Private mytyp As String = ""
    Private mykonto As String = ""
    Private myägare As Fastägare
    Public Overrides Function ToString() As String
        If typ = "B" Then
            ' ägare must be set whenever typ is B or P, because its Namn is read here.
            Return konto & " (BG), " & ägare.Namn
        ElseIf typ = "P" Then
            Return konto & " (PG), " & ägare.Namn
        Else
            ' Any other typ, including the empty default, shows a prompt, so an empty instance can
            ' serve as the list's first choice.
            Return "Välj bankgiro/plusgiro ..."
        End If
    End Function
    Property typ() As String
        Set(ByVal Value As String)
            mytyp = Value
        End Set
        Get
            Return mytyp
        End Get
    End Property

    Property konto() As String
        Set(ByVal Value As String)
            mykonto = Value
        End Set
        Get
            Return mykonto
        End Get
    End Property

    Property ägare() As Fastägare
        Set(ByVal Value As Fastägare)
            myägare = Value
        End Set
        Get
            Return myägare
        End Get
    End Property

End Class
''' <summary>
''' A payment period shown by its period text, with from and tom holding the range as strings.
''' </summary>
Public Class cl_inbetdat
    Private myfrom As String = ""
    Private mytom As String = ""
    ''' <summary>
    ''' Unlike from and tom, this field has no initial value, so ToString returns Nothing until
    ''' period is set.
    ''' </summary>
    Private myperiod As String

    Public Overrides Function ToString() As String
        Return period
    End Function

    Property period() As String
        Set(ByVal Value As String)
            myperiod = Value
        End Set
        Get
            Return myperiod
        End Get
    End Property

    Property from() As String
        Set(ByVal Value As String)
            myfrom = Value
        End Set
        Get
            Return myfrom
        End Get
    End Property

    Property tom() As String
        Set(ByVal Value As String)
            mytom = Value
        End Set
        Get
            Return mytom
        End Get
    End Property

End Class

''' <summary>
''' Combo box entry for a rental object. The two flags decide which extra names follow the object's
''' own name.
''' </summary>
Public Class combo_hoitem
    Public myho As hyresobjekt
    Private kat As Boolean = False
    Private typ As Boolean = False
    Public Sub New(ByVal ho As hyresobjekt, ByVal kat1 As Boolean, ByVal typ1 As Boolean)
        myho = ho
        kat = kat1
        typ = typ1
    End Sub

    ''' <summary>
    ''' For example, kat True and typ False give "Namn, Kategori". The category or type object must
    ''' be present whenever its flag is set.
    ''' </summary>
    Public Overrides Function ToString() As String
        If kat And typ Then
            Return myho.Namn & ", " & myho.Kategori.Namn & ", " & myho.Typ.Namn
        ElseIf kat Then
            Return myho.Namn & ", " & myho.Kategori.Namn
        ElseIf typ Then
            Return myho.Namn & ", " & myho.Typ.Namn
        Else
            Return myho.Namn
        End If
    End Function
End Class
Public Class deposition
    Public id As Long = 0
    Public avtalsid As Long = 0
    Public belopp As Double = 0
    Public orgbelopp As Double = 0
    Public inbetald As String = ""
    Public avinummer As String = ""
    Public ffdatum As String = ""
    Public återbetald As String = ""
    Public inbetalning As Integer = 0
    Public kvittning As Integer = 0
    Public återbetalning As Integer = 0
    Public notering As String = ""
    Public textpåavi As String = ""
    Public skapaavidirekt As Boolean = False
    Public skapadav As Long = 0
    Public skapadnär As String = ""
    Public senaständradav As Long = 0
    Public senaständradnär As String = ""
    Public skrivutkvitto As Boolean = False

    Public åter_belopp As Double = 0
    Public åter_bank As String = ""
    Public åter_clearing As String = ""
    Public åter_konto As String = ""
    Public åter_innehavare As String = ""
    ''' <summary>
    ''' Saves the deposit: an id above 0 updates that row, and any other id inserts a new row.
    ''' </summary>
    Public Function Save(ByVal conn As ADODB.Connection) As Boolean
        Try
            Dim sql As String
            Dim rs As ADODB.Recordset


            ' The update writes fewer columns than the insert. OrgBelopp, tamedpåavi, skapadav and
            ' skapadnär stay as first saved.
            If Me.id > 0 Then

                sql = "SELECT * FROM Deposition WHERE [Deposition-ID] = " & Me.id & ";"
                rs = New ADODB.Recordset
                rs.Open(sql, conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                ' If the id is not found, nothing is written, yet Save still returns True.
                If Not rs.EOF Then
                    rs.Fields("Avtals-ID").Value = Me.avtalsid
                    rs.Fields("Belopp").Value = Me.belopp
                    rs.Fields("Notering").Value = Me.notering
                    rs.Fields("avinummer").Value = Me.avinummer
                    rs.Fields("Aviffdatum").Value = Me.ffdatum
                    rs.Fields("textpåavi").Value = Me.textpåavi
                    rs.Fields("Inbetald").Value = Me.inbetald
                    rs.Fields("återbetaldnär").Value = Me.återbetald
                    rs.Fields("senaständradav").Value = Me.senaständradav
                    rs.Fields("senaständradnär").Value = Me.senaständradnär
                    rs.Update()
                End If
                rs.Close()
                rs = Nothing

                Save = True
            Else
                ' Opens the table in ID order so that MoveLast after Update finds the new row, the
                ' same pattern as Add_Påmtext.
                sql = "SELECT * FROM Deposition ORDER BY [Deposition-ID];"
                rs = New ADODB.Recordset
                rs.Open(sql, conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                rs.AddNew()
                rs.Fields("Avtals-ID").Value = Me.avtalsid
                rs.Fields("Belopp").Value = Me.belopp
                rs.Fields("OrgBelopp").Value = Me.orgbelopp
                rs.Fields("Notering").Value = Me.notering
                rs.Fields("textpåavi").Value = Me.textpåavi
                rs.Fields("tamedpåavi").Value = Me.skapaavidirekt
                rs.Fields("Inbetald").Value = Me.inbetald
                rs.Fields("återbetaldnär").Value = Me.återbetald
                rs.Fields("avinummer").Value = Me.avinummer
                rs.Fields("Aviffdatum").Value = Me.ffdatum
                rs.Fields("skapadav").Value = Me.skapadav
                rs.Fields("skapadnär").Value = Me.skapadnär
                rs.Fields("senaständradav").Value = Me.senaständradav
                rs.Fields("senaständradnär").Value = Me.senaständradnär
                rs.Update()
                rs.MoveLast()
                ' With id now above 0, later Save calls on this object take the update path.
                Me.id = rs.Fields("Deposition-ID").Value
                rs.Close()
                rs = Nothing
                Save = True
            End If
        Catch ex As Exception
            MsgBox("Ett fel uppstod när depositionen skulle sparas." & vbNewLine & ex.Message, MsgBoxStyle.Critical, "Fel")
            Save = False
        End Try

    End Function

End Class

''' <summary>
''' A list item that shows Text and carries an id, a from/tom range and a type.
''' </summary>
Public Class Combotext

    Private mytext As String = ""
    Private myid As Long
    Private myfrom As String = ""
    ''' <summary>
    ''' Has no initial value, unlike myfrom, so tom is Nothing until set.
    ''' </summary>
    Private mytom As String
    ''' <summary>
    ''' typ starts as "n" for every new item.
    ''' </summary>
    Private mytyp As String = "n"

    Public Overrides Function ToString() As String
        Return mytext
    End Function

    Property Text As String
        Get
            Return mytext
        End Get
        Set(value As String)
            mytext = value
        End Set
    End Property

    Property from As String
        Get
            Return myfrom
        End Get
        Set(value As String)
            myfrom = value
        End Set
    End Property

    Property tom As String
        Get
            Return mytom
        End Get
        Set(value As String)
            mytom = value
        End Set
    End Property

    Property typ As String
        Get
            Return mytyp
        End Get
        Set(value As String)
            mytyp = value
        End Set
    End Property

    Property id As Long
        Get
            Return myid
        End Get
        Set(value As Long)
            myid = value
        End Set
    End Property

End Class

Public Class efakturabank
    Public id As Long = 0
    Public Namn As String = ""
    Public kod As String = ""
    Public identitet As String = ""
    Public orgid As Long = 0
    ''' <summary>
    ''' An id of 0 shows only the name, for example a placeholder entry. Otherwise the text is
    ''' "(identitet), Namn".
    ''' </summary>
    Public Overrides Function ToString() As String
        If id = 0 Then Return Namn
        Return "(" & identitet & "), " & Namn
    End Function
End Class

''' <summary>
''' Typed wrapper over CollectionBase, so the list accepts and returns efakturabank objects without
''' casts at the call site.
''' </summary>
Public Class Efakturabanker
    Inherits CollectionBase


    Public Sub New()
        MyBase.New()
    End Sub

    Default Public Property Item(ByVal index As Integer) As efakturabank
        Get
            ' DirectCast needs every stored element to be an efakturabank, which the typed Add and
            ' Insert ensure.
            Return DirectCast(Me.List.Item(index), efakturabank)
        End Get
        Set(ByVal Value As efakturabank)
            Me.List.Item(index) = Value
        End Set
    End Property

    Public Overloads Function Add(ByVal value As efakturabank) As Integer
        Return Me.List.Add(value)
    End Function

    Public Overloads Function IndexOf(ByVal value As efakturabank) As Integer
        Return Me.List.IndexOf(value)
    End Function

    ''' <summary>
    ''' Scans the list in order and returns the first bank with a matching id. If none matches, the
    ''' return value is never assigned and is Nothing.
    ''' </summary>
    Public Function GetObjektFromID(ByVal id As Long) As efakturabank
        Dim l As efakturabank
        For Each l In Me.List
            If l.id = id Then
                GetObjektFromID = l
                Exit For
            End If
        Next
    End Function
    ''' <summary>
    ''' Same scan keyed on orgid. If several banks share an orgid, the earliest in list order is
    ''' returned.
    ''' </summary>
    Public Function GetObjektFromOrgID(ByVal id As Long) As efakturabank
        Dim l As efakturabank
        For Each l In Me.List
            If l.orgid = id Then
                GetObjektFromOrgID = l
                Exit For
            End If
        Next
    End Function
    Public Overloads Sub Insert(ByVal index As Integer, ByVal value As efakturabank)
        Me.List.Insert(index, value)
    End Sub

    Public Overloads Sub Remove(ByVal value As efakturabank)
        Me.List.Remove(value)
    End Sub

    ''' <summary>
    ''' Contains and IndexOf compare with Equals, which efakturabank does not override, so they look
    ''' for the same instance rather than equal field values.
    ''' </summary>
    Public Overloads Function Contains(ByVal value As efakturabank) As Boolean
        Return Me.List.Contains(value)
    End Function

End Class


''' <summary>
''' Holds a recipient's name and e-mail address, both set only through the constructor.
''' </summary>
Public Class epostmottagare
    Public namn As String = ""
    Public epost As String = ""
    Public Sub New(ByVal nm As String, ByVal ep As String)
        namn = nm
        epost = ep
    End Sub

End Class
