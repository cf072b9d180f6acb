''' <summary>
''' Holds one board member's contact details, role, owner ID and optional tenant link in memory, and
''' stores them in the Styrelse table over a caller-supplied ADODB connection. Save picks its path
''' from id: a positive id updates the matching row, otherwise a new row is appended and its
''' generated key is read back into id. Delete removes the row whose key equals id. Both methods
''' catch every exception, pass the recordset to StängRecordset and return False, so callers only
''' get a success flag.
''' </summary>
Public Class styrelsemedlem
    Sub New()
    End Sub
    ''' <summary>
    ''' Row key in Styrelse; zero or negative makes Save insert rather than update.
    ''' </summary>
    Private myid As Long
    Private mynamn As String = ""
    Private mytel As String = ""
    Private myroll As String = ""
    ''' <summary>
    ''' Optional tenant link; when Nothing, Save stores 0 in Hyresgäst-ID.
    ''' </summary>
    Private myhg As hyresgäst
    Private myepost As String = ""
    Private myägareid As Long = 0
    Private myadress As String = ""
    Private mypostnr As String = ""
    Private myort As String = ""
    ''' <summary>
    ''' Save does not read this field; inserted rows take their creation time from the clock
    ''' instead.
    ''' </summary>
    Private myskapadnär As String = ""
    Private myskapadav As Long
    Private mylåstav As Long
    Property id() As Long
        Get
            id = myid
        End Get
        Set(ByVal value As Long)
            myid = value
        End Set
    End Property
    Property ägareid() As Long
        Get
            ägareid = myägareid
        End Get
        Set(ByVal value As Long)
            myägareid = value
        End Set
    End Property
    Property adress() As String
        Get
            adress = myadress
        End Get
        Set(ByVal value As String)
            myadress = value
        End Set
    End Property
    Property postnr() As String
        Get
            postnr = mypostnr
        End Get
        Set(ByVal value As String)
            mypostnr = value
        End Set
    End Property
    Property ort() As String
        Get
            ort = myort
        End Get
        Set(ByVal value As String)
            myort = value
        End Set
    End Property

    Property namn() As String
        Get
            namn = mynamn
        End Get
        Set(ByVal value As String)
            mynamn = value
        End Set
    End Property
    Property telefon() As String
        Get
            telefon = mytel
        End Get
        Set(ByVal value As String)
            mytel = value
        End Set
    End Property
    Property epost() As String
        Get
            epost = myepost
        End Get
        Set(ByVal value As String)
            myepost = value
        End Set
    End Property
    Property roll() As String
        Get
            roll = myroll
        End Get
        Set(ByVal value As String)
            myroll = value
        End Set
    End Property
    Property ärhyresgäst() As hyresgäst
        Get
            ärhyresgäst = myhg
        End Get
        Set(ByVal value As hyresgäst)
            myhg = value
        End Set
    End Property
    Property skapadnär() As String
        Get
            skapadnär = myskapadnär
        End Get
        Set(ByVal value As String)
            myskapadnär = value
        End Set
    End Property
    Property skapadav() As Long
        Get
            skapadav = myskapadav
        End Get
        Set(ByVal value As Long)
            myskapadav = value
        End Set
    End Property
    Property låstav() As Long
        Get
            låstav = mylåstav
        End Get
        Set(ByVal value As Long)
            mylåstav = value
        End Set
    End Property
    ''' <summary>
    ''' Returns True whenever no exception occurs, including an update where no row matches id, in
    ''' which case nothing is written.
    ''' </summary>
    Public Function Save(ByVal conn As ADODB.Connection, ByVal prog As progsettings) As Boolean
        Dim SQLstr = ""
        Dim RS As ADODB.Recordset
        Try
            If id > 0 Then
                ' id is a Long, so the concatenated value is always numeric text.
                SQLstr = "SELECT * FROM Styrelse WHERE [Styrelse-ID] = " & id & ";"
                RS = New ADODB.Recordset
                ' A dynamic cursor with optimistic locking makes the recordset updatable, so field
                ' assignments followed by Update write straight to the table.
                RS.Open(SQLstr, conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                If RS.EOF = False Then
                    RS.Fields("Fastighetsägare-ID").Value = ägareid
                    ' Reset to 0 first so that clearing ärhyresgäst also clears a previously
                    ' stored tenant link.
                    RS.Fields("Hyresgäst-ID").Value = 0
                    If Not ärhyresgäst Is Nothing Then
                        RS.Fields("Hyresgäst-ID").Value = ärhyresgäst.HyresgästID
                    End If
                    RS.Fields("adress").Value = adress
                    RS.Fields("postnr").Value = postnr
                    RS.Fields("ort").Value = ort
                    RS.Fields("Namn").Value = namn
                    RS.Fields("telefon").Value = telefon
                    RS.Fields("epost").Value = epost
                    RS.Fields("uppgift").Value = roll
                    ' Every save writes 0 here; the låstav property is not used.
                    RS.Fields("Låstav").Value = 0
                    RS.Update()
                End If
                RS.Close()
                RS = Nothing
            Else
                ' The whole table is opened only to get an updatable recordset for AddNew.
                SQLstr = "SELECT * FROM Styrelse;"
                RS = New ADODB.Recordset
                RS.Open(SQLstr, conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                RS.AddNew()
                RS.Fields("Fastighetsägare-ID").Value = ägareid
                RS.Fields("Hyresgäst-ID").Value = 0
                If Not ärhyresgäst Is Nothing Then
                    RS.Fields("Hyresgäst-ID").Value = ärhyresgäst.HyresgästID
                End If
                RS.Fields("adress").Value = adress
                RS.Fields("postnr").Value = postnr
                RS.Fields("ort").Value = ort
                RS.Fields("Namn").Value = namn
                RS.Fields("telefon").Value = telefon
                RS.Fields("epost").Value = epost
                RS.Fields("uppgift").Value = roll
                ' The text depends on the current culture's short date and time formats, joined by
                ' one space.
                RS.Fields("SkapadNär").Value = Now.ToShortDateString & " " & Now.ToShortTimeString
                RS.Fields("SkapadAv").Value = 0
                ' SkapadAv stays 0 when no user is logged in.
                If Not prog.CurrentUser Is Nothing Then
                    RS.Fields("SkapadAv").Value = prog.CurrentUser.ID
                End If
                RS.Fields("Låstav").Value = 0
                RS.Update()
                ' The key is read back after Update so that a later Save on the same object
                ' updates this row instead of inserting a duplicate.
                id = CLng(RS.Fields("Styrelse-ID").Value)
                RS.MoveLast()
                RS.Close()
                RS = Nothing
            End If
            Return True
        Catch ex As Exception
            ' RS may still be Nothing if the failure came before the recordset was created.
            StängRecordset(RS)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Returns True only when a row with this id existed and was removed; no match or any exception
    ''' gives False.
    ''' </summary>
    Public Function Delete(ByVal conn As ADODB.Connection) As Boolean
        Dim SQLstr = ""
        Dim RS As ADODB.Recordset
        Dim deleted As Boolean = False
        Try
            SQLstr = "SELECT * FROM Styrelse WHERE [Styrelse-ID] = " & id & ";"
            RS = New ADODB.Recordset
            RS.Open(SQLstr, conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
            If RS.EOF = False Then
                ' adAffectCurrent limits the delete to the single row the query located.
                RS.Delete(ADODB.AffectEnum.adAffectCurrent)
                deleted = True
            End If
            RS.Close()
            RS = Nothing
            Return deleted
        Catch ex As Exception
            StängRecordset(RS)
            Return False
        End Try
    End Function

End Class
