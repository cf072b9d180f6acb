' Holds one entry of a bank-to-customer debit/credit notification in the camt.054.001.02 XML
' namespace, as plain classes for XmlSerializer to read and write. The entry class sits at the
' centre: each of its properties becomes a child element, and most point to one of the smaller
' classes below, which nest further down to amounts, bank transaction codes and currency exchange
' details. No member checks, converts or computes anything, so every value arrives exactly as
' parsed and is written back as stored. A missing element leaves its field Nothing, False, zero or
' the default date.
Imports System.Xml.Serialization

''' <summary>
''' Groups an availability date, an amount and a credit/debit indicator under the
''' bank-transaction-code totals. AnonymousType means the schema gives it no type name of its own,
''' so XmlSerializer only emits it under whichever property refers to it. The namespace must stay
''' camt.054.001.02 or the child elements will no longer match incoming files.
''' </summary>
<Serializable()>
<System.ComponentModel.DesignerCategoryAttribute("code")>
<XmlType(AnonymousType:=True, Namespace:="urn:iso:std:iso:20022:tech:xsd:camt.054.001.02")>
Public Class DocumentBkToCstmrDbtCdtNtfctnNtfctnTxsSummryTtlNtriesPerBkTxCdAvlbty
    Private dtField As DocumentBkToCstmrDbtCdtNtfctnNtfctnTxsSummryTtlNtriesPerBkTxCdAvlbtyDT
    Private amtField As DocumentBkToCstmrDbtCdtNtfctnNtfctnTxsSummryTtlNtriesPerBkTxCdAvlbtyAmt
    ''' <summary>
    ''' Kept as raw text. The value is neither restricted nor checked against a list of indicator
    ''' codes, so any string read from the file is accepted here.
    ''' </summary>
    Private cdtDbtIndField As String
    Public Sub New()
    End Sub
    Public Property Dt() As DocumentBkToCstmrDbtCdtNtfctnNtfctnTxsSummryTtlNtriesPerBkTxCdAvlbtyDT
        Get
            Return Me.dtField
        End Get
        Set(value As DocumentBkToCstmrDbtCdtNtfctnNtfctnTxsSummryTtlNtriesPerBkTxCdAvlbtyDT)
            Me.dtField = value
        End Set
    End Property
    Public Property Amt() As DocumentBkToCstmrDbtCdtNtfctnNtfctnTxsSummryTtlNtriesPerBkTxCdAvlbtyAmt
        Get
            Return Me.amtField
        End Get
        Set(value As DocumentBkToCstmrDbtCdtNtfctnNtfctnTxsSummryTtlNtriesPerBkTxCdAvlbtyAmt)
            Me.amtField = value
        End Set
    End Property
    ''' <summary>
    ''' Returns Nothing when the CdtDbtInd element was absent, so callers must handle a missing
    ''' indicator themselves.
    ''' </summary>
    Public Property CdtDbtInd() As String
        Get
            Return Me.cdtDbtIndField
        End Get
        Set(value As String)
            Me.cdtDbtIndField = value
        End Set
    End Property
End Class

