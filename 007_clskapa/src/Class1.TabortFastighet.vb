' Both functions delete records in cascade through the class's ADODB connection Conn.
' TabortFastighet removes a property with everything under it, and TabortAvtal removes one
' agreement with its dependent rows. Each walks parent rows with recordsets opened dynamic and
' optimistic, and clears child tables with DELETE statements or Recordset.Delete before deleting
' the parent row. Invoice file paths are gathered in a list during the walk and removed from disk
' only after the database loops finish. TabortFastighet confirms twice with message boxes and
' shows errors to the user; TabortAvtal works silently inside a connection transaction.
Imports System.IO
Imports System.Data.OleDb
Imports System.Runtime.InteropServices.Marshal
Imports System.Drawing.Printing
Imports cl_skapa.clkoder
Imports ADODB

Partial Public Class Class1

    ''' <summary>
    ''' Only id.Nr, id.Namn and id.ID are read, so passing by reference changes nothing for the
    ''' caller. Deletion order per property: addresses, documents, measures tied to the property,
    ''' then each rental object with its measures, agreements, invoices and invoice rows, then the
    ''' property row itself.
    ''' </summary>
    Public Function TabortFastighet(ByRef id As Fastighet) As Boolean
        Dim NL As String = vbNewLine
        Dim sok As String = ""
        Dim ttext As String = ""
        Dim res As MsgBoxResult
        ttext = "Vill Ni verkligen ta bort fastigheten?" & NL & NL & id.Nr & ", " & id.Namn

        ' 36 is MsgBoxStyle.Question (32) plus MsgBoxStyle.YesNo (4), the same style the second
        ' prompt builds by name.
        res = MsgBox(ttext, 36, "Ta bort")

        ' Answering No here reaches the Return False at the end of the outer If.
        If res = MsgBoxResult.Yes Then
            ttext = "Om man tar bort en fastighet, kommer följande också raderas:" & NL & NL
            ttext = ttext & "Alla HYRESOBJEKT kopplade till fastigheten." & NL
            ttext = ttext & "Alla AVTAL kopplade till hyresobjekten." & NL
            ttext = ttext & "Alla AVIER kopplade till avtalen." & NL & NL

            ttext = ttext & "Vill Ni ta bort fastigheten?."

            res = MsgBox(ttext, MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Ta bort")

            ' Answering No to this second prompt leaves the function without a Return, so it
            ' yields the Boolean default, False.
            If res = MsgBoxResult.Yes Then
                ' No transaction is opened in this function, so rows deleted before an exception
                ' stay deleted when False is returned.
                Try
                    Dim rs1 As ADODB.Recordset
                    Dim rs2 As ADODB.Recordset
                    Dim rs3 As ADODB.Recordset
                    Dim rs4 As ADODB.Recordset
                    ' Holds the non-null file paths of deleted invoices, so those files are
                    ' removed only after every row has been processed without an exception.
                    Dim temparray As New ArrayList
                    ' If no row matches id.ID, the loop below never runs and the function still
                    ' returns True.
                    sok = "SELECT * FROM Fastigheter WHERE [Fastighets-ID] = " & id.ID & ";"
                    rs1 = New ADODB.Recordset
                    rs1.Open(sok, Conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                    While rs1.EOF = False
                        Conn.Execute("DELETE FROM FastighetsAdresser WHERE ([Fastighets-ID] = " & rs1.Fields("Fastighets-ID").Value & ")")

                        ' Filters on id.ID, which equals the Fastighets-ID of the current rs1 row
                        ' because rs1 was selected by that value.
                        sok = "SELECT * FROM Dokument WHERE [Fastighets-ID] = " & id.ID & ";"
                        rs3 = New ADODB.Recordset
                        rs3.Open(sok, Conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                        While rs3.EOF = False
                            Try
                                ' The inner Try lets a missing or locked file be skipped, and the
                                ' document row is deleted either way. These files go immediately,
                                ' not through temparray.
                                If System.IO.File.Exists(rs3.Fields("filpath").Value) = True Then
                                    System.IO.File.Delete(rs3.Fields("filpath").Value)
                                End If
                            Catch ex As Exception
                                'om filn är bortflyttad så knita vidare.
                            End Try
                            ' The argument 1 is adAffectCurrent, so only the current row is
                            ' deleted; MoveNext then steps past it.
                            rs3.Delete(1)
                            rs3.MoveNext()
                        End While
                        rs3.Close()
                        rs3 = Nothing
                        'BEGIN måste radera åtgärder kopplade till fastighet
                        Conn.Execute("DELETE FROM Åtgärder WHERE ([fa] = " & rs1.Fields("Fastighets-ID").Value & ")")
                        'END
                        sok = "SELECT * FROM Hyresobjekt WHERE [Fastighets-ID] = " & rs1.Fields("Fastighets-ID").Value & ";"
                        rs2 = New ADODB.Recordset
                        rs2.Open(sok, Conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                        ' Each rental object of the property is emptied of its measures and
                        ' agreements before it is itself deleted.
                        While rs2.EOF = False
                            'BEGIN måste radera åtgärder kopplade till hyresobjekt
                            Conn.Execute("DELETE FROM Åtgärder WHERE ([ho] = " & rs2.Fields("Hyresobjekt-ID").Value & ")")
                            'END

                            sok = "SELECT * FROM Avtal WHERE [Hyresobjekt-ID] = " & rs2.Fields("Hyresobjekt-ID").Value & ";"
                            rs4 = New ADODB.Recordset
                            rs4.Open(sok, Conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                            While rs4.EOF = False
                                ' Agreement rows and additions are cleared before the agreement
                                ' row is removed further down.
                                Conn.Execute("DELETE FROM Avtalsrader WHERE ([Avtals-ID] = " & rs4.Fields("Avtals-ID").Value & ")")
                                Conn.Execute("DELETE FROM Tillägg WHERE ([Avtals-ID] = " & rs4.Fields("Avtals-ID").Value & ")")
                                ' Co-invoicing links are removed from both columns, so the link
                                ' disappears whichever side this agreement was on.
                                Conn.Execute("DELETE FROM Samaviserat WHERE ([Avtals-ID1] = " & rs4.Fields("Avtals-ID").Value & ")")
                                Conn.Execute("DELETE FROM Samaviserat WHERE ([Avtals-ID2] = " & rs4.Fields("Avtals-ID").Value & ")")

                                sok = "SELECT * FROM Avier WHERE [Avtals-ID] = " & rs4.Fields("Avtals-ID").Value & ";"
                                rs3 = New ADODB.Recordset
                                rs3.Open(sok, Conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)

                                While rs3.EOF = False
                                    Conn.Execute("DELETE FROM Avirader WHERE ([Avi-ID] = " & rs3.Fields("Avi-ID").Value & ")")
                                    ' Invoices without a stored file are skipped, so temparray
                                    ' holds only real paths.
                                    If rs3.Fields("fil").Value IsNot DBNull.Value Then
                                        temparray.Add(rs3.Fields("fil").Value)
                                    End If
                                    rs3.Delete(1)
                                    rs3.MoveNext()
                                End While
                                rs3.Close()

                                ' The agreement is deleted only after all of its invoices are
                                ' gone.
                                rs4.Delete(1)
                                rs4.MoveNext()
                            End While
                            rs4.Close()


                            rs2.Delete(1)
                            rs2.MoveNext()
                        End While
                        rs2.Close()


                        rs1.Delete(1)
                        rs1.MoveNext()
                    End While
                    rs1.Close()

                    ' Only paths that still exist are deleted. An exception here is caught below
                    ' and gives False, even though the rows are already gone.
                    If temparray.Count > 0 Then
                        For Each sink As String In temparray
                            If System.IO.File.Exists(sink) Then
                                System.IO.File.Delete(sink)
                            End If
                        Next
                    End If


                    Return True

                Catch ex As Exception
                    ' The user sees the exception text, and the caller gets False.
                    MsgBox("Fastigheten gick ej ta bort." & NL & "Ett fel uppstod. Beskrivning: " & ex.Message, MsgBoxStyle.Critical, "Fel")
                    Return False
                End Try

            Else

            End If
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Returns True when the agreement is gone or never existed, and False after any exception,
    ''' with no message shown. Every database change is inside one connection transaction.
    ''' </summary>
    Public Function TabortAvtal(avt As avtal) As Boolean
        Dim sok As String
        Dim rs1 As ADODB.Recordset
        Dim rs2 As ADODB.Recordset
        Dim rs3 As ADODB.Recordset
        Dim temparray As New ArrayList
        Try
            ' Everything up to CommitTrans can be undone by RollbackTrans in the Catch. File
            ' deletions on disk cannot be undone this way.
            Conn.BeginTrans()

            sok = "SELECT * FROM Avtal WHERE [Avtals-ID] = " & avt.ID & ";"
            rs1 = New ADODB.Recordset
            rs1.Open(sok, Conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
            ' With no matching agreement, nothing is deleted, the transaction is committed and
            ' True is returned.
            If rs1.EOF = False Then

                ' The housing-cooperative records are cleared only when both the object's category
                ' flag and the program setting are True.
                If avt.Hyresobjekt.Kategori.brf = True And progsetting.brf = True Then
                    'radera transaktioner

                    sok = "SELECT * FROM BRFTransaktioner WHERE [Hyresobjekt-ID] = " & rs1.Fields("Hyresobjekt-ID").Value
                    ' The dates are joined into the SQL as quoted text in their string form. For
                    ' an agreement running from Fromdatum to Tomdatum, every transaction of the
                    ' same rental object dated inside that span, ends included, is removed.
                    sok = sok & " AND [Datum] >= '" & rs1.Fields("Fromdatum").Value & "' AND [Datum] <= '" & rs1.Fields("Tomdatum").Value & "';"
                    rs2 = New ADODB.Recordset
                    rs2.Open(sok, Conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                    While rs2.EOF = False
                        rs2.Delete(1)
                        rs2.MoveNext()
                    End While
                    rs2.Close()
                    rs2 = Nothing

                    sok = "SELECT * FROM BRFÄgare WHERE [Hyresobjekt-ID] = " & rs1.Fields("Hyresobjekt-ID").Value
                    ' Only owner rows lying wholly inside the agreement's span are matched. A row
                    ' whose From comes before Fromdatum, or whose Tom comes after Tomdatum, is
                    ' kept.
                    sok = sok & " AND [From] >= '" & rs1.Fields("Fromdatum").Value & "' AND [Tom] <= '" & rs1.Fields("Tomdatum").Value & "';"
                    rs2 = New ADODB.Recordset
                    rs2.Open(sok, Conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                    While rs2.EOF = False
                        rs2.Delete(1)
                        rs2.MoveNext()
                    End While
                    rs2.Close()

                    ' Transfers are matched on the second agreement column only.
                    sok = "SELECT * FROM Överlåtelser WHERE [Avtals-ID2] = " & avt.ID & ";"
                    rs2 = New ADODB.Recordset
                    rs2.Open(sok, Conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                    While rs2.EOF = False
                        rs2.Delete(1)
                        rs2.MoveNext()
                    End While
                    rs2.Close()
                    rs2 = Nothing
                End If

                rs2 = Nothing
                ' Agreement rows and additions are found through the Avtals-ID read from rs1,
                ' which equals avt.ID.
                sok = "SELECT * FROM Avtalsrader WHERE [Avtals-ID] = " & rs1.Fields("Avtals-ID").Value & ";"
                rs2 = New ADODB.Recordset
                rs2.Open(sok, Conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                While rs2.EOF = False

                    rs2.Delete(1)
                    rs2.MoveNext()
                End While
                rs2.Close()
                rs2 = Nothing

                sok = "SELECT * FROM Tillägg WHERE [Avtals-ID] = " & rs1.Fields("Avtals-ID").Value & ";"
                rs2 = New ADODB.Recordset
                rs2.Open(sok, Conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                While rs2.EOF = False
                    rs2.Delete(1)
                    rs2.MoveNext()
                End While
                rs2.Close()
                rs2 = Nothing

                ' A document's file is deleted at once, so a later rollback brings the row back
                ' but not the file.
                sok = "SELECT * FROM Dokument WHERE [Avtals-ID] = " & avt.ID & ";"
                rs2 = New ADODB.Recordset
                rs2.Open(sok, Conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                While rs2.EOF = False
                    Try
                        If System.IO.File.Exists(rs2.Fields("filpath").Value) = True Then
                            System.IO.File.Delete(rs2.Fields("filpath").Value)
                        End If
                    Catch ex As Exception
                        'om filen är bortflyttad så knita vidare.
                    End Try

                    rs2.Delete(1)
                    rs2.MoveNext()
                End While
                rs2.Close()
                rs2 = Nothing

                sok = "SELECT * FROM Medboende WHERE [Avtals-ID] = " & avt.ID & ";"
                rs2 = New ADODB.Recordset
                rs2.Open(sok, Conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                While rs2.EOF = False
                    rs2.Delete(1)
                    rs2.MoveNext()
                End While
                rs2.Close()
                rs2 = Nothing

                ' Only rows that name this agreement in Avtals-ID2 are removed here.
                sok = "SELECT * FROM Samaviserat WHERE [Avtals-ID2] = " & avt.ID & ";"
                rs2 = New ADODB.Recordset
                rs2.Open(sok, Conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                While rs2.EOF = False
                    rs2.Delete(1)
                    rs2.MoveNext()
                End While
                rs2.Close()
                rs2 = Nothing

                sok = "SELECT * FROM Avier WHERE [Avtals-ID] = " & rs1.Fields("Avtals-ID").Value & ";"
                rs2 = New ADODB.Recordset
                rs2.Open(sok, Conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)

                ' For each invoice, its rows and its entries in AJ1, AJ2, AutogiroAvier and
                ' EpostAvier are cleared before the invoice itself is deleted.
                While rs2.EOF = False
                    sok = "SELECT * FROM Avirader WHERE [Avi-ID] = " & rs2.Fields("Avi-ID").Value & ";"
                    rs3 = New ADODB.Recordset
                    rs3.Open(sok, Conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                    While rs3.EOF = False
                        rs3.Delete(1)
                        rs3.MoveNext()
                    End While
                    rs3.Close()
                    rs3 = Nothing
                    Conn.Execute("DELETE FROM AJ1 WHERE [Avi-ID] = " & rs2.Fields("Avi-ID").Value)
                    Conn.Execute("DELETE FROM AJ2 WHERE [Avi-ID] = " & rs2.Fields("Avi-ID").Value)
                    Conn.Execute("DELETE FROM AutogiroAvier WHERE [Avi-ID] = " & rs2.Fields("Avi-ID").Value)
                    Conn.Execute("DELETE FROM EpostAvier WHERE [Avi-ID] = " & rs2.Fields("Avi-ID").Value)
                    ' A null file column is skipped, so only stored paths are later removed from
                    ' disk.
                    If rs2.Fields("fil").Value IsNot DBNull.Value Then
                        temparray.Add(rs2.Fields("fil").Value)
                    End If
                    rs2.Delete(1)
                    rs2.MoveNext()
                End While
                rs2.Close()
                rs2 = Nothing

                ' The agreement row goes last, after every table that refers to it has been
                ' cleared.
                rs1.Delete(1)
            End If
            rs1.Close()
            ' The files are deleted before the commit. If CommitTrans then throws, the rows are
            ' rolled back, but these files are already removed.
            If temparray.Count > 0 Then
                For Each sink As String In temparray
                    If System.IO.File.Exists(sink) Then
                        System.IO.File.Delete(sink)
                    End If
                Next
            End If

            Conn.CommitTrans()
            Return True
        Catch ex As Exception
            ' Rolls back every database delete made since BeginTrans and reports failure only
            ' through the False return value.
            Conn.RollbackTrans()
            Return False
        End Try

    End Function


End Class
