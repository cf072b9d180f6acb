' Defines plain data classes and two typed lists built on CollectionBase. Förl and gradering carry
' a name and an ID and show their name through ToString. fördobj bundles a hyresobjekt, avtal and
' Koder with amounts. HGCollection and FörlCollection hold hyresgäst and Förl items with lookups
' by ID, name or Personnummer. The classes do no calculation or database work themselves; callers
' fill the properties and read them back, and each lookup returns the first hit it reaches, or
' Nothing when none matches.
#Region "Imports"

Imports ADODB
Imports Adint

#End Region

''' <summary>
''' Returning Namn from ToString makes a Förl display its name when bound to a list or combo
''' control, while ID and Månader travel with it.
''' </summary>
Public Class Förl
    Private MyNamn As String = ""
    Private MyMÅnader As Integer
    Private MyID As Long
    Public Sub New(ByVal aName As String, ByVal aMånader As Integer, ByVal aID As Long)
        Namn = aName
        Månader = aMånader
        ID = aID
    End Sub
    Public Overrides Function ToString() As String
        Return Namn
    End Function
    Public Property ID() As Long
        Get
            Return MyID
        End Get
        Set(ByVal value As Long)
            MyID = value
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
    Public Property Månader() As Integer
        Get
            Return MyMÅnader
        End Get
        Set(ByVal value As Integer)
            MyMÅnader = value
        End Set
    End Property
