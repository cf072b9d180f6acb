' Holds the FrToDt period of an Rcrd as two Date values, each serialized as an xs:dateTime
' element. Both are value types, so a missing bound reads as Date.MinValue and is written back.
' Nothing checks that FrDtTm comes before ToDtTm.
Option Strict Off
Option Explicit On

<System.Serializable(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:camt.054.001.02")>  _
Public Class DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryIntrstRcrdFrToDt
    
    Private frDtTmField As Date
    
    Private toDtTmField As Date
    
    Public Property FrDtTm() As Date
        Get
            Return Me.frDtTmField
        End Get
        Set
            Me.frDtTmField = value
        End Set
    End Property
    
    Public Property ToDtTm() As Date
        Get
            Return Me.toDtTmField
        End Get
        Set
            Me.toDtTmField = value
        End Set
    End Property
End Class
