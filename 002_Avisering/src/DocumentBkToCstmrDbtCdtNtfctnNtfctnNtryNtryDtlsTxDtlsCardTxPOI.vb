' Maps the card transaction point-of-interaction block and two supplementary data blocks of a
' camt.054.001.02 notification onto plain classes that XmlSerializer fills when reading the XML
' and reads when writing it. The POI class holds an ID object, two text values, a capabilities
' object and a component object, and the capabilities object holds a display capabilities object.
' The serializer walks that tree from POI downward. No member validates or converts anything:
' every value, including ones that look numeric, stays the text found in the document. An element
' that is absent leaves its property Nothing.
Imports System.Xml.Serialization

#Region "Services"

''' <summary>
''' Holds point-of-interaction data. AnonymousType:=True makes the serializer treat it as an inline
''' type of its parent element rather than a named schema type. Every class here carries the same
''' Namespace, so their child elements are read and written in the camt.054.001.02 namespace.
''' </summary>
<System.SerializableAttribute(), _
System.ComponentModel.DesignerCategoryAttribute("code"), _
System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, Namespace:="urn:iso:std:iso:20022:tech:xsd:camt.054.001.02")> _
Public Class DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryNtryDtlsTxDtlsCardTxPOI
    Inherits Object

    ''' <summary>
    ''' Stays Nothing when the Id element is missing, so code reading Id.Id must check for that
    ''' first.
    ''' </summary>
    Private idField As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryNtryDtlsTxDtlsCardTxPOIID

    Private sysNmField As String

    Private grpIdField As String

    Private cpbltiesField As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryNtryDtlsTxDtlsCardTxPOICpblties

    Private cmpntField As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryNtryDtlsTxDtlsCardTxPOICmpnt

    ''' <summary>
    ''' With no XmlElement attribute, the serializer uses the property name as the element name.
    ''' Renaming any property in these classes changes which XML element it binds to.
    ''' </summary>
    Public Property Id() As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryNtryDtlsTxDtlsCardTxPOIID
        Get
            Return Me.idField
        End Get
        Set(value As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryNtryDtlsTxDtlsCardTxPOIID)
            Me.idField = value
        End Set
    End Property

    ''' <summary>
    ''' Plain text. An empty element yields an empty string and a missing one yields Nothing. On
    ''' writing, a Nothing value is left out of the output.
    ''' </summary>
    Public Property SysNm() As String
        Get
            Return Me.sysNmField
        End Get
        Set(value As String)
            Me.sysNmField = value
        End Set
    End Property

    Public Property GrpId() As String
        Get
            Return Me.grpIdField
        End Get
        Set(value As String)
            Me.grpIdField = value
        End Set
    End Property

    ''' <summary>
    ''' The serializer creates this nested object only when a Cpblties element is present.
    ''' </summary>
    Public Property Cpblties() As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryNtryDtlsTxDtlsCardTxPOICpblties
        Get
            Return Me.cpbltiesField
        End Get
        Set(value As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryNtryDtlsTxDtlsCardTxPOICpblties)
            Me.cpbltiesField = value
        End Set
    End Property

    ''' <summary>
    ''' Holds one component object, not a collection.
    ''' </summary>
    Public Property Cmpnt() As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryNtryDtlsTxDtlsCardTxPOICmpnt
        Get
            Return Me.cmpntField
        End Get
        Set(value As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryNtryDtlsTxDtlsCardTxPOICmpnt)
            Me.cmpntField = value
        End Set
    End Property
End Class

''' <summary>
''' Identifies the POI by an identifier plus type, issuer and short name, all kept as raw text.
''' </summary>
<System.SerializableAttribute(), _
 System.ComponentModel.DesignerCategoryAttribute("code"), _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, Namespace:="urn:iso:std:iso:20022:tech:xsd:camt.054.001.02")> _
