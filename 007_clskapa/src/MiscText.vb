''' <summary>
''' Denna class stöder kategoriobjekten.
''' </summary>

Public Class KategoriCollection
    Inherits System.Collections.CollectionBase

    Public Sub New()
        MyBase.New()
    End Sub


    ''' <summary>
    ''' Elements are stored untyped in the base class's list and cast back to Kategori on read; an
    ''' index outside 0 to Count-1 makes the base list throw.
    ''' </summary>
    Default Public Property Item(ByVal index As Integer) As Kategori
        Get
            Return CType(List(index), Kategori)
        End Get
        Set(ByVal Value As Kategori)
            List(index) = Value
        End Set
    End Property


    ''' <summary>
    ''' Returns the zero-based position the item was appended at.
    ''' </summary>
    Public Function Add(ByVal value As Kategori) As Integer
        Return (List.Add(value))
    End Function


    ''' <summary>
    ''' Matches by Equals and gives -1 when the item is absent.
    ''' </summary>
    Public Function IndexOf(ByVal value As Kategori) As Integer
        Return (List.IndexOf(value))
    End Function


    ''' <summary>
    ''' Returns the first match in list order, or Nothing if the loop finds none. An ägid of 0 means
    ''' "ignore owner", so an owner id of 0 cannot be asked for on its own.
    ''' </summary>
    Public Function GetObjektFromID(ByVal id As Long, Optional ByVal ägid As Long = 0) As Kategori
        Dim k As Kategori
        If ägid = 0 Then
            For Each k In List
                If k.KategoriID = id Then Return k
            Next
        Else
            ' Both ids must match here: with id 5 and ägid 3, an item with KategoriID 5 and ägid 7
            ' is skipped.
            For Each k In List
                If k.KategoriID = id And k.ägid = ägid Then Return k

            Next
        End If

    End Function
    ''' <summary>
    ''' Compares upper-cased copies of both names, so "Hyra" finds "HYRA". A Nothing argument or a
    ''' Nothing Namn throws. With no match the result is Nothing.
    ''' </summary>
    Public Function GetObjektFromNamn(ByVal nm As String) As Kategori
        Dim k As Kategori
        For Each k In List
            If k.Namn.ToUpper = nm.ToUpper Then
                Return k
            End If
        Next
    End Function

    ''' <summary>
    ''' Index may range from 0 to Count. Later items shift up one place, so positions kept from Add
    ''' or IndexOf become stale.
    ''' </summary>
    Public Sub Insert(ByVal index As Integer, ByVal value As Kategori)
        List.Insert(index, value)
    End Sub


    ''' <summary>
    ''' Removes only the first equal item. The base collection throws ArgumentException when the
    ''' value is not present, so check with Contains first if that can happen.
    ''' </summary>
    Public Sub Remove(ByVal value As Kategori)
        List.Remove(value)
    End Sub


    Public Function Contains(ByVal value As Kategori) As Boolean
        Return (List.Contains(value))
    End Function

End Class

''' <summary>
''' Denna class stöder kodobjekten.
''' </summary>

Public Class KoderCollection
    Inherits System.Collections.CollectionBase

    Public Sub New()
        MyBase.New()
    End Sub


    ''' <summary>
    ''' Same typed wrapper as KategoriCollection, with the same index range and casting.
    ''' </summary>
    Default Public Property Item(ByVal index As Integer) As Koder
        Get
            Return CType(List(index), Koder)
        End Get
        Set(ByVal Value As Koder)
            List(index) = Value
        End Set
    End Property


    Public Function Add(ByVal value As Koder) As Integer
        Return (List.Add(value))
    End Function


    Public Function IndexOf(ByVal value As Koder) As Integer
        Return (List.IndexOf(value))
    End Function


    ''' <summary>
    ''' Only KodID is compared. The first match wins, and Nothing is returned when none matches.
    ''' </summary>
    Public Function GetObjektFromID(ByVal id As Long) As Koder
        Dim k As Koder
        For Each k In List
            If k.KodID = id Then Return k
        Next
    End Function

    Public Sub Insert(ByVal index As Integer, ByVal value As Koder)
        List.Insert(index, value)
    End Sub


    Public Sub Remove(ByVal value As Koder)
        List.Remove(value)
    End Sub


    Public Function Contains(ByVal value As Koder) As Boolean
        Return (List.Contains(value))
    End Function

End Class


Public Class kontraktsolution
    ''' <summary>
    ''' The name starts as an empty string, but the template path stays Nothing until it is set.
    ''' </summary>
    Dim mynamn As String = ""
    Dim mymallpath As String

    Public Property namn() As String
        Get
            Return mynamn
        End Get
        Set(ByVal Value As String)
            mynamn = Value
        End Set
    End Property
    Public Property mallpath() As String
        Get
            Return mymallpath
        End Get
        Set(ByVal Value As String)
            mymallpath = Value
        End Set
    End Property
End Class

Public Class kpi
    ''' <summary>
    ''' The year is kept as text, and lookups by year compare this exact string.
    ''' </summary>
    Public Property år() As String
        Get
            Return myår
        End Get
        Set(ByVal Value As String)
            myår = Value
        End Set
    End Property

    ''' <summary>
    ''' January, April, July and October each hold one Double value. Unset months read as 0.
    ''' </summary>
    Public Property jan() As Double
        Get
            Return myjanidx
        End Get
        Set(ByVal Value As Double)
            myjanidx = Value
        End Set
    End Property

    Public Property april() As Double
        Get
            Return myaprilidx
        End Get
        Set(ByVal Value As Double)
            myaprilidx = Value
        End Set
    End Property

    Public Property juli() As Double
        Get
            Return myjulidx
        End Get
        Set(ByVal Value As Double)
            myjulidx = Value
        End Set
    End Property

    Public Property okt() As Double
        Get
            Return myoktidx
        End Get
        Set(ByVal Value As Double)
            myoktidx = Value
        End Set
    End Property

    Dim myår As String = ""
    Dim myjanidx As Double
    Dim myaprilidx As Double
    Dim myjulidx As Double
    Dim myoktidx As Double
End Class

Public Class kpicoll
    Inherits System.Collections.CollectionBase

    Public Sub New()
        MyBase.New()
    End Sub


    Default Public Property Item(ByVal index As Integer) As kpital
        Get
            Return CType(List(index), kpital)
        End Get
        Set(ByVal Value As kpital)
            List(index) = Value
        End Set
    End Property


    Public Function Add(ByVal value As kpital) As Integer
        Return (List.Add(value))
    End Function


    Public Function IndexOf(ByVal value As kpital) As Integer
        Return (List.IndexOf(value))
    End Function


    ''' <summary>
    ''' Finds the first item whose år equals the given string, or returns Nothing. No trimming or
    ''' number parsing is done, so "2020 " will not match "2020".
    ''' </summary>
    Public Function GetObjektFromID(ByVal år As String) As kpital
        Dim k As kpital

        For Each k In List
            If k.år = år Then Return k
        Next
    End Function

    ''' <summary>
    ''' Inserting shifts later entries, which only changes order, since lookups go by year.
    ''' </summary>
    Public Sub Insert(ByVal index As Integer, ByVal value As kpital)
        List.Insert(index, value)
    End Sub


    Public Sub Remove(ByVal value As kpital)
        List.Remove(value)
    End Sub


    Public Function Contains(ByVal value As kpital) As Boolean
        Return (List.Contains(value))
    End Function

End Class
