' Holds the Tax block of a ChrgsRcrd: an Id text, a Decimal Rate and an Amt object. XmlSerializer
' maps each to a same-named child element in the camt.054.001.02 namespace.
Option Strict Off
Option Explicit On

<System.Serializable(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:camt.054.001.02")>  _
Public Class DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryChrgsRcrdTax
    
    Private idField As String
    
    ''' <summary>
    ''' Rate is a value type without a Specified companion, so an absent rate reads as 0 and is
    ''' still written as 0 on output.
    ''' </summary>
    Private rateField As Decimal
    
    Private amtField As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryChrgsRcrdTaxAmt
    
    Public Property Id() As String
        Get
            Return Me.idField
        End Get
        Set
            Me.idField = value
        End Set
    End Property
    
    Public Property Rate() As Decimal
        Get
            Return Me.rateField
        End Get
        Set
            Me.rateField = value
        End Set
    End Property
    
    Public Property Amt() As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryChrgsRcrdTaxAmt
        Get
            Return Me.amtField
        End Get
        Set
            Me.amtField = value
        End Set
    End Property
End Class
