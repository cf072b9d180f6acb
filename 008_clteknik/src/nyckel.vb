' Holds one nyckel record in memory and writes it to, or removes it from, the Nycklar table over
' an ADODB connection. A typed list is included for holding several of these records. Save either
' updates the row matching id or inserts a new row, then reads the generated id back so that a
' later call updates instead of inserting again. The recipient is stored as exactly one of three
' alternatives: a hyresgäst, an extkontakt, or a free-text name and number. Save keeps only that
' one, in both the row and the object.
Imports cl_skapa

Public Class nyckel
    Private myid As Long
    Private mytyp As nyckeltyp
    Private mymärk1 As String = ""
    Private mymärk2 As String = ""
    Private myskapadnär As String = ""
    Private myskapadav As Long = 0
    ''' <summary>
    ''' Issue and return dates are kept as text. The placeholder ____-__-__ marks a date that is not
    ''' set, and Save treats it like an empty string when deciding whether the nyckel is still
    ''' issued.
    ''' </summary>
    Private myutlämnaddatum As String = "____-__-__"
    Private myåterlämnad As String = "____-__-__"
    Private myborttappad As Boolean = False
    Private mylåstav As Long
    Private myutlavid As hyresgäst = Nothing
    Private myutlannanpersonnamn As String = ""
    Private myutlannanpersonnr As String
    Private myho As hyresobjekt
    Private myutlämnadav As String = ""
    Private myvisadleg As Boolean
    Public Property id As Long
        Get
            Return myid
        End Get
        Set(ByVal VALUE As Long)
            myid = VALUE
        End Set
    End Property
    Public Property hyresobjekt() As hyresobjekt
        Get
            Return myho
        End Get
        Set(ByVal Value As hyresobjekt)
            myho = Value
        End Set
    End Property
    Public Property typ As nyckeltyp
        Get
            Return mytyp
        End Get
        Set(ByVal VALUE As nyckeltyp)
            mytyp = VALUE
        End Set
    End Property
    Public Property utlämnadav As String
        Get
            Return myutlämnadav
        End Get
        Set(ByVal Value As String)
            myutlämnadav = Value
        End Set
    End Property
    Public Property visadleg As Boolean
        Get
            Return myvisadleg
        End Get
        Set(ByVal Value As Boolean)
            myvisadleg = Value
        End Set
    End Property
    Public Property märkning1 As String
        Get
            Return mymärk1

        End Get
        Set(ByVal value As String)
            mymärk1 = value
        End Set
    End Property
    Public Property märkning2 As String
        Get
            Return mymärk2

        End Get
        Set(ByVal value As String)
            mymärk2 = value
        End Set
    End Property
    Public Property utlämnad As String
        Get
            Return myutlämnaddatum

        End Get
        Set(ByVal value As String)
            myutlämnaddatum = value
        End Set
    End Property
    Public Property utlämnadtill As hyresgäst
        Get
            Return myutlavid
        End Get
        Set(ByVal value As hyresgäst)
            myutlavid = value
        End Set
    End Property
    Public Property utlämnadannanpersonnamn As String
        Get
            Return myutlannanpersonnamn
        End Get
        Set(ByVal value As String)
            myutlannanpersonnamn = value
        End Set
    End Property
    Public Property utlämnadannanpersonnr As String
        Get
            Return myutlannanpersonnr
        End Get
        Set(ByVal value As String)
            myutlannanpersonnr = value
        End Set
    End Property
    ''' <summary>
    ''' This is a public field rather than a property. Save sets it to Nothing when a hyresgäst is
    ''' set or the nyckel has a return date; otherwise Save uses its ID as the recipient.
    ''' </summary>
    Public utlämnadtillext As extkontakt = Nothing

    Public Property återlämnad As String
        Get
            Return myåterlämnad

        End Get
        Set(ByVal value As String)
            myåterlämnad = value
        End Set
    End Property
    Public Property borttappad As Boolean
        Get
            Return myborttappad
        End Get
        Set(ByVal Value As Boolean)
            myborttappad = Value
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
    ''' Count written to the antal column on both insert and update; it starts at 1.
    ''' </summary>
    Public antal As Integer = 1
    ''' <summary>
    ''' Returns True when the statements ran without an exception and False otherwise, so an update
    ''' whose id matches no row still returns True. With typ set to Nothing it returns False,
    ''' because typ.id throws inside the Try. The optional user only supplies SkapadAv when
    ''' inserting.
    ''' </summary>
    Public Function Save(conn As ADODB.Connection, Optional user As user = Nothing) As Boolean
        Dim strsql As String = ""
        Dim rsnyckel As ADODB.Recordset = Nothing
        Try
            ' Any positive id is treated as an existing row; zero or a negative value takes the
            ' insert branch.
            If id > 0 Then
                strsql = "SELECT * FROM Nycklar WHERE [Nyckel-ID] = " & id & ";"
                rsnyckel = New ADODB.Recordset
                rsnyckel.Open(strsql, conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                If rsnyckel.EOF = False Then
                    rsnyckel.Fields("Nyckeltyp-ID").Value = typ.id
                    rsnyckel.Fields("Märkning1").Value = märkning1
                    rsnyckel.Fields("Märkning2").Value = märkning2
                    rsnyckel.Fields("antal").Value = antal
                    ' Hyresobjekt-ID is reset to 0 first, so an object with no hyresobjekt has any
                    ' earlier link cleared in the row.
                    rsnyckel.Fields("Hyresobjekt-ID").Value = 0
                    If hyresobjekt IsNot Nothing Then
                        rsnyckel.Fields("Hyresobjekt-ID").Value = hyresobjekt.HyresobjektID
                    End If
                    rsnyckel.Fields("utlämnaddatum").Value = utlämnad
                    ' A Nothing return date also passes here, since VB compares Nothing equal to
                    ' an empty string. Precedence is hyresgäst, then extkontakt, then the
                    ' free-text fields. For example, with utlämnadtill Nothing and an extkontakt
                    ' whose ID is 7, the row gets utlämnadavextid 7 and utlämnadavid 0, both name
                    ' fields are blanked, and utlämnadtill stays Nothing.
                    If återlämnad = "" Or återlämnad = "____-__-__" Then
                        If utlämnadtill IsNot Nothing Then
                            rsnyckel.Fields("utlämnadavid").Value = utlämnadtill.HyresgästID
                            rsnyckel.Fields("utlämnadavextid").Value = 0
                            rsnyckel.Fields("utlämnadannanpersonnamn").Value = ""
                            rsnyckel.Fields("utlämnadannanpersonnr").Value = ""
                            ' Clearing the object as well as the row keeps memory matching what
                            ' was stored, so a later save cannot write a second recipient back.
                            Me.utlämnadannanpersonnamn = ""
                            Me.utlämnadannanpersonnr = ""
                            Me.utlämnadtillext = Nothing
                        ElseIf utlämnadtillext IsNot Nothing Then
                            rsnyckel.Fields("utlämnadavextid").Value = utlämnadtillext.ID
                            rsnyckel.Fields("utlämnadavid").Value = 0
                            rsnyckel.Fields("utlämnadannanpersonnamn").Value = ""
                            rsnyckel.Fields("utlämnadannanpersonnr").Value = ""
                            Me.utlämnadannanpersonnamn = ""
                            Me.utlämnadannanpersonnr = ""
                            Me.utlämnadtill = Nothing
                        Else
                            rsnyckel.Fields("utlämnadavid").Value = 0
                            rsnyckel.Fields("utlämnadavextid").Value = 0
                            rsnyckel.Fields("utlämnadannanpersonnamn").Value = utlämnadannanpersonnamn
                            rsnyckel.Fields("utlämnadannanpersonnr").Value = utlämnadannanpersonnr
                            Me.utlämnadtill = Nothing
                            Me.utlämnadtillext = Nothing
                        End If
                    Else
                        rsnyckel.Fields("utlämnadannanpersonnamn").Value = ""
                        rsnyckel.Fields("utlämnadannanpersonnr").Value = ""
                        rsnyckel.Fields("utlämnadavid").Value = 0
                        rsnyckel.Fields("utlämnadavextid").Value = 0
                        Me.utlämnadannanpersonnamn = ""
                        Me.utlämnadannanpersonnr = ""
                        Me.utlämnadtill = Nothing
                        Me.utlämnadtillext = Nothing
                    End If
                    rsnyckel.Fields("utlämnadav").Value = utlämnadav
                    rsnyckel.Fields("visadleg").Value = visadleg
                    rsnyckel.Fields("återlämnaddatum").Value = återlämnad
                    rsnyckel.Fields("borttappad").Value = borttappad
                    ' Låstav is written as 0 on every save, whatever the låstav property holds.
                    rsnyckel.Fields("Låstav").Value = 0
                    rsnyckel.Update()
                End If
                rsnyckel.Close()
                rsnyckel = Nothing
            Else
                ' The whole table is opened only to get an updatable recordset for AddNew; no
                ' existing row is read.
                strsql = "SELECT * FROM Nycklar;"
                rsnyckel = New ADODB.Recordset
                rsnyckel.Open(strsql, conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)

                rsnyckel.AddNew()
                rsnyckel.Fields("Nyckeltyp-ID").Value = typ.id
                rsnyckel.Fields("Märkning1").Value = märkning1
                rsnyckel.Fields("Märkning2").Value = märkning2
                rsnyckel.Fields("antal").Value = antal
                ' Unlike the update branch, the insert neither clears the object's unused
                ' recipient properties nor writes återlämnaddatum.
                rsnyckel.Fields("Hyresobjekt-ID").Value = 0
                rsnyckel.Fields("utlämnadavextid").Value = 0
                If hyresobjekt IsNot Nothing Then
                    rsnyckel.Fields("Hyresobjekt-ID").Value = hyresobjekt.HyresobjektID
                End If
                rsnyckel.Fields("utlämnaddatum").Value = utlämnad
                rsnyckel.Fields("utlämnadavid").Value = 0
                ' This follows the same precedence as the update branch. Both id columns were
                ' preset to 0, so each branch sets only its own column.
                If utlämnadtill IsNot Nothing Then
                    rsnyckel.Fields("utlämnadavid").Value = utlämnadtill.HyresgästID
                    rsnyckel.Fields("utlämnadannanpersonnamn").Value = ""
                    rsnyckel.Fields("utlämnadannanpersonnr").Value = ""
                ElseIf utlämnadtillext IsNot Nothing Then
                    rsnyckel.Fields("utlämnadavextid").Value = utlämnadtillext.ID
                    rsnyckel.Fields("utlämnadannanpersonnamn").Value = ""
                    rsnyckel.Fields("utlämnadannanpersonnr").Value = ""
                Else
                    rsnyckel.Fields("utlämnadannanpersonnamn").Value = utlämnadannanpersonnamn
                    rsnyckel.Fields("utlämnadannanpersonnr").Value = utlämnadannanpersonnr
                End If

                rsnyckel.Fields("utlämnadav").Value = utlämnadav
                rsnyckel.Fields("visadleg").Value = visadleg
                rsnyckel.Fields("borttappad").Value = borttappad
                ' SkapadNär and SkapadAv are set only on insert, and updates leave them untouched.
                ' The timestamp joins the short date and short time in the current culture's
                ' format.
                rsnyckel.Fields("SkapadNär").Value = Now.ToShortDateString & " " & Now.ToShortTimeString.ToString
                rsnyckel.Fields("SkapadAv").Value = 0
                If user IsNot Nothing Then rsnyckel.Fields("SkapadAv").Value = user.ID
                rsnyckel.Fields("Låstav").Value = 0

                rsnyckel.Update()
                ' The generated ID is read on this connection after Update.
                Dim rsid As ADODB.Recordset = conn.Execute("SELECT @@IDENTITY;")
                ' Storing the new id makes the next Save on this object take the update branch.
                id = rsid.Fields(0).Value
                rsid.Close()
                rsnyckel.Close()
                rsnyckel = Nothing
            End If
            Return True
        Catch ex As Exception
            ' The recordset passed here is still Nothing if the failure came before it was
            ' created.
            StängRecordset(rsnyckel)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Deletes the row whose Nyckel-ID equals id. Finding no row still returns True; only an
    ''' exception gives False. The object and its id are left unchanged.
    ''' </summary>
    Public Function Delete(ByVal conn As ADODB.Connection) As Boolean
        Dim strsql As String = ""
        Dim rssfiltyp As ADODB.Recordset = Nothing
        Try
            strsql = "SELECT * FROM Nycklar WHERE [Nyckel-ID] = " & id & ";"
            rssfiltyp = New ADODB.Recordset
            rssfiltyp.Open(strsql, conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
            If rssfiltyp.EOF = False Then
                rssfiltyp.Delete(ADODB.AffectEnum.adAffectCurrent)
            End If
            rssfiltyp.Close()
            rssfiltyp = Nothing
            Return True
        Catch ex As Exception
            StängRecordset(rssfiltyp)
            Return False
        End Try

    End Function
End Class
''' <summary>
''' Typed wrapper over CollectionBase that accepts and returns nyckel objects; storage is the
''' inherited List.
''' </summary>
Public Class NyckelCollection
    Inherits CollectionBase

    Default Public Property Item(ByVal index As Integer) As nyckel
        Get
            Return CType(List.Item(index), nyckel)
        End Get
        Set(ByVal Value As nyckel)
            List.Item(index) = Value
        End Set
    End Property

    Public Function Add(ByVal value As nyckel) As Integer
        Return (List.Add(value))
    End Function

    ''' <summary>
    ''' IndexOf, Contains and Remove compare with Equals, which nyckel does not override, so they
    ''' match the same instance rather than an object with the same id.
    ''' </summary>
    Public Function IndexOf(ByVal value As nyckel) As Integer
        Return (List.IndexOf(value))
    End Function

    ''' <summary>
    ''' A linear scan that returns the first entry whose id matches. When none matches, the function
    ''' ends without Return and yields Nothing, which callers must check. Unsaved entries all have
    ''' id 0, so looking up 0 returns the first of them.
    ''' </summary>
    Public Function GetObjektFromID(ByVal id As Long) As nyckel
        For Each p As nyckel In Me.List
            If p.id = id Then
                Return p
            End If
        Next
    End Function
    Public Sub Insert(ByVal index As Integer, ByVal value As nyckel)
        List.Insert(index, value)
    End Sub

    Public Sub Remove(ByVal value As nyckel)
        List.Remove(value)
    End Sub

    Public Function Contains(ByVal value As nyckel) As Boolean
        Return (List.Contains(value))
    End Function


End Class
