' Maps the transactions summary of a notification into nested objects for XmlSerializer. The top
' class links to four totals: all entries, credit entries, debit entries, and entries per bank
' transaction code. The all-entries and per-code totals each add a net entry. The per-code total
' also links to a bank transaction code, made of a domain part with a family sub-part and a
' proprietary part. Counts are kept as strings while sums and net amounts are parsed as Decimal,
' so one malformed number fails the whole read; no class computes or cross-checks any total.
Imports System.ComponentModel
Imports System.Xml.Serialization

<Serializable()> _
<DesignerCategory("code")> _
<XmlType(AnonymousType:=True, Namespace:="urn:iso:std:iso:20022:tech:xsd:camt.054.001.02")> _
Public Class DocumentBkToCstmrDbtCdtNtfctnNtfctnTxsSummry

    ''' <summary>
    ''' A summary may carry any subset of these four totals. Callers must check each for Nothing
    ''' before reading its NbOfNtries or Sum.
    ''' </summary>
    Private ttlNtriesField As DocumentBkToCstmrDbtCdtNtfctnNtfctnTxsSummryTtlNtries

    Private ttlCdtNtriesField As DocumentBkToCstmrDbtCdtNtfctnNtfctnTxsSummryTtlCdtNtries

    Private ttlDbtNtriesField As DocumentBkToCstmrDbtCdtNtfctnNtfctnTxsSummryTtlDbtNtries

    Private ttlNtriesPerBkTxCdField As DocumentBkToCstmrDbtCdtNtfctnNtfctnTxsSummryTtlNtriesPerBkTxCd

    Public Property TtlNtries() As DocumentBkToCstmrDbtCdtNtfctnNtfctnTxsSummryTtlNtries
        Get
            Return Me.ttlNtriesField
        End Get
        Set(ByVal value As DocumentBkToCstmrDbtCdtNtfctnNtfctnTxsSummryTtlNtries)
            Me.ttlNtriesField = value
        End Set
    End Property

    Public Property TtlCdtNtries() As DocumentBkToCstmrDbtCdtNtfctnNtfctnTxsSummryTtlCdtNtries
        Get
            Return Me.ttlCdtNtriesField
        End Get
        Set(ByVal value As DocumentBkToCstmrDbtCdtNtfctnNtfctnTxsSummryTtlCdtNtries)
            Me.ttlCdtNtriesField = value
        End Set
    End Property

    Public Property TtlDbtNtries() As DocumentBkToCstmrDbtCdtNtfctnNtfctnTxsSummryTtlDbtNtries
        Get
            Return Me.ttlDbtNtriesField
        End Get
        Set(ByVal value As DocumentBkToCstmrDbtCdtNtfctnNtfctnTxsSummryTtlDbtNtries)
            Me.ttlDbtNtriesField = value
        End Set
    End Property

    Public Property TtlNtriesPerBkTxCd() As DocumentBkToCstmrDbtCdtNtfctnNtfctnTxsSummryTtlNtriesPerBkTxCd
        Get
            Return Me.ttlNtriesPerBkTxCdField
        End Get
        Set(ByVal value As DocumentBkToCstmrDbtCdtNtfctnNtfctnTxsSummryTtlNtriesPerBkTxCd)
            Me.ttlNtriesPerBkTxCdField = value
        End Set
    End Property
End Class

