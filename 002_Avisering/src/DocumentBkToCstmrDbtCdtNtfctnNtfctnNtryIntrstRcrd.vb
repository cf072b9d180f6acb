' Holds one Rcrd of an Intrst block, mostly as nested objects plus a few texts and one untyped
' member. XmlSerializer maps each to a same-named child element in the camt.054.001.02 namespace,
' in declaration order. Unlike ChrgsRcrd, Rate here is a nested object rather than a Decimal, so
' code moving values between the two record types cannot copy it directly.
Option Strict Off
Option Explicit On

<System.Serializable(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:camt.054.001.02")>  _
Public Class DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryIntrstRcrd
    
    Private amtField As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryIntrstRcrdAmt
    
    ''' <summary>
    ''' CdtDbtInd is unchecked free text, so any value in the file is kept as it stands.
    ''' </summary>
    Private cdtDbtIndField As String
    
    ''' <summary>
    ''' Tp is an Object, so its runtime type is whatever the serializer builds from the element.
    ''' Check it before casting.
    ''' </summary>
    Private tpField As Object
    
    Private rateField As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryIntrstRcrdRate
    
    Private frToDtField As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryIntrstRcrdFrToDt
    
    Private rsnField As String
    
    Private taxField As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryIntrstRcrdTax
    
    Public Property Amt() As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryIntrstRcrdAmt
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
    
    Public Property Tp() As Object
        Get
            Return Me.tpField
        End Get
        Set
            Me.tpField = value
        End Set
    End Property
    
    Public Property Rate() As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryIntrstRcrdRate
        Get
            Return Me.rateField
        End Get
        Set
            Me.rateField = value
        End Set
    End Property
    
    Public Property FrToDt() As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryIntrstRcrdFrToDt
        Get
            Return Me.frToDtField
        End Get
        Set
            Me.frToDtField = value
        End Set
    End Property
    
    Public Property Rsn() As String
        Get
            Return Me.rsnField
        End Get
        Set
            Me.rsnField = value
        End Set
    End Property
    
    Public Property Tax() As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryIntrstRcrdTax
        Get
            Return Me.taxField
        End Get
        Set
            Me.taxField = value
        End Set
    End Property
End Class
