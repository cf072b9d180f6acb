' Models the charges block of a camt.054 entry for XML serialization, holding a total
' charges-and-tax amount and the charge records. Records are reachable through two properties kept
' in step: Rcrds is what the serializer reads and writes as repeated Rcrd elements, and Rcrd is a
' view of the first record. Setting either property rewrites the other.
Option Strict Off
Option Explicit On

''' <summary>
''' Charge block of one entry: a total with tax, and the charge record.
''' </summary>
<System.Serializable(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:camt.054.001.02")>  _
Public Class DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryChrgs
    
    Private ttlChrgsAndTaxAmtField As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryChrgsTtlChrgsAndTaxAmt
    
    ''' <summary>
    ''' The first Rcrd element. All Rcrd elements of the entry are kept in rcrdsField.
    ''' </summary>
    Private rcrdField As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryChrgsRcrd
    
    Private rcrdsField() As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryChrgsRcrd
    
    Public Property TtlChrgsAndTaxAmt() As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryChrgsTtlChrgsAndTaxAmt
        Get
            Return Me.ttlChrgsAndTaxAmtField
        End Get
        Set
            Me.ttlChrgsAndTaxAmtField = value
        End Set
    End Property
    
    ''' <summary>
    ''' Ignored by the serializer so the first record is not written twice.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property Rcrd() As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryChrgsRcrd
        Get
            Return Me.rcrdField
        End Get
        Set
            Me.rcrdField = value
            If value Is Nothing Then
                Me.rcrdsField = Nothing
            Else
                ' Replaces any existing array with a one-element array, so other records are
                ' dropped.
                Me.rcrdsField = New DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryChrgsRcrd() {value}
            End If
        End Set
    End Property
    
    <System.Xml.Serialization.XmlElementAttribute("Rcrd")>  _
    Public Property Rcrds() As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryChrgsRcrd()
        Get
            Return Me.rcrdsField
        End Get
        Set
            Me.rcrdsField = value
            ' A Nothing or empty array clears Rcrd; three records leave Rcrd on index 0.
            If value Is Nothing OrElse value.Length = 0 Then
                Me.rcrdField = Nothing
            Else
                ' Only read at assignment time, so later edits to the array's slots do not update
                ' Rcrd.
                Me.rcrdField = value(0)
            End If
        End Set
    End Property
End Class
