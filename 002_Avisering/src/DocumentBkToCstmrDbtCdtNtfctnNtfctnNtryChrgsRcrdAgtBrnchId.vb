' Holds a branch identification of a ChrgsRcrd agent: Id and Nm as plain text plus a PstlAdr
' object, each bound by XmlSerializer to a same-named child element in the camt.054.001.02
' namespace. PstlAdr uses the branch address class, which has the same members as the one under
' FinInstnId but cannot be assigned to or from it.
Option Strict Off
Option Explicit On

<System.Serializable(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:camt.054.001.02")>  _
Public Class DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryChrgsRcrdAgtBrnchId
    
    Private idField As String
    
    Private nmField As String
    
    Private pstlAdrField As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryChrgsRcrdAgtBrnchIdPstlAdr
    
    Public Property Id() As String
        Get
            Return Me.idField
        End Get
        Set
            Me.idField = value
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
    
    Public Property PstlAdr() As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryChrgsRcrdAgtBrnchIdPstlAdr
        Get
            Return Me.pstlAdrField
        End Get
        Set
            Me.pstlAdrField = value
        End Set
    End Property
End Class