Public Class DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryNtryDtlsTxDtlsCardTxPOIID
    Inherits Object

    Private idField As String

    Private tpField As String

    Private issrField As String

    Private shrtNmField As String

    ''' <summary>
    ''' Shares its name with the outer POI property Id, so the identifier text is reached as
    ''' poi.Id.Id.
    ''' </summary>
    Public Property Id() As String
        Get
            Return Me.idField
        End Get
        Set(value As String)
            Me.idField = value
        End Set
    End Property

    Public Property Tp() As String
        Get
            Return Me.tpField
        End Get
        Set(value As String)
            Me.tpField = value
        End Set
    End Property

    Public Property Issr() As String
        Get
            Return Me.issrField
        End Get
        Set(value As String)
            Me.issrField = value
        End Set
    End Property

    Public Property ShrtNm() As String
        Get
            Return Me.shrtNmField
        End Get
        Set(value As String)
            Me.shrtNmField = value
        End Set
    End Property
End Class

''' <summary>
''' Holds terminal capabilities. The card reading, cardholder verification and online values are
''' stored as given and are not checked against any list of codes.
''' </summary>
<System.SerializableAttribute(), _
 System.ComponentModel.DesignerCategoryAttribute("code"), _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, Namespace:="urn:iso:std:iso:20022:tech:xsd:camt.054.001.02")> _
Public Class DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryNtryDtlsTxDtlsCardTxPOICpblties
    Inherits Object

    Private cardRdngCpbltiesField As String

    Private crdhldrVrfctnCpbltiesField As String

    Private onLineCpbltiesField As String

    Private dispCpbltiesField As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryNtryDtlsTxDtlsCardTxPOICpbltiesDispCpblties

    ''' <summary>
    ''' Kept as String, so a width such as "40" is never parsed. Code that needs a number must
    ''' convert it and handle missing or non-numeric text itself.
    ''' </summary>
    Private prtLineWidthField As String

    Public Property CardRdngCpblties() As String
        Get
            Return Me.cardRdngCpbltiesField
        End Get
        Set(value As String)
            Me.cardRdngCpbltiesField = value
        End Set
    End Property

    Public Property CrdhldrVrfctnCpblties() As String
        Get
            Return Me.crdhldrVrfctnCpbltiesField
        End Get
        Set(value As String)
            Me.crdhldrVrfctnCpbltiesField = value
        End Set
    End Property

    Public Property OnLineCpblties() As String
        Get
            Return Me.onLineCpbltiesField
        End Get
        Set(value As String)
            Me.onLineCpbltiesField = value
        End Set
    End Property

    Public Property DispCpblties() As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryNtryDtlsTxDtlsCardTxPOICpbltiesDispCpblties
        Get
            Return Me.dispCpbltiesField
        End Get
        Set(value As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryNtryDtlsTxDtlsCardTxPOICpbltiesDispCpblties)
            Me.dispCpbltiesField = value
        End Set
    End Property

    Public Property PrtLineWidth() As String
        Get
            Return Me.prtLineWidthField
        End Get
        Set(value As String)
            Me.prtLineWidthField = value
        End Set
    End Property
End Class

''' <summary>
''' Nested inside the capabilities class and reached as poi.Cpblties.DispCpblties, so both levels
''' can be Nothing.
''' </summary>
<System.SerializableAttribute(), _
 System.ComponentModel.DesignerCategoryAttribute("code"), _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, Namespace:="urn:iso:std:iso:20022:tech:xsd:camt.054.001.02")> _
Public Class DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryNtryDtlsTxDtlsCardTxPOICpbltiesDispCpblties
    Inherits Object

    Private dispTpField As String

    ''' <summary>
    ''' A count kept as text, as LineWidth is below. For example, "4" stays the string "4" and is
    ''' not range checked.
    ''' </summary>
    Private nbOfLinesField As String

    Private lineWidthField As String

    Public Property DispTp() As String
        Get
            Return Me.dispTpField
        End Get
        Set(value As String)
            Me.dispTpField = value
        End Set
    End Property

    Public Property NbOfLines() As String
        Get
            Return Me.nbOfLinesField
        End Get
        Set(value As String)
            Me.nbOfLinesField = value
        End Set
    End Property

    Public Property LineWidth() As String
        Get
            Return Me.lineWidthField
        End Get
        Set(value As String)
            Me.lineWidthField = value
        End Set
    End Property