''' <summary>
''' One notification entry. XmlSerializer writes the public properties in the order they are
''' declared in the class, not the order of the private fields, so moving a property changes the
''' element order in the XML it produces.
''' </summary>
<Serializable()>
<System.ComponentModel.DesignerCategoryAttribute("code")>
<XmlType(AnonymousType:=True, Namespace:="urn:iso:std:iso:20022:tech:xsd:camt.054.001.02")>
Public Class DocumentBkToCstmrDbtCdtNtfctnNtfctnNtry
    Private ntryRefField As String

    Private amtField As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryAmt

    Private cdtDbtIndField As String

    ''' <summary>
    ''' A Boolean has no Nothing state and there is no matching Specified flag, so RvslInd is always
    ''' written, as false when unset, and reads back as False when the element is missing.
    ''' </summary>
    Private rvslIndField As Boolean

    Private stsField As String

    ''' <summary>
    ''' Backs the repeated BookgDt elements and is Nothing until at least one is read or assigned.
    ''' </summary>
    Private bookgDtField() As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryBookgDt

    ''' <summary>
    ''' Declared as Object, so the value is not parsed as a date by this class; its runtime type
    ''' depends on what was assigned or on what the serializer built from the element.
    ''' </summary>
    Private valDtField As Object

    Private acctSvcrRefField As String

    Private avlbtyField As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryAvlbty

    Private bkTxCdField As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryBkTxCd

    ''' <summary>
    ''' Like rvslIndField, this is always written because a Boolean cannot be left out, and a
    ''' missing element yields False.
    ''' </summary>
    Private comssnWvrIndField As Boolean

    Private addtlInfIndField As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryAddtlInfInd

    Private amtDtlsField As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryAmtDtls

    Private chrgsField As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryChrgs

    ''' <summary>
    ''' Object-typed like valDtField, so its content is neither given a shape nor checked.
    ''' </summary>
    Private techInptChanlField As Object

    Private intrstField As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryIntrst

    Private cardTxField As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryCardTx

    ''' <summary>
    ''' Backs the repeated NtryDtls elements, one array item per element, in document order.
    ''' </summary>
    Private ntryDtlsField() As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryNtryDtls

    Private addtlNtryInfField As String

    Public Sub New()
    End Sub

    ''' <summary>
    ''' Returns Nothing when the entry had no NtryRef element, so do not use it as a key without a
    ''' check.
    ''' </summary>
    Public Property NtryRef() As String
        Get
            Return Me.ntryRefField
        End Get
        Set(value As String)
            Me.ntryRefField = value
        End Set
    End Property

    Public Property Amt() As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryAmt
        Get
            Return Me.amtField
        End Get
        Set(value As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryAmt)
            Me.amtField = value
        End Set
    End Property

    Public Property CdtDbtInd() As String
        Get
            Return Me.cdtDbtIndField
        End Get
        Set(value As String)
            Me.cdtDbtIndField = value
        End Set
    End Property

    ''' <summary>
    ''' A value of False may mean either an explicit false or a missing element, and the two cannot
    ''' be told apart after reading.
    ''' </summary>
    Public Property RvslInd() As Boolean
        Get
            Return Me.rvslIndField
        End Get
        Set(value As Boolean)
            Me.rvslIndField = value
        End Set
    End Property

    Public Property Sts() As String
        Get
            Return Me.stsField
        End Get
        Set(value As String)
            Me.stsField = value
        End Set
    End Property

    ''' <summary>
    ''' Whatever the serializer stored is handed back unchanged, so a reader must check the runtime
    ''' type before treating it as a date.
    ''' </summary>
    Public Property ValDt() As Object
        Get
            Return Me.valDtField
        End Get
        Set(value As Object)
            Me.valDtField = value
        End Set
    End Property

    Public Property AcctSvcrRef() As String
        Get
            Return Me.acctSvcrRefField
        End Get
        Set(value As String)
            Me.acctSvcrRefField = value
        End Set
    End Property

    ''' <summary>
    ''' Refers to the entry-level availability class further down, not to the totals availability
    ''' class at the top of the file.
    ''' </summary>
    Public Property Avlbty() As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryAvlbty
        Get
            Return Me.avlbtyField
        End Get
        Set(value As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryAvlbty)
            Me.avlbtyField = value
        End Set
    End Property

    ''' <summary>
    ''' Holds both the domain code and the proprietary code through one object; either may be
    ''' Nothing.
    ''' </summary>
    Public Property BkTxCd() As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryBkTxCd
        Get
            Return Me.bkTxCdField
        End Get
        Set(value As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryBkTxCd)
            Me.bkTxCdField = value
        End Set
    End Property

    ''' <summary>
    ''' XmlElement on an array removes the wrapper element. For example, an array of two items is
    ''' written as two sibling BookgDt elements directly inside the entry, and a Nothing or empty
    ''' array writes none.
    ''' </summary>
    <XmlElement("BookgDt")>
    Public Property BookgDt() As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryBookgDt()
        Get
            Return Me.bookgDtField
        End Get
        Set(value As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryBookgDt())
            Me.bookgDtField = value
        End Set
    End Property

    ''' <summary>
    ''' Always serialized, as with RvslInd, so output contains this element even when it was never
    ''' set.
    ''' </summary>
    Public Property ComssnWvrInd() As Boolean
        Get
            Return Me.comssnWvrIndField
        End Get
        Set(value As Boolean)
            Me.comssnWvrIndField = value
        End Set
    End Property

    ''' <summary>
    ''' Holds the message name and message identifier pair described by the class further down.
    ''' </summary>
    Public Property AddtlInfInd() As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryAddtlInfInd
        Get
            Return Me.addtlInfIndField
        End Get
        Set(value As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryAddtlInfInd)
            Me.addtlInfIndField = value
        End Set
    End Property

    ''' <summary>
    ''' Points to the five optional amount variants, each of which may be Nothing independently.
    ''' </summary>
    Public Property AmtDtls() As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryAmtDtls
        Get
            Return Me.amtDtlsField
        End Get
        Set(value As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryAmtDtls)
            Me.amtDtlsField = value
        End Set
    End Property

    Public Property Chrgs() As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryChrgs
        Get
            Return Me.chrgsField
        End Get
        Set(value As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryChrgs)
            Me.chrgsField = value
        End Set
    End Property

    ''' <summary>
    ''' Returned as stored; no conversion takes place between the XML content and this property.
    ''' </summary>
    Public Property TechInptChanl() As Object
        Get
            Return Me.techInptChanlField
        End Get
        Set(value As Object)
            Me.techInptChanlField = value
        End Set
    End Property

    Public Property Intrst() As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryIntrst
        Get
            Return Me.intrstField
        End Get
        Set(value As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryIntrst)
            Me.intrstField = value
        End Set
    End Property

    Public Property CardTx() As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryCardTx
        Get
            Return Me.cardTxField
        End Get
        Set(value As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryCardTx)
            Me.cardTxField = value
        End Set
    End Property

    ''' <summary>
    ''' Same pattern as BookgDt: each array item becomes one NtryDtls element with no wrapping
    ''' element. On read, the items appear in the order they occur in the file.
    ''' </summary>
    <XmlElement("NtryDtls")>
    Public Property NtryDtls() As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryNtryDtls()
        Get
            Return Me.ntryDtlsField
        End Get
        Set(value As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryNtryDtls())
            Me.ntryDtlsField = value
        End Set
    End Property

    ''' <summary>
    ''' Free text copied as-is; length and content are not limited here.
    ''' </summary>
    Public Property AddtlNtryInf() As String
        Get
            Return Me.addtlNtryInfField
        End Get
        Set(value As String)
            Me.addtlNtryInfField = value
        End Set
    End Property
End Class

''' <summary>
''' DebuggerStepThrough makes the debugger step over these trivial accessors instead of stopping
''' inside them. AnonymousType ties the class to the BookgDt element of an entry.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.8.3928.0")>
<System.Diagnostics.DebuggerStepThroughAttribute()>
<System.ComponentModel.DesignerCategoryAttribute("code")>
<System.SerializableAttribute()>
<System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, Namespace:="urn:iso:std:iso:20022:tech:xsd:camt.054.001.02")>
Public Class DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryBookgDt

    ''' <summary>
    ''' The booking date is kept as a string rather than a DateTime, so any text in the Dt element
    ''' round-trips unchanged and no parse error can arise here. Converting it to a date is left to
    ''' the caller.
    ''' </summary>
    Private dtField As String

    Public Sub New()
    End Sub

    Public Property Dt() As String
        Get
            Return Me.dtField
        End Get
        Set(value As String)
            Me.dtField = value
        End Set
    End Property
End Class

''' <summary>
''' Entry-level availability, with the same three members as the totals class at the top but its own
''' Dt and Amt types. The two are not interchangeable, because each property is typed to one class.
''' </summary>
<Serializable()>
<System.ComponentModel.DesignerCategoryAttribute("code")>
<XmlType(AnonymousType:=True, Namespace:="urn:iso:std:iso:20022:tech:xsd:camt.054.001.02")>
Public Class DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryAvlbty
    Private dtField As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryAvlbtyDT
    Private amtField As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryAvlbtyAmt
    ''' <summary>
    ''' Unvalidated indicator text, as in the totals class.
    ''' </summary>
    Private cdtDbtIndField As String
    Public Sub New()
    End Sub
    Public Property Dt() As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryAvlbtyDT
        Get
            Return Me.dtField
        End Get
        Set(value As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryAvlbtyDT)
            Me.dtField = value
        End Set
    End Property
    Public Property Amt() As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryAvlbtyAmt
        Get
            Return Me.amtField
        End Get
        Set(value As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryAvlbtyAmt)
            Me.amtField = value
        End Set
    End Property
    Public Property CdtDbtInd() As String
        Get
            Return Me.cdtDbtIndField
        End Get
        Set(value As String)
            Me.cdtDbtIndField = value
        End Set
    End Property
