Imports Rapporter
Imports cl_skapa
Imports System.Windows.Forms

Public Class AgreementListReport
    Implements RapportData.IRapportData

    ''' <summary>
    ''' Starts True, so direct calls to Print_Avt show message boxes; GetRapport overwrites it with
    ''' its showmess argument on each call.
    ''' </summary>
    Private visamess As Boolean = True
    Private myprog As progsettings
    ''' <summary>
    ''' Created once by GetRapportSelektering and kept for the object's lifetime; GetRapport depends
    ''' on it being set.
    ''' </summary>
    Private myselektering As Selkontroll
    Private connobj As ADODB.Connection
    Private myavtcol As AvtalCollection
    Private myver As String
    Private mysteg As Integer
    Private mytf As Boolean
    Private mynyckel As String = ""
    Private mybrf As Boolean

    ''' <summary>
    ''' Returns Nothing both when no rows match and when any exception occurs, so callers cannot
    ''' tell the two cases apart. A null owner lists every owner, filtered by access when a
    ''' current user is set.
    ''' </summary>
    Public Function Print_Avt(ByVal äg As Fastägare, ByVal repdat As Rapportdatum, ByVal avtcol As AvtalCollection) As GrapeCity.ActiveReports.SectionReport
        Dim strSQL As String = ""
        Dim rs As ADODB.Recordset = Nothing
        Try
            'Här skriver du in din SQL-sträng som kommer att ligga till grund för rapporten

            strSQL = "SELECT Fastigheter.[Fastighets-ID], Fastigheter.[Fastighetsägare-ID], Fastighetsägare.Namn AS ÄGNamn, Fastigheter.Fastighetsnummer, Fastigheter.Fastighetsnamn, Hyresobjekt.[HyresObjekt-ID], Hyresobjekt.Namn AS HONamn, Hyresobjekt.Storlek, HyresobjektTyper.TypNamn"
            strSQL = strSQL & " FROM ((Fastigheter INNER JOIN Hyresobjekt ON Fastigheter.[Fastighets-ID] = Hyresobjekt.[Fastighets-ID]) INNER JOIN Fastighetsägare ON Fastigheter.[Fastighetsägare-ID] = Fastighetsägare.[Fastighetsägare-ID]) INNER JOIN HyresobjektTyper ON Hyresobjekt.[HyresobjektTyp-ID] = HyresobjektTyper.[HyresobjektTyp-ID]"
            strSQL = strSQL & " ORDER BY Fastigheter.[Fastighetsägare-ID], Fastigheter.Fastighetsnummer, Hyresobjekt.Namn;"
            ' The access-filtered branches below are chosen whenever a current user exists,
            ' regardless of the owner; the owner filter alone applies only when there is no
            ' current user.
            If Not äg Is Nothing OrElse Not progsettings.CurrentUser Is Nothing Then
                If Not progsettings.CurrentUser Is Nothing Then
                    ' An owner ID of -1 is handled the same as no owner. For example, owner 5 and
                    ' user 3 give only rows of owner 5 where user 3 has an access row with Åtkomst
                    ' equal to -1; if that row is missing, the result is empty.
                    If Not äg Is Nothing AndAlso Not äg.ID = -1 Then
                        strSQL = "SELECT Fastigheter.[Fastighets-ID], Fastigheter.[Fastighetsägare-ID], Fastighetsägare.Namn AS ÄGNamn, Fastigheter.Fastighetsnummer, Fastigheter.Fastighetsnamn, Hyresobjekt.[HyresObjekt-ID], Hyresobjekt.Namn AS HONamn, Hyresobjekt.Storlek, HyresobjektTyper.TypNamn, AnvÅtkomst.[Användar-ID], AnvÅtkomst.Åtkomst"
                        strSQL = strSQL & " FROM (((Fastigheter INNER JOIN Hyresobjekt ON Fastigheter.[Fastighets-ID] = Hyresobjekt.[Fastighets-ID]) INNER JOIN Fastighetsägare ON Fastigheter.[Fastighetsägare-ID] = Fastighetsägare.[Fastighetsägare-ID]) INNER JOIN HyresobjektTyper ON Hyresobjekt.[HyresobjektTyp-ID] = HyresobjektTyper.[HyresobjektTyp-ID]) INNER JOIN AnvÅtkomst ON Fastighetsägare.[Fastighetsägare-ID] = AnvÅtkomst.[Fastighetsägare-ID]"
                        ' The IDs are concatenated straight into the SQL text as numbers, so the
                        ' string must be rebuilt for each call.
                        strSQL = strSQL & " WHERE (((Fastighetsägare.[Fastighetsägare-ID])=" & äg.ID & ") AND ((AnvÅtkomst.[Användar-ID])=" & progsettings.CurrentUser.ID & ") AND ((AnvÅtkomst.Åtkomst)=-1))"
                        strSQL = strSQL & " ORDER BY Fastigheter.[Fastighetsägare-ID], Fastigheter.Fastighetsnummer, Hyresobjekt.Namn;"
                    Else
                        strSQL = "SELECT Fastigheter.[Fastighets-ID], Fastigheter.[Fastighetsägare-ID], Fastighetsägare.Namn AS ÄGNamn, Fastigheter.Fastighetsnummer, Fastigheter.Fastighetsnamn, Hyresobjekt.[HyresObjekt-ID], Hyresobjekt.Namn AS HONamn, Hyresobjekt.Storlek, HyresobjektTyper.TypNamn, AnvÅtkomst.[Användar-ID], AnvÅtkomst.Åtkomst"
                        strSQL = strSQL & " FROM (((Fastigheter INNER JOIN Hyresobjekt ON Fastigheter.[Fastighets-ID] = Hyresobjekt.[Fastighets-ID]) INNER JOIN Fastighetsägare ON Fastigheter.[Fastighetsägare-ID] = Fastighetsägare.[Fastighetsägare-ID]) INNER JOIN HyresobjektTyper ON Hyresobjekt.[HyresobjektTyp-ID] = HyresobjektTyper.[HyresobjektTyp-ID]) INNER JOIN AnvÅtkomst ON Fastighetsägare.[Fastighetsägare-ID] = AnvÅtkomst.[Fastighetsägare-ID]"
                        strSQL = strSQL & " WHERE (((AnvÅtkomst.[Användar-ID])=" & progsettings.CurrentUser.ID & ") AND ((AnvÅtkomst.Åtkomst)=-1))"
                        strSQL = strSQL & " ORDER BY Fastigheter.[Fastighetsägare-ID], Fastigheter.Fastighetsnummer, Hyresobjekt.Namn;"
                    End If
                Else
                    ' Reached only when a current user is Nothing and the outer test passed, which
                    ' means äg is not Nothing here, so reading äg.ID is reached only with an owner
                    ' present.
                    If Not äg.ID = -1 Then
                        strSQL = "SELECT Fastigheter.[Fastighets-ID], Fastigheter.[Fastighetsägare-ID], Fastighetsägare.Namn AS ÄGNamn, Fastigheter.Fastighetsnummer, Fastigheter.Fastighetsnamn, Hyresobjekt.[HyresObjekt-ID], Hyresobjekt.Namn AS HONamn, Hyresobjekt.Storlek, HyresobjektTyper.TypNamn"
                        strSQL = strSQL & " FROM ((Fastigheter INNER JOIN Hyresobjekt ON Fastigheter.[Fastighets-ID] = Hyresobjekt.[Fastighets-ID]) INNER JOIN Fastighetsägare ON Fastigheter.[Fastighetsägare-ID] = Fastighetsägare.[Fastighetsägare-ID]) INNER JOIN HyresobjektTyper ON Hyresobjekt.[HyresobjektTyp-ID] = HyresobjektTyper.[HyresobjektTyp-ID]"
                        strSQL = strSQL & " WHERE ((Fastighetsägare.[Fastighetsägare-ID])=" & äg.ID & ")"
                        strSQL = strSQL & " ORDER BY Fastigheter.[Fastighetsägare-ID], Fastigheter.Fastighetsnummer, Hyresobjekt.Namn;"
                    Else
                        strSQL = "SELECT Fastigheter.[Fastighets-ID], Fastigheter.[Fastighetsägare-ID], Fastighetsägare.Namn AS ÄGNamn, Fastigheter.Fastighetsnummer, Fastigheter.Fastighetsnamn, Hyresobjekt.[HyresObjekt-ID], Hyresobjekt.Namn AS HONamn, Hyresobjekt.Storlek, HyresobjektTyper.TypNamn"
                        strSQL = strSQL & " FROM ((Fastigheter INNER JOIN Hyresobjekt ON Fastigheter.[Fastighets-ID] = Hyresobjekt.[Fastighets-ID]) INNER JOIN Fastighetsägare ON Fastigheter.[Fastighetsägare-ID] = Fastighetsägare.[Fastighetsägare-ID]) INNER JOIN HyresobjektTyper ON Hyresobjekt.[HyresobjektTyp-ID] = HyresobjektTyper.[HyresobjektTyp-ID]"
                        strSQL = strSQL & " ORDER BY Fastigheter.[Fastighetsägare-ID], Fastigheter.Fastighetsnummer, Hyresobjekt.Namn;"
                    End If
                End If

            End If

            ' The ADODB recordset serves only to test whether any row matches; the report data
            ' itself is read again through OleDb below.
            rs = New ADODB.Recordset
            'Här öppnar du din ADODB.Recordset med din SQL-sträng och din anslutning
            rs.Open(strSQL, Conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)

            ' Opening on an empty result leaves EOF True at once, which leads to the no-data
            ' message path instead of building an empty report.
            If rs.EOF = False Then
                'Här skapar du din rapport
                Dim myconn As New System.Data.OleDb.OleDbConnection(Conn.ConnectionString)
                ' Uses the ADODB connection's string to run the same SQL through an
                ' OleDbDataAdapter; Fill opens and closes this connection itself.
                Dim myda As New System.Data.OleDb.OleDbDataAdapter(strSQL, myconn)
                Dim myds As New System.Data.DataSet
                myda.Fill(myds)

                ' The report receives the ADODB connection as well as the DataSet.
                Dim myrpt As New Rpt_Alrivel
                myrpt.Conn = Conn
                ' The report gets the avtcol parameter.
                myrpt.Avtcol = avtcol
                myrpt.datum = repdat
                myrpt.progversion = myver
                myrpt.DataSource = myds
                ' Fill puts the result in a single table, so the report binds to the first table
                ' by its generated name.
                myrpt.DataMember = myds.Tables(0).TableName
                ' Run generates the pages before returning, so the caller gets a finished document
                ' to show or print.
                myrpt.Run()
                Return myrpt
            Else
                If visamess = True Then
                    MsgBox("Det finns inget att skriva ut för angivna kriterier.", MsgBoxStyle.Information, "Skriv ut")
                End If
                ' The caller gets Nothing here, as it does in the exception path, even with
                ' messages turned off.
                Return Nothing
            End If
        Catch ex As Exception
            If visamess = True Then
                MsgBox("Ett fel uppstod när rapporten skulle skrivas ut.", MsgBoxStyle.Critical, "Skriv ut")
            End If
            Return Nothing
        Finally
            ' If rs.Open threw, the recordset is not open, so the state check stops Close from
            ' being called on an unopened recordset.
            If Not rs Is Nothing AndAlso rs.State = ADODB.ObjectStateEnum.adStateOpen Then
                rs.Close()
            End If
        End Try

    End Function

    ''' <summary>
    ''' Set by both GetRapportSelektering and GetRapport from their conn arguments, so the last
    ''' connection passed is the one Print_Avt uses.
    ''' </summary>
    Public Property Conn() As ADODB.Connection Implements RapportData.IRapportData.Conn
        Get
            Return connobj
        End Get
        Set(ByVal Value As ADODB.Connection)
            connobj = Value
        End Set
    End Property

    ''' <summary>
    ''' The selection argument is not read here.
    ''' </summary>
    Public Function GetRapportSelektering(conn As ADODB.Connection, Optional selektion As String = "") As Control Implements RapportData.IRapportData.GetRapportSelektering
        Me.Conn = conn
        ' Later calls return the same control without calling Populate again, even when a
        ' different connection is passed.
        If myselektering Is Nothing Then
            'skapa selektering
            myselektering = New Selkontroll
            ' progsettings must be assigned before the first call, because the control copies the
            ' value at creation time.
            myselektering.progsettings = Me.progsettings
            myselektering.Populate(conn)
        End If
        Return myselektering
    End Function

    Public ReadOnly Property RapportBeskrivning() As String Implements RapportData.IRapportData.RapportBeskrivning
        Get
            Return "Visar information om avtal för angivet datum."
        End Get
    End Property

    Public ReadOnly Property Rapportnamn() As String Implements RapportData.IRapportData.Rapportnamn
        Get
            Return "Avtalslista"
        End Get
    End Property

    Public Property Avtcol() As AvtalCollection Implements RapportData.IRapportData.Avtcol
        Get
            Return myavtcol
        End Get
        Set(ByVal Value As AvtalCollection)
            myavtcol = Value
        End Set
    End Property

    ''' <summary>
    ''' Both the connection and the message flag are stored on the object, so they carry over into
    ''' any later direct Print_Avt call.
    ''' </summary>
    Public Function GetRapport(conn As ADODB.Connection, Optional ByVal showmess As Boolean = True) As GrapeCity.ActiveReports.SectionReport Implements RapportData.IRapportData.GetRapport
        Me.Conn = conn
        visamess = showmess
        ' Returns Nothing until GetRapportSelektering has created the control. An empty owner
        ' selection reaches Print_Avt as Nothing, which means all owners the current user may see.
        If Not myselektering Is Nothing Then
            ' The combo box's SelectedItem is passed as the owner and the control's period as the
            ' report date, together with whatever Avtcol currently holds.
            Return Print_Avt(myselektering.ComboBox1.SelectedItem, myselektering.period, Avtcol)
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' The getter always returns the same fixed string; a value assigned through the setter is
    ''' stored but never returned.
    ''' </summary>
    Public Property nyckel() As String Implements RapportData.IRapportData.nyckel
        Get
            Return "ALRIVEL20080303"
        End Get
        Set(ByVal Value As String)
            mynyckel = Value
        End Set
    End Property

    Public Property version() As String Implements RapportData.IRapportData.version
        Get
            Return myver
        End Get
        Set(ByVal Value As String)
            myver = Value
        End Set
    End Property

    ''' <summary>
    ''' Always reports 1 to the framework, whatever value was assigned.
    ''' </summary>
    Public Property stegversion() As Integer Implements RapportData.IRapportData.stegversion
        Get
            Return 1
        End Get
        Set(ByVal Value As Integer)
            mysteg = Value
        End Set
    End Property

    ''' <summary>
    ''' Always reads False; the setter only records the assigned value in mytf.
    ''' </summary>
    Public Property tf() As Boolean Implements RapportData.IRapportData.tf
        Get
            Return False
        End Get
        Set(ByVal Value As Boolean)
            mytf = Value
        End Set
    End Property

    Public Property progsettings() As progsettings Implements RapportData.IRapportData.progsettings
        Get
            Return myprog
        End Get
        Set(ByVal Value As progsettings)
            myprog = Value
        End Set
    End Property

    ''' <summary>
    ''' Always reads False; the setter only records the assigned value in mybrf.
    ''' </summary>
    Public Property brf() As Boolean Implements RapportData.IRapportData.brf
        Get
            Return False
        End Get
        Set(ByVal Value As Boolean)
            mybrf = Value
        End Set
    End Property

    Public Property rapportinfo() As reportdata Implements RapportData.IRapportData.rapportinfo
        Get
            Throw New NotImplementedException
        End Get
        Set(ByVal value As reportdata)
            Throw New NotImplementedException
        End Set
    End Property

    Public Function PrintRapport(ByVal conn As ADODB.Connection, ByVal sqlexp As String, ByVal dat As String, ByVal from As String, ByVal tom As String, selektion As String) As String Implements RapportData.IRapportData.PrintRapport
        'Används ej
    End Function

End Class
