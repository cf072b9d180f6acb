' Pairs an untyped ClrSysId with the MmbId text for a FinInstnId block, each mapped by
' XmlSerializer to a same-named element.
Option Strict Off
Option Explicit On

<System.Serializable(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:camt.054.001.02")>  _
Public Class DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryChrgsRcrdAgtFinInstnIdClrSysMmbId
    
    ''' <summary>
    ''' As an Object, ClrSysId holds whatever the serializer builds from the element, so callers
    ''' must check its runtime type before reading it.
    ''' </summary>
    Private clrSysIdField As Object
    
    Private mmbIdField As String
    
    Public Property ClrSysId() As Object
        Get
            Return Me.clrSysIdField
        End Get
        Set
            Me.clrSysIdField = value
        End Set
    End Property
    
    Public Property MmbId() As String
        Get
            Return Me.mmbIdField
        End Get
        Set
            Me.mmbIdField = value
        End Set
    End Property
End Class