End Class

''' <summary>
''' A bank transaction code with a domain part and a proprietary part. Both are plain references, so
''' nothing here stops both being set or both being Nothing; any rule on which one must appear is up
''' to the caller.
''' </summary>
<Serializable()>
<System.ComponentModel.DesignerCategoryAttribute("code")>
<XmlType(AnonymousType:=True, Namespace:="urn:iso:std:iso:20022:tech:xsd:camt.054.001.02")>
Public Class DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryBkTxCd
    Private domnField As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryBkTxCdDomn
    Private prtryField As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryBkTxCdPrtry
    Public Sub New()
    End Sub
    Public Property Domn() As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryBkTxCdDomn
        Get
            Return Me.domnField
        End Get
        Set(value As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryBkTxCdDomn)
            Me.domnField = value
        End Set
    End Property
    Public Property Prtry() As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryBkTxCdPrtry
        Get
            Return Me.prtryField
        End Get
        Set(value As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryBkTxCdPrtry)
            Me.prtryField = value
        End Set
    End Property
End Class

''' <summary>
''' The domain part: a code string plus a nested family object carrying the family code and the
''' sub-family code.
''' </summary>
<Serializable()>
<System.ComponentModel.DesignerCategoryAttribute("code")>
<XmlType(AnonymousType:=True, Namespace:="urn:iso:std:iso:20022:tech:xsd:camt.054.001.02")>
Public Class DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryBkTxCdDomn
    Private cdField As String
    ''' <summary>
    ''' Nothing when the Fmly element is missing, even if Cd was read.
    ''' </summary>
    Private fmlyField As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryBkTxCdDomnFmly
    Public Sub New()
    End Sub
    Public Property Cd() As String
        Get
            Return Me.cdField
        End Get
        Set(value As String)
            Me.cdField = value
        End Set
    End Property
    Public Property Fmly() As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryBkTxCdDomnFmly
        Get
            Return Me.fmlyField
        End Get
        Set(value As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryBkTxCdDomnFmly)
            Me.fmlyField = value
        End Set
    End Property
