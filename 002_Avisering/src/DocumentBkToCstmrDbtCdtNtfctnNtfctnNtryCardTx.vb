' Maps the card-transaction and entry-details parts of an ISO 20022 camt.054.001.02 notification
' onto plain classes that System.Xml.Serialization.XmlSerializer reads and writes. Each class is a
' node in a tree. One card-transaction class holds card, POI and aggregated-entry objects. The
' entry-details class holds an optional batch and a repeated list of transaction details, which in
' turn hold references, amounts and many optional sub-blocks. None of the classes has logic: every
' property just stores and returns its backing field, so all parsing, validation and defaulting
' happen in the serializer or in calling code, and unset reference properties stay Nothing and are
' left out when the tree is written back to XML.
Imports System.Xml.Serialization

''' <summary>
''' Groups the Card, POI and AggtdNtry child elements. AnonymousType:=True keeps the class name out
''' of the XML, so only the property names matter when elements are matched. The Namespace argument
''' puts those child elements in the camt.054.001.02 namespace. A document whose elements use
''' another namespace therefore leaves all three properties Nothing after deserialization, because
''' the serializer skips elements it does not recognise.
''' </summary>
<System.SerializableAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:camt.054.001.02")>  _
Public Class DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryCardTx
    
    ''' <summary>
    ''' Backing fields are the only state; nothing is created eagerly, so each starts as Nothing
    ''' until the serializer or a caller assigns it.
    ''' </summary>
    Private cardField As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryCardTxCard
    
    Private pOIField As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryCardTxPOI
    
    Private aggtdNtryField As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryCardTxAggtdNtry
    
    ''' <summary>
    ''' Property names double as XML element names, so renaming Card, POI or AggtdNtry stops the
    ''' serializer from matching existing elements. Their declaration order is also the order in
    ''' which the elements are written out.
    ''' </summary>
    Public Property Card() As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryCardTxCard
        Get
            Return Me.cardField
        End Get
        Set
            Me.cardField = value
        End Set
    End Property
    
    Public Property POI() As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryCardTxPOI
        Get
            Return Me.pOIField
        End Get
        Set
            Me.pOIField = value
        End Set
    End Property
    
    Public Property AggtdNtry() As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryCardTxAggtdNtry
        Get
            Return Me.aggtdNtryField
        End Get
        Set
            Me.aggtdNtryField = value
        End Set
    End Property
End Class

''' <summary>
''' Holds the card block: the nested PlainCardData and CardBrnd objects plus two free strings.
''' CardCtryCd and AddtlCardData are copied verbatim with no length or format check, so a malformed
''' value only surfaces in whatever code consumes it.
''' </summary>
<System.SerializableAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:camt.054.001.02")>  _
Public Class DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryCardTxCard
    
    Private plainCardDataField As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryCardTxCardPlainCardData
    
    ''' <summary>
    ''' Kept as a string, so leading zeros or letters survive a read/write round trip unchanged.
    ''' </summary>
    Private cardCtryCdField As String
    
    Private cardBrndField As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryCardTxCardCardBrnd
    
    Private addtlCardDataField As String
    
    ''' <summary>
    ''' PlainCardData is created by the serializer only when its element is present, so code
    ''' reaching into PlainCardData.PAN needs a Nothing check on the parent first.
    ''' </summary>
    Public Property PlainCardData() As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryCardTxCardPlainCardData
        Get
            Return Me.plainCardDataField
        End Get
        Set
            Me.plainCardDataField = value
        End Set
    End Property
    
    Public Property CardCtryCd() As String
        Get
            Return Me.cardCtryCdField
        End Get
        Set
            Me.cardCtryCdField = value
        End Set
    End Property
    
    Public Property CardBrnd() As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryCardTxCardCardBrnd
        Get
            Return Me.cardBrndField
        End Get
        Set
            Me.cardBrndField = value
        End Set
    End Property
    
    Public Property AddtlCardData() As String
        Get
            Return Me.addtlCardDataField
        End Get
        Set
            Me.addtlCardDataField = value
        End Set
    End Property
End Class

