' Keeps one rent notice's data in memory as properties over private fields, plus public fields,
' and writes its collection state back through ADODB. GetRader and Save copy the public fields
' inkasso, inkassonär and anståndsdatum into updatable recordsets, both keyed by id. GetRader
' writes them into every Avirader row of the notice with aviseringsrad = -1, and Save writes them
' into its Avier row. Callers therefore set id and those three fields first. Both methods return
' False without touching the database when id is 0 or less, and they turn any exception into False
' rather than rethrowing it.
Option Strict Off
Imports cl_skapa
Imports ADODB
''' <summary>
''' A rent notice with its rows, tenant, contract and address. This class writes only inkasso,
''' inkassonär and anståndsdatum back to the database; every other member is held in memory only.
''' Callers name it Avisering.avi; this part's own code keeps the name Notice (an import alias in the
''' vbproj).
''' </summary>
Public Class avi
    ''' <summary>
    ''' Starts as Nothing, and avirader only stores and returns it. GetRader updates database rows
    ''' without reading this collection.
    ''' </summary>
    Private myavirader As aviradColl
    Private myhyresgäst As cl_skapa.hyresgäst
    Private myhyresobjekt As cl_skapa.hyresobjekt
    Private myperiod As String = "" : Private myavtal As cl_skapa.avtal
    Private myffdatum As String = ""
    ''' <summary>
    ''' myavimeddelande and myfil have no initializer, so avimeddelande and fil read Nothing until
    ''' set, unlike the string fields initialised to "".
    ''' </summary>
    Private myavimeddelande As String
    Private mynr As String = "" : Private myfrom As String = "" : Private mytom As String = "" : Private myid As Long
    Private mybelopp As Double : Private myrest As Double
    Private myjournal As String = ""
    Private mybackad As Int32
    Private myfullbetald As String = ""
    Private myfil As String
    Private myocr As String = ""
    ''' <summary>
    ''' A reference to another Notice, held as given. The harsamaviseradavier flag and the
    ''' samaviseradavier collection are separate members, and nothing here keeps them in step with
    ''' this one or with each other.
    ''' </summary>
    Private mysamaviseradmedavi As Notice
    Private myharsamaviseradavier As Boolean
    Private MyBetsätt As String = ""
    Private myadress As cl_skapa.HG_Adress

    Private mytilläggsavi As Boolean = False
    ''' <summary>
    ''' Starts as Nothing, so a caller must create the AviCollection before adding to it.
    ''' </summary>
    Public samaviseradavier As AviCollection = Nothing
    ''' <summary>
    ''' inkasso, inkassonär and anståndsdatum are the only values GetRader and Save write. They go
    ''' into the columns as they are, with no parsing, so a value the column cannot hold makes the
    ''' update throw and the method return False.
    ''' </summary>
    Public inkasso As Int32 = 0
    Public annatffdatum As String = ""
    Public anståndsdatum As String = ""
    Public batch As Int32 = 0
    Public avimall As Integer = -1

    Public depositionsavi As Boolean = False
    Public dmrtext As String = ""
    Public inkassonär As String = "" : Public inkassoskickat As String = ""
    Public avisätt As String = ""

    Public Property harsamaviseradavier() As Boolean
        Get
            harsamaviseradavier = myharsamaviseradavier
        End Get
        Set(ByVal Value As Boolean)
            myharsamaviseradavier = Value
        End Set
    End Property
    Public Property Tilläggsavi() As Boolean
        Get
            Tilläggsavi = mytilläggsavi
        End Get
        Set(ByVal Value As Boolean)
            mytilläggsavi = Value
        End Set
    End Property
    Public Property avirader() As aviradColl
        Get
            avirader = myavirader
        End Get
        Set(ByVal Value As aviradColl)
            myavirader = Value
        End Set
    End Property
    Public Property samaviseradmedavi() As Notice
        Get
            samaviseradmedavi = mysamaviseradmedavi
        End Get
        Set(ByVal Value As Notice)
            mysamaviseradmedavi = Value
        End Set
    End Property

    Public Property hyresgäst() As cl_skapa.hyresgäst
        Get
            hyresgäst = myhyresgäst
        End Get
        Set(ByVal Value As cl_skapa.hyresgäst)
            myhyresgäst = Value
        End Set
    End Property
    Public Property avtal() As cl_skapa.avtal
        Get
            avtal = myavtal
        End Get
        Set(ByVal Value As cl_skapa.avtal)
            myavtal = Value
        End Set
    End Property
    Public Property hyresobjekt() As cl_skapa.hyresobjekt
        Get
            hyresobjekt = myhyresobjekt
        End Get
        Set(ByVal Value As cl_skapa.hyresobjekt)
            myhyresobjekt = Value
        End Set
    End Property
    Public Property id() As Long
        Get
            id = myid
        End Get
        Set(ByVal Value As Long)
            myid = Value
        End Set
    End Property
    Public Property backad() As Int32
        Get
            backad = mybackad
        End Get
        Set(ByVal Value As Int32)
            mybackad = Value
        End Set
    End Property
    Public Property belopp() As Double
        Get
            belopp = mybelopp
        End Get
        Set(ByVal Value As Double)
            mybelopp = Value
        End Set
    End Property
    Public Property rest() As Double
        Get
            rest = myrest
        End Get
        Set(ByVal Value As Double)
            myrest = Value
        End Set
    End Property
    Public Property period() As String
        Get
            period = myperiod
        End Get
        Set(ByVal Value As String)
            myperiod = Value
        End Set
    End Property
    Public Property fil() As String
        Get
            fil = myfil
        End Get
        Set(ByVal Value As String)
            myfil = Value
        End Set
    End Property


    Public Property fullbetald() As String
        Get
            fullbetald = myfullbetald
        End Get
        Set(ByVal Value As String)
            myfullbetald = Value
        End Set
    End Property
    Public Property Adress() As cl_skapa.HG_Adress
        Get
            Adress = myadress
        End Get
        Set(ByVal Value As cl_skapa.HG_Adress)
            myadress = Value
        End Set
    End Property
    Public Property Betsätt() As String
        Get
            Betsätt = MyBetsätt
        End Get
        Set(ByVal Value As String)
            MyBetsätt = Value
        End Set
    End Property
    Public Property journal() As String
        Get
            journal = myjournal
        End Get
        Set(ByVal Value As String)
            myjournal = Value
        End Set
    End Property

    Public Property from() As String
        Get
            from = myfrom
        End Get
        Set(ByVal Value As String)
            myfrom = Value
        End Set
    End Property
    Public Property tom() As String
        Get
            tom = mytom
        End Get
        Set(ByVal Value As String)
            mytom = Value
        End Set
    End Property
    Public Property nr() As String
        Get
            nr = mynr
        End Get
        Set(ByVal Value As String)
            mynr = Value
        End Set
    End Property

    Public Property ocr() As String
        Get
            ocr = myocr
        End Get
        Set(ByVal Value As String)
            myocr = Value
        End Set
    End Property

    Public Property avimeddelande() As String
        Get
            avimeddelande = myavimeddelande
        End Get
        Set(ByVal Value As String)
            myavimeddelande = Value
        End Set
    End Property
    Public Property ffdatum() As String
        Get
            ffdatum = myffdatum
        End Get
        Set(ByVal Value As String)
            myffdatum = Value
        End Set
    End Property


    ''' <summary>
    ''' Despite the name, this writes rather than reads: each matching Avirader row gets the
    ''' notice's inkasso, inkassonär and anståndsdatum. The Long id is concatenated straight into
    ''' the SQL, so id 57 gives WHERE [Avi-ID] = 57 with no quoting. The result is True even when no
    ''' row matches.
    ''' </summary>
    Public Function GetRader(ByVal conn As ADODB.Connection) As Boolean
        Dim Sqlstr As String = ""
        Dim myrs As ADODB.Recordset = Nothing
        Try
            If id > 0 Then
                ' Sorted by Avirad-ID, so the rows are changed in order of their id.
                Sqlstr = "SELECT * FROM Avirader WHERE [Avi-ID] = " & id & " AND aviseringsrad = -1 ORDER BY [Avirad-ID];"
                myrs = New ADODB.Recordset
                ' A dynamic cursor with optimistic locking makes the recordset updatable, and a
                ' row is locked only while its Update runs.
                myrs.Open(Sqlstr, conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                ' Every matching row is changed.
                Do While Not myrs.EOF
                    myrs.Fields("inkasso").Value = inkasso
                    myrs.Fields("inkassonär").Value = inkassonär
                    myrs.Fields("anståndsdatum").Value = anståndsdatum
                    ' Update is called once per row, so rows already passed stay written if a
                    ' later row fails and the method returns False.
                    myrs.Update()
                    myrs.MoveNext()
                Loop
                myrs.Close()
                myrs = Nothing
                GetRader = True
            End If
        Catch ex As Exception
            ' The exception is swallowed here, so the caller learns of the failure only through
            ' the False result.
            StängRecordset(myrs)
            GetRader = False
        End Try
    End Function
    ''' <summary>
    ''' Writes the same three fields to the notice's own Avier row. When no row has this id, nothing
    ''' is written and the result is still True.
    ''' </summary>
    Public Function Save(ByVal conn As ADODB.Connection) As Boolean
        Dim Sqlstr As String = ""
        Dim myrs As ADODB.Recordset = Nothing
        Try
            If id > 0 Then
                Sqlstr = "SELECT * FROM Avier WHERE [Avi-ID] = " & id & ";"
                myrs = New ADODB.Recordset
                myrs.Open(Sqlstr, conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                ' Only the first returned row is changed, so if several rows shared this id the
                ' others would keep their old values.
                If Not myrs.EOF Then
                    myrs.Fields("inkasso").Value = inkasso
                    myrs.Fields("inkassonär").Value = inkassonär
                    myrs.Fields("anståndsdatum").Value = anståndsdatum
                    myrs.Update()
                End If
                myrs.Close()
                myrs = Nothing
                Save = True
            End If
        Catch ex As Exception
            StängRecordset(myrs)
            Save = False
        End Try
    End Function
End Class
