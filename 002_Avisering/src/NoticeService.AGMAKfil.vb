' Writes an autogiro payment file of fixed-width text lines from AutogiroAvier rows, and declares
' XML-serializable classes for a camt.054.001.02 bank-to-customer debit/credit notification.
' SkapaAGMAKfil takes one of two paths: it reads every AutogiroAvier row of type 'M' in one query,
' or it runs one query per id passed in. Both paths share the same formatting steps. Each time the
' bankgiro changes it writes an opening record starting "01", then one "25" record per row with a
' non-zero amount, zero-padding each numeric field to its width. The bankgiro, the writer and the
' padded values persist across rows and, in the id path, across queries, so the order in which
' rows arrive decides how records are grouped; the CAMT classes are plain property bags that
' XmlSerializer builds and fills through their attributes.
Option Strict Off
Option Explicit On
Imports System.IO

Partial Public Class NoticeService

#Region "properties"

#End Region

    ''' <summary>
    ''' Writes the file at path fil and returns True once the file is written, the confirmation is
    ''' shown and the deletion loop has finished. Any exception inside the Try is shown in a message
    ''' box and gives False. When sqor is Nothing, every type 'M' row is exported. Otherwise sqor
    ''' holds Avi-ID values that are each queried on their own, and an empty list yields an empty
    ''' file.
    ''' </summary>
    Public Function SkapaAGMAKfil(ByVal fil As String, Optional ByVal sqor As ArrayList = Nothing) As Boolean
        Dim success As Boolean
        Dim sql As String = ""
        Dim rs As ADODB.Recordset
        Dim bankgiro As String = ""
        Dim crlf As String = vbCrLf
        Dim amount As String = ""
        Dim payerNo As String = ""
        Dim avisToDelete As New Collection()
        Dim frm As New frmAG()
        Dim dueDate As String = ""
        ' The writer is created before the Try, so a path that cannot be opened throws straight to
        ' the caller, with no error message box and no False result. False as the second argument
        ' truncates an existing file instead of appending to it. ISO-8859-15 uses one byte per
        ' character, so each fixed-width field takes exactly its character count in bytes.
        Dim writer As New StreamWriter(fil, False, System.Text.Encoding.GetEncoding("ISO-8859-15"))
        Dim customerNo As String = ""
        Dim bankgiroNo As String = ""
        Dim pad As Integer

        Try
            If sqor Is Nothing Then
                ' The joins walk from each AutogiroAvier row through Avier, Avtal, Hyresobjekt and
                ' Fastigheter to the owner, and from Avtal through Hyresgäster to Autogiro.
                ' Because every join is an inner join, a row that is missing at any step drops
                ' that notice from the file.
                sql = "SELECT Fastigheter.Bankgiro, Fastighetsägare.[Fastighetsägare-ID], Fastighetsägare.KundnrAG, Hyresgäster.[Hyresgäst-ID], Autogiro.betnr, AutogiroAvier.[Avi-ID], AutogiroAvier.Belopp, AutogiroAvier.Dag, AutogiroAvier.Typ, Avier.Avinummer"
                sql &= " FROM ((((((AutogiroAvier INNER JOIN Avier ON AutogiroAvier.[Avi-ID] = Avier.[Avi-ID]) INNER JOIN Avtal ON Avier.[Avtals-ID] = Avtal.[Avtals-ID]) INNER JOIN Hyresobjekt ON Avtal.[Hyresobjekt-ID] = Hyresobjekt.[HyresObjekt-ID]) INNER JOIN Fastigheter ON Hyresobjekt.[Fastighets-ID] = Fastigheter.[Fastighets-ID]) INNER JOIN Fastighetsägare ON Fastigheter.[Fastighetsägare-ID] = Fastighetsägare.[Fastighetsägare-ID]) INNER JOIN Hyresgäster ON Avtal.[SOLRANIA] = Hyresgäster.[Hyresgäst-ID]) INNER JOIN Autogiro ON Hyresgäster.[Hyresgäst-ID] = Autogiro.[Hyresgäst-ID]"
                sql &= " WHERE AutogiroAvier.Typ ='M'"
                ' Ordering by Bankgiro keeps the rows of one bankgiro together, so the change test
                ' below writes a single opening record per bankgiro. Without this order, the same
                ' bankgiro could get several opening records.
                sql &= " ORDER BY Fastigheter.Bankgiro, Fastighetsägare.[Fastighetsägare-ID];"
                rs = New ADODB.Recordset()
                ' Opened with a dynamic cursor and optimistic locking, but this loop only reads
                ' and moves forward through the rows.
                rs.Open(sql, DbConnection, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic, -1)
                Do While Not rs.EOF
                    ' KundnrAG is left-padded with zeros to six characters, so 1234 becomes
                    ' 001234; a longer value is written unchanged and widens the opening record.
                    ' It is computed for every row but used only when an opening record is
                    ' written, so each header carries the customer number of the first row of its
                    ' bankgiro group.
                    customerNo = CStr(rs.Fields("KundnrAG").Value)
                    If customerNo.Length < 6 Then
                        pad = 6 - customerNo.Length
                        Do While pad <> 0
                            customerNo = "0" & customerNo
                            pad -= 1
                        Loop
                    End If
                    ' Rows with a zero amount are skipped entirely: they write no payment record
                    ' and cannot trigger an opening record either. A negative amount passes this
                    ' test and is written as its absolute value below.
                    If rs.Fields("Belopp").Value <> 0 Then
                        ' bankgiro starts as an empty string, so the first exported row always
                        ' writes an opening record. After that, an opening record is written only
                        ' when the Bankgiro value differs from that of the previous exported row.
                        If bankgiro <> rs.Fields("Bankgiro").Value Then
                            bankgiro = CStr(rs.Fields("Bankgiro").Value)
                            bankgiroNo = bankgiro
                            ' The bankgiro is normalised to ten characters by removing the hyphen
                            ' and then left-padding with zeros, so 123-4567 becomes 1234567 and
                            ' then 0001234567. Remove here takes out only the first hyphen it
                            ' finds.
                            If bankgiroNo.IndexOf("-") > -1 Then
                                bankgiroNo = bankgiroNo.Remove(bankgiroNo.IndexOf("-"), 1)
                                If bankgiroNo.Length < 10 Then
                                    pad = 10 - bankgiroNo.Length
                                    Do While pad <> 0
                                        bankgiroNo = "0" & bankgiroNo
                                        pad -= 1
                                    Loop
                                End If
                            Else
                                If bankgiroNo.Length < 10 Then
                                    pad = 10 - bankgiroNo.Length
                                    Do While pad <> 0
                                        bankgiroNo = "0" & bankgiroNo
                                        pad -= 1
                                    Loop
                                End If
                            End If
                            ' Opening record: "01", today's date, the word AUTOGIRO, a run of
                            ' filler spaces, the six-character customer number, the ten-character
                            ' bankgiro and two trailing spaces. Every field sits at a position set
                            ' by the widths before it, so changing any padding or filler shifts
                            ' all later fields.
                            writer.Write("01")
                            ' Today's date as yyyyMMdd, whatever the culture's short date pattern.
                            writer.Write(Date.Now.ToString("yyyyMMdd", System.Globalization.CultureInfo.InvariantCulture))
                            writer.Write("AUTOGIRO")
                            writer.Write("                                            ")
                            writer.Write(customerNo)
                            writer.Write(bankgiroNo)
                            writer.WriteLine("  ")
                        End If
                        If rs.Fields("Typ").Value = "M" Then
                            ' Belopp is converted to öre by multiplying by 100 and rounding halves
                            ' away from zero. For example, 12.345 gives 1234.5 and then 1235, and
                            ' -250.75 gives -25075.
                            amount = CStr(CLng(Math.Round(CDec(rs.Fields("Belopp").Value) * 100, MidpointRounding.AwayFromZero)))
                            ' The sign is dropped, so the amount field holds only digits: -25075
                            ' becomes 25075, and the file carries no sign for the amount.
                            If CDbl(amount) < 0 Then amount = CStr(CDbl(amount) * -1)
                            ' Payment record: "25", the current ten-character bankgiro, the
                            ' 16-character payer number, the due date, the 12-character amount,
                            ' the code 82 and trailing filler spaces.
                            writer.Write("25")
                            writer.Write(bankgiroNo)
                            ' The payer number is betnr when it is not null and otherwise the
                            ' Hyresgäst-ID. Either way it is then left-padded to 16 characters, so
                            ' 42 becomes 0000000000000042.
                            If Not rs.Fields("betnr").Value Is DBNull.Value Then
                                payerNo = CStr(rs.Fields("betnr").Value)
                            Else
                                payerNo = CStr(rs.Fields("Hyresgäst-ID").Value)
                            End If
                            If payerNo.Length < 16 Then
                                pad = 16 - payerNo.Length
                                Do While pad <> 0
                                    payerNo = "0" & payerNo
                                    pad -= 1
                                Loop
                            End If
                            writer.Write(payerNo)
                            ' Dag is turned into a string and only its hyphens are removed, so a
                            ' value rendered as yyyy-MM-dd is written as yyyyMMdd. The result
                            ' depends on how CStr renders the field, and no padding is applied to
                            ' it.
                            dueDate = CStr(rs.Fields("Dag").Value)
                            dueDate = dueDate.Replace("-", "")
                            writer.Write(dueDate)
                            ' The amount is held in öre and padded to 12 characters. For example,
                            ' 1500 becomes "000000150000" and 1500.50 becomes "000000150050".
                            If amount.Length < 12 Then
                                pad = 12 - amount.Length
                                Do While pad <> 0
                                    amount = "0" & amount
                                    pad -= 1
                                Loop
                            End If
                            writer.Write(amount)
                            ' The fixed code 82 follows the amount on every payment record, and
                            ' the filler spaces then close the line.
                            writer.Write("82")
                            writer.WriteLine("                              ")
                        End If
                    End If
                    ' MoveNext runs after every row, including skipped zero-amount rows, so the
                    ' loop always advances to EOF.
                    rs.MoveNext()
                Loop
                rs.Close()
            Else
                ' Each element of sqor is converted to Long as it is read, and an element that
                ' cannot be converted throws into the Catch below. Ids are processed in list
                ' order, and an id listed twice is queried twice and gives duplicate payment
                ' records.
                For Each aviId As Long In sqor
                    sql = "SELECT Fastigheter.Bankgiro, Fastighetsägare.[Fastighetsägare-ID], Fastighetsägare.KundnrAG, Fastighetsägare.ändraagffdatum, Hyresgäster.[Hyresgäst-ID], Autogiro.betnr, AutogiroAvier.[Avi-ID], AutogiroAvier.Belopp, AutogiroAvier.Dag, AutogiroAvier.Typ, Avier.Avinummer"
                    sql &= " FROM ((((((AutogiroAvier INNER JOIN Avier ON AutogiroAvier.[Avi-ID] = Avier.[Avi-ID]) INNER JOIN Avtal ON Avier.[Avtals-ID] = Avtal.[Avtals-ID]) INNER JOIN Hyresobjekt ON Avtal.[Hyresobjekt-ID] = Hyresobjekt.[HyresObjekt-ID]) INNER JOIN Fastigheter ON Hyresobjekt.[Fastighets-ID] = Fastigheter.[Fastighets-ID]) INNER JOIN Fastighetsägare ON Fastigheter.[Fastighetsägare-ID] = Fastighetsägare.[Fastighetsägare-ID]) INNER JOIN Hyresgäster ON Avtal.[SOLRANIA] = Hyresgäster.[Hyresgäst-ID]) INNER JOIN Autogiro ON Hyresgäster.[Hyresgäst-ID] = Autogiro.[Hyresgäst-ID]"
                    ' The id is a Long, so CStr puts only digits into the SQL text. The Typ filter
                    ' means that an id whose row has another type returns no rows and writes
                    ' nothing.
                    sql = sql & " WHERE AutogiroAvier.[Avi-ID] = " & CStr(aviId) & " AND AutogiroAvier.Typ ='M'"
                    ' Within one id the rows are ordered by bankgiro and due date. Because of the
                    ' inner joins, one id can return several rows, for example one per Autogiro
                    ' row of the same Hyresgäst-ID, and each of those writes its own payment
                    ' record.
                    sql &= " ORDER BY Fastigheter.Bankgiro, AutogiroAvier.Dag;"
                    rs = New ADODB.Recordset()
                    rs.Open(sql, DbConnection, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic, -1)
                    Do While Not rs.EOF
                        customerNo = CStr(rs.Fields("KundnrAG").Value)
                        If customerNo.Length < 6 Then
                            pad = 6 - customerNo.Length
                            Do While pad <> 0
                                customerNo = "0" & customerNo
                                pad -= 1
                            Loop
                        End If
                        If rs.Fields("Belopp").Value <> 0 Then
                            ' bankgiro is not reset between ids, so consecutive ids with the same
                            ' bankgiro share one opening record. Ids that alternate between
                            ' bankgiros, such as A, B, A, write a new opening record at each
                            ' switch, so grouping follows the order of sqor.
                            If bankgiro <> rs.Fields("Bankgiro").Value Then
                                bankgiro = CStr(rs.Fields("Bankgiro").Value)
                                bankgiroNo = bankgiro
                                If bankgiroNo.IndexOf("-") > -1 Then
                                    ' Replace removes every hyphen, and then the same
                                    ' ten-character zero padding as in the other path applies.
                                    bankgiroNo = bankgiroNo.Replace("-", "")
                                    If bankgiroNo.Length < 10 Then
                                        pad = 10 - bankgiroNo.Length
                                        Do While pad <> 0
                                            bankgiroNo = "0" & bankgiroNo
                                            pad -= 1
                                        Loop
                                    End If
                                Else
                                    If bankgiroNo.Length < 10 Then
                                        pad = 10 - bankgiroNo.Length
                                        Do While pad <> 0
                                            bankgiroNo = "0" & bankgiroNo
                                            pad -= 1
                                        Loop
                                    End If
                                End If
                                writer.Write("01")
                                writer.Write(Date.Now.ToString("yyyyMMdd", System.Globalization.CultureInfo.InvariantCulture))
                                writer.Write("AUTOGIRO")
                                writer.Write("                                            ")
                                writer.Write(customerNo)
                                writer.Write(bankgiroNo)
                                writer.WriteLine("  ")
                            End If
                            If rs.Fields("Typ").Value = "M" Then
                                ' The öre conversion, sign removal and field layout here match the
                                ' payment record of the first path. A format change made to only
                                ' one path makes the two kinds of call produce different files.
                                amount = CStr(CLng(Math.Round(CDec(rs.Fields("Belopp").Value) * 100, MidpointRounding.AwayFromZero)))
                                If CDbl(amount) < 0 Then amount = CStr(CDbl(amount) * -1)
                                writer.Write("25")
                                writer.Write(bankgiroNo)
                                If Not rs.Fields("betnr").Value Is DBNull.Value Then
                                    payerNo = CStr(rs.Fields("betnr").Value)
                                Else
                                    payerNo = CStr(rs.Fields("Hyresgäst-ID").Value)
                                End If
                                If payerNo.Length < 16 Then
                                    pad = 16 - payerNo.Length
                                    Do While pad <> 0
                                        payerNo = "0" & payerNo
                                        pad -= 1
                                    Loop
                                End If
                                writer.Write(payerNo)
                                dueDate = CStr(rs.Fields("Dag").Value)
                                dueDate = dueDate.Replace("-", "")
                                writer.Write(dueDate)
                                If amount.Length < 12 Then
                                    pad = 12 - amount.Length
                                    Do While pad <> 0
                                        amount = "0" & amount
                                        pad -= 1
                                    Loop
                                End If
                                writer.Write(amount)
                                writer.Write("82")
                                writer.WriteLine("                              ")
                            End If
                        End If
                        rs.MoveNext()
                    Loop
                    rs.Close()
                Next
            End If
            ' Closing the writer flushes the buffered text to disk before the message says the
            ' file exists. Setting writer to Nothing keeps the Finally block from closing it a
            ' second time.
            writer.Close()
            writer = Nothing
            ' The message is shown on success, before the deletion step, and it blocks until the
            ' user dismisses it.
            MsgBox("Filen för betalningsunderlag är skapad och heter:" & crlf & crlf & fil, MsgBoxStyle.Information, "Klart")
            ' Each collected id has its AutogiroAvier row deleted through myconn, using one
            ' recordset per id. An id with no matching row is passed over because of the EOF
            ' check.
            For Each deleteId As Long In avisToDelete
                sql = "SELECT * FROM AutogiroAvier WHERE [Avi-ID] = " & CStr(deleteId) & ";"
                rs = New ADODB.Recordset()
                rs.Open(sql, myconn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic, -1)
                If Not rs.EOF Then rs.Delete(ADODB.AffectEnum.adAffectCurrent)
                rs.Close()
                rs = Nothing
            Next
            ' Set only after the writing, the confirmation and the deletions have all finished. An
            ' exception in the deletion loop still returns False, even though the file was already
            ' written and announced.
            success = True
        Catch ex As Exception
            ' Errors from the queries, the field conversions or the writing all land here, and the
            ' message shows ex.Message. A partly written file stays on disk after Finally closes
            ' the writer.
            MsgBox("Ett fel uppstod när fil för betalningsunderlag skulle skapas." & crlf & crlf & "Beskrivning: " & ex.Message, MsgBoxStyle.Critical, "Fel")
            success = False
        Finally
            ' After a failure the writer may still be open, and closing it here releases the file
            ' handle. After success it is already Nothing, so this line does nothing.
            If writer IsNot Nothing Then writer.Close()
            ' rs is tested for Nothing first because it has no initial value, so an exception
            ' thrown before any recordset was created leaves it unassigned. Only a recordset that
            ' is still open is closed.
            If rs IsNot Nothing AndAlso rs.State = ADODB.ObjectStateEnum.adStateOpen Then rs.Close()
        End Try
        Return success
    End Function

End Class

#Region "CAMT.054 klasser"

''' <summary>
''' Root of a camt.054.001.02 message: XmlSerializer reads and writes it as the Document element in
''' the ISO 20022 namespace, and IsNullable False means a null root is not written as an xsi:nil
''' element. Every class below is marked AnonymousType, so each one maps to an inline type of its
''' parent element rather than to a named schema type.
''' </summary>
<System.SerializableAttribute(), System.ComponentModel.DesignerCategoryAttribute("code"), System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:camt.054.001.02"), System.Xml.Serialization.XmlRootAttribute([Namespace]:="urn:iso:std:iso:20022:tech:xsd:camt.054.001.02", IsNullable:=False)> _
Public Class Document

    Inherits Object

    ''' <summary>
    ''' Holds the single BkToCstmrDbtCdtNtfctn child, which stays Nothing when the XML read in
    ''' lacked that element.
    ''' </summary>
    Private bkToCstmrDbtCdtNtfctnField As DocumentBkToCstmrDbtCdtNtfctn

    Public Property BkToCstmrDbtCdtNtfctn() As DocumentBkToCstmrDbtCdtNtfctn
        Get
            Return Me.bkToCstmrDbtCdtNtfctnField
        End Get
        Set(value As DocumentBkToCstmrDbtCdtNtfctn)
            Me.bkToCstmrDbtCdtNtfctnField = value
        End Set
    End Property
End Class

''' <summary>
''' Body of the notification: one group header, any number of Ntfctn elements and a supplementary
''' data element.
''' </summary>
<System.SerializableAttribute(), System.ComponentModel.DesignerCategoryAttribute("code"), System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:camt.054.001.02")> _
Public Class DocumentBkToCstmrDbtCdtNtfctn

    Inherits Object

    Private grpHdrField As DocumentBkToCstmrDbtCdtNtfctnGrpHdr

    ''' <summary>
    ''' An array, so reading replaces it as a whole; it stays Nothing when no Ntfctn element is
    ''' present.
    ''' </summary>
    Private ntfctnField() As DocumentBkToCstmrDbtCdtNtfctnNtfctn

    Private splmtryDataField As DocumentBkToCstmrDbtCdtNtfctnSplmtryData

    Public Property GrpHdr() As DocumentBkToCstmrDbtCdtNtfctnGrpHdr
        Get
            Return Me.grpHdrField
        End Get
        Set(value As DocumentBkToCstmrDbtCdtNtfctnGrpHdr)
            Me.grpHdrField = value
        End Set
    End Property

    ''' <summary>
    ''' XmlElement writes each item as a repeated Ntfctn element directly under its parent, with no
    ''' wrapping container element.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("Ntfctn")> _
    Public Property Ntfctn() As DocumentBkToCstmrDbtCdtNtfctnNtfctn()
        Get
            Return Me.ntfctnField
        End Get
        Set(value As DocumentBkToCstmrDbtCdtNtfctnNtfctn())
            Me.ntfctnField = value
        End Set
    End Property

    Public Property SplmtryData() As DocumentBkToCstmrDbtCdtNtfctnSplmtryData
        Get
            Return Me.splmtryDataField
        End Get
        Set(value As DocumentBkToCstmrDbtCdtNtfctnSplmtryData)
            Me.splmtryDataField = value
        End Set
    End Property
