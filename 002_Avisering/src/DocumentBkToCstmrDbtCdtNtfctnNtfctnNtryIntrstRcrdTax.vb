' Holds the Tax block of an Rcrd with the same members as the ChrgsRcrd tax class, but as a
' distinct type whose Amt is a different class. Values must be copied member by member between the
' two.
Option Strict Off
Option Explicit On

<System.Serializable(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:camt.054.001.02")>  _
Public Class DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryIntrstRcrdTax
    
    Private idField As String
    
    ''' <summary>
    ''' With no Specified companion, an absent Rate reads as 0, and 0 is always written back, so
    ''' absence and a zero rate look alike.
    ''' </summary>
    Private rateField As Decimal
    
    Private amtField As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryIntrstRcrdTaxAmt
    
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
    
    Public Property Amt() As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryIntrstRcrdTaxAmt
        Get
            Return Me.amtField
        End Get
        Set
            Me.amtField = value
        End Set
    End Property
End Class
