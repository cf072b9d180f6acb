' Defines the object shapes that XmlSerializer fills from the account owner part of a
' camt.054.001.02 notification: the owner itself, its postal address and its contact details. The
' owner class holds the other two by single references, so one owner object points to at most one
' address block and one contact block. Every member is a bare field behind a get/set pair with no
' checks, so string values arrive as the text in the file. When writing, the serializer emits
' elements in the order the properties are declared.
Imports System.ComponentModel
Imports System.Xml.Serialization

''' <summary>
''' Maps the account owner block of a camt.054.001.02 notification. None of the properties but
''' AdrLine (an element list, one entry per repeated line) carries an XmlElement attribute, so each
''' one binds to the element with the same name. Renaming a
''' property therefore stops it being filled from incoming files, with no error. Reference-typed
''' members stay Nothing when their element is absent. DesignerCategory("code") keeps Visual Studio
''' from opening the class in a designer view.
''' </summary>
<Serializable()> _
<DesignerCategory("code")> _
<XmlType(AnonymousType:=True, Namespace:="urn:iso:std:iso:20022:tech:xsd:camt.054.001.02")> _
Public Class DocumentBkToCstmrDbtCdtNtfctnNtfctnAcctOwnr
    Private nmField As String

    Private pstlAdrField As DocumentBkToCstmrDbtCdtNtfctnNtfctnAcctOwnrPstlAdr

    ''' <summary>
    ''' Typed Object, so XmlSerializer has no class to map the Id subtree onto. Unless the element
    ''' carries an xsi:type, the raw content is kept, typically as an array of XmlNode. Callers must
    ''' walk those nodes rather than cast Id to a known type.
    ''' </summary>
    Private idField As Object

    ''' <summary>
    ''' No format check is made here. Whatever text the element holds is stored, and an empty
    ''' element gives an empty string rather than Nothing.
    ''' </summary>
    Private ctryOfResField As String

    Private ctctDtlsField As DocumentBkToCstmrDbtCdtNtfctnNtfctnAcctOwnrCtctDtls

    Public Property Nm() As String
        Get
            Return Me.nmField
        End Get
        Set(ByVal value As String)
            Me.nmField = value
        End Set
    End Property

    Public Property PstlAdr() As DocumentBkToCstmrDbtCdtNtfctnNtfctnAcctOwnrPstlAdr
        Get
            Return Me.pstlAdrField
        End Get
        Set(ByVal value As DocumentBkToCstmrDbtCdtNtfctnNtfctnAcctOwnrPstlAdr)
            Me.pstlAdrField = value
        End Set
    End Property

    Public Property Id() As Object
        Get
            Return Me.idField
        End Get
        Set(ByVal value As Object)
            Me.idField = value
        End Set
    End Property

    Public Property CtryOfRes() As String
        Get
            Return Me.ctryOfResField
        End Get
        Set(ByVal value As String)
            Me.ctryOfResField = value
        End Set
    End Property

    Public Property CtctDtls() As DocumentBkToCstmrDbtCdtNtfctnNtfctnAcctOwnrCtctDtls
        Get
            Return Me.ctctDtlsField
        End Get
        Set(ByVal value As DocumentBkToCstmrDbtCdtNtfctnNtfctnAcctOwnrCtctDtls)
            Me.ctctDtlsField = value
        End Set
    End Property
End Class

''' <summary>
''' Postal address of the owner, reached through the owner's PstlAdr property. When serialized, its
''' elements come out in declaration order, AdrTp first and AdrLine last.
''' </summary>
<Serializable()> _
<DesignerCategory("code")> _
<XmlType(AnonymousType:=True, Namespace:="urn:iso:std:iso:20022:tech:xsd:camt.054.001.02")> _
Public Class DocumentBkToCstmrDbtCdtNtfctnNtfctnAcctOwnrPstlAdr

    ''' <summary>
    ''' Held as String rather than an enumeration, so an address type code is neither checked nor
    ''' mapped, and an unknown code passes through unchanged.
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
    ''' Without this attribute the array would be expected inside a wrapper element holding child
    ''' items. With it, the lines sit directly under the address, so three AdrLine elements give an
    ''' array of length 3, in file order.
    ''' </summary>
    <XmlElement("AdrLine")> _
    Public Property AdrLine() As String()
        Get
            Return Me.adrLineField
        End Get
        Set(ByVal value As String())
            Me.adrLineField = value
        End Set
    End Property
End Class

''' <summary>
''' Contact details hung off the owner's CtctDtls property. All seven members are plain strings, so
''' phone, fax and email values are stored as written, with no validation or normalising.
''' </summary>
<Serializable()> _
<DesignerCategory("code")> _
<XmlType(AnonymousType:=True, Namespace:="urn:iso:std:iso:20022:tech:xsd:camt.054.001.02")> _
Public Class DocumentBkToCstmrDbtCdtNtfctnNtfctnAcctOwnrCtctDtls

    Private nmPrfxField As String

    Private nmField As String

    Private phneNbField As String

    Private mobNbField As String

    Private faxNbField As String

    Private emailAdrField As String

    Private othrField As String

    Public Property NmPrfx() As String
        Get
            Return Me.nmPrfxField
        End Get
        Set(ByVal value As String)
            Me.nmPrfxField = value
        End Set
    End Property

    ''' <summary>
    ''' This Nm is read only from the Nm element inside the contact block, and the owner's Nm only
    ''' from the one directly under the owner. The two never overwrite each other despite the shared
    ''' name.
    ''' </summary>
    Public Property Nm() As String
        Get
            Return Me.nmField
        End Get
        Set(ByVal value As String)
            Me.nmField = value
        End Set
    End Property

    Public Property PhneNb() As String
        Get
            Return Me.phneNbField
        End Get
        Set(ByVal value As String)
            Me.phneNbField = value
        End Set
    End Property

    Public Property MobNb() As String
        Get
            Return Me.mobNbField
        End Get
        Set(ByVal value As String)
            Me.mobNbField = value
        End Set
    End Property

    Public Property FaxNb() As String
        Get
            Return Me.faxNbField
        End Get
        Set(ByVal value As String)
            Me.faxNbField = value
        End Set
    End Property

    Public Property EmailAdr() As String
        Get
            Return Me.emailAdrField
        End Get
        Set(ByVal value As String)
            Me.emailAdrField = value
        End Set
    End Property

    Public Property Othr() As String
        Get
            Return Me.othrField
        End Get
        Set(ByVal value As String)
            Me.othrField = value
        End Set
    End Property
End Class
