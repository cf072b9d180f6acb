' Wraps one ActiveReports SectionDocument with a fil name and a bs string in AVIReport. These are
' kept in AvireportColl, a CollectionBase whose members are all typed to AVIReport. fil starts as
' "" while bs reads Nothing until set.
Imports GrapeCity.ActiveReports.Document
Public Class AVIReport
    Private myavi As SectionDocument : Private myfil As String = "" : Private mybs As String
    Public Property avi() As SectionDocument
        Get
            avi = myavi
        End Get
        Set(ByVal Value As SectionDocument)
            myavi = Value
        End Set
    End Property
    Public Property bs() As String
        Get
            bs = mybs
        End Get
        Set(ByVal Value As String)
            mybs = Value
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

End Class
Public Class AvireportColl
    Inherits CollectionBase

    Public Default Property Item(ByVal index As Integer) As AVIReport
        Get
            ' Casts the stored element, and an index outside 0 to Count - 1 throws
            ' ArgumentOutOfRangeException.
            Item = CType(List(index), AVIReport)
        End Get
        Set(ByVal Value As AVIReport)
            List(index) = Value
        End Set
    End Property

    ''' <summary>
    ''' CollectionBase rejects Nothing here with ArgumentNullException, so every element read back
    ''' is an AVIReport.
    ''' </summary>
    Public Function Add(ByVal value As AVIReport) As Integer
        Add = List.Add(value)
    End Function

    Public Function IndexOf(ByVal value As AVIReport) As Integer
        IndexOf = List.IndexOf(value)
    End Function

    Public Sub Insert(ByVal index As Integer, ByVal value As AVIReport)
        List.Insert(index, value)
    End Sub

    Public Sub Remove(ByVal value As AVIReport)
        List.Remove(value)
    End Sub

    Public Function Contains(ByVal value As AVIReport) As Boolean
        Contains = List.Contains(value)
    End Function
End Class
