Imports System.Xml.Serialization

<System.SerializableAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:camt.054.001.02")>  _
Partial Public Class DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryNtryDtlsTxDtlsRmtInfStrdInvcr
    
    ''' <summary>
    ''' Backs Name; while it is Nothing the serializer writes no Nm element, and it stays Nothing
    ''' after reading an invoicer that has none.
    ''' </summary>
    Private nmField As String
    
    ''' <summary>
    ''' Holds the nested address object; a new instance here produces a PstlAdr child element, and
    ''' Nothing drops the whole address, including its address lines, from the output.
    ''' </summary>
    Private pstlAdrField As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryNtryDtlsTxDtlsRmtInfStrdInvcrPstlAdr
    
    ''' <summary>
    ''' Typed as Object, so reading an Id element that has no xsi:type yields an array of XmlNode
    ''' holding its raw content rather than a typed object, and callers must walk those nodes
    ''' themselves.
    ''' </summary>
    Private idField As Object
    
    Private ctryOfResField As String
    
    ''' <summary>
    ''' Holds the nested contact object; Nothing leaves out CtctDtls entirely.
    ''' </summary>
    Private ctctDtlsField As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryNtryDtlsTxDtlsRmtInfStrdInvcrCtctDtls
    
    ''' <summary>
    ''' The string in XmlElement is what ties this property to the Nm element, so renaming the
    ''' property is harmless to the XML, but changing the string breaks reading and writing of
    ''' existing messages.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("Nm")>  _
    Public Property Name() As String
        Get
            Return Me.nmField
        End Get
        Set
            Me.nmField = Value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlElementAttribute("PstlAdr")>  _
    Public Property PostalAddress() As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryNtryDtlsTxDtlsRmtInfStrdInvcrPstlAdr
        Get
            Return Me.pstlAdrField
        End Get
        Set
            Me.pstlAdrField = Value
        End Set
    End Property
    
    ''' <summary>
    ''' When writing, the runtime type of the value put here must be one XmlSerializer already
    ''' knows, such as a primitive or an XmlNode array read earlier; an unknown class makes
    ''' serialization fail with InvalidOperationException.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("Id")>  _
    Public Property Identification() As Object
        Get
            Return Me.idField
        End Get
        Set
            Me.idField = Value
        End Set
    End Property
    
    ''' <summary>
    ''' No XmlElement attribute, so the element name is the property name CtryOfRes, and renaming
    ''' this property changes the XML it reads and writes.
    ''' </summary>
    Public Property CtryOfRes() As String
        Get
            Return Me.ctryOfResField
        End Get
        Set
            Me.ctryOfResField = Value
        End Set
    End Property
    
    ''' <summary>
    ''' Leaving this Nothing writes no CtctDtls; setting it writes the element even if every contact
    ''' field inside is Nothing, giving an empty CtctDtls.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("CtctDtls")>  _
    Public Property ContactDetails() As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryNtryDtlsTxDtlsRmtInfStrdInvcrCtctDtls
        Get
            Return Me.ctctDtlsField
        End Get
        Set
            Me.ctctDtlsField = Value
        End Set
    End Property
End Class

<System.SerializableAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:camt.054.001.02")>  _
Partial Public Class DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryNtryDtlsTxDtlsRmtInfStrdInvcrPstlAdr
    
    ''' <summary>
    ''' Invoicer postal address. Dept, SubDept, CtrySubDvsn and Ctry have no XmlElement attribute,
    ''' so their property names are the element names and must not be renamed.
    ''' </summary>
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
    ''' Both Nothing and a zero-length array write no AdrLine elements; after reading a message
    ''' without AdrLine, expect Nothing rather than an empty array.
    ''' </summary>
    Private adrLineField As String()
    
    ''' <summary>
    ''' Without an Order setting, XmlSerializer writes members in declaration order, so moving these
    ''' properties around changes the order of AdrTp, Dept, StrtNm and the rest in the output.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("AdrTp")>  _
    Public Property AddressType() As String
        Get
            Return Me.adrTpField
        End Get
        Set
            Me.adrTpField = Value
        End Set
    End Property
    
    Public Property [Dept]() As String
        Get
            Return Me.deptField
        End Get
        Set
            Me.deptField = Value
        End Set
    End Property
    
    Public Property SubDept() As String
        Get
            Return Me.subDeptField
        End Get
        Set
            Me.subDeptField = Value
        End Set
    End Property
    
    ''' <summary>
    ''' StrtNm, BldgNb, PstCd and TwnNm are free text here; nothing in this class checks their
    ''' length or content, so values outside the schema limits are written unchanged.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("StrtNm")>  _
    Public Property StreetName() As String
        Get
            Return Me.strtNmField
        End Get
        Set
            Me.strtNmField = Value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlElementAttribute("BldgNb")>  _
    Public Property BuildingNumber() As String
        Get
            Return Me.bldgNbField
        End Get
        Set
            Me.bldgNbField = Value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlElementAttribute("PstCd")>  _
    Public Property PostCode() As String
        Get
            Return Me.pstCdField
        End Get
        Set
            Me.pstCdField = Value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlElementAttribute("TwnNm")>  _
    Public Property TownName() As String
        Get
            Return Me.twnNmField
        End Get
        Set
            Me.twnNmField = Value
        End Set
    End Property
    
    Public Property CtrySubDvsn() As String
        Get
            Return Me.ctrySubDvsnField
        End Get
        Set
            Me.ctrySubDvsnField = Value
        End Set
    End Property
    
    Public Property Ctry() As String
        Get
            Return Me.ctryField
        End Get
        Set
            Me.ctryField = Value
        End Set
    End Property
    
    ''' <summary>
    ''' One entry per AdrLine element, so every address line is kept.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("AdrLine")>  _
    Public Property AdrLine() As String()
        Get
            ' Returns the stored array itself, not a copy, so a caller that changes an item
            ' changes this address's lines as well.
            Return Me.adrLineField
        End Get
        Set
            Me.adrLineField = Value
        End Set
    End Property
