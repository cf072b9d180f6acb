' Holds one rentable unit with its attributes and related collections, and stores it in the
' Hyresobjekt table through ADODB recordsets opened on a connection the caller passes in. Save
' updates the matching row when HyresobjektID is positive and otherwise inserts a row, reads back
' the generated key, and may add a log entry and a first share-ratio row. Refresh reads a subset
' of columns back, Delete and Unlock act on the row with the current ID, and Läsinrefond and
' läsandelstal rebuild list properties from child tables whose items point back to this object.
' Hyresändring is a plain holder for a rent change, and IndexCollection is a typed list of
' indexuppräkning items that can be looked up by their from value.
Imports Adint.Support
Imports System.Collections.CollectionBase
Imports Aspose.Words
Imports cl_help

Public Class hyresobjekt

    Private MyHyresobjektID As Long
    Private MyNamn As String = ""
    Private mylockedby As Long
    Private MyLghnr As String = ""
    Private MyVåning As String = ""
    Private MyStorlek As Double
    Private MyKategori As Kategori
    Private MyTyp As Typ
    Private Myanteckning As String
    Private MyFastighet As Fastighet
    Private MyHyra As Double
    Private MyAdress As Fastighetsadress
    ''' <summary>
    ''' Created with the object, so the earlier-agreements list is not Nothing unless a caller
    ''' assigns Nothing through the setter; the same holds for mykommandeavtal.
    ''' </summary>
    Private mytidigareavtal As New AvtalCollection
    Private mynuvarandeavtal As avtal
    Private mykommandeavtal As New AvtalCollection
    Private myrumcoll As Microsoft.VisualBasic.Collection
    Private myutrcoll As Microsoft.VisualBasic.Collection
    Private mynyanteckning As Boolean
    Private myförd As fördobj
    Private myfrom As String = ""
    ''' <summary>
    ''' Unlike myfrom, this has no initializer and starts as Nothing until a caller or Refresh sets
    ''' it.
    ''' </summary>
    Private mytom As String
    Private myplanåtgcoll As planåtgColl
    Private mylghreg As lghreg
    Private mynycklar As Collection
    Private myextra As String = ""
    Private myandelstal As Double
    ''' <summary>
    ''' These ArrayLists stay Nothing until a setter or a reader method assigns them, so callers
    ''' must check before iterating; inrefond is filled by Läsinrefond and andelstalcoll by
    ''' läsandelstal.
    ''' </summary>
    Private myägare As ArrayList = Nothing
    Private mypantbrev As ArrayList = Nothing
    Private myandelstalcoll As ArrayList = Nothing
    Private myutmätning As Boolean = False
    Private myinsats As Double = 0
    Private myinrefond As ArrayList = Nothing
    ''' <summary>
    ''' These two collections exist from construction, unlike rumcoll and utrcoll, which stay
    ''' Nothing until assigned.
    ''' </summary>
    Public brfägarcoll As New Microsoft.VisualBasic.Collection
    Public brftranscoll As New Microsoft.VisualBasic.Collection
    Public odisponibelt As Boolean = False
    ''' <summary>
    ''' skapadav is written only when Save inserts a new row, together with skapanär, so creation
    ''' data is never overwritten by a later save.
    ''' </summary>
    Public skapadav As Long = 0
    Public hogiaid As Long = 0
    Public mätarnummer As String = ""
    Public skapanär As String = ""
    Public senaständradav As Long = 0
    Public senaständradnär As String = ""
    Public harbalkong As Boolean = False
    Public haraltan As Boolean = False
    Public visaistatistik As Boolean = True
    ''' <summary>
    ''' These two lock fields are written only by the update branch of Save, not by the insert
    ''' branch.
    ''' </summary>
    Public låst_då_hg_bor_kvar As Boolean = False
    Public låst_då_hg_bor_kvar_av As Long = 0
    Public orgid As Long = 0
    Public upplåtelseavgift As Double = 0
    Public exporteratillmobilinfo As Boolean = False
    Public mäklartext As String = ""


    ''' <summary>
    ''' Anything that formats the object as text shows its name.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return Namn
    End Function
    Public Property ägare As ArrayList
        Get
            Return myägare
        End Get
        Set(ByVal value As ArrayList)
            myägare = value
        End Set
    End Property
    Public Property inrefond As ArrayList
        Get
            Return myinrefond
        End Get
        Set(ByVal value As ArrayList)
            myinrefond = value
        End Set
    End Property
    Public Property insats As Double
        Get
            Return myinsats
        End Get
        Set(ByVal value As Double)
            myinsats = value
        End Set
    End Property
    Public Property pantbrev As ArrayList
        Get
            Return mypantbrev
        End Get
        Set(ByVal value As ArrayList)
            mypantbrev = value
        End Set
    End Property
    Public Property utmätning As Boolean
        Get
            Return myutmätning
        End Get
        Set(ByVal value As Boolean)
            myutmätning = value
        End Set
    End Property
    Public Property andelstalcoll As ArrayList
        Get
            Return myandelstalcoll
        End Get
        Set(ByVal value As ArrayList)
            myandelstalcoll = value
        End Set
    End Property
    Public Property nycklar() As Collection
        Get
            Return mynycklar
        End Get
        Set(ByVal Value As Collection)
            mynycklar = Value
        End Set
    End Property
    ''' <summary>
    ''' The only constructor sets just the name, so HyresobjektID starts at 0 and the first Save
    ''' inserts. Adress, Fastighet, Kategori and Typ stay Nothing and must be assigned before Save,
    ''' because Save reads their IDs.
    ''' </summary>
    Public Sub New(ByVal aName As String)

        Namn = aName
    End Sub
    Public Property andelstal() As Double
        Get
            Return myandelstal
        End Get
        Set(ByVal Value As Double)
            myandelstal = Value
        End Set
    End Property
    Public Property Lghreg() As lghreg
        Get
            Return mylghreg
        End Get
        Set(ByVal Value As lghreg)
            mylghreg = Value
        End Set
    End Property
    Public Property planeradeåtgärder() As planåtgColl
        Get
            Return myplanåtgcoll
        End Get
        Set(ByVal Value As planåtgColl)
            myplanåtgcoll = Value
        End Set
    End Property
    Public Property fördelning() As fördobj
        Get
            Return myförd
        End Get
        Set(ByVal Value As fördobj)
            myförd = Value
        End Set
    End Property
    Public Property extra() As String
        Get
            Return myextra
        End Get
        Set(ByVal Value As String)
            myextra = Value
        End Set
    End Property
    Public Property From() As String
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
    Public Property lockedby() As Long
        Get
            Return mylockedby

        End Get
        Set(ByVal Value As Long)

            mylockedby = Value
        End Set
    End Property
    Public Property rumcoll() As Microsoft.VisualBasic.Collection
        Get
            Return myrumcoll

        End Get
        Set(ByVal Value As Microsoft.VisualBasic.Collection)

            myrumcoll = Value
        End Set
    End Property
    Public Property utrcoll() As Microsoft.VisualBasic.Collection
        Get
            Return myutrcoll

        End Get
        Set(ByVal Value As Microsoft.VisualBasic.Collection)

            myutrcoll = Value
        End Set
    End Property
    Public Property tidigareavtal() As AvtalCollection
        Get
            Return mytidigareavtal

        End Get
        Set(ByVal Value As AvtalCollection)

            mytidigareavtal = Value
        End Set
    End Property
    Public Property nuvarandeavtal() As avtal
        Get
            Return mynuvarandeavtal

        End Get
        Set(ByVal Value As avtal)

            mynuvarandeavtal = Value
        End Set
    End Property
    Public Property kommandeavtal() As AvtalCollection
        Get
            Return mykommandeavtal

        End Get
        Set(ByVal Value As AvtalCollection)

            mykommandeavtal = Value
        End Set
    End Property
    Public Property anteckning() As String
        Get
            Return Myanteckning

        End Get
        Set(ByVal Value As String)

            Myanteckning = Value
        End Set
    End Property
    Public Property nyanteckning() As Boolean
        Get
            Return mynyanteckning

        End Get
        Set(ByVal Value As Boolean)

            mynyanteckning = Value
        End Set
    End Property

    Public Property HyresobjektID() As Long
        Get
            Return MyHyresobjektID
        End Get
        Set(ByVal Value As Long)
            MyHyresobjektID = Value
        End Set
    End Property
    Public Property Adress() As Fastighetsadress
        Get
            Return MyAdress
        End Get
        Set(ByVal Value As Fastighetsadress)
            MyAdress = Value
        End Set
    End Property
    Public Property Namn() As String
        Get
            Return MyNamn
        End Get
        Set(ByVal Value As String)
            MyNamn = Value
        End Set
    End Property
    Public Property Lghnr() As String
        Get
            Return MyLghnr
        End Get
        Set(ByVal Value As String)
            MyLghnr = Value
        End Set
    End Property
    Public Property Våning() As String
        Get
            Return MyVåning
        End Get
        Set(ByVal Value As String)
            MyVåning = Value
        End Set
    End Property
    Public Property Storlek() As Double
        Get
            Return MyStorlek
        End Get
        Set(ByVal Value As Double)
            MyStorlek = Value
        End Set
    End Property
    Public Property Hyra() As Double
        Get
            Return MyHyra
        End Get
        Set(ByVal Value As Double)
            MyHyra = Value
        End Set
    End Property
    Public Property Kategori() As Kategori
        Get
            Return MyKategori
        End Get
        Set(ByVal Value As Kategori)
            MyKategori = Value
        End Set
    End Property
    Public Property Typ() As Typ
        Get
            Return MyTyp
        End Get
        Set(ByVal Value As Typ)
            MyTyp = Value
        End Set
    End Property
    Public Property Fastighet() As Fastighet
        Get
            Return MyFastighet
        End Get
        Set(ByVal Value As Fastighet)
            MyFastighet = Value
        End Set
    End Property
    ''' <summary>
    ''' Replaces inrefond with a new list on every call, so repeated calls do not pile up
    ''' duplicates. Rows come in ascending Datum order, and each inf points back to this object.
    ''' There is no Try block, so a database error reaches the caller.
    ''' </summary>
    Public Sub Läsinrefond(ByVal conn As ADODB.Connection)
        inrefond = New ArrayList
        Dim strsql As String = ""
        Dim rs As ADODB.Recordset
        strsql = "SELECT * FROM Inrefond WHERE [Hyresobjekt-ID]=" & HyresobjektID & " ORDER BY Datum;"

        rs = New ADODB.Recordset

        ' Cursor type 2 and lock type 3 are the ADO values adOpenDynamic and adLockOptimistic;
        ' every recordset in this file is opened the same way.
        rs.Open(strsql, conn, 2, 3)

        While rs.EOF = False
            ' Declared inside the loop, so each row gets its own object; reusing one instance
            ' would make every list entry the same object.
            Dim g As New inf

            g.ägareid = rs.Fields("Fastighetsägare-ID").Value
            g.aviid = rs.Fields("Avi-ID").Value
            g.hyresobjekt = Me
            g.journal = rs.Fields("Journal").Value
            g.id = rs.Fields("IF-ID").Value
            g.datum = rs.Fields("Datum").Value
            g.belopp = rs.Fields("Belopp").Value
            g.beskrivning = rs.Fields("Beskrivning").Value
            g.låstav = rs.Fields("Låstav").Value
            g.skapadnär = rs.Fields("Skapadnär").Value
            g.skapadav = rs.Fields("Skapadav").Value
            inrefond.Add(g)

            rs.MoveNext()
        End While
        rs.Close()
        rs = Nothing

    End Sub
    ''' <summary>
    ''' Rebuilds andelstalcoll from the Andelstal table, sorted by descending Fromdatum, so the
    ''' first entry has the latest from date as the database orders it. Like Läsinrefond, it does
    ''' not catch errors.
    ''' </summary>
    Public Sub läsandelstal(ByVal conn As ADODB.Connection)
        Dim strsql As String = ""
        Dim rs As ADODB.Recordset
        andelstalcoll = New ArrayList

        strsql = "SELECT * FROM Andelstal WHERE [Hyresobjekt-ID] = " & Me.HyresobjektID & " ORDER BY Fromdatum DESC;"
        rs = New ADODB.Recordset
        rs.Open(strsql, conn, 2, 3)
        While rs.EOF = False
            Dim b As New brfandelstal
            b.ho = Me
            b.id = rs.Fields("AT-ID").Value
            b.tal = rs.Fields("Värde").Value
            b.from = rs.Fields("Fromdatum").Value
            b.tom = rs.Fields("Tomdatum").Value
            b.skapadav = rs.Fields("SkapadAv").Value
            b.skapadnär = rs.Fields("SkapadNär").Value
            ' No lock column is read here; every loaded share-ratio entry starts unlocked.
            b.låstav = 0
            andelstalcoll.Add(b)
            rs.MoveNext()
        End While
        rs.Close()
        rs = Nothing
    End Sub
    ''' <summary>
    ''' Returns True when the code runs without an exception and False on any exception. The branch
    ''' is chosen by HyresobjektID: for example, ID 42 edits the existing row, and ID 0 inserts one.
    ''' If ID 42 matches no row, nothing is written and the result is still True.
    ''' </summary>
    Public Function Save(ByVal conn As ADODB.Connection, Optional ByVal logg As Boolean = False, Optional ByVal user As user = Nothing) As Boolean
        Dim strsql As String = ""
        Dim rs As ADODB.Recordset
        Dim myLogg As New Class1
        myLogg.Conn = conn
        Try

            If HyresobjektID > 0 Then
                strsql = "SELECT * FROM Hyresobjekt WHERE [Hyresobjekt-ID] = " & HyresobjektID & ";"
                rs = New ADODB.Recordset
                rs.Open(strsql, conn, 2, 3)
                If rs.EOF = False Then
                    rs.Fields("Namn").Value = Namn
                    rs.Fields("Lghnr").Value = Lghnr
                    rs.Fields("Storlek").Value = Storlek
                    rs.Fields("Våning").Value = Våning
                    rs.Fields("extra").Value = extra
                    rs.Fields("mäklartext").Value = mäklartext
                    rs.Fields("odisponibel").Value = Me.odisponibelt
                    rs.Fields("balkong").Value = Me.harbalkong
                    rs.Fields("altan").Value = Me.haraltan
                    rs.Fields("Hyra").Value = Hyra
                    rs.Fields("BrfAndelstal").Value = andelstal
                    rs.Fields("insats").Value = insats
                    rs.Fields("mätarnummer").Value = mätarnummer
                    ' Adress, Fastighet, Kategori and Typ are used directly. If any of them is
                    ' Nothing, the exception goes to the Catch block, the pending edit is
                    ' cancelled and Save returns False.
                    rs.Fields("Adress-ID").Value = Adress.AdressID
                    rs.Fields("Fastighets-ID").Value = Fastighet.ID
                    rs.Fields("Kategori-ID").Value = Kategori.KategoriID
                    rs.Fields("HyresobjektTyp-ID").Value = Typ.TypID
                    rs.Fields("From").Value = From
                    rs.Fields("Tom").Value = tom
                    rs.Fields("utmätning").Value = Me.utmätning
                    rs.Fields("exporteratillmobilinfo").Value = Me.exporteratillmobilinfo
                    ' Every save through this branch also clears the row's lock column.
                    rs.Fields("Låstav").Value = 0
                    rs.Fields("låst_då_hg_bor_kvar").Value = Me.låst_då_hg_bor_kvar
                    rs.Fields("låst_då_hg_bor_kvar_av").Value = Me.låst_då_hg_bor_kvar_av
                    rs.Fields("SenastÄndradAv").Value = Me.senaständradav
                    ' The timestamp is text built from the short date and short time in the
                    ' current culture, joined by one space, so its format follows the machine's
                    ' regional settings.
                    rs.Fields("SenastÄndradNär").Value = Now.ToShortDateString & " " & Now.ToShortTimeString.ToString
                    rs.Update()
                End If
                rs.Close()
                rs = Nothing

            Else
                ' The whole table is opened only to get an updatable recordset for AddNew; no
                ' existing row is read.
                strsql = "SELECT * FROM Hyresobjekt ORDER BY [Hyresobjekt-ID];"
                rs = New ADODB.Recordset
                rs.Open(strsql, conn, 2, 3)
                rs.AddNew()
                rs.Fields("Namn").Value = Namn
                rs.Fields("Lghnr").Value = Lghnr
                rs.Fields("Fastighets-ID").Value = Fastighet.ID
                rs.Fields("Storlek").Value = Storlek
                rs.Fields("Våning").Value = Våning
                rs.Fields("mäklartext").Value = mäklartext
                rs.Fields("extra").Value = extra
                rs.Fields("odisponibel").Value = Me.odisponibelt
                rs.Fields("Hyra").Value = Hyra
                rs.Fields("exporteratillmobilinfo").Value = Me.exporteratillmobilinfo
                rs.Fields("BrfAndelstal").Value = andelstal
                rs.Fields("balkong").Value = Me.harbalkong
                rs.Fields("altan").Value = Me.haraltan
                rs.Fields("insats").Value = insats
                rs.Fields("Adress-ID").Value = Adress.AdressID
                rs.Fields("Kategori-ID").Value = Kategori.KategoriID
                rs.Fields("mätarnummer").Value = mätarnummer
                rs.Fields("HyresobjektTyp-ID").Value = Typ.TypID
                rs.Fields("Anteckningar").Value = ""
                ' A new row ignores the From and tom properties. From becomes today's short date
                ' and Tom becomes the underscore pattern, the same pattern this method writes to
                ' Tomdatum below.
                rs.Fields("From").Value = Date.Now.ToShortDateString.ToString
                rs.Fields("Tom").Value = "____-__-__"
                rs.Fields("utmätning").Value = Me.utmätning
                rs.Fields("Låstav").Value = 0
                rs.Fields("SkapadAv").Value = skapadav
                rs.Fields("SkapadNär").Value = skapanär
                rs.Fields("SenastÄndradAv").Value = Me.senaständradav
                rs.Fields("SenastÄndradNär").Value = Now.ToShortDateString & " " & Now.ToShortTimeString.ToString
                rs.Update()
                ' After Update the new row stays the current record and the key is read from
                ' it. The log entry and the share-ratio row below both need this new ID, so
                ' they must stay after this step.
                Me.HyresobjektID = rs.Fields("Hyresobjekt-ID").Value
                rs.Close()
                rs = Nothing
                ' A log entry is written only on insert and only when the caller asks for it; an
                ' update never logs here.
                If logg = True Then
                    myLogg.AddLogg("Skapade Hyresobjekt", "Hyresobjekt", Me.HyresobjektID, "Skapade hyresobjekt", user, "", Me.Namn)
                End If
                ' A share-ratio history row is created only for a positive andelstal, using the
                ' new key, a fixed early from date and the underscore end pattern. If this step
                ' throws, Save returns False even though the main row exists and HyresobjektID is
                ' already set, so a second Save on the same object would take the update branch.
                If Me.andelstal > 0 Then
                    strsql = "SELECT * FROM Andelstal;"
                    rs = New ADODB.Recordset
                    rs.Open(strsql, conn, 2, 3)
                    rs.AddNew()
                    rs.Fields("Hyresobjekt-ID").Value = Me.HyresobjektID
                    rs.Fields("Värde").Value = Me.andelstal
                    rs.Fields("Fromdatum").Value = "1900-01-01"
                    rs.Fields("Tomdatum").Value = "____-__-__"
                    rs.Fields("SkapadNär").Value = Now
                    rs.Fields("SkapadAv").Value = 0
                    rs.Fields("LåstAv").Value = 0
                    rs.Update()
                    rs.Close()
                    rs = Nothing
                End If
            End If

            Return True
        Catch ex As Exception
            ' ADO raises an error when a recordset is closed with an edit pending, so any AddNew
            ' or field change is cancelled before Close. rs has no initializer and is Nothing when
            ' the failure happens before a recordset is created.
            If rs IsNot Nothing AndAlso rs.State = ADODB.ObjectStateEnum.adStateOpen Then
                If rs.EditMode <> ADODB.EditModeEnum.adEditNone Then rs.CancelUpdate()
                rs.Close()
            End If
            Return False

        End Try
    End Function
    ''' <summary>
    ''' Reloads only the name, apartment number, size, floor, rent, the three reference IDs, From,
    ''' Tom and utmätning. Other properties such as extra, insats and mäklartext keep their
    ''' in-memory values. If no row matches, nothing changes.
    ''' </summary>
    Public Sub Refresh(ByVal conn As ADODB.Connection)
        Dim strSql As String = ""
        Dim rs As ADODB.Recordset = Nothing
        Try


            strSql = "SELECT * FROM Hyresobjekt WHERE [Hyresobjekt-ID] = " & HyresobjektID & ";"


            rs = New ADODB.Recordset
            rs.Open(strSql, conn, 2, 3)
            If rs.EOF = False Then

                Namn = rs.Fields("Namn").Value
                Lghnr = rs.Fields("Lghnr").Value
                Storlek = rs.Fields("Storlek").Value
                Våning = rs.Fields("Våning").Value
                Hyra = rs.Fields("Hyra").Value
                ' Placeholder objects with empty values are created only so the ID can be stored;
                ' their other members are not loaded from the database.
                If Adress Is Nothing Then
                    Adress = New Fastighetsadress("", "", "", "", False)

                End If
                Adress.AdressID = rs.Fields("Adress-ID").Value
                If Kategori Is Nothing Then
                    Kategori = New Kategori("", 0, "")

                End If
                Kategori.KategoriID = rs.Fields("Kategori-ID").Value
                If Typ Is Nothing Then
                    Typ = New Typ("", 0)

                End If
                Typ.TypID = rs.Fields("HyresobjektTyp-ID").Value
                From = rs.Fields("From").Value
                tom = rs.Fields("Tom").Value
                utmätning = rs.Fields("utmätning").Value
                ' Only the in-memory lock marker is reset; the database lock column is left as it
                ' is.
                lockedby = 0

            End If
            rs.Close()
            rs = Nothing
        Catch ex As Exception
            If rs IsNot Nothing AndAlso rs.State = ADODB.ObjectStateEnum.adStateOpen Then
                rs.Close()
            End If

        End Try

    End Sub
    ''' <summary>
    ''' Removes only the Hyresobjekt row, not rows in Inrefond or Andelstal. The result is True when
    ''' no exception occurs, which includes the case where no row matched.
    ''' </summary>
    Public Function Delete(ByVal conn As ADODB.Connection) As Boolean
        Dim strsql As String = ""
        Dim rs As ADODB.Recordset
        Try
            strsql = "SELECT * FROM Hyresobjekt WHERE [Hyresobjekt-ID] = " & HyresobjektID & ";"
            rs = New ADODB.Recordset
            rs.Open(strsql, conn, 2, 3)
            If rs.EOF = False Then
                rs.Delete()
            End If
            rs.Close()
            rs = Nothing
            Return True
        Catch ex As Exception
            Return False

        End Try
    End Function
    ''' <summary>
    ''' Clears the lock column of the matching row in the database, leaving the lockedby property
    ''' unchanged. Any error, including a missing row, is ignored silently.
    ''' </summary>
    Public Sub Unlock(ByVal conn As ADODB.Connection)
        Dim strsql As String = ""
        Dim rs As ADODB.Recordset
        Try
            strsql = "SELECT * FROM Hyresobjekt WHERE [Hyresobjekt-ID] = " & HyresobjektID & ";"
            rs = New ADODB.Recordset
            rs.Open(strsql, conn, 2, 3)
            If rs.EOF = False Then
                rs.Fields("LåstAv").Value = 0
                rs.Update()
            End If
            rs.Close()
            rs = Nothing
        Catch ex As Exception

        End Try
    End Sub

