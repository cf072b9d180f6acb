' Pairs a Tp text with an Amt object and a CcyXchg object, which XmlSerializer maps to same-named
' child elements in the camt.054.001.02 namespace. The nested objects are held by reference, so an
' unset Amt or CcyXchg stays Nothing and its element is left out on output. Callers must test for
' Nothing before reading into them.
Option Strict Off
Option Explicit On

<System.Serializable(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:camt.054.001.02")>  _
Public Class DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryAmtDtlsPrtryAmt
    
    Private tpField As String
    
    Private amtField As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryAmtDtlsPrtryAmtAmt
    
    Private ccyXchgField As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryAmtDtlsPrtryAmtCcyXchg
    
    Public Property Tp() As String
        Get
            Return Me.tpField
        End Get
        Set
            Me.tpField = value
        End Set
    End Property
    
    Public Property Amt() As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryAmtDtlsPrtryAmtAmt
        Get
            Return Me.amtField
        End Get
        Set
            Me.amtField = value
        End Set
    End Property
    
    Public Property CcyXchg() As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryAmtDtlsPrtryAmtCcyXchg
        Get
            Return Me.ccyXchgField
        End Get
        Set
            Me.ccyXchgField = value
        End Set
    End Property
End Class
