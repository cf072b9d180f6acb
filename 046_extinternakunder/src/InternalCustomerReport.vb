' Exposes an internal-customer handling entry through IRapportData but builds no report itself.
' GetRapport opens Form1 modally and returns Nothing once the dialog closes, so the actual work
' happens inside that form. The other members exist to satisfy the interface: most getters return
' fixed values and their setters discard what they receive.
Imports Rapporter.RapportData
Imports cl_skapa

Public Class InternalCustomerReport
    Implements IRapportData

#Region "Rapportklass"

    Public Property Avtcol() As cl_skapa.AvtalCollection Implements Rapporter.RapportData.IRapportData.Avtcol
        Get
            ' The empty setter below stores nothing, so this getter yields Nothing even after an
            ' assignment.
            Return Nothing
        End Get
        Set(ByVal value As cl_skapa.AvtalCollection)

        End Set
    End Property

    Public Property brf() As Boolean Implements Rapporter.RapportData.IRapportData.brf
        Get
            Return False
        End Get
        Set(ByVal value As Boolean)

        End Set
    End Property

    Public Function GetRapport(conn As ADODB.Connection, Optional showmess As Boolean = True) As GrapeCity.ActiveReports.SectionReport Implements Rapporter.RapportData.IRapportData.GetRapport
        ' ShowDialog blocks until the form closes, so GetRapport returns only after the user is
        ' done with it; neither conn nor showmess is passed to the form.
        Dim vett As New Form1
        vett.ShowDialog()
        vett = Nothing
        ' Callers receive no SectionReport to render, only Nothing.
        Return Nothing
    End Function


    Public Function GetRapportSelektering(conn As ADODB.Connection, Optional selektion As String = "") As System.Windows.Forms.Control Implements Rapporter.RapportData.IRapportData.GetRapportSelektering
        ' An empty panel: this entry offers no selection (its work is in GetRapport's dialog).
        Return New System.Windows.Forms.Panel
    End Function

    Public Property nyckel() As String Implements Rapporter.RapportData.IRapportData.nyckel
        Get
            Return ""
        End Get
        Set(ByVal value As String)

        End Set
    End Property

    Public Property progsettings() As cl_skapa.progsettings Implements Rapporter.RapportData.IRapportData.progsettings
        Get
            Return Nothing
        End Get
        Set(ByVal value As cl_skapa.progsettings)

        End Set
    End Property

    ''' <summary>
    ''' The name and description are the only members returning readable text, and both are fixed.
    ''' </summary>
    Public ReadOnly Property RapportBeskrivning() As String Implements Rapporter.RapportData.IRapportData.RapportBeskrivning
        Get
            Return "Hantering av interna kunder."
        End Get
    End Property

    Public ReadOnly Property Rapportnamn() As String Implements Rapporter.RapportData.IRapportData.Rapportnamn
        Get
            Return "Interna kunder"
        End Get
    End Property

    Public Property stegversion() As Integer Implements Rapporter.RapportData.IRapportData.stegversion
        Get
            ' Always 1, whatever is assigned, since the setter keeps nothing.
            Return 1
        End Get
        Set(ByVal value As Integer)

        End Set
    End Property

    Public Property tf() As Boolean Implements Rapporter.RapportData.IRapportData.tf
        Get
            Return False
        End Get
        Set(ByVal value As Boolean)

        End Set
    End Property

    Public Property version() As String Implements Rapporter.RapportData.IRapportData.version
        Get
            Return ""
        End Get
        Set(ByVal value As String)

        End Set
    End Property

    ' The host's interface (014 RapportData.IRapportData) also asks for these; this entry prints no report.
    Public Property Conn As ADODB.Connection Implements Rapporter.RapportData.IRapportData.Conn
    ''' <summary>
    ''' Unlike the properties above, Conn and rapportinfo are auto-implemented and keep what is
    ''' assigned, though nothing in this class reads them.
    ''' </summary>
    Public Property rapportinfo As cl_skapa.reportdata Implements Rapporter.RapportData.IRapportData.rapportinfo
    ''' <summary>
    ''' Returns an empty string for any input; none of the arguments is used.
    ''' </summary>
    Public Function PrintRapport(conn As ADODB.Connection, sqlexp As String, dat As String, from As String, tom As String, selektion As String) As String Implements Rapporter.RapportData.IRapportData.PrintRapport
        Return ""
    End Function

#End Region
End Class
