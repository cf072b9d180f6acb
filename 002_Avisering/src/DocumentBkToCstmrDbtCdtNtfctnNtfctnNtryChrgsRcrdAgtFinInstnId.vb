' Holds the FinInstnId block of a ChrgsRcrd agent, combining text identifiers with nested
' ClrSysMmbId, PstlAdr and Othr objects. XmlSerializer maps each member to a same-named child
' element in the camt.054.001.02 namespace, in declaration order. Nothing checks which members are
' filled, so any combination, including none, is accepted on read.
Option Strict Off
Option Explicit On

<System.Serializable(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:camt.054.001.02")>  _
Public Class DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryChrgsRcrdAgtFinInstnId
    
    ''' <summary>
    ''' BICFI is stored as raw text with no length or character check, and it is left out of the
    ''' output while it is Nothing.
    ''' </summary>
    Private bICFIField As String
    
    Private clrSysMmbIdField As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryChrgsRcrdAgtFinInstnIdClrSysMmbId
    
    Private nmField As String
    
    Private pstlAdrField As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryChrgsRcrdAgtFinInstnIdPstlAdr
    
    Private othrField As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryChrgsRcrdAgtFinInstnIdOthr
    
    Public Property BICFI() As String
        Get
            Return Me.bICFIField
        End Get
        Set
            Me.bICFIField = value
        End Set
    End Property
    
    Public Property ClrSysMmbId() As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryChrgsRcrdAgtFinInstnIdClrSysMmbId
        Get
            Return Me.clrSysMmbIdField
        End Get
        Set
            Me.clrSysMmbIdField = value
        End Set
    End Property
    
    Public Property Nm() As String
        Get
            Return Me.nmField
        End Get
        Set
            Me.nmField = value
        End Set
    End Property
    
    Public Property PstlAdr() As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryChrgsRcrdAgtFinInstnIdPstlAdr
        Get
            Return Me.pstlAdrField
        End Get
        Set
            Me.pstlAdrField = value
        End Set
    End Property
    
    Public Property Othr() As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryChrgsRcrdAgtFinInstnIdOthr
        Get
            Return Me.othrField
        End Get
        Set
            Me.othrField = value
        End Set
    End Property
End Class
