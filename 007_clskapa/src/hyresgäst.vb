' Holds one tenant in memory and stores it in the Hyresgäster table through ADODB recordsets
' opened on a connection the caller supplies. Save updates the row whose [Hyresgäst-ID] matches
' HyresgästID, or appends a new row when the ID is not positive and then copies the generated key
' back into the object. Refresh reloads part of the columns from that row, and Unlock sets the
' row's lock column to 0. Each method builds its SELECT by joining the numeric ID into the text
' and opens a dynamic recordset with optimistic locking, so HyresgästID must be set before Refresh
' or Unlock can find a row.
Imports cl_Help

Public Class hyresgäst
    Private MyHyresgästID As Long
    Private MyNamn As String = ""
    Private MyPersonnummer As String = ""
    Private MyHemtelefon As String = ""
    Private MyArbetstelefon As String = ""
    Private Myepost As String = ""
    Private myfax As String = ""
    Private MyAdress As HG_Adress
    Private Myanteckning As String = ""
    ''' <summary>
    ''' Kept only in memory: Refresh sets it to 0, and Save writes 0 to Låstav no matter what this
    ''' holds.
    ''' </summary>
    Private mylockedby As Long
    Private MyMobil As String = ""
    Private MyFöretag As Integer
    Private mynyanteckning As Boolean
    Private myatt As String = ""
    Private myskickaavipåepost As Boolean
    Private mybef As String = ""
    Private myag As ag
    Private mynodröj As Boolean
    Private myproc As Double
    Private myuppgift As String = "" 'används för att lagra tillfällig info...
    Private myforskott As forskott = Nothing
    ''' <summary>
    ''' Save writes this value to the database, but Refresh does not read it back, so a reloaded
    ''' object keeps whatever value it had before.
    ''' </summary>
    Public skyddadidentitet As Integer = 0
    Public skapadav As user = Nothing
    Public stödnivå As stödnivå = Nothing
    ''' <summary>
    ''' Save stores the upplagd, användarnamn and lösenord portal fields, but not hgportal_kod, and
    ''' Refresh reads none of them.
    ''' </summary>
    Public hgportal_upplagd As Boolean = False
    Public hgportal_användarnamn As String = ""
    Public hgportal_lösenord As String = ""
    Public hgportal_kod As String = ""
    Public motpart As String = ""
    Public betalamedag As Boolean
    ''' <summary>
    ''' The default applies until it is set. Save writes it, but Refresh does not reload it.
    ''' </summary>
    Public valtspråk As String = "Svenska"

    Public bgcinvoice_efakturaidentitet As String = "" 'addresskod
    ''' <summary>
    ''' When this is Nothing, an update stores Bank-ID 0, while an insert leaves Bank-ID unassigned.
    ''' </summary>
    Public bgcinvoice_efakturabank As efakturabank = Nothing
    ''' <summary>
    ''' Saved as given in both Save branches, with 19 as the starting value.
    ''' </summary>
    Public bgcinvoice_sekelsiffra As Integer = 19
    Public medlemsnummer As String = ""
    Public orgid As Long = 0

    ''' <summary>
    ''' When Nothing, Save does not touch Inter-ID, so on update the stored id remains.
    ''' </summary>
    Public bgcinvoice_intermediator As Intermediator
    Public gln As String = ""
    ''' <summary>
    ''' Sets only the name. HyresgästID stays 0, so the first Save call takes the insert branch.
    ''' </summary>
    Sub New(ByVal aName As String)
        Namn = aName
    End Sub

    ''' <summary>
    ''' Converting the object to a string gives the tenant name.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return Namn
    End Function
    Public Property attention() As String
        Get
            Return myatt
        End Get
        Set(ByVal value As String)
            myatt = value
        End Set
    End Property

    Public Property forskott() As forskott
        Get
            Return myforskott
        End Get
        Set(ByVal value As forskott)
            myforskott = value
        End Set
    End Property
    Public Property nodröj() As Boolean
        Get
            Return mynodröj
        End Get
        Set(ByVal value As Boolean)
            mynodröj = value
        End Set
    End Property
    Public Property andelsprocent() As Double
        Get
            Return myproc
        End Get
        Set(ByVal value As Double)
            myproc = value
        End Set
    End Property
    Public Property uppgift() As String
        Get
            Return myuppgift
        End Get
        Set(ByVal value As String)
            myuppgift = value
        End Set
    End Property
    Public Property autogiro() As ag
        Get
            Return myag
        End Get
        Set(ByVal value As ag)
            myag = value
        End Set
    End Property

    Public Property lockedby() As Long
        Get
            Return mylockedby
        End Get
        Set(ByVal value As Long)
            mylockedby = value
        End Set
    End Property
    Public Property befattning() As String
        Get
            Return mybef
        End Get
        Set(ByVal value As String)
            mybef = value
        End Set
    End Property

    Public Property anteckning() As String
        Get
            Return Myanteckning
        End Get
        Set(ByVal value As String)
            Myanteckning = value
        End Set
    End Property

    Public Property nyanteckning() As Boolean
        Get
            Return mynyanteckning
        End Get
        Set(ByVal value As Boolean)
            mynyanteckning = value
        End Set
    End Property

    Public Property Skickaavipåepost() As Boolean
        Get
            Return myskickaavipåepost
        End Get
        Set(ByVal value As Boolean)
            myskickaavipåepost = value
        End Set
    End Property
    ''' <summary>
    ''' A value of 0 or less marks a tenant that is not yet stored. Save's insert branch replaces it
    ''' with the key the database generated.
    ''' </summary>
    Public Property HyresgästID() As Long
        Get
            HyresgästID = MyHyresgästID
        End Get
        Set(ByVal Value As Long)
            MyHyresgästID = Value
        End Set
    End Property

    Public Property Personnummer() As String
        Get
            Personnummer = MyPersonnummer
        End Get
        Set(ByVal Value As String)
            MyPersonnummer = Value
        End Set
    End Property

    Public Property Namn() As String
        Get
            Namn = MyNamn
        End Get
        Set(ByVal Value As String)
            MyNamn = Value
        End Set
    End Property

    Public Property Hemtelefon() As String
        Get
            Hemtelefon = MyHemtelefon
        End Get
        Set(ByVal Value As String)
            MyHemtelefon = Value
        End Set
    End Property

    Public Property fax() As String
        Get
            Return myfax
        End Get
        Set(ByVal value As String)
            myfax = value
        End Set
    End Property

    Public Property Mobil() As String
        Get
            Mobil = MyMobil
        End Get
        Set(ByVal Value As String)
            MyMobil = Value
        End Set
    End Property

    Public Property Arbetstelefon() As String
        Get
            Arbetstelefon = MyArbetstelefon
        End Get
        Set(ByVal Value As String)
            MyArbetstelefon = Value
        End Set
    End Property

    Public Property epost() As String
        Get
            epost = Myepost
        End Get
        Set(ByVal Value As String)
            Myepost = Value
        End Set
    End Property

    Public Property Adress() As HG_Adress
        Get
            Adress = MyAdress
        End Get
        Set(ByVal Value As HG_Adress)
            MyAdress = Value
        End Set
    End Property

    Public Property Företag() As Integer
        Get
            Företag = MyFöretag
        End Get
        Set(ByVal Value As Integer)
            MyFöretag = Value
        End Set
    End Property

    ''' <summary>
    ''' Returns True whenever no exception occurs, including when the update branch finds no
    ''' matching row. On any exception it releases the recordset and returns False without
    ''' rethrowing.
    ''' </summary>
    Public Function Save(ByVal conn As ADODB.Connection) As Boolean
        Dim sSQL As String = ""
        Dim rs As ADODB.Recordset = Nothing
        Try
            If HyresgästID > 0 Then
                sSQL = "SELECT * FROM Hyresgäster WHERE [Hyresgäst-ID] = " & HyresgästID & ";"
                rs = New ADODB.Recordset
                rs.Open(sSQL, conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                ' With no matching row, nothing is written and the method still reaches Save =
                ' True.
                If rs.EOF = False Then
                    rs.Fields("gln").Value = gln
                    rs.Fields("Företag").Value = Företag
                    rs.Fields("Attention").Value = attention
                    rs.Fields("Namn").Value = Namn
                    rs.Fields("Personnummer").Value = Personnummer
                    rs.Fields("Telefon_hem").Value = Hemtelefon
                    rs.Fields("Telefon_arbete").Value = Arbetstelefon
                    rs.Fields("Mobil").Value = Mobil
                    rs.Fields("epost").Value = epost
                    rs.Fields("Nodröj").Value = nodröj
                    rs.Fields("Skickaavipåepost").Value = Skickaavipåepost
                    rs.Fields("skyddadidentitet").Value = skyddadidentitet
                    ' Every save writes 0 here, so storing a tenant also releases its lock.
                    rs.Fields("Låstav").Value = 0
                    rs.Fields("motpart").Value = Me.motpart
                    rs.Fields("valtspråk").Value = valtspråk
                    rs.Fields("hgportal_användarnamn").Value = hgportal_användarnamn
                    rs.Fields("hgportal_lösenord").Value = hgportal_lösenord
                    rs.Fields("hgportal_upplagd").Value = hgportal_upplagd
                    ' Bank-ID is reset first and then overwritten only when a bank is set, so
                    ' clearing the bank on the object also clears it in the row.
                    rs.Fields("Bank-ID").Value = 0
                    rs.Fields("bgcinvoice_sekelsiffra").Value = bgcinvoice_sekelsiffra
                    If Not bgcinvoice_efakturabank Is Nothing Then rs.Fields("Bank-ID").Value = bgcinvoice_efakturabank.id
                    rs.Fields("bgcinvoice_efakturaidentitet").Value = bgcinvoice_efakturaidentitet
                    ' Unlike Bank-ID, Inter-ID is not reset first, so setting the intermediator to
                    ' Nothing does not remove a stored id.
                    If Not Me.bgcinvoice_intermediator Is Nothing Then rs.Fields("Inter-ID").Value = Me.bgcinvoice_intermediator.id
                    rs.Update()
                End If
                rs.Close()
                rs = Nothing
                Save = True
            Else
                ' The whole table is opened only to get a recordset that AddNew can append to.
                ' Only the insert checks Personnummer length below.
                sSQL = "SELECT * FROM Hyresgäster ORDER BY [Hyresgäst-ID];"
                rs = New ADODB.Recordset
                rs.Open(sSQL, conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                rs.AddNew()
                rs.Fields("gln").Value = gln
                rs.Fields("Företag").Value = Företag
                rs.Fields("Attention").Value = attention
                rs.Fields("Namn").Value = Namn
                ' A number longer than 11 characters is not stored. The fixed literal goes in
                ' instead. For example, "19800101-1234" has 13 characters and is replaced, while
                ' "800101-1234" has 11 and is kept. The update branch writes Personnummer
                ' unchanged at any length.
                If Personnummer.Length > 11 Then
                    rs.Fields("Personnummer").Value = "121212-1212"
                Else
                    rs.Fields("Personnummer").Value = Personnummer
                End If
                rs.Fields("Telefon_hem").Value = Hemtelefon
                rs.Fields("Telefon_arbete").Value = Arbetstelefon
                rs.Fields("Mobil").Value = Mobil
                rs.Fields("epost").Value = epost
                rs.Fields("Nodröj").Value = nodröj
                rs.Fields("Skickaavipåepost").Value = Skickaavipåepost
                rs.Fields("skyddadidentitet").Value = skyddadidentitet
                rs.Fields("Låstav").Value = 0
                rs.Fields("motpart").Value = Me.motpart
                rs.Fields("valtspråk").Value = valtspråk
                rs.Fields("hgportal_användarnamn").Value = hgportal_användarnamn
                rs.Fields("hgportal_lösenord").Value = hgportal_lösenord
                rs.Fields("hgportal_upplagd").Value = hgportal_upplagd
                rs.Fields("bgcinvoice_sekelsiffra").Value = bgcinvoice_sekelsiffra
                If Not bgcinvoice_efakturabank Is Nothing Then rs.Fields("Bank-ID").Value = bgcinvoice_efakturabank.id
                rs.Fields("bgcinvoice_efakturaidentitet").Value = bgcinvoice_efakturaidentitet
                If Not Me.bgcinvoice_intermediator Is Nothing Then rs.Fields("Inter-ID").Value = Me.bgcinvoice_intermediator.id
                rs.Update()
                ' Reads the key from the current record after Update, which relies on the provider
                ' filling in the generated ID on the newly added row.
                HyresgästID = CLng(rs.Fields("Hyresgäst-ID").Value)
                rs.Close()
                rs = Nothing
                Save = True
            End If
        Catch ex As Exception
            ' The recordset may still be Nothing if the failure came before it was created, so
            ' cleanup goes through this helper and not rs.Close.
            StängRecordset(rs)
            Save = False
        End Try
    End Function
    ''' <summary>
    ''' Reloads only gln, Företag, attention, name, personnummer, phones, motpart, e-mail, Nodröj
    ''' and Skickaavipåepost. All other members keep their in-memory values. If no row matches, the
    ''' object is left unchanged. Errors are rethrown after cleanup, so a Null in any of these
    ''' columns makes the CStr, CInt or CBool conversion throw to the caller.
    ''' </summary>
    Public Sub Refresh(ByVal conn As ADODB.Connection)
        Dim sSQL As String = ""
        Dim rs As ADODB.Recordset = Nothing
        Try
            sSQL = "SELECT * FROM Hyresgäster WHERE [Hyresgäst-ID] = " & HyresgästID & ";"
            rs = New ADODB.Recordset
            rs.Open(sSQL, conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
            If rs.EOF = False Then
                Me.gln = CStr(rs.Fields("gln").Value)
                Me.Företag = CInt(rs.Fields("Företag").Value)
                Me.attention = CStr(rs.Fields("Attention").Value)
                Me.Namn = CStr(rs.Fields("Namn").Value)
                Me.Personnummer = CStr(rs.Fields("Personnummer").Value)
                Me.Hemtelefon = CStr(rs.Fields("Telefon_hem").Value)
                Me.Arbetstelefon = CStr(rs.Fields("Telefon_arbete").Value)
                Me.motpart = CStr(rs.Fields("motpart").Value)
                Me.Mobil = CStr(rs.Fields("Mobil").Value)
                Me.epost = CStr(rs.Fields("epost").Value)
                Me.motpart = CStr(rs.Fields("motpart").Value)
                Me.nodröj = CBool(rs.Fields("Nodröj").Value)
                Me.Skickaavipåepost = CBool(rs.Fields("Skickaavipåepost").Value)
                ' Resets the lock only on the object. The database column is not changed here.
                Me.lockedby = 0

            End If
            rs.Close()
            rs = Nothing
        Catch ex As Exception
            StängRecordset(rs)
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Writes 0 to LåstAv for the row with this ID. Any exception is caught and ignored, so the
    ''' caller cannot tell whether the unlock happened.
    ''' </summary>
    Public Sub Unlock(ByVal conn As ADODB.Connection)
        Dim sSQL As String = ""
        Try
            sSQL = "SELECT * FROM Hyresgäster WHERE [Hyresgäst-ID] = " & HyresgästID & ";"
            Dim rs As ADODB.Recordset
            rs = New ADODB.Recordset
            rs.Open(sSQL, conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
            If rs.EOF = False Then
                rs.Fields("LåstAv").Value = 0
                rs.Update()
            End If
            rs.Close()
            rs = Nothing
        Catch ex As Exception
        End Try
    End Sub
End Class