End Class

<System.SerializableAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:camt.054.001.02")>  _
Partial Public Class DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryNtryDtlsTxDtlsRmtInfStrdInvcrCtctDtls
    
    ''' <summary>
    ''' The contact fields are all plain strings; each one that is Nothing is left out of the
    ''' output, so a contact may carry any subset of them.
    ''' </summary>
    Private nmPrfxField As String
    
    Private nmField As String
    
    Private phneNbField As String
    
    Private mobNbField As String
    
    Private faxNbField As String
    
    Private emailAdrField As String
    
    Private othrField As String
    
    <System.Xml.Serialization.XmlElementAttribute("NmPrfx")>  _
    Public Property NamePrefix() As String
        Get
            Return Me.nmPrfxField
        End Get
        Set
            Me.nmPrfxField = Value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlElementAttribute("Nm")>  _
    Public Property Name() As String
        Get
            Return Me.nmField
        End Get
        Set
            Me.nmField = Value
        End Set
    End Property
    
    ''' <summary>
    ''' No XmlElement attribute, so the element is named PhneNb after the property, unlike MobNb and
    ''' FaxNb, which are mapped explicitly.
    ''' </summary>
    Public Property PhneNb() As String
        Get
            Return Me.phneNbField
        End Get
        Set
            Me.phneNbField = Value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlElementAttribute("MobNb")>  _
    Public Property MobileNumber() As String
        Get
            Return Me.mobNbField
        End Get
        Set
            Me.mobNbField = Value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlElementAttribute("FaxNb")>  _
    Public Property FaxNumber() As String
        Get
            Return Me.faxNbField
        End Get
        Set
            Me.faxNbField = Value
        End Set
    End Property
    
    ''' <summary>
    ''' Element name is the property name EmailAdr; the text is stored and written as given, with no
    ''' format check.
    ''' </summary>
    Public Property EmailAdr() As String
        Get
            Return Me.emailAdrField
        End Get
        Set
            Me.emailAdrField = Value
        End Set
    End Property
    
    ''' <summary>
    ''' Othr is a single string here, so at most one Othr value per contact can be held.
    ''' </summary>
    Public Property Othr() As String
        Get
            Return Me.othrField
        End Get
        Set
            Me.othrField = Value
        End Set
    End Property
End Class

<System.SerializableAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:camt.054.001.02")>  _
Partial Public Class DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryNtryDtlsTxDtlsRmtInfStrdInvcee
    
    ''' <summary>
    ''' The invoicee mirrors the invoicer member for member, but its types are separate classes, so
    ''' an invoicer address or contact object cannot be assigned here, and changes to one family are
    ''' not applied to the other.
    ''' </summary>
    Private nmField As String
    
    ''' <summary>
    ''' The invoicee's own address class; Nothing removes the whole PstlAdr element from this party.
    ''' </summary>
    Private pstlAdrField As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryNtryDtlsTxDtlsRmtInfStrdInvceePstlAdr
    
    ''' <summary>
    ''' Object-typed like the invoicer's Id, so the same rule holds: untyped content reads back as
    ''' an XmlNode array, and writing needs a runtime type the serializer knows.
    ''' </summary>
    Private idField As Object
    
    Private ctryOfResField As String
    
    Private ctctDtlsField As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryNtryDtlsTxDtlsRmtInfStrdInvceeCtctDtls
    
    ''' <summary>
    ''' Mapped to Nm by attribute, so the property name can change without affecting the XML.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("Nm")>  _
    Public Property Name() As String
        Get
            Return Me.nmField
        End Get
        Set
            Me.nmField = Value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlElementAttribute("PstlAdr")>  _
    Public Property PostalAddress() As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryNtryDtlsTxDtlsRmtInfStrdInvceePstlAdr
        Get
            Return Me.pstlAdrField
        End Get
        Set
            Me.pstlAdrField = Value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlElementAttribute("Id")>  _
    Public Property Identification() As Object
        Get
            Return Me.idField
        End Get
        Set
            Me.idField = Value
        End Set
    End Property
    
    ''' <summary>
    ''' No attribute, so the property name itself is the element name CtryOfRes and must stay as
    ''' written.
    ''' </summary>
    Public Property CtryOfRes() As String
        Get
            Return Me.ctryOfResField
        End Get
        Set
            Me.ctryOfResField = Value
        End Set
    End Property
    
    ''' <summary>
    ''' Typed to the invoicee contact class; setting it emits a CtctDtls child even when all of its
    ''' fields are empty.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("CtctDtls")>  _
    Public Property ContactDetails() As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryNtryDtlsTxDtlsRmtInfStrdInvceeCtctDtls
        Get
            Return Me.ctctDtlsField
        End Get
        Set
            Me.ctctDtlsField = Value
        End Set
    End Property
