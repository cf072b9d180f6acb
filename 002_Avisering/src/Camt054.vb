' Declares plain data holders that XmlSerializer maps to and from a camt.054.001.02 notification
' document, plus a standalone contact-details holder. Each class is only private backing fields
' behind pass-through properties. No property validates, trims or defaults a value, so whatever
' the serializer reads or a caller sets is stored and written back unchanged. Nesting runs through
' property types: the agents holder owns the debtor and creditor agent holders, the debtor agent
' owns its institution and branch holders, and those own address, clearing-member and
' other-identification holders. A reader deserializes the whole tree in one call and then walks
' these properties, checking each level for Nothing, because any element missing from the input
' leaves its property unset.
Imports System.ComponentModel
Imports System.Xml.Serialization
''' <summary>
''' Holds seven optional string elements of a contact block. AnonymousType:=True keeps the
''' serializer from treating the class as a named schema type. The Namespace puts its child elements
''' in the camt.054.001.02 namespace, so input in another namespace leaves every property Nothing
''' instead of failing. DesignerCategory("code") makes Visual Studio open the file in the code
''' editor, not a designer. The same seven-field shape repeats in two classes below, but they are
''' distinct types, so moving values between them means copying each property.
''' </summary>
<Serializable(), DesignerCategory("code"), XmlType(AnonymousType:=True, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:camt.054.001.02")> _
Public Class UltimateCreditorContactDetails
    ''' <summary>
    ''' A backing field left at Nothing makes the serializer omit the element on write and signals
    ''' an absent element on read. An empty string is still written as an empty element.
    ''' </summary>
    Private nmPrfxField As String
    Private nmField As String
    Private phneNbField As String
    Private mobNbField As String
    Private faxNbField As String
    Private emailAdrField As String
    Private othrField As String
    ''' <summary>
    ''' Each property name is also its XML element name, and with no Order given, properties are
    ''' written in declaration order. Renaming or reordering a property therefore changes the XML
    ''' produced and which input elements bind to it.
    ''' </summary>
    Public Property NmPrfx() As String
        Get
            Return Me.nmPrfxField
        End Get
        Set(ByVal Value As String)
            Me.nmPrfxField = Value
        End Set
    End Property
    Public Property Nm() As String
        Get
            Return Me.nmField
        End Get
        Set(ByVal Value As String)
            Me.nmField = Value
        End Set
    End Property
    Public Property PhneNb() As String
        Get
            Return Me.phneNbField
        End Get
        Set(ByVal Value As String)
            Me.phneNbField = Value
        End Set
    End Property
    Public Property MobNb() As String
        Get
            Return Me.mobNbField
        End Get
        Set(ByVal Value As String)
            Me.mobNbField = Value
        End Set
    End Property
    Public Property FaxNb() As String
        Get
            Return Me.faxNbField
        End Get
        Set(ByVal Value As String)
            Me.faxNbField = Value
        End Set
    End Property
    Public Property EmailAdr() As String
        Get
            Return Me.emailAdrField
        End Get
        Set(ByVal Value As String)
            Me.emailAdrField = Value
        End Set
    End Property
    ''' <summary>
    ''' This Othr is a plain string, unlike the Othr of the institution-identification class, which
    ''' holds a nested identification object.
    ''' </summary>
    Public Property Othr() As String
        Get
            Return Me.othrField
        End Get
        Set(ByVal Value As String)
            Me.othrField = Value
        End Set
    End Property
End Class

''' <summary>
''' Describes a party with a name, a postal address, an identification of unfixed type, a residence
''' country and contact details. Every member is optional. A freshly constructed instance assigned
''' to its parent serializes as an empty element.
''' </summary>
<Serializable(), DesignerCategory("code"), XmlType(AnonymousType:=True, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:camt.054.001.02")> _
Public Class DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryNtryDtlsTxDtlsRltdPtiesTradgPty
    Private nmField As String
    ''' <summary>
    ''' This nested address holder stays Nothing until the input carries a PstlAdr element, so
    ''' readers must test it before touching its fields.
    ''' </summary>
    Private pstlAdrField As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryNtryDtlsTxDtlsRltdPtiesTradgPtyPstlAdr
    ''' <summary>
    ''' Declared as Object, so the serializer has no fixed type for Id. On read, an element with
    ''' child content and no xsi:type arrives as an array of XML nodes. On write, the value must be
    ''' a type the serializer knows. Code reading it should test the runtime type before casting.
    ''' </summary>
    Private idField As Object
    ''' <summary>
    ''' The value is stored as given, with no check of length or code format.
    ''' </summary>
    Private ctryOfResField As String
    Private ctctDtlsField As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryNtryDtlsTxDtlsRltdPtiesTradgPtyCtctDtls
    Public Property Nm() As String
        Get
            Return Me.nmField
        End Get
        Set(ByVal Value As String)
            Me.nmField = Value
        End Set
    End Property
    Public Property PstlAdr() As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryNtryDtlsTxDtlsRltdPtiesTradgPtyPstlAdr
        Get
            Return Me.pstlAdrField
        End Get
        Set(ByVal Value As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryNtryDtlsTxDtlsRltdPtiesTradgPtyPstlAdr)
            Me.pstlAdrField = Value
        End Set
    End Property
    Public Property Id() As Object
        Get
            Return Me.idField
        End Get
        Set(ByVal Value As Object)
            Me.idField = Value
        End Set
    End Property
    Public Property CtryOfRes() As String
        Get
            Return Me.ctryOfResField
        End Get
        Set(ByVal Value As String)
            Me.ctryOfResField = Value
        End Set
    End Property
    Public Property CtctDtls() As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryNtryDtlsTxDtlsRltdPtiesTradgPtyCtctDtls
        Get
            Return Me.ctctDtlsField
        End Get
        Set(ByVal Value As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryNtryDtlsTxDtlsRltdPtiesTradgPtyCtctDtls)
            Me.ctctDtlsField = Value
        End Set
    End Property
End Class

''' <summary>
''' Structured address with nine optional single-value parts plus repeatable free-text lines.
''' Structured parts and AdrLine can both be set at once; nothing here enforces a choice between
''' them.
''' </summary>
<Serializable(), DesignerCategory("code"), XmlType(AnonymousType:=True, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:camt.054.001.02")> _
Public Class DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryNtryDtlsTxDtlsRltdPtiesTradgPtyPstlAdr
    Private adrTpField As String
    Private deptField As String
    Private subDeptField As String
    Private strtNmField As String
    Private bldgNbField As String
    Private pstCdField As String
    Private twnNmField As String
    Private ctrySubDvsnField As String
    Private ctryField As String
    ''' <summary>
    ''' Array of free-text lines. Both Nothing and a zero-length array produce no AdrLine elements
    ''' on write.
    ''' </summary>
    Private adrLineField As String()
    Public Property AdrTp() As String
        Get
            Return Me.adrTpField
        End Get
        Set(ByVal Value As String)
            Me.adrTpField = Value
        End Set
    End Property
    Public Property Dept() As String
        Get
            Return Me.deptField
        End Get
        Set(ByVal Value As String)
            Me.deptField = Value
        End Set
    End Property
    Public Property SubDept() As String
        Get
            Return Me.subDeptField
        End Get
        Set(ByVal Value As String)
            Me.subDeptField = Value
        End Set
    End Property
    Public Property StrtNm() As String
        Get
            Return Me.strtNmField
        End Get
        Set(ByVal Value As String)
            Me.strtNmField = Value
        End Set
    End Property
    Public Property BldgNb() As String
        Get
            Return Me.bldgNbField
        End Get
        Set(ByVal Value As String)
            Me.bldgNbField = Value
        End Set
    End Property
    Public Property PstCd() As String
        Get
            Return Me.pstCdField
        End Get
        Set(ByVal Value As String)
            Me.pstCdField = Value
        End Set
    End Property
    Public Property TwnNm() As String
        Get
            Return Me.twnNmField
        End Get
        Set(ByVal Value As String)
            Me.twnNmField = Value
        End Set
    End Property
    Public Property CtrySubDvsn() As String
        Get
            Return Me.ctrySubDvsnField
        End Get
        Set(ByVal Value As String)
            Me.ctrySubDvsnField = Value
        End Set
    End Property
    Public Property Ctry() As String
        Get
            Return Me.ctryField
        End Get
        Set(ByVal Value As String)
            Me.ctryField = Value
        End Set
    End Property
    ''' <summary>
    ''' XmlElement with no wrapper makes each array item its own AdrLine element directly inside the
    ''' address. For example, a two-item array of "Line A" and "Line B" writes two sibling AdrLine
    ''' elements in that order. Without the attribute, the items would instead be nested under a
    ''' single AdrLine wrapper element.
    ''' </summary>
    <XmlElement("AdrLine")> _
    Public Property AdrLine() As String()
        Get
            Return Me.adrLineField
        End Get
        Set(ByVal Value As String())
            ' The setter keeps the caller's array reference rather than a copy, so later changes
            ' to that array show up in this object and in any output written afterwards.
            Me.adrLineField = Value
        End Set
    End Property
End Class

''' <summary>
''' Same seven string members as the contact class above, bound under the trading party's CtctDtls
''' element. As a separate type, it cannot be assigned where that class is expected.
''' </summary>
<Serializable(), DesignerCategory("code"), XmlType(AnonymousType:=True, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:camt.054.001.02")> _
Public Class DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryNtryDtlsTxDtlsRltdPtiesTradgPtyCtctDtls
    Private nmPrfxField As String
    Private nmField As String
    Private phneNbField As String
    Private mobNbField As String
    Private faxNbField As String
    ''' <summary>
    ''' Held as free text; no address syntax is checked here.
    ''' </summary>
    Private emailAdrField As String
    Private othrField As String
    Public Property NmPrfx() As String
        Get
            Return Me.nmPrfxField
        End Get
        Set(ByVal Value As String)
            Me.nmPrfxField = Value
        End Set
    End Property
    Public Property Nm() As String
        Get
            Return Me.nmField
        End Get
        Set(ByVal Value As String)
            Me.nmField = Value
        End Set
    End Property
    Public Property PhneNb() As String
        Get
            Return Me.phneNbField
        End Get
        Set(ByVal Value As String)
            Me.phneNbField = Value
        End Set
    End Property
    Public Property MobNb() As String
        Get
            Return Me.mobNbField
        End Get
        Set(ByVal Value As String)
            Me.mobNbField = Value
        End Set
    End Property
    Public Property FaxNb() As String
        Get
            Return Me.faxNbField
        End Get
        Set(ByVal Value As String)
            Me.faxNbField = Value
        End Set
    End Property
    Public Property EmailAdr() As String
        Get
            Return Me.emailAdrField
        End Get
        Set(ByVal Value As String)
            Me.emailAdrField = Value
        End Set
    End Property
    Public Property Othr() As String
        Get
            Return Me.othrField
        End Get
        Set(ByVal Value As String)
            Me.othrField = Value
        End Set
    End Property
End Class

''' <summary>
''' Pairs a free-text type label with a party holder, so a proprietary related party carries its
''' role as a string next to the party data, not as a fixed property name.
''' </summary>
<Serializable(), DesignerCategory("code"), XmlType(AnonymousType:=True, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:camt.054.001.02")> _
Public Class DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryNtryDtlsTxDtlsRltdPtiesPrtry
    ''' <summary>
    ''' Any string is accepted, including an empty one; matching the label to a meaning is left to
    ''' the reading code.
    ''' </summary>
    Private tpField As String
    Private ptyField As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryNtryDtlsTxDtlsRltdPtiesPrtryPty
    Public Property Tp() As String
        Get
            Return Me.tpField
        End Get
        Set(ByVal Value As String)
            Me.tpField = Value
        End Set
    End Property
    Public Property Pty() As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryNtryDtlsTxDtlsRltdPtiesPrtryPty
        Get
            Return Me.ptyField
        End Get
        Set(ByVal Value As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryNtryDtlsTxDtlsRltdPtiesPrtryPty)
            Me.ptyField = Value
        End Set
    End Property
End Class

''' <summary>
''' Same member layout as the trading-party class, but every nested type is its own class. Code that
''' handles both party kinds must be written against each type, or must copy values between them.
''' </summary>
<Serializable(), DesignerCategory("code"), XmlType(AnonymousType:=True, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:camt.054.001.02")> _
Public Class DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryNtryDtlsTxDtlsRltdPtiesPrtryPty
    Private nmField As String
    Private pstlAdrField As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryNtryDtlsTxDtlsRltdPtiesPrtryPtyPstlAdr
    ''' <summary>
    ''' Object-typed like the trading party's Id, so it needs the same runtime-type check before
    ''' use.
    ''' </summary>
    Private idField As Object
    Private ctryOfResField As String
    Private ctctDtlsField As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryNtryDtlsTxDtlsRltdPtiesPrtryPtyCtctDtls
    Public Property Nm() As String
        Get
            Return Me.nmField
        End Get
        Set(ByVal Value As String)
            Me.nmField = Value
        End Set
    End Property
    Public Property PstlAdr() As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryNtryDtlsTxDtlsRltdPtiesPrtryPtyPstlAdr
        Get
            Return Me.pstlAdrField
        End Get
        Set(ByVal Value As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryNtryDtlsTxDtlsRltdPtiesPrtryPtyPstlAdr)
            Me.pstlAdrField = Value
        End Set
    End Property
    Public Property Id() As Object
        Get
            Return Me.idField
        End Get
        Set(ByVal Value As Object)
            Me.idField = Value
        End Set
    End Property
    Public Property CtryOfRes() As String
        Get
            Return Me.ctryOfResField
        End Get
        Set(ByVal Value As String)
            Me.ctryOfResField = Value
        End Set
    End Property
    Public Property CtctDtls() As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryNtryDtlsTxDtlsRltdPtiesPrtryPtyCtctDtls
        Get
            Return Me.ctctDtlsField
        End Get
        Set(ByVal Value As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryNtryDtlsTxDtlsRltdPtiesPrtryPtyCtctDtls)
            Me.ctctDtlsField = Value
        End Set
    End Property
End Class

''' <summary>
''' Address shape identical to the other PstlAdr classes in this file. A field added to one address
''' class has to be added to each of the others separately to keep them in step.
''' </summary>
<Serializable(), DesignerCategory("code"), XmlType(AnonymousType:=True, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:camt.054.001.02")> _
Public Class DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryNtryDtlsTxDtlsRltdPtiesPrtryPtyPstlAdr
    Private adrTpField As String
    Private deptField As String
    Private subDeptField As String
    Private strtNmField As String
    Private bldgNbField As String
    Private pstCdField As String
    Private twnNmField As String
    Private ctrySubDvsnField As String
    Private ctryField As String
    ''' <summary>
    ''' Same repeated-element rule as the trading-party address: one AdrLine element per array item,
    ''' and none when the array is Nothing or empty.
    ''' </summary>
    Private adrLineField As String()
    Public Property AdrTp() As String
        Get
            Return Me.adrTpField
        End Get
        Set(ByVal Value As String)
            Me.adrTpField = Value
        End Set
    End Property
    Public Property Dept() As String
        Get
            Return Me.deptField
        End Get
        Set(ByVal Value As String)
            Me.deptField = Value
        End Set
    End Property
    Public Property SubDept() As String
        Get
            Return Me.subDeptField
        End Get
        Set(ByVal Value As String)
            Me.subDeptField = Value
        End Set
    End Property
    Public Property StrtNm() As String
        Get
            Return Me.strtNmField
        End Get
        Set(ByVal Value As String)
            Me.strtNmField = Value
        End Set
    End Property
    Public Property BldgNb() As String
        Get
            Return Me.bldgNbField
        End Get
        Set(ByVal Value As String)
            Me.bldgNbField = Value
        End Set
    End Property
    Public Property PstCd() As String
        Get
            Return Me.pstCdField
        End Get
        Set(ByVal Value As String)
            Me.pstCdField = Value
        End Set
    End Property
    Public Property TwnNm() As String
        Get
            Return Me.twnNmField
        End Get
        Set(ByVal Value As String)
            Me.twnNmField = Value
        End Set
    End Property
    Public Property CtrySubDvsn() As String
        Get
            Return Me.ctrySubDvsnField
        End Get
        Set(ByVal Value As String)
            Me.ctrySubDvsnField = Value
        End Set
    End Property
    Public Property Ctry() As String
        Get
            Return Me.ctryField
        End Get
        Set(ByVal Value As String)
            Me.ctryField = Value
        End Set
    End Property
    <XmlElement("AdrLine")> _
    Public Property AdrLine() As String()
        Get
            Return Me.adrLineField
        End Get
        Set(ByVal Value As String())
            Me.adrLineField = Value
        End Set
    End Property
End Class

''' <summary>
''' Third copy of the contact-details shape, bound under the proprietary party's CtctDtls element.
''' </summary>
<Serializable(), DesignerCategory("code"), XmlType(AnonymousType:=True, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:camt.054.001.02")> _
Public Class DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryNtryDtlsTxDtlsRltdPtiesPrtryPtyCtctDtls
    Private nmPrfxField As String
    Private nmField As String
    Private phneNbField As String
    Private mobNbField As String
    Private faxNbField As String
    ''' <summary>
    ''' Stored as free text; no address syntax is checked.
    ''' </summary>
    Private emailAdrField As String
    Private othrField As String
    Public Property NmPrfx() As String
        Get
            Return Me.nmPrfxField
        End Get
        Set(ByVal Value As String)
            Me.nmPrfxField = Value
        End Set
    End Property
    Public Property Nm() As String
        Get
            Return Me.nmField
        End Get
        Set(ByVal Value As String)
            Me.nmField = Value
        End Set
    End Property
    Public Property PhneNb() As String
        Get
            Return Me.phneNbField
        End Get
        Set(ByVal Value As String)
            Me.phneNbField = Value
        End Set
    End Property
    Public Property MobNb() As String
        Get
            Return Me.mobNbField
        End Get
        Set(ByVal Value As String)
            Me.mobNbField = Value
        End Set
    End Property
    Public Property FaxNb() As String
        Get
            Return Me.faxNbField
        End Get
        Set(ByVal Value As String)
            Me.faxNbField = Value
        End Set
    End Property
    Public Property EmailAdr() As String
        Get
            Return Me.emailAdrField
        End Get
        Set(ByVal Value As String)
            Me.emailAdrField = Value
        End Set
    End Property
    Public Property Othr() As String
        Get
            Return Me.othrField
        End Get
        Set(ByVal Value As String)
            Me.othrField = Value
        End Set
    End Property
End Class

''' <summary>
''' Holds ten optional members. The serializer writes them in declaration order, DbtrAgt first and
''' Prtry last, and skips any left Nothing. A reader that finds no agent elements in the input gets
''' an instance whose every property is Nothing.
''' </summary>
<Serializable(), DesignerCategory("code"), XmlType(AnonymousType:=True, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:camt.054.001.02")> _
Public Class DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryNtryDtlsTxDtlsRltdAgts
    Private dbtrAgtField As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryNtryDtlsTxDtlsRltdAgtsDbtrAgt
    Private cdtrAgtField As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryNtryDtlsTxDtlsRltdAgtsCdtrAgt
    ''' <summary>
    ''' The three intermediary slots are separate properties of separate types, not an array. They
    ''' keep the fixed element names IntrmyAgt1 to IntrmyAgt3, and a fourth cannot be added without
    ''' a new property.
    ''' </summary>
    Private intrmyAgt1Field As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryNtryDtlsTxDtlsRltdAgtsIntrmyAgt1
    Private intrmyAgt2Field As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryNtryDtlsTxDtlsRltdAgtsIntrmyAgt2
    Private intrmyAgt3Field As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryNtryDtlsTxDtlsRltdAgtsIntrmyAgt3
    Private rcvgAgtField As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryNtryDtlsTxDtlsRltdAgtsRcvgAgt
    Private dlvrgAgtField As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryNtryDtlsTxDtlsRltdAgtsDlvrgAgt
    ''' <summary>
    ''' IssuingAgent and SettlementPlace have plain type names, unlike the other members, but they
    ''' still bind to IssgAgt and SttlmPlc. The element name comes from the property, not from the
    ''' type.
    ''' </summary>
    Private issgAgtField As IssuingAgent
    Private sttlmPlcField As SettlementPlace
    Private prtryField As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryNtryDtlsTxDtlsRltdAgtsPrtry
    Public Property DbtrAgt() As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryNtryDtlsTxDtlsRltdAgtsDbtrAgt
        Get
            Return Me.dbtrAgtField
        End Get
        Set(ByVal Value As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryNtryDtlsTxDtlsRltdAgtsDbtrAgt)
            Me.dbtrAgtField = Value
        End Set
    End Property
    Public Property CdtrAgt() As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryNtryDtlsTxDtlsRltdAgtsCdtrAgt
        Get
            Return Me.cdtrAgtField
        End Get
        Set(ByVal Value As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryNtryDtlsTxDtlsRltdAgtsCdtrAgt)
            Me.cdtrAgtField = Value
        End Set
    End Property
    Public Property IntrmyAgt1() As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryNtryDtlsTxDtlsRltdAgtsIntrmyAgt1
        Get
            Return Me.intrmyAgt1Field
        End Get
        Set(ByVal Value As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryNtryDtlsTxDtlsRltdAgtsIntrmyAgt1)
            Me.intrmyAgt1Field = Value
        End Set
    End Property
    Public Property IntrmyAgt2() As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryNtryDtlsTxDtlsRltdAgtsIntrmyAgt2
        Get
            Return Me.intrmyAgt2Field
        End Get
        Set(ByVal Value As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryNtryDtlsTxDtlsRltdAgtsIntrmyAgt2)
            Me.intrmyAgt2Field = Value
        End Set
    End Property
    Public Property IntrmyAgt3() As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryNtryDtlsTxDtlsRltdAgtsIntrmyAgt3
        Get
            Return Me.intrmyAgt3Field
        End Get
        Set(ByVal Value As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryNtryDtlsTxDtlsRltdAgtsIntrmyAgt3)
            Me.intrmyAgt3Field = Value
        End Set
    End Property
    Public Property RcvgAgt() As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryNtryDtlsTxDtlsRltdAgtsRcvgAgt
        Get
            Return Me.rcvgAgtField
        End Get
        Set(ByVal Value As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryNtryDtlsTxDtlsRltdAgtsRcvgAgt)
            Me.rcvgAgtField = Value
        End Set
    End Property
    Public Property DlvrgAgt() As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryNtryDtlsTxDtlsRltdAgtsDlvrgAgt
        Get
            Return Me.dlvrgAgtField
        End Get
        Set(ByVal Value As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryNtryDtlsTxDtlsRltdAgtsDlvrgAgt)
            Me.dlvrgAgtField = Value
        End Set
    End Property
    Public Property IssgAgt() As IssuingAgent
        Get
            Return Me.issgAgtField
        End Get
        Set(ByVal Value As IssuingAgent)
            Me.issgAgtField = Value
        End Set
    End Property
    Public Property SttlmPlc() As SettlementPlace
        Get
            Return Me.sttlmPlcField
        End Get
        Set(ByVal Value As SettlementPlace)
            Me.sttlmPlcField = Value
        End Set
    End Property
    Public Property Prtry() As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryNtryDtlsTxDtlsRltdAgtsPrtry
        Get
            Return Me.prtryField
        End Get
        Set(ByVal Value As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryNtryDtlsTxDtlsRltdAgtsPrtry)
            Me.prtryField = Value
        End Set
    End Property
End Class

''' <summary>
''' Splits an agent into institution identification and an optional branch. Either can be Nothing
''' after reading, so code that needs the agent's identifier must check FinInstnId first.
''' </summary>
<Serializable(), DesignerCategory("code"), XmlType(AnonymousType:=True, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:camt.054.001.02")> _
Public Class DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryNtryDtlsTxDtlsRltdAgtsDbtrAgt
    Private finInstnIdField As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryNtryDtlsTxDtlsRltdAgtsDbtrAgtFinInstnId
    Private brnchIdField As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryNtryDtlsTxDtlsRltdAgtsDbtrAgtBrnchId
    Public Property FinInstnId() As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryNtryDtlsTxDtlsRltdAgtsDbtrAgtFinInstnId
        Get
            Return Me.finInstnIdField
        End Get
        Set(ByVal Value As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryNtryDtlsTxDtlsRltdAgtsDbtrAgtFinInstnId)
            Me.finInstnIdField = Value
        End Set
    End Property
    Public Property BrnchId() As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryNtryDtlsTxDtlsRltdAgtsDbtrAgtBrnchId
        Get
            Return Me.brnchIdField
        End Get
        Set(ByVal Value As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryNtryDtlsTxDtlsRltdAgtsDbtrAgtBrnchId)
            Me.brnchIdField = Value
        End Set
    End Property
End Class

''' <summary>
''' Offers five ways to identify an institution: a BIC string, a clearing member id, a name, a
''' postal address and another id. Nothing here requires at least one or at most one to be set. An
''' instance with all five Nothing serializes as an empty FinInstnId element.
''' </summary>
<Serializable(), DesignerCategory("code"), XmlType(AnonymousType:=True, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:camt.054.001.02")> _
Public Class DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryNtryDtlsTxDtlsRltdAgtsDbtrAgtFinInstnId
    ''' <summary>
    ''' Kept as a plain string with no length or character check.
    ''' </summary>
    Private bICFIField As String
    Private clrSysMmbIdField As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryNtryDtlsTxDtlsRltdAgtsDbtrAgtFinInstnIdClrSysMmbId
    Private nmField As String
    Private pstlAdrField As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryNtryDtlsTxDtlsRltdAgtsDbtrAgtFinInstnIdPstlAdr
    Private othrField As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryNtryDtlsTxDtlsRltdAgtsDbtrAgtFinInstnIdOthr
    Public Property BICFI() As String
        Get
            Return Me.bICFIField
        End Get
        Set(ByVal Value As String)
            Me.bICFIField = Value
        End Set
    End Property
    Public Property ClrSysMmbId() As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryNtryDtlsTxDtlsRltdAgtsDbtrAgtFinInstnIdClrSysMmbId
        Get
            Return Me.clrSysMmbIdField
        End Get
        Set(ByVal Value As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryNtryDtlsTxDtlsRltdAgtsDbtrAgtFinInstnIdClrSysMmbId)
            Me.clrSysMmbIdField = Value
        End Set
    End Property
    Public Property Nm() As String
        Get
            Return Me.nmField
        End Get
        Set(ByVal Value As String)
            Me.nmField = Value
        End Set
    End Property
    Public Property PstlAdr() As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryNtryDtlsTxDtlsRltdAgtsDbtrAgtFinInstnIdPstlAdr
        Get
            Return Me.pstlAdrField
        End Get
        Set(ByVal Value As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryNtryDtlsTxDtlsRltdAgtsDbtrAgtFinInstnIdPstlAdr)
            Me.pstlAdrField = Value
        End Set
    End Property
    Public Property Othr() As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryNtryDtlsTxDtlsRltdAgtsDbtrAgtFinInstnIdOthr
        Get
            Return Me.othrField
        End Get
        Set(ByVal Value As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryNtryDtlsTxDtlsRltdAgtsDbtrAgtFinInstnIdOthr)
            Me.othrField = Value
        End Set
    End Property
End Class

''' <summary>
''' Pairs a clearing-system identifier of unfixed type with the member's id string inside that
''' system.
''' </summary>
<Serializable(), DesignerCategory("code"), XmlType(AnonymousType:=True, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:camt.054.001.02")> _
Public Class DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryNtryDtlsTxDtlsRltdAgtsDbtrAgtFinInstnIdClrSysMmbId
    ''' <summary>
    ''' Object-typed like the party Id fields, so its runtime type after reading depends on the
    ''' input and must be checked before casting.
    ''' </summary>
    Private clrSysIdField As Object
    ''' <summary>
    ''' A plain string, so an id with leading zeros keeps them; no numeric parsing happens.
    ''' </summary>
    Private mmbIdField As String
    Public Property ClrSysId() As Object
        Get
            Return Me.clrSysIdField
        End Get
        Set(ByVal Value As Object)
            Me.clrSysIdField = Value
        End Set
    End Property
    Public Property MmbId() As String
        Get
            Return Me.mmbIdField
        End Get
        Set(ByVal Value As String)
            Me.mmbIdField = Value
        End Set
    End Property
End Class

''' <summary>
''' Another copy of the address shape, attached to the debtor agent's institution identification.
''' </summary>
<Serializable(), DesignerCategory("code"), XmlType(AnonymousType:=True, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:camt.054.001.02")> _
Public Class DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryNtryDtlsTxDtlsRltdAgtsDbtrAgtFinInstnIdPstlAdr
    Private adrTpField As String
    Private deptField As String
    Private subDeptField As String
    Private strtNmField As String
    Private bldgNbField As String
    Private pstCdField As String
    Private twnNmField As String
    Private ctrySubDvsnField As String
    Private ctryField As String
    ''' <summary>
    ''' Follows the same AdrLine repeat rule as the other address classes.
    ''' </summary>
    Private adrLineField As String()
    Public Property AdrTp() As String
        Get
            Return Me.adrTpField
        End Get
        Set(ByVal Value As String)
            Me.adrTpField = Value
        End Set
    End Property
    Public Property Dept() As String
        Get
            Return Me.deptField
        End Get
        Set(ByVal Value As String)
            Me.deptField = Value
        End Set
    End Property
    Public Property SubDept() As String
        Get
            Return Me.subDeptField
        End Get
        Set(ByVal Value As String)
            Me.subDeptField = Value
        End Set
    End Property
    Public Property StrtNm() As String
        Get
            Return Me.strtNmField
        End Get
        Set(ByVal Value As String)
            Me.strtNmField = Value
        End Set
    End Property
    Public Property BldgNb() As String
        Get
            Return Me.bldgNbField
        End Get
        Set(ByVal Value As String)
            Me.bldgNbField = Value
        End Set
    End Property
    Public Property PstCd() As String
        Get
            Return Me.pstCdField
        End Get
        Set(ByVal Value As String)
            Me.pstCdField = Value
        End Set
    End Property
    Public Property TwnNm() As String
        Get
            Return Me.twnNmField
        End Get
        Set(ByVal Value As String)
            Me.twnNmField = Value
        End Set
    End Property
    Public Property CtrySubDvsn() As String
        Get
            Return Me.ctrySubDvsnField
        End Get
        Set(ByVal Value As String)
            Me.ctrySubDvsnField = Value
        End Set
    End Property
    Public Property Ctry() As String
        Get
            Return Me.ctryField
        End Get
        Set(ByVal Value As String)
            Me.ctryField = Value
        End Set
    End Property
    <XmlElement("AdrLine")> _
    Public Property AdrLine() As String()
        Get
            Return Me.adrLineField
        End Get
        Set(ByVal Value As String())
            Me.adrLineField = Value
        End Set
    End Property
End Class

''' <summary>
''' Fallback identification made of an id string, a scheme name of unfixed type and an issuer
''' string.
''' </summary>
<Serializable(), DesignerCategory("code"), XmlType(AnonymousType:=True, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:camt.054.001.02")> _
Public Class DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryNtryDtlsTxDtlsRltdAgtsDbtrAgtFinInstnIdOthr
    Private idField As String
    ''' <summary>
    ''' Object-typed, so after reading it may hold a string or raw node content depending on how the
    ''' input is typed. Test its type before casting.
    ''' </summary>
    Private schmeNmField As Object
    Private issrField As String
    Public Property Id() As String
        Get
            Return Me.idField
        End Get
        Set(ByVal Value As String)
            Me.idField = Value
        End Set
    End Property
    Public Property SchmeNm() As Object
        Get
            Return Me.schmeNmField
        End Get
        Set(ByVal Value As Object)
            Me.schmeNmField = Value
        End Set
    End Property
    Public Property Issr() As String
        Get
            Return Me.issrField
        End Get
        Set(ByVal Value As String)
            Me.issrField = Value
        End Set
    End Property
End Class

''' <summary>
''' Branch of the debtor agent, with its own id, name and address. It is independent of FinInstnId:
''' a branch can be present while the institution part is Nothing, and the reverse.
''' </summary>
<Serializable(), DesignerCategory("code"), XmlType(AnonymousType:=True, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:camt.054.001.02")> _
Public Class DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryNtryDtlsTxDtlsRltdAgtsDbtrAgtBrnchId
    ''' <summary>
    ''' A plain string here, unlike the Object-typed Id of the party classes, so it reads back as
    ''' text without any cast.
    ''' </summary>
    Private idField As String
    Private nmField As String
    Private pstlAdrField As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryNtryDtlsTxDtlsRltdAgtsDbtrAgtBrnchIdPstlAdr
    Public Property Id() As String
        Get
            Return Me.idField
        End Get
        Set(ByVal Value As String)
            Me.idField = Value
        End Set
    End Property
    Public Property Nm() As String
        Get
            Return Me.nmField
        End Get
        Set(ByVal Value As String)
            Me.nmField = Value
        End Set
    End Property
    Public Property PstlAdr() As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryNtryDtlsTxDtlsRltdAgtsDbtrAgtBrnchIdPstlAdr
        Get
            Return Me.pstlAdrField
        End Get
        Set(ByVal Value As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryNtryDtlsTxDtlsRltdAgtsDbtrAgtBrnchIdPstlAdr)
            Me.pstlAdrField = Value
        End Set
    End Property
End Class

''' <summary>
''' The address shape again, owned by the debtor agent's branch.
''' </summary>
<Serializable(), DesignerCategory("code"), XmlType(AnonymousType:=True, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:camt.054.001.02")> _
Public Class DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryNtryDtlsTxDtlsRltdAgtsDbtrAgtBrnchIdPstlAdr
    Private adrTpField As String
    Private deptField As String
    Private subDeptField As String
    Private strtNmField As String
    Private bldgNbField As String
    Private pstCdField As String
    Private twnNmField As String
    Private ctrySubDvsnField As String
    Private ctryField As String
    ''' <summary>
    ''' Repeats as sibling AdrLine elements: a three-line array writes three elements, in array
    ''' order.
    ''' </summary>
    Private adrLineField As String()
    Public Property AdrTp() As String
        Get
            Return Me.adrTpField
        End Get
        Set(ByVal Value As String)
            Me.adrTpField = Value
        End Set
    End Property
    Public Property Dept() As String
        Get
            Return Me.deptField
        End Get
        Set(ByVal Value As String)
            Me.deptField = Value
        End Set
    End Property
    Public Property SubDept() As String
        Get
            Return Me.subDeptField
        End Get
        Set(ByVal Value As String)
            Me.subDeptField = Value
        End Set
    End Property
    Public Property StrtNm() As String
        Get
            Return Me.strtNmField
        End Get
        Set(ByVal Value As String)
            Me.strtNmField = Value
        End Set
    End Property
    Public Property BldgNb() As String
        Get
            Return Me.bldgNbField
        End Get
        Set(ByVal Value As String)
            Me.bldgNbField = Value
        End Set
    End Property
    Public Property PstCd() As String
        Get
            Return Me.pstCdField
        End Get
        Set(ByVal Value As String)
            Me.pstCdField = Value
        End Set
    End Property
    Public Property TwnNm() As String
        Get
            Return Me.twnNmField
        End Get
        Set(ByVal Value As String)
            Me.twnNmField = Value
        End Set
    End Property
    Public Property CtrySubDvsn() As String
        Get
            Return Me.ctrySubDvsnField
        End Get
        Set(ByVal Value As String)
            Me.ctrySubDvsnField = Value
        End Set
    End Property
    Public Property Ctry() As String
        Get
            Return Me.ctryField
        End Get
        Set(ByVal Value As String)
            Me.ctryField = Value
        End Set
    End Property
    <XmlElement("AdrLine")> _
    Public Property AdrLine() As String()
        Get
            Return Me.adrLineField
        End Get
        Set(ByVal Value As String())
            Me.adrLineField = Value
        End Set
    End Property
End Class

''' <summary>
''' Mirrors the debtor agent holder with its own institution and branch types. The two agent sides
''' are handled by parallel but unrelated classes, so a routine written for the debtor agent does
''' not accept a creditor agent.
''' </summary>
<Serializable(), DesignerCategory("code"), XmlType(AnonymousType:=True, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:camt.054.001.02")> _
Public Class DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryNtryDtlsTxDtlsRltdAgtsCdtrAgt
    ''' <summary>
    ''' Stays Nothing until the input has a FinInstnId under CdtrAgt; this holder does no defaulting
    ''' of its own.
    ''' </summary>
    Private finInstnIdField As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryNtryDtlsTxDtlsRltdAgtsCdtrAgtFinInstnId
    Private brnchIdField As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryNtryDtlsTxDtlsRltdAgtsCdtrAgtBrnchId
    Public Property FinInstnId() As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryNtryDtlsTxDtlsRltdAgtsCdtrAgtFinInstnId
        Get
            Return Me.finInstnIdField
        End Get
        Set(ByVal Value As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryNtryDtlsTxDtlsRltdAgtsCdtrAgtFinInstnId)
            Me.finInstnIdField = Value
        End Set
    End Property
    Public Property BrnchId() As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryNtryDtlsTxDtlsRltdAgtsCdtrAgtBrnchId
        Get
            Return Me.brnchIdField
        End Get
        Set(ByVal Value As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryNtryDtlsTxDtlsRltdAgtsCdtrAgtBrnchId)
            Me.brnchIdField = Value
        End Set
    End Property
End Class