End Class

''' <summary>
''' Group header of the message: its identifier, creation time, recipient, paging, the query it
''' answers and free additional information.
''' </summary>
<System.SerializableAttribute(), System.ComponentModel.DesignerCategoryAttribute("code"), System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:camt.054.001.02")> _
Public Class DocumentBkToCstmrDbtCdtNtfctnGrpHdr

    Inherits Object

    Private msgIdField As String

    ''' <summary>
    ''' Date is a value type, so XmlSerializer always writes CreDtTm, and an unset value is
    ''' serialized as Date.MinValue.
    ''' </summary>
    Private creDtTmField As Date

    Private msgRcptField As DocumentBkToCstmrDbtCdtNtfctnGrpHdrMsgRcpt

    Private msgPgntnField As DocumentBkToCstmrDbtCdtNtfctnGrpHdrMsgPgntn

    Private orgnlBizQryField As DocumentBkToCstmrDbtCdtNtfctnGrpHdrOrgnlBizQry

    Private addtlInfField As String

    Public Property MsgId() As String
        Get
            Return Me.msgIdField
        End Get
        Set(value As String)
            Me.msgIdField = value
        End Set
    End Property

    Public Property CreDtTm() As Date
        Get
            Return Me.creDtTmField
        End Get
        Set(value As Date)
            Me.creDtTmField = value
        End Set
    End Property

    Public Property MsgRcpt() As DocumentBkToCstmrDbtCdtNtfctnGrpHdrMsgRcpt
        Get
            Return Me.msgRcptField
        End Get
        Set(value As DocumentBkToCstmrDbtCdtNtfctnGrpHdrMsgRcpt)
            Me.msgRcptField = value
        End Set
    End Property

    Public Property MsgPgntn() As DocumentBkToCstmrDbtCdtNtfctnGrpHdrMsgPgntn
        Get
            Return Me.msgPgntnField
        End Get
        Set(value As DocumentBkToCstmrDbtCdtNtfctnGrpHdrMsgPgntn)
            Me.msgPgntnField = value
        End Set
    End Property

    Public Property OrgnlBizQry() As DocumentBkToCstmrDbtCdtNtfctnGrpHdrOrgnlBizQry
        Get
            Return Me.orgnlBizQryField
        End Get
        Set(value As DocumentBkToCstmrDbtCdtNtfctnGrpHdrOrgnlBizQry)
            Me.orgnlBizQryField = value
        End Set
    End Property

    Public Property AddtlInf() As String
        Get
            Return Me.addtlInfField
        End Get
        Set(value As String)
            Me.addtlInfField = value
        End Set
    End Property