End Class

''' <summary>
''' Two plain strings for the family code and the sub-family code; neither is checked against a code
''' list.
''' </summary>
<Serializable()>
<System.ComponentModel.DesignerCategoryAttribute("code")>
<XmlType(AnonymousType:=True, Namespace:="urn:iso:std:iso:20022:tech:xsd:camt.054.001.02")>
Public Class DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryBkTxCdDomnFmly
    Private cdField As String
    Private subFmlyCdField As String
    Public Sub New()
    End Sub
    Public Property Cd() As String
        Get
            Return Me.cdField
        End Get
        Set(value As String)
            Me.cdField = value
        End Set
    End Property
    Public Property SubFmlyCd() As String
        Get
            Return Me.subFmlyCdField
        End Get
        Set(value As String)
            Me.subFmlyCdField = value
        End Set
    End Property
End Class

''' <summary>
''' The proprietary form of the bank transaction code: a code and its issuer, both kept as free
''' strings.
''' </summary>
<Serializable()>
<System.ComponentModel.DesignerCategoryAttribute("code")>
<XmlType(AnonymousType:=True, Namespace:="urn:iso:std:iso:20022:tech:xsd:camt.054.001.02")>
Public Class DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryBkTxCdPrtry
    Private cdField As String
    Private issrField As String
    Public Sub New()
    End Sub
    Public Property Cd() As String
        Get
            Return Me.cdField
        End Get
        Set(value As String)
            Me.cdField = value
        End Set
    End Property
    Public Property Issr() As String
        Get
            Return Me.issrField
        End Get
        Set(value As String)
            Me.issrField = value
        End Set
    End Property
