' Holds the parts of an ISO 20022 camt.054.001.02 debit/credit notification that sit under one
' transaction's details: charges, bank transaction codes, the amount kinds with their currency
' exchanges, availability and proprietary references. XmlSerializer fills these objects when
' reading a document and reads them when writing one. Every class keeps private backing fields
' behind plain get/set properties, with no validation, defaulting or conversion. Where a property
' name differs from the XML tag, an XmlElementAttribute carries the real tag; otherwise the
' property name is the tag, so renaming either changes what is matched. An element missing from
' the input leaves its reference property as Nothing.
Imports System.Xml.Serialization

''' <summary>
''' AnonymousType:=True maps the class to an unnamed schema type, and the Namespace makes its child
''' elements match only in the camt.054.001.02 namespace, so a document declaring another camt.054
''' version leaves these members unfilled.
''' </summary>
<System.SerializableAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, Namespace:="urn:iso:std:iso:20022:tech:xsd:camt.054.001.02")>  _
Public Class DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryNtryDtlsTxDtlsChrgs
    
    ''' <summary>
    ''' Total of charges and taxes; with no attribute, the tag TtlChrgsAndTaxAmt is taken from the
    ''' property name.
    ''' </summary>
    Private ttlChrgsAndTaxAmtField As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryNtryDtlsTxDtlsChrgsTtlChrgsAndTaxAmt
    
    ''' <summary>
    ''' Backing store for Records, left as Nothing when the charges block has no Rcrd element.
    ''' </summary>
    Private rcrdField As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryNtryDtlsTxDtlsChrgsRcrd
    
    Public Property TtlChrgsAndTaxAmt() As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryNtryDtlsTxDtlsChrgsTtlChrgsAndTaxAmt
        Get
            Return Me.ttlChrgsAndTaxAmtField
        End Get
        Set
            Me.ttlChrgsAndTaxAmtField = value
        End Set
    End Property
    
    ''' <summary>
    ''' Binds the short tag Rcrd to a property named Records; without this attribute XmlSerializer
    ''' would look for a Records element, skip the real Rcrd as unknown, and leave the record as
    ''' Nothing with no error.
    ''' </summary>
    <XmlElementAttribute("Rcrd")>  _
    Public Property Records() As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryNtryDtlsTxDtlsChrgsRcrd
        Get
            Return Me.rcrdField
        End Get
        Set
            Me.rcrdField = value
        End Set
    End Property
End Class

''' <summary>
''' Pairs the structured domain code tree in Domn with a proprietary code in Prtry; nothing requires
''' either, so both can be Nothing after reading.
''' </summary>
<System.SerializableAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, Namespace:="urn:iso:std:iso:20022:tech:xsd:camt.054.001.02")>  _
Public Class BankTransactionCode
    
    ''' <summary>
    ''' Domn and Prtry have no XmlElementAttribute, so these property names are the tags on the wire
    ''' and must not be renamed on their own.
    ''' </summary>
    Private domnField As BankTransactionDomain
    
    Private prtryField As BankTransactionProprietaryCode
    
    ''' <summary>
    ''' Entry point for walking the code tree: a full code is read as Domn.Code, then
    ''' Domn.Fmly.Code, then Domn.Fmly.SubFmlyCd, and each step can be Nothing.
    ''' </summary>
    Public Property Domn() As BankTransactionDomain
        Get
            Return Me.domnField
        End Get
        Set
            Me.domnField = value
        End Set
    End Property
    
    Public Property Prtry() As BankTransactionProprietaryCode
        Get
            Return Me.prtryField
        End Get
        Set
            Me.prtryField = value
        End Set
    End Property
End Class

''' <summary>
''' Top level of the code tree: a domain code string plus one nested family object.
''' </summary>
<System.SerializableAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, Namespace:="urn:iso:std:iso:20022:tech:xsd:camt.054.001.02")>  _
Public Class BankTransactionDomain
    
    Private cdField As String
    
    ''' <summary>
    ''' Family object; Nothing when the domain element carries no Fmly child.
    ''' </summary>
    Private fmlyField As BankTransactionFamily
    
    ''' <summary>
    ''' Property Code is bound to the tag Cd; the same rename appears in the family and proprietary
    ''' classes, so a change to it must be made in all three.
    ''' </summary>
    <XmlElementAttribute("Cd")>  _
    Public Property Code() As String
        Get
            Return Me.cdField
        End Get
        Set
            Me.cdField = value
        End Set
    End Property
    
    Public Property Fmly() As BankTransactionFamily
        Get
            Return Me.fmlyField
        End Get
        Set
            Me.fmlyField = value
        End Set
    End Property
End Class

''' <summary>
''' Middle and lowest levels of the code tree; the sub-family is a plain string here, so the tree
''' ends at this class.
''' </summary>
<System.SerializableAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, Namespace:="urn:iso:std:iso:20022:tech:xsd:camt.054.001.02")>  _
Public Class BankTransactionFamily
    
    Private cdField As String
    
    Private subFmlyCdField As String
    
    <XmlElementAttribute("Cd")>  _
    Public Property Code() As String
        Get
            Return Me.cdField
        End Get
        Set
            Me.cdField = value
        End Set
    End Property
    
    ''' <summary>
    ''' No attribute, so the tag is exactly SubFmlyCd.
    ''' </summary>
    Public Property SubFmlyCd() As String
        Get
            Return Me.subFmlyCdField
        End Get
        Set
            Me.subFmlyCdField = value
        End Set
    End Property
