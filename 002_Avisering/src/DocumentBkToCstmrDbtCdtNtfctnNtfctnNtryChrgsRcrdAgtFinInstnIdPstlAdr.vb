' Maps the PstlAdr block under FinInstnId of a ChrgsRcrd agent to and from XML with XmlSerializer.
' Each scalar part is one same-named child element, in declaration order, and is omitted while
' Nothing. The members match the branch address class exactly, yet the two are separate types, so
' an address must be copied member by member to move between them. The setters keep text as given,
' with no length or code checks.
Option Strict Off
Option Explicit On

<System.Serializable(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:camt.054.001.02")>  _
Public Class DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryChrgsRcrdAgtFinInstnIdPstlAdr
    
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
    ''' Repeated AdrLine elements fill this list, one entry per line.
    ''' </summary>
    Private adrLineField As String()
    
    Public Property AdrTp() As String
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
    
    Public Property StrtNm() As String
        Get
            Return Me.strtNmField
        End Get
        Set
            Me.strtNmField = value
        End Set
    End Property
    
    Public Property BldgNb() As String
        Get
            Return Me.bldgNbField
        End Get
        Set
            Me.bldgNbField = value
        End Set
    End Property
    
    Public Property PstCd() As String
        Get
            Return Me.pstCdField
        End Get
        Set
            Me.pstCdField = value
        End Set
    End Property
    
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
    
    ''' <summary>
    ''' The attribute writes each array item as its own AdrLine element straight under the address.
    ''' Dropping it would nest the items inside a single AdrLine wrapper and change the XML shape.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("AdrLine")>  _
    Public Property AdrLine() As String()
        Get
            Return Me.adrLineField
        End Get
        Set
            Me.adrLineField = value
        End Set
    End Property
End Class