End Class

''' <summary>
''' Holds the two identifiers of a message that carries extra information for this entry: MsgNmId
''' and MsgId. Both are stored as read and either may be Nothing.
''' </summary>
<Serializable()>
<System.ComponentModel.DesignerCategoryAttribute("code")>
<XmlType(AnonymousType:=True, Namespace:="urn:iso:std:iso:20022:tech:xsd:camt.054.001.02")>
Public Class DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryAddtlInfInd
    Private msgNmIdField As String
    Private msgIdField As String
    Public Sub New()
    End Sub
    Public Property MsgNmId() As String
        Get
            Return Me.msgNmIdField
        End Get
        Set(value As String)
            Me.msgNmIdField = value
        End Set
    End Property
    Public Property MsgId() As String
        Get
            Return Me.msgIdField
        End Get
        Set(value As String)
            Me.msgIdField = value
        End Set
    End Property
End Class

''' <summary>
''' Collects up to five alternative amounts for one entry. Each is a separate optional reference, so
''' any combination may be present. Each non-Nothing one becomes its own child element, in
''' declaration order.
''' </summary>
<Serializable()>
<System.ComponentModel.DesignerCategoryAttribute("code")>
<XmlType(AnonymousType:=True, Namespace:="urn:iso:std:iso:20022:tech:xsd:camt.054.001.02")>
Public Class DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryAmtDtls
    ''' <summary>
    ''' Each amount variant has its own wrapper class pairing an amount with optional exchange
    ''' details, even though their members have the same shape.
    ''' </summary>
    Private instdAmtField As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryAmtDtlsInstdAmt
    Private txAmtField As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryAmtDtlsTxAmt
    Private cntrValAmtField As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryAmtDtlsCntrValAmt
    Private anncdPstngAmtField As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryAmtDtlsAnncdPstngAmt
    Private prtryAmtField As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryAmtDtlsPrtryAmt
    Public Sub New()
    End Sub
    Public Property InstdAmt() As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryAmtDtlsInstdAmt
        Get
            Return Me.instdAmtField
        End Get
        Set(value As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryAmtDtlsInstdAmt)
            Me.instdAmtField = value
        End Set
    End Property
    Public Property TxAmt() As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryAmtDtlsTxAmt
        Get
            Return Me.txAmtField
        End Get
        Set(value As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryAmtDtlsTxAmt)
            Me.txAmtField = value
        End Set
    End Property
    Public Property CntrValAmt() As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryAmtDtlsCntrValAmt
        Get
            Return Me.cntrValAmtField
        End Get
        Set(value As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryAmtDtlsCntrValAmt)
            Me.cntrValAmtField = value
        End Set
    End Property
    Public Property AnncdPstngAmt() As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryAmtDtlsAnncdPstngAmt
        Get
            Return Me.anncdPstngAmtField
        End Get
        Set(value As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryAmtDtlsAnncdPstngAmt)
            Me.anncdPstngAmtField = value
        End Set
    End Property
    Public Property PrtryAmt() As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryAmtDtlsPrtryAmt
        Get
            Return Me.prtryAmtField
        End Get
        Set(value As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryAmtDtlsPrtryAmt)
            Me.prtryAmtField = value
        End Set
    End Property
End Class

''' <summary>
''' Pairs the instructed amount with the currency exchange data used for it. CcyXchg stays Nothing
''' when no exchange element was given.
''' </summary>
<Serializable()>
<System.ComponentModel.DesignerCategoryAttribute("code")>
<XmlType(AnonymousType:=True, Namespace:="urn:iso:std:iso:20022:tech:xsd:camt.054.001.02")>
Public Class DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryAmtDtlsInstdAmt
    Private amtField As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryAmtDtlsInstdAmtAmt
    Private ccyXchgField As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryAmtDtlsInstdAmtCcyXchg
    Public Sub New()
    End Sub
    Public Property Amt() As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryAmtDtlsInstdAmtAmt
        Get
            Return Me.amtField
        End Get
        Set(value As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryAmtDtlsInstdAmtAmt)
            Me.amtField = value
        End Set
    End Property
    Public Property CcyXchg() As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryAmtDtlsInstdAmtCcyXchg
        Get
            Return Me.ccyXchgField
        End Get
        Set(value As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryAmtDtlsInstdAmtCcyXchg)
            Me.ccyXchgField = value
        End Set
    End Property
End Class

''' <summary>
''' Exchange details for the instructed amount. The strings are stored without checks on currency
''' codes, and the rate and quote date are value types that are always present in the object.
''' </summary>
<Serializable()>
<System.ComponentModel.DesignerCategoryAttribute("code")>
<XmlType(AnonymousType:=True, Namespace:="urn:iso:std:iso:20022:tech:xsd:camt.054.001.02")>
Public Class DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryAmtDtlsInstdAmtCcyXchg
    Private srcCcyField As String
    Private trgtCcyField As String
    Private unitCcyField As String
    ''' <summary>
    ''' Parsed as an XML decimal on read, so text such as 1.0850 becomes the Decimal 1.0850, while
    ''' non-numeric text makes deserialization fail. If never set, it is written as 0.
    ''' </summary>
    Private xchgRateField As Decimal
    Private ctrctIdField As String
    ''' <summary>
    ''' Read and written in xs:dateTime form. An unset value is DateTime.MinValue, which is written
    ''' as 0001-01-01T00:00:00 rather than being left out.
    ''' </summary>
    Private qtnDtField As DateTime
    Public Sub New()
    End Sub
    Public Property SrcCcy() As String
        Get
            Return Me.srcCcyField
        End Get
        Set(value As String)
            Me.srcCcyField = value
        End Set
    End Property
    Public Property TrgtCcy() As String
        Get
            Return Me.trgtCcyField
        End Get
        Set(value As String)
            Me.trgtCcyField = value
        End Set
    End Property
    Public Property UnitCcy() As String
        Get
            Return Me.unitCcyField
        End Get
        Set(value As String)
            Me.unitCcyField = value
        End Set
    End Property
    ''' <summary>
    ''' Because XchgRate is a Decimal, it cannot express a missing rate; zero covers both an
    ''' explicit zero and a never-set rate.
    ''' </summary>
    Public Property XchgRate() As Decimal
        Get
            Return Me.xchgRateField
        End Get
        Set(value As Decimal)
            Me.xchgRateField = value
        End Set
    End Property
    Public Property CtrctId() As String
        Get
            Return Me.ctrctIdField
        End Get
        Set(value As String)
            Me.ctrctIdField = value
        End Set
    End Property
    ''' <summary>
    ''' Callers can only spot a missing quote date by comparing against DateTime.MinValue.
    ''' </summary>
    Public Property QtnDt() As DateTime
        Get
            Return Me.qtnDtField
        End Get
        Set(value As DateTime)
            Me.qtnDtField = value
        End Set
    End Property