End Class

''' <summary>
''' Proprietary code as text with its issuer; both strings are kept as read, and nothing checks that
''' Issr is present when Cd is.
''' </summary>
<System.SerializableAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, Namespace:="urn:iso:std:iso:20022:tech:xsd:camt.054.001.02")>  _
Public Class BankTransactionProprietaryCode
    
    Private cdField As String
    
    Private issrField As String
    
    ''' <summary>
    ''' Again the property Code maps to the tag Cd, matching the other two code classes.
    ''' </summary>
    <XmlElementAttribute("Cd")>  _
    Public Property Code() As String
        Get
            Return Me.cdField
        End Get
        Set
            Me.cdField = value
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

''' <summary>
''' Groups the amount kinds for one transaction. Each kind is its own wrapper class holding an Amt
''' and an optional CcyXchg, and any kind the document omits stays Nothing, so readers must test the
''' wrapper before its amount.
''' </summary>
<System.SerializableAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, Namespace:="urn:iso:std:iso:20022:tech:xsd:camt.054.001.02")>  _
Public Class TransactionAmountDetails
    
    ''' <summary>
    ''' Instructed amount; its tag InstdAmt comes from the property name.
    ''' </summary>
    Private instdAmtField As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryNtryDtlsTxDtlsAmtDtlsInstdAmt
    
    ''' <summary>
    ''' Backing store for TxAmt, left as Nothing when the amount details have no TxAmt element.
    ''' </summary>
    Private txAmtField As TransactionAmount
    
    Private cntrValAmtField As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryNtryDtlsTxDtlsAmtDtlsCntrValAmt
    
    Private anncdPstngAmtField As AnnouncedPostingAmount
    
    Private prtryAmtField As ProprietaryAmount
    
    Public Property InstdAmt() As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryNtryDtlsTxDtlsAmtDtlsInstdAmt
        Get
            Return Me.instdAmtField
        End Get
        Set
            Me.instdAmtField = value
        End Set
    End Property
    
    ''' <summary>
    ''' The element name is TxAmt, and so is the property's, as the payment import reads it
    ''' (TxAmt.Amt.Value).
    ''' </summary>
    <XmlElementAttribute("TxAmt")>  _
    Public Property TxAmt() As TransactionAmount
        Get
            ' A document without TxAmt, or with TxAmt but no Amt inside, leaves the matching level
            ' as Nothing, so each level needs its own check before use.
            Return Me.txAmtField
        End Get
        Set
            Me.txAmtField = value
        End Set
    End Property
    
    ''' <summary>
    ''' Counter-value amount; the tag CntrValAmt comes from the property name.
    ''' </summary>
    Public Property CntrValAmt() As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryNtryDtlsTxDtlsAmtDtlsCntrValAmt
        Get
            Return Me.cntrValAmtField
        End Get
        Set
            Me.cntrValAmtField = value
        End Set
    End Property
    
    ''' <summary>
    ''' Announced posting amount; the tag AnncdPstngAmt comes from the property name.
    ''' </summary>
    Public Property AnncdPstngAmt() As AnnouncedPostingAmount
        Get
            Return Me.anncdPstngAmtField
        End Get
        Set
            Me.anncdPstngAmtField = value
        End Set
    End Property
    
    ''' <summary>
    ''' Proprietary amount; unlike the other kinds it carries a type label as well.
    ''' </summary>
    Public Property PrtryAmt() As ProprietaryAmount
        Get
            Return Me.prtryAmtField
        End Get
        Set
            Me.prtryAmtField = value
        End Set
    End Property
End Class

''' <summary>
''' Instructed amount wrapper. The property names Amount and CurrencyExchange are bound to Amt and
''' CcyXchg by attribute, so the VB names can change but the attribute strings cannot.
''' </summary>
<System.SerializableAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, Namespace:="urn:iso:std:iso:20022:tech:xsd:camt.054.001.02")>  _
Public Class DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryNtryDtlsTxDtlsAmtDtlsInstdAmt
    
    Private amtField As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryNtryDtlsTxDtlsAmtDtlsInstdAmtAmt
    
    Private ccyXchgField As InstructedCurrencyExchange
    
    <XmlElementAttribute("Amt")>  _
    Public Property Amount() As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryNtryDtlsTxDtlsAmtDtlsInstdAmtAmt
        Get
            ' Returns Nothing when the InstdAmt element had no Amt child.
            Return Me.amtField
        End Get
        Set
            Me.amtField = value
        End Set
    End Property
    
    <XmlElementAttribute("CcyXchg")>  _
    Public Property CurrencyExchange() As InstructedCurrencyExchange
        Get
            Return Me.ccyXchgField
        End Get
        Set
            Me.ccyXchgField = value
        End Set
    End Property
End Class

''' <summary>
''' Same Amt and CcyXchg pair as the other wrappers, but the property here is named Amt rather than
''' Amount, so code written against another wrapper will not compile against this one unchanged.
''' </summary>
<System.SerializableAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, Namespace:="urn:iso:std:iso:20022:tech:xsd:camt.054.001.02")>  _
Public Class TransactionAmount
    
    ''' <summary>
    ''' Backing store for Amt, left as Nothing when TxAmt has no Amt child.
    ''' </summary>
    Private amtField As TransactionAmountValue
    
    Private ccyXchgField As TransactionCurrencyExchange
    
    <XmlElementAttribute("Amt")>  _
    Public Property Amt() As TransactionAmountValue
        Get
            Return Me.amtField
        End Get
        Set
            Me.amtField = value
        End Set
    End Property
    
    <XmlElementAttribute("CcyXchg")>  _
    Public Property CurrencyExchange() As TransactionCurrencyExchange
        Get
            Return Me.ccyXchgField
        End Get
        Set
            Me.ccyXchgField = value
        End Set
    End Property