<Serializable()> _
<DesignerCategory("code")> _
<XmlType(AnonymousType:=True, Namespace:="urn:iso:std:iso:20022:tech:xsd:camt.054.001.02")> _
Public Class DocumentBkToCstmrDbtCdtNtfctnNtfctnTxsSummryTtlNtries

    ''' <summary>
    ''' A String, not an integer, so the count is never parsed. "007" keeps its leading zeros and
    ''' non-numeric text is accepted; convert the value before comparing it with a number of
    ''' entries.
    ''' </summary>
    Private nbOfNtriesField As String

    ''' <summary>
    ''' Parsed as xs:decimal, independent of the machine culture, so "1234.56" reads as 1234.56
    ''' while "1234,56" makes deserialization throw. An absent Sum leaves 0, which looks the same as
    ''' a real zero sum.
    ''' </summary>
    Private sumField As Decimal

    ''' <summary>
    ''' Kept apart from Sum. Under the ISO 20022 definition, Sum adds amounts regardless of
    ''' direction, while the net entry gives the balance with its direction in CdtDbtInd. For
    ''' example, credits of 100 and debits of 40 give Sum 140 and a net entry of 60 marked as
    ''' credit. Nothing here checks that the two agree.
    ''' </summary>
    Private ttlNetNtryField As DocumentBkToCstmrDbtCdtNtfctnNtfctnTxsSummryTtlNtriesTtlNetNtry

    Public Property NbOfNtries() As String
        Get
            Return Me.nbOfNtriesField
        End Get
        Set(ByVal value As String)
            Me.nbOfNtriesField = value
        End Set
    End Property

    Public Property Sum() As Decimal
        Get
            Return Me.sumField
        End Get
        Set(ByVal value As Decimal)
            Me.sumField = value
        End Set
    End Property

    Public Property TtlNetNtry() As DocumentBkToCstmrDbtCdtNtfctnNtfctnTxsSummryTtlNtriesTtlNetNtry
        Get
            Return Me.ttlNetNtryField
        End Get
        Set(ByVal value As DocumentBkToCstmrDbtCdtNtfctnNtfctnTxsSummryTtlNtriesTtlNetNtry)
            Me.ttlNetNtryField = value
        End Set
    End Property
End Class

''' <summary>
''' Amt holds a Decimal magnitude and CdtDbtInd carries the direction as a code string, so a signed
''' value must be built from both. The indicator is not validated, so an unexpected code passes
''' through unchanged.
''' </summary>
<Serializable()> _
<DesignerCategory("code")> _
<XmlType(AnonymousType:=True, Namespace:="urn:iso:std:iso:20022:tech:xsd:camt.054.001.02")> _
Public Class DocumentBkToCstmrDbtCdtNtfctnNtfctnTxsSummryTtlNtriesTtlNetNtry

    Private amtField As Decimal

    Private cdtDbtIndField As String

    Public Property Amt() As Decimal
        Get
            Return Me.amtField
        End Get
        Set(ByVal value As Decimal)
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
End Class

''' <summary>
''' Carries only a count and a sum, with no TtlNetNtry member, so such an element under it would be
''' skipped by the serializer as unknown. Three credits totalling 250.00 arrive as NbOfNtries "3"
''' and Sum 250.00.
''' </summary>
<Serializable()> _
<DesignerCategory("code")> _
<XmlType(AnonymousType:=True, Namespace:="urn:iso:std:iso:20022:tech:xsd:camt.054.001.02")> _
Public Class DocumentBkToCstmrDbtCdtNtfctnNtfctnTxsSummryTtlCdtNtries

    Private nbOfNtriesField As String

    Private sumField As Decimal

    Public Property NbOfNtries() As String
        Get
            Return Me.nbOfNtriesField
        End Get
        Set(ByVal value As String)
            Me.nbOfNtriesField = value
        End Set
    End Property

    Public Property Sum() As Decimal
        Get
            Return Me.sumField
        End Get
        Set(ByVal value As Decimal)
            Me.sumField = value
        End Set
    End Property
End Class

''' <summary>
''' Same shape as the credit total. The direction of its Sum comes only from being reached through
''' TtlDbtNtries, not from any sign or indicator in this class.
''' </summary>
<Serializable()> _
<DesignerCategory("code")> _
<XmlType(AnonymousType:=True, Namespace:="urn:iso:std:iso:20022:tech:xsd:camt.054.001.02")> _
Public Class DocumentBkToCstmrDbtCdtNtfctnNtfctnTxsSummryTtlDbtNtries

    Private nbOfNtriesField As String

    Private sumField As Decimal

    Public Property NbOfNtries() As String
        Get
            Return Me.nbOfNtriesField
        End Get
        Set(ByVal value As String)
            Me.nbOfNtriesField = value
        End Set
    End Property

    Public Property Sum() As Decimal
        Get
            Return Me.sumField
        End Get
        Set(ByVal value As Decimal)
            Me.sumField = value
        End Set
    End Property
End Class