End Class

''' <summary>
''' Recipient of the message: its name, postal address, identifier, country of residence and contact
''' details.
''' </summary>
<System.SerializableAttribute(), System.ComponentModel.DesignerCategoryAttribute("code"), System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:camt.054.001.02")> _
Public Class DocumentBkToCstmrDbtCdtNtfctnGrpHdrMsgRcpt

    Inherits Object

    Private nmField As String

    Private pstlAdrField As DocumentBkToCstmrDbtCdtNtfctnGrpHdrMsgRcptPstlAdr

    ''' <summary>
    ''' Typed as Object, so reading does not map the Id content onto a class of its own, and code
    ''' using it must inspect whatever the serializer stored.
    ''' </summary>
    Private idField As Object

    Private ctryOfResField As String

    Private ctctDtlsField As DocumentBkToCstmrDbtCdtNtfctnGrpHdrMsgRcptCtctDtls

    Public Property Nm() As String
        Get
            Return Me.nmField
        End Get
        Set(value As String)
            Me.nmField = value
        End Set
    End Property

    Public Property PstlAdr() As DocumentBkToCstmrDbtCdtNtfctnGrpHdrMsgRcptPstlAdr
        Get
            Return Me.pstlAdrField
        End Get
        Set(value As DocumentBkToCstmrDbtCdtNtfctnGrpHdrMsgRcptPstlAdr)
            Me.pstlAdrField = value
        End Set
    End Property

    Public Property Id() As Object
        Get
            Return Me.idField
        End Get
        Set(value As Object)
            Me.idField = value
        End Set
    End Property

    Public Property CtryOfRes() As String
        Get
            Return Me.ctryOfResField
        End Get
        Set(value As String)
            Me.ctryOfResField = value
        End Set
    End Property

    Public Property CtctDtls() As DocumentBkToCstmrDbtCdtNtfctnGrpHdrMsgRcptCtctDtls
        Get
            Return Me.ctctDtlsField
        End Get
        Set(value As DocumentBkToCstmrDbtCdtNtfctnGrpHdrMsgRcptCtctDtls)
            Me.ctctDtlsField = value
        End Set
    End Property