End Class

<System.SerializableAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:camt.054.001.02")>  _
Partial Public Class DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryNtryDtlsTxDtlsRmtInfStrdInvceePstlAdr
    
    ''' <summary>
    ''' Unlike the invoicer address, this class has no note on its bare names, but the same rule
    ''' applies: Dept, SubDept, CtrySubDvsn and Ctry are written under their property names.
    ''' </summary>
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
    ''' Holds repeated AdrLine values; each array item becomes one AdrLine element with no wrapping
    ''' element.
    ''' </summary>
    Private adrLineField As String()
    
    <System.Xml.Serialization.XmlElementAttribute("AdrTp")>  _
    Public Property AddressType() As String
        Get
            Return Me.adrTpField
        End Get
        Set
            Me.adrTpField = Value
        End Set
    End Property
    
    ''' <summary>
    ''' Bracketed only as a VB identifier; the XML element is still Dept, taken from the property
    ''' name, so renaming breaks the mapping.
    ''' </summary>
    Public Property [Dept]() As String
        Get
            Return Me.deptField
        End Get
        Set
            Me.deptField = Value
        End Set
    End Property
    
    Public Property SubDept() As String
        Get
            Return Me.subDeptField
        End Get
        Set
            Me.subDeptField = Value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlElementAttribute("StrtNm")>  _
    Public Property StreetName() As String
        Get
            Return Me.strtNmField
        End Get
        Set
            Me.strtNmField = Value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlElementAttribute("BldgNb")>  _
    Public Property BuildingNumber() As String
        Get
            Return Me.bldgNbField
        End Get
        Set
            Me.bldgNbField = Value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlElementAttribute("PstCd")>  _
    Public Property PostCode() As String
        Get
            Return Me.pstCdField
        End Get
        Set
            Me.pstCdField = Value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlElementAttribute("TwnNm")>  _
    Public Property TownName() As String
        Get
            Return Me.twnNmField
        End Get
        Set
            Me.twnNmField = Value
        End Set
    End Property
    
    ''' <summary>
    ''' The element name comes from the property name CtrySubDvsn because no attribute overrides it.
    ''' </summary>
    Public Property CtrySubDvsn() As String
        Get
            Return Me.ctrySubDvsnField
        End Get
        Set
            Me.ctrySubDvsnField = Value
        End Set
    End Property
    
    ''' <summary>
    ''' Also named Ctry in XML by its property name; the value is written as given, with no
    ''' country-code check.
    ''' </summary>
    Public Property Ctry() As String
        Get
            Return Me.ctryField
        End Get
        Set
            Me.ctryField = Value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlElementAttribute("AdrLine")>  _
    Public Property AdrLine() As String()
        Get
            ' Hands back the stored array, so callers that edit its items edit this address
            ' directly.
            Return Me.adrLineField
        End Get
        Set
            Me.adrLineField = Value
        End Set
    End Property