''' <summary>
''' Holds card identifiers read from the XML as text. Every member is a string or a nested object,
''' so values such as CardSeqNb pass through without numeric conversion and keep their leading
''' zeros: a sequence number written as 001 reads back as 001, not 1.
''' </summary>
<System.SerializableAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:camt.054.001.02")>  _
Public Class DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryCardTxCardPlainCardData
    
    Private pANField As String
    
    Private cardSeqNbField As String
    
    Private fctvDtField As String
    
    Private xpryDtField As String
    
    Private svcCdField As String
    
    Private trckDataField As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryCardTxCardPlainCardDataTrckData
    
    Private cardSctyCdField As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryCardTxCardPlainCardDataCardSctyCd
    
    ''' <summary>
    ''' The value is stored exactly as read; any formatting a caller needs, such as removing spaces,
    ''' has to be done outside this class.
    ''' </summary>
    Public Property PAN() As String
        Get
            Return Me.pANField
        End Get
        Set
            Me.pANField = value
        End Set
    End Property
    
    Public Property CardSeqNb() As String
        Get
            Return Me.cardSeqNbField
        End Get
        Set
            Me.cardSeqNbField = value
        End Set
    End Property
    
    ''' <summary>
    ''' DataType gYearMonth marks the element as an XML Schema year-month value, but the property
    ''' stays a String. The text is therefore not turned into a DateTime and no day is invented, so
    ''' callers that compare dates must parse it themselves.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="gYearMonth")>  _
    Public Property FctvDt() As String
        Get
            Return Me.fctvDtField
        End Get
        Set
            Me.fctvDtField = value
        End Set
    End Property
    
    ''' <summary>
    ''' Same year-month handling as FctvDt. Because both are strings, comparing them as text gives
    ''' the right order only when both use the same fixed-width year-month form.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="gYearMonth")>  _
    Public Property XpryDt() As String
        Get
            Return Me.xpryDtField
        End Get
        Set
            Me.xpryDtField = value
        End Set
    End Property
    
    Public Property SvcCd() As String
        Get
            Return Me.svcCdField
        End Get
        Set
            Me.svcCdField = value
        End Set
    End Property
    
    ''' <summary>
    ''' Held as one nested object holding a track number and value pair, not as an array.
    ''' </summary>
    Public Property TrckData() As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryCardTxCardPlainCardDataTrckData
        Get
            Return Me.trckDataField
        End Get
        Set
            Me.trckDataField = value
        End Set
    End Property
    
    Public Property CardSctyCd() As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryCardTxCardPlainCardDataCardSctyCd
        Get
            Return Me.cardSctyCdField
        End Get
        Set
            Me.cardSctyCdField = value
        End Set
    End Property
End Class

''' <summary>
''' Pairs a track number with its value, both kept as text.
''' </summary>
<System.SerializableAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:camt.054.001.02")>  _
Public Class DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryCardTxCardPlainCardDataTrckData
    
    ''' <summary>
    ''' Not parsed, so a non-numeric track number is accepted and returned unchanged.
    ''' </summary>
    Private trckNbField As String
    
    Private trckValField As String
    
    Public Property TrckNb() As String
        Get
            Return Me.trckNbField
        End Get
        Set
            Me.trckNbField = value
        End Set
    End Property
    
    Public Property TrckVal() As String
        Get
            Return Me.trckValField
        End Get
        Set
            Me.trckValField = value
        End Set
    End Property
End Class

''' <summary>
''' Pairs the CSCMgmt and CSCVal strings. The serializer fills each from its own element, so either
''' can be Nothing while the other is set.
''' </summary>
<System.SerializableAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:camt.054.001.02")>  _
Public Class DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryCardTxCardPlainCardDataCardSctyCd
    
    Private cSCMgmtField As String
    
    Private cSCValField As String
    
    Public Property CSCMgmt() As String
        Get
            Return Me.cSCMgmtField
        End Get
        Set
            Me.cSCMgmtField = value
        End Set
    End Property
    
    Public Property CSCVal() As String
        Get
            Return Me.cSCValField
        End Get
        Set
            Me.cSCValField = value
        End Set
    End Property
End Class

''' <summary>
''' Three independent strings. The class does not require Id when SchmeNm or Issr is set, so callers
''' reading a brand should check each for Nothing.
''' </summary>
<System.SerializableAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:camt.054.001.02")>  _
Public Class DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryCardTxCardCardBrnd
    
    Private idField As String
    
    Private schmeNmField As String
    
    Private issrField As String
    
    Public Property Id() As String
        Get
            Return Me.idField
        End Get
        Set
            Me.idField = value
        End Set
    End Property
    
    Public Property SchmeNm() As String
        Get
            Return Me.schmeNmField
        End Get
        Set
            Me.schmeNmField = value
        End Set
    End Property
    
    Public Property Issr() As String
        Get
            Return Me.issrField
        End Get
        Set
            Me.issrField = value
        End Set
    End Property
End Class

''' <summary>
''' Collects the POI identification object, two plain strings, and the capabilities and component
''' objects. Each nested object exists only when its element appears, so a path like
''' POI.Cpblties.DispCpblties.DispTp needs a Nothing check at every step.
''' </summary>
<System.SerializableAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:camt.054.001.02")>  _
Public Class DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryCardTxPOI
    
    ''' <summary>
    ''' Typed with the POI-ID class below rather than String, so Id here is a structured block,
    ''' unlike the string Id on CardBrnd.
    ''' </summary>
    Private idField As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryCardTxPOIID
    
    Private sysNmField As String
    
    Private grpIdField As String
    
    Private cpbltiesField As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryCardTxPOICpblties
    
    Private cmpntField As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryCardTxPOICmpnt
    
    Public Property Id() As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryCardTxPOIID
        Get
            Return Me.idField
        End Get
        Set
            Me.idField = value
        End Set
    End Property
    
    Public Property SysNm() As String
        Get
            Return Me.sysNmField
        End Get
        Set
            Me.sysNmField = value
        End Set
    End Property
    
    Public Property GrpId() As String
        Get
            Return Me.grpIdField
        End Get
        Set
            Me.grpIdField = value
        End Set
    End Property
    
    Public Property Cpblties() As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryCardTxPOICpblties
        Get
            Return Me.cpbltiesField
        End Get
        Set
            Me.cpbltiesField = value
        End Set
    End Property
    
    Public Property Cmpnt() As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryCardTxPOICmpnt
        Get
            Return Me.cmpntField
        End Get
        Set
            Me.cmpntField = value
        End Set
    End Property
