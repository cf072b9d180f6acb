''' <summary>
''' Plain data holders for payment methods, billing intervals, contract rows, contract dates and
''' billing addresses, plus three typed CollectionBase wrappers for Aviadress, avtalsrad and avtal
''' objects. Several holders keep an avtal reference, so a row, a date set or an address can be
''' traced back to its contract. The two GetObjektFromID methods look items up by ID and return
''' Nothing when nothing matches. Four of the holders override ToString to return a name or a
''' formatted address, and no property setter here checks or converts its value.
''' </summary>
Public Class betalningssätt
    ''' <summary>
    ''' Starts as an empty string, so ToString on a new instance returns "" rather than Nothing;
    ''' mykonto has no initializer and stays Nothing until it is set.
    ''' </summary>
    Private mynamn As String = ""
    Private mykonto As String

    Public Sub New()
    End Sub
    Property konto() As String
        Get
            Return mykonto
        End Get
        Set(ByVal Value As String)
            mykonto = Value
        End Set
    End Property


    Property namn() As String
        Get
            Return mynamn
        End Get
        Set(ByVal Value As String)
            mynamn = Value
        End Set
    End Property


    Public Overrides Function ToString() As String
        Return namn
    End Function
End Class
Public Class Avisätt
    Private MyNamn As String = ""
    Private MyMÅnader As Integer

    ''' <summary>
    ''' Assigns through the properties, which store the values as given, so an empty name or a zero
    ''' or negative month count is accepted.
    ''' </summary>
    Public Sub New(ByVal aName As String, ByVal aMånader As Integer)
        Namn = aName
        Månader = aMånader
    End Sub
    Property Namn() As String
        Get
            Return MyNamn
        End Get
        Set(ByVal Value As String)
            MyNamn = Value
        End Set
    End Property
    Property Månader() As Integer
        Get
            Return MyMÅnader
        End Get
        Set(ByVal Value As Integer)
            MyMÅnader = Value
        End Set
    End Property

    Public Overrides Function ToString() As String
        Return Namn
    End Function
End Class
''' <summary>
''' Uses public fields instead of properties, so callers read and write id, namn, adress, referens
''' and avtal directly; the constructor only copies its five arguments into them.
''' </summary>
Public Class avtalaviadress
    Public id As Long = 0
    Public avtal As avtal = Nothing
    Public adress As String = ""
    Public namn As String = ""
    Public referens As String = ""
    Public Sub New(ByVal aid As Long, ByVal aName As String, ByVal aAdress As String, ByVal aref As String, ByVal aAvtal As avtal)
        id = aid
        avtal = aAvtal
        namn = aName
        adress = aAdress
        referens = aref
    End Sub
    Public Overrides Function ToString() As String
        Return namn
    End Function


