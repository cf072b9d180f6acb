' Groups the FinInstnId and BrnchId blocks of a ChrgsRcrd agent, each held by reference as its own
' class. XmlSerializer maps each to a same-named child element in the camt.054.001.02 namespace.
' Either may be Nothing when the file omits it, so callers should test both before walking down to
' names or addresses.
Option Strict Off
Option Explicit On

<System.Serializable(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:camt.054.001.02")>  _
Public Class DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryChrgsRcrdAgt
    
    Private finInstnIdField As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryChrgsRcrdAgtFinInstnId
    
    Private brnchIdField As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryChrgsRcrdAgtBrnchId
    
    Public Property FinInstnId() As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryChrgsRcrdAgtFinInstnId
        Get
            Return Me.finInstnIdField
        End Get
        Set
            Me.finInstnIdField = value
        End Set
    End Property
    
    Public Property BrnchId() As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryChrgsRcrdAgtBrnchId
        Get
            Return Me.brnchIdField
        End Get
        Set
            Me.brnchIdField = value
        End Set
    End Property
End Class