End Class

<System.SerializableAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:camt.054.001.02")>  _
Partial Public Class DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryNtryDtlsTxDtlsRmtInfStrdInvceeCtctDtls
    
    ''' <summary>
    ''' The invoicee contact fields match the invoicer's one for one; each Nothing field is omitted
    ''' on writing.
    ''' </summary>
    Private nmPrfxField As String
    
    Private nmField As String
    
    Private phneNbField As String
    
    Private mobNbField As String
    
    Private faxNbField As String
    
    Private emailAdrField As String
    
    Private othrField As String
    
    <System.Xml.Serialization.XmlElementAttribute("NmPrfx")>  _
    Public Property NamePrefix() As String
        Get
            Return Me.nmPrfxField
        End Get
        Set
            Me.nmPrfxField = Value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlElementAttribute("Nm")>  _
    Public Property Name() As String
        Get
            Return Me.nmField
        End Get
        Set
            Me.nmField = Value
        End Set
    End Property
    
    ''' <summary>
    ''' Bare property name, so the element is PhneNb.
    ''' </summary>
    Public Property PhneNb() As String
        Get
            Return Me.phneNbField
        End Get
        Set
            Me.phneNbField = Value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlElementAttribute("MobNb")>  _
    Public Property MobileNumber() As String
        Get
            Return Me.mobNbField
        End Get
        Set
            Me.mobNbField = Value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlElementAttribute("FaxNb")>  _
    Public Property FaxNumber() As String
        Get
            Return Me.faxNbField
        End Get
        Set
            Me.faxNbField = Value
        End Set
    End Property
    
    ''' <summary>
    ''' Written as the EmailAdr element, with no format check.
    ''' </summary>
    Public Property EmailAdr() As String
        Get
            Return Me.emailAdrField
        End Get
        Set
            Me.emailAdrField = Value
        End Set
    End Property
    
    ''' <summary>
    ''' Written as the Othr element; only one value fits in this string.
    ''' </summary>
    Public Property Othr() As String
        Get
            Return Me.othrField
        End Get
        Set
            Me.othrField = Value
        End Set
    End Property
End Class

<System.SerializableAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:camt.054.001.02")>  _
Partial Public Class RelatedDates
    
    ''' <summary>
    ''' Date is a value type, so unlike the String members these date fields cannot use Nothing to
    ''' mark a missing element.
    ''' </summary>
    Private accptncDtTmField As Date
    
    Private tradActvtyCtrctlSttlmDtField As Date
    
    Private tradDtField As Date
    
    Private intrBkSttlmDtField As Date
    
    Private startDtField As Date
    
    Private endDtField As Date
    
    Private txDtTmField As Date
    
    ''' <summary>
    ''' The only reference-typed member of RelatedDates; Nothing omits the Prtry element.
    ''' </summary>
    Private prtryField As RelatedDatesProprietary
    
    ''' <summary>
    ''' No DataType is given, so this is written as xs:dateTime with the time part, unlike the
    ''' date-only members below.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("AccptncDtTm")>  _
    Public Property AcceptanceDateTime() As Date
        Get
            Return Me.accptncDtTmField
        End Get
        Set
            Me.accptncDtTmField = Value
        End Set
    End Property
    
    ''' <summary>
    ''' DataType date makes the serializer read and write only the calendar date in year-month-day
    ''' form; any time of day on the Date value is dropped when writing.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="date")>  _
    Public Property TradActvtyCtrctlSttlmDt() As Date
        Get
            Return Me.tradActvtyCtrctlSttlmDtField
        End Get
        Set
            Me.tradActvtyCtrctlSttlmDtField = Value
        End Set
    End Property
    
    ''' <summary>
    ''' Date-only like the others, and its element name comes from the property name TradDt.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="date")>  _
    Public Property TradDt() As Date
        Get
            Return Me.tradDtField
        End Get
        Set
            Me.tradDtField = Value
        End Set
    End Property
    
    ''' <summary>
    ''' Element name IntrBkSttlmDt comes from the property; the date-only rule applies.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="date")>  _
    Public Property IntrBkSttlmDt() As Date
        Get
            Return Me.intrBkSttlmDtField
        End Get
        Set
            Me.intrBkSttlmDtField = Value
        End Set
    End Property
    
    ''' <summary>
    ''' StartDt and EndDt are separate date-only elements; nothing here checks that the end falls on
    ''' or after the start.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="date")>  _
    Public Property StartDt() As Date
        Get
            Return Me.startDtField
        End Get
        Set
            Me.startDtField = Value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlElementAttribute(DataType:="date")>  _
    Public Property EndDt() As Date
        Get
            Return Me.endDtField
        End Get
        Set
            Me.endDtField = Value
        End Set
    End Property
    
    ''' <summary>
    ''' Mapped to TxDtTm without DataType, so the full date and time are kept, as for AccptncDtTm.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("TxDtTm")>  _
    Public Property TransactionDateTime() As Date
        Get
            Return Me.txDtTmField
        End Get
        Set
            Me.txDtTmField = Value
        End Set
    End Property
    
    ''' <summary>
    ''' No attribute, so the element is Prtry; it holds a type string and an untyped date value.
    ''' </summary>
    Public Property Prtry() As RelatedDatesProprietary
        Get
            Return Me.prtryField
        End Get
        Set
            Me.prtryField = Value
        End Set
    End Property