''' <summary>
''' Totals for one bank transaction code. The parent holds this as a single object, not an array, so
''' if the file repeats the element, only one occurrence reaches the parent's property.
''' </summary>
<Serializable()> _
<DesignerCategory("code")> _
<XmlType(AnonymousType:=True, Namespace:="urn:iso:std:iso:20022:tech:xsd:camt.054.001.02")> _
Public Class DocumentBkToCstmrDbtCdtNtfctnNtfctnTxsSummryTtlNtriesPerBkTxCd

    Private nbOfNtriesField As String

    Private sumField As Decimal

    ''' <summary>
    ''' A separate class from the summary's own net entry type even though the shape matches. A
    ''' value cannot be assigned across without copying Amt and CdtDbtInd one by one.
    ''' </summary>
    Private ttlNetNtryField As DocumentBkToCstmrDbtCdtNtfctnNtfctnTxsSummryTtlNtriesPerBkTxCdTtlNetNtry

    ''' <summary>
    ''' Boolean defaults to False, so a missing FcstInd reads the same as an explicit false. The
    ''' text must be true, false, 1 or 0; anything else makes deserialization throw.
    ''' </summary>
    Private fcstIndField As Boolean

    Private bkTxCdField As DocumentBkToCstmrDbtCdtNtfctnNtfctnTxsSummryTtlNtriesPerBkTxCdBkTxCd

    Private avlbtyField As DocumentBkToCstmrDbtCdtNtfctnNtfctnTxsSummryTtlNtriesPerBkTxCdAvlbty

    Public Property NbOfNtries() As String
        Get
            Return Me.nbOfNtriesField
        End Get
        Set(ByVal value As String)
            Me.nbOfNtriesField = value
        End Set
    End Property

    Public Property Sum() As Decimal
        Get
            Return Me.sumField
        End Get
        Set(ByVal value As Decimal)
            Me.sumField = value
        End Set
    End Property

    Public Property TtlNetNtry() As DocumentBkToCstmrDbtCdtNtfctnNtfctnTxsSummryTtlNtriesPerBkTxCdTtlNetNtry
        Get
            Return Me.ttlNetNtryField
        End Get
        Set(ByVal value As DocumentBkToCstmrDbtCdtNtfctnNtfctnTxsSummryTtlNtriesPerBkTxCdTtlNetNtry)
            Me.ttlNetNtryField = value
        End Set
    End Property

    Public Property FcstInd() As Boolean
        Get
            Return Me.fcstIndField
        End Get
        Set(ByVal value As Boolean)
            Me.fcstIndField = value
        End Set
    End Property

    Public Property BkTxCd() As DocumentBkToCstmrDbtCdtNtfctnNtfctnTxsSummryTtlNtriesPerBkTxCdBkTxCd
        Get
            Return Me.bkTxCdField
        End Get
        Set(ByVal value As DocumentBkToCstmrDbtCdtNtfctnNtfctnTxsSummryTtlNtriesPerBkTxCdBkTxCd)
            Me.bkTxCdField = value
        End Set
    End Property

    Public Property Avlbty() As DocumentBkToCstmrDbtCdtNtfctnNtfctnTxsSummryTtlNtriesPerBkTxCdAvlbty
        Get
            Return Me.avlbtyField
        End Get
        Set(ByVal value As DocumentBkToCstmrDbtCdtNtfctnNtfctnTxsSummryTtlNtriesPerBkTxCdAvlbty)
            Me.avlbtyField = value
        End Set
    End Property
End Class

<Serializable()> _
<DesignerCategory("code")> _
<XmlType(AnonymousType:=True, Namespace:="urn:iso:std:iso:20022:tech:xsd:camt.054.001.02")> _
Public Class DocumentBkToCstmrDbtCdtNtfctnNtfctnTxsSummryTtlNtriesPerBkTxCdTtlNetNtry

    Private amtField As Decimal

    Private cdtDbtIndField As String

    Public Property Amt() As Decimal
        Get
            Return Me.amtField
        End Get
        Set(ByVal value As Decimal)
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
End Class

