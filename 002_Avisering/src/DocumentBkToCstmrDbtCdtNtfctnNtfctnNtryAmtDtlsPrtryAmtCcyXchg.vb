' Has the same members as the exchange-rate class under the announced posting amount, but it is a
' separate type used for the CcyXchg of a PrtryAmt. Instances cannot be assigned across and must
' be copied member by member. XmlSerializer maps each property to a same-named child element in
' the camt.054.001.02 namespace, in declaration order, and the setters store values unchecked.
Option Strict Off
Option Explicit On

<System.Serializable(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:camt.054.001.02")>  _
Public Class DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryAmtDtlsPrtryAmtCcyXchg
    
    Private srcCcyField As String
    
    Private trgtCcyField As String
    
    Private unitCcyField As String
    
    ''' <summary>
    ''' The rate is a Decimal value type with no Specified member, so a file that leaves XchgRate
    ''' out reads as 0 here. Treat 0 as possibly missing rather than as a real rate.
    ''' </summary>
    Private xchgRateField As Decimal
    
    Private ctrctIdField As String
    
    ''' <summary>
    ''' QtnDt defaults to Date.MinValue when absent and is always serialized, so a round trip adds a
    ''' QtnDt element the source did not have.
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