End Class
''' <summary>
''' Only holds values; nothing here derives fördelningsbelopp or belopp from andelstal, so any
''' relation between them is kept by the code that sets them.
''' </summary>
Public Class fördobj
    Private myho As hyresobjekt
    Private myandelstal, myfördbelopp As Double
    Private myavtal As avtal
    Private mykod As Koder
    Private mybelopp As Double
    Private mymoms As Boolean

    Public Property hyresobjekt() As hyresobjekt
        Get
            Return myho
        End Get
        Set(ByVal Value As hyresobjekt)
            myho = Value
        End Set
    End Property
    Public Property moms() As Boolean
        Get
            Return mymoms
        End Get
        Set(ByVal Value As Boolean)
            mymoms = Value
        End Set
    End Property
    Public Property kod() As Koder
        Get
            Return mykod
        End Get
        Set(ByVal Value As Koder)
            mykod = Value
        End Set
    End Property
    Public Property avt() As avtal
        Get
            Return myavtal
        End Get
        Set(ByVal Value As avtal)
            myavtal = Value
        End Set
    End Property
    Public Property andelstal() As Double
        Get

            Return myandelstal
        End Get
        Set(ByVal Value As Double)
            myandelstal = Value
        End Set
    End Property
    Public Property fördelningsbelopp() As Double
        Get
            Return myfördbelopp
        End Get
        Set(ByVal Value As Double)
            myfördbelopp = Value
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
End Class
Public Class gradering
    Private myid As Long
    Private mynamn As String = ""
    ''' <summary>
    ''' lockedby is not set by the constructor, so it stays 0 until assigned.
    ''' </summary>
    Private mylockedby As Long
    Public Sub New(ByVal aName As String, ByVal aID As Long)
        namn = aName
        id = aID
    End Sub
    Public Overrides Function ToString() As String
        Return namn
    End Function

    Public Property id() As Long
        Get
            Return myid
        End Get
        Set(ByVal Value As Long)
            myid = Value
        End Set
    End Property
    Public Property namn() As String
        Get
            Return mynamn
        End Get
        Set(ByVal Value As String)
            mynamn = Value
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
End Class
''' <summary>
''' Typed wrapper over CollectionBase.List; the casts in Item and in the lookups assume every
''' element is a hyresgäst.
''' </summary>
Public Class HGCollection
    Inherits CollectionBase

    Public Default Property Item(ByVal index As Integer) As hyresgäst
        Get
            Return CType(List(index), hyresgäst)
        End Get
        Set(ByVal value As hyresgäst)
            List(index) = value
        End Set
    End Property
    Public Function Add(ByVal value As hyresgäst) As Integer
        Return (List.Add(value))
    End Function
    Public Function IndexOf(ByVal value As hyresgäst) As Integer
        Return (List.IndexOf(value))
    End Function
    ''' <summary>
    ''' Both name and Personnummer must match exactly, and And evaluates both sides. With no match
    ''' the loop ends without Return, so the function yields Nothing.
    ''' </summary>
    Public Function GetObjektFromNamnOchPersonnr(ByVal namn As String, ByVal pnr As String) As hyresgäst
        Dim i As Integer
        For i = 0 To List.Count - 1
            If CType(List(i), hyresgäst).Namn = namn And CType(List(i), hyresgäst).Personnummer = pnr Then
                Return (List(i))
            End If
        Next
    End Function
    Public Function GetObjektFromID(ByVal id As Long) As hyresgäst
        Dim i As Integer = 0
        ' t is the probe stride. Up to 400 items it equals Count, so every offset probe fails its
        ' bound check and each pass tests only index i and index Count-1-i. Above 400 it is
        ' Count/10 rounded to a whole number.
        Dim t As Long = List.Count
        If List.Count > 400 Then
            t = List.Count / 10
        End If
        ' Each pass probes i, i+t up to i+9t, and Count-1-i, so matches far into the list are hit
        ' early. With Count 1000 and t 100, pass 0 tests 0, 100, …, 900 and 999, and an ID at
        ' index 950 is returned on pass 50 through i+9t. The loop still covers every index, but
        ' with duplicate IDs the returned item depends on probe order, not list position.
        For i = 0 To List.Count - 1
            If CType(List(i), hyresgäst).HyresgästID = id Then
                Return (List(i))
            End If
            ' The bound is strict, so index Count-1 is never reached by an offset probe; the end
            ' probe on pass 0 covers it.
            If i + t < List.Count - 1 Then
                If CType(List(i + t), hyresgäst).HyresgästID = id Then
                    Return (List(i + t))
                End If
            End If
            If i + t * 2 < List.Count - 1 Then
                If CType(List(i + t * 2), hyresgäst).HyresgästID = id Then
                    Return (List(i + t * 2))
                End If
            End If
            If i + t * 3 < List.Count - 1 Then
                If CType(List(i + t * 3), hyresgäst).HyresgästID = id Then
                    Return (List(i + t * 3))
                End If
            End If
            If i + t * 4 < List.Count - 1 Then
                If CType(List(i + t * 4), hyresgäst).HyresgästID = id Then
                    Return (List(i + t * 4))
                End If
            End If
            If i + t * 5 < List.Count - 1 Then
                If CType(List(i + t * 5), hyresgäst).HyresgästID = id Then
                    Return (List(i + t * 5))
                End If
            End If
            If i + t * 6 < List.Count - 1 Then
                If CType(List(i + t * 6), hyresgäst).HyresgästID = id Then
                    Return (List(i + t * 6))
                End If
            End If
            If i + t * 7 < List.Count - 1 Then
                If CType(List(i + t * 7), hyresgäst).HyresgästID = id Then
                    Return (List(i + t * 7))
                End If
            End If
            If i + t * 8 < List.Count - 1 Then
                If CType(List(i + t * 8), hyresgäst).HyresgästID = id Then
                    Return (List(i + t * 8))
                End If
            End If
            If i + t * 9 < List.Count - 1 Then
                If CType(List(i + t * 9), hyresgäst).HyresgästID = id Then
                    Return (List(i + t * 9))
                End If
            End If
            If CType(List(List.Count - 1 - i), hyresgäst).HyresgästID = id Then
                Return (List(List.Count - 1 - i))
            End If
        Next
        ' Reached only when no probe matched, including for an empty list.
        Return Nothing
    End Function
    ''' <summary>
    ''' When both numbers have at least 10 characters, only the first six and last four are
    ''' compared, so separators or extra characters in between are ignored: 123456-7890 and
    ''' 1234567890 match. If either is shorter, an exact match is required.
    ''' </summary>
    Public Function GetObjektFromPersonnummer(ByVal pnr As String) As hyresgäst
        For Each hg As hyresgäst In List
            If hg.Personnummer.Length >= 10 And pnr.Length >= 10 Then
                If hg.Personnummer.Substring(0, 6) = pnr.Substring(0, 6) And hg.Personnummer.Substring(hg.Personnummer.Length - 4, 4) = pnr.Substring(pnr.Length - 4, 4) Then
                    Return (hg)
                End If
            Else
                If hg.Personnummer = pnr Then
                    Return (hg)
                End If
            End If
        Next
        Return Nothing
    End Function
    Public Sub Insert(ByVal index As Integer, ByVal value As hyresgäst)
        List.Insert(index, value)
    End Sub
    ''' <summary>
    ''' CollectionBase raises ArgumentException when the item is not in the list.
    ''' </summary>
    Public Sub Remove(ByVal value As hyresgäst)
        List.Remove(value)
    End Sub
    Public Function Contains(ByVal value As hyresgäst) As Boolean
        Return List.Contains(value)
    End Function
End Class
''' <summary>
''' Same typed-list pattern as HGCollection, holding Förl items.
''' </summary>
Public Class FörlCollection
    Inherits CollectionBase

    Public Default Property Item(ByVal index As Integer) As Förl
        Get
            Return CType(List(index), Förl)
        End Get
        Set(ByVal value As Förl)
            List(index) = value
        End Set
    End Property
    Public Function Add(ByVal value As Förl) As Integer
        Return (List.Add(value))
    End Function
    Public Function IndexOf(ByVal value As Förl) As Integer
        Return (List.IndexOf(value))
    End Function
    ''' <summary>
    ''' Linear scan returning the first Förl with the ID; without a match the loop ends with no
    ''' Return, so Nothing comes back.
    ''' </summary>
    Public Function GetObjektFromID(ByVal id As Long) As Förl

        For Each fl As Förl In List
            If fl.ID = id Then
                Return (fl)
            End If
        Next
    End Function
    Public Sub Insert(ByVal index As Integer, ByVal value As Förl)
        List.Insert(index, value)
    End Sub
    Public Sub Remove(ByVal value As Förl)
        List.Remove(value)
    End Sub
    Public Function Contains(ByVal value As Förl) As Boolean
        Return List.Contains(value)
    End Function
End Class