End Class

''' <summary>
''' Postal address held as structured string fields plus free-text address lines; none of the values
''' is checked here.
''' </summary>
<System.SerializableAttribute(), System.ComponentModel.DesignerCategoryAttribute("code"), System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:camt.054.001.02")> _
Public Class DocumentBkToCstmrDbtCdtNtfctnGrpHdrMsgRcptPstlAdr

    Inherits Object

    ''' <summary>
    ''' AdrTp, Dept and SubDept are stored and serialized exactly as given, with no check against
    ''' any list of allowed codes.
    ''' </summary>
    Private adrTpField As String

    Private deptField As String

    Private subDeptField As String

    ''' <summary>
    ''' Adress 1
    ''' </summary>
    Private strtNmField As String

    ''' <summary>
    ''' Adress 2
    ''' </summary>
    Private bldgNbField As String

    ''' <summary>
    ''' Postnr
    ''' </summary>
    Private pstCdField As String

    ''' <summary>
    ''' Postort
    ''' </summary>
    Private twnNmField As String

    ''' <summary>
    ''' Län?
    ''' </summary>
    Private ctrySubDvsnField As String

    ''' <summary>
    ''' Land
    ''' </summary>
    Private ctryField As String

    ''' <summary>
    ''' Adressrad 1-7
    ''' </summary>
    Private adrLineField As String()

    Public Property AdrTp() As String
        Get
            Return Me.adrTpField
        End Get
        Set(value As String)
            Me.adrTpField = value
        End Set
    End Property

    Public Property Dept() As String
        Get
            Return Me.deptField
        End Get
        Set(value As String)
            Me.deptField = value
        End Set
    End Property

    Public Property SubDept() As String
        Get
            Return Me.subDeptField
        End Get
        Set(value As String)
            Me.subDeptField = value
        End Set
    End Property

    Public Property StrtNm() As String
        Get
            Return Me.strtNmField
        End Get
        Set(value As String)
            Me.strtNmField = value
        End Set
    End Property

    Public Property BldgNb() As String
        Get
            Return Me.bldgNbField
        End Get
        Set(value As String)
            Me.bldgNbField = value
        End Set
    End Property

    Public Property PstCd() As String
        Get
            Return Me.pstCdField
        End Get
        Set(value As String)
            Me.pstCdField = value
        End Set
    End Property

    Public Property TwnNm() As String
        Get
            Return Me.twnNmField
        End Get
        Set(value As String)
            Me.twnNmField = value
        End Set
    End Property

    Public Property CtrySubDvsn() As String
        Get
            Return Me.ctrySubDvsnField
        End Get
        Set(value As String)
            Me.ctrySubDvsnField = value
        End Set
    End Property

    Public Property Ctry() As String
        Get
            Return Me.ctryField
        End Get
        Set(value As String)
            Me.ctryField = value
        End Set
    End Property

    ''' <summary>
    ''' Each array item becomes its own AdrLine element, and a Nothing array writes none.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("AdrLine")> _
    Public Property AdrLine() As String()
        Get
            Return Me.adrLineField
        End Get
        Set(value As String())
            Me.adrLineField = value
        End Set
    End Property
End Class

''' <summary>
''' Contact details of the recipient, where every member is a plain string with no validation.
''' </summary>
<System.SerializableAttribute(), System.ComponentModel.DesignerCategoryAttribute("code"), System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:camt.054.001.02")> _
Public Class DocumentBkToCstmrDbtCdtNtfctnGrpHdrMsgRcptCtctDtls

    Inherits Object

    Private nmPrfxField As String

    Private nmField As String

    Private phneNbField As String

    Private mobNbField As String

    Private faxNbField As String

    Private emailAdrField As String

    Private othrField As String

    Public Property NmPrfx() As String
        Get
            Return Me.nmPrfxField
        End Get
        Set(value As String)
            Me.nmPrfxField = value
        End Set
    End Property

    Public Property Nm() As String
        Get
            Return Me.nmField
        End Get
        Set(value As String)
            Me.nmField = value
        End Set
    End Property

    Public Property PhneNb() As String
        Get
            Return Me.phneNbField
        End Get
        Set(value As String)
            Me.phneNbField = value
        End Set
    End Property

    Public Property MobNb() As String
        Get
            Return Me.mobNbField
        End Get
        Set(value As String)
            Me.mobNbField = value
        End Set
    End Property

    Public Property FaxNb() As String
        Get
            Return Me.faxNbField
        End Get
        Set(value As String)
            Me.faxNbField = value
        End Set
    End Property

    Public Property EmailAdr() As String
        Get
            Return Me.emailAdrField
        End Get
        Set(value As String)
            Me.emailAdrField = value
        End Set
    End Property

    Public Property Othr() As String
        Get
            Return Me.othrField
        End Get
        Set(value As String)
            Me.othrField = value
        End Set
    End Property
