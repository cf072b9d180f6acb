' Maps the account servicer part of a camt.054.001.02 notification onto plain objects that
' XmlSerializer fills when reading and walks when writing. The root class holds the institution
' identity and the branch identity. Each of those holds its own address, clearing member id or
' generic id object, forming a tree the serializer builds from the top down. Every property is a
' bare get and set over a private field, with no checks, defaults or lazy creation, so nested
' members stay Nothing until the serializer or a caller assigns them. No state is shared between
' instances and no call order is required.
Imports System.ComponentModel
Imports System.Xml.Serialization

''' <summary>
''' Account servicer block. FinInstnId identifies the institution and BrnchId the branch, and either
''' may be Nothing when its element is missing. The namespace fixes the message version, so elements
''' from another camt.054 version namespace do not bind to these properties.
''' </summary>
<Serializable()> _
<DesignerCategory("code")> _
<XmlType(AnonymousType:=True, Namespace:="urn:iso:std:iso:20022:tech:xsd:camt.054.001.02")> _
Public Class DocumentBkToCstmrDbtCdtNtfctnNtfctnAcctSvcr

    ''' <summary>
    ''' Filled only when the serializer meets a FinInstnId child element; otherwise it keeps its
    ''' default of Nothing.
    ''' </summary>
    Private finInstnIdField As DocumentBkToCstmrDbtCdtNtfctnNtfctnAcctSvcrFinInstnId

    Private brnchIdField As DocumentBkToCstmrDbtCdtNtfctnNtfctnAcctSvcrBrnchId

    ''' <summary>
    ''' With no XmlElement attribute, the property name itself is the element name the serializer
    ''' looks for. Renaming FinInstnId stops that element from binding, and the property is then
    ''' left Nothing without any error.
    ''' </summary>
    Public Property FinInstnId() As DocumentBkToCstmrDbtCdtNtfctnNtfctnAcctSvcrFinInstnId
        Get
            Return Me.finInstnIdField
        End Get
        Set(ByVal value As DocumentBkToCstmrDbtCdtNtfctnNtfctnAcctSvcrFinInstnId)
            Me.finInstnIdField = value
        End Set
    End Property

    ''' <summary>
    ''' The serializer writes elements in declaration order, so FinInstnId is emitted before
    ''' BrnchId; moving these properties changes the order of the output.
    ''' </summary>
    Public Property BrnchId() As DocumentBkToCstmrDbtCdtNtfctnNtfctnAcctSvcrBrnchId
        Get
            Return Me.brnchIdField
        End Get
        Set(ByVal value As DocumentBkToCstmrDbtCdtNtfctnNtfctnAcctSvcrBrnchId)
            Me.brnchIdField = value
        End Set
    End Property
End Class