''' <summary>
''' Holds the two forms of a bank transaction code side by side, the structured domain form and the
''' proprietary form. Nothing stops both or neither being set, so callers must check which one is
''' present before reading it.
''' </summary>
<Serializable()> _
<DesignerCategory("code")> _
<XmlType(AnonymousType:=True, Namespace:="urn:iso:std:iso:20022:tech:xsd:camt.054.001.02")> _
Public Class DocumentBkToCstmrDbtCdtNtfctnNtfctnTxsSummryTtlNtriesPerBkTxCdBkTxCd

    Private domnField As DocumentBkToCstmrDbtCdtNtfctnNtfctnTxsSummryTtlNtriesPerBkTxCdBkTxCdDomn

    Private prtryField As DocumentBkToCstmrDbtCdtNtfctnNtfctnTxsSummryTtlNtriesPerBkTxCdBkTxCdPrtry

    Public Property Domn() As DocumentBkToCstmrDbtCdtNtfctnNtfctnTxsSummryTtlNtriesPerBkTxCdBkTxCdDomn
        Get
            Return Me.domnField
        End Get
        Set(ByVal value As DocumentBkToCstmrDbtCdtNtfctnNtfctnTxsSummryTtlNtriesPerBkTxCdBkTxCdDomn)
            Me.domnField = value
        End Set
    End Property

    Public Property Prtry() As DocumentBkToCstmrDbtCdtNtfctnNtfctnTxsSummryTtlNtriesPerBkTxCdBkTxCdPrtry
        Get
            Return Me.prtryField
        End Get
        Set(ByVal value As DocumentBkToCstmrDbtCdtNtfctnNtfctnTxsSummryTtlNtriesPerBkTxCdBkTxCdPrtry)
            Me.prtryField = value
        End Set
    End Property
End Class

<Serializable()> _
<DesignerCategory("code")> _
<XmlType(AnonymousType:=True, Namespace:="urn:iso:std:iso:20022:tech:xsd:camt.054.001.02")> _
Public Class DocumentBkToCstmrDbtCdtNtfctnNtfctnTxsSummryTtlNtriesPerBkTxCdBkTxCdDomn

    ''' <summary>
    ''' Kept as text and not checked against any code list. Together with Fmly.Cd and Fmly.SubFmlyCd
    ''' it forms a three-level code in which each level narrows the one above.
    ''' </summary>
    Private cdField As String

    Private fmlyField As DocumentBkToCstmrDbtCdtNtfctnNtfctnTxsSummryTtlNtriesPerBkTxCdBkTxCdDomnFmly

    Public Property Cd() As String
        Get
            Return Me.cdField
        End Get
        Set(ByVal value As String)
            Me.cdField = value
        End Set
    End Property

    Public Property Fmly() As DocumentBkToCstmrDbtCdtNtfctnNtfctnTxsSummryTtlNtriesPerBkTxCdBkTxCdDomnFmly
        Get
            Return Me.fmlyField
        End Get
        Set(ByVal value As DocumentBkToCstmrDbtCdtNtfctnNtfctnTxsSummryTtlNtriesPerBkTxCdBkTxCdDomnFmly)
            Me.fmlyField = value
        End Set
    End Property
End Class

<Serializable()> _
<DesignerCategory("code")> _
<XmlType(AnonymousType:=True, Namespace:="urn:iso:std:iso:20022:tech:xsd:camt.054.001.02")> _
Public Class DocumentBkToCstmrDbtCdtNtfctnNtfctnTxsSummryTtlNtriesPerBkTxCdBkTxCdDomnFmly

    Private cdField As String

    Private subFmlyCdField As String

    Public Property Cd() As String
        Get
            Return Me.cdField
        End Get
        Set(ByVal value As String)
            Me.cdField = value
        End Set
    End Property

    ''' <summary>
    ''' Meaningful only together with the family Cd beside it and the domain Cd above it. Read
    ''' alone, it loses which family it refines.
    ''' </summary>
    Public Property SubFmlyCd() As String
        Get
            Return Me.subFmlyCdField
        End Get
        Set(ByVal value As String)
            Me.subFmlyCdField = value
        End Set
    End Property
End Class

''' <summary>
''' Proprietary form of the code. Cd and Issr are both unchecked strings; compare codes on both
''' members, since the same Cd under a different Issr is a different proprietary code.
''' </summary>
<Serializable()> _
<DesignerCategory("code")> _
<XmlType(AnonymousType:=True, Namespace:="urn:iso:std:iso:20022:tech:xsd:camt.054.001.02")> _
Public Class DocumentBkToCstmrDbtCdtNtfctnNtfctnTxsSummryTtlNtriesPerBkTxCdBkTxCdPrtry

    Private cdField As String

    Private issrField As String

    Public Property Cd() As String
        Get
            Return Me.cdField
        End Get
        Set(ByVal value As String)
            Me.cdField = value
        End Set
    End Property

    Public Property Issr() As String
        Get
            Return Me.issrField
        End Get
        Set(ByVal value As String)
            Me.issrField = value
        End Set
    End Property
End Class
