' Models an area that can belong to a parent area (ingåri) and contain sub-areas (bestårav), and
' stores it through ADODB in the Område and Områdestruktur tables. Save either updates the
' existing row and adds any missing parent-child link rows, or inserts a new row and reads back
' its generated ID. Refresh reloads the name from the database. områdescoll is the typed list used
' for sub-areas, with lookups by ID or by name. Both methods take the connection from the caller
' and never open or close it.
Imports ADODB

Public Class område
    Private myid As Long
    Private mynamn As String = "" 'As String
    Private myskapadnär As String = ""
    Private myskapadav As Long
    Private mylåstav As Long
    Private myomrcol As områdescoll = Nothing
    Private myingåri As område = Nothing
    ''' <summary>
    ''' Save writes this field on both paths, but Refresh does not read it back.
    ''' </summary>
    Public tamedpåintresseanmälan As Boolean = True

    Property Id() As Long
        Get
            Return myid
        End Get
        Set(ByVal Value As Long)
            myid = Value
        End Set
    End Property
    ''' <summary>
    ''' Sub-areas get a "+ " prefix. Namn "Norr" with a parent shows as "+ Norr", and without one as
    ''' "Norr".
    ''' </summary>
    Public Overrides Function ToString() As String
        If ingåri() Is Nothing Then Return Namn() Else Return "+ " & Namn
    End Function
    Property Namn() As String
        Get
            Return mynamn
        End Get
        Set(ByVal Value As String)
            mynamn = Value
        End Set
    End Property
    ''' <summary>
    ''' Always adds the "+ " prefix, whatever ingåri holds, unlike ToString.
    ''' </summary>
    Property ComboNamn() As String
        Get
            Return "+ " & mynamn
        End Get
        Set(ByVal Value As String)

        End Set
    End Property
    Property ingåri() As område
        Get
            Return myingåri
        End Get
        Set(ByVal Value As område)
            myingåri = Value
        End Set
    End Property
    Property bestårav() As områdescoll
        Get
            Return myomrcol
        End Get
        Set(ByVal Value As områdescoll)
            myomrcol = Value
        End Set
    End Property
    Property Skapadnär() As String
        Get
            Return myskapadnär
        End Get
        Set(ByVal Value As String)
            myskapadnär = Value
        End Set
    End Property
    Property SkapadAv() As Long
        Get
            Return myskapadav
        End Get
        Set(ByVal Value As Long)
            myskapadav = Value
        End Set
    End Property
    Property Låstav() As Long
        Get
            Return mylåstav
        End Get
        Set(ByVal Value As Long)
            mylåstav = Value
        End Set
    End Property
    Public Function Save(ByVal conn As ADODB.Connection) As Boolean
        Dim SQL As String = ""
        Dim rs As ADODB.Recordset = Nothing
        Dim ro As område

        Try
            ' An Id above zero means the row already exists. Zero or a negative Id takes the
            ' insert branch.
            If Id > 0 Then 'uppdatera
                SQL = "SELECT * FROM Område WHERE [Område-ID] = " & Id & ";"
                rs = New ADODB.Recordset
                rs.Open(SQL, conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                ' If no row has this Id, nothing is written and the method still returns True.
                If rs.EOF = False Then
                    rs.Fields("Namn").Value = Namn
                    rs.Fields("tamedpåintresseanmälan").Value = tamedpåintresseanmälan
                    ' Writing 0 to LåstAv on every save clears any lock marker stored on the row.
                    rs.Fields("LåstAv").Value = 0
                    rs.Update()
                End If
                rs.Close()
                rs = Nothing
                'delarna
                If bestårav Is Nothing = False Then
                    For Each ro In bestårav
                        SQL = "SELECT * FROM Områdestruktur WHERE [Område-ID1] = " & Id() & " AND [Område-ID2]=" & ro.Id & ";"
                        rs = New ADODB.Recordset
                        rs.Open(SQL, conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                        ' EOF means this parent-child pair is not linked yet. An existing link is
                        ' left unchanged, so saving twice adds no duplicate.
                        If rs.EOF = True Then
                            rs.AddNew()
                            rs.Fields("Område-ID1").Value = Id
                            rs.Fields("Område-ID2").Value = ro.Id
                            rs.Fields("SkapadNär").Value = Skapadnär
                            rs.Fields("SkapadAv").Value = SkapadAv
                            rs.Fields("LåstAv").Value = 0
                            rs.Update()
                        End If
                        rs.Close()
                        rs = Nothing
                    Next
                End If
            Else
                ' Ordering by Område-ID makes MoveLast after Update land on the highest ID, which
                ' is read back as the new row's Id. Sub-areas in bestårav are not linked on this
                ' path; a second Save, now with Id above zero, writes them.
                SQL = "SELECT * FROM Område ORDER BY [Område-ID];"
                rs = New ADODB.Recordset
                rs.Open(SQL, conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                rs.AddNew()
                rs.Fields("Namn").Value = Namn
                rs.Fields("tamedpåintresseanmälan").Value = tamedpåintresseanmälan
                rs.Fields("SkapadNär").Value = Skapadnär
                rs.Fields("SkapadAv").Value = SkapadAv
                rs.Fields("LåstAv").Value = 0
                rs.Update()
                rs.MoveLast()
                Id = rs.Fields("Område-ID").Value
                rs.Close()
                rs = Nothing

            End If
            Save = True
        Catch ex As Exception
            ' Any failure ends here, including one from rs.Open or from a missing column. The
            ' recordset goes to StängRecordset and False is returned. Rows already updated or
            ' added stay as they are.
            StängRecordset(rs)
            rs = Nothing
            Save = False
        End Try
    End Function

    ''' <summary>
    ''' Reloads only Namn for the current Id and sets Låstav to 0 in memory. tamedpåintresseanmälan,
    ''' Skapadnär and SkapadAv keep their in-memory values. Errors are caught and ignored, so the
    ''' caller gets no sign of a failed refresh.
    ''' </summary>
    Public Sub Refresh(ByVal conn As ADODB.Connection)
        Dim SQL As String = ""
        Dim rs As ADODB.Recordset

        Try
            SQL = "SELECT * FROM Område WHERE [Område-ID] = " & Id & ";"
            rs = New ADODB.Recordset
            rs.Open(SQL, conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
            If rs.EOF = False Then
                Namn = rs.Fields("Namn").Value
                Låstav = 0
            End If
            rs.Close()
            rs = Nothing
        Catch ex As Exception

        End Try
    End Sub


End Class
''' <summary>
''' Typed list of område over CollectionBase. Each member forwards to the inner List, and an index
''' outside 0 to Count-1 throws ArgumentOutOfRangeException.
''' </summary>
Public Class områdescoll
    Inherits CollectionBase

    Public Sub New()
        MyBase.New()
    End Sub

    Default Public Property Item(ByVal index As Integer) As område
        Get
            Return CType(Me.List.Item(index), område)
        End Get
        Set(ByVal Value As område)
            Me.List.Item(index) = Value
        End Set
    End Property

    Public Function Add(ByVal value As område) As Integer
        Return Me.List.Add(value)
    End Function

    Public Function IndexOf(ByVal value As område) As Integer
        Return Me.List.IndexOf(value)
    End Function

    ''' <summary>
    ''' Linear scan that returns the first area with a matching Id, or Nothing when none matches.
    ''' </summary>
    Public Function GetObjektFromID(ByVal id As Long) As område
        Dim r As område
        For Each r In Me.List
            If r.Id = id Then
                Return r
            End If
        Next
    End Function
    ''' <summary>
    ''' Compares the parameter id with Namn and returns the first equal entry, or Nothing.
    ''' </summary>
    Public Function GetObjektFromNamn(ByVal id As String) As område
        Dim r As område
        For Each r In Me.List
            If r.Namn = id Then
                Return r
            End If
        Next
    End Function

    Public Sub Insert(ByVal index As Integer, ByVal value As område)
        Me.List.Insert(index, value)
    End Sub

    Public Sub Remove(ByVal value As område)
        Me.List.Remove(value)
    End Sub

    Public Function Contains(ByVal value As område) As Boolean
        Return Me.List.Contains(value)
    End Function

End Class
