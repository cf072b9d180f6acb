Imports ADODB

''' <summary>
''' An account of the chart of accounts (Kontoplan table: Konto-ID, Konto, Text, kst,
''' Fastighetsägare-ID, LåstAv), the same columns Fastägare.SaveEgna writes. f is the account
''' number; konto reads it under the name the accounting code uses.
''' </summary>
Public Class konto
    Public Property f As String = ""
    Public Property text As String = ""
    Public Property id As Long
    Public Property ägid As Long
    Public Property kst As Boolean

    Public Sub New()
    End Sub

    Public Sub New(ByVal aKonto As String, ByVal aText As String, ByVal aID As Long, ByVal aÄgid As Long, ByVal aKst As Boolean)
        f = If(aKonto, "")
        text = If(aText, "")
        id = aID
        ägid = aÄgid
        kst = aKst
    End Sub

    Public Property konto() As String
        Get
            Return f
        End Get
        Set(ByVal value As String)
            f = value
        End Set
    End Property

    Public Overrides Function ToString() As String
        Return f & " " & text
    End Function

    ''' <summary>Writes the account; a new one gets its Konto-ID. Returns False on an error.</summary>
    Public Function Save(ByVal conn As ADODB.Connection) As Boolean
        Try
            Dim rs As ADODB.Recordset = ÖppnaFörSparning(conn, "Kontoplan", "Konto-ID", id)
            rs.Fields("Konto").Value = f
            rs.Fields("Text").Value = text
            rs.Fields("kst").Value = kst
            rs.Fields("Fastighetsägare-ID").Value = ägid
            rs.Fields("LåstAv").Value = 0
            rs.Update()
            id = rs.Fields("Konto-ID").Value
            rs.Close()
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function
End Class

''' <summary>
''' A chart of accounts: the konto objects of one owner (or the shared chart).
''' </summary>
Public Class KontoColl
    Inherits System.Collections.CollectionBase

    Default Public Property Item(ByVal index As Integer) As konto
        Get
            Return CType(List(index), konto)
        End Get
        Set(ByVal Value As konto)
            List(index) = Value
        End Set
    End Property

    Public Function Add(ByVal value As konto) As Integer
        Return List.Add(value)
    End Function

    Public Sub Remove(ByVal value As konto)
        List.Remove(value)
    End Sub

    ''' <summary>The account with this account number, or Nothing.</summary>
    Public Function GetObjektFromkonto(ByVal kontonr As String) As konto
        For Each k As konto In List
            If k.f = kontonr Then Return k
        Next
        Return Nothing
    End Function

    ''' <summary>Reads the chart of accounts of owner ägid (0 = the shared chart), ordered by account number.</summary>
    Public Function Läsomkontoplan(ByVal conn As ADODB.Connection, ByVal ägid As Long) As KontoColl
        Dim ny As New KontoColl
        Dim rs As ADODB.Recordset = ÖppnaPost(conn, "SELECT * FROM Kontoplan WHERE [Fastighetsägare-ID] = ? ORDER BY Konto;", ägid)
        While Not rs.EOF
            ny.Add(New konto(Värde(rs.Fields("Konto"), ""), Värde(rs.Fields("Text"), ""), rs.Fields("Konto-ID").Value, ägid, Värde(rs.Fields("kst"), False)))
            rs.MoveNext()
        End While
        rs.Close()
        Return ny
    End Function
End Class
