' Keeps an ombyggnation record with its datum, beskrivning and förslag flag, and inserts or
' updates it in the Ombyggnation table. Save picks insert or update from id and reads the
' generated id back after inserting. ombyggnationsobjekt pairs two hyresobjekt references through
' a relation text under one ombyggnation. Neither objektcoll nor any ombyggnationsobjekt is
' written by Save.
Imports cl_skapa
Imports ADODB
Public Class ombyggnation
    Private mydatum As String = ""
    Private mybeskrivning As String = ""
    Private myid As Long
    Private myskapadnär As String = ""
    Private myskapadav As Long
    Private myobjekt As Collection
    Private myförslag As Boolean

    Public Property datum As String
        Get
            Return mydatum
        End Get
        Set(ByVal VALUE As String)
            mydatum = VALUE
        End Set
    End Property

    Public Property id As Long
        Get
            Return myid
        End Get
        Set(ByVal VALUE As Long)
            myid = VALUE
        End Set
    End Property
    Public Property förslag As Boolean
        Get
            Return myförslag
        End Get
        Set(ByVal VALUE As Boolean)
            myförslag = VALUE
        End Set
    End Property
    Public Property beskrivning As String
        Get
            Return mybeskrivning
        End Get
        Set(ByVal value As String)
            mybeskrivning = value
        End Set
    End Property
    ''' <summary>
    ''' An untyped Visual Basic Collection with no initializer, so it is Nothing until set; Save
    ''' neither reads nor writes it.
    ''' </summary>
    Public Property objektcoll As Collection
        Get
            Return myobjekt
        End Get
        Set(ByVal Value As Collection)
            myobjekt = Value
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
    ''' <summary>
    ''' An id of 0 inserts a row, and any other id updates the matching row if one exists. The
    ''' update rewrites Förslag, Datum and Beskrivning but leaves SkapadNär and SkapadAv as first
    ''' stored. False comes only from an exception, so an id with no matching row still gives True.
    ''' </summary>
    Public Function Save(ByVal conn As ADODB.Connection) As Boolean
        Dim rsmaterial As ADODB.Recordset = Nothing
        Try
            Dim strsql As String
            If id = 0 Then
                strsql = "SELECT * FROM Ombyggnation;"
                rsmaterial = New ADODB.Recordset
                rsmaterial.Open(strsql, conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)

                ' Datum and SkapadNär are stored as the strings held in the properties, with no
                ' formatting or checking here.
                rsmaterial.AddNew()
                rsmaterial.Fields("Förslag").Value = Me.förslag
                rsmaterial.Fields("Datum").Value = datum
                rsmaterial.Fields("Beskrivning").Value = beskrivning
                rsmaterial.Fields("SkapadNär").Value = skapadnär
                rsmaterial.Fields("SkapadAv").Value = skapadav
                rsmaterial.Update()
                ' The generated ID is read from the added row, which stays current after Update.
                id = rsmaterial.Fields("Ombyggnation-ID").Value
                rsmaterial.Close()
                rsmaterial = Nothing

            Else
                strsql = "SELECT * FROM Ombyggnation WHERE [Ombyggnation-ID]=" & Me.id & ";"
                rsmaterial = New ADODB.Recordset
                rsmaterial.Open(strsql, conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                ' A missing row is skipped and nothing is inserted in its place.
                If rsmaterial.EOF = False Then
                    rsmaterial.Fields("Förslag").Value = Me.förslag
                    rsmaterial.Fields("Datum").Value = datum
                    rsmaterial.Fields("Beskrivning").Value = beskrivning
                    rsmaterial.Update()
                End If

                rsmaterial.Close()
                rsmaterial = Nothing
            End If
            Return True
        Catch ex As Exception
            ' Cleanup runs in its own Try, so an error while cancelling or closing cannot escape
            ' and the method still returns False.
            Try
                If rsmaterial IsNot Nothing AndAlso rsmaterial.State = ADODB.ObjectStateEnum.adStateOpen Then
                    If rsmaterial.EditMode <> ADODB.EditModeEnum.adEditNone Then rsmaterial.CancelUpdate()
                    rsmaterial.Close()
                End If
            Catch
            End Try
            rsmaterial = Nothing
            Return False
        End Try
    End Function


End Class
''' <summary>
''' Links ho1 and ho2 through the relation text under one ombyggnation. It holds references only and
''' has no database code of its own.
''' </summary>
Public Class ombyggnationsobjekt
    Private myombygg As ombyggnation
    Private myho1 As cl_skapa.hyresobjekt
    Private myrel As String = ""
    Private myho2 As cl_skapa.hyresobjekt
    Public Property ombyggnation As ombyggnation
        Get
            Return myombygg
        End Get
        Set(ByVal VALUE As ombyggnation)
            myombygg = VALUE
        End Set
    End Property

    Public Property ho1 As cl_skapa.hyresobjekt
        Get
            Return myho1
        End Get
        Set(ByVal Value As cl_skapa.hyresobjekt)
            myho1 = Value
        End Set
    End Property
    Public Property relation As String
        Get
            Return myrel
        End Get
        Set(ByVal value As String)
            myrel = value
        End Set
    End Property
    Public Property ho2 As cl_skapa.hyresobjekt
        Get
            Return myho2

        End Get
        Set(ByVal Value As cl_skapa.hyresobjekt)
            myho2 = Value
        End Set
    End Property


End Class
