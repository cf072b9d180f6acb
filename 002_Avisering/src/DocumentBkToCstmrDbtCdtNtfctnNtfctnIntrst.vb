' Describes the interest block of a notification as XmlSerializer reads it. The outer interest
' object links to one rate and one from-to period, and the rate links in turn to a validity range.
' Type codes and the range amount are typed Object, so those parts keep their raw XML content. The
' two period bounds are parsed into Date values.
Imports System.ComponentModel
Imports System.Xml.Serialization

<Serializable()> _
<DesignerCategory("code")> _
<XmlType(AnonymousType:=True, Namespace:="urn:iso:std:iso:20022:tech:xsd:camt.054.001.02")> _
Public Class DocumentBkToCstmrDbtCdtNtfctnNtfctnIntrst

    ''' <summary>
    ''' Object-typed like the other Tp members here, so code reading it must handle whatever node
    ''' content the serializer produced rather than expect a string.
    ''' </summary>
    Private tpField As Object

    Private rateField As DocumentBkToCstmrDbtCdtNtfctnNtfctnIntrstRate

    Private frToDtField As DocumentBkToCstmrDbtCdtNtfctnNtfctnIntrstFrToDt

    ''' <summary>
    ''' Free text, stored without any length or content check.
    ''' </summary>
    Private rsnField As String

    Public Property Tp() As Object
        Get
            Return Me.tpField
        End Get
        Set(ByVal value As Object)
            Me.tpField = value
        End Set
    End Property

    Public Property Rate() As DocumentBkToCstmrDbtCdtNtfctnNtfctnIntrstRate
        Get
            Return Me.rateField
        End Get
        Set(ByVal value As DocumentBkToCstmrDbtCdtNtfctnNtfctnIntrstRate)
            Me.rateField = value
        End Set
    End Property

    Public Property FrToDt() As DocumentBkToCstmrDbtCdtNtfctnNtfctnIntrstFrToDt
        Get
            Return Me.frToDtField
        End Get
        Set(ByVal value As DocumentBkToCstmrDbtCdtNtfctnNtfctnIntrstFrToDt)
            Me.frToDtField = value
        End Set
    End Property

    Public Property Rsn() As String
        Get
            Return Me.rsnField
        End Get
        Set(ByVal value As String)
            Me.rsnField = value
        End Set
    End Property
End Class

<Serializable()> _
<DesignerCategory("code")> _
<XmlType(AnonymousType:=True, Namespace:="urn:iso:std:iso:20022:tech:xsd:camt.054.001.02")> _
Public Class DocumentBkToCstmrDbtCdtNtfctnNtfctnIntrstRate

    Private tpField As Object

    Private vldtyRgField As DocumentBkToCstmrDbtCdtNtfctnNtfctnIntrstRateVldtyRg

    Public Property Tp() As Object
        Get
            Return Me.tpField
        End Get
        Set(ByVal value As Object)
            Me.tpField = value
        End Set
    End Property

    Public Property VldtyRg() As DocumentBkToCstmrDbtCdtNtfctnNtfctnIntrstRateVldtyRg
        Get
            Return Me.vldtyRgField
        End Get
        Set(ByVal value As DocumentBkToCstmrDbtCdtNtfctnNtfctnIntrstRateVldtyRg)
            Me.vldtyRgField = value
        End Set
    End Property
End Class

<Serializable()> _
<DesignerCategory("code")> _
<XmlType(AnonymousType:=True, Namespace:="urn:iso:std:iso:20022:tech:xsd:camt.054.001.02")> _
Public Class DocumentBkToCstmrDbtCdtNtfctnNtfctnIntrstRateVldtyRg

    ''' <summary>
    ''' Object rather than Decimal, so this amount is never parsed as a number. To do arithmetic, a
    ''' caller must pull the text out and convert it, for example with invariant culture so that
    ''' "12.5" reads as 12.5.
    ''' </summary>
    Private amtField As Object

    ''' <summary>
    ''' Not validated against any code list, so an unexpected indicator passes through unchanged.
    ''' </summary>
    Private cdtDbtIndField As String

    Private ccyField As String

    Public Property Amt() As Object
        Get
            Return Me.amtField
        End Get
        Set(ByVal value As Object)
            Me.amtField = value
        End Set
    End Property

    Public Property CdtDbtInd() As String
        Get
            Return Me.cdtDbtIndField
        End Get
        Set(ByVal value As String)
            Me.cdtDbtIndField = value
        End Set
    End Property

    Public Property Ccy() As String
        Get
            Return Me.ccyField
        End Get
        Set(ByVal value As String)
            Me.ccyField = value
        End Set
    End Property
End Class

<Serializable()> _
<DesignerCategory("code")> _
<XmlType(AnonymousType:=True, Namespace:="urn:iso:std:iso:20022:tech:xsd:camt.054.001.02")> _
Public Class DocumentBkToCstmrDbtCdtNtfctnNtfctnIntrstFrToDt

    ''' <summary>
    ''' Date is a value type, so a missing FrDtTm element leaves Date.MinValue rather than Nothing.
    ''' Callers cannot tell an absent start from that earliest possible date.
    ''' </summary>
    Private frDtTmField As Date

    Private toDtTmField As Date

    ''' <summary>
    ''' Parsed as xs:dateTime text. Text the serializer cannot parse makes Deserialize throw
    ''' InvalidOperationException instead of leaving the default.
    ''' </summary>
    Public Property FrDtTm() As Date
        Get
            Return Me.frDtTmField
        End Get
        Set(ByVal value As Date)
            Me.frDtTmField = value
        End Set
    End Property

    Public Property ToDtTm() As Date
        Get
            Return Me.toDtTmField
        End Get
        Set(ByVal value As Date)
            Me.toDtTmField = value
        End Set
    End Property
End Class
