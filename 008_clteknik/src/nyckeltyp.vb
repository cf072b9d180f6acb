' Holds a nyckeltyp, a named type that nyckel.typ refers to, and saves or deletes it in the
' Nyckeltyper table; a typed list is included for several of them. Save refuses to create a second
' type with an existing name, telling the user through a message box. After an insert it reads the
' generated id back from the new row.
Imports ADODB

Public Class nyckeltyp
    Private myid As Long
    Private mynamn As String = ""
    Private myskapadnär As String = ""
    Private myskapadav As Long
    Private mylåstav As Long

    ''' <summary>
    ''' Returning the name makes any text rendering of the object, such as an item in a list
    ''' control, show namn.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return Me.namn

    End Function
    Public Property id As Long
        Get
            Return myid
        End Get
        Set(ByVal VALUE As Long)
            myid = VALUE
        End Set
    End Property

    Public Property namn As String
        Get
            Return mynamn

        End Get
        Set(ByVal value As String)
            mynamn = value
        End Set
    End Property
    Public Property skapadnär As String
        Get
            Return myskapadnär

        End Get
        Set(ByVal value As String)
            myskapadnär = value
        End Set
    End Property
    Public Property skapadav As Long
        Get
            Return myskapadav
        End Get
        Set(ByVal value As Long)

            myskapadav = value

        End Set
    End Property
    Public Property låstav As Long
        Get
            Return mylåstav
        End Get
        Set(ByVal value As Long)
            mylåstav = value

        End Set
    End Property

    ''' <summary>
    ''' An id of 0 means the type is not yet stored, so it takes the insert branch after a name
    ''' check. Any other id updates only the Namn column, with no check that the new name is unique.
    ''' SkapadAv and SkapadNär come from the properties, so callers fill them before the first save.
    ''' </summary>
    Public Function Save(ByVal conn As ADODB.Connection) As Boolean
        Dim strsql As String = ""
        Dim rsntyp As ADODB.Recordset
        Try
            If id = 0 Then
                ' Single quotes are doubled so the name stays one SQL literal; for example,
                ' Källar'dörr is sent as 'Källar''dörr'.
                strsql = "SELECT * FROM Nyckeltyper WHERE [Namn]='" & Replace(Me.namn, "'", "''") & "';"
                rsntyp = New ADODB.Recordset
                rsntyp.Open(strsql, conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                ' No row has this name, so the lookup recordset is closed and the table is
                ' reopened for AddNew.
                If rsntyp.EOF Then
                    rsntyp.Close()
                    rsntyp = Nothing
                    strsql = "SELECT * FROM Nyckeltyper;"
                    rsntyp = New ADODB.Recordset
                    rsntyp.Open(strsql, conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)

                    rsntyp.AddNew()
                    rsntyp.Fields("Namn").Value = Me.namn
                    rsntyp.Fields("SkapadAv").Value = Me.skapadav
                    rsntyp.Fields("SkapadNär").Value = Me.skapadnär
                    rsntyp.Fields("LåstAv").Value = 0
                    rsntyp.Update()
                    ' The generated Nyckeltyp-ID is read from the new row, which stays current after Update.
                    Me.id = rsntyp.Fields("Nyckeltyp-ID").Value

                    rsntyp.Close()
                    rsntyp = Nothing
                    Return True
                Else
                    ' A duplicate name shows a modal dialog from this class itself and returns
                    ' False without writing anything.
                    MsgBox("Det finns redan en nyckeltyp med detta namn.", MsgBoxStyle.Critical, "Nyckeltypen finns redan")
                    Return False

                End If
            Else
                strsql = "SELECT * FROM Nyckeltyper WHERE [Nyckeltyp-ID]=" & Me.id & ";"
                rsntyp = New ADODB.Recordset
                rsntyp.Open(strsql, conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                If rsntyp.EOF = False Then
                    rsntyp.Fields("Namn").Value = Me.namn
                    rsntyp.Update()
                End If
                rsntyp.Close()
                rsntyp = Nothing
                Return True
            End If
        Catch ex As Exception
            ' Any pending AddNew or edit is cancelled before closing, so a failed Update does not
            ' leave a half-built row on the recordset.
            If rsntyp IsNot Nothing AndAlso rsntyp.State = ADODB.ObjectStateEnum.adStateOpen Then
                If rsntyp.EditMode <> ADODB.EditModeEnum.adEditNone Then rsntyp.CancelUpdate()
                rsntyp.Close()
            End If
            rsntyp = Nothing
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Returns True whether or not a row with this id existed, and False only on an exception.
    ''' </summary>
    Public Function Delete(ByVal conn As ADODB.Connection) As Boolean
        Dim strsql As String = ""
        Try
            strsql = "SELECT * FROM Nyckeltyper WHERE [Nyckeltyp-ID]=" & Me.id & ";"
            Dim rsntyp = New ADODB.Recordset
            rsntyp.Open(strsql, conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
            If rsntyp.EOF = False Then
                rsntyp.Delete(ADODB.AffectEnum.adAffectCurrent)
            End If
            rsntyp.Close()
            rsntyp = Nothing
            Return True
        Catch ex As Exception
            Return False
        End Try

    End Function

End Class
''' <summary>
''' Typed CollectionBase wrapper for nyckeltyp. GetObjektFromID scans in order and returns Nothing
''' when no id matches. IndexOf, Contains and Remove compare instances, since Equals is not
''' overridden.
''' </summary>
Public Class nyckeltypCollection
    Inherits CollectionBase

    Default Public Property Item(ByVal index As Integer) As nyckeltyp
        Get
            Return CType(List.Item(index), nyckeltyp)
        End Get
        Set(ByVal Value As nyckeltyp)
            List.Item(index) = Value
        End Set
    End Property

    Public Function Add(ByVal value As nyckeltyp) As Integer
        Return (List.Add(value))
    End Function

    Public Function IndexOf(ByVal value As nyckeltyp) As Integer
        Return (List.IndexOf(value))
    End Function

    Public Function GetObjektFromID(ByVal id As Long) As nyckeltyp
        For Each p As nyckeltyp In Me.List
            If p.id = id Then
                Return p
            End If
        Next
    End Function
    Public Sub Insert(ByVal index As Integer, ByVal value As nyckeltyp)
        List.Insert(index, value)
    End Sub

    Public Sub Remove(ByVal value As nyckeltyp)
        List.Remove(value)
    End Sub

    Public Function Contains(ByVal value As nyckeltyp) As Boolean
        Return (List.Contains(value))
    End Function


End Class
