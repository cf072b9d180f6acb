' Holds the VldtyRg of a Rate, with Amt typed as Object beside the CdtDbtInd and Ccy texts. All
' are mapped by XmlSerializer to same-named elements in the camt.054.001.02 namespace.
Option Strict Off
Option Explicit On

<System.Serializable(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:camt.054.001.02")>  _
Public Class DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryIntrstRcrdRateVldtyRg
    
    ''' <summary>
    ''' Amt has no declared type, so it is not a number here; check its runtime type before treating
    ''' it as an amount. Ccy is serialized as a separate sibling element, not as an attribute of
    ''' Amt.
    ''' </summary>
    Private amtField As Object
    
    Private cdtDbtIndField As String
    
    Private ccyField As String
    
    Public Property Amt() As Object
        Get
            Return Me.amtField
        End Get
        Set
            Me.amtField = value
        End Set
    End Property
    
    Public Property CdtDbtInd() As String
        Get
            Return Me.cdtDbtIndField
        End Get
        Set
            Me.cdtDbtIndField = value
        End Set
    End Property
    
    Public Property Ccy() As String
        Get
            Return Me.ccyField
        End Get
        Set
            Me.ccyField = value
        End Set
    End Property
End Class