End Class

''' <summary>
''' Four strings copied verbatim; Tp is not checked against any code list here.
''' </summary>
<System.SerializableAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:camt.054.001.02")>  _
Public Class DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryCardTxPOIID
    
    Private idField As String
    
    Private tpField As String
    
    Private issrField As String
    
    Private shrtNmField As String
    
    Public Property Id() As String
        Get
            Return Me.idField
        End Get
        Set
            Me.idField = value
        End Set
    End Property
    
    Public Property Tp() As String
        Get
            Return Me.tpField
        End Get
        Set
            Me.tpField = value
        End Set
    End Property
    
    Public Property Issr() As String
        Get
            Return Me.issrField
        End Get
        Set
            Me.issrField = value
        End Set
    End Property
    
    Public Property ShrtNm() As String
        Get
            Return Me.shrtNmField
        End Get
        Set
            Me.shrtNmField = value
        End Set
    End Property
End Class

''' <summary>
''' Every capability value is a string except the display block. PrtLineWidth looks numeric but is
''' stored as text, so a value such as 40 must be parsed by the caller before any arithmetic.
''' </summary>
<System.SerializableAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:camt.054.001.02")>  _
Public Class DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryCardTxPOICpblties
    
    Private cardRdngCpbltiesField As String
    
    Private crdhldrVrfctnCpbltiesField As String
    
    Private onLineCpbltiesField As String
    
    ''' <summary>
    ''' The only nested object among the capabilities; Nothing when no DispCpblties element is
    ''' present.
    ''' </summary>
    Private dispCpbltiesField As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryCardTxPOICpbltiesDispCpblties
    
    Private prtLineWidthField As String
    
    Public Property CardRdngCpblties() As String
        Get
            Return Me.cardRdngCpbltiesField
        End Get
        Set
            Me.cardRdngCpbltiesField = value
        End Set
    End Property
    
    Public Property CrdhldrVrfctnCpblties() As String
        Get
            Return Me.crdhldrVrfctnCpbltiesField
        End Get
        Set
            Me.crdhldrVrfctnCpbltiesField = value
        End Set
    End Property
    
    Public Property OnLineCpblties() As String
        Get
            Return Me.onLineCpbltiesField
        End Get
        Set
            Me.onLineCpbltiesField = value
        End Set
    End Property
    
    Public Property DispCpblties() As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryCardTxPOICpbltiesDispCpblties
        Get
            Return Me.dispCpbltiesField
        End Get
        Set
            Me.dispCpbltiesField = value
        End Set
    End Property
    
    Public Property PrtLineWidth() As String
        Get
            Return Me.prtLineWidthField
        End Get
        Set
            Me.prtLineWidthField = value
        End Set
    End Property
End Class

''' <summary>
''' Describes display capabilities with three strings. A caller that needs NbOfLines or LineWidth as
''' numbers parses each one. For example, Integer.TryParse on the text 4 yields 4, while an empty or
''' Nothing value returns False, and that case must be handled.
''' </summary>
<System.SerializableAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:camt.054.001.02")>  _
Public Class DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryCardTxPOICpbltiesDispCpblties
    
    Private dispTpField As String
    
    Private nbOfLinesField As String
    
    Private lineWidthField As String
    
    Public Property DispTp() As String
        Get
            Return Me.dispTpField
        End Get
        Set
            Me.dispTpField = value
        End Set
    End Property
    
    Public Property NbOfLines() As String
        Get
            Return Me.nbOfLinesField
        End Get
        Set
            Me.nbOfLinesField = value
        End Set
    End Property
    
    Public Property LineWidth() As String
        Get
            Return Me.lineWidthField
        End Get
        Set
            Me.lineWidthField = value
        End Set
    End Property