End Class

<System.SerializableAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:camt.054.001.02")>  _
Partial Public Class RelatedDatesProprietary
    
    Private tpField As String
    
    ''' <summary>
    ''' Object-typed, so Dt content read without xsi:type arrives as an XmlNode array, not as a
    ''' Date.
    ''' </summary>
    Private dtField As Object
    
    ''' <summary>
    ''' Bracketed because Type is a reserved word in VB; the XML name comes from the attribute, Tp.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("Tp")>  _
    Public Property [Type]() As String
        Get
            Return Me.tpField
        End Get
        Set
            Me.tpField = Value
        End Set
    End Property
    
    ''' <summary>
    ''' Date is a VB keyword, hence the brackets; the element is Dt, and a value assigned here must
    ''' be of a type the serializer knows or writing fails.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("Dt")>  _
    Public Property [Date]() As Object
        Get
            Return Me.dtField
        End Get
        Set
            Me.dtField = Value
        End Set
    End Property
End Class

<System.SerializableAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:camt.054.001.02")>  _
Partial Public Class DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryNtryDtlsTxDtlsFinInstrmId
    
    ''' <summary>
    ''' Element name ISIN comes from the property name; the code does not check the identifier's
    ''' length or check digit.
    ''' </summary>
    Private iSINField As String
    
    ''' <summary>
    ''' Nothing omits OthrId; when set, it nests Id, Sfx and Tp.
    ''' </summary>
    Private othrIdField As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryNtryDtlsTxDtlsFinInstrmIdOthrId
    
    Private descField As String
    
    ''' <summary>
    ''' ISIN, OthrId and Desc have no XmlElement attribute, so all three property names are the
    ''' element names and must not be renamed.
    ''' </summary>
    Public Property ISIN() As String
        Get
            Return Me.iSINField
        End Get
        Set
            Me.iSINField = Value
        End Set
    End Property
    
    Public Property OthrId() As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryNtryDtlsTxDtlsFinInstrmIdOthrId
        Get
            Return Me.othrIdField
        End Get
        Set
            Me.othrIdField = Value
        End Set
    End Property
    
    Public Property Desc() As String
        Get
            Return Me.descField
        End Get
        Set
            Me.descField = Value
        End Set
    End Property
