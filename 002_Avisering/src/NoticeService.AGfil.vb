' Reads per-owner journal counters, and writes an Autogiro payment file from pending AutogiroAvier
' rows before removing the rows that were exported. SkapaAGfil selects pending rows either all at
' once or one Avi-ID at a time. For each row with a nonzero amount it writes fixed-width text
' lines: an opening 01 line whenever the sender Bankgiro changes, then one payment line for the
' row. Rows of type MM get a 25 line and other rows an 82 or 32 line, and only the Avi-IDs of the
' 82 and 32 rows are collected. The file is closed and the user is told it exists before the
' collected rows are deleted through myconn, while every read goes through DbConnection.
Imports System.IO
Partial Public Class NoticeService
    ''' <summary>
    ''' Returns the AJ counter for owner ägid: 1 when the owner row exists but AJ is NULL, the
    ''' stored value when AJ is set, and 0 (the Long default) when no owner row matches.
    ''' </summary>
    Public Function GetLastAvijournalnr(ByVal ägid As Long) As Long
        Dim sql As String = ""
        sql = "SELECT AJ FROM Fastighetsägare WHERE Fastighetsägare.[Fastighetsägare-ID]=" & ägid & ";"
        Dim rsFastighetsägare As New ADODB.Recordset
        rsFastighetsägare.Open(sql, DbConnection, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
        If rsFastighetsägare.EOF = False Then
            GetLastAvijournalnr = 1
            If rsFastighetsägare.Fields("AJ").Value Is System.DBNull.Value = False Then GetLastAvijournalnr = rsFastighetsägare.Fields("AJ").Value
        End If
        rsFastighetsägare.Close()
        rsFastighetsägare = Nothing
    End Function
    ''' <summary>
    ''' Same pattern as GetLastAvijournalnr, on the IJ column: 0 when no owner row matches, 1 for a
    ''' NULL IJ, otherwise the stored value.
    ''' </summary>
    Public Function GetLastInbjournalnr(ByVal ägid As Long) As Long
        Dim sql As String = ""
        sql = "SELECT IJ FROM Fastighetsägare WHERE Fastighetsägare.[Fastighetsägare-ID]=" & ägid & ";"
        Dim rsFastighetsägare As New ADODB.Recordset
        rsFastighetsägare.Open(sql, DbConnection, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
        If rsFastighetsägare.EOF = False Then
            GetLastInbjournalnr = 1
            If rsFastighetsägare.Fields("IJ").Value Is System.DBNull.Value = False Then GetLastInbjournalnr = rsFastighetsägare.Fields("IJ").Value
        End If
        rsFastighetsägare.Close()
        rsFastighetsägare = Nothing
    End Function
    ''' <summary>
    ''' Writes the file at path fil in ISO-8859-15, replacing any existing file. With sqor Nothing,
    ''' every pending row not of type M is exported; otherwise only the Avi-IDs listed in sqor are
    ''' exported, and each entry must convert to Long. Returns True once the file is written and the
    ''' exported 82/32 rows are deleted, and False after any exception, which is also shown in a
    ''' message box.
    ''' </summary>
    Public Function SkapaAGfil(ByVal fil As String, Optional ByVal sqor As ArrayList = Nothing) As Boolean
        Dim sql As String = ""
        Dim rs As ADODB.Recordset
        Dim strBankgiro As String = ""
        ' CR LF is used only to break lines in the message boxes; lines in the file end through
        ' WriteLine.
        Dim nyrad As String = Chr(13) & Chr(10)
        ' Holds the Bankgiro of the last opening record. It starts empty, so the first row with a
        ' Bankgiro writes an opening record. It is kept across all rows and all sqor iterations,
        ' so a run of equal Bankgiro values shares one opening record.
        Dim strAvsändare As String = ""
        Dim medgift As String = ""
        Dim belopp As String = ""
        Dim betnr As String = ""
        ' Avi-IDs of rows written as 82 or 32 lines. These, and only these, are deleted once the
        ' file is done; MM rows and zero-amount rows are never added.
        Dim colAviSQor As New Collection
        ' The writer is opened before the Try so the Catch can close it; passing False overwrites
        ' an existing file.
        Dim objWriter As New System.IO.StreamWriter(fil, False, System.Text.Encoding.GetEncoding("ISO-8859-15"))
        Dim strAG As String = ""
        Dim strBG As String = ""
        Dim strAvinummer As String
        Try
            If sqor Is Nothing Then
                sql = "SELECT Fastigheter.Bankgiro, Fastighetsägare.[Fastighetsägare-ID], Fastighetsägare.KundnrAG, Hyresgäster.[Hyresgäst-ID], Autogiro.betnr, AutogiroAvier.[Avi-ID], AutogiroAvier.Belopp, AutogiroAvier.Dag, AutogiroAvier.Typ, Avier.Avinummer"
                sql = sql & " FROM ((((((AutogiroAvier INNER JOIN Avier ON AutogiroAvier.[Avi-ID] = Avier.[Avi-ID]) INNER JOIN Avtal ON Avier.[Avtals-ID] = Avtal.[Avtals-ID]) INNER JOIN Hyresobjekt ON Avtal.[Hyresobjekt-ID] = Hyresobjekt.[HyresObjekt-ID]) INNER JOIN Fastigheter ON Hyresobjekt.[Fastighets-ID] = Fastigheter.[Fastighets-ID]) INNER JOIN Fastighetsägare ON Fastigheter.[Fastighetsägare-ID] = Fastighetsägare.[Fastighetsägare-ID]) INNER JOIN Hyresgäster ON Avtal.[SOLRANIA] = Hyresgäster.[Hyresgäst-ID]) INNER JOIN Autogiro ON Hyresgäster.[Hyresgäst-ID] = Autogiro.[Hyresgäst-ID]"
                sql = sql & " WHERE AutogiroAvier.Typ <>'M'"
                ' Sorting by Bankgiro keeps each sender's rows together, so the strAvsändare check
                ' fires once per Bankgiro. A change of owner under the same Bankgiro writes no new
                ' opening record, so the header carries the KundnrAG of the first row in that run.
                sql = sql & " ORDER BY Fastigheter.Bankgiro, Fastighetsägare.[Fastighetsägare-ID];"
                rs = New ADODB.Recordset
                rs.Open(sql, DbConnection, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                ' Each row yields at most one opening record plus one payment line.
                Do While rs.EOF = False
                    strAG = rs.Fields("KundnrAG").Value
                    ' KundnrAG is left-padded with zeros to six characters, e.g. 1234 becomes
                    ' 001234, and longer values pass unchanged. It is read on every row but
                    ' written only when an opening record is due.
                    If strAG.Length < 6 Then
                        For i As Integer = 6 - strAG.Length To 1 Step -1
                            strAG = "0" & strAG
                        Next
                    End If
                    ' A zero amount produces no line and is never collected for deletion, so that
                    ' row stays in AutogiroAvier.
                    If rs.Fields("Belopp").Value <> 0 Then
                        If strAvsändare <> rs.Fields("Bankgiro").Value Then
                            strAvsändare = rs.Fields("Bankgiro").Value
                            strBG = strAvsändare
                            ' The Bankgiro loses its hyphen and is zero-padded to ten digits, e.g.
                            ' 123-4567 becomes 1234567 and then 0001234567. Remove drops only the
                            ' first hyphen, while the sqor path uses Replace and drops all of
                            ' them.
                            If strBG.IndexOf("-") > -1 Then
                                Dim i As Integer = strBG.Length
                                strBG = strBG.Remove(strBG.IndexOf("-"), 1)
                                If strBG.Length < 10 Then
                                    For j As Integer = 10 - strBG.Length To 1 Step -1
                                        strBG = "0" & strBG
                                    Next
                                End If
                            Else
                                If strBG.Length < 10 Then
                                    For j As Integer = 10 - strBG.Length To 1 Step -1
                                        strBG = "0" & strBG
                                    Next
                                End If
                            End If
                            ' The opening record is 01, the date, AUTOGIRO, 44 spaces, the
                            ' six-digit customer number, the ten-digit Bankgiro and two spaces: 80
                            ' characters when the padded fields keep their widths.
                            objWriter.Write("01")
                            ' Today's date as yyyyMMdd, whatever the culture's short date pattern.
                            objWriter.Write(Date.Now.ToString("yyyyMMdd", System.Globalization.CultureInfo.InvariantCulture))
                            objWriter.Write("AUTOGIRO")
                            objWriter.Write("                                            ")
                            objWriter.Write(strAG)
                            objWriter.Write(strBG)
                            objWriter.WriteLine("  ")
                        End If
                        ' An MM row becomes a 25 line that always carries a positive amount,
                        ' whatever the sign of Belopp.
                        If rs.Fields("Typ").Value = "MM" Then
                            medgift = rs.Fields("Belopp").Value
                            ' medgift is a String, so the comparison and the negation rely on
                            ' Visual Basic's implicit numeric conversion; -250 comes back as the
                            ' text 250.
                            If medgift < 0 Then medgift = medgift * -1
                            objWriter.Write("25")
                            objWriter.Write(strBG)
                            ' A NULL betnr falls back to the tenant ID. Either value is
                            ' zero-padded to 16, e.g. 4711 becomes 0000000000004711, and longer
                            ' values are written unchanged.
                            If rs.Fields("betnr").Value Is System.DBNull.Value = False Then
                                betnr = rs.Fields("betnr").Value
                            Else
                                betnr = rs.Fields("Hyresgäst-ID").Value
                            End If
                            If betnr.Length < 16 Then
                                For i As Integer = 16 - betnr.Length To 1 Step -1
                                    betnr = "0" & betnr
                                Next
                            End If
                            objWriter.Write(betnr)
                            ' Dag is written as the field's own text, without padding.
                            objWriter.Write(rs.Fields("Dag").Value)
                            objWriter.Write("0")
                            objWriter.Write("   ")
                            objWriter.Write(" ")
                            ' The same betnr is read and padded again for its second position in
                            ' the 25 line. The sqor path writes the already padded value instead,
                            ' which gives the same text.
                            If rs.Fields("betnr").Value Is System.DBNull.Value = False Then
                                betnr = rs.Fields("betnr").Value
                            Else
                                betnr = rs.Fields("Hyresgäst-ID").Value
                            End If
                            If betnr.Length < 16 Then
                                For i As Integer = 16 - betnr.Length To 1 Step -1
                                    betnr = "0" & betnr
                                Next
                            End If
                            objWriter.Write(betnr)
                            ' The amount is held in öre and padded with zeros to 12 digits, e.g.
                            ' 1500 becomes 000000150000 and 1500,50 becomes 000000150050.
                            medgift = CStr(CLng(Math.Round(CDec(medgift) * 100, MidpointRounding.AwayFromZero)))
                            If medgift.Length < 12 Then
                                For i As Integer = 12 - medgift.Length To 1 Step -1
                                    medgift = "0" & medgift
                                Next
                            End If
                            objWriter.Write(medgift)
                            objWriter.Write("82")
                            objWriter.Write("        ")
                            ' Avinummer is right-padded with spaces to 16, unlike the numeric
                            ' fields, which are zero-padded on the left.
                            strAvinummer = rs.Fields("Avinummer").Value
                            If strAvinummer.Length < 16 Then
                                For i As Integer = 16 - strAvinummer.Length To 1 Step -1
                                    strAvinummer = strAvinummer & " "
                                Next
                            End If
                            objWriter.Write(strAvinummer)
                            objWriter.WriteLine("        ")
                        Else
                            ' A positive amount gives an 82 line with Dag after the code. A
                            ' negative amount gives a 32 line with eight spaces where the 82 line
                            ' has Dag, and its amount is negated so the written value is positive.
                            If rs.Fields("Belopp").Value > 0 Then
                                objWriter.Write("82")
                                objWriter.Write(rs.Fields("Dag").Value)
                                medgift = rs.Fields("Belopp").Value
                            ElseIf rs.Fields("Belopp").Value < 0 Then
                                objWriter.Write("32")
                                objWriter.Write("        ")
                                medgift = -1 * rs.Fields("Belopp").Value
                            End If
                            ' Avi-IDs are collected only at this point, so only 82 and 32 rows are
                            ' deleted after the file is finished.
                            colAviSQor.Add(rs.Fields("Avi-ID").Value)
                            objWriter.Write("0")
                            objWriter.Write("   ")
                            objWriter.Write(" ")
                            If rs.Fields("betnr").Value Is System.DBNull.Value = False Then
                                betnr = rs.Fields("betnr").Value
                            Else
                                betnr = rs.Fields("Hyresgäst-ID").Value
                            End If
                            If betnr.Length < 16 Then
                                For i As Integer = 16 - betnr.Length To 1 Step -1
                                    betnr = "0" & betnr
                                Next
                            End If
                            objWriter.Write(betnr)
                            ' This is the same öre conversion as for MM lines, rounding away from
                            ' zero: an amount of 12,345 gives 1234,5 and becomes 1235, padded to
                            ' 000000001235.
                            medgift = CStr(CLng(Math.Round(CDec(medgift) * 100, MidpointRounding.AwayFromZero)))
                            If medgift.Length < 12 Then
                                For i As Integer = 12 - medgift.Length To 1 Step -1
                                    medgift = "0" & medgift
                                Next
                            End If
                            objWriter.Write(medgift)
                            ' The 82/32 line carries the sender Bankgiro after the amount, whereas
                            ' the 25 line has it right after the record code.
                            objWriter.Write(strBG)
                            strAvinummer = rs.Fields("Avinummer").Value
                            If strAvinummer.Length < 16 Then
                                For i As Integer = 16 - strAvinummer.Length To 1 Step -1
                                    strAvinummer = strAvinummer & " "
                                Next
                            End If
                            objWriter.Write(strAvinummer)
                            ' With padded fields at their widths, the 32 line comes to 80
                            ' characters, and the 82 line is 72 characters plus the length of Dag.
                            objWriter.WriteLine("           ")
                        End If
                    End If
                    rs.MoveNext()
                Loop
                rs.Close()
            Else
                ' One query runs per listed Avi-ID. strAvsändare is not reset between them, so the
                ' order of sqor decides how many opening records appear: IDs with the same
                ' Bankgiro that come back to back share one.
                For Each lngAvi As Long In sqor
                    sql = "SELECT Fastigheter.Bankgiro, Fastighetsägare.[Fastighetsägare-ID], Fastighetsägare.KundnrAG, Fastighetsägare.ändraagffdatum, Hyresgäster.[Hyresgäst-ID], Autogiro.betnr, AutogiroAvier.[Avi-ID], AutogiroAvier.Belopp, AutogiroAvier.Dag, AutogiroAvier.Typ, Avier.Avinummer"
                    sql = sql & " FROM ((((((AutogiroAvier INNER JOIN Avier ON AutogiroAvier.[Avi-ID] = Avier.[Avi-ID]) INNER JOIN Avtal ON Avier.[Avtals-ID] = Avtal.[Avtals-ID]) INNER JOIN Hyresobjekt ON Avtal.[Hyresobjekt-ID] = Hyresobjekt.[HyresObjekt-ID]) INNER JOIN Fastigheter ON Hyresobjekt.[Fastighets-ID] = Fastigheter.[Fastighets-ID]) INNER JOIN Fastighetsägare ON Fastigheter.[Fastighetsägare-ID] = Fastighetsägare.[Fastighetsägare-ID]) INNER JOIN Hyresgäster ON Avtal.[SOLRANIA] = Hyresgäster.[Hyresgäst-ID]) INNER JOIN Autogiro ON Hyresgäster.[Hyresgäst-ID] = Autogiro.[Hyresgäst-ID]"
                    sql = sql & " WHERE AutogiroAvier.[Avi-ID] = " & lngAvi & " AND AutogiroAvier.Typ <>'M'"
                    ' This ordering only affects the rows returned for a single Avi-ID, not the
                    ' order across sqor entries.
                    sql = sql & " ORDER BY Fastigheter.Bankgiro, AutogiroAvier.Dag;"
                    rs = New ADODB.Recordset
                    rs.Open(sql, DbConnection, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                    Do While rs.EOF = False
                        strAG = rs.Fields("KundnrAG").Value
                        If strAG.Length < 6 Then
                            For i As Integer = 6 - strAG.Length To 1 Step -1
                                strAG = "0" & strAG
                            Next
                        End If
                        If rs.Fields("Belopp").Value <> 0 Then
                            If strAvsändare <> rs.Fields("Bankgiro").Value Then
                                strAvsändare = rs.Fields("Bankgiro").Value
                                strBG = strAvsändare
                                If strBG.IndexOf("-") > -1 Then
                                    Dim i As Integer = strBG.Length
                                    strBG = strBG.Replace("-", "")
                                    If strBG.Length < 10 Then
                                        For j As Integer = 10 - strBG.Length To 1 Step -1
                                            strBG = "0" & strBG
                                        Next
                                    End If
                                Else
                                    If strBG.Length < 10 Then
                                        For j As Integer = 10 - strBG.Length To 1 Step -1
                                            strBG = "0" & strBG
                                        Next
                                    End If
                                End If
                                objWriter.Write("01")
                                objWriter.Write(Date.Now.ToString("yyyyMMdd", System.Globalization.CultureInfo.InvariantCulture))
                                objWriter.Write("AUTOGIRO")
                                objWriter.Write("                                            ")
                                objWriter.Write(strAG)
                                objWriter.Write(strBG)
                                objWriter.WriteLine("  ")
                            End If
                            If rs.Fields("Typ").Value = "MM" Then
                                medgift = rs.Fields("Belopp").Value
                                If medgift < 0 Then medgift = medgift * -1
                                objWriter.Write("25")
                                objWriter.Write(strBG)
                                If rs.Fields("betnr").Value Is System.DBNull.Value = False Then
                                    betnr = rs.Fields("betnr").Value
                                Else
                                    betnr = rs.Fields("Hyresgäst-ID").Value
                                End If
                                If betnr.Length < 16 Then
                                    For i As Integer = 16 - betnr.Length To 1 Step -1
                                        betnr = "0" & betnr
                                    Next
                                End If
                                objWriter.Write(betnr)
                                objWriter.Write(rs.Fields("Dag").Value)
                                objWriter.Write("0")
                                objWriter.Write("   ")
                                objWriter.Write(" ")
                                ' betnr still holds the padded value from above, so the second
                                ' position needs no fresh lookup.
                                objWriter.Write(betnr)
                                medgift = CStr(CLng(Math.Round(CDec(medgift) * 100, MidpointRounding.AwayFromZero)))
                                If medgift.Length < 12 Then
                                    For i As Integer = 12 - medgift.Length To 1 Step -1
                                        medgift = "0" & medgift
                                    Next
                                End If
                                objWriter.Write(medgift)
                                objWriter.Write("82")
                                objWriter.Write("        ")
                                strAvinummer = rs.Fields("Avinummer").Value
                                If strAvinummer.Length < 16 Then
                                    For i As Integer = 16 - strAvinummer.Length To 1 Step -1
                                        strAvinummer = strAvinummer & " "
                                    Next
                                End If
                                objWriter.Write(strAvinummer)
                                objWriter.WriteLine("        ")
                            Else
                                If rs.Fields("Belopp").Value > 0 Then
                                    objWriter.Write("82")
                                    objWriter.Write(rs.Fields("Dag").Value)
                                    medgift = rs.Fields("Belopp").Value
                                ElseIf rs.Fields("Belopp").Value < 0 Then
                                    objWriter.Write("32")
                                    objWriter.Write("        ")
                                    medgift = -1 * rs.Fields("Belopp").Value
                                End If
                                colAviSQor.Add(rs.Fields("Avi-ID").Value)
                                objWriter.Write("0")
                                objWriter.Write("   ")
                                objWriter.Write(" ")
                                If rs.Fields("betnr").Value Is System.DBNull.Value = False Then
                                    betnr = rs.Fields("betnr").Value
                                Else
                                    betnr = rs.Fields("Hyresgäst-ID").Value
                                End If
                                If betnr.Length < 16 Then
                                    For i As Integer = 16 - betnr.Length To 1 Step -1
                                        betnr = "0" & betnr
                                    Next
                                End If
                                objWriter.Write(betnr)
                                medgift = CStr(CLng(Math.Round(CDec(medgift) * 100, MidpointRounding.AwayFromZero)))
                                If medgift.Length < 12 Then
                                    For i As Integer = 12 - medgift.Length To 1 Step -1
                                        medgift = "0" & medgift
                                    Next
                                End If
                                objWriter.Write(medgift)
                                objWriter.Write(strBG)
                                strAvinummer = rs.Fields("Avinummer").Value
                                If strAvinummer.Length < 16 Then
                                    For i As Integer = 16 - strAvinummer.Length To 1 Step -1
                                        strAvinummer = strAvinummer & " "
                                    Next
                                End If
                                objWriter.Write(strAvinummer)
                                objWriter.WriteLine("           ")
                            End If
                        End If
                        rs.MoveNext()
                    Loop
                    rs.Close()
                Next
            End If

            ' The writer is closed before any deletion, so the file is complete on disk before
            ' rows leave AutogiroAvier.
            objWriter.Close()
            MsgBox("Filen för betalningsunderlag är skapad och heter:" & nyrad & nyrad & fil, MsgBoxStyle.Information, "Klart")
            ' Each collected row is reopened on myconn and deleted, and an ID that no longer
            ' matches a row is skipped. An exception here goes to the Catch, which returns False
            ' even though the file and the success message already exist and earlier rows may
            ' already be gone.
            For Each lngAviID As Long In colAviSQor
                sql = "SELECT * FROM AutogiroAvier WHERE [Avi-ID] = " & lngAviID & ";"
                rs = New ADODB.Recordset
                rs.Open(sql, myconn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                If rs.EOF = False Then
                    rs.Delete()
                End If
                rs.Close()
                rs = Nothing
            Next
            SkapaAGfil = True
        Catch ex As Exception
            ' Closes the partly written file, which stays on disk. Calling Close on a writer
            ' already closed at the end of the Try does nothing more.
            objWriter.Close()
            MsgBox("Ett fel uppstod när fil för betalningsunderlag skulle skapas." & nyrad & nyrad & "Beskrivning: " & ex.Message, MsgBoxStyle.Critical, "Fel")
            SkapaAGfil = False
        End Try
    End Function
End Class
