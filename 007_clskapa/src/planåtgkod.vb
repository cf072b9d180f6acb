''' <summary>
''' Describes a code with an id and a name, plus an optional description, rule and audit fields.
''' planåtgkodColl keeps a typed list of these codes, with lookups by id or by name. The only
''' constructor requires a name and an id, and ToString returns namn.
''' </summary>
Public Class planåtgkod
    Private myid As Long
    Private mynamn As String = "" 'as string
    ''' <summary>
    ''' Unlike namn and skapadnär, beskrivning has no initializer and stays Nothing until it is set.
    ''' </summary>
    Private mybeskrivning As String 'as string
    Private myregel As åtgregel
    Private myskapadnär As String = ""
    Private mylåstav As Long
    ''' <summary>
    ''' Public field that stays Nothing until a caller assigns it, while låstav and id default to 0.
    ''' </summary>
    Public skapadav As user = Nothing

    ''' <summary>
    ''' As the sole constructor, it makes every code start with both a name and an id. Neither value
    ''' is checked, and duplicates are not prevented here.
    ''' </summary>
    Public Sub New(ByVal aName As String, ByVal aID As Long)
        namn = aName
        id = aID
    End Sub

    Public Overrides Function ToString() As String
        Return namn()
    End Function
    Property id() As Long
        Get
            Return myid
        End Get
        Set(ByVal Value As Long)
            myid = Value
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
    Property beskrivning() As String
        Get
            Return mybeskrivning
        End Get
        Set(ByVal Value As String)
            mybeskrivning = Value
        End Set
    End Property
    Property regel() As åtgregel
        Get
            Return myregel
        End Get
        Set(ByVal Value As åtgregel)
            myregel = Value
        End Set
    End Property
    Property skapadnär() As String
        Get
            Return myskapadnär
        End Get
        Set(ByVal Value As String)
            myskapadnär = Value
        End Set
    End Property
    Property låstav() As Long
        Get
            Return mylåstav
        End Get
        Set(ByVal Value As Long)
            mylåstav = Value
        End Set
    End Property

End Class

''' <summary>
''' Typed list of planåtgkod over CollectionBase. Nothing stops two entries from sharing an id or a
''' name, and the lookups below then return the earlier one.
''' </summary>
Public Class planåtgkodColl
    Inherits CollectionBase

    Public Sub New()
        MyBase.New()
    End Sub

    Default Public Property Item(ByVal index As Integer) As planåtgkod
        Get
            Return CType(Me.List.Item(index), planåtgkod)
        End Get
        Set(ByVal Value As planåtgkod)
            Me.List.Item(index) = Value
        End Set
    End Property

    Public Function Add(ByVal value As planåtgkod) As Integer
        Return Me.List.Add(value)
    End Function

    Public Function IndexOf(ByVal value As planåtgkod) As Integer
        Return Me.List.IndexOf(value)
    End Function

    ''' <summary>
    ''' Linear scan in list order that returns the first matching id, or Nothing when there is none.
    ''' </summary>
    Public Function GetObjektFromID(ByVal id As Long) As planåtgkod
        Dim r As planåtgkod
        For Each r In Me.List
            If r.id = id Then
                Return r
            End If
        Next
    End Function
    ''' <summary>
    ''' Matches the parameter against namn, not id, and returns the first hit or Nothing.
    ''' </summary>
    Public Function GetObjektFromKod(ByVal id As String) As planåtgkod
        Dim r As planåtgkod
        For Each r In Me.List
            If r.namn = id Then
                Return r
            End If
        Next
    End Function

    Public Sub Insert(ByVal index As Integer, ByVal value As planåtgkod)
        Me.List.Insert(index, value)
    End Sub

    Public Sub Remove(ByVal value As planåtgkod)
        Me.List.Remove(value)
    End Sub

    Public Function Contains(ByVal value As planåtgkod) As Boolean
        Return Me.List.Contains(value)
    End Function

End Class
