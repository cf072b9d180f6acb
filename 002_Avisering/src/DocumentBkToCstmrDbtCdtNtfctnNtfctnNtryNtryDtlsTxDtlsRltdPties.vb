' Maps the related-parties block of a camt.054.001.02 transaction detail onto plain classes that
' XmlSerializer fills when a notification is read and reads back when one is written. The root
' class holds one reference per party role. Each party class holds a name, a postal address
' object, an untyped Id, a country of residence and a contact-details object, and each account
' class holds an untyped Id and Tp plus a currency and a name. Nothing here runs on its own: data
' moves in only through property setters, called by the serializer or by callers, and getters hand
' back the stored references. Every role has its own address and contact classes of identical
' shape, so a change to one layout must be repeated by hand in the others. Option Strict Off lets
' callers late-bind on the Object-typed Id and Tp values, so mistakes there show up at run time,
' not at compile time.
Option Strict Off
Option Explicit On

Imports System.Xml
Imports System.Xml.Serialization
''' <summary>
''' Related parties of one transaction detail in a camt.054 notification. Every member is optional.
''' An element missing from the file leaves its property Nothing, and a property left Nothing is not
''' written back, so callers must check each level before reading deeper, for example Dbtr and
''' then Dbtr.PstlAdr. The serializer needs a public parameterless constructor. These
''' classes get one only because they declare none, so adding a constructor with parameters without
''' also adding an empty one stops XmlSerializer from building them. The namespace in XmlType must
''' match the camt.054.001.02 namespace of the file, or no element is matched. Serializable serves
''' runtime serialization, not XmlSerializer. DesignerCategory("code") makes Visual Studio open the
''' file as code rather than in the component designer.
''' </summary>
<System.Serializable(),  _
System.ComponentModel.DesignerCategoryAttribute("code"),  _
System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:camt.054.001.02")>  _
Public Class DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryNtryDtlsTxDtlsRltdPties
    
    ''' <summary>
    ''' Backing field for the initiating party. It stays Nothing until the serializer meets an
    ''' InitgPty element or a caller assigns one.
    ''' </summary>
    Private initgPtyField As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryNtryDtlsTxDtlsRltdPtiesInitgPty
    
    ''' <summary>
    ''' Holds the debtor. The class name Debtor never appears in the XML, because the element name
    ''' comes from the attribute on the Dbtr property.
    ''' </summary>
    Private dbtrField As Debtor
    
    ''' <summary>
    ''' Independent of dbtrField: either can be set while the other stays Nothing, and setting one
    ''' never fills the other.
    ''' </summary>
    Private dbtrAcctField As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryNtryDtlsTxDtlsRltdPtiesDbtrAcct
    
    ''' <summary>
    ''' Kept apart from dbtrField. Reading one role never copies into the other, even when a file
    ''' names the same party as both debtor and ultimate debtor.
    ''' </summary>
    Private ultmtDbtrField As UltimateDebtor
    
    ''' <summary>
    ''' Only the setter replaces this reference, and nothing merges the old and new values.
    ''' Assigning a new Creditor drops the old one along with all its nested address and contact
    ''' data.
    ''' </summary>
    Private cdtrField As Creditor
    
    ''' <summary>
    ''' Creditor account, filled from the CdtrAcct element. Its class is a distinct type from the
    ''' debtor account class, although the two have the same shape.
    ''' </summary>
    Private cdtrAcctField As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryNtryDtlsTxDtlsRltdPtiesCdtrAcct
    
    ''' <summary>
    ''' Ultimate creditor, read from UltmtCdtr. It is independent of cdtrField in the same way that
    ''' ultmtDbtrField is independent of dbtrField.
    ''' </summary>
    Private ultmtCdtrField As UltimateCreditor
    
    ''' <summary>
    ''' Trading party reference, filled from a TradgPty element when present.
    ''' </summary>
    Private tradgPtyField As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryNtryDtlsTxDtlsRltdPtiesTradgPty
    
    ''' <summary>
    ''' A single reference, not an array, so this class can hold at most one Prtry value per
    ''' related-parties block.
    ''' </summary>
    Private prtryField As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryNtryDtlsTxDtlsRltdPtiesPrtry
    
    ''' <summary>
    ''' Has no attribute, so XmlSerializer uses the property name as the element name. Renaming
    ''' InitgPty changes which element is read and written.
    ''' </summary>
    Public Property InitgPty() As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryNtryDtlsTxDtlsRltdPtiesInitgPty
        Get
            ' Returns the stored instance itself, not a copy. Editing its members through this
            ' getter changes this object and what the next write produces.
            Return Me.initgPtyField
        End Get
        Set
            ' Replaces the whole party. Assigning Nothing removes the InitgPty element from the
            ' next write.
            Me.initgPtyField = value
        End Set
    End Property
    
    ''' <summary>
    ''' The attribute pins the element name to Dbtr, which matches the property name. The property
    ''' could be renamed without changing the XML, though existing callers would still break.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("Dbtr")> _
    Public Property Dbtr() As Debtor
        Get
            Return Me.dbtrField
        End Get
        Set
            Me.dbtrField = value
        End Set
    End Property
    
    ''' <summary>
    ''' Unattributed, so the element is DbtrAcct by property name. The class behind it matches
    ''' CdtrAcct in shape but is a separate type, so an instance of one cannot be assigned to the
    ''' other.
    ''' </summary>
    Public Property DbtrAcct() As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryNtryDtlsTxDtlsRltdPtiesDbtrAcct
        Get
            Return Me.dbtrAcctField
        End Get
        Set
            Me.dbtrAcctField = value
        End Set
    End Property
    
    ''' <summary>
    ''' Here the property name and the element name differ, and the attribute maps UltimateDebtor to
    ''' UltmtDbtr. Without it, the serializer would look for an element named UltimateDebtor, which
    ''' does not match UltmtDbtr in a file.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("UltmtDbtr")> _
    Public Property UltimateDebtor() As UltimateDebtor
        Get
            Return Me.ultmtDbtrField
        End Get
        Set
            Me.ultmtDbtrField = value
        End Set
    End Property
    
    ''' <summary>
    ''' Maps to Cdtr, mirroring Dbtr. The Creditor class calls its children Name and PostalAddress,
    ''' while Debtor calls them Nm and PstlAdr, so code handling both sides cannot share member
    ''' access.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("Cdtr")> _
    Public Property Creditor() As Creditor
        Get
            Return Me.cdtrField
        End Get
        Set
            Me.cdtrField = value
        End Set
    End Property
    
    ''' <summary>
    ''' Element name CdtrAcct, taken from the property name because there is no attribute.
    ''' </summary>
    Public Property CdtrAcct() As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryNtryDtlsTxDtlsRltdPtiesCdtrAcct
        Get
            Return Me.cdtrAcctField
        End Get
        Set
            Me.cdtrAcctField = value
        End Set
    End Property
    
    ''' <summary>
    ''' The attribute maps UltimateCreditor to UltmtCdtr. The property name alone would not match
    ''' the element in a file.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("UltmtCdtr")> _
    Public Property UltimateCreditor() As UltimateCreditor
        Get
            Return Me.ultmtCdtrField
        End Get
        Set
            Me.ultmtCdtrField = value
        End Set
    End Property
    
    ''' <summary>
    ''' Element name TradgPty, taken from the property name. XmlSerializer writes elements in the
    ''' order the properties are declared, so moving this property changes the output sequence.
    ''' </summary>
    Public Property TradgPty() As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryNtryDtlsTxDtlsRltdPtiesTradgPty
        Get
            Return Me.tradgPtyField
        End Get
        Set
            Me.tradgPtyField = value
        End Set
    End Property
    
    ''' <summary>
    ''' Declared last, so when it is set, Prtry is written after every other related-party element.
    ''' </summary>
    Public Property Prtry() As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryNtryDtlsTxDtlsRltdPtiesPrtry
        Get
            Return Me.prtryField
        End Get
        Set
            Me.prtryField = value
        End Set
    End Property
