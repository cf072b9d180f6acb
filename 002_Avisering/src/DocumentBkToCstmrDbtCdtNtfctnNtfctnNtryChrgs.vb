Option Strict Off
Option Explicit On

''' <summary>
''' Charge block of one entry: a total with tax, and the charge record.
''' </summary>
<System.Serializable(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:camt.054.001.02")>  _
Public Class DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryChrgs
    
    Private ttlChrgsAndTaxAmtField As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryChrgsTtlChrgsAndTaxAmt
    
    ''' <summary>
    ''' This is a single value, not an array. If a file holds several Rcrd elements, XmlSerializer
    ''' keeps the first and skips the rest.
    ''' </summary>
    Private rcrdField As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryChrgsRcrd
    
    Public Property TtlChrgsAndTaxAmt() As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryChrgsTtlChrgsAndTaxAmt
        Get
            Return Me.ttlChrgsAndTaxAmtField
        End Get
        Set
            Me.ttlChrgsAndTaxAmtField = value
        End Set
    End Property
    
    Public Property Rcrd() As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryChrgsRcrd
        Get
            Return Me.rcrdField
        End Get
        Set
            Me.rcrdField = value
        End Set
    End Property
End Class