End Class

''' <summary>
''' Counter-value wrapper with the same Amount and CurrencyExchange shape as the instructed one,
''' each mapped to Amt and CcyXchg.
''' </summary>
<System.SerializableAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, Namespace:="urn:iso:std:iso:20022:tech:xsd:camt.054.001.02")>  _
Public Class DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryNtryDtlsTxDtlsAmtDtlsCntrValAmt
    
    Private amtField As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryNtryDtlsTxDtlsAmtDtlsCntrValAmtAmt
    
    Private ccyXchgField As CounterValueCurrencyExchange
    
    <XmlElementAttribute("Amt")>  _
    Public Property Amount() As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryNtryDtlsTxDtlsAmtDtlsCntrValAmtAmt
        Get
            Return Me.amtField
        End Get
        Set
            Me.amtField = value
        End Set
    End Property
    
    <XmlElementAttribute("CcyXchg")>  _
    Public Property CurrencyExchange() As CounterValueCurrencyExchange
        Get
            Return Me.ccyXchgField
        End Get
        Set
            Me.ccyXchgField = value
        End Set
    End Property
End Class

''' <summary>
''' Announced posting wrapper; same Amount to Amt and CurrencyExchange to CcyXchg binding as the
''' other wrappers.
''' </summary>
<System.SerializableAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, Namespace:="urn:iso:std:iso:20022:tech:xsd:camt.054.001.02")>  _
Public Class AnnouncedPostingAmount
    
    Private amtField As AnnouncedPostingAmountValue
    
    Private ccyXchgField As AnnouncedPostingCurrencyExchange
    
    <XmlElementAttribute("Amt")>  _
    Public Property Amount() As AnnouncedPostingAmountValue
        Get
            Return Me.amtField
        End Get
        Set
            Me.amtField = value
        End Set
    End Property
    
    <XmlElementAttribute("CcyXchg")>  _
    Public Property CurrencyExchange() As AnnouncedPostingCurrencyExchange
        Get
            Return Me.ccyXchgField
        End Get
        Set
            Me.ccyXchgField = value
        End Set
    End Property