End Class

<System.SerializableAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:camt.054.001.02")>  _
Partial Public Class DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryNtryDtlsTxDtlsFinInstrmIdOthrId
    
    Private idField As String
    
    Private sfxField As String
    
    ''' <summary>
    ''' Object-typed, so Tp carries whatever content the message holds, read back as XmlNode array
    ''' when untyped.
    ''' </summary>
    Private tpField As Object
    
    ''' <summary>
    ''' The element is Id by attribute; this Id is a plain string, unlike the Object-typed party Id
    ''' above.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("Id")>  _
    Public Property Identification() As String
        Get
            Return Me.idField
        End Get
        Set
            Me.idField = Value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlElementAttribute("Sfx")>  _
    Public Property Suffix() As String
        Get
            Return Me.sfxField
        End Get
        Set
            Me.sfxField = Value
        End Set
    End Property
    
    ''' <summary>
    ''' Bracketed for the VB keyword; written and read as Tp, under the same known-type rule on
    ''' writing as the other Object members.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("Tp")>  _
    Public Property [Type]() As Object
        Get
            Return Me.tpField
        End Get
        Set
            Me.tpField = Value
        End Set
    End Property
End Class

<System.SerializableAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:camt.054.001.02")>  _
Partial Public Class DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryNtryDtlsTxDtlsTax
    
    ''' <summary>
    ''' The creditor and debtor have their own tax-party classes; each stays Nothing, and is
    ''' omitted, unless set.
    ''' </summary>
    Private cdtrField As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryNtryDtlsTxDtlsTaxCdtr
    
    Private dbtrField As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryNtryDtlsTxDtlsTaxDbtr
    
    Private admstnZnField As String
    
    Private refNbField As String
    
    Private mtdField As String
    
    Private ttlTaxblBaseAmtField As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryNtryDtlsTxDtlsTaxTtlTaxblBaseAmt
    
    Private ttlTaxAmtField As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryNtryDtlsTxDtlsTaxTtlTaxAmt
    
    ''' <summary>
    ''' Value type, so the tax date cannot be Nothing; its element is Dt, date-only.
    ''' </summary>
    Private dtField As Date
    
    ''' <summary>
    ''' Decimal, so it round-trips exactly, and the text keeps the scale it was given: a value of
    ''' 3.0 is written back as 3.0.
    ''' </summary>
    Private seqNbField As Decimal
    
    ''' <summary>
    ''' One Rcrd object per tax block here, so a message with several Rcrd elements keeps only one
    ''' in this shape.
    ''' </summary>
    Private rcrdField As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryNtryDtlsTxDtlsTaxRcrd
    
    <System.Xml.Serialization.XmlElementAttribute("Cdtr")>  _
    Public Property Creditor() As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryNtryDtlsTxDtlsTaxCdtr
        Get
            Return Me.cdtrField
        End Get
        Set
            Me.cdtrField = Value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlElementAttribute("Dbtr")>  _
    Public Property Debtor() As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryNtryDtlsTxDtlsTaxDbtr
        Get
            Return Me.dbtrField
        End Get
        Set
            Me.dbtrField = Value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlElementAttribute("AdmstnZn")>  _
    Public Property AdministrationZone() As String
        Get
            Return Me.admstnZnField
        End Get
        Set
            Me.admstnZnField = Value
        End Set
    End Property
    
    ''' <summary>
    ''' Element named RefNb by its property, since no attribute maps it.
    ''' </summary>
    Public Property RefNb() As String
        Get
            Return Me.refNbField
        End Get
        Set
            Me.refNbField = Value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlElementAttribute("Mtd")>  _
    Public Property Method() As String
        Get
            Return Me.mtdField
        End Get
        Set
            Me.mtdField = Value
        End Set
    End Property
    
    ''' <summary>
    ''' TtlTaxblBaseAmt and TtlTaxAmt have no attributes, so their property names are the element
    ''' names.
    ''' </summary>
    Public Property TtlTaxblBaseAmt() As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryNtryDtlsTxDtlsTaxTtlTaxblBaseAmt
        Get
            Return Me.ttlTaxblBaseAmtField
        End Get
        Set
            Me.ttlTaxblBaseAmtField = Value
        End Set
    End Property
    
    Public Property TtlTaxAmt() As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryNtryDtlsTxDtlsTaxTtlTaxAmt
        Get
            Return Me.ttlTaxAmtField
        End Get
        Set
            Me.ttlTaxAmtField = Value
        End Set
    End Property
    
    ''' <summary>
    ''' The attribute sets both the element name Dt and the date-only format, so the time of day on
    ''' the value is lost on writing.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("Dt", DataType:="date")>  _
    Public Property [Date]() As Date
        Get
            Return Me.dtField
        End Get
        Set
            Me.dtField = Value
        End Set
    End Property
    
    ''' <summary>
    ''' Element name is SeqNb; as a Decimal it is written as plain xs:decimal text in invariant
    ''' form, so 2 becomes 2 whatever the machine's culture.
    ''' </summary>
    Public Property SeqNb() As Decimal
        Get
            Return Me.seqNbField
        End Get
        Set
            Me.seqNbField = Value
        End Set
    End Property
    
    ''' <summary>
    ''' Mapped to Rcrd; the record's own class and fields live in their own type, not in this class.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("Rcrd")>  _
    Public Property Record() As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryNtryDtlsTxDtlsTaxRcrd
        Get
            Return Me.rcrdField
        End Get
        Set
            Me.rcrdField = Value
        End Set
    End Property
End Class

<System.SerializableAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:camt.054.001.02")>  _
Partial Public Class DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryNtryDtlsTxDtlsTaxRcrdPrd
    
    ''' <summary>
    ''' Typed as a full Date with DataType date, so the Yr text must be a complete year-month-day
    ''' date to be read, and writing always outputs month and day as well as the year.
    ''' </summary>
    Private yrField As Date
    
    Private tpField As String
    
    ''' <summary>
    ''' Nothing omits FrToDt; when set, it carries the two bounding dates of the period.
    ''' </summary>
    Private frToDtField As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryNtryDtlsTxDtlsTaxRcrdPrdFrToDt
    
    <System.Xml.Serialization.XmlElementAttribute("Yr", DataType:="date")>  _
    Public Property Year() As Date
        Get
            Return Me.yrField
        End Get
        Set
            Me.yrField = Value
        End Set
    End Property
    
    ''' <summary>
    ''' Bracketed for the VB keyword; the element is Tp.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("Tp")>  _
    Public Property [Type]() As String
        Get
            Return Me.tpField
        End Get
        Set
            Me.tpField = Value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlElementAttribute("FrToDt")>  _
    Public Property FromToDate() As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryNtryDtlsTxDtlsTaxRcrdPrdFrToDt
        Get
            Return Me.frToDtField
        End Get
        Set
            Me.frToDtField = Value
        End Set
    End Property
