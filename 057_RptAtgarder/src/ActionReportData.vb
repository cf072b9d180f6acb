' Builds and runs the Åtgärder report over rental units and the actions recorded on them. It can
' run interactively or from a saved schedule row. GetRapportSelektering creates the selection
' control once. GetRapport reads that control's radio buttons and combo boxes and passes owners,
' properties or a single unit to Print_Åtgärder. Print_Åtgärder assembles the SQL, records it with
' its date range and selection strings in the shared progsettings, and then fills and runs the
' report unless an auto-report is being set up. PrintRapport loads an AutoGenRapporter row by id,
' moves the dates in its saved SQL to the current period, delivers the result by e-mail, printer
' or portal, and advances the row's next run date; both paths hand progsettings, Avtcol and
' version from this object to the report.
Imports Rapporter.RapportData
Imports GrapeCity.ActiveReports.Export.Pdf.Section
Imports GrapeCity.ActiveReports
Imports System.IO
Imports System.Reflection

''' <summary>
''' Report provider for the Åtgärder report, reached through IRapportData, so the host program only
''' works with the interface members below.
''' </summary>
Public Class ActionReportData
    Implements IRapportData
    ''' <summary>
    ''' Shared settings object behind the progsettings property; it is handed to the selection
    ''' control and to each report, and Print_Åtgärder writes the current selection and query into
    ''' it.
    ''' </summary>
    Private myprog As cl_skapa.progsettings
    ''' <summary>
    ''' Created on the first GetRapportSelektering call and reused afterwards; GetRapport returns
    ''' Nothing while it is still Nothing.
    ''' </summary>
    Private myselektering As Selkontroll
    Private connobj As ADODB.Connection
    ''' <summary>
    ''' Backing field of Avtcol; both report paths pass this collection to the Åtgärder report.
    ''' </summary>
    Private myavtcol As cl_skapa.AvtalCollection
    ''' <summary>
    ''' Backing field of version; it reaches the report as progversion.
    ''' </summary>
    Private myver As String
    Private mysteg As Integer
    Private mytf As Boolean
    ''' <summary>
    ''' Backing field of nyckel.
    ''' </summary>
    Private mynyckel As String
    Private mybrf As Boolean

    Public Sub New()
        ' Gives nyckel an empty string, not Nothing, until a caller sets it.
        mynyckel = ""
    End Sub

    ''' <summary>
    ''' Exactly one selection is used, tested in this order: owners, then properties, then a single
    ''' rental unit. The method returns Nothing after showing a message when the selection is empty,
    ''' when no rows match, or on any error. In auto-report mode it also returns Nothing, once the
    ''' query has been stored. The avtcol argument is not read; the report receives Me.Avtcol.
    ''' </summary>
    Public Function Print_Åtgärder(ByVal ägcoll As cl_skapa.ÄGCollection, ByVal fastcoll As cl_skapa.FastCollection, ByVal ho As cl_skapa.hyresobjekt, ByVal åkcoll As cl_skapa.planåtgkodColl, ByVal visa As Integer, ByVal repdat As Rapporter.Rapportdatum, ByVal avtcol As cl_skapa.AvtalCollection) As GrapeCity.ActiveReports.SectionReport
        Dim SQLString As String = ""
        Dim myRecordSet As ADODB.Recordset
        Dim myÄgare As cl_skapa.Fastägare = Nothing
        Dim myFastighet As cl_skapa.Fastighet = Nothing
        ' The report instance is returned only when the query yields rows and every property
        ' assignment succeeds.
        Dim Rapport As New Åtgärder
        Dim crtext As String = vbCrLf
        ' Receives the actual report rows, filled through OleDb from the same SQL that the ADODB
        ' recordset only checks for emptiness.
        Dim myds As DataSet = New DataSet
        ' Maps the combo box index to the Utförd filter. Index 0 becomes the sentinel 99, meaning
        ' no filter; index 1 becomes -1; any other index becomes 0. For example, index 2 produces
        ' "AND Åtgärder.Utförd = 0". The mapped value, not the index, is later given to the
        ' report.
        If visa = 0 Then
            visa = 99
        ElseIf visa = 1 Then
            visa = -1
        Else
            visa = 0
        End If
        Try
            ' A non-null owner collection wins even if fastcoll is also set, and an empty one
            ' stops the report. If both collections are Nothing, the check falls through to the ho
            ' branch below.
            If Not ägcoll Is Nothing Then
                If ägcoll.Count = 0 Then
                    MsgBox("Inget urval gjordes och ingen rapport kan visas." & crtext & "Ni måste kryssa i minst en fastighetsägare Ni vill skriva ut rapporten för.", MsgBoxStyle.Exclamation Or MsgBoxStyle.OkOnly, "Fel")
                    Return Nothing
                End If
            ElseIf Not fastcoll Is Nothing Then
                If fastcoll.Count = 0 Then
                    MsgBox("Inget urval gjordes och ingen rapport kan visas." & crtext & "Ni måste kryssa i minst en fastighet Ni vill skriva ut rapporten för.", MsgBoxStyle.Exclamation Or MsgBoxStyle.OkOnly, "Fel")
                    Return Nothing
                End If
            End If

            ' Builds an OR list of the chosen action codes that always ends with an Is Null
            ' alternative. Because Åtgärder is LEFT JOINed, units without any action then still
            ' match. Codes 3 and 7 give "(((Åtgärder.[Kod-ID])=3) OR ((Åtgärder.[Kod-ID])=7) OR
            ' ((Åtgärder.[Kod-ID]) Is Null))".
            Dim selectionString As String = "("
            Dim åkitem As cl_skapa.planåtgkod
            ' A Nothing åkcoll throws here and ends in the outer Catch with an error message.
            For Each åkitem In åkcoll
                selectionString += "((Åtgärder.[Kod-ID])=" & åkitem.id & ") OR "
            Next
            selectionString += "((Åtgärder.[Kod-ID]) Is Null) OR "
            ' Drops the trailing " OR " (four characters). The Is Null term guarantees at least
            ' one term exists to trim.
            selectionString = selectionString.Substring(0, selectionString.Length - 4)
            selectionString += ")"
            ' Holds the owner or property OR list. In the single-unit branch it stays "(", and
            ' that value is still stored as genereraautorapport_mottagare.
            Dim selectionString2 As String = "("
            If Not ägcoll Is Nothing Then
                For Each einv In ägcoll
                    myÄgare = einv
                    If progsettings.rapportägare Is Nothing Then
                        progsettings.rapportägare = myÄgare
                    End If
                    selectionString2 += "((Fastighetsägare.[Fastighetsägare-ID])=" & myÄgare.ID & ") OR "
                Next
                ' Safe to trim because an empty ägcoll has already returned, so at least one "...
                ' OR " was appended.
                selectionString2 = selectionString2.Substring(0, selectionString2.Length - 4)
                selectionString2 += ")"
                ' Owner and property columns are included so the rows can be ordered by owner and
                ' property. Action, room, room part and equipment columns come from LEFT JOINs and
                ' are null for units with no action.
                SQLString = "SELECT Fastigheter.[Fastighets-ID], Fastigheter.[Fastighetsägare-ID], Fastighetsägare.Namn, Fastigheter.Fastighetsnummer, Fastigheter.Fastighetsnamn, Hyresobjekt.[HyresObjekt-ID], Hyresobjekt.Namn AS HONamn, Hyresobjekt.[Kategori-ID], Kategorier.KategoriNamn, Hyresobjekt.[HyresobjektTyp-ID], HyresobjektTyper.TypNamn, Åtgärder.[Åtg-ID], Åtgärder.Datum, Åtgärder.Beskrivning, Åtgärder.Utförd, Åtgärder.Materialkostnad, Åtgärder.Arbetskostnad, Åtgärder.Resekostnad, Åtgärder.[Fel-ID], Åtgärder.[Bes-ID], Åtgärder.[Rum-ID], Åtgärder.[Rumsdel-ID], Åtgärder.[Utrustning-ID], Rum.Namn AS Rumsnamn, Rumsdelar.Namn AS Rumsdelsnamn, Utrustning.Namn As Utrustningsnamn"
                SQLString += " FROM (((((((Fastigheter INNER JOIN Hyresobjekt ON Fastigheter.[Fastighets-ID] = Hyresobjekt.[Fastighets-ID]) INNER JOIN Kategorier ON Hyresobjekt.[Kategori-ID] = Kategorier.[Kategori-ID]) INNER JOIN HyresobjektTyper ON Hyresobjekt.[HyresobjektTyp-ID] = HyresobjektTyper.[HyresobjektTyp-ID]) INNER JOIN Fastighetsägare ON Fastigheter.[Fastighetsägare-ID] = Fastighetsägare.[Fastighetsägare-ID]) LEFT JOIN Åtgärder ON Hyresobjekt.[HyresObjekt-ID] = Åtgärder.ho) LEFT JOIN Rum ON Åtgärder.[Rum-ID] = Rum.[Rum-ID]) LEFT JOIN Rumsdelar ON Åtgärder.[Rumsdel-ID] = Rumsdelar.[Rumsdel-ID]) LEFT JOIN Utrustning ON Åtgärder.[Utrustning-ID] = Utrustning.[Utrustning-ID]"
                If åkcoll.Count > 0 Then
                    SQLString += " WHERE (" & selectionString2 & " AND (" & selectionString & ") AND ((Åtgärder.Datum >= '" & repdat.From & "' AND Åtgärder.Datum <= '" & repdat.Tom & "') Or (Åtgärder.Datum) Is Null)"
                Else
                    ' Same condition without the action-code list, so an empty åkcoll means no
                    ' filtering on Kod-ID at all.
                    SQLString += " WHERE (" & selectionString2 & " AND ((Åtgärder.Datum >= '" & repdat.From & "' AND Åtgärder.Datum <= '" & repdat.Tom & "') Or (Åtgärder.Datum) Is Null)"
                End If
                ' With a filter, rows whose Utförd is null fail the comparison. Units with no
                ' action therefore drop out unless visa is 99.
                If Not visa = 99 Then
                    SQLString += " AND Åtgärder.Utförd = " & visa & ")"
                Else
                    SQLString += ")"
                End If
                ' The sort order is owner, property number, property name, unit name, then action
                ' date.
                SQLString += " ORDER BY Fastigheter.[Fastighetsägare-ID], Fastigheter.Fastighetsnummer, Fastigheter.Fastighetsnamn, Hyresobjekt.Namn, Åtgärder.Datum;"
            ElseIf Not fastcoll Is Nothing Then
                ' Mirrors the owner branch but keys the OR list on Fastighets-ID and stores the
                ' first property in rapportfastighet.
                For Each einv In fastcoll
                    myFastighet = einv
                    If progsettings.rapportfastighet Is Nothing Then
                        progsettings.rapportfastighet = myFastighet
                    End If
                    selectionString2 += "((Fastigheter.[Fastighets-ID])=" & myFastighet.ID & ") OR "
                Next
                ' Safe to trim because an empty fastcoll has already returned.
                selectionString2 = selectionString2.Substring(0, selectionString2.Length - 4)
                selectionString2 += ")"
                SQLString = "SELECT Fastigheter.[Fastighets-ID], Fastigheter.[Fastighetsägare-ID], Fastighetsägare.Namn, Fastigheter.Fastighetsnummer, Fastigheter.Fastighetsnamn, Hyresobjekt.[HyresObjekt-ID], Hyresobjekt.Namn AS HONamn, Hyresobjekt.[Kategori-ID], Kategorier.KategoriNamn, Hyresobjekt.[HyresobjektTyp-ID], HyresobjektTyper.TypNamn, Åtgärder.[Åtg-ID], Åtgärder.Datum, Åtgärder.Beskrivning, Åtgärder.Utförd, Åtgärder.Materialkostnad, Åtgärder.Arbetskostnad, Åtgärder.Resekostnad, Åtgärder.[Fel-ID], Åtgärder.[Bes-ID], Åtgärder.[Rum-ID], Åtgärder.[Rumsdel-ID], Åtgärder.[Utrustning-ID], Rum.Namn AS Rumsnamn, Rumsdelar.Namn AS Rumsdelsnamn, Utrustning.Namn As Utrustningsnamn"
                SQLString += " FROM (((((((Fastigheter INNER JOIN Hyresobjekt ON Fastigheter.[Fastighets-ID] = Hyresobjekt.[Fastighets-ID]) INNER JOIN Kategorier ON Hyresobjekt.[Kategori-ID] = Kategorier.[Kategori-ID]) INNER JOIN HyresobjektTyper ON Hyresobjekt.[HyresobjektTyp-ID] = HyresobjektTyper.[HyresobjektTyp-ID]) INNER JOIN Fastighetsägare ON Fastigheter.[Fastighetsägare-ID] = Fastighetsägare.[Fastighetsägare-ID]) LEFT JOIN Åtgärder ON Hyresobjekt.[HyresObjekt-ID] = Åtgärder.ho) LEFT JOIN Rum ON Åtgärder.[Rum-ID] = Rum.[Rum-ID]) LEFT JOIN Rumsdelar ON Åtgärder.[Rumsdel-ID] = Rumsdelar.[Rumsdel-ID]) LEFT JOIN Utrustning ON Åtgärder.[Utrustning-ID] = Utrustning.[Utrustning-ID]"
                If åkcoll.Count > 0 Then
                    SQLString += " WHERE (" & selectionString2 & " AND (" & selectionString & ") AND ((Åtgärder.Datum >= '" & repdat.From & "' AND Åtgärder.Datum <= '" & repdat.Tom & "') Or (Åtgärder.Datum) Is Null)"
                Else
                    SQLString += " WHERE (" & selectionString2 & " AND ((Åtgärder.Datum >= '" & repdat.From & "' AND Åtgärder.Datum <= '" & repdat.Tom & "') Or (Åtgärder.Datum) Is Null)"
                End If

                If Not visa = 99 Then
                    SQLString += " AND Åtgärder.Utförd = " & visa & ")"
                Else
                    SQLString += ")"
                End If
                SQLString += " ORDER BY Fastigheter.[Fastighetsägare-ID], Fastigheter.Fastighetsnummer, Fastigheter.Fastighetsnamn, Hyresobjekt.Namn, Åtgärder.Datum;"
            ElseIf Not ho Is Nothing Then
                ' A rental unit with id -1 counts as no selection.
                If Not ho.HyresobjektID = -1 Then
                    ' Property and owner columns are left out, but the inner joins to Fastigheter
                    ' and Fastighetsägare remain. The unit is only found if it belongs to a
                    ' property that has an owner.
                    SQLString = "SELECT Hyresobjekt.[HyresObjekt-ID], Hyresobjekt.Namn AS HONamn, Hyresobjekt.[Kategori-ID], Kategorier.KategoriNamn, Hyresobjekt.[HyresobjektTyp-ID], HyresobjektTyper.TypNamn, Åtgärder.[Åtg-ID], Åtgärder.Datum, Åtgärder.Beskrivning, Åtgärder.Utförd, Åtgärder.Materialkostnad, Åtgärder.Arbetskostnad, Åtgärder.Resekostnad, Åtgärder.[Fel-ID], Åtgärder.[Bes-ID], Åtgärder.[Rum-ID], Åtgärder.[Rumsdel-ID], Åtgärder.[Utrustning-ID], Rum.Namn AS Rumsnamn, Rumsdelar.Namn AS Rumsdelsnamn, Utrustning.Namn As Utrustningsnamn"
                    SQLString += " FROM (((((((Fastigheter INNER JOIN Hyresobjekt ON Fastigheter.[Fastighets-ID] = Hyresobjekt.[Fastighets-ID]) INNER JOIN Kategorier ON Hyresobjekt.[Kategori-ID] = Kategorier.[Kategori-ID]) INNER JOIN HyresobjektTyper ON Hyresobjekt.[HyresobjektTyp-ID] = HyresobjektTyper.[HyresobjektTyp-ID]) INNER JOIN Fastighetsägare ON Fastigheter.[Fastighetsägare-ID] = Fastighetsägare.[Fastighetsägare-ID]) LEFT JOIN Åtgärder ON Hyresobjekt.[HyresObjekt-ID] = Åtgärder.ho) LEFT JOIN Rum ON Åtgärder.[Rum-ID] = Rum.[Rum-ID]) LEFT JOIN Rumsdelar ON Åtgärder.[Rumsdel-ID] = Rumsdelar.[Rumsdel-ID]) LEFT JOIN Utrustning ON Åtgärder.[Utrustning-ID] = Utrustning.[Utrustning-ID]"
                    If åkcoll.Count > 0 Then
                        SQLString += " WHERE (((Hyresobjekt.[HyresObjekt-ID]) = " & ho.HyresobjektID & ") AND (" & selectionString & ") AND ((Åtgärder.Datum >= '" & repdat.From & "' AND Åtgärder.Datum <= '" & repdat.Tom & "') Or (Åtgärder.Datum) Is Null)"
                    Else
                        SQLString += " WHERE (((Hyresobjekt.[HyresObjekt-ID]) = " & ho.HyresobjektID & ") AND ((Åtgärder.Datum >= '" & repdat.From & "' AND Åtgärder.Datum <= '" & repdat.Tom & "') Or (Åtgärder.Datum) Is Null)"
                    End If
                    If Not visa = 99 Then
                        SQLString += " AND Åtgärder.Utförd = " & visa & ")"
                    Else
                        SQLString += ")"
                    End If
                    ' A single unit needs no owner or property sort, so rows are ordered by unit
                    ' name and action date only.
                    SQLString += " ORDER BY Hyresobjekt.Namn, Åtgärder.Datum;"
                Else
                    MsgBox("Inget urval gjordes och ingen rapport kan visas.", MsgBoxStyle.Exclamation Or MsgBoxStyle.OkOnly, "Fel")
                    Return Nothing
                End If
            Else
                ' Reached when ägcoll, fastcoll and ho are all Nothing.
                MsgBox("Inget urval gjordes och ingen rapport kan visas.", MsgBoxStyle.Exclamation Or MsgBoxStyle.OkOnly, "Fel")
                Return (Nothing)
            End If

            ' The query and its parts are stored before the auto-report check, so they are
            ' available whether or not the report is run now.
            progsettings.genereraautorapport_sql = SQLString
            progsettings.genereraautorapport_dat = ""
            progsettings.genereraautorapport_from = repdat.From
            progsettings.genereraautorapport_tom = repdat.Tom
            progsettings.genereraautorapport_mottagare = selectionString2
            progsettings.genereraautorapport_selektion = selectionString


            ' These fresh collections are immediately replaced by the caller's arguments, so both
            ' fields can end up Nothing.
            progsettings.genereraautorapport_ägcoll = New cl_skapa.ÄGCollection
            progsettings.genereraautorapport_fastcoll = New cl_skapa.FastCollection

            Try
                progsettings.genereraautorapport_ägcoll = ägcoll
            Catch ex As Exception

            End Try
            Try
                progsettings.genereraautorapport_fastcoll = fastcoll
            Catch ex As Exception

            End Try

            ' In auto-report mode the function stops here with Nothing. No query is run, and
            ' rapportägare and rapportfastighet keep the values set inside the loops.
            If progsettings.genereraautorapport = True Then
                Exit Function
            End If

            ' myÄgare and myFastighet hold the last item iterated. In a branch that did not
            ' iterate them they are Nothing, which clears the field.
            progsettings.rapportägare = myÄgare
            progsettings.rapportfastighet = myFastighet

            ' This recordset is only used to test for at least one row; it is closed on both
            ' outcomes.
            myRecordSet = New ADODB.Recordset
            myRecordSet.Open(SQLString, [Conn], ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
            If myRecordSet.EOF = False Then
                ' A separate OleDb connection is built from the ADODB connection string. The data
                ' adapter opens and closes it itself during Fill.
                Dim myconn As New OleDb.OleDbConnection([Conn].ConnectionString)
                Dim ds As New OleDb.OleDbDataAdapter(SQLString, myconn)
                ds.Fill(myds)
                myRecordSet.Close()
                ' An error while setting report properties is shown to the user, and no report is
                ' returned.
                Try
                    ' Every report property is set inside this Try. A failure here returns Nothing
                    ' before Run is called.
                    Rapport.Conn = Conn
                    Rapport.visa = visa
                    Rapport.åtgkodcoll = åkcoll
                    Rapport.progsettings = progsettings
                    Rapport.datum = repdat
                    'Sätter avtal
                    Rapport.avtcol = Me.Avtcol
                    Rapport.progversion = myver
                    Rapport.DataSource = myds
                    ' The report binds to the single table that Fill created.
                    Rapport.DataMember = myds.Tables(0).TableName
                Catch ex As Exception
                    MsgBox("Ett fel uppstod när rapporten skulle skrivas." & crtext & crtext & ex.Message, MsgBoxStyle.Critical Or MsgBoxStyle.OkOnly, "Fel")
                    Return Nothing
                End Try
                ' The report is generated before it is returned, so the caller receives a filled
                ' document.
                Rapport.Run()
                Return Rapport
            Else
                myRecordSet.Close()
                MsgBox("Det finns inget att skriva ut för angivna kriterier.", MsgBoxStyle.Information Or MsgBoxStyle.OkOnly, "Skriv ut")
                Return Nothing
            End If
        Catch ex As Exception
            ' Catches failures from query building, from opening the recordset, and from Fill or
            ' Run.
            MsgBox("Ett fel uppstod när rapporten skulle skrivas ut." & ex.Message, MsgBoxStyle.Critical Or MsgBoxStyle.OkOnly, "Skriv ut")
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' The ADODB connection used by Print_Åtgärder. GetRapport and GetRapportSelektering overwrite
    ''' it with their argument.
    ''' </summary>
    Property Conn() As ADODB.Connection Implements IRapportData.Conn
        Get
            Return connobj
        End Get
        Set(ByVal value As ADODB.Connection)
            connobj = value
        End Set
    End Property

    ''' <summary>
    ''' The connection is updated on every call, but the control is built and populated only once.
    ''' Later calls with another selektion return the existing control unchanged. progsettings must
    ''' already be set, because it is copied into the control here.
    ''' </summary>
    Public Function GetRapportSelektering(conn As ADODB.Connection, Optional ByVal selektion As String = "") As System.Windows.Forms.Control Implements IRapportData.GetRapportSelektering
        Me.Conn = conn
        If myselektering Is Nothing Then
            myselektering = New Selkontroll
            myselektering.progsettings = progsettings
            myselektering.Populate(conn, selektion)
        End If
        Return myselektering
    End Function

    ReadOnly Property RapportBeskrivning() As String Implements IRapportData.RapportBeskrivning
        Get
            Return "Visar åtgärder på hyresobjekt och fastighet för ett visst datumintervall."
        End Get
    End Property

    ReadOnly Property Rapportnamn() As String Implements IRapportData.Rapportnamn
        Get
            Return "Åtgärder"
        End Get
    End Property

    ''' <summary>
    ''' Agreement collection given to every report built by this class.
    ''' </summary>
    Property Avtcol() As cl_skapa.AvtalCollection Implements IRapportData.Avtcol
        Get
            Return myavtcol
        End Get
        Set(ByVal Value As cl_skapa.AvtalCollection)
            myavtcol = Value
        End Set
    End Property

    ''' <summary>
    ''' Auto-implemented; nothing in this class reads it.
    ''' </summary>
    Property rapportinfo As cl_skapa.reportdata Implements IRapportData.rapportinfo

    Property nyckel As String Implements IRapportData.nyckel
        Get
            Return mynyckel
        End Get
        Set(value As String)
            mynyckel = value
        End Set
    End Property

    ''' <summary>
    ''' The selected radio button decides the selection: 1 for owners, 2 for properties, 3 for the
    ''' unit chosen in ComboBox3. ComboBox5's index becomes the visa argument. The method returns
    ''' Nothing when GetRapportSelektering has not been called or no button is checked.
    ''' </summary>
    Function GetRapport(ByVal conn As ADODB.Connection, Optional showmess As Boolean = True) As SectionReport Implements IRapportData.GetRapport
        Try
            Me.Conn = conn
            If myselektering Is Nothing = False Then
                If myselektering.RadioButton1.Checked Then
                    Return Print_Åtgärder(myselektering.ägcoll, Nothing, Nothing, myselektering.åtgcoll, myselektering.ComboBox5.SelectedIndex, myselektering.period, Avtcol)
                ElseIf myselektering.RadioButton2.Checked Then
                    Return Print_Åtgärder(Nothing, myselektering.fastcoll, Nothing, myselektering.åtgcoll, myselektering.ComboBox5.SelectedIndex, myselektering.period, Avtcol)
                ElseIf myselektering.RadioButton3.Checked Then
                    ' SelectedItem is passed on as a hyresobjekt. With nothing selected it is
                    ' Nothing, and Print_Åtgärder then reports that no selection was made.
                    Return Print_Åtgärder(Nothing, Nothing, myselektering.ComboBox3.SelectedItem, myselektering.åtgcoll, myselektering.ComboBox5.SelectedIndex, myselektering.period, Avtcol)
                Else
                    Return Nothing
                End If
            Else
                Return Nothing
            End If
        Catch ex As Exception
            ' Errors raised while reading the control are shown with the prefix "getrapport".
            MsgBox("getrapport" & ex.Message)
            Return Nothing
        End Try
    End Function
    ''' <summary>
    ''' Passed to each report as progversion.
    ''' </summary>
    Property version As String Implements IRapportData.version
        Get
            Return myver
        End Get
        Set(value As String)
            myver = value
        End Set
    End Property
    Property stegversion As Integer Implements IRapportData.stegversion
        Get
            Return 1
        End Get
        Set(value As Integer)
            mysteg = value
        End Set
    End Property
    Property tf As Boolean Implements IRapportData.tf
        Get
            Return False
        End Get
        Set(value As Boolean)
            mytf = value
        End Set
    End Property
    ''' <summary>
    ''' Must be set before GetRapportSelektering or Print_Åtgärder, since both use it directly.
    ''' </summary>
    Property progsettings As cl_skapa.progsettings Implements IRapportData.progsettings
        Get
            Return myprog
        End Get
        Set(ByVal Value As cl_skapa.progsettings)
            myprog = Value
        End Set
    End Property

    Property brf As Boolean Implements IRapportData.brf
        Get
            Return False
        End Get
        Set(value As Boolean)
            mybrf = value
        End Set
    End Property

    ''' <summary>
    ''' Runs one saved report row whose id arrives in sqlexp. The result is "-1:" after output, "1:"
    ''' when the query has no rows, and "0:" plus a message on failure. If no row has that id, the
    ''' recordset is closed and the function returns Nothing.
    ''' </summary>
    Public Function PrintRapport(conn As ADODB.Connection, sqlexp As String, dat As String, from As String, tom As String, selektion As String) As String Implements IRapportData.PrintRapport

        ' The string is converted to Long outside any Try. A non-numeric sqlexp throws to the
        ' caller.
        Dim radid As Long = sqlexp
        Dim repdat As New Rapporter.Rapportdatum
        Dim rapp As New Åtgärder
        Dim crtext As String = vbCrLf
        Dim sqlstring As String = ""
        Dim rstodo As ADODB.Recordset
        Dim rsordning As ADODB.Recordset
        Dim rsinst As String = ""
        Dim myds As DataSet = New DataSet
        Dim åtgkod As cl_skapa.planåtgkod = Nothing
        Dim instdat() As String
        Dim datadat() As String
        ' Success code, replaced by "1:" when the query returns no rows.
        Dim retur As String = "-1:"
        Dim pdfExport As New PdfExport
        ' The matching AutoGenRapporter row is opened updatable because its Datum field is moved
        ' forward at the end.
        sqlstring = "SELECT * FROM AutoGenRapporter WHERE [Auto-ID] = " & radid & ";"
        rsordning = New ADODB.Recordset
        rsordning.Open(sqlstring, conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
        If rsordning.EOF = False Then
            Try
                åtgkod = New cl_skapa.planåtgkod("", 0)

                ' parametrar has the form "Åtgid=5:Åtgnamn=Painting", which gives id 5 and name
                ' Painting. Any parse failure, such as a Null field or a missing part, is
                ' swallowed and leaves the code at ("", 0) or only partly set.
                Try
                    rsinst = rsordning.Fields("parametrar").Value
                    instdat = rsinst.Split(":")
                    If instdat(0).IndexOf("Åtgid") > -1 Then
                        datadat = instdat(0).Split("=")
                        åtgkod.id = datadat(1)
                    End If
                    If instdat(1).IndexOf("Åtgnamn") > -1 Then
                        datadat = instdat(1).Split("=")
                        åtgkod.namn = datadat(1)
                    End If
                Catch ex As Exception

                End Try

                sqlstring = rsordning.Fields("rappsql").Value
                Dim rapportfrom As String = ""
                Dim rapporttom As String = ""
                ' månader selects the period. -900 keeps the saved from and to dates, -800 uses
                ' the current month, and -700 uses the current year. Any other value leaves both
                ' strings empty.
                If rsordning.Fields("månader").Value = -900 Then
                    rapportfrom = rsordning.Fields("rappfrom").Value
                    rapporttom = rsordning.Fields("rapptom").Value
                ElseIf rsordning.Fields("månader").Value = -800 Then
                    ' Assumes a year-first short date (yyyy-MM-dd). Its first eight characters are
                    ' "yyyy-MM-", so appending "01" gives the first day of this month.
                    rapportfrom = Now().ToShortDateString.Substring(0, 8) & "01"
                    ' Adding one month and subtracting one day from the first of the month gives
                    ' the month's last day. The Date is turned into a string by implicit
                    ' conversion.
                    rapporttom = CDate(rapportfrom).AddMonths(1).AddDays(-1)
                ElseIf rsordning.Fields("månader").Value = -700 Then
                    ' The first five characters "yyyy-" plus "01-01" give the first day of the
                    ' year. The next line then yields its last day.
                    rapportfrom = Now().ToShortDateString.Substring(0, 5) & "01-01"
                    rapporttom = CDate(rapportfrom).AddYears(1).AddDays(-1)
                End If


                ' The stored SQL has the original from and to dates written into it as literals.
                ' Every comparison with them is swapped for the recomputed date, and the swap is
                ' skipped when the date is unchanged.
                If Not rapportfrom = CStr(rsordning.Fields("rappfrom").Value) Then
                    Do While Not sqlstring.IndexOf(">= '" & rsordning.Fields("rappfrom").Value & "'") = -1
                        sqlstring = sqlstring.Replace(">= '" & rsordning.Fields("rappfrom").Value & "'", ">= '" & rapportfrom & "'")
                    Loop
                End If

                If Not rapporttom = CStr(rsordning.Fields("rapptom").Value) Then
                    Do While Not sqlstring.IndexOf("<= '" & rsordning.Fields("rapptom").Value & "'") = -1
                        sqlstring = sqlstring.Replace("<= '" & rsordning.Fields("rapptom").Value & "'", "<= '" & rapporttom & "'")
                    Loop
                End If

                ' The recomputed period is passed to the report through repdat.
                repdat.From = rapportfrom
                repdat.Tom = rapporttom
                rstodo = New ADODB.Recordset
                ' The same pattern as Print_Åtgärder: an ADODB check for rows, then an OleDb fill
                ' of the DataSet.
                rstodo.Open(sqlstring, conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                If rstodo.EOF = False Then
                    Dim myconn As New OleDb.OleDbConnection(conn.ConnectionString)
                    Dim ds As New OleDb.OleDbDataAdapter(sqlstring, myconn)
                    ds.Fill(myds)
                    rapp.Conn = conn
                    rapp.avtcol = Avtcol
                    ' Only the single action code parsed from parametrar reaches this report. visa
                    ' and the code collection are not set on this path.
                    rapp.åtgkod = åtgkod
                    rapp.datum = repdat
                    rapp.progsettings = progsettings
                    rapp.progversion = myver
                    rapp.DataSource = myds
                    rapp.DataMember = myds.Tables(0).TableName
                    rapp.Run()
                Else
                    ' With no rows, rapp becomes Nothing, so none of the delivery branches below
                    ' runs. The schedule date is still advanced.
                    rapp = Nothing
                    retur = "1:"
                End If
                rstodo.Close()
                rstodo = Nothing
                ' Writes a PDF named after the Rapport field into the folder containing the
                ' executing assembly, replacing any earlier file. It is then e-mailed to the
                ' address in mottagare. A reply containing "FEL!" returns "0:" before the schedule
                ' date is advanced.
                If rsordning.Fields("media").Value = "epost" And Not rapp Is Nothing Then
                    Dim p As String = " "
                    p = System.Reflection.Assembly.GetExecutingAssembly.Location
                    ' The assembly path names a file, so Parent is the directory that holds it.
                    Dim di As New DirectoryInfo(p)
                    p = di.Parent.FullName
                    If IO.File.Exists(p & "\" & rsordning.Fields("Rapport").Value & ".pdf") Then
                        IO.File.Delete(p & "\" & rsordning.Fields("Rapport").Value & ".pdf")
                    End If
                    pdfExport.Export(rapp.Document, p & "\" & rsordning.Fields("Rapport").Value & ".pdf")
                    Dim retval As String = ""
                    Dim [myclass] As New cl_skapa.Class1
                    [myclass].Conn = conn
                    [myclass].progsetting = progsettings
                    retval = [myclass].SendEmailDirect(p & "\" & rsordning.Fields("Rapport").Value & ".pdf", rsordning.Fields("Rapport").Value, rsordning.Fields("mottagare").Value, progsettings.portalförvaltar_namn, progsettings.portalförvaltar_epost, "Rapport " & rsordning.Fields("Rapport").Value, False, -1)
                    If retval.IndexOf("FEL!") > -1 Then
                        Return "0:" & retval
                    End If
                ElseIf rsordning.Fields("media").Value = "skriv" And Not rapp Is Nothing Then
                    ' For printer delivery, mottagare holds the printer name instead of an
                    ' address.
                    rapp.Document.Printer.PrinterName = rsordning.Fields("mottagare").Value
                    PrintExtension.Print(rapp.Document, False, False)
                ElseIf rsordning.Fields("media").Value = "porta" And Not rapp Is Nothing And progsettings.harförvaltarportal Then
                    Dim p As String = " "
                    p = System.Reflection.Assembly.GetExecutingAssembly.Location
                    Dim di As New DirectoryInfo(p)
                    Dim namn As String = ""
                    Dim [myclass] As New cl_skapa.Class1
                    p = di.Parent.FullName
                    If rsordning.Fields("ersätt").Value = 0 Then
                        namn = [myclass].Replaceåäö(rsordning.Fields("Rapport").Value) & "_" & Now().ToShortDateString & "_" & Now().Hour & Now().Minute & Now().Second
                    Else
                        namn = [myclass].Replaceåäö(rsordning.Fields("Rapport").Value)
                    End If

                    If IO.File.Exists(p & "\" & namn & ".pdf") Then
                        IO.File.Delete(p & "\" & namn & ".pdf")
                    End If
                    pdfExport.Export(rapp.Document, p & "\" & namn & ".pdf")
                    Dim tillbaka As String = ""
                    [myclass].Conn = conn
                    [myclass].progsetting = progsettings
                    tillbaka = [myclass].send_förvaltarportal_dokument(p & "\" & namn & ".pdf", rsordning.Fields("visningsnamn").Value, rsordning.Fields("mottagare").Value, rsordning.Fields("mapp").Value, rsordning.Fields("ersätt").Value)
                    ' Only a reply containing "Uppladdningen lyckades" counts as success. Anything
                    ' else returns "0:" with the reply, and Datum is not advanced.
                    If Not tillbaka.IndexOf("Uppladdningen lyckades") > -1 Then
                        Return "0:" & tillbaka
                    End If
                End If
                ' Steps Datum one day at a time until it lies after today. The comparison is
                ' between short-date strings, which orders like dates only in the year-first
                ' format the Substring calls above also rely on.
                If rsordning.Fields("intervall").Value = "Dagligen" Then
                    Do While Not CDate(rsordning.Fields("Datum").Value).ToShortDateString > Now.ToShortDateString
                        rsordning.Fields("Datum").Value = CDate(rsordning.Fields("Datum").Value).AddDays(1).ToShortDateString
                    Loop
                    rsordning.Update()
                ElseIf CStr(rsordning.Fields("intervall").Value).Substring(0, 4) = "Var=" Then
                    Dim antaldagar As Integer = CStr(rsordning.Fields("intervall").Value).Substring(4, CStr(rsordning.Fields("intervall").Value).Length - 4)
                    Do While Not CDate(rsordning.Fields("Datum").Value).ToShortDateString > Now.ToShortDateString
                        rsordning.Fields("Datum").Value = CDate(rsordning.Fields("Datum").Value).AddDays(antaldagar).ToShortDateString
                    Loop
                    rsordning.Update()
                ElseIf CStr(rsordning.Fields("intervall").Value).IndexOf("Vecka=") > -1 Then
                    ' The number after "Vecka=" is compared with DayOfWeek, so 0 is Sunday and 6
                    ' is Saturday. Exactly one of the next seven days matches, counted from the
                    ' stored date, or from today if that date is past.
                    Dim veckodag As Integer = CStr(rsordning.Fields("intervall").Value).Substring(6, CStr(rsordning.Fields("intervall").Value).Length - 6)
                    ' The stored date may be in the past.
                    Dim datum As Date = rsordning.Fields("Datum").Value
                    If datum < Now.Date Then datum = Now.Date
                    Dim forskjutning As Integer = 1
                    ' All seven offsets are checked and each weekday occurs once among them, so
                    ' exactly one assignment happens. For example, from a Friday with 1 (Monday),
                    ' offset 3 is chosen.
                    For forskjutning = 1 To 7
                        If datum.AddDays(forskjutning).DayOfWeek = veckodag Then
                            rsordning.Fields("Datum").Value = datum.AddDays(forskjutning).ToShortDateString
                        End If
                    Next
                    rsordning.Update()
                ElseIf CStr(rsordning.Fields("intervall").Value).Substring(0, 4) = "Dag=" Then
                    ' Unlike the daily and n-day branches, this adds exactly one month to the
                    ' stored Datum, however far behind today it is.
                    Dim dag As Integer = CStr(rsordning.Fields("intervall").Value).Substring(4, CStr(rsordning.Fields("intervall").Value).Length - 4)
                    Dim datum As Date = CDate(rsordning.Fields("Datum").Value)
                    ' Dag=-1 means the first day of next month and Dag=0 means its last day. Any
                    ' other n means day n of next month, so Dag=15 on a date in March gives 15
                    ' April. A day past the end of that month gives its last day.
                    If dag = -1 Then
                        datum = datum.AddMonths(1)
                        ' Rebuilds the date from its year-month prefix, which again relies on the
                        ' year-first short-date format.
                        datum = CDate(datum.ToShortDateString.Substring(0, 8) & "01")
                        rsordning.Fields("Datum").Value = datum.ToShortDateString
                    ElseIf dag = 0 Then
                        datum = datum.AddMonths(1)
                        datum = CDate(datum.ToShortDateString.Substring(0, 8) & Date.DaysInMonth(datum.Year, datum.Month).ToString)
                        rsordning.Fields("Datum").Value = datum.ToShortDateString
                    Else
                        datum = datum.AddMonths(1)
                        datum = CDate(datum.ToShortDateString.Substring(0, 8) & Math.Min(dag, Date.DaysInMonth(datum.Year, datum.Month)).ToString)
                        rsordning.Fields("Datum").Value = datum.ToShortDateString
                    End If
                    rsordning.Update()
                End If

                ' Reached after delivery and rescheduling. It holds "-1:", or "1:" when the query
                ' had no rows.
                Return retur
            Catch ex As Exception
                ' Any failure while parsing, querying, exporting or rescheduling ends here. The
                ' next run date is not saved if the failure happens before Update.
                Return "0:" & ex.Message.ToString
            Finally
                ' Runs on every path inside the Try, including the early "0:" returns, and hands
                ' the schedule recordset to cl_skapa.StängRecordset.
                cl_skapa.StängRecordset(rsordning)
            End Try
        Else
            ' No row has this id: the recordset is closed and nothing is returned.
            rsordning.Close()
            rsordning = Nothing
        End If

    End Function

End Class
