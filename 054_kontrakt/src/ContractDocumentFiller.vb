' Holds the ADODB connection, agreement collection and program settings for the contract filler,
' with properties that store and return whatever callers assign.
Imports DevComponents.DotNetBar
Imports DocumentFormat.OpenXml.Bibliography
Imports DocumentFormat.OpenXml.Drawing.Charts
Imports DocumentFormat.OpenXml.Drawing

Imports Aspose.Words

Imports DocumentFormat.OpenXml.Packaging
Imports DocumentFormat.OpenXml.Validation
Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.VariantTypes
Imports GrapeCity.ActiveReports.Data.SharedDataDefinition
Imports GrapeCity.ActiveReports
Imports GrapeCity.ActiveReports.Expressions


Imports GrapeCity.ActiveReports.Calculation
Imports System.Windows.Forms.VisualStyles.VisualStyleElement

Partial Public Class ContractDocumentFiller
    ''' <summary>
    ''' Backing field for Conn; it stays Nothing until a caller assigns a connection, since this
    ''' code never opens or creates one.
    ''' </summary>
    Private connobj As ADODB.Connection
    ''' <summary>
    ''' Public field with no property wrapper, so callers read and replace the collection directly.
    ''' </summary>
    Public AgreementCollection As cl_skapa.AvtalCollection

    Private myprogsettings As cl_skapa.progsettings
    Public Property Conn() As ADODB.Connection
        Get
            Return connobj
        End Get
        Set(ByVal value As ADODB.Connection)
            connobj = value
        End Set
    End Property
    ''' <summary>
    ''' Stores the given settings reference without checks, so a Nothing value is kept as is.
    ''' </summary>
    Public Property progsetting() As cl_skapa.progsettings
        Get
            Return myprogsettings
        End Get
        Set(ByVal value As cl_skapa.progsettings)
            myprogsettings = value
        End Set
    End Property

End Class
