' Holds a related account of a notification for XmlSerializer. Id and Tp are typed Object, so they
' keep their raw XML content without being mapped to a class, while Ccy and Nm are plain strings
' taken as written. No member is checked or derived.
Imports System.ComponentModel
Imports System.Xml.Serialization

<Serializable()> _
<DesignerCategory("code")> _
<XmlType(AnonymousType:=True, Namespace:="urn:iso:std:iso:20022:tech:xsd:camt.054.001.02")> _
Public Class DocumentBkToCstmrDbtCdtNtfctnNtfctnRltdAcct

    Private idField As Object

    Private tpField As Object

    Private ccyField As String

    Private nmField As String

    Public Property Id() As Object
        Get
            Return Me.idField
        End Get
        Set(ByVal value As Object)
            Me.idField = value
        End Set
    End Property

    Public Property Tp() As Object
        Get
            Return Me.tpField
        End Get
        Set(ByVal value As Object)
            Me.tpField = value
        End Set
    End Property

    Public Property Ccy() As String
        Get
            Return Me.ccyField
        End Get
        Set(ByVal value As String)
            Me.ccyField = value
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
End Class