End Class

''' <summary>
''' Six strings describing a single component. The POI holds one Cmpnt object, not a list, so only
''' one component is represented per POI.
''' </summary>
<System.SerializableAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:camt.054.001.02")>  _
Public Class DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryCardTxPOICmpnt
    
    ''' <summary>
    ''' All component values are text, so VrsnNb is compared as a string: 10 sorts before 9 unless
    ''' the caller parses it.
    ''' </summary>
    Private pOICmpntTpField As String
    
    Private manfctrIdField As String
    
    Private mdlField As String
    
    Private vrsnNbField As String
    
    Private srlNbField As String
    
    Private apprvlNbField As String
    
    Public Property POICmpntTp() As String
        Get
            Return Me.pOICmpntTpField
        End Get
        Set
            Me.pOICmpntTpField = value
        End Set
    End Property
    
    Public Property ManfctrId() As String
        Get
            Return Me.manfctrIdField
        End Get
        Set
            Me.manfctrIdField = value
        End Set
    End Property
    
    Public Property Mdl() As String
        Get
            Return Me.mdlField
        End Get
        Set
            Me.mdlField = value
        End Set
    End Property
    
    Public Property VrsnNb() As String
        Get
            Return Me.vrsnNbField
        End Get
        Set
            Me.vrsnNbField = value
        End Set
    End Property
    
    Public Property SrlNb() As String
        Get
            Return Me.srlNbField
        End Get
        Set
            Me.srlNbField = value
        End Set
    End Property
    
    Public Property ApprvlNb() As String
        Get
            Return Me.apprvlNbField
        End Get
        Set
            Me.apprvlNbField = value
        End Set
    End Property
End Class