''' <summary>
''' The institution can be identified in several alternative forms: BICFI, a clearing system member
''' id, a name with a postal address, or Othr. Any combination may be present or absent in a given
''' file, so reading code must not assume BICFI is filled.
''' </summary>
<Serializable()> _
<DesignerCategory("code")> _
<XmlType(AnonymousType:=True, Namespace:="urn:iso:std:iso:20022:tech:xsd:camt.054.001.02")> _
Public Class DocumentBkToCstmrDbtCdtNtfctnNtfctnAcctSvcrFinInstnId

    ''' <summary>
    ''' An absent BICFI element leaves this Nothing, while an empty element gives an empty string,
    ''' so a presence test has to handle both cases.
    ''' </summary>
    Private bICFIField As String

    Private clrSysMmbIdField As DocumentBkToCstmrDbtCdtNtfctnNtfctnAcctSvcrFinInstnIdClrSysMmbId

    Private nmField As String

    Private pstlAdrField As DocumentBkToCstmrDbtCdtNtfctnNtfctnAcctSvcrFinInstnIdPstlAdr

    Private othrField As DocumentBkToCstmrDbtCdtNtfctnNtfctnAcctSvcrFinInstnIdOthr

    ''' <summary>
    ''' The setter accepts any text, including Nothing, and no length or pattern check is made
    ''' before the value is written back out.
    ''' </summary>
    Public Property BICFI() As String
        Get
            Return Me.bICFIField
        End Get
        Set(ByVal value As String)
            Me.bICFIField = value
        End Set
    End Property

    ''' <summary>
    ''' Reading ClrSysMmbId.MmbId directly throws a NullReferenceException when the file has no
    ''' clearing member element, since nothing creates this object on demand.
    ''' </summary>
    Public Property ClrSysMmbId() As DocumentBkToCstmrDbtCdtNtfctnNtfctnAcctSvcrFinInstnIdClrSysMmbId
        Get
            Return Me.clrSysMmbIdField
        End Get
        Set(ByVal value As DocumentBkToCstmrDbtCdtNtfctnNtfctnAcctSvcrFinInstnIdClrSysMmbId)
            Me.clrSysMmbIdField = value
        End Set
    End Property

    Public Property Nm() As String
        Get
            Return Me.nmField
        End Get
        Set(ByVal value As String)
            Me.nmField = value
        End Set
    End Property

    Public Property PstlAdr() As DocumentBkToCstmrDbtCdtNtfctnNtfctnAcctSvcrFinInstnIdPstlAdr
        Get
            Return Me.pstlAdrField
        End Get
        Set(ByVal value As DocumentBkToCstmrDbtCdtNtfctnNtfctnAcctSvcrFinInstnIdPstlAdr)
            Me.pstlAdrField = value
        End Set
    End Property

    Public Property Othr() As DocumentBkToCstmrDbtCdtNtfctnNtfctnAcctSvcrFinInstnIdOthr
        Get
            Return Me.othrField
        End Get
        Set(ByVal value As DocumentBkToCstmrDbtCdtNtfctnNtfctnAcctSvcrFinInstnIdOthr)
            Me.othrField = value
        End Set
    End Property
End Class

''' <summary>
''' MmbId is plain text. ClrSysId is Object, so the clearing system arrives in whatever untyped form
''' the serializer produces and needs a runtime type check before use.
''' </summary>
<Serializable()> _
<DesignerCategory("code")> _
<XmlType(AnonymousType:=True, Namespace:="urn:iso:std:iso:20022:tech:xsd:camt.054.001.02")> _
Public Class DocumentBkToCstmrDbtCdtNtfctnNtfctnAcctSvcrFinInstnIdClrSysMmbId

    ''' <summary>
    ''' Typed as Object, this field holds whatever the serializer built for the element. Assigning
    ''' it Nothing makes the serializer omit ClrSysId on output.
    ''' </summary>
    Private clrSysIdField As Object

    Private mmbIdField As String

    ''' <summary>
    ''' When writing, the serializer can only emit values whose runtime type it knows. Assigning an
    ''' instance of an unrelated class here makes serialization fail rather than skipping the
    ''' element.
    ''' </summary>
    Public Property ClrSysId() As Object
        Get
            Return Me.clrSysIdField
        End Get
        Set(ByVal value As Object)
            Me.clrSysIdField = value
        End Set
    End Property

    Public Property MmbId() As String
        Get
            Return Me.mmbIdField
        End Get
        Set(ByVal value As String)
            Me.mmbIdField = value
        End Set
    End Property
End Class