End Class
''' <summary>
''' A plain data holder for a rent change on a unit, with a from value stored as text.
''' </summary>
Public Class Hyresändring
    Private myavtal As Long
    Private myho As hyresobjekt
    Private mydebid As Long
    Private mybelopp As Double
    Private myfrom As String


    ''' <summary>
    ''' Despite its name, this property holds a Long value, not an avtal object.
    ''' </summary>
    Public Property avtal() As Long
        Get
            Return myavtal
        End Get

        Set(ByVal Value As Long)
            myavtal = Value
        End Set
    End Property
    Public Property ho() As hyresobjekt
        Get
            Return myho
        End Get

        Set(ByVal Value As hyresobjekt)
            myho = Value
        End Set
    End Property
    Public Property debid() As Long
        Get
            Return mydebid
        End Get

        Set(ByVal Value As Long)
            mydebid = Value
        End Set
    End Property
    Public Property belopp() As Double
        Get
            Return mybelopp
        End Get

        Set(ByVal Value As Double)
            mybelopp = Value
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

End Class
''' <summary>
''' Accepts and returns only indexuppräkning items through its typed members, which forward to the
''' List of CollectionBase.
''' </summary>
Public Class IndexCollection
    'ärver alla egenskaper från basklassen med en namnändring enligt nedan
    Inherits System.Collections.CollectionBase
    Default Public Property Item(ByVal index As Integer) As indexuppräkning
        Get
            ' An index outside the list makes CollectionBase throw ArgumentOutOfRangeException;
            ' the cast only converts what the typed members stored.
            Return CType(List(index), indexuppräkning)
        End Get
        Set(ByVal Value As indexuppräkning)
            List(index) = Value
        End Set
    End Property
    Public Function Add(ByVal value As indexuppräkning) As Integer
        Return (List.Add(value))
    End Function
    Public Function IndexOf(ByVal value As indexuppräkning) As Integer
        Return (List.IndexOf(value))
    End Function
    ''' <summary>
    ''' Returns the first item whose from equals the argument by exact string comparison, in list
    ''' order. When no item matches, the function reaches its end and returns Nothing, so callers
    ''' must check for Nothing.
    ''' </summary>
    Public Function GetObjektFromFrom(ByVal from As String) As indexuppräkning
        For Each i As indexuppräkning In List
            If i.from = from Then
                Return i
            End If
        Next
    End Function
    ''' <summary>
    ''' Inserting at index Count appends the item; any larger index makes CollectionBase throw.
    ''' </summary>
    Public Sub Insert(ByVal index As Integer, ByVal value As indexuppräkning)
        List.Insert(index, value)
    End Sub
    ''' <summary>
    ''' Removes the first occurrence only; CollectionBase throws ArgumentException when the item is
    ''' not in the list.
    ''' </summary>
    Public Sub Remove(ByVal value As indexuppräkning)
        List.Remove(value)
    End Sub
    Public Function Contains(ByVal value As indexuppräkning) As Boolean
        Return (List.Contains(value))
    End Function
End Class
