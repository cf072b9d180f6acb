' Saves and reloads pantbrev records in the Pantbrev table through ADODB, with their document
' texts in Pantdokument, and keeps them in a typed list. Save chooses update or insert by id: a
' positive id edits the existing row, otherwise a new row is added and id takes the generated key.
' Either way it then replaces the Pantdokument rows for that id with the current dokument
' collection. Refresh reloads only nr, långivare, from and tom, resolving Långivare-ID through an
' extkontaktColl passed in by the caller. pantbrevColl finds entries by id with a linear scan.
Imports cl_skapa

Public Class pantdokument
    ''' <summary>
    ''' Save ignores id and pantbrevid here and writes dokument under the owning pantbrev's id.
    ''' </summary>
    Public id As Long = 0
    Public pantbrevid As Long = 0
    Public dokument As String = ""
End Class
Public Class pantbrev
    Private myid As Long
    Private myho As hyresobjekt
    Private mylång As extkontakt
    Private mynr As String = ""
    Private myfrom As String = ""
    Private mytom As String = ""
    Private myskapadnär As String = ""
    Private myskapadav As Long
    Private mylåstav As Long
    Private mybelopp As Double = 0
    ''' <summary>
    ''' Starts as Nothing, but Save reads its Count, so it must be assigned before Save is called;
    ''' an empty Collection is enough. Save casts each item to pantdokument.
    ''' </summary>
    Public dokument As Collection
    Public addavgift As Boolean = False
    Public avifrom As String = ""
    Public avitext As String = "Pantsättningsavgift"
    ''' <summary>
    ''' Nothing means there is no code, and Save then stores 0 in avgiftkod.
    ''' </summary>
    Public avgiftskod As cl_skapa.Koder = Nothing
    Public avgift As Double = 0
    Public Property id() As Long
        Get
            Return myid
        End Get
        Set(ByVal Value As Long)
            myid = Value
        End Set
    End Property
    Public Property hyresobjekt() As hyresobjekt
        Get
            Return myho
        End Get
        Set(ByVal Value As hyresobjekt)
            myho = Value
        End Set
    End Property
    Public Property långivare() As extkontakt
        Get
            Return mylång
        End Get
        Set(ByVal Value As extkontakt)
            mylång = Value
        End Set
    End Property
    Public Property Belopp() As Double
        Get
            Return mybelopp
        End Get
        Set(ByVal Value As Double)
            mybelopp = Value
        End Set
    End Property
    Public Property nr() As String
        Get
            Return mynr
        End Get
        Set(ByVal Value As String)
            mynr = Value
        End Set
    End Property
    Public Property from() As String
        Get
            Return myfrom
        End Get
        Set(ByVal Value As String)
            myfrom = Value
        End Set
    End Property
    Public Property tom() As String
        Get
            Return mytom
        End Get
        Set(ByVal Value As String)
            mytom = Value
        End Set
    End Property
    Public Property skapadnär() As String
        Get
            Return myskapadnär
        End Get
        Set(ByVal Value As String)
            myskapadnär = Value
        End Set
    End Property
    Public Property skapadav() As Long
        Get
            Return myskapadav
        End Get
        Set(ByVal Value As Long)
            myskapadav = Value
        End Set
    End Property
    Public Property låstav() As Long
        Get
            Return mylåstav
        End Get
        Set(ByVal Value As Long)
            mylåstav = Value
        End Set
    End Property
    ''' <summary>
    ''' Returns True when every step ran without an exception and False otherwise; errors are not
    ''' rethrown, so False can follow writes that already happened. hyresobjekt and långivare must
    ''' be set because both are dereferenced.
    ''' </summary>
    Public Function Save(ByVal conn As ADODB.Connection) As Boolean
        Dim vsql As String = ""
        Try
            ' An id of 0 or below marks an object that has not been saved, which leads to the
            ' insert branch.
            If Me.id > 0 Then
                vsql = "SELECT * FROM Pantbrev WHERE [Pantbrev-ID] = " & Me.id & ";"
                Dim myrs As New ADODB.Recordset
                myrs.Open(vsql, conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                Try
                ' When no row has this id, nothing is updated, yet the document rows are still
                ' replaced and Save returns True.
                If Not myrs.EOF Then
                    myrs.Fields("Hyresobjekt-ID").Value = Me.hyresobjekt.HyresobjektID
                    myrs.Fields("nr").Value = Me.nr
                    myrs.Fields("addavgift").Value = Me.addavgift
                    myrs.Fields("avgift").Value = Me.avgift
                    myrs.Fields("avgiftkod").Value = 0
                    If Not Me.avgiftskod Is Nothing Then myrs.Fields("avgiftkod").Value = Me.avgiftskod.KodID
                    myrs.Fields("avitext").Value = Me.avitext

                    myrs.Fields("Långivare-ID").Value = Me.långivare.ID
                    myrs.Fields("From").Value = Me.from
                    myrs.Fields("Tom").Value = Me.tom
                    ' Låstav is written as 0 on every save, both here and on insert.
                    myrs.Fields("Låstav").Value = 0
                    myrs.Update()
                End If
                Finally
                    ' If a field assignment threw, the recordset is still in edit mode. Cancelling
                    ' first keeps Close from failing on a pending edit and drops the half-set row.
                    If myrs.EditMode <> ADODB.EditModeEnum.adEditNone Then myrs.CancelUpdate()
                    myrs.Close()
                End Try
                myrs = Nothing
            Else
                ' The whole table is opened only to get an updatable recordset for AddNew.
                vsql = "SELECT * FROM Pantbrev;"
                Dim myrs As New ADODB.Recordset
                myrs.Open(vsql, conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                Try
                myrs.AddNew()
                myrs.Fields("Hyresobjekt-ID").Value = Me.hyresobjekt.HyresobjektID
                myrs.Fields("nr").Value = Me.nr
                myrs.Fields("Långivare-ID").Value = Me.långivare.ID
                myrs.Fields("addavgift").Value = Me.addavgift
                myrs.Fields("avgift").Value = Me.avgift
                myrs.Fields("avgiftkod").Value = 0
                If Not Me.avgiftskod Is Nothing Then myrs.Fields("avgiftkod").Value = Me.avgiftskod.KodID
                myrs.Fields("avitext").Value = Me.avitext
                myrs.Fields("From").Value = Me.from
                myrs.Fields("Tom").Value = Me.tom
                myrs.Fields("Låstav").Value = 0
                ' Stored as text: today's short date, a space, then the short time, both in the
                ' current culture's format. Only the insert writes SkapadNär and SkapadAv, so
                ' updates keep the first values.
                myrs.Fields("SkapadNär").Value = Now.Date.ToShortDateString & " " & Now.ToShortTimeString.ToString
                myrs.Fields("SkapadAv").Value = Me.skapadav
                myrs.Update()
                ' Reads back the new Pantbrev-ID, the connection's last identity, so the document
                ' rows below can link to it.
                Me.id = conn.Execute("SELECT @@IDENTITY").Fields(0).Value
                Finally
                    If myrs.EditMode <> ADODB.EditModeEnum.adEditNone Then myrs.CancelUpdate()
                    myrs.Close()
                End Try
                myrs = Nothing
            End If

            ' Documents are replaced wholesale: every existing row for this id is deleted, then
            ' one row is inserted per dokument item. An item removed from dokument therefore
            ' disappears from the table on the next Save.
            conn.Execute("DELETE FROM Pantdokument WHERE ([Pantbrev-ID] = " & Me.id & ")")
            If Me.dokument.Count > 0 Then
                For Each pdok As pantdokument In Me.dokument
                    ' Single quotes are doubled so the text stays inside its SQL string literal; a
                    ' text with one apostrophe is sent with two.
                    conn.Execute("INSERT INTO Pantdokument ([Pantbrev-ID], dokument) VALUES (" & Me.id & ", '" & Replace(pdok.dokument, "'", "''") & "')")
                Next
            End If
            Save = True
        Catch ex As Exception
            Save = False
        End Try
    End Function
    ''' <summary>
    ''' Reloads from the row whose Pantbrev-ID equals id, while other properties keep their current
    ''' values. Any exception is swallowed, so a failure can leave the object partly updated with no
    ''' signal to the caller.
    ''' </summary>
    Public Sub Refresh(ByVal conn As ADODB.Connection, ByVal extkontcoll As extkontaktColl)
        Dim vsql As String = ""
        Try
            vsql = "SELECT * FROM Pantbrev WHERE [Pantbrev-ID] = " & Me.id & ";"
            Dim myrs As New ADODB.Recordset
            myrs.Open(vsql, conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
            Try
            If Not myrs.EOF Then
                Me.nr = myrs.Fields("nr").Value
                ' The contact object comes from extkontcoll rather than the database, so that
                ' collection must already hold the contact with this id.
                Me.långivare = extkontcoll.GetObjektFromID(myrs.Fields("Långivare-ID").Value)
                Me.from = myrs.Fields("From").Value
                Me.tom = myrs.Fields("Tom").Value
                Me.låstav = 0
            End If
            Finally
                ' Close runs even if a field read throws; no CancelUpdate is needed because
                ' nothing is edited here.
                myrs.Close()
            End Try
            myrs = Nothing
        Catch ex As Exception
        End Try
    End Sub
End Class

''' <summary>
''' Typed wrapper over CollectionBase: each member forwards to the inner List and adds only the cast
''' to or from pantbrev.
''' </summary>
Public Class pantbrevColl
    Inherits CollectionBase
    Public Sub New()
    End Sub
    Default Public Property Item(ByVal index As Integer) As pantbrev
        Get
            ' The cast fails if something other than a pantbrev was stored through the untyped
            ' List.
            Return CType(Me.List.Item(index), pantbrev)
        End Get
        Set(ByVal Value As pantbrev)
            Me.List.Item(index) = Value
        End Set
    End Property
    Public Function Add(ByVal value As pantbrev) As Integer
        Return Me.List.Add(value)
    End Function
    Public Function IndexOf(ByVal value As pantbrev) As Integer
        Return Me.List.IndexOf(value)
    End Function
    ''' <summary>
    ''' Linear scan that returns the first item whose id matches, or Nothing if none does. Unsaved
    ''' items all have id 0, so a lookup of 0 returns whichever of them comes first.
    ''' </summary>
    Public Function GetObjektFromID(ByVal id As Long) As pantbrev
        For Each mypant As pantbrev In Me.List
            If mypant.id = id Then
                Return mypant
            End If
        Next
        Return Nothing
    End Function
    Public Sub Insert(ByVal index As Integer, ByVal value As pantbrev)
        Me.List.Insert(index, value)
    End Sub
    Public Sub Remove(ByVal value As pantbrev)
        Me.List.Remove(value)
    End Sub
    Public Function Contains(ByVal value As pantbrev) As Boolean
        Return Me.List.Contains(value)
    End Function
End Class
