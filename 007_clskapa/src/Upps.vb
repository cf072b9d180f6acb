''' <summary>
''' Upps pairs a name with a month count and an Int64 ID, and UppsCollection keeps such objects in a
''' CollectionBase list. toString returns the name, so anything that shows the object as text
''' displays Namn. Lookup is by ID only, through a linear scan that returns the first match.
''' </summary>
Public Class Upps
    Private MyNamn As String = ""
    Private MyMÅnader As Integer
    Private MyID As Int64

    ''' <summary>
    ''' Assigns through the property setters, which here only store into the private fields.
    ''' </summary>
    Sub New(ByVal aName As String, ByVal aMånader As Integer, aID As Int64)
        Namn = aName
        Månader = aMånader
        ID = aID
    End Sub
    Public Overrides Function toString() As String
        Return Namn
    End Function
    Public Property Namn() As String
        Get
            Return MyNamn
        End Get
        Set(ByVal Value As String)
            MyNamn = Value
        End Set
    End Property

    Public Property ID() As Int64
        Get
            Return MyID
        End Get
        Set(ByVal Value As Int64)
            MyID = Value
        End Set
    End Property

    Public Property Månader() As Integer
        Get
            Return MyMÅnader
        End Get
        Set(ByVal Value As Integer)
            MyMÅnader = Value
        End Set
    End Property
End Class

Public Class UppsCollection

    Inherits System.Collections.CollectionBase

    Default Public Property Item(ByVal index As Int32) As Upps
        Get
            Return CType(List.Item(index), Upps)
        End Get

        Set(ByVal Value As Upps)
            List.Item(index) = Value
        End Set
    End Property

    Public Function Add(ByVal Value As Upps) As Int32
        Return List.Add(Value)
    End Function

    Public Function IndexOf(ByVal Value As Upps) As Int32

        Return List.IndexOf(Value)

    End Function

    ''' <summary>
    ''' Linear scan: if two entries share an ID, the first in list order wins. Nothing comes back
    ''' when none match, so callers must check the result before using it.
    ''' </summary>
    Public Function GetObjektFromID(ByVal id As Int64) As Upps

        For Each tmpobjekt As Upps In List

            If tmpobjekt.ID = id Then

                Return tmpobjekt

            End If

        Next

        Return Nothing
    End Function

    Public Sub Insert(ByVal index As Int32, ByVal Value As Upps)

        List.Insert(index, Value)

    End Sub

    Public Sub Remove(ByVal Value As Upps)

        List.Remove(Value)

    End Sub

    Public Function Contains(ByVal Value As Upps) As Boolean

        Return List.Contains(Value)

    End Function

End Class