''' <summary>
''' Mixes three strings, a nested sequence-range object and an untyped TxDtRg member.
''' </summary>
<System.SerializableAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:camt.054.001.02")>  _
Public Class DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryCardTxAggtdNtry
    
    Private addtlSvcField As String
    
    Private txCtgyField As String
    
    Private saleRcncltnIdField As String
    
    Private seqNbRgField As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryCardTxAggtdNtrySeqNbRg
    
    ''' <summary>
    ''' Declared As Object, so the serializer has no class to map its children onto. The
    ''' deserialized value is whatever the serializer builds for untyped content, so readers must
    ''' test its runtime type rather than cast to a fixed class. Writing it back only works for
    ''' values the serializer can handle as Object.
    ''' </summary>
    Private txDtRgField As Object
    
    Public Property AddtlSvc() As String
        Get
            Return Me.addtlSvcField
        End Get
        Set
            Me.addtlSvcField = value
        End Set
    End Property
    
    Public Property TxCtgy() As String
        Get
            Return Me.txCtgyField
        End Get
        Set
            Me.txCtgyField = value
        End Set
    End Property
    
    Public Property SaleRcncltnId() As String
        Get
            Return Me.saleRcncltnIdField
        End Get
        Set
            Me.saleRcncltnIdField = value
        End Set
    End Property
    
    Public Property SeqNbRg() As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryCardTxAggtdNtrySeqNbRg
        Get
            Return Me.seqNbRgField
        End Get
        Set
            Me.seqNbRgField = value
        End Set
    End Property
    
    Public Property TxDtRg() As Object
        Get
            Return Me.txDtRgField
        End Get
        Set
            Me.txDtRgField = value
        End Set
    End Property
End Class

''' <summary>
''' FrstTx and LastTx are strings, so comparing them as text gives lexical order, in which 9 sorts
''' after 10. Parse both to numbers before checking that FrstTx does not exceed LastTx.
''' </summary>
<System.SerializableAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:camt.054.001.02")>  _
Public Class DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryCardTxAggtdNtrySeqNbRg
    
    Private frstTxField As String
    
    Private lastTxField As String
    
    Public Property FrstTx() As String
        Get
            Return Me.frstTxField
        End Get
        Set
            Me.frstTxField = value
        End Set
    End Property
    
    Public Property LastTx() As String
        Get
            Return Me.lastTxField
        End Get
        Set
            Me.lastTxField = value
        End Set
    End Property
End Class

''' <summary>
''' Holds an optional batch summary and the repeated transaction details for one entry.
''' </summary>
<System.SerializableAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:camt.054.001.02")>  _
Public Class DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryNtryDtls
    
    Private btchField As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryNtryDtlsBtch
    
    ''' <summary>
    ''' An array rather than a list, so adding a transaction in code means allocating a larger
    ''' array, for example with ReDim Preserve, and reassigning it. The serializer builds the array
    ''' whole when reading.
    ''' </summary>
    Private txDtlsField() As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryNtryDtlsTxDtls
    
    Public Property Btch() As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryNtryDtlsBtch
        Get
            Return Me.btchField
        End Get
        Set
            Me.btchField = value
        End Set
    End Property
    
    ''' <summary>
    ''' XmlElement with the name TxDtls makes the array flat: each TxDtls element sits directly
    ''' under the parent with no wrapper element, and reading collects them in document order. The
    ''' property may be Nothing when no TxDtls element is present, so loops over it need a guard.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("TxDtls")>  _
    Public Property TxDtls() As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryNtryDtlsTxDtls()
        Get
            Return Me.txDtlsField
        End Get
        Set
            Me.txDtlsField = value
        End Set
    End Property
End Class

''' <summary>
''' Summarises a batch with two identifiers, a transaction count, a total amount and a credit/debit
''' indicator.
''' </summary>
<System.SerializableAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:camt.054.001.02")>  _
Public Class DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryNtryDtlsBtch
    
    Private msgIdField As String
    
    Private pmtInfIdField As String
    
    ''' <summary>
    ''' Text, not a number. Comparing it with any list length requires parsing: the text 3 parses to
    ''' 3 and then compares equal to an array of three elements.
    ''' </summary>
    Private nbOfTxsField As String
    
    ''' <summary>
    ''' A nested object so the currency attribute and the amount stay together; Nothing when TtlAmt
    ''' is absent.
    ''' </summary>
    Private ttlAmtField As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryNtryDtlsBtchTtlAmt
    
    Private cdtDbtIndField As String
    
    Public Property MsgId() As String
        Get
            Return Me.msgIdField
        End Get
        Set
            Me.msgIdField = value
        End Set
    End Property
    
    Public Property PmtInfId() As String
        Get
            Return Me.pmtInfIdField
        End Get
        Set
            Me.pmtInfIdField = value
        End Set
    End Property
    
    Public Property NbOfTxs() As String
        Get
            Return Me.nbOfTxsField
        End Get
        Set
            Me.nbOfTxsField = value
        End Set
    End Property
    
    Public Property TtlAmt() As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryNtryDtlsBtchTtlAmt
        Get
            Return Me.ttlAmtField
        End Get
        Set
            Me.ttlAmtField = value
        End Set
    End Property
    
    ''' <summary>
    ''' Kept as raw text with no enumeration restricting it, so any string in the document is
    ''' accepted and returned unchanged.
    ''' </summary>
    Public Property CdtDbtInd() As String
        Get
            Return Me.cdtDbtIndField
        End Get
        Set
            Me.cdtDbtIndField = value
        End Set
    End Property
End Class

''' <summary>
''' Maps an element whose currency sits in an attribute and whose amount is the element text. For
''' example, &lt;TtlAmt Ccy="EUR"&gt;150.25&lt;/TtlAmt&gt; gives Ccy EUR and Value 150.25.
''' </summary>
<System.SerializableAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:camt.054.001.02")>  _
Public Class DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryNtryDtlsBtchTtlAmt
    
    Private ccyField As String
    
    ''' <summary>
    ''' Decimal is a value type, so the amount is never Nothing: an instance created in code and
    ''' never assigned writes 0 as the amount text.
    ''' </summary>
    Private valueField As Decimal
    
    ''' <summary>
    ''' XmlAttribute writes Ccy as an attribute on the amount element rather than as a child
    ''' element; a Nothing Ccy is omitted.
    ''' </summary>
    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public Property Ccy() As String
        Get
            Return Me.ccyField
        End Get
        Set
            Me.ccyField = value
        End Set
    End Property
    
    ''' <summary>
    ''' XmlText makes the decimal the element's text content. The serializer converts it by XML
    ''' Schema rules, so the decimal separator is always a dot whatever the current culture, and
    ''' text like 150,25 is not accepted as a decimal.
    ''' </summary>
    <System.Xml.Serialization.XmlTextAttribute()>  _
    Public Property Value() As Decimal
        Get
            Return Me.valueField
        End Get
        Set
            Me.valueField = value
        End Set
    End Property