End Class

''' <summary>
''' Pairs the transaction amount with its own exchange details; same layout as the instructed-amount
''' wrapper.
''' </summary>
<Serializable()>
<System.ComponentModel.DesignerCategoryAttribute("code")>
<XmlType(AnonymousType:=True, Namespace:="urn:iso:std:iso:20022:tech:xsd:camt.054.001.02")>
Public Class DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryAmtDtlsTxAmt
    Private amtField As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryAmtDtlsTxAmtAmt
    Private ccyXchgField As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryAmtDtlsTxAmtCcyXchg
    Public Sub New()
    End Sub
    Public Property Amt() As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryAmtDtlsTxAmtAmt
        Get
            Return Me.amtField
        End Get
        Set(value As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryAmtDtlsTxAmtAmt)
            Me.amtField = value
        End Set
    End Property
    Public Property CcyXchg() As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryAmtDtlsTxAmtCcyXchg
        Get
            Return Me.ccyXchgField
        End Get
        Set(value As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryAmtDtlsTxAmtCcyXchg)
            Me.ccyXchgField = value
        End Set
    End Property
End Class

''' <summary>
''' Has the same six members and default behaviour as the instructed-amount exchange class. A change
''' to one copy is not picked up by the others, because each is a separate class.
''' </summary>
<Serializable()>
<System.ComponentModel.DesignerCategoryAttribute("code")>
<XmlType(AnonymousType:=True, Namespace:="urn:iso:std:iso:20022:tech:xsd:camt.054.001.02")>
Public Class DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryAmtDtlsTxAmtCcyXchg
    Private srcCcyField As String
    Private trgtCcyField As String
    Private unitCcyField As String
    ''' <summary>
    ''' Zero when unset, and always serialized, as in the other exchange classes.
    ''' </summary>
    Private xchgRateField As Decimal
    Private ctrctIdField As String
    ''' <summary>
    ''' DateTime.MinValue when unset, and always written out.
    ''' </summary>
    Private qtnDtField As DateTime
    Public Sub New()
    End Sub
    Public Property SrcCcy() As String
        Get
            Return Me.srcCcyField
        End Get
        Set(value As String)
            Me.srcCcyField = value
        End Set
    End Property
    Public Property TrgtCcy() As String
        Get
            Return Me.trgtCcyField
        End Get
        Set(value As String)
            Me.trgtCcyField = value
        End Set
    End Property
    Public Property UnitCcy() As String
        Get
            Return Me.unitCcyField
        End Get
        Set(value As String)
            Me.unitCcyField = value
        End Set
    End Property
    Public Property XchgRate() As Decimal
        Get
            Return Me.xchgRateField
        End Get
        Set(value As Decimal)
            Me.xchgRateField = value
        End Set
    End Property
    Public Property CtrctId() As String
        Get
            Return Me.ctrctIdField
        End Get
        Set(value As String)
            Me.ctrctIdField = value
        End Set
    End Property
    Public Property QtnDt() As DateTime
        Get
            Return Me.qtnDtField
        End Get
        Set(value As DateTime)
            Me.qtnDtField = value
        End Set
    End Property