End Class

''' <summary>
''' Proprietary amount: a free-text Tp label, then the amount and its optional exchange. The label
''' accepts any text, so code that branches on it must cope with unexpected values.
''' </summary>
<System.SerializableAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, Namespace:="urn:iso:std:iso:20022:tech:xsd:camt.054.001.02")>  _
Public Class ProprietaryAmount
    
    Private tpField As String
    
    Private amtField As ProprietaryAmountValue
    
    Private ccyXchgField As ProprietaryCurrencyExchange
    
    ''' <summary>
    ''' Property ProprietaryType is bound to the tag Tp.
    ''' </summary>
    <XmlElementAttribute("Tp")>  _
    Public Property ProprietaryType() As String
        Get
            Return Me.tpField
        End Get
        Set
            Me.tpField = value
        End Set
    End Property
    
    <XmlElementAttribute("Amt")>  _
    Public Property Amount() As ProprietaryAmountValue
        Get
            Return Me.amtField
        End Get
        Set
            Me.amtField = value
        End Set
    End Property
    
    <XmlElementAttribute("CcyXchg")>  _
    Public Property CurrencyExchange() As ProprietaryCurrencyExchange
        Get
            Return Me.ccyXchgField
        End Get
        Set
            Me.ccyXchgField = value
        End Set
    End Property
End Class

''' <summary>
''' One of five classes with the same six exchange members; each amount wrapper has its own, so a
''' change to the exchange layout must be repeated in all five.
''' </summary>
<System.SerializableAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, Namespace:="urn:iso:std:iso:20022:tech:xsd:camt.054.001.02")>  _
Public Class AnnouncedPostingCurrencyExchange
    
    ''' <summary>
    ''' Source currency as raw text; nothing checks that it is a valid currency code.
    ''' </summary>
    Private srcCcyField As String
    
    Private trgtCcyField As String
    
    Private unitCcyField As String
    
    ''' <summary>
    ''' Decimal, so XmlSerializer parses the XchgRate text as xs:decimal: malformed text makes
    ''' deserialization throw, and an absent XchgRate leaves 0, which cannot be told apart from a
    ''' rate of zero.
    ''' </summary>
    Private xchgRateField As Decimal
    
    Private ctrctIdField As String
    
    ''' <summary>
    ''' Date is a value type, so a missing QtnDt leaves Date.MinValue; a present value must be in
    ''' xs:dateTime form to parse.
    ''' </summary>
    Private qtnDtField As Date
    
    Public Property SrcCcy() As String
        Get
            Return Me.srcCcyField
        End Get
        Set
            Me.srcCcyField = value
        End Set
    End Property
    
    ''' <summary>
    ''' Property TargetCurrency is bound to the tag TrgtCcy; SrcCcy and UnitCcy have no attribute
    ''' and use their own names.
    ''' </summary>
    <XmlElementAttribute("TrgtCcy")>  _
    Public Property TargetCurrency() As String
        Get
            Return Me.trgtCcyField
        End Get
        Set
            Me.trgtCcyField = value
        End Set
    End Property
    
    Public Property UnitCcy() As String
        Get
            Return Me.unitCcyField
        End Get
        Set
            Me.unitCcyField = value
        End Set
    End Property
    
    ''' <summary>
    ''' The rate is stored as read; nothing in these classes applies it to any amount.
    ''' </summary>
    Public Property XchgRate() As Decimal
        Get
            Return Me.xchgRateField
        End Get
        Set
            Me.xchgRateField = value
        End Set
    End Property
    
    <XmlElementAttribute("CtrctId")>  _
    Public Property ContractId() As String
        Get
            Return Me.ctrctIdField
        End Get
        Set
            Me.ctrctIdField = value
        End Set
    End Property
    
    <XmlElementAttribute("QtnDt")>  _
    Public Property QuotationDate() As Date
        Get
            Return Me.qtnDtField
        End Get
        Set
            Me.qtnDtField = value
        End Set
    End Property
