' Holds one ChrgsRcrd entry of a camt.054.001.02 notification for XmlSerializer. It mixes nested
' objects, plain strings, a Boolean, a Decimal and one untyped Object. Reference members stay
' Nothing when their element is absent and are then left out on output, while the Boolean and
' Decimal always carry a value and are always written. Callers reading Agt or Tax must test for
' Nothing first.
Option Strict Off
Option Explicit On

<System.Serializable(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:camt.054.001.02")>  _
Public Class DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryChrgsRcrd
    
    Private amtField As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryChrgsRcrdAmt
    
    ''' <summary>
    ''' CdtDbtInd is free text, not an enumeration, so any code the file holds is accepted.
    ''' Comparisons have to allow for unexpected values.
    ''' </summary>
    Private cdtDbtIndField As String
    
    ''' <summary>
    ''' A missing ChrgInclInd reads as False, and False is written back on output, so an absent
    ''' indicator cannot be told from an explicit false.
    ''' </summary>
    Private chrgInclIndField As Boolean
    
    ''' <summary>
    ''' Tp is declared as Object, so the serializer has no class to map it to. Callers get whatever
    ''' object it builds from the element and must check the runtime type before use.
    ''' </summary>
    Private tpField As Object
    
    ''' <summary>
    ''' Rate defaults to 0 when its element is absent, and that 0 is serialized like any real rate.
    ''' </summary>
    Private rateField As Decimal
    
    Private brField As String
    
    Private agtField As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryChrgsRcrdAgt
    
    Private taxField As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryChrgsRcrdTax
    
    Public Property Amt() As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryChrgsRcrdAmt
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
    
    Public Property ChrgInclInd() As Boolean
        Get
            Return Me.chrgInclIndField
        End Get
        Set
            Me.chrgInclIndField = value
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
    
    Public Property Rate() As Decimal
        Get
            Return Me.rateField
        End Get
        Set
            Me.rateField = value
        End Set
    End Property
    
    Public Property Br() As String
        Get
            Return Me.brField
        End Get
        Set
            Me.brField = value
        End Set
    End Property
    
    Public Property Agt() As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryChrgsRcrdAgt
        Get
            Return Me.agtField
        End Get
        Set
            Me.agtField = value
        End Set
    End Property
    
    Public Property Tax() As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryChrgsRcrdTax
        Get
            Return Me.taxField
        End Get
        Set
            Me.taxField = value
        End Set
    End Property
End Class