End Class

''' <summary>
''' Initiating party, with the same five members as Debtor, Creditor and the ultimate parties. It is
''' its own type, so moving a party from InitgPty to Dbtr, or the reverse, means copying each
''' member.
''' </summary>
<System.Serializable(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:camt.054.001.02")>  _
Public Class DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryNtryDtlsTxDtlsRltdPtiesInitgPty

    ''' <summary>
    ''' An empty Nm element reads as an empty string, while an absent one leaves Nothing.
    ''' String.IsNullOrEmpty covers both cases.
    ''' </summary>
    Private nmField As String

    ''' <summary>
    ''' Address object for this party. It is only created when a PstlAdr element is present or a
    ''' caller assigns one.
    ''' </summary>
    Private pstlAdrField As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryNtryDtlsTxDtlsRltdPtiesInitgPtyPstlAdr

    ''' <summary>
    ''' Declared as Object, so the serializer has no concrete type to build for Id; see Identifier
    ''' for what this means on read and write.
    ''' </summary>
    Private idField As Object

    ''' <summary>
    ''' Plain string with no check on length or code format. Whatever text the file holds is kept as
    ''' read.
    ''' </summary>
    Private ctryOfResField As String

    ''' <summary>
    ''' Contact-details object. It stays Nothing when the file has no CtctDtls for this party.
    ''' </summary>
    Private ctctDtlsField As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryNtryDtlsTxDtlsRltdPtiesInitgPtyCtctDtls

    ''' <summary>
    ''' Maps Name to Nm. On write, Nothing omits the element, while an empty string writes an empty
    ''' Nm element.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("Nm")> _
    Public Property Name() As String
        Get
            Return Me.nmField
        End Get
        Set
            Me.nmField = value
        End Set
    End Property

    ''' <summary>
    ''' Maps PostalAddress to PstlAdr. The property name can change without touching the XML,
    ''' because the attribute fixes the element name.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("PstlAdr")> _
    Public Property PostalAddress() As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryNtryDtlsTxDtlsRltdPtiesInitgPtyPstlAdr
        Get
            Return Me.pstlAdrField
        End Get
        Set
            Me.pstlAdrField = value
        End Set
    End Property

    ''' <summary>
    ''' Typed Object, so on read XmlSerializer has no class to build and in practice stores an
    ''' XmlNode array holding the Id element's children. On write, the value must be a type the
    ''' serializer knows, such as that array, or Serialize throws InvalidOperationException.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("Id")> _
    Public Property Identifier() As Object
        Get
            Return Me.idField
        End Get
        Set
            Me.idField = value
        End Set
    End Property

    ''' <summary>
    ''' Unattributed, so the element is CtryOfRes by property name. Renaming it would stop the value
    ''' being read from existing files.
    ''' </summary>
    Public Property CtryOfRes() As String
        Get
            Return Me.ctryOfResField
        End Get
        Set
            Me.ctryOfResField = value
        End Set
    End Property

    ''' <summary>
    ''' Maps ContactDetails to CtctDtls. The contact class behind it belongs only to the initiating
    ''' party.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("CtctDtls")> _
    Public Property ContactDetails() As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryNtryDtlsTxDtlsRltdPtiesInitgPtyCtctDtls
        Get
            Return Me.ctctDtlsField
        End Get
        Set
            Me.ctctDtlsField = value
        End Set
    End Property
End Class

''' <summary>
''' Address of the initiating party: nine optional single strings and one repeatable address line.
''' The debtor, ultimate debtor, creditor and ultimate creditor address classes copy this shape
''' without sharing a base type.
''' </summary>
<System.Serializable(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:camt.054.001.02")>  _
Public Class DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryNtryDtlsTxDtlsRltdPtiesInitgPtyPstlAdr


    ''' <summary>
    ''' AdrTp is kept as a plain string, so any code value passes through unchecked on both read and
    ''' write.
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
    ''' Address lines in file order. Two AdrLine elements give a two-entry array, with the first
    ''' line at index 0.
    ''' </summary>
    Private adrLineField As String()

    ''' <summary>
    ''' Maps AddressType to AdrTp. The attribute lets the property name differ from the element
    ''' name.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("AdrTp")> _
    Public Property AddressType() As String
        Get
            Return Me.adrTpField
        End Get
        Set
            Me.adrTpField = value
        End Set
    End Property

    ''' <summary>
    ''' Dept, SubDept, CtrySubDvsn and Ctry have no attribute, so their property names are the
    ''' element names. Renaming any of them breaks reading of existing files. AdrLine, which a file
    ''' may repeat, is pinned as an element list, so each line is one entry.
    ''' </summary>
    Public Property Dept() As String
        Get
            Return Me.deptField
        End Get
        Set
            Me.deptField = value
        End Set
    End Property

    Public Property SubDept() As String
        Get
            Return Me.subDeptField
        End Get
        Set
            Me.subDeptField = value
        End Set
    End Property

    ''' <summary>
    ''' Maps StreetName to StrtNm. The debtor address class exposes the same element as StrtNm
    ''' instead.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("StrtNm")> _
    Public Property StreetName() As String
        Get
            Return Me.strtNmField
        End Get
        Set
            Me.strtNmField = value
        End Set
    End Property

    ''' <summary>
    ''' Kept as a string, so values such as "12B" survive unchanged. Parsing it as a number would
    ''' fail on them.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("BldgNb")> _
    Public Property BuildingNumber() As String
        Get
            Return Me.bldgNbField
        End Get
        Set
            Me.bldgNbField = value
        End Set
    End Property

    ''' <summary>
    ''' Kept as a string, so a code such as 0150 keeps its leading zero, which a numeric type would
    ''' lose.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("PstCd")> _
    Public Property PostCode() As String
        Get
            Return Me.pstCdField
        End Get
        Set
            Me.pstCdField = value
        End Set
    End Property

    ''' <summary>
    ''' Maps TownName to TwnNm. Nothing here splits or normalizes the text.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("TwnNm")> _
    Public Property TownName() As String
        Get
            Return Me.twnNmField
        End Get
        Set
            Me.twnNmField = value
        End Set
    End Property

    Public Property CtrySubDvsn() As String
        Get
            Return Me.ctrySubDvsnField
        End Get
        Set
            Me.ctrySubDvsnField = value
        End Set
    End Property

    Public Property Ctry() As String
        Get
            Return Me.ctryField
        End Get
        Set
            Me.ctryField = value
        End Set
    End Property

    ''' <summary>
    ''' An empty array and Nothing both write no AdrLine element, so after a write and a read the
    ''' two cases cannot be told apart.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("AdrLine")> _
    Public Property AdrLine() As String()
        Get
            ' Hands out the array itself. Changing an entry in place alters this address without
            ' going through the setter.
            Return Me.adrLineField
        End Get
        Set
            Me.adrLineField = value
        End Set
    End Property
End Class

''' <summary>
''' Contact details of the initiating party: seven optional strings, none of them validated or
''' parsed. The other four contact classes repeat this layout exactly.
''' </summary>
<System.Serializable(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:camt.054.001.02")>  _
Public Class DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryNtryDtlsTxDtlsRltdPtiesInitgPtyCtctDtls


    ''' <summary>
    ''' Name prefix kept as free text. Nothing here limits it to the code values a schema might
    ''' list.
    ''' </summary>
    Private nmPrfxField As String

    Private nmField As String

    Private phneNbField As String

    Private mobNbField As String

    Private faxNbField As String

    Private emailAdrField As String

    Private othrField As String

    ''' <summary>
    ''' Maps NamePrefix to NmPrfx. The attribute keeps the XML name fixed whatever the property is
    ''' called.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("NmPrfx")> _
    Public Property NamePrefix() As String
        Get
            Return Me.nmPrfxField
        End Get
        Set
            Me.nmPrfxField = value
        End Set
    End Property

    ''' <summary>
    ''' Maps Name to Nm. This Nm is the contact person's name, separate from the party's own Nm one
    ''' level up.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("Nm")> _
    Public Property Name() As String
        Get
            Return Me.nmField
        End Get
        Set
            Me.nmField = value
        End Set
    End Property

    ''' <summary>
    ''' Unattributed, so the element is PhneNb by property name. The phone text is stored exactly as
    ''' read.
    ''' </summary>
    Public Property PhneNb() As String
        Get
            Return Me.phneNbField
        End Get
        Set
            Me.phneNbField = value
        End Set
    End Property

    ''' <summary>
    ''' Maps MobileNumber to MobNb. Nothing here strips spaces or checks the format.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("MobNb")> _
    Public Property MobileNumber() As String
        Get
            Return Me.mobNbField
        End Get
        Set
            Me.mobNbField = value
        End Set
    End Property

    ''' <summary>
    ''' Maps FaxNumber to FaxNb, stored as read.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("FaxNb")> _
    Public Property FaxNumber() As String
        Get
            Return Me.faxNbField
        End Get
        Set
            Me.faxNbField = value
        End Set
    End Property

    ''' <summary>
    ''' Unattributed, so the element is EmailAdr. The address is not checked for format.
    ''' </summary>
    Public Property EmailAdr() As String
        Get
            Return Me.emailAdrField
        End Get
        Set
            Me.emailAdrField = value
        End Set
    End Property

    ''' <summary>
    ''' A single string, not an array, so this class holds one Othr value.
    ''' </summary>
    Public Property Othr() As String
        Get
            Return Me.othrField
        End Get
        Set
            Me.othrField = value
        End Set
    End Property
End Class

''' <summary>
''' Debtor: the same members as the other party classes, but the name and address properties are
''' called Nm and PstlAdr, not Name and PostalAddress. The element names in the XML are identical.
''' </summary>
<System.Serializable(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:camt.054.001.02")>  _
Public Class Debtor


    ''' <summary>
    ''' Debtor name. Nothing when the file has no Nm, and an empty string when the element is
    ''' present but empty.
    ''' </summary>
    Private nmField As String

    Private pstlAdrField As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryNtryDtlsTxDtlsRltdPtiesDbtrPstlAdr

    Private idField As Object

    Private ctryOfResField As String

    Private ctctDtlsField As DebtorContactDetails

    ''' <summary>
    ''' The attribute repeats the property name Nm, so this name must stay as it is to keep matching
    ''' callers, not the XML.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("Nm")> _
    Public Property Nm() As String
        Get
            Return Me.nmField
        End Get
        Set
            Me.nmField = value
        End Set
    End Property

    ''' <summary>
    ''' Maps PstlAdr, under the same name as the property, to the debtor's own address class.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("PstlAdr")> _
    Public Property PstlAdr() As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryNtryDtlsTxDtlsRltdPtiesDbtrPstlAdr
        Get
            Return Me.pstlAdrField
        End Get
        Set
            Me.pstlAdrField = value
        End Set
    End Property

    ''' <summary>
    ''' Typed Object, like every party Id here. Test the runtime type before use, for example TypeOf
    ''' value Is XmlNode(), because under Option Strict Off a wrong cast fails only at run time.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("Id")> _
    Public Property Identifier() As Object
        Get
            Return Me.idField
        End Get
        Set
            Me.idField = value
        End Set
    End Property

    ''' <summary>
    ''' Unattributed, so the element is CtryOfRes. The text is kept without validation.
    ''' </summary>
    Public Property CtryOfRes() As String
        Get
            Return Me.ctryOfResField
        End Get
        Set
            Me.ctryOfResField = value
        End Set
    End Property

    ''' <summary>
    ''' Maps ContactDetails to CtctDtls, using the debtor-only contact class.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("CtctDtls")> _
    Public Property ContactDetails() As DebtorContactDetails
        Get
            Return Me.ctctDtlsField
        End Get
        Set
            Me.ctctDtlsField = value
        End Set
    End Property
End Class

''' <summary>
''' Debtor address. Unlike the other address classes, it exposes StrtNm, PstCd and TwnNm under those
''' names rather than StreetName, PostCode and TownName. The XML elements are the same.
''' </summary>
<System.Serializable(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:camt.054.001.02")>  _
Public Class DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryNtryDtlsTxDtlsRltdPtiesDbtrPstlAdr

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
    ''' Repeated address lines, one array entry per AdrLine element, in file order.
    ''' </summary>
    Private adrLineField As String()

    <System.Xml.Serialization.XmlElementAttribute("AdrTp")> _
    Public Property AddressType() As String
        Get
            Return Me.adrTpField
        End Get
        Set
            Me.adrTpField = value
        End Set
    End Property

    Public Property Dept() As String
        Get
            Return Me.deptField
        End Get
        Set
            Me.deptField = value
        End Set
    End Property

    Public Property SubDept() As String
        Get
            Return Me.subDeptField
        End Get
        Set
            Me.subDeptField = value
        End Set
    End Property

    ''' <summary>
    ''' The property name equals the element name StrtNm here. Code written against StreetName on
    ''' the other address classes will not compile against this one.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("StrtNm")> _
    Public Property StrtNm() As String
        Get
            Return Me.strtNmField
        End Get
        Set
            Me.strtNmField = value
        End Set
    End Property

    <System.Xml.Serialization.XmlElementAttribute("BldgNb")> _
    Public Property BuildingNumber() As String
        Get
            Return Me.bldgNbField
        End Get
        Set
            Me.bldgNbField = value
        End Set
    End Property

    ''' <summary>
    ''' Property PstCd, with the same element and string handling as PostCode elsewhere. Leading
    ''' zeros are kept.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("PstCd")> _
    Public Property PstCd() As String
        Get
            Return Me.pstCdField
        End Get
        Set
            Me.pstCdField = value
        End Set
    End Property

    ''' <summary>
    ''' Property TwnNm, where the other address classes use TownName for the same element.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("TwnNm")> _
    Public Property TwnNm() As String
        Get
            Return Me.twnNmField
        End Get
        Set
            Me.twnNmField = value
        End Set
    End Property

    Public Property CtrySubDvsn() As String
        Get
            Return Me.ctrySubDvsnField
        End Get
        Set
            Me.ctrySubDvsnField = value
        End Set
    End Property

    Public Property Ctry() As String
        Get
            Return Me.ctryField
        End Get
        Set
            Me.ctryField = value
        End Set
    End Property

    <System.Xml.Serialization.XmlElementAttribute("AdrLine")> _
    Public Property AdrLine() As String()
        Get
            Return Me.adrLineField
        End Get
        Set
            Me.adrLineField = value
        End Set
    End Property
End Class

''' <summary>
''' Debtor contact details, identical in members and element names to the other contact classes but
''' a distinct type.
''' </summary>
<System.Serializable(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:camt.054.001.02")>  _
Public Class DebtorContactDetails

    ''' <summary>
    ''' Seven string fields follow, each independently optional and written only when not Nothing.
    ''' </summary>
    Private nmPrfxField As String

    Private nmField As String

    Private phneNbField As String

    Private mobNbField As String

    Private faxNbField As String

    Private emailAdrField As String

    Private othrField As String

    <System.Xml.Serialization.XmlElementAttribute("NmPrfx")> _
    Public Property NamePrefix() As String
        Get
            Return Me.nmPrfxField
        End Get
        Set
            Me.nmPrfxField = value
        End Set
    End Property

    <System.Xml.Serialization.XmlElementAttribute("Nm")> _
    Public Property Name() As String
        Get
            Return Me.nmField
        End Get
        Set
            Me.nmField = value
        End Set
    End Property

    Public Property PhneNb() As String
        Get
            Return Me.phneNbField
        End Get
        Set
            Me.phneNbField = value
        End Set
    End Property

    <System.Xml.Serialization.XmlElementAttribute("MobNb")> _
    Public Property MobileNumber() As String
        Get
            Return Me.mobNbField
        End Get
        Set
            Me.mobNbField = value
        End Set
    End Property

    <System.Xml.Serialization.XmlElementAttribute("FaxNb")> _
    Public Property FaxNumber() As String
        Get
            Return Me.faxNbField
        End Get
        Set
            Me.faxNbField = value
        End Set
    End Property

    Public Property EmailAdr() As String
        Get
            Return Me.emailAdrField
        End Get
        Set
            Me.emailAdrField = value
        End Set
    End Property

    Public Property Othr() As String
        Get
            Return Me.othrField
        End Get
        Set
            Me.othrField = value
        End Set
    End Property
End Class

''' <summary>
''' Debtor account: Id and Tp are untyped, while Ccy and Nm are plain strings.
''' </summary>
<System.Serializable(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:camt.054.001.02")>  _
Public Class DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryNtryDtlsTxDtlsRltdPtiesDbtrAcct


    ''' <summary>
    ''' Account Id held as Object. Its content arrives as raw XML nodes rather than as a typed
    ''' identifier.
    ''' </summary>
    Private idField As Object

    ''' <summary>
    ''' Account type, also held as Object, so it receives the same untyped handling as the Id.
    ''' </summary>
    Private tpField As Object

    Private ccyField As String

    Private nmField As String

    ''' <summary>
    ''' Maps Identifier to Id. The Object type means callers must inspect the nodes to tell one kind
    ''' of account identifier from another.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("Id")> _
    Public Property Identifier() As Object
        Get
            Return Me.idField
        End Get
        Set
            Me.idField = value
        End Set
    End Property

    ''' <summary>
    ''' The brackets escape Type, which VB reserves as a keyword. Callers can still write
    ''' account.Type after a dot without them.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("Tp")> _
    Public Property [Type]() As Object
        Get
            Return Me.tpField
        End Get
        Set
            Me.tpField = value
        End Set
    End Property

    ''' <summary>
    ''' Maps Currency to Ccy with no check. Values such as "eur" and "EUR" are stored exactly as
    ''' read.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("Ccy")> _
    Public Property Currency() As String
        Get
            Return Me.ccyField
        End Get
        Set
            Me.ccyField = value
        End Set
    End Property

    ''' <summary>
    ''' Account name, separate from the debtor's own Nm on Debtor.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("Nm")> _
    Public Property Name() As String
        Get
            Return Me.nmField
        End Get
        Set
            Me.nmField = value
        End Set
    End Property
End Class

''' <summary>
''' Ultimate debtor, with members named Name and PostalAddress like the creditor side, not like
''' Debtor.
''' </summary>
<System.Serializable(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:camt.054.001.02")>  _
Public Class UltimateDebtor

    Private nmField As String

    ''' <summary>
    ''' Holds the ultimate debtor's own address class, not the debtor's, so an address object cannot
    ''' be shared between the two roles.
    ''' </summary>
    Private pstlAdrField As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryNtryDtlsTxDtlsRltdPtiesUltmtDbtrPstlAdr

    Private idField As Object

    Private ctryOfResField As String

    Private ctctDtlsField As UltimateDebtorContactDetails

    ''' <summary>
    ''' Maps Name to Nm for the ultimate debtor.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("Nm")> _
    Public Property Name() As String
        Get
            Return Me.nmField
        End Get
        Set
            Me.nmField = value
        End Set
    End Property

    <System.Xml.Serialization.XmlElementAttribute("PstlAdr")> _
    Public Property PostalAddress() As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryNtryDtlsTxDtlsRltdPtiesUltmtDbtrPstlAdr
        Get
            Return Me.pstlAdrField
        End Get
        Set
            Me.pstlAdrField = value
        End Set
    End Property

    ''' <summary>
    ''' An untyped Id again, read as XML nodes. Writing back a value the serializer does not know
    ''' makes Serialize throw.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("Id")> _
    Public Property Identifier() As Object
        Get
            Return Me.idField
        End Get
        Set
            Me.idField = value
        End Set
    End Property

    Public Property CtryOfRes() As String
        Get
            Return Me.ctryOfResField
        End Get
        Set
            Me.ctryOfResField = value
        End Set
    End Property

    ''' <summary>
    ''' Maps ContactDetails to CtctDtls, using UltimateDebtorContactDetails.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("CtctDtls")> _
    Public Property ContactDetails() As UltimateDebtorContactDetails
        Get
            Return Me.ctctDtlsField
        End Get
        Set
            Me.ctctDtlsField = value
        End Set
    End Property
End Class

''' <summary>
''' Ultimate debtor address, with the same property names as the initiating party's address, so code
''' for one compiles against the other.
''' </summary>
<System.Serializable(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:camt.054.001.02")>  _
Public Class DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryNtryDtlsTxDtlsRltdPtiesUltmtDbtrPstlAdr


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
    ''' One entry per AdrLine element in file order.
    ''' </summary>
    Private adrLineField As String()

    <System.Xml.Serialization.XmlElementAttribute("AdrTp")> _
    Public Property AddressType() As String
        Get
            Return Me.adrTpField
        End Get
        Set
            Me.adrTpField = value
        End Set
    End Property

    Public Property Dept() As String
        Get
            Return Me.deptField
        End Get
        Set
            Me.deptField = value
        End Set
    End Property

    Public Property SubDept() As String
        Get
            Return Me.subDeptField
        End Get
        Set
            Me.subDeptField = value
        End Set
    End Property

    <System.Xml.Serialization.XmlElementAttribute("StrtNm")> _
    Public Property StreetName() As String
        Get
            Return Me.strtNmField
        End Get
        Set
            Me.strtNmField = value
        End Set
    End Property

    <System.Xml.Serialization.XmlElementAttribute("BldgNb")> _
    Public Property BuildingNumber() As String
        Get
            Return Me.bldgNbField
        End Get
        Set
            Me.bldgNbField = value
        End Set
    End Property

    <System.Xml.Serialization.XmlElementAttribute("PstCd")> _
    Public Property PostCode() As String
        Get
            Return Me.pstCdField
        End Get
        Set
            Me.pstCdField = value
        End Set
    End Property

    <System.Xml.Serialization.XmlElementAttribute("TwnNm")> _
    Public Property TownName() As String
        Get
            Return Me.twnNmField
        End Get
        Set
            Me.twnNmField = value
        End Set
    End Property

    Public Property CtrySubDvsn() As String
        Get
            Return Me.ctrySubDvsnField
        End Get
        Set
            Me.ctrySubDvsnField = value
        End Set
    End Property

    Public Property Ctry() As String
        Get
            Return Me.ctryField
        End Get
        Set
            Me.ctryField = value
        End Set
    End Property

    ''' <summary>
    ''' Setting this array to Nothing or to an empty array omits every AdrLine element on write.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("AdrLine")> _
    Public Property AdrLine() As String()
        Get
            Return Me.adrLineField
        End Get
        Set
            Me.adrLineField = value
        End Set
    End Property
End Class

''' <summary>
''' Ultimate debtor contact details. The members match the other contact classes one for one.
''' </summary>
<System.Serializable(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:camt.054.001.02")>  _
Public Class UltimateDebtorContactDetails

    Private nmPrfxField As String

    Private nmField As String

    Private phneNbField As String

    Private mobNbField As String

    Private faxNbField As String

    Private emailAdrField As String

    Private othrField As String

    <System.Xml.Serialization.XmlElementAttribute("NmPrfx")> _
    Public Property NamePrefix() As String
        Get
            Return Me.nmPrfxField
        End Get
        Set
            Me.nmPrfxField = value
        End Set
    End Property

    <System.Xml.Serialization.XmlElementAttribute("Nm")> _
    Public Property Name() As String
        Get
            Return Me.nmField
        End Get
        Set
            Me.nmField = value
        End Set
    End Property

    Public Property PhneNb() As String
        Get
            Return Me.phneNbField
        End Get
        Set
            Me.phneNbField = value
        End Set
    End Property

    <System.Xml.Serialization.XmlElementAttribute("MobNb")> _
    Public Property MobileNumber() As String
        Get
            Return Me.mobNbField
        End Get
        Set
            Me.mobNbField = value
        End Set
    End Property

    <System.Xml.Serialization.XmlElementAttribute("FaxNb")> _
    Public Property FaxNumber() As String
        Get
            Return Me.faxNbField
        End Get
        Set
            Me.faxNbField = value
        End Set
    End Property

    Public Property EmailAdr() As String
        Get
            Return Me.emailAdrField
        End Get
        Set
            Me.emailAdrField = value
        End Set
    End Property

    Public Property Othr() As String
        Get
            Return Me.othrField
        End Get
        Set
            Me.othrField = value
        End Set
    End Property
End Class

''' <summary>
''' Creditor: Name, PostalAddress, Identifier, CtryOfRes and ContactDetails, each optional and each
''' mapped to the same element names as on Debtor.
''' </summary>
<System.Serializable(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:camt.054.001.02")>  _
Public Class Creditor


    ''' <summary>
    ''' Creditor name. An empty element gives an empty string, and an absent one gives Nothing.
    ''' </summary>
    Private nmField As String

    Private pstlAdrField As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryNtryDtlsTxDtlsRltdPtiesCdtrPstlAdr

    Private idField As Object

    Private ctryOfResField As String

    Private ctctDtlsField As CreditorContactDetails

    <System.Xml.Serialization.XmlElementAttribute("Nm")> _
    Public Property Name() As String
        Get
            Return Me.nmField
        End Get
        Set
            Me.nmField = value
        End Set
    End Property

    <System.Xml.Serialization.XmlElementAttribute("PstlAdr")> _
    Public Property PostalAddress() As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryNtryDtlsTxDtlsRltdPtiesCdtrPstlAdr
        Get
            Return Me.pstlAdrField
        End Get
        Set
            Me.pstlAdrField = value
        End Set
    End Property

    ''' <summary>
    ''' The Object-typed Id has the same read and write rules as on the other parties.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("Id")> _
    Public Property Identifier() As Object
        Get
            Return Me.idField
        End Get
        Set
            Me.idField = value
        End Set
    End Property

    Public Property CtryOfRes() As String
        Get
            Return Me.ctryOfResField
        End Get
        Set
            Me.ctryOfResField = value
        End Set
    End Property

    <System.Xml.Serialization.XmlElementAttribute("CtctDtls")> _
    Public Property ContactDetails() As CreditorContactDetails
        Get
            Return Me.ctctDtlsField
        End Get
        Set
            Me.ctctDtlsField = value
        End Set
    End Property
End Class

''' <summary>
''' Creditor address, a separate copy of the nine-string-plus-lines layout.
''' </summary>
<System.Serializable(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:camt.054.001.02")>  _
Public Class DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryNtryDtlsTxDtlsRltdPtiesCdtrPstlAdr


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
    ''' Address lines kept as an array in file order.
    ''' </summary>
    Private adrLineField As String()

    <System.Xml.Serialization.XmlElementAttribute("AdrTp")> _
    Public Property AddressType() As String
        Get
            Return Me.adrTpField
        End Get
        Set
            Me.adrTpField = value
        End Set
    End Property

    Public Property Dept() As String
        Get
            Return Me.deptField
        End Get
        Set
            Me.deptField = value
        End Set
    End Property

    Public Property SubDept() As String
        Get
            Return Me.subDeptField
        End Get
        Set
            Me.subDeptField = value
        End Set
    End Property

    <System.Xml.Serialization.XmlElementAttribute("StrtNm")> _
    Public Property StreetName() As String
        Get
            Return Me.strtNmField
        End Get
        Set
            Me.strtNmField = value
        End Set
    End Property

    <System.Xml.Serialization.XmlElementAttribute("BldgNb")> _
    Public Property BuildingNumber() As String
        Get
            Return Me.bldgNbField
        End Get
        Set
            Me.bldgNbField = value
        End Set
    End Property

    ''' <summary>
    ''' String post code, so leading zeros and letters are kept as read.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("PstCd")> _
    Public Property PostCode() As String
        Get
            Return Me.pstCdField
        End Get
        Set
            Me.pstCdField = value
        End Set
    End Property

    <System.Xml.Serialization.XmlElementAttribute("TwnNm")> _
    Public Property TownName() As String
        Get
            Return Me.twnNmField
        End Get
        Set
            Me.twnNmField = value
        End Set
    End Property

    Public Property CtrySubDvsn() As String
        Get
            Return Me.ctrySubDvsnField
        End Get
        Set
            Me.ctrySubDvsnField = value
        End Set
    End Property

    Public Property Ctry() As String
        Get
            Return Me.ctryField
        End Get
        Set
            Me.ctryField = value
        End Set
    End Property

    <System.Xml.Serialization.XmlElementAttribute("AdrLine")> _
    Public Property AdrLine() As String()
        Get
            Return Me.adrLineField
        End Get
        Set
            Me.adrLineField = value
        End Set
    End Property
End Class

''' <summary>
''' Creditor contact details, a distinct type from the debtor's version despite the identical
''' layout.
''' </summary>
<System.Serializable(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:camt.054.001.02")>  _
Public Class CreditorContactDetails


    Private nmPrfxField As String

    Private nmField As String

    Private phneNbField As String

    Private mobNbField As String

    Private faxNbField As String

    Private emailAdrField As String

    Private othrField As String

    <System.Xml.Serialization.XmlElementAttribute("NmPrfx")> _
    Public Property NamePrefix() As String
        Get
            Return Me.nmPrfxField
        End Get
        Set
            Me.nmPrfxField = value
        End Set
    End Property

    <System.Xml.Serialization.XmlElementAttribute("Nm")> _
    Public Property Name() As String
        Get
            Return Me.nmField
        End Get
        Set
            Me.nmField = value
        End Set
    End Property

    Public Property PhneNb() As String
        Get
            Return Me.phneNbField
        End Get
        Set
            Me.phneNbField = value
        End Set
    End Property

    <System.Xml.Serialization.XmlElementAttribute("MobNb")> _
    Public Property MobileNumber() As String
        Get
            Return Me.mobNbField
        End Get
        Set
            Me.mobNbField = value
        End Set
    End Property

    <System.Xml.Serialization.XmlElementAttribute("FaxNb")> _
    Public Property FaxNumber() As String
        Get
            Return Me.faxNbField
        End Get
        Set
            Me.faxNbField = value
        End Set
    End Property

    ''' <summary>
    ''' Unattributed, so the element name is EmailAdr. No format check is applied.
    ''' </summary>
    Public Property EmailAdr() As String
        Get
            Return Me.emailAdrField
        End Get
        Set
            Me.emailAdrField = value
        End Set
    End Property

    Public Property Othr() As String
        Get
            Return Me.othrField
        End Get
        Set
            Me.othrField = value
        End Set
    End Property
End Class

''' <summary>
''' Creditor account, the same layout as the debtor account, with an untyped Id and Tp.
''' </summary>
<System.Serializable(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:camt.054.001.02")>  _
Public Class DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryNtryDtlsTxDtlsRltdPtiesCdtrAcct


    Private idField As Object

    Private tpField As Object

    Private ccyField As String

    Private nmField As String

    <System.Xml.Serialization.XmlElementAttribute("Id")> _
    Public Property Identifier() As Object
        Get
            Return Me.idField
        End Get
        Set
            Me.idField = value
        End Set
    End Property

    ''' <summary>
    ''' Type is escaped with brackets because it is reserved in VB. The element is Tp.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("Tp")> _
    Public Property [Type]() As Object
        Get
            Return Me.tpField
        End Get
        Set
            Me.tpField = value
        End Set
    End Property

    ''' <summary>
    ''' Maps Currency to Ccy and stores the code without validation.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("Ccy")> _
    Public Property Currency() As String
        Get
            Return Me.ccyField
        End Get
        Set
            Me.ccyField = value
        End Set
    End Property

    <System.Xml.Serialization.XmlElementAttribute("Nm")> _
    Public Property Name() As String
        Get
            Return Me.nmField
        End Get
        Set
            Me.nmField = value
        End Set
    End Property
End Class

''' <summary>
''' Ultimate creditor, independent of the creditor. Both can be set, and each keeps its own address
''' and contact objects.
''' </summary>
<System.Serializable(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:camt.054.001.02")>  _
Public Class UltimateCreditor

    Private nmField As String

    Private pstlAdrField As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryNtryDtlsTxDtlsRltdPtiesUltmtCdtrPstlAdr

    Private idField As Object

    Private ctryOfResField As String

    Private ctctDtlsField As UltimateCreditorContactDetails

    <System.Xml.Serialization.XmlElementAttribute("Nm")> _
    Public Property Name() As String
        Get
            Return Me.nmField
        End Get
        Set
            Me.nmField = value
        End Set
    End Property

    <System.Xml.Serialization.XmlElementAttribute("PstlAdr")> _
    Public Property PostalAddress() As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryNtryDtlsTxDtlsRltdPtiesUltmtCdtrPstlAdr
        Get
            Return Me.pstlAdrField
        End Get
        Set
            Me.pstlAdrField = value
        End Set
    End Property

    ''' <summary>
    ''' An untyped Id, normally an XmlNode array after a read.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("Id")> _
    Public Property Identifier() As Object
        Get
            Return Me.idField
        End Get
        Set
            Me.idField = value
        End Set
    End Property

    Public Property CtryOfRes() As String
        Get
            Return Me.ctryOfResField
        End Get
        Set
            Me.ctryOfResField = value
        End Set
    End Property

    <System.Xml.Serialization.XmlElementAttribute("CtctDtls")> _
    Public Property ContactDetails() As UltimateCreditorContactDetails
        Get
            Return Me.ctctDtlsField
        End Get
        Set
            Me.ctctDtlsField = value
        End Set
    End Property
End Class

''' <summary>
''' Ultimate creditor address. It uses the same property and element names as the other address
''' classes, except the debtor's.
''' </summary>
<System.Serializable(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:camt.054.001.02")>  _
Public Class DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryNtryDtlsTxDtlsRltdPtiesUltmtCdtrPstlAdr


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
    ''' Address lines in the order the AdrLine elements appear.
    ''' </summary>
    Private adrLineField As String()

    <System.Xml.Serialization.XmlElementAttribute("AdrTp")> _
    Public Property AddressType() As String
        Get
            Return Me.adrTpField
        End Get
        Set
            Me.adrTpField = value
        End Set
    End Property

    Public Property Dept() As String
        Get
            Return Me.deptField
        End Get
        Set
            Me.deptField = value
        End Set
    End Property

    Public Property SubDept() As String
        Get
            Return Me.subDeptField
        End Get
        Set
            Me.subDeptField = value
        End Set
    End Property

    <System.Xml.Serialization.XmlElementAttribute("StrtNm")> _
    Public Property StreetName() As String
        Get
            Return Me.strtNmField
        End Get
        Set
            Me.strtNmField = value
        End Set
    End Property

    <System.Xml.Serialization.XmlElementAttribute("BldgNb")> _
    Public Property BuildingNumber() As String
        Get
            Return Me.bldgNbField
        End Get
        Set
            Me.bldgNbField = value
        End Set
    End Property

    <System.Xml.Serialization.XmlElementAttribute("PstCd")> _
    Public Property PostCode() As String
        Get
            Return Me.pstCdField
        End Get
        Set
            Me.pstCdField = value
        End Set
    End Property

    <System.Xml.Serialization.XmlElementAttribute("TwnNm")> _
    Public Property TownName() As String
        Get
            Return Me.twnNmField
        End Get
        Set
            Me.twnNmField = value
        End Set
    End Property

    Public Property CtrySubDvsn() As String
        Get
            Return Me.ctrySubDvsnField
        End Get
        Set
            Me.ctrySubDvsnField = value
        End Set
    End Property

    Public Property Ctry() As String
        Get
            Return Me.ctryField
        End Get
        Set
            Me.ctryField = value
        End Set
    End Property

    ''' <summary>
    ''' Each array entry is written as its own AdrLine element, so a three-entry array produces
    ''' three elements in index order.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("AdrLine")> _
    Public Property AdrLine() As String()
        Get
            Return Me.adrLineField
        End Get
        Set
            Me.adrLineField = value
        End Set
    End Property
End Class