End Class

<System.SerializableAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:camt.054.001.02")>  _
Partial Public Class DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryNtryDtlsTxDtlsTaxRcrdPrdFrToDt
    
    ''' <summary>
    ''' Both bounds are value-type dates; nothing checks that FrDt is on or before ToDt.
    ''' </summary>
    Private frDtField As Date
    
    Private toDtField As Date
    
    ''' <summary>
    ''' Mapped to FrDt in date-only form, so any time part on the value is dropped when writing.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("FrDt", DataType:="date")>  _
    Public Property FromDate() As Date
        Get
            Return Me.frDtField
        End Get
        Set
            Me.frDtField = Value
        End Set
    End Property
    
    ''' <summary>
    ''' Mapped to ToDt, same date-only rule as FromDate.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("ToDt", DataType:="date")>  _
    Public Property ToDate() As Date
        Get
            Return Me.toDtField
        End Get
        Set
            Me.toDtField = Value
        End Set
    End Property
End Class

<System.SerializableAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:camt.054.001.02")>  _
Partial Public Class DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryNtryDtlsTxDtlsTaxRcrdTaxAmt
    
    ''' <summary>
    ''' Decimal keeps the rate exactly as read; a rate written as 25.00 comes back with the same two
    ''' decimals when re-serialized.
    ''' </summary>
    Private rateField As Decimal
    
    Private taxblBaseAmtField As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryNtryDtlsTxDtlsTaxRcrdTaxAmtTaxblBaseAmt
    
    Private ttlAmtField As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryNtryDtlsTxDtlsTaxRcrdTaxAmtTtlAmt
    
    ''' <summary>
    ''' The only member here mapped by attribute; it points to a type outside the generated Document
    ''' name family.
    ''' </summary>
    Private dtlsField As TaxRecordAmountDetails
    
    ''' <summary>
    ''' Element name is Rate, taken from the property name.
    ''' </summary>
    Public Property Rate() As Decimal
        Get
            Return Me.rateField
        End Get
        Set
            Me.rateField = Value
        End Set
    End Property
    
    ''' <summary>
    ''' TaxblBaseAmt and TtlAmt have no attribute, so their property names are their element names;
    ''' Nothing omits either one.
    ''' </summary>
    Public Property TaxblBaseAmt() As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryNtryDtlsTxDtlsTaxRcrdTaxAmtTaxblBaseAmt
        Get
            Return Me.taxblBaseAmtField
        End Get
        Set
            Me.taxblBaseAmtField = Value
        End Set
    End Property
    
    Public Property TtlAmt() As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryNtryDtlsTxDtlsTaxRcrdTaxAmtTtlAmt
        Get
            Return Me.ttlAmtField
        End Get
        Set
            Me.ttlAmtField = Value
        End Set
    End Property
    
    ''' <summary>
    ''' Mapped to Dtls; Nothing leaves out the amount details element.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("Dtls")>  _
    Public Property Details() As TaxRecordAmountDetails
        Get
            Return Me.dtlsField
        End Get
        Set
            Me.dtlsField = Value
        End Set
    End Property
End Class