End Class

''' <summary>
''' Exchange details for the instructed amount, with the same members and tag bindings as the
''' announced posting class.
''' </summary>
<System.SerializableAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, Namespace:="urn:iso:std:iso:20022:tech:xsd:camt.054.001.02")>  _
Public Class InstructedCurrencyExchange
    
    Private srcCcyField As String
    
    Private trgtCcyField As String
    
    Private unitCcyField As String
    
    ''' <summary>
    ''' Same Decimal rule: an absent rate reads as 0.
    ''' </summary>
    Private xchgRateField As Decimal
    
    Private ctrctIdField As String
    
    ''' <summary>
    ''' Same Date rule: an absent quotation date reads as Date.MinValue.
    ''' </summary>
    Private qtnDtField As Date
    
    Public Property SrcCcy() As String
        Get
            Return Me.srcCcyField
        End Get
        Set
            Me.srcCcyField = value
        End Set
    End Property
    
    <XmlElementAttribute("TrgtCcy")>  _
    Public Property TargetCurrency() As String
        Get
            Return Me.trgtCcyField
        End Get
        Set
            Me.trgtCcyField = value
        End Set
    End Property
    
    Public Property UnitCcy() As String
        Get
            Return Me.unitCcyField
        End Get
        Set
            Me.unitCcyField = value
        End Set
    End Property
    
    Public Property XchgRate() As Decimal
        Get
            Return Me.xchgRateField
        End Get
        Set
            Me.xchgRateField = value
        End Set
    End Property
    
    <XmlElementAttribute("CtrctId")>  _
    Public Property ContractId() As String
        Get
            Return Me.ctrctIdField
        End Get
        Set
            Me.ctrctIdField = value
        End Set
    End Property
    
    <XmlElementAttribute("QtnDt")>  _
    Public Property QuotationDate() As Date
        Get
            Return Me.qtnDtField
        End Get
        Set
            Me.qtnDtField = value
        End Set
    End Property
End Class

