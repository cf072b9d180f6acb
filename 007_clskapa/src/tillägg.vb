''' <summary>
''' tillägg is a mutable record tying a Kod to From and Tom strings, Belopp and Procent values, an
''' account, an agreement ID, a lock owner, period and text fields. TilläggCollection stores these
''' records and finds them by TillID. The constructor fills only some fields, so the rest keep their
''' defaults until a caller sets them.
''' </summary>
Public Class tillägg

    Private MyTillID As Int64
    Private MyKod As Koder
    ''' <summary>
    ''' From and Tom are plain strings, not dates; nothing here parses them or checks that From
    ''' precedes Tom.
    ''' </summary>
    Private MyFrom As String = ""
    Private MyTom As String = ""
    Private MyBelopp As Double = 0
    Private MyProc As Double
    Private mykonto As String = ""
    Private MyAvtalsID As Int64
    Private myengång As Integer = 0
    ''' <summary>
    ''' Starts at 0 and changes only through lockedby; no checking or locking logic lives in this
    ''' class.
    ''' </summary>
    Private mylockedby As Int64 = 0
    Private myperiod As Integer
    Private mytext As String = ""
    Private myårmånad As Integer = 0
    ''' <summary>
    ''' Unlike mytext, this field has no initializer, so avitext returns Nothing rather than an
    ''' empty string until it is assigned.
    ''' </summary>
    Private mytextpåavi As String
    ''' <summary>
    ''' Both index references start as Nothing and are only set from outside, so code reading index
    ''' or kommandeindex must allow for Nothing.
    ''' </summary>
    Private myindex As indexuppräkning = Nothing
    Private mykommandeindex As indexuppräkning = Nothing

    ''' <summary>
    ''' These three are public fields, not properties, so callers read and write them directly with
    ''' no getter or setter in between.
    ''' </summary>
    Public dmrtext As String = ""
    Public statligtstöd As Boolean = False
    Public statligtstödbelopp As Double = 0
    ''' <summary>
    ''' Only Kod, From, Tom, Belopp, Procent and Konto are set here. Konto becomes an empty string
    ''' when omitted, and TillID and AvtalsID stay 0 until assigned.
    ''' </summary>
    Sub New(ByVal aKod As Koder, ByVal aFrom As String, ByVal aTom As String, _
        ByVal aBelopp As Double, ByVal aProc As Double, Optional ByVal aKonto As String = "")
        Kod = aKod
        From = aFrom
        Tom = aTom
        Belopp = aBelopp
        Procent = aProc
        Me.Konto = aKonto
    End Sub

    Public Overrides Function toString() As String
        ' Dereferences Kod, so a tillägg built with Kod set to Nothing throws
        ' NullReferenceException when shown as text.
        Return Kod.Namn
    End Function

    Public Property period As Integer
        Get
            Return myperiod
        End Get
        Set(value As Integer)
            myperiod = value
        End Set
    End Property

    Public Property index As indexuppräkning
        Get
            Return myindex
        End Get
        Set(value As indexuppräkning)
            myindex = value
        End Set
    End Property

    Public Property kommandeindex As indexuppräkning
        Get
            Return mykommandeindex
        End Get
        Set(value As indexuppräkning)
            mykommandeindex = value
        End Set
    End Property

    Public Property årmånad As Integer
        Get
            Return myårmånad
        End Get
        Set(value As Integer)
            myårmånad = value
        End Set
    End Property
    Public Property Text As String
        Get
            Return mytext
        End Get
        Set(value As String)
            mytext = value
        End Set
    End Property

    Public Property lockedby As Int64
        Get
            Return mylockedby
        End Get
        Set(value As Int64)
            mylockedby = value
        End Set
    End Property
    Public Property engång As Integer
        Get
            Return myengång
        End Get
        Set(value As Integer)
            myengång = value
        End Set
    End Property

    Public Property AvtalsID() As Int64
        Get
            Return MyAvtalsID
        End Get
        Set(ByVal Value As Int64)
            MyAvtalsID = Value
        End Set
    End Property

    Public Property TillID() As Int64
        Get
            Return MyTillID
        End Get
        Set(ByVal Value As Int64)
            MyTillID = Value
        End Set
    End Property

    Public Property Kod() As Koder
        Get
            Return MyKod
        End Get
        Set(ByVal Value As Koder)
            MyKod = Value
        End Set
    End Property
    Public Property Konto() As String
        Get
            Return mykonto
        End Get
        Set(ByVal Value As String)
            mykonto = Value
        End Set
    End Property
    Public Property From() As String
        Get
            Return MyFrom
        End Get
        Set(ByVal Value As String)
            MyFrom = Value
        End Set
    End Property

    Public Property Tom() As String
        Get
            Return MyTom
        End Get
        Set(ByVal Value As String)
            MyTom = Value
        End Set
    End Property

    Public Property Belopp() As Double
        Get
            Return MyBelopp
        End Get
        Set(ByVal Value As Double)
            MyBelopp = Value
        End Set
    End Property

    Public Property Procent() As Double
        Get
            Return MyProc
        End Get
        Set(ByVal Value As Double)
            MyProc = Value
        End Set
    End Property

    Public Property avitext As String
        Get
            Return mytextpåavi
        End Get
        Set(value As String)
            mytextpåavi = value
        End Set
    End Property
End Class
Public Class TilläggCollection

    Inherits System.Collections.CollectionBase

    Default Public Property Item(ByVal index As Int32) As tillägg
        Get
            Return CType(List.Item(index), tillägg)
        End Get

        Set(ByVal Value As tillägg)
            List.Item(index) = Value
        End Set
    End Property

    Public Function Add(ByVal Value As tillägg) As Int32
        Return List.Add(Value)
    End Function

    ''' <summary>
    ''' Because the constructor leaves TillID at 0, a search for 0 returns the first item not yet
    ''' given an ID. Otherwise the first matching TillID wins, or Nothing if there is none.
    ''' </summary>
    Public Function GetObjektFromID(ByVal id As Int64) As tillägg

        For Each tmpobjekt As tillägg In List

            If tmpobjekt.TillID = id Then

                Return tmpobjekt

            End If

        Next

        Return Nothing
    End Function

    Public Function IndexOf(ByVal Value As tillägg) As Int32

        Return List.IndexOf(Value)

    End Function

    Public Sub Insert(ByVal index As Int32, ByVal Value As tillägg)

        List.Insert(index, Value)

    End Sub

    ''' <summary>
    ''' tillägg does not override Equals, so this removes only the same instance; a copy with equal
    ''' fields is not found, and CollectionBase raises ArgumentException when the instance is
    ''' absent.
    ''' </summary>
    Public Sub Remove(ByVal Value As tillägg)

        List.Remove(Value)

    End Sub

    Public Function Contains(ByVal Value As tillägg) As Boolean

        Return List.Contains(Value)

    End Function
End Class
