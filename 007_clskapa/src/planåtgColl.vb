'En klass för hantering av planerade åtgärder och till hör nedanstående collection

Public Class planåtg
    ''' <summary>
    ''' Every field starts empty: kod, intervall, ho and fa are Nothing, id and kostnad are 0, and
    ''' notering and datum are empty strings. No property checks what it is given.
    ''' </summary>
    Private mykod As planåtgkod 'kod
    Private mynot As String = "" 'as string
    Private mykostnad As Double 'kostand
    Private mydatum As String = "" 'as string
    Private myintervall As intervall
    Private myid As Long
    ''' <summary>
    ''' ho and fa are independent references. Nothing here requires either one to be set or keeps
    ''' the two consistent.
    ''' </summary>
    Private myho As hyresobjekt
    Private myfa As Fastighet

    Property kod() As planåtgkod
        Get
            Return mykod
        End Get
        Set(ByVal Value As planåtgkod)
            mykod = Value
        End Set
    End Property
    Property id() As Long
        Get
            Return myid
        End Get
        Set(ByVal Value As Long)
            myid = Value
        End Set
    End Property
    Property notering() As String
        Get
            Return mynot
        End Get
        Set(ByVal Value As String)
            mynot = Value
        End Set
    End Property
    Property kostnad() As Double
        Get
            Return mykostnad
        End Get
        Set(ByVal Value As Double)
            mykostnad = Value
        End Set
    End Property
    Property datum() As String
        Get
            Return mydatum
        End Get
        Set(ByVal Value As String)
            mydatum = Value
        End Set
    End Property

    Property intervall() As intervall
        Get
            Return myintervall
        End Get
        Set(ByVal Value As intervall)
            myintervall = Value
        End Set
    End Property

    Property ho() As hyresobjekt
        Get
            Return myho
        End Get
        Set(ByVal Value As hyresobjekt)
            myho = Value
        End Set
    End Property
    Property fa() As Fastighet
        Get
            Return myfa
        End Get
        Set(ByVal Value As Fastighet)
            myfa = Value
        End Set
    End Property

End Class

''' <summary>
''' Typed list of planåtg over CollectionBase. Each member forwards to the inner List, and the Item
''' getter casts the stored object back to planåtg.
''' </summary>
Public Class planåtgColl
    Inherits CollectionBase

    Public Sub New()
        MyBase.New()
    End Sub

    Default Public Property Item(ByVal index As Integer) As planåtg
        Get
            Return CType(Me.List.Item(index), planåtg)
        End Get
        Set(ByVal Value As planåtg)
            Me.List.Item(index) = Value
        End Set
    End Property

    Public Function Add(ByVal value As planåtg) As Integer
        Return Me.List.Add(value)
    End Function

    Public Function IndexOf(ByVal value As planåtg) As Integer
        Return Me.List.IndexOf(value)
    End Function

    ''' <summary>
    ''' Linear scan that returns the first entry whose id matches. With no match the loop ends and
    ''' the function returns Nothing, so callers must check for it.
    ''' </summary>
    Public Function GetObjektFromID(ByVal id As Long) As planåtg
        Dim r As planåtg
        For Each r In Me.List
            If r.id = id Then
                Return r
            End If
        Next
    End Function
    ''' <summary>
    ''' index may range from 0 to Count. Passing Count appends, and anything outside that range
    ''' throws ArgumentOutOfRangeException.
    ''' </summary>
    Public Sub Insert(ByVal index As Integer, ByVal value As planåtg)
        Me.List.Insert(index, value)
    End Sub

    ''' <summary>
    ''' planåtg does not override Equals, so the entry is matched by reference. CollectionBase
    ''' throws ArgumentException when the value is not in the list.
    ''' </summary>
    Public Sub Remove(ByVal value As planåtg)
        Me.List.Remove(value)
    End Sub

    Public Function Contains(ByVal value As planåtg) As Boolean
        Return Me.List.Contains(value)
    End Function

End Class