''' <summary>
''' Exchange details for the counter-value amount, shaped like the other exchange classes.
''' </summary>
<System.SerializableAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, Namespace:="urn:iso:std:iso:20022:tech:xsd:camt.054.001.02")>  _
Public Class CounterValueCurrencyExchange
    
    Private srcCcyField As String
    
    Private trgtCcyField As String
    
    Private unitCcyField As String
    
    ''' <summary>
    ''' Absent XchgRate reads as 0; malformed text makes deserialization throw.
    ''' </summary>
    Private xchgRateField As Decimal
    
    Private ctrctIdField As String
    
    ''' <summary>
    ''' Absent QtnDt reads as Date.MinValue.
    ''' </summary>
    Private qtnDtField As Date
    
    Public Property SrcCcy() As String
        Get
            Return Me.srcCcyField
        End Get
        Set
            Me.srcCcyField = value
        End Set
    End Property
    
    <XmlElementAttribute("TrgtCcy")>  _
    Public Property TargetCurrency() As String
        Get
            Return Me.trgtCcyField
        End Get
        Set
            Me.trgtCcyField = value
        End Set
    End Property
    
    Public Property UnitCcy() As String
        Get
            Return Me.unitCcyField
        End Get
        Set
            Me.unitCcyField = value
        End Set
    End Property
    
    Public Property XchgRate() As Decimal
        Get
            Return Me.xchgRateField
        End Get
        Set
            Me.xchgRateField = value
        End Set
    End Property
    
    ''' <summary>
    ''' Property ContractId is bound to the tag CtrctId in every exchange class.
    ''' </summary>
    <XmlElementAttribute("CtrctId")>  _
    Public Property ContractId() As String
        Get
            Return Me.ctrctIdField
        End Get
        Set
            Me.ctrctIdField = value
        End Set
    End Property
    
    <XmlElementAttribute("QtnDt")>  _
    Public Property QuotationDate() As Date
        Get
            Return Me.qtnDtField
        End Get
        Set
            Me.qtnDtField = value
        End Set
    End Property
End Class

''' <summary>
''' Exchange details for the transaction amount reached through TxAmt.CurrencyExchange.
''' </summary>
<System.SerializableAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, Namespace:="urn:iso:std:iso:20022:tech:xsd:camt.054.001.02")>  _
Public Class TransactionCurrencyExchange
    
    Private srcCcyField As String
    
    Private trgtCcyField As String
    
    Private unitCcyField As String
    
    ''' <summary>
    ''' Absent XchgRate reads as 0, like the other exchange classes.
    ''' </summary>
    Private xchgRateField As Decimal
    
    Private ctrctIdField As String
    
    Private qtnDtField As Date
    
    Public Property SrcCcy() As String
        Get
            Return Me.srcCcyField
        End Get
        Set
            Me.srcCcyField = value
        End Set
    End Property
    
    <XmlElementAttribute("TrgtCcy")>  _
    Public Property TargetCurrency() As String
        Get
            Return Me.trgtCcyField
        End Get
        Set
            Me.trgtCcyField = value
        End Set
    End Property
    
    Public Property UnitCcy() As String
        Get
            Return Me.unitCcyField
        End Get
        Set
            Me.unitCcyField = value
        End Set
    End Property
    
    Public Property XchgRate() As Decimal
        Get
            Return Me.xchgRateField
        End Get
        Set
            Me.xchgRateField = value
        End Set
    End Property
    
    <XmlElementAttribute("CtrctId")>  _
    Public Property ContractId() As String
        Get
            Return Me.ctrctIdField
        End Get
        Set
            Me.ctrctIdField = value
        End Set
    End Property
    
    ''' <summary>
    ''' Property QuotationDate is bound to the tag QtnDt.
    ''' </summary>
    <XmlElementAttribute("QtnDt")>  _
    Public Property QuotationDate() As Date
        Get
            Return Me.qtnDtField
        End Get
        Set
            Me.qtnDtField = value
        End Set
    End Property
End Class

''' <summary>
''' Exchange details for the proprietary amount, shaped like the other exchange classes.
''' </summary>
<System.SerializableAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, Namespace:="urn:iso:std:iso:20022:tech:xsd:camt.054.001.02")>  _
Public Class ProprietaryCurrencyExchange
    
    Private srcCcyField As String
    
    Private trgtCcyField As String
    
    Private unitCcyField As String
    
    ''' <summary>
    ''' Absent XchgRate reads as 0.
    ''' </summary>
    Private xchgRateField As Decimal
    
    Private ctrctIdField As String
    
    ''' <summary>
    ''' Absent QtnDt reads as Date.MinValue.
    ''' </summary>
    Private qtnDtField As Date
    
    Public Property SrcCcy() As String
        Get
            Return Me.srcCcyField
        End Get
        Set
            Me.srcCcyField = value
        End Set
    End Property
    
    <XmlElementAttribute("TrgtCcy")>  _
    Public Property TargetCurrency() As String
        Get
            Return Me.trgtCcyField
        End Get
        Set
            Me.trgtCcyField = value
        End Set
    End Property
    
    Public Property UnitCcy() As String
        Get
            Return Me.unitCcyField
        End Get
        Set
            Me.unitCcyField = value
        End Set
    End Property
    
    Public Property XchgRate() As Decimal
        Get
            Return Me.xchgRateField
        End Get
        Set
            Me.xchgRateField = value
        End Set
    End Property
    
    <XmlElementAttribute("CtrctId")>  _
    Public Property ContractId() As String
        Get
            Return Me.ctrctIdField
        End Get
        Set
            Me.ctrctIdField = value
        End Set
    End Property
    
    <XmlElementAttribute("QtnDt")>  _
    Public Property QuotationDate() As Date
        Get
            Return Me.qtnDtField
        End Get
        Set
            Me.qtnDtField = value
        End Set
    End Property
