' Holds the Othr identification of a FinInstnId block: Id and Issr as text, and SchmeNm as an
' untyped Object. Each is mapped by XmlSerializer to a same-named element in the camt.054.001.02
' namespace.
Option Strict Off
Option Explicit On

<System.Serializable(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:camt.054.001.02")>  _
Public Class DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryChrgsRcrdAgtFinInstnIdOthr
    
    Private idField As String
    
    ''' <summary>
    ''' SchmeNm has no declared class, so its runtime type depends on what the serializer built and
    ''' must be tested before use.
    ''' </summary>
    Private schmeNmField As Object
    
    Private issrField As String
    
    Public Property Id() As String
        Get
            Return Me.idField
        End Get
        Set
            Me.idField = value
        End Set
    End Property
    
    Public Property SchmeNm() As Object
        Get
            Return Me.schmeNmField
        End Get
        Set
            Me.schmeNmField = value
        End Set
    End Property
    
    Public Property Issr() As String
        Get
            Return Me.issrField
        End Get
        Set
            Me.issrField = value
        End Set
    End Property
End Class