End Class

''' <summary>
''' Paging of the whole message: the page number as text and a flag marking the last page.
''' </summary>
<System.SerializableAttribute(), System.ComponentModel.DesignerCategoryAttribute("code"), System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:camt.054.001.02")> _
Public Class DocumentBkToCstmrDbtCdtNtfctnGrpHdrMsgPgntn

    Inherits Object

    Private pgNbField As String

    ''' <summary>
    ''' Boolean is a value type, so LastPgInd is always written, as false when it was never set.
    ''' </summary>
    Private lastPgIndField As Boolean

    Public Property PgNb() As String
        Get
            Return Me.pgNbField
        End Get
        Set(value As String)
            Me.pgNbField = value
        End Set
    End Property

    Public Property LastPgInd() As Boolean
        Get
            Return Me.lastPgIndField
        End Get
        Set(value As Boolean)
            Me.lastPgIndField = value
        End Set
    End Property
End Class

''' <summary>
''' Reference to the original business query this message answers: its id, message name and creation
''' time.
''' </summary>
<System.SerializableAttribute(), System.ComponentModel.DesignerCategoryAttribute("code"), System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:camt.054.001.02")> _
Public Class DocumentBkToCstmrDbtCdtNtfctnGrpHdrOrgnlBizQry

    Inherits Object

    Private msgIdField As String

    Private msgNmIdField As String

    Private creDtTmField As Date

    Public Property MsgId() As String
        Get
            Return Me.msgIdField
        End Get
        Set(value As String)
            Me.msgIdField = value
        End Set
    End Property

    Public Property MsgNmId() As String
        Get
            Return Me.msgNmIdField
        End Get
        Set(value As String)
            Me.msgNmIdField = value
        End Set
    End Property

    Public Property CreDtTm() As Date
        Get
            Return Me.creDtTmField
        End Get
        Set(value As Date)
            Me.creDtTmField = value
        End Set
    End Property
