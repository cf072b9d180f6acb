' Holds the Rate block of an Rcrd: an untyped Tp and a VldtyRg object, mapped by XmlSerializer to
' same-named elements in the camt.054.001.02 namespace. Because Tp is an Object, callers must test
' its runtime type before use, and VldtyRg stays Nothing when the file omits it.
Option Strict Off
Option Explicit On

<System.Serializable(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:camt.054.001.02")>  _
Public Class DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryIntrstRcrdRate
    
    Private tpField As Object
    
    Private vldtyRgField As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryIntrstRcrdRateVldtyRg
    
    Public Property Tp() As Object
        Get
            Return Me.tpField
        End Get
        Set
            Me.tpField = value
        End Set
    End Property
    
    Public Property VldtyRg() As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryIntrstRcrdRateVldtyRg
        Get
            Return Me.vldtyRgField
        End Get
        Set
            Me.vldtyRgField = value
        End Set
    End Property
End Class