''' <summary>
''' Third copy of the postal address layout. It is a distinct type, so an address from the account
''' owner or the branch cannot be assigned here directly.
''' </summary>
<Serializable()> _
<DesignerCategory("code")> _
<XmlType(AnonymousType:=True, Namespace:="urn:iso:std:iso:20022:tech:xsd:camt.054.001.02")> _
Public Class DocumentBkToCstmrDbtCdtNtfctnNtfctnAcctSvcrFinInstnIdPstlAdr

    ''' <summary>
    ''' Every address part, including the address type, is kept as free text exactly as read, and no
    ''' code list is enforced here.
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
    ''' Each AdrLine element becomes one array entry in document order; the array exists only once
    ''' the serializer or a caller assigns it.
    ''' </summary>
    Private adrLineField As String()

    Public Property AdrTp() As String
        Get
            Return Me.adrTpField
        End Get
        Set(ByVal value As String)
            Me.adrTpField = value
        End Set
    End Property

    Public Property Dept() As String
        Get
            Return Me.deptField
        End Get
        Set(ByVal value As String)
            Me.deptField = value
        End Set
    End Property

    Public Property SubDept() As String
        Get
            Return Me.subDeptField
        End Get
        Set(ByVal value As String)
            Me.subDeptField = value
        End Set
    End Property

    Public Property StrtNm() As String
        Get
            Return Me.strtNmField
        End Get
        Set(ByVal value As String)
            Me.strtNmField = value
        End Set
    End Property

    Public Property BldgNb() As String
        Get
            Return Me.bldgNbField
        End Get
        Set(ByVal value As String)
            Me.bldgNbField = value
        End Set
    End Property

    Public Property PstCd() As String
        Get
            Return Me.pstCdField
        End Get
        Set(ByVal value As String)
            Me.pstCdField = value
        End Set
    End Property

    Public Property TwnNm() As String
        Get
            Return Me.twnNmField
        End Get
        Set(ByVal value As String)
            Me.twnNmField = value
        End Set
    End Property

    Public Property CtrySubDvsn() As String
        Get
            Return Me.ctrySubDvsnField
        End Get
        Set(ByVal value As String)
            Me.ctrySubDvsnField = value
        End Set
    End Property

    Public Property Ctry() As String
        Get
            Return Me.ctryField
        End Get
        Set(ByVal value As String)
            Me.ctryField = value
        End Set
    End Property

    ''' <summary>
    ''' XmlElement on an array makes the serializer read and write each line as a repeated sibling
    ''' AdrLine element with no wrapping element. Without it, the serializer would expect one
    ''' AdrLine container holding nested string items instead.
    ''' </summary>
    <XmlElement("AdrLine")> _
    Public Property AdrLine() As String()
        Get
            ' Returns the stored array itself, not a copy, so changing an entry through the result
            ' also changes this address.
            Return Me.adrLineField
        End Get
        Set(ByVal value As String())
            Me.adrLineField = value
        End Set
    End Property
End Class

''' <summary>
''' Generic identifier. Id is only meaningful together with SchmeNm or Issr when either is present.
''' SchmeNm is Object and needs a runtime type check.
''' </summary>
<Serializable()> _
<DesignerCategory("code")> _
<XmlType(AnonymousType:=True, Namespace:="urn:iso:std:iso:20022:tech:xsd:camt.054.001.02")> _
Public Class DocumentBkToCstmrDbtCdtNtfctnNtfctnAcctSvcrFinInstnIdOthr

    Private idField As String

    ''' <summary>
    ''' Holds the untyped scheme name object; setting it to Nothing leaves only Id and Issr to be
    ''' written.
    ''' </summary>
    Private schmeNmField As Object

    Private issrField As String

    Public Property Id() As String
        Get
            Return Me.idField
        End Get
        Set(ByVal value As String)
            Me.idField = value
        End Set
    End Property

    Public Property SchmeNm() As Object
        Get
            Return Me.schmeNmField
        End Get
        Set(ByVal value As Object)
            Me.schmeNmField = value
        End Set
    End Property

    ''' <summary>
    ''' Issr is plain text and is written as its own element after SchmeNm, following declaration
    ''' order.
    ''' </summary>
    Public Property Issr() As String
        Get
            Return Me.issrField
        End Get
        Set(ByVal value As String)
            Me.issrField = value
        End Set
    End Property
End Class

''' <summary>
''' Branch identification. Id, Nm and PstlAdr are all optional and stay Nothing when absent.
''' </summary>
<Serializable()> _
<DesignerCategory("code")> _
<XmlType(AnonymousType:=True, Namespace:="urn:iso:std:iso:20022:tech:xsd:camt.054.001.02")> _
Public Class DocumentBkToCstmrDbtCdtNtfctnNtfctnAcctSvcrBrnchId

    ''' <summary>
    ''' The branch Id is kept as a plain string, unlike the institution's generic identifier, which
    ''' sits inside a separate Othr object.
    ''' </summary>
    Private idField As String

    Private nmField As String

    Private pstlAdrField As DocumentBkToCstmrDbtCdtNtfctnNtfctnAcctSvcrBrnchIdPstlAdr

    Public Property Id() As String
        Get
            Return Me.idField
        End Get
        Set(ByVal value As String)
            Me.idField = value
        End Set
    End Property

    Public Property Nm() As String
        Get
            Return Me.nmField
        End Get
        Set(ByVal value As String)
            Me.nmField = value
        End Set
    End Property

    ''' <summary>
    ''' Because this address type differs from the institution address type, moving an address
    ''' between them means copying each field by hand. Copying AdrLine as is makes both objects
    ''' share one array.
    ''' </summary>
    Public Property PstlAdr() As DocumentBkToCstmrDbtCdtNtfctnNtfctnAcctSvcrBrnchIdPstlAdr
        Get
            Return Me.pstlAdrField
        End Get
        Set(ByVal value As DocumentBkToCstmrDbtCdtNtfctnNtfctnAcctSvcrBrnchIdPstlAdr)
            Me.pstlAdrField = value
        End Set
    End Property
End Class

''' <summary>
''' Branch postal address, a distinct type from the other two address classes even though the fields
''' match.
''' </summary>
<Serializable()> _
<DesignerCategory("code")> _
<XmlType(AnonymousType:=True, Namespace:="urn:iso:std:iso:20022:tech:xsd:camt.054.001.02")> _
Public Class DocumentBkToCstmrDbtCdtNtfctnNtfctnAcctSvcrBrnchIdPstlAdr

    Private adrTpField As String

    Private deptField As String

    Private subDeptField As String

    Private strtNmField As String

    Private bldgNbField As String

    Private pstCdField As String

    Private twnNmField As String

    Private ctrySubDvsnField As String

    Private ctryField As String

    Private adrLineField As String()

    Public Property AdrTp() As String
        Get
            Return Me.adrTpField
        End Get
        Set(ByVal value As String)
            Me.adrTpField = value
        End Set
    End Property

    Public Property Dept() As String
        Get
            Return Me.deptField
        End Get
        Set(ByVal value As String)
            Me.deptField = value
        End Set
    End Property

    Public Property SubDept() As String
        Get
            Return Me.subDeptField
        End Get
        Set(ByVal value As String)
            Me.subDeptField = value
        End Set
    End Property

    Public Property StrtNm() As String
        Get
            Return Me.strtNmField
        End Get
        Set(ByVal value As String)
            Me.strtNmField = value
        End Set
    End Property

    Public Property BldgNb() As String
        Get
            Return Me.bldgNbField
        End Get
        Set(ByVal value As String)
            Me.bldgNbField = value
        End Set
    End Property

    Public Property PstCd() As String
        Get
            Return Me.pstCdField
        End Get
        Set(ByVal value As String)
            Me.pstCdField = value
        End Set
    End Property

    Public Property TwnNm() As String
        Get
            Return Me.twnNmField
        End Get
        Set(ByVal value As String)
            Me.twnNmField = value
        End Set
    End Property

    Public Property CtrySubDvsn() As String
        Get
            Return Me.ctrySubDvsnField
        End Get
        Set(ByVal value As String)
            Me.ctrySubDvsnField = value
        End Set
    End Property

    Public Property Ctry() As String
        Get
            Return Me.ctryField
        End Get
        Set(ByVal value As String)
            Me.ctryField = value
        End Set
    End Property

    ''' <summary>
    ''' Uses the same repeated-element mapping as the institution address, so both address classes
    ''' read and write AdrLine in the same XML shape.
    ''' </summary>
    <XmlElement("AdrLine")> _
    Public Property AdrLine() As String()
        Get
            Return Me.adrLineField
        End Get
        Set(ByVal value As String())
            ' Stores the caller's array reference directly, so later edits the caller makes to
            ' that array also change this address.
            Me.adrLineField = value
        End Set
    End Property
End Class