End Class

''' <summary>
''' One notification within the message, carrying account data, the reporting period, interest, a
''' transaction summary and the list of Ntry entries.
''' </summary>
<System.SerializableAttribute(), System.ComponentModel.DesignerCategoryAttribute("code"), System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:camt.054.001.02")> _
Public Class DocumentBkToCstmrDbtCdtNtfctnNtfctn

    Inherits Object

    Private idField As String

    Private ntfctnPgntnField As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtfctnPgntn

    ''' <summary>
    ''' Both sequence numbers are Decimal value types, so they are always serialized, as 0 when
    ''' never set.
    ''' </summary>
    Private elctrncSeqNbField As Decimal

    Private lglSeqNbField As Decimal

    Private creDtTmField As Date

    Private frToDtField As DocumentBkToCstmrDbtCdtNtfctnNtfctnFrToDt

    Private cpyDplctIndField As String

    ''' <summary>
    ''' Typed as Object like the recipient Id, so its XML content is not mapped to a typed class.
    ''' </summary>
    Private rptgSrcField As Object

    Private acctField As DocumentBkToCstmrDbtCdtNtfctnNtfctnAcct

    Private rltdAcctField As DocumentBkToCstmrDbtCdtNtfctnNtfctnRltdAcct

    Private intrstField As DocumentBkToCstmrDbtCdtNtfctnNtfctnIntrst

    Private txsSummryField As DocumentBkToCstmrDbtCdtNtfctnNtfctnTxsSummry

    Private ntryField() As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtry

    Private addtlNtfctnInfField As String

    Public Property Id() As String
        Get
            Return Me.idField
        End Get
        Set(value As String)
            Me.idField = value
        End Set
    End Property

    Public Property NtfctnPgntn() As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtfctnPgntn
        Get
            Return Me.ntfctnPgntnField
        End Get
        Set(value As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtfctnPgntn)
            Me.ntfctnPgntnField = value
        End Set
    End Property

    Public Property ElctrncSeqNb() As Decimal
        Get
            Return Me.elctrncSeqNbField
        End Get
        Set(value As Decimal)
            Me.elctrncSeqNbField = value
        End Set
    End Property

    Public Property LglSeqNb() As Decimal
        Get
            Return Me.lglSeqNbField
        End Get
        Set(value As Decimal)
            Me.lglSeqNbField = value
        End Set
    End Property

    Public Property CreDtTm() As Date
        Get
            Return Me.creDtTmField
        End Get
        Set(value As Date)
            Me.creDtTmField = value
        End Set
    End Property

    Public Property FrToDt() As DocumentBkToCstmrDbtCdtNtfctnNtfctnFrToDt
        Get
            Return Me.frToDtField
        End Get
        Set(value As DocumentBkToCstmrDbtCdtNtfctnNtfctnFrToDt)
            Me.frToDtField = value
        End Set
    End Property

    Public Property CpyDplctInd() As String
        Get
            Return Me.cpyDplctIndField
        End Get
        Set(value As String)
            Me.cpyDplctIndField = value
        End Set
    End Property

    Public Property RptgSrc() As Object
        Get
            Return Me.rptgSrcField
        End Get
        Set(value As Object)
            Me.rptgSrcField = value
        End Set
    End Property

    Public Property Acct() As DocumentBkToCstmrDbtCdtNtfctnNtfctnAcct
        Get
            Return Me.acctField
        End Get
        Set(value As DocumentBkToCstmrDbtCdtNtfctnNtfctnAcct)
            Me.acctField = value
        End Set
    End Property

    Public Property RltdAcct() As DocumentBkToCstmrDbtCdtNtfctnNtfctnRltdAcct
        Get
            Return Me.rltdAcctField
        End Get
        Set(value As DocumentBkToCstmrDbtCdtNtfctnNtfctnRltdAcct)
            Me.rltdAcctField = value
        End Set
    End Property

    Public Property Intrst() As DocumentBkToCstmrDbtCdtNtfctnNtfctnIntrst
        Get
            Return Me.intrstField
        End Get
        Set(value As DocumentBkToCstmrDbtCdtNtfctnNtfctnIntrst)
            Me.intrstField = value
        End Set
    End Property

    Public Property TxsSummry() As DocumentBkToCstmrDbtCdtNtfctnNtfctnTxsSummry
        Get
            Return Me.txsSummryField
        End Get
        Set(value As DocumentBkToCstmrDbtCdtNtfctnNtfctnTxsSummry)
            Me.txsSummryField = value
        End Set
    End Property

    ''' <summary>
    ''' Each entry is written as a separate Ntry element directly under Ntfctn, and a Nothing array
    ''' writes no Ntry elements.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("Ntry")> _
    Public Property Ntry() As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtry()
        Get
            Return Me.ntryField
        End Get
        Set(value As DocumentBkToCstmrDbtCdtNtfctnNtfctnNtry())
            Me.ntryField = value
        End Set
    End Property

    Public Property AddtlNtfctnInf() As String
        Get
            Return Me.addtlNtfctnInfField
        End Get
        Set(value As String)
            Me.addtlNtfctnInfField = value
        End Set
    End Property
