' Declares the XML-serializable classes that the camt.054 reading code binds notification elements
' to: amounts, availability, agents, remittance, return and tax details. XmlSerializer builds each
' class through its implicit parameterless constructor. It fills each public read/write property
' from the child element of the same name, or from the name an XmlElement attribute gives. A class
' with an empty body gets its members from its base class. Every class carries the camt.054.001.02
' namespace and AnonymousType, so the serializer matches it by the element that holds it, not by a
' type name. Nothing here validates, parses or computes; values stay as the strings, nested
' objects or Object values the serializer produces.
Imports System.ComponentModel
Imports System.Xml.Serialization

''' <summary>
''' The camt.054.001.02 classes that the other camt files name but did not hold. Property names are
''' the standard's element names. Every amount (Ccy attribute plus the amount as text) is the batch
''' total amount class under another name; agents, dates and records that share one shape likewise
''' inherit the one class that has it.
''' </summary>

' Amounts
<Serializable(), DesignerCategory("code"), XmlType(AnonymousType:=True, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:camt.054.001.02")> _
Public Class DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryAmt : Inherits DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryNtryDtlsBtchTtlAmt : End Class
''' <summary>
''' Each alias adds no member, so code written against the batch total amount class takes any of
''' them. The reverse does not hold: a plain batch total instance cannot be assigned to a property
''' typed with an alias.
''' </summary>
<Serializable(), DesignerCategory("code"), XmlType(AnonymousType:=True, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:camt.054.001.02")> _
Public Class DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryAmtDtlsAnncdPstngAmtAmt : Inherits DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryNtryDtlsBtchTtlAmt : End Class
<Serializable(), DesignerCategory("code"), XmlType(AnonymousType:=True, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:camt.054.001.02")> _
Public Class DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryAmtDtlsCntrValAmtAmt : Inherits DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryNtryDtlsBtchTtlAmt : End Class
<Serializable(), DesignerCategory("code"), XmlType(AnonymousType:=True, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:camt.054.001.02")> _
Public Class DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryAmtDtlsInstdAmtAmt : Inherits DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryNtryDtlsBtchTtlAmt : End Class
<Serializable(), DesignerCategory("code"), XmlType(AnonymousType:=True, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:camt.054.001.02")> _
Public Class DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryAmtDtlsPrtryAmtAmt : Inherits DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryNtryDtlsBtchTtlAmt : End Class
<Serializable(), DesignerCategory("code"), XmlType(AnonymousType:=True, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:camt.054.001.02")> _
Public Class DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryAmtDtlsTxAmtAmt : Inherits DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryNtryDtlsBtchTtlAmt : End Class
<Serializable(), DesignerCategory("code"), XmlType(AnonymousType:=True, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:camt.054.001.02")> _
Public Class DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryAvlbtyAmt : Inherits DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryNtryDtlsBtchTtlAmt : End Class
<Serializable(), DesignerCategory("code"), XmlType(AnonymousType:=True, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:camt.054.001.02")> _
Public Class DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryChrgsRcrdAmt : Inherits DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryNtryDtlsBtchTtlAmt : End Class
<Serializable(), DesignerCategory("code"), XmlType(AnonymousType:=True, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:camt.054.001.02")> _
Public Class DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryChrgsRcrdTaxAmt : Inherits DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryNtryDtlsBtchTtlAmt : End Class
<Serializable(), DesignerCategory("code"), XmlType(AnonymousType:=True, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:camt.054.001.02")> _
Public Class DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryChrgsTtlChrgsAndTaxAmt : Inherits DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryNtryDtlsBtchTtlAmt : End Class
<Serializable(), DesignerCategory("code"), XmlType(AnonymousType:=True, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:camt.054.001.02")> _
Public Class DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryIntrstRcrdAmt : Inherits DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryNtryDtlsBtchTtlAmt : End Class
<Serializable(), DesignerCategory("code"), XmlType(AnonymousType:=True, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:camt.054.001.02")> _
Public Class DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryIntrstRcrdTaxAmt : Inherits DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryNtryDtlsBtchTtlAmt : End Class
<Serializable(), DesignerCategory("code"), XmlType(AnonymousType:=True, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:camt.054.001.02")> _
Public Class DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryIntrstTtlIntrstAndTaxAmt : Inherits DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryNtryDtlsBtchTtlAmt : End Class
''' <summary>
''' When writing, put an instance of exactly the declared property type into each property.
''' XmlSerializer expects only the declared type of a member, and an instance of another derived
''' class, such as one of these aliases, raises an InvalidOperationException unless the serializer
''' has been told of that class.
''' </summary>
<Serializable(), DesignerCategory("code"), XmlType(AnonymousType:=True, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:camt.054.001.02")> _
Public Class DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryNtryDtlsTxDtlsAmt : Inherits DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryNtryDtlsBtchTtlAmt : End Class
<Serializable(), DesignerCategory("code"), XmlType(AnonymousType:=True, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:camt.054.001.02")> _
Public Class DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryNtryDtlsTxDtlsAmtDtlsCntrValAmtAmt : Inherits DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryNtryDtlsBtchTtlAmt : End Class
<Serializable(), DesignerCategory("code"), XmlType(AnonymousType:=True, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:camt.054.001.02")> _
Public Class DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryNtryDtlsTxDtlsAmtDtlsInstdAmtAmt : Inherits DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryNtryDtlsBtchTtlAmt : End Class
<Serializable(), DesignerCategory("code"), XmlType(AnonymousType:=True, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:camt.054.001.02")> _
Public Class DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryNtryDtlsTxDtlsChrgsTtlChrgsAndTaxAmt : Inherits DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryNtryDtlsBtchTtlAmt : End Class
<Serializable(), DesignerCategory("code"), XmlType(AnonymousType:=True, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:camt.054.001.02")> _
Public Class DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryNtryDtlsTxDtlsTaxRcrdTaxAmtTaxblBaseAmt : Inherits DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryNtryDtlsBtchTtlAmt : End Class
<Serializable(), DesignerCategory("code"), XmlType(AnonymousType:=True, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:camt.054.001.02")> _
Public Class DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryNtryDtlsTxDtlsTaxRcrdTaxAmtTtlAmt : Inherits DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryNtryDtlsBtchTtlAmt : End Class
<Serializable(), DesignerCategory("code"), XmlType(AnonymousType:=True, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:camt.054.001.02")> _
Public Class DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryNtryDtlsTxDtlsTaxTtlTaxAmt : Inherits DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryNtryDtlsBtchTtlAmt : End Class
<Serializable(), DesignerCategory("code"), XmlType(AnonymousType:=True, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:camt.054.001.02")> _
Public Class DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryNtryDtlsTxDtlsTaxTtlTaxblBaseAmt : Inherits DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryNtryDtlsBtchTtlAmt : End Class
<Serializable(), DesignerCategory("code"), XmlType(AnonymousType:=True, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:camt.054.001.02")> _
Public Class DocumentBkToCstmrDbtCdtNtfctnNtfctnTxsSummryTtlNtriesPerBkTxCdAvlbtyAmt : Inherits DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryNtryDtlsBtchTtlAmt : End Class
''' <summary>
''' These last aliases carry readable names, but the class name never reaches the XML. The element
''' name comes from the property that holds the value, so renaming these classes leaves existing
''' files readable.
''' </summary>
<Serializable(), DesignerCategory("code"), XmlType(AnonymousType:=True, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:camt.054.001.02")> _
Public Class TransactionAmountValue : Inherits DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryNtryDtlsBtchTtlAmt : End Class
<Serializable(), DesignerCategory("code"), XmlType(AnonymousType:=True, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:camt.054.001.02")> _
Public Class ProprietaryAmountValue : Inherits DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryNtryDtlsBtchTtlAmt : End Class
<Serializable(), DesignerCategory("code"), XmlType(AnonymousType:=True, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:camt.054.001.02")> _
Public Class AnnouncedPostingAmountValue : Inherits DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryNtryDtlsBtchTtlAmt : End Class
<Serializable(), DesignerCategory("code"), XmlType(AnonymousType:=True, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:camt.054.001.02")> _
Public Class AvailabilityAmount : Inherits DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryNtryDtlsBtchTtlAmt : End Class

' Availability date: a number of days or the actual date
<Serializable(), DesignerCategory("code"), XmlType(AnonymousType:=True, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:camt.054.001.02")> _
Public Class DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryAvlbtyDT
    ''' <summary>
    ''' Both members are optional strings, and nothing makes them exclusive. If both are set, both
    ''' elements are written. If neither is set but the object exists, an empty element is written.
    ''' </summary>
    Public Property NbOfDays() As String
    ''' <summary>
    ''' Kept as text, so the date comes back exactly as in the file, with no parsing or time zone
    ''' shift. Any value, valid date or not, is written back unchanged.
    ''' </summary>
    Public Property ActlDt() As String
End Class
''' <summary>
''' The summary and the readable-named alias share the entry's two-member shape, so code that
''' handles the base class handles both.
''' </summary>
<Serializable(), DesignerCategory("code"), XmlType(AnonymousType:=True, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:camt.054.001.02")> _
Public Class DocumentBkToCstmrDbtCdtNtfctnNtfctnTxsSummryTtlNtriesPerBkTxCdAvlbtyDT : Inherits DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryAvlbtyDT : End Class
<Serializable(), DesignerCategory("code"), XmlType(AnonymousType:=True, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:camt.054.001.02")> _
Public Class AvailabilityDate : Inherits DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryAvlbtyDT : End Class

' Related agents: the same shape as the debtor agent (FinInstnId, BrnchId)
<Serializable(), DesignerCategory("code"), XmlType(AnonymousType:=True, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:camt.054.001.02")> _
Public Class DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryNtryDtlsTxDtlsRltdAgtsDlvrgAgt : Inherits DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryNtryDtlsTxDtlsRltdAgtsDbtrAgt : End Class
''' <summary>
''' Agents that inherit the debtor agent class get its members and any later change to them. A
''' member added to the debtor agent class appears under every one of these agent elements.
''' </summary>
<Serializable(), DesignerCategory("code"), XmlType(AnonymousType:=True, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:camt.054.001.02")> _
Public Class DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryNtryDtlsTxDtlsRltdAgtsIntrmyAgt1 : Inherits DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryNtryDtlsTxDtlsRltdAgtsDbtrAgt : End Class
<Serializable(), DesignerCategory("code"), XmlType(AnonymousType:=True, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:camt.054.001.02")> _
Public Class DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryNtryDtlsTxDtlsRltdAgtsIntrmyAgt2 : Inherits DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryNtryDtlsTxDtlsRltdAgtsDbtrAgt : End Class
<Serializable(), DesignerCategory("code"), XmlType(AnonymousType:=True, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:camt.054.001.02")> _
Public Class DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryNtryDtlsTxDtlsRltdAgtsIntrmyAgt3 : Inherits DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryNtryDtlsTxDtlsRltdAgtsDbtrAgt : End Class
<Serializable(), DesignerCategory("code"), XmlType(AnonymousType:=True, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:camt.054.001.02")> _
Public Class DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryNtryDtlsTxDtlsRltdAgtsRcvgAgt : Inherits DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryNtryDtlsTxDtlsRltdAgtsDbtrAgt : End Class
''' <summary>
''' IssuingAgent and SettlementPlace only rename the class. Their element names still come from the
''' properties that hold them.
''' </summary>
<Serializable(), DesignerCategory("code"), XmlType(AnonymousType:=True, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:camt.054.001.02")> _
Public Class IssuingAgent : Inherits DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryNtryDtlsTxDtlsRltdAgtsDbtrAgt : End Class
<Serializable(), DesignerCategory("code"), XmlType(AnonymousType:=True, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:camt.054.001.02")> _
Public Class SettlementPlace : Inherits DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryNtryDtlsTxDtlsRltdAgtsDbtrAgt : End Class
''' <summary>
''' Here the inheritance works on the two parts of an agent, the institution identification and the
''' branch identification, each taken from its debtor agent counterpart, not on the whole agent.
''' </summary>
<Serializable(), DesignerCategory("code"), XmlType(AnonymousType:=True, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:camt.054.001.02")> _
Public Class DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryNtryDtlsTxDtlsRltdAgtsCdtrAgtFinInstnId : Inherits DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryNtryDtlsTxDtlsRltdAgtsDbtrAgtFinInstnId : End Class
<Serializable(), DesignerCategory("code"), XmlType(AnonymousType:=True, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:camt.054.001.02")> _
Public Class DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryNtryDtlsTxDtlsRltdAgtsCdtrAgtBrnchId : Inherits DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryNtryDtlsTxDtlsRltdAgtsDbtrAgtBrnchId : End Class
<Serializable(), DesignerCategory("code"), XmlType(AnonymousType:=True, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:camt.054.001.02")> _
Public Class DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryNtryDtlsTxDtlsRltdAgtsPrtry
    Public Property Tp() As String
    ''' <summary>
    ''' Typed with the base agent class, so a value read from a file is always a plain debtor agent
    ''' instance, never one of the derived agent classes above.
    ''' </summary>
    Public Property Agt() As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryNtryDtlsTxDtlsRltdAgtsDbtrAgt
End Class

' Transaction details: interest and charges records have the entry's shape
<Serializable(), DesignerCategory("code"), XmlType(AnonymousType:=True, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:camt.054.001.02")> _
Public Class DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryNtryDtlsTxDtlsIntrst : Inherits DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryIntrst : End Class
''' <summary>
''' The interest record, charges record and card transaction of a transaction detail reuse the
''' entry-level classes, so code written for the entry's records also reads these.
''' </summary>
<Serializable(), DesignerCategory("code"), XmlType(AnonymousType:=True, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:camt.054.001.02")> _
Public Class DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryNtryDtlsTxDtlsChrgsRcrd : Inherits DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryChrgsRcrd : End Class
<Serializable(), DesignerCategory("code"), XmlType(AnonymousType:=True, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:camt.054.001.02")> _
Public Class DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryNtryDtlsTxDtlsCardTx : Inherits DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryCardTx : End Class
''' <summary>
''' Every member is a plain string kept as read. Any combination of the three may be present at
''' once, and none is checked.
''' </summary>
<Serializable(), DesignerCategory("code"), XmlType(AnonymousType:=True, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:camt.054.001.02")> _
Public Class DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryNtryDtlsTxDtlsCorpActn
    Public Property Cd() As String
    Public Property Nb() As String
    Public Property Prtry() As String
End Class
<Serializable(), DesignerCategory("code"), XmlType(AnonymousType:=True, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:camt.054.001.02")> _
Public Class DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryNtryDtlsTxDtlsCshDpst
    ''' <summary>
    ''' NoteDnmtn and Amt are separate amounts and NbOfNotes is text, so nothing ties them together.
    ''' With three notes of 500, Amt is taken as read whether the file says 1500 or anything else.
    ''' </summary>
    Public Property NoteDnmtn() As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryNtryDtlsBtchTtlAmt
    ''' <summary>
    ''' A string, so a count written as 007 keeps its leading zeros, and non-numeric text reads
    ''' without error.
    ''' </summary>
    Public Property NbOfNotes() As String
    Public Property Amt() As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryNtryDtlsBtchTtlAmt
End Class
<Serializable(), DesignerCategory("code"), XmlType(AnonymousType:=True, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:camt.054.001.02")> _
Public Class DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryNtryDtlsTxDtlsSfkpgAcct
    Public Property Id() As String
    ''' <summary>
    ''' Members typed Object receive the raw XML nodes as an XmlNode array when the file gives no
    ''' xsi:type. Test the runtime type before reading them. Under Option Strict Off, late-bound
    ''' access compiles but fails only when run.
    ''' </summary>
    Public Property Tp() As Object
    Public Property Nm() As String
End Class
<Serializable(), DesignerCategory("code"), XmlType(AnonymousType:=True, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:camt.054.001.02")> _
Public Class DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryNtryDtlsTxDtlsRtrInf
    ''' <summary>
    ''' OrgnlBkTxCd and Orgtr are Object as well, so both come back as raw nodes unless the file
    ''' types them.
    ''' </summary>
    Public Property OrgnlBkTxCd() As Object
    Public Property Orgtr() As Object
    Public Property Rsn() As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryNtryDtlsTxDtlsRtrInfRsn
    ''' <summary>
    ''' XmlElement on an array makes each repeated AddtlInf element one entry, with no wrapper
    ''' element. Without the attribute, the serializer would expect an AddtlInf wrapper holding
    ''' string children and would not fill this property from the flat lines.
    ''' </summary>
    <XmlElement("AddtlInf")> Public Property AddtlInf() As String()
End Class
''' <summary>
''' Both members are optional strings. They may both be filled or both be Nothing, and readers
''' decide which to use.
''' </summary>
<Serializable(), DesignerCategory("code"), XmlType(AnonymousType:=True, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:camt.054.001.02")> _
Public Class DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryNtryDtlsTxDtlsRtrInfRsn
    Public Property Cd() As String
    Public Property Prtry() As String
End Class
''' <summary>
''' No member has an XmlElement attribute, so each property name is its element name. Renaming any
''' of them stops existing files from filling it.
''' </summary>
<Serializable(), DesignerCategory("code"), XmlType(AnonymousType:=True, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:camt.054.001.02")> _
Public Class RelatedRemittanceInfo
    Public Property RmtId() As String
    Public Property RmtLctnMtd() As String
    Public Property RmtLctnElctrncAdr() As String
    ''' <summary>
    ''' This address is Object, unlike the typed address classes used for related parties, so it
    ''' stays as raw nodes unless the file types it.
    ''' </summary>
    Public Property RmtLctnPstlAdr() As Object
End Class

' Remittance information: free text lines (Ustrd) and structured references (Strd)
<Serializable(), DesignerCategory("code"), XmlType(AnonymousType:=True, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:camt.054.001.02")> _
Public Class DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryNtryDtlsTxDtlsRmtInf
    ''' <summary>
    ''' Each Ustrd element becomes one string, in file order: a notice with two free text lines
    ''' gives a two-entry array. The property can be Nothing, so check it before looping.
    ''' </summary>
    <XmlElement("Ustrd")> Public Property Ustrd() As String()
    ''' <summary>
    ''' Strd repeats the same way, with one structured block per array entry and no wrapper element.
    ''' </summary>
    <XmlElement("Strd")> Public Property Strd() As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryNtryDtlsTxDtlsRmtInfStrd()
End Class
<Serializable(), DesignerCategory("code"), XmlType(AnonymousType:=True, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:camt.054.001.02")> _
Public Class DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryNtryDtlsTxDtlsRmtInfStrd
    ''' <summary>
    ''' The attribute names the element the property name would give anyway. Being a single object,
    ''' this holds one referenced document per structured block.
    ''' </summary>
    <XmlElement("RfrdDocInf")> Public Property RfrdDocInf() As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryNtryDtlsTxDtlsRmtInfStrdRfrdDocInf
    Public Property RfrdDocAmt() As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryNtryDtlsTxDtlsRmtInfStrdRfrdDocAmt
    ''' <summary>
    ''' Declaration order here is the write order, so keep the properties in the schema's sequence
    ''' when adding or moving one.
    ''' </summary>
    Public Property CdtrRefInf() As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryNtryDtlsTxDtlsRmtInfStrdCdtrRefInf
    Public Property Invcr() As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryNtryDtlsTxDtlsRmtInfStrdInvcr
    Public Property Invcee() As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryNtryDtlsTxDtlsRmtInfStrdInvcee
    ''' <summary>
    ''' Like Ustrd, each AddtlRmtInf line is one array entry, and the array may be Nothing.
    ''' </summary>
    <XmlElement("AddtlRmtInf")> Public Property AddtlRmtInf() As String()
End Class
<Serializable(), DesignerCategory("code"), XmlType(AnonymousType:=True, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:camt.054.001.02")> _
Public Class DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryNtryDtlsTxDtlsRmtInfStrdRfrdDocInf
    Public Property Tp() As Object
    Public Property Nb() As String
    ''' <summary>
    ''' A string, so the related date is returned as written, with no date parsing.
    ''' </summary>
    Public Property RltdDt() As String
End Class
<Serializable(), DesignerCategory("code"), XmlType(AnonymousType:=True, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:camt.054.001.02")> _
Public Class DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryNtryDtlsTxDtlsRmtInfStrdRfrdDocAmt
    ''' <summary>
    ''' Every amount uses the base amount class, and each is read on its own. No member derives
    ''' RmtdAmt from the others, so a file whose amounts do not add up reads without complaint.
    ''' </summary>
    Public Property DuePyblAmt() As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryNtryDtlsBtchTtlAmt
    Public Property DscntApldAmt() As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryNtryDtlsBtchTtlAmt
    Public Property CdtNoteAmt() As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryNtryDtlsBtchTtlAmt
    Public Property TaxAmt() As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryNtryDtlsBtchTtlAmt
    ''' <summary>
    ''' Object, so the adjustment amount and its reason arrive as raw nodes rather than as the base
    ''' amount class.
    ''' </summary>
    Public Property AdjstmntAmtAndRsn() As Object
    Public Property RmtdAmt() As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryNtryDtlsBtchTtlAmt
End Class
<Serializable(), DesignerCategory("code"), XmlType(AnonymousType:=True, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:camt.054.001.02")> _
Public Class DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryNtryDtlsTxDtlsRmtInfStrdCdtrRefInf
    Public Property Tp() As Object
    ''' <summary>
    ''' Ref is a string, so a reference with leading zeros or inner spaces keeps them exactly as
    ''' sent.
    ''' </summary>
    Public Property Ref() As String
End Class

' Tax: creditor, debtor, records and the amount details of a record
<Serializable(), DesignerCategory("code"), XmlType(AnonymousType:=True, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:camt.054.001.02")> _
Public Class DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryNtryDtlsTxDtlsTaxCdtr
    ''' <summary>
    ''' TaxCdtr and TaxDbtr repeat three members, but neither inherits the other, so a value cannot
    ''' be assigned across without copying each field. TaxDbtr also has Authstn.
    ''' </summary>
    Public Property TaxId() As String
    Public Property RegnId() As String
    Public Property TaxTp() As String
End Class
<Serializable(), DesignerCategory("code"), XmlType(AnonymousType:=True, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:camt.054.001.02")> _
Public Class DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryNtryDtlsTxDtlsTaxDbtr
    Public Property TaxId() As String
    Public Property RegnId() As String
    Public Property TaxTp() As String
    ''' <summary>
    ''' Object, so the authorisation block comes back as raw nodes without an xsi:type.
    ''' </summary>
    Public Property Authstn() As Object
End Class
<Serializable(), DesignerCategory("code"), XmlType(AnonymousType:=True, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:camt.054.001.02")> _
Public Class DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryNtryDtlsTxDtlsTaxRcrd
    ''' <summary>
    ''' The nine members follow schema order, and the serializer writes elements in declaration
    ''' order, so moving a property changes the element order in written files.
    ''' </summary>
    Public Property Tp() As String
    Public Property Ctgy() As String
    Public Property CtgyDtls() As String
    Public Property DbtrSts() As String
    Public Property CertId() As String
    Public Property FrmsCd() As String
    ''' <summary>
    ''' Object, like the other period members here, so the period's content is not typed.
    ''' </summary>
    Public Property Prd() As Object
    Public Property TaxAmt() As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryNtryDtlsTxDtlsTaxRcrdTaxAmt
    ''' <summary>
    ''' A single string here, unlike the array of the same name in the return information class.
    ''' </summary>
    Public Property AddtlInf() As String
End Class
<Serializable(), DesignerCategory("code"), XmlType(AnonymousType:=True, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:camt.054.001.02")> _
Public Class TaxRecordAmountDetails
    ''' <summary>
    ''' Neither member has an attribute, so the element names are Prd and Amt. The period is Object
    ''' and the amount is the base amount class.
    ''' </summary>
    Public Property Prd() As Object
    Public Property Amt() As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryNtryDtlsBtchTtlAmt
End Class