End Class

''' <summary>
''' Holds one transaction's details. Most members are optional nested objects that stay Nothing
''' unless their element is present. Purp, RltdPric and RltdQties are untyped Object members, so
''' their deserialized runtime type must be checked before use.
''' </summary>
<System.SerializableAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:camt.054.001.02")>  _
Public Class DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryNtryDtlsTxDtls
    
    Private refsField As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryNtryDtlsTxDtlsRefs
    
    Private amtField As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryNtryDtlsTxDtlsAmt
    
    ''' <summary>
    ''' Independent of the batch-level CdtDbtInd; nothing here keeps the two consistent.
    ''' </summary>
    Private cdtDbtIndField As String
    
    ''' <summary>
    ''' TransactionAmountDetails, Availability, BankTransactionCode, RelatedRemittanceInfo and
    ''' RelatedDates are separately named types. Their inner element mapping is set by their own
    ''' declarations, while only the element name used for them comes from the property name here.
    ''' </summary>
    Private amtDtlsField As TransactionAmountDetails
    
    Private avlbtyField As Availability
    
    Private bkTxCdField As BankTransactionCode
    
    Private chrgsField As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryNtryDtlsTxDtlsChrgs
    
    Private intrstField As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryNtryDtlsTxDtlsIntrst
    
    Private rltdPtiesField As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryNtryDtlsTxDtlsRltdPties
    
    Private rltdAgtsField As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryNtryDtlsTxDtlsRltdAgts
    
    ''' <summary>
    ''' Declared As Object like RltdPric and RltdQties, so the serializer cannot map its children
    ''' onto a known class; treat the value as opaque content.
    ''' </summary>
    Private purpField As Object
    
    Private rltdRmtInfField As RelatedRemittanceInfo
    
    Private rmtInfField As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryNtryDtlsTxDtlsRmtInf
    
    Private rltdDtsField As RelatedDates
    
    Private rltdPricField As Object
    
    Private rltdQtiesField As Object
    
    Private finInstrmIdField As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryNtryDtlsTxDtlsFinInstrmId
    
    Private taxField As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryNtryDtlsTxDtlsTax
    
    Private rtrInfField As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryNtryDtlsTxDtlsRtrInf
    
    Private corpActnField As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryNtryDtlsTxDtlsCorpActn
    
    Private sfkpgAcctField As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryNtryDtlsTxDtlsSfkpgAcct
    
    Private cshDpstField As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryNtryDtlsTxDtlsCshDpst
    
    ''' <summary>
    ''' Typed with the TxDtls-specific card transaction class rather than the card transaction class
    ''' declared at the top.
    ''' </summary>
    Private cardTxField As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryNtryDtlsTxDtlsCardTx
    
    Private addtlTxInfField As String
    
    Private splmtryDataField As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryNtryDtlsTxDtlsSplmtryData
    
    ''' <summary>
    ''' Property order fixes element order on output: Refs, Amt, CdtDbtInd, AmtDtls and so on.
    ''' Moving a property moves its element and can put the output out of the sequence a schema
    ''' expects.
    ''' </summary>
    Public Property Refs() As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryNtryDtlsTxDtlsRefs
        Get
            Return Me.refsField
        End Get
        Set
            Me.refsField = value
        End Set
    End Property
    
    Public Property Amt() As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryNtryDtlsTxDtlsAmt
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
    
    Public Property AmtDtls() As TransactionAmountDetails
        Get
            Return Me.amtDtlsField
        End Get
        Set
            Me.amtDtlsField = value
        End Set
    End Property
    
    Public Property Avlbty() As Availability
        Get
            Return Me.avlbtyField
        End Get
        Set
            Me.avlbtyField = value
        End Set
    End Property
    
    Public Property BkTxCd() As BankTransactionCode
        Get
            Return Me.bkTxCdField
        End Get
        Set
            Me.bkTxCdField = value
        End Set
    End Property
    
    Public Property Chrgs() As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryNtryDtlsTxDtlsChrgs
        Get
            Return Me.chrgsField
        End Get
        Set
            Me.chrgsField = value
        End Set
    End Property
    
    Public Property Intrst() As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryNtryDtlsTxDtlsIntrst
        Get
            Return Me.intrstField
        End Get
        Set
            Me.intrstField = value
        End Set
    End Property
    
    Public Property RltdPties() As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryNtryDtlsTxDtlsRltdPties
        Get
            Return Me.rltdPtiesField
        End Get
        Set
            Me.rltdPtiesField = value
        End Set
    End Property
    
    Public Property RltdAgts() As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryNtryDtlsTxDtlsRltdAgts
        Get
            Return Me.rltdAgtsField
        End Get
        Set
            Me.rltdAgtsField = value
        End Set
    End Property
    
    Public Property Purp() As Object
        Get
            Return Me.purpField
        End Get
        Set
            Me.purpField = value
        End Set
    End Property
    
    Public Property RltdRmtInf() As RelatedRemittanceInfo
        Get
            Return Me.rltdRmtInfField
        End Get
        Set
            Me.rltdRmtInfField = value
        End Set
    End Property
    
    Public Property RmtInf() As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryNtryDtlsTxDtlsRmtInf
        Get
            Return Me.rmtInfField
        End Get
        Set
            Me.rmtInfField = value
        End Set
    End Property
    
    Public Property RltdDts() As RelatedDates
        Get
            Return Me.rltdDtsField
        End Get
        Set
            Me.rltdDtsField = value
        End Set
    End Property
    
    Public Property RltdPric() As Object
        Get
            Return Me.rltdPricField
        End Get
        Set
            Me.rltdPricField = value
        End Set
    End Property
    
    Public Property RltdQties() As Object
        Get
            Return Me.rltdQtiesField
        End Get
        Set
            Me.rltdQtiesField = value
        End Set
    End Property
    
    Public Property FinInstrmId() As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryNtryDtlsTxDtlsFinInstrmId
        Get
            Return Me.finInstrmIdField
        End Get
        Set
            Me.finInstrmIdField = value
        End Set
    End Property
    
    Public Property Tax() As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryNtryDtlsTxDtlsTax
        Get
            Return Me.taxField
        End Get
        Set
            Me.taxField = value
        End Set
    End Property
    
    Public Property RtrInf() As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryNtryDtlsTxDtlsRtrInf
        Get
            Return Me.rtrInfField
        End Get
        Set
            Me.rtrInfField = value
        End Set
    End Property
    
    Public Property CorpActn() As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryNtryDtlsTxDtlsCorpActn
        Get
            Return Me.corpActnField
        End Get
        Set
            Me.corpActnField = value
        End Set
    End Property
    
    Public Property SfkpgAcct() As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryNtryDtlsTxDtlsSfkpgAcct
        Get
            Return Me.sfkpgAcctField
        End Get
        Set
            Me.sfkpgAcctField = value
        End Set
    End Property
    
    Public Property CshDpst() As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryNtryDtlsTxDtlsCshDpst
        Get
            Return Me.cshDpstField
        End Get
        Set
            Me.cshDpstField = value
        End Set
    End Property
    
    Public Property CardTx() As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryNtryDtlsTxDtlsCardTx
        Get
            Return Me.cardTxField
        End Get
        Set
            Me.cardTxField = value
        End Set
    End Property
    
    ''' <summary>
    ''' A single free-text string, kept whole as the serializer delivers it.
    ''' </summary>
    Public Property AddtlTxInf() As String
        Get
            Return Me.addtlTxInfField
        End Get
        Set
            Me.addtlTxInfField = value
        End Set
    End Property
    
    Public Property SplmtryData() As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryNtryDtlsTxDtlsSplmtryData
        Get
            Return Me.splmtryDataField
        End Get
        Set
            Me.splmtryDataField = value
        End Set
    End Property
End Class

''' <summary>
''' Collects fourteen optional reference values: thirteen strings and a nested Prtry object. Each is
''' independent, so a transaction can carry any subset, and code that matches transactions on one
''' reference, such as EndToEndId, must allow it to be Nothing.
''' </summary>
<System.SerializableAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:camt.054.001.02")>  _
Public Class DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryNtryDtlsTxDtlsRefs
    
    ''' <summary>
    ''' Shares the MsgId element name with the batch class but is a separate field, so the batch and
    ''' transaction values are read and kept apart.
    ''' </summary>
    Private msgIdField As String
    
    Private acctSvcrRefField As String
    
    Private pmtInfIdField As String
    
    Private instrIdField As String
    
    Private endToEndIdField As String
    
    Private txIdField As String
    
    Private mndtIdField As String
    
    Private chqNbField As String
    
    Private clrSysRefField As String
    
    Private acctOwnrTxIdField As String
    
    Private acctSvcrTxIdField As String
    
    Private mktInfrstrctrTxIdField As String
    
    Private prcgIdField As String
    
    Private prtryField As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryNtryDtlsTxDtlsRefsPrtry
    
    Public Property MsgId() As String
        Get
            Return Me.msgIdField
        End Get
        Set
            Me.msgIdField = value
        End Set
    End Property
    
    Public Property AcctSvcrRef() As String
        Get
            Return Me.acctSvcrRefField
        End Get
        Set
            Me.acctSvcrRefField = value
        End Set
    End Property
    
    Public Property PmtInfId() As String
        Get
            Return Me.pmtInfIdField
        End Get
        Set
            Me.pmtInfIdField = value
        End Set
    End Property
    
    Public Property InstrId() As String
        Get
            Return Me.instrIdField
        End Get
        Set
            Me.instrIdField = value
        End Set
    End Property
    
    ''' <summary>
    ''' Matching code compares this as text, and the value is not trimmed here, so a trailing space
    ''' in the document makes it differ from the same reference without one.
    ''' </summary>
    Public Property EndToEndId() As String
        Get
            Return Me.endToEndIdField
        End Get
        Set
            Me.endToEndIdField = value
        End Set
    End Property
    
    Public Property TxId() As String
        Get
            Return Me.txIdField
        End Get
        Set
            Me.txIdField = value
        End Set
    End Property
    
    Public Property MndtId() As String
        Get
            Return Me.mndtIdField
        End Get
        Set
            Me.mndtIdField = value
        End Set
    End Property
    
    Public Property ChqNb() As String
        Get
            Return Me.chqNbField
        End Get
        Set
            Me.chqNbField = value
        End Set
    End Property
    
    Public Property ClrSysRef() As String
        Get
            Return Me.clrSysRefField
        End Get
        Set
            Me.clrSysRefField = value
        End Set
    End Property
    
    Public Property AcctOwnrTxId() As String
        Get
            Return Me.acctOwnrTxIdField
        End Get
        Set
            Me.acctOwnrTxIdField = value
        End Set
    End Property
    
    Public Property AcctSvcrTxId() As String
        Get
            Return Me.acctSvcrTxIdField
        End Get
        Set
            Me.acctSvcrTxIdField = value
        End Set
    End Property
    
    Public Property MktInfrstrctrTxId() As String
        Get
            Return Me.mktInfrstrctrTxIdField
        End Get
        Set
            Me.mktInfrstrctrTxIdField = value
        End Set
    End Property
    
    Public Property PrcgId() As String
        Get
            Return Me.prcgIdField
        End Get
        Set
            Me.prcgIdField = value
        End Set
    End Property
    
    ''' <summary>
    ''' The only non-string reference. Because it is declared last, its element is written after all
    ''' the string references.
    ''' </summary>
    Public Property Prtry() As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryNtryDtlsTxDtlsRefsPrtry
        Get
            Return Me.prtryField
        End Get
        Set
            Me.prtryField = value
        End Set
    End Property
End Class