End Class

''' <summary>
''' Paging for one notification. It has the same shape as the group-header paging class but is its
''' own type, tied to the Ntfctn element's inline type.
''' </summary>
<System.SerializableAttribute(), System.ComponentModel.DesignerCategoryAttribute("code"), System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:camt.054.001.02")> _
Public Class DocumentBkToCstmrDbtCdtNtfctnNtfctnNtfctnPgntn

    Inherits Object

    Private pgNbField As String

    Private lastPgIndField As Boolean

    Public Property PgNb() As String
        Get
            Return Me.pgNbField
        End Get
        Set(value As String)
            Me.pgNbField = value
        End Set
    End Property

    Public Property LastPgInd() As Boolean
        Get
            Return Me.lastPgIndField
        End Get
        Set(value As Boolean)
            Me.lastPgIndField = value
        End Set
    End Property
End Class

''' <summary>
''' Period covered by the notification; both ends are Date value types and so are always serialized.
''' </summary>
<System.SerializableAttribute(), System.ComponentModel.DesignerCategoryAttribute("code"), System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:camt.054.001.02")> _
Public Class DocumentBkToCstmrDbtCdtNtfctnNtfctnFrToDt

    Inherits Object

    Private frDtTmField As Date

    Private toDtTmField As Date

    Public Property FrDtTm() As Date
        Get
            Return Me.frDtTmField
        End Get
        Set(value As Date)
            Me.frDtTmField = value
        End Set
    End Property

    Public Property ToDtTm() As Date
        Get
            Return Me.toDtTmField
        End Get
        Set(value As Date)
            Me.toDtTmField = value
        End Set
    End Property
End Class

''' <summary>
''' Account the notification refers to: its identifier, type, currency, name, owner and servicer.
''' </summary>
<System.SerializableAttribute(), System.ComponentModel.DesignerCategoryAttribute("code"), System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:camt.054.001.02")> _
Public Class DocumentBkToCstmrDbtCdtNtfctnNtfctnAcct

    Inherits Object

    ''' <summary>
    ''' Id and Tp are typed as Object, so their XML content is not mapped to typed classes, while
    ''' Ccy and Nm are plain strings.
    ''' </summary>
    Private idField As Object

    Private tpField As Object

    Private ccyField As String

    Private nmField As String

    Private ownrField As DocumentBkToCstmrDbtCdtNtfctnNtfctnAcctOwnr

    Private svcrField As DocumentBkToCstmrDbtCdtNtfctnNtfctnAcctSvcr

    Public Property Id() As Object
        Get
            Return Me.idField
        End Get
        Set(value As Object)
            Me.idField = value
        End Set
    End Property

    Public Property Tp() As Object
        Get
            Return Me.tpField
        End Get
        Set(value As Object)
            Me.tpField = value
        End Set
    End Property

    Public Property Ccy() As String
        Get
            Return Me.ccyField
        End Get
        Set(value As String)
            Me.ccyField = value
        End Set
    End Property

    Public Property Nm() As String
        Get
            Return Me.nmField
        End Get
        Set(value As String)
            Me.nmField = value
        End Set
    End Property

    Public Property Ownr() As DocumentBkToCstmrDbtCdtNtfctnNtfctnAcctOwnr
        Get
            Return Me.ownrField
        End Get
        Set(value As DocumentBkToCstmrDbtCdtNtfctnNtfctnAcctOwnr)
            Me.ownrField = value
        End Set
    End Property

    Public Property Svcr() As DocumentBkToCstmrDbtCdtNtfctnNtfctnAcctSvcr
        Get
            Return Me.svcrField
        End Get
        Set(value As DocumentBkToCstmrDbtCdtNtfctnNtfctnAcctSvcr)
            Me.svcrField = value
        End Set
    End Property
End Class

#End Region