End Class

''' <summary>
''' Describes a POI component by type, manufacturer, model, version, serial number and approval
''' number, all as unparsed strings.
''' </summary>
<System.SerializableAttribute(), _
 System.ComponentModel.DesignerCategoryAttribute("code"), _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, Namespace:="urn:iso:std:iso:20022:tech:xsd:camt.054.001.02")> _
Public Class DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryNtryDtlsTxDtlsCardTxPOICmpnt
    Inherits Object

    Private pOICmpntTpField As String

    Private manfctrIdField As String

    Private mdlField As String

    Private vrsnNbField As String

    Private srlNbField As String

    Private apprvlNbField As String

    Public Property POICmpntTp() As String
        Get
            Return Me.pOICmpntTpField
        End Get
        Set(value As String)
            Me.pOICmpntTpField = value
        End Set
    End Property

    Public Property ManfctrId() As String
        Get
            Return Me.manfctrIdField
        End Get
        Set(value As String)
            Me.manfctrIdField = value
        End Set
    End Property

    Public Property Mdl() As String
        Get
            Return Me.mdlField
        End Get
        Set(value As String)
            Me.mdlField = value
        End Set
    End Property

    ''' <summary>
    ''' A version value with dots or letters passes through untouched, because no numeric type is
    ''' involved.
    ''' </summary>
    Public Property VrsnNb() As String
        Get
            Return Me.vrsnNbField
        End Get
        Set(value As String)
            Me.vrsnNbField = value
        End Set
    End Property

    Public Property SrlNb() As String
        Get
            Return Me.srlNbField
        End Get
        Set(value As String)
            Me.srlNbField = value
        End Set
    End Property

    Public Property ApprvlNb() As String
        Get
            Return Me.apprvlNbField
        End Get
        Set(value As String)
            Me.apprvlNbField = value
        End Set
    End Property
End Class

''' <summary>
''' Pairs a text value with an Object-typed envelope, with no link between the two enforced by the
''' class.
''' </summary>
<System.SerializableAttribute(), _
 System.ComponentModel.DesignerCategoryAttribute("code"), _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, Namespace:="urn:iso:std:iso:20022:tech:xsd:camt.054.001.02")> _
Public Class DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryNtryDtlsTxDtlsSplmtryData
    Inherits Object

    Private plcAndNmField As String

    ''' <summary>
    ''' Typed Object, so this class places no restriction on what the envelope holds. Consumers must
    ''' inspect the runtime type before using it.
    ''' </summary>
    Private envlpField As Object

    Public Property PlcAndNm() As String
        Get
            Return Me.plcAndNmField
        End Get
        Set(value As String)
            Me.plcAndNmField = value
        End Set
    End Property

    ''' <summary>
    ''' Setting any object is accepted here. Whether it can be written out depends on the serializer
    ''' knowing that object's type.
    ''' </summary>
    Public Property Envlp() As Object
        Get
            Return Me.envlpField
        End Get
        Set(value As Object)
            Me.envlpField = value
        End Set
    End Property
End Class

''' <summary>
''' A separate type with the same two members as the class above, so a change made to one is not
''' applied to the other.
''' </summary>
<System.SerializableAttribute(), _
 System.ComponentModel.DesignerCategoryAttribute("code"), _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, Namespace:="urn:iso:std:iso:20022:tech:xsd:camt.054.001.02")> _
Public Class DocumentBkToCstmrDbtCdtNtfctnSplmtryData
    Inherits Object

    Private plcAndNmField As String

    ''' <summary>
    ''' Behaves like PlcAndNm in the class above: Nothing when absent, an empty string when the
    ''' element is empty.
    ''' </summary>
    Private envlpField As Object

    Public Property PlcAndNm() As String
        Get
            Return Me.plcAndNmField
        End Get
        Set(value As String)
            Me.plcAndNmField = value
        End Set
    End Property

    Public Property Envlp() As Object
        Get
            Return Me.envlpField
        End Get
        Set(value As Object)
            Me.envlpField = value
        End Set
    End Property
End Class

#End Region