End Class

''' <summary>
''' Availability entry: the date funds become available, the amount, and whether it is a credit or a
''' debit. Each part may be absent and then stays Nothing.
''' </summary>
<System.SerializableAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, Namespace:="urn:iso:std:iso:20022:tech:xsd:camt.054.001.02")>  _
Public Class Availability
    
    Private dtField As AvailabilityDate
    
    Private amtField As AvailabilityAmount
    
    Private cdtDbtIndField As String
    
    ''' <summary>
    ''' Date is a VB keyword, so the property name is bracketed; the attribute keeps the tag as Dt.
    ''' </summary>
    <XmlElementAttribute("Dt")>  _
    Public Property [Date]() As AvailabilityDate
        Get
            Return Me.dtField
        End Get
        Set
            Me.dtField = value
        End Set
    End Property
    
    ''' <summary>
    ''' Property Amount is bound to the tag Amt.
    ''' </summary>
    <XmlElementAttribute("Amt")>  _
    Public Property Amount() As AvailabilityAmount
        Get
            Return Me.amtField
        End Get
        Set
            Me.amtField = value
        End Set
    End Property
    
    ''' <summary>
    ''' The indicator is kept as raw text; nothing here limits it to the CRDT and DBIT codes the
    ''' standard uses, so comparisons elsewhere must handle other strings.
    ''' </summary>
    <XmlElementAttribute("CdtDbtInd")>  _
    Public Property CreditDebitIndicator() As String
        Get
            Return Me.cdtDbtIndField
        End Get
        Set
            Me.cdtDbtIndField = value
        End Set
    End Property
End Class

''' <summary>
''' Proprietary reference: a free-text type label and its reference value, both optional and
''' unchecked.
''' </summary>
<System.SerializableAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, Namespace:="urn:iso:std:iso:20022:tech:xsd:camt.054.001.02")>  _
Public Class DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryNtryDtlsTxDtlsRefsPrtry
    
    Private tpField As String
    
    Private refField As String
    
    ''' <summary>
    ''' Property ProprietaryType is bound to the tag Tp, the same binding used in ProprietaryAmount.
    ''' </summary>
    <XmlElementAttribute("Tp")>  _
    Public Property ProprietaryType() As String
        Get
            Return Me.tpField
        End Get
        Set
            Me.tpField = value
        End Set
    End Property
    
    ''' <summary>
    ''' No attribute, so the tag is exactly Ref.
    ''' </summary>
    Public Property Ref() As String
        Get
            Return Me.refField
        End Get
        Set
            Me.refField = value
        End Set
    End Property
End Class