End Class
''' <summary>
''' One contract row: a link back to its avtal, its own ID, a From/Tom period kept as strings,
''' Belopp, Moms and Momssats, and a lockedby value, all held in simple pass-through properties.
''' </summary>
Public Class avtalsrad

    Private Myavtal As avtal
    Property avtal() As avtal
        Get
            Return Myavtal
        End Get
        Set(ByVal Value As avtal)
            Myavtal = Value
        End Set
    End Property
    Private Mynyttid As Long
    Private MyFrom As String = ""
    Property From() As String
        Get
            Return MyFrom
        End Get
        Set(ByVal Value As String)
            MyFrom = Value
        End Set
    End Property
    Private mylockedby As Long
    Property lockedby() As Long
        Get
            Return mylockedby
        End Get
        Set(ByVal Value As Long)
            mylockedby = Value
        End Set
    End Property
    Property Nyttid() As Long
        Get
            Return Mynyttid
        End Get
        Set(ByVal Value As Long)
            Mynyttid = Value
        End Set
    End Property
    Private MyTom As String = ""
    Property Tom() As String
        Get
            Return MyTom
        End Get
        Set(ByVal Value As String)
            MyTom = Value
        End Set
    End Property
    Private MyID As Long
    Property ID() As Long
        Get
            Return MyID
        End Get
        Set(ByVal Value As Long)
            MyID = Value
        End Set
    End Property
    Private mytext As String
    Property avitext() As String
        Get
            Return mytext
        End Get
        Set(ByVal Value As String)
            mytext = Value
        End Set
    End Property
    ''' <summary>
    ''' Belopp reads and writes MyHyra, and no other property touches MyHyra.
    ''' </summary>
    Private MyHyra As Double
    Private MyProc As Double
    Property Belopp() As Double
        Get
            Return MyHyra
        End Get
        Set(ByVal Value As Double)
            MyHyra = Value
        End Set
    End Property

    ''' <summary>
    ''' Moms and Momssats are stored independently of Belopp: nothing in this class computes one
    ''' from the others, so callers must keep them consistent.
    ''' </summary>
    Private MyMoms As Double
    Property Moms() As Double
        Get
            Return MyMoms
        End Get
        Set(ByVal Value As Double)
            MyMoms = Value
        End Set
    End Property

    Private MyMomssats As Double
    Property Momssats() As Double
        Get
            Return MyMomssats
        End Get
        Set(ByVal Value As Double)
            MyMomssats = Value
        End Set
    End Property

End Class
''' <summary>
''' The three dates are plain strings defaulting to "". Nothing here parses them or checks their
''' order, so AvtalFrom can be later than AvtalTom.
''' </summary>
Public Class Avtalsdatum
    Dim myavtfrom As String = ""
    Dim myavttom As String = ""
    Dim myavifrom As String = ""
    Property AvtalFrom() As String
        Get
            Return myavtfrom


        End Get
        Set(ByVal Value As String)
            myavtfrom = Value


        End Set
    End Property
    Property AvtalTom() As String
        Get
            Return myavttom


        End Get
        Set(ByVal Value As String)
            myavttom = Value


        End Set
    End Property
    Property AviFrom() As String
        Get
            Return myavifrom


        End Get
        Set(ByVal Value As String)
            myavifrom = Value


        End Set
    End Property
    Private myavt As avtal
    Property avtal() As avtal
        Get
            Return myavt
        End Get
        Set(ByVal Value As avtal)
            myavt = Value
        End Set
    End Property

End Class
Public Class Aviadress

    Private MyAdressID As Long
    Private MyAdress As String
    Private MyPostnr As String = ""
    Private MyKommun As String
    Private MyAviadress As Boolean
    Private MyOrt As String = ""
    Property Adress() As String
        Get
            Return MyAdress
        End Get
        Set(ByVal Value As String)
            MyAdress = Value

        End Set
    End Property

    Property Kommun() As String
        Get
            Return MyKommun
        End Get
        Set(ByVal Value As String)
            MyKommun = Value
        End Set
    End Property

    ''' <summary>
    ''' Sets only Adress, Postnr and Ort, so Kommun stays Nothing and the d flag stays False until
    ''' they are assigned.
    ''' </summary>
    Public Sub New(ByVal aAdress As String, ByVal aPostnr As String, ByVal aOrt As String)
        Adress = aAdress
        Postnr = aPostnr
        Ort = aOrt
    End Sub

    Property Postnr() As String
        Get
            Return MyPostnr
        End Get
        Set(ByVal Value As String)
            MyPostnr = Value
        End Set
    End Property

    Property Ort() As String
        Get
            Return MyOrt
        End Get
        Set(ByVal Value As String)
            MyOrt = Value
        End Set
    End Property
    ''' <summary>
    ''' d reads and writes the MyAviadress flag, which defaults to False.
    ''' </summary>
    Property d() As Boolean
        Get
            Return MyAviadress
        End Get
        Set(ByVal Value As Boolean)
            MyAviadress = Value
        End Set
    End Property
    ''' <summary>
    ''' Joins the parts as "Adress, Postnr Ort": Adress "A", Postnr "111" and Ort "B" give "A, 111
    ''' B". The &amp; operator treats a Nothing part as an empty string, so a missing Adress yields
    ''' ", 111 B".
    ''' </summary>
    Public Overrides Function ToString() As String
        Return Adress & ", " & Postnr & " " & Ort

    End Function

End Class
''' <summary>
''' A typed wrapper whose members all forward to CollectionBase's List. Its default validation
''' rejects Nothing with ArgumentNullException. IndexOf, Contains and Remove compare by reference,
''' because Aviadress does not override Equals.
''' </summary>
Public Class AviAdrCollection
    Inherits System.Collections.CollectionBase

    Default Public Property Item(ByVal index As Integer) As Aviadress
        Get
            Return CType(List(index), Aviadress)
        End Get
        Set(ByVal Value As Aviadress)
            List(index) = Value
        End Set
    End Property

    Public Function Add(ByVal value As Aviadress) As Integer
        Return (List.Add(value))
    End Function
    Public Function IndexOf(ByVal value As Aviadress) As Integer
        Return (List.IndexOf(value))
    End Function

    Public Sub Insert(ByVal index As Integer, ByVal value As Aviadress)
        List.Insert(index, value)
    End Sub

    ''' <summary>
    ''' Throws ArgumentException when the item is not in the list, as CollectionBase's List does.
    ''' </summary>
    Public Sub Remove(ByVal value As Aviadress)
        List.Remove(value)
    End Sub

    Public Function Contains(ByVal value As Aviadress) As Boolean
        Return (List.Contains(value))
    End Function


End Class
''' <summary>
''' The same forwarding wrapper for avtalsrad items, again rejecting Nothing and comparing by
''' reference.
''' </summary>
Public Class AvtradCollection
    Inherits System.Collections.CollectionBase

    Default Public Property Item(ByVal index As Integer) As avtalsrad
        Get
            Return CType(List(index), avtalsrad)
        End Get
        Set(ByVal Value As avtalsrad)
            List(index) = Value
        End Set
    End Property

    Public Function Add(ByVal value As avtalsrad) As Integer
        Return (List.Add(value))
    End Function
    Public Function IndexOf(ByVal value As avtalsrad) As Integer
        Return (List.IndexOf(value))
    End Function
    ''' <summary>
    ''' Walks the list front to back and returns the first row whose ID matches, so with duplicate
    ''' IDs the lowest index wins. An empty list or no match returns Nothing.
    ''' </summary>
    Function GetObjektFromID(ByVal id As Long) As avtalsrad

        For Each MU As avtalsrad In List


            If MU.ID = id Then Return MU

        Next

        Return Nothing


    End Function

    Public Sub Insert(ByVal index As Integer, ByVal value As avtalsrad)
        List.Insert(index, value)
    End Sub

    Public Sub Remove(ByVal value As avtalsrad)
        List.Remove(value)
    End Sub

    Public Function Contains(ByVal value As avtalsrad) As Boolean
        Return (List.Contains(value))
    End Function


End Class
''' <summary>
''' The same forwarding wrapper for avtal objects, plus an ID lookup that checks several positions
''' in each pass.
''' </summary>
Public Class AvtalCollection
    Inherits System.Collections.CollectionBase

    Default Public Property Item(ByVal index As Integer) As avtal
        Get
            Return CType(List(index), avtal)
        End Get
        Set(ByVal Value As avtal)
            List(index) = Value
        End Set
    End Property

    Public Function Add(ByVal value As avtal) As Integer
        Return (List.Add(value))
    End Function

    Public Function IndexOf(ByVal value As avtal) As Integer
        Return (List.IndexOf(value))
    End Function
    ''' <summary>
    ''' Returns the first avtal whose ID equals id in probe order, which is not index order, or
    ''' Nothing for an empty list or no match.
    ''' </summary>
    Function GetObjektFromID(ByVal id As Long) As avtal
        Dim i As Integer = 0

        Dim myLoopVar As Long = List.Count
        ' Above 400 items the stride becomes a twentieth of the count, so 1000 items give 50. The
        ' Double result is rounded to Long on assignment: 410 gives 20 because 20.5 rounds to
        ' even, and 430 gives 22.
        If List.Count > 400 Then myLoopVar = List.Count / 20
        ' Each pass checks index i, then i plus 1 to 19 strides, then the mirror index Count-1-i.
        ' With 1000 items, i=0 checks 0, 50, ..., 950 and 999, and by i=49 every index has been
        ' checked. An absent id still runs all 1000 passes before returning Nothing.
        For i = 0 To List.Count - 1

            If CType(List(i), avtal).ID = id Then Return CType(List(i), avtal)
            ' The strict < Count-1 bound keeps strided checks inside the list and leaves the last
            ' index to the mirror check. At 400 items or fewer the stride equals Count, so no
            ' strided check passes this bound and the search becomes a two-ended scan: 10 items
            ' are checked as 0 and 9, then 1 and 8, and so on.
            If (i + myLoopVar) < List.Count - 1 Then
                If CType(List(i + myLoopVar), avtal).ID = id Then Return CType(List(i + myLoopVar), avtal)
            End If
            If (i + myLoopVar * 2) < List.Count - 1 Then
                If CType(List(i + myLoopVar * 2), avtal).ID = id Then Return CType(List(i + myLoopVar * 2), avtal)
            End If
            If (i + myLoopVar * 3) < List.Count - 1 Then
                If CType(List(i + myLoopVar * 3), avtal).ID = id Then Return CType(List(i + myLoopVar * 3), avtal)
            End If
            If (i + myLoopVar * 4) < List.Count - 1 Then
                If CType(List(i + myLoopVar * 4), avtal).ID = id Then Return CType(List(i + myLoopVar * 4), avtal)
            End If
            If (i + myLoopVar * 5) < List.Count - 1 Then
                If CType(List(i + myLoopVar * 5), avtal).ID = id Then Return CType(List(i + myLoopVar * 5), avtal)
            End If
            If (i + myLoopVar * 6) < List.Count - 1 Then
                If CType(List(i + myLoopVar * 6), avtal).ID = id Then Return CType(List(i + myLoopVar * 6), avtal)
            End If
            If (i + myLoopVar * 7) < List.Count - 1 Then
                If CType(List(i + myLoopVar * 7), avtal).ID = id Then Return CType(List(i + myLoopVar * 7), avtal)
            End If
            If (i + myLoopVar * 8) < List.Count - 1 Then
                If CType(List(i + myLoopVar * 8), avtal).ID = id Then Return CType(List(i + myLoopVar * 8), avtal)
            End If
            If (i + myLoopVar * 9) < List.Count - 1 Then
                If CType(List(i + myLoopVar * 9), avtal).ID = id Then Return CType(List(i + myLoopVar * 9), avtal)
            End If
            If (i + myLoopVar * 10) < List.Count - 1 Then
                If CType(List(i + myLoopVar * 10), avtal).ID = id Then Return CType(List(i + myLoopVar * 10), avtal)
            End If
            If (i + myLoopVar * 11) < List.Count - 1 Then
                If CType(List(i + myLoopVar * 11), avtal).ID = id Then Return CType(List(i + myLoopVar * 11), avtal)
            End If
            If (i + myLoopVar * 12) < List.Count - 1 Then
                If CType(List(i + myLoopVar * 12), avtal).ID = id Then Return CType(List(i + myLoopVar * 12), avtal)
            End If
            If (i + myLoopVar * 13) < List.Count - 1 Then
                If CType(List(i + myLoopVar * 13), avtal).ID = id Then Return CType(List(i + myLoopVar * 13), avtal)
            End If
            If (i + myLoopVar * 14) < List.Count - 1 Then
                If CType(List(i + myLoopVar * 14), avtal).ID = id Then Return CType(List(i + myLoopVar * 14), avtal)
            End If
            If (i + myLoopVar * 15) < List.Count - 1 Then
                If CType(List(i + myLoopVar * 15), avtal).ID = id Then Return CType(List(i + myLoopVar * 15), avtal)
            End If
            If (i + myLoopVar * 16) < List.Count - 1 Then
                If CType(List(i + myLoopVar * 16), avtal).ID = id Then Return CType(List(i + myLoopVar * 16), avtal)
            End If
            If (i + myLoopVar * 17) < List.Count - 1 Then
                If CType(List(i + myLoopVar * 17), avtal).ID = id Then Return CType(List(i + myLoopVar * 17), avtal)
            End If
            If (i + myLoopVar * 18) < List.Count - 1 Then
                If CType(List(i + myLoopVar * 18), avtal).ID = id Then Return CType(List(i + myLoopVar * 18), avtal)
            End If
            If (i + myLoopVar * 19) < List.Count - 1 Then
                If CType(List(i + myLoopVar * 19), avtal).ID = id Then Return CType(List(i + myLoopVar * 19), avtal)
            End If


            ' The mirror check runs last in each pass, so with duplicate IDs the hit is not always
            ' the lowest index: IDs at 5 and 999 return the item at 999 on the first pass.
            If CType(List(List.Count - 1 - i), avtal).ID = id Then Return CType(List(List.Count - 1 - i), avtal)


        Next

        Return Nothing


    End Function
    Public Sub Insert(ByVal index As Integer, ByVal value As avtal)
        List.Insert(index, value)
    End Sub

    Public Sub Remove(ByVal value As avtal)
        List.Remove(value)
    End Sub

    Public Function Contains(ByVal value As avtal) As Boolean
        Return (List.Contains(value))
    End Function


End Class
