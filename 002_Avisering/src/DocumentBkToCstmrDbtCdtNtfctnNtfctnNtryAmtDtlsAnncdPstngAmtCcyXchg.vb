' Carries one exchange-rate description of a camt.054.001.02 notification between XML and code
' through XmlSerializer. Each public property maps to a child element of the same name, read and
' written in the order declared. The properties only store and return their backing fields, with
' no checks, so the currency texts and contract id pass through exactly as the file holds them.
Option Strict Off
Option Explicit On

<System.Serializable(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:camt.054.001.02")>  _
Public Class DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryAmtDtlsAnncdPstngAmtCcyXchg
    
    Private srcCcyField As String
    
    Private trgtCcyField As String
    
    Private unitCcyField As String
    
    ''' <summary>
    ''' Decimal keeps the rate as written, without binary rounding. There is no Specified companion
    ''' member, so a missing XchgRate element leaves 0 here and that 0 is always written back;
    ''' absent and zero look the same.
    ''' </summary>
    Private xchgRateField As Decimal
    
    Private ctrctIdField As String
    
    ''' <summary>
    ''' With no DataType set on it, the serializer treats QtnDt as an xs:dateTime. When the element
    ''' is missing the field stays Date.MinValue, and that value is written on output.
    ''' </summary>
    Private qtnDtField As Date
    
    Public Property SrcCcy() As String
        Get
            Return Me.srcCcyField
        End Get
        Set
            Me.srcCcyField = value
        End Set
    End Property
    
    Public Property TrgtCcy() As String
        Get
            Return Me.trgtCcyField
        End Get
        Set
            Me.trgtCcyField = value
        End Set
    End Property
    
    Public Property UnitCcy() As String
        Get
            Return Me.unitCcyField
        End Get
        Set
            Me.unitCcyField = value
        End Set
    End Property
    
    Public Property XchgRate() As Decimal
        Get
            Return Me.xchgRateField
        End Get
        Set
            Me.xchgRateField = value
        End Set
    End Property
    
    Public Property CtrctId() As String
        Get
            Return Me.ctrctIdField
        End Get
        Set
            Me.ctrctIdField = value
        End Set
    End Property
    
    Public Property QtnDt() As Date
        Get
            Return Me.qtnDtField
        End Get
        Set
            Me.qtnDtField = value
        End Set
    End Property
End Class
