Imports ADODB

''' <summary>
''' A contract (Avtal table) with what the loaders hang on it: tenants (Medboende), rows
''' (Avtalsrader), charges (Tillägg), index and percentage increases, guarantee, sublet, advance,
''' rent-free periods and e-invoice payer. 002 API_Avtal_GetObjektFromID reads it field by field;
''' Save writes the Avtal row back under the same column names.
''' </summary>
Public Class avtal
    Public Property ID As Long
    Public Property Nr As String = ""
    Public Property From As String = ""
    Public Property Tom As String = "____-__-__"
    ' The limits a new contract's dates must keep (Skapa's contract step): empty means no limit.
    Public Property EarlyFrom As String = ""
    Public Property LatestTom As String = ""
    Public Property månader As Integer = 12
    Public Property Hyra As Double
    Public Property Procent As Double
    Public Property Betsätt As String = ""
    Public Property Avisätt As Avisätt
    Public Property Aviserafrom As String = "____-__-__"
    Public Property Aviadress As String = ""
    Public Property avireferens As String = ""
    Public Property adressförtillägg As Integer
    Public Property anteckningar As String = ""
    Public Property föromförhandling As Boolean
    Public Property Uppsagt As Boolean
    Public Property harpåm As Boolean
    Public Property harkrav As Boolean
    Public Property betalamedefaktura As Boolean
    Public Property bgcinvoice_adress_namn As String = ""
    Public Property bgcinvoice_adress_ref As String = ""
    Public Property bgcinvoice_adress_gata As String = ""
    Public Property bgcinvoice_adress_postnr As String = ""
    Public Property bgcinvoice_adress_ort As String = ""

    Public Property Hyresobjekt As hyresobjekt
    Public Property Hyresgäster As HGCollection
    Public Property efhg As hyresgäst
    Public Property solrania As hyresgäst
    Public Property Förl As Förl
    Public Property Upps As Upps
    Public Property Tillägg As TilläggCollection
    Public Property Rader As AvtradCollection
    Public Property index As indexuppräkning
    Public Property kommandeindex As indexuppräkning
    Public Property procuppr As procuppräkning
    Public Property borgen As borgen
    Public Property andrahand As Andrahandsuthyrning
    Public Property forskott As forskott
    Public Property deposition As deposition
    Public Property verksamhet As verksamhet
    Public Property hyresfri As Collection
    Public Property samaviseradeavtal As AvtalCollection
    Public Property aviserings_avier As Collection

    Public Overrides Function ToString() As String
        Return Nr
    End Function

    ''' <summary>
    ''' Writes the Avtal row; with ID 0 a new row is added and its Avtals-ID read back. The main
    ''' tenant is the first of Hyresgäster. Rows, charges and increases are saved by their own code.
    ''' Returns False on an error.
    ''' </summary>
    Public Function Save(ByVal conn As ADODB.Connection) As Boolean
        Try
            Dim rs As ADODB.Recordset = ÖppnaFörSparning(conn, "Avtal", "Avtals-ID", ID)
            rs.Fields("Avtalsnr").Value = Nr
            If Hyresgäster IsNot Nothing AndAlso Hyresgäster.Count > 0 Then rs.Fields("Hyresgäst-ID").Value = Hyresgäster(0).HyresgästID
            If Hyresobjekt IsNot Nothing Then rs.Fields("Hyresobjekt-ID").Value = Hyresobjekt.HyresobjektID
            If Avisätt IsNot Nothing Then rs.Fields("Avisätt").Value = Avisätt.Namn
            rs.Fields("Fromdatum").Value = From
            rs.Fields("Tomdatum").Value = Tom
            rs.Fields("Belopp").Value = Hyra
            rs.Fields("bgpg").Value = Betsätt
            rs.Fields("Omförhandling").Value = föromförhandling
            rs.Fields("Uppsagt").Value = Uppsagt
            rs.Fields("FörlängningsTid-ID").Value = If(Förl Is Nothing, 0, Förl.ID)
            rs.Fields("UppsägningsTid-ID").Value = If(Upps Is Nothing, 0, Upps.ID)
            rs.Fields("Referens").Value = avireferens
            rs.Fields("Månader").Value = månader
            rs.Fields("Aviserafrom").Value = Aviserafrom
            rs.Fields("Aviadress").Value = Aviadress
            rs.Fields("Anteckningar").Value = anteckningar
            rs.Fields("adressförtillägg").Value = adressförtillägg
            rs.Fields("Verksamhet-ID").Value = If(verksamhet Is Nothing, 0, verksamhet.id)
            rs.Fields("EGHG").Value = If(efhg Is Nothing, 0, efhg.HyresgästID)
            rs.Fields("SOLRANIA").Value = If(solrania Is Nothing, 0, solrania.HyresgästID)
            rs.Fields("betalamedefaktura").Value = betalamedefaktura
            rs.Fields("bgcinvoice_adress_namn").Value = bgcinvoice_adress_namn
            rs.Fields("bgcinvoice_adress_ref").Value = bgcinvoice_adress_ref
            rs.Fields("bgcinvoice_adress_gata").Value = bgcinvoice_adress_gata
            rs.Fields("bgcinvoice_adress_postnr").Value = bgcinvoice_adress_postnr
            rs.Fields("bgcinvoice_adress_ort").Value = bgcinvoice_adress_ort
            rs.Update()
            ID = rs.Fields("Avtals-ID").Value
            rs.Close()
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' The date of the contract's first notice: the earliest From of its notices (Avier) that are
    ''' not backed out, or "" when it has none yet.
    ''' </summary>
    Public Function Förstaavidatum(ByVal conn As ADODB.Connection) As String
        Dim retur As String = ""
        Dim rs As ADODB.Recordset = ÖppnaPost(conn, "SELECT [From] FROM Avier WHERE [Avtals-ID] = ? AND Backad = 0 ORDER BY [From];", ID)
        If Not rs.EOF Then retur = Värde(rs.Fields("From"), "")
        rs.Close()
        Return retur
    End Function
End Class
