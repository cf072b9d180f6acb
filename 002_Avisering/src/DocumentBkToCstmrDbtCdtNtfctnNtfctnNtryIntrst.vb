' Holds the Intrst block of a notification entry as two nested objects. Both are bound by
' XmlSerializer to same-named child elements in the camt.054.001.02 namespace and stay Nothing
' when absent.
Option Strict Off
Option Explicit On

<System.Serializable(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:camt.054.001.02")>  _
Public Class DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryIntrst
    
    Private ttlIntrstAndTaxAmtField As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryIntrstTtlIntrstAndTaxAmt
    
    ''' <summary>
    ''' Rcrd is a single object, not an array, so this class can hold only one record.
    ''' </summary>
    Private rcrdField As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryIntrstRcrd
    
    Public Property TtlIntrstAndTaxAmt() As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryIntrstTtlIntrstAndTaxAmt
        Get
            Return Me.ttlIntrstAndTaxAmtField
        End Get
        Set
            Me.ttlIntrstAndTaxAmtField = value
        End Set
    End Property
    
    Public Property Rcrd() As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryIntrstRcrd
        Get
            Return Me.rcrdField
        End Get
        Set
            Me.rcrdField = value
        End Set
    End Property
End Class