End Class

''' <summary>
''' Pairs the counter-value amount with exchange details; both references may be Nothing.
''' </summary>
<Serializable()>
<System.ComponentModel.DesignerCategoryAttribute("code")>
<XmlType(AnonymousType:=True, Namespace:="urn:iso:std:iso:20022:tech:xsd:camt.054.001.02")>
Public Class DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryAmtDtlsCntrValAmt
    Private amtField As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryAmtDtlsCntrValAmtAmt
    Private ccyXchgField As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryAmtDtlsCntrValAmtCcyXchg
    Public Sub New()
    End Sub
    Public Property Amt() As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryAmtDtlsCntrValAmtAmt
        Get
            Return Me.amtField
        End Get
        Set(value As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryAmtDtlsCntrValAmtAmt)
            Me.amtField = value
        End Set
    End Property
    Public Property CcyXchg() As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryAmtDtlsCntrValAmtCcyXchg
        Get
            Return Me.ccyXchgField
        End Get
        Set(value As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryAmtDtlsCntrValAmtCcyXchg)
            Me.ccyXchgField = value
        End Set
    End Property
End Class

''' <summary>
''' Exchange details for the counter-value amount, a third separate copy of the same member layout.
''' </summary>
<Serializable()>
<System.ComponentModel.DesignerCategoryAttribute("code")>
<XmlType(AnonymousType:=True, Namespace:="urn:iso:std:iso:20022:tech:xsd:camt.054.001.02")>
Public Class DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryAmtDtlsCntrValAmtCcyXchg
    Private srcCcyField As String
    Private trgtCcyField As String
    Private unitCcyField As String
    ''' <summary>
    ''' Written as 0 when never assigned, because a Decimal cannot be left out by the serializer.
    ''' </summary>
    Private xchgRateField As Decimal
    Private ctrctIdField As String
    ''' <summary>
    ''' Invalid date text in the source makes deserialization fail rather than leaving this at its
    ''' default.
    ''' </summary>
    Private qtnDtField As DateTime
    Public Sub New()
    End Sub
    Public Property SrcCcy() As String
        Get
            Return Me.srcCcyField
        End Get
        Set(value As String)
            Me.srcCcyField = value
        End Set
    End Property
    Public Property TrgtCcy() As String
        Get
            Return Me.trgtCcyField
        End Get
        Set(value As String)
            Me.trgtCcyField = value
        End Set
    End Property
    Public Property UnitCcy() As String
        Get
            Return Me.unitCcyField
        End Get
        Set(value As String)
            Me.unitCcyField = value
        End Set
    End Property
    Public Property XchgRate() As Decimal
        Get
            Return Me.xchgRateField
        End Get
        Set(value As Decimal)
            Me.xchgRateField = value
        End Set
    End Property
    Public Property CtrctId() As String
        Get
            Return Me.ctrctIdField
        End Get
        Set(value As String)
            Me.ctrctIdField = value
        End Set
    End Property
    Public Property QtnDt() As DateTime
        Get
            Return Me.qtnDtField
        End Get
        Set(value As DateTime)
            Me.qtnDtField = value
        End Set
    End Property
End Class

''' <summary>
''' Pairs the announced posting amount with its exchange details; AmtDtls holds it in its
''' AnncdPstngAmt property.
''' </summary>
<Serializable()>
<System.ComponentModel.DesignerCategoryAttribute("code")>
<XmlType(AnonymousType:=True, Namespace:="urn:iso:std:iso:20022:tech:xsd:camt.054.001.02")>
Public Class DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryAmtDtlsAnncdPstngAmt
    Private amtField As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryAmtDtlsAnncdPstngAmtAmt
    Private ccyXchgField As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryAmtDtlsAnncdPstngAmtCcyXchg
    Public Sub New()
    End Sub
    ''' <summary>
    ''' Nothing when the announced posting amount has no Amt child, so check before reading its
    ''' members.
    ''' </summary>
    Public Property Amt() As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryAmtDtlsAnncdPstngAmtAmt
        Get
            Return Me.amtField
        End Get
        Set(value As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryAmtDtlsAnncdPstngAmtAmt)
            Me.amtField = value
        End Set
    End Property
    ''' <summary>
    ''' Its type is separate from the other three exchange classes, so code that handles exchange
    ''' details must be written or adapted for each variant.
    ''' </summary>
    Public Property CcyXchg() As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryAmtDtlsAnncdPstngAmtCcyXchg
        Get
            Return Me.ccyXchgField
        End Get
        Set(value As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryAmtDtlsAnncdPstngAmtCcyXchg)
            Me.ccyXchgField = value
        End Set
    End Property
End Class
