' Deletes a rental object and everything that hangs off it from the database, after two
' confirmations. All of the deletes run inside one ADO transaction on the shared Conn connection,
' and afterwards the invoice and document files that the deleted rows pointed to are removed from
' disk. TabortHO works outward from the rental object row. It first clears that object's direct
' child tables, then deletes each contract together with that contract's dependants and invoices,
' then the object's documents, and finally the object row itself before committing. File paths are
' gathered in a list during this walk and are acted on only after the commit. A small stegversion
' property also reads and writes the myver field.
Imports System.Math
Imports VB = Microsoft.VisualBasic


Imports System.Data.SqlClient
Imports cl_Help.Help_Class
Imports DevComponents.DotNetBar2
Imports System.IO
Imports DevExpress
Imports DevExpress.XtraEditors
Imports cl_skapa.ButtonXNoClose
Imports cl_skapa.Komponenter
Imports DevExpress.Utils.Menu
Imports DevExpress.Utils
Imports System.Windows.Forms

Partial Public Class Class1

    ''' <summary>
    ''' Returns True only when the transaction commits. It returns False when the user declines the
    ''' first dialog or when any database step throws. Declining the second dialog reaches End
    ''' Function without a Return, so VB returns the Boolean default, False. The id argument is only
    ''' read.
    ''' </summary>
    Function TabortHO(ByRef id As hyresobjekt) As Boolean
        Dim retval As MsgBoxResult
        Const sRbrKt As String = "Ta bort"
        ' tempstr holds a line break and is used to lay out the dialog texts and the error
        ' message.
        Dim tempstr As String = vbNewLine
        Dim SQLstr As String = ""
        Dim msg As String
        Dim hitlista1 As ADODB.Recordset
        Dim hitlista2 As ADODB.Recordset
        Dim hitlista3 As ADODB.Recordset
        Dim hitlista4 As ADODB.Recordset
        ' Collects the invoice and document file paths while the rows are deleted, so the files
        ' can be removed once the commit has succeeded.
        Dim arrFilnamn As New ArrayList()


        ' kolla att användaren vill ta bort hyresobjektet på riktigt ...
        retval = MsgBox("Vill Ni verkligen ta bort hyresobjektet?" & tempstr & tempstr & id.Namn & ", " & id.Typ.Namn, MsgBoxStyle.Question + MsgBoxStyle.YesNo, sRbrKt)
        If retval = MsgBoxResult.Yes Then
            ' bygg upp sträng som förklarar konsekvensen att hyresobjektet försvinner permanent 
            ' så att man verkligen får klart för sig vad det är man gör ...
            msg = "Om man tar bort ett hyresobjekt, kommer följande också raderas:" & tempstr & tempstr
            msg = msg & "Alla AVTAL kopplade till hyresobjektet." & tempstr
            msg = msg & "Alla KONTRAKT och KONTRAKTFÖRSLAG kopplade till hyresobjektet." & tempstr
            msg = msg & "Alla AVIER kopplade till avtalen." & tempstr & tempstr
            msg = msg & "Vill Ni ta bort hyresobjektet?."
            retval = MsgBox(msg, MsgBoxStyle.Question + MsgBoxStyle.YesNo, sRbrKt)
            ' Only a second Yes reaches the database. This second dialog spells out the cascade to
            ' contracts, proposals and invoices.
            If retval = MsgBoxResult.Yes Then
                Try
                    ' The transaction is started before any row is touched. Every Delete and
                    ' Execute below therefore belongs to it, and RollbackTrans in the Catch block
                    ' undoes all of them together.
                    Conn.BeginTrans()
                    SQLstr = "SELECT * FROM Hyresobjekt " & _
                             "WHERE [Hyresobjekt-ID] = " & id.HyresobjektID & ";"
                    hitlista1 = New ADODB.Recordset
                    ' CursorType 2 (adOpenDynamic) with LockType 3 (adLockOptimistic) gives an
                    ' updatable cursor, so rows can be removed through the recordset with Delete.
                    ' Every recordset in this function is opened the same way.
                    hitlista1.Open(SQLstr, Conn, 2, 3)
                    ' The outer query filters on the object's ID, so the loop runs once for each
                    ' row with that ID. If no row matches, nothing is deleted, the empty
                    ' transaction commits and the function still returns True.
                    While Not hitlista1.EOF
                        SQLstr = "SELECT * FROM Hyresobjektsrum " & _
                                "WHERE [Hyresobjekt-ID] = " & hitlista1.Fields("Hyresobjekt-ID").Value & ";"
                        hitlista2 = New ADODB.Recordset
                        hitlista2.Open(SQLstr, Conn, 2, 3)
                        While Not hitlista2.EOF
                            ' Delete(1) is adAffectCurrent and removes only the current row.
                            ' MoveNext then advances, and the loop repeats until EOF, so every
                            ' matching row goes.
                            hitlista2.Delete(1)
                            hitlista2.MoveNext()
                        End While
                        hitlista2.Close()
                        hitlista2 = Nothing

                        SQLstr = "SELECT * FROM Hyresobjektsutrustning " & _
                                "WHERE [Hyresobjekt-ID] = " & hitlista1.Fields("Hyresobjekt-ID").Value & ";"
                        hitlista2 = New ADODB.Recordset
                        hitlista2.Open(SQLstr, Conn, 2, 3)
                        While Not hitlista2.EOF
                            hitlista2.Delete(1)
                            hitlista2.MoveNext()
                        End While
                        hitlista2.Close()
                        hitlista2 = Nothing

                        SQLstr = "SELECT * FROM Hyresobjektrumsdelar " & _
                                "WHERE [Hyresobjekt-ID] = " & hitlista1.Fields("Hyresobjekt-ID").Value & ";"
                        hitlista2 = New ADODB.Recordset
                        hitlista2.Open(SQLstr, Conn, 2, 3)
                        While Not hitlista2.EOF
                            hitlista2.Delete(1)
                            hitlista2.MoveNext()
                        End While
                        hitlista2.Close()
                        hitlista2 = Nothing

                        SQLstr = "SELECT * FROM Nycklar " & _
                                "WHERE [Hyresobjekt-ID] = " & hitlista1.Fields("Hyresobjekt-ID").Value & ";"
                        hitlista2 = New ADODB.Recordset
                        hitlista2.Open(SQLstr, Conn, 2, 3)
                        While Not hitlista2.EOF
                            hitlista2.Delete(1)
                            hitlista2.MoveNext()
                        End While
                        hitlista2.Close()
                        hitlista2 = Nothing

                        SQLstr = "SELECT * FROM Planeradeåtgärder " & _
                                "WHERE [Hyresobjekt-ID] = " & hitlista1.Fields("Hyresobjekt-ID").Value & ";"
                        hitlista2 = New ADODB.Recordset
                        hitlista2.Open(SQLstr, Conn, 2, 3)
                        While Not hitlista2.EOF
                            hitlista2.Delete(1)
                            hitlista2.MoveNext()
                        End While
                        hitlista2.Close()
                        hitlista2 = Nothing

                        SQLstr = "SELECT * FROM Andelstal " & _
                                "WHERE [Hyresobjekt-ID] = " & hitlista1.Fields("Hyresobjekt-ID").Value & ";"
                        hitlista2 = New ADODB.Recordset
                        hitlista2.Open(SQLstr, Conn, 2, 3)
                        While Not hitlista2.EOF
                            hitlista2.Delete(1)
                            hitlista2.MoveNext()
                        End While
                        hitlista2.Close()
                        hitlista2 = Nothing

                        ' Åtgärder is linked to the rental object through its ho column rather
                        ' than Hyresobjekt-ID, but it is cleared the same way.
                        SQLstr = "SELECT * FROM Åtgärder " & _
                            "WHERE [ho] = " & hitlista1.Fields("Hyresobjekt-ID").Value & ";"
                        hitlista2 = New ADODB.Recordset
                        hitlista2.Open(SQLstr, Conn, 2, 3)
                        While Not hitlista2.EOF
                            hitlista2.Delete(1)
                            hitlista2.MoveNext()
                        End While
                        hitlista2.Close()

                        ' Contracts are handled after the object's direct child tables. For each
                        ' contract, its Avtalsrader, Medboende, Andrahand and Tillägg rows are
                        ' cleared first, then its invoices, and only then the contract row itself.
                        SQLstr = "SELECT * FROM Avtal WHERE [Hyresobjekt-ID] = " & hitlista1.Fields("Hyresobjekt-ID").Value & ";"
                        hitlista4 = New ADODB.Recordset
                        hitlista4.Open(SQLstr, Conn, 2, 3)
                        While Not hitlista4.EOF
                            SQLstr = "SELECT * FROM Avtalsrader " & _
                                    "WHERE [Avtals-ID] = " & hitlista4.Fields("Avtals-ID").Value & ";"
                            hitlista2 = New ADODB.Recordset
                            hitlista2.Open(SQLstr, Conn, 2, 3)
                            While Not hitlista2.EOF
                                hitlista2.Delete(1)
                                hitlista2.MoveNext()
                            End While
                            hitlista2.Close()
                            hitlista2 = Nothing

                            SQLstr = "SELECT * FROM Medboende " & _
                                    "WHERE [Avtals-ID] = " & hitlista4.Fields("Avtals-ID").Value & ";"
                            hitlista2 = New ADODB.Recordset
                            hitlista2.Open(SQLstr, Conn, 2, 3)
                            While Not hitlista2.EOF
                                hitlista2.Delete(1)
                                hitlista2.MoveNext()
                            End While
                            hitlista2.Close()
                            hitlista2 = Nothing

                            SQLstr = "SELECT * FROM Andrahand " & _
                                    "WHERE [Avtals-ID] = " & hitlista4.Fields("Avtals-ID").Value & ";"
                            hitlista2 = New ADODB.Recordset
                            hitlista2.Open(SQLstr, Conn, 2, 3)
                            While Not hitlista2.EOF
                                hitlista2.Delete(1)
                                hitlista2.MoveNext()
                            End While
                            hitlista2.Close()
                            hitlista2 = Nothing

                            SQLstr = "SELECT * FROM Tillägg " & _
                                    "WHERE [Avtals-ID] = " & hitlista4.Fields("Avtals-ID").Value & ";"
                            hitlista2 = New ADODB.Recordset
                            hitlista2.Open(SQLstr, Conn, 2, 3)
                            While Not hitlista2.EOF
                                hitlista2.Delete(1)
                                hitlista2.MoveNext()
                            End While
                            hitlista2.Close()
                            hitlista2 = Nothing

                            'radera aviner och avirader
                            SQLstr = "SELECT * FROM Avier " & _
                                    "WHERE [Avtals-ID] = " & hitlista4.Fields("Avtals-ID").Value & ";"
                            ' Each invoice is taken apart in the same way. Its Avirader rows are
                            ' removed through a third recordset, and its AJ1, AJ2, AutogiroAvier
                            ' and EpostAvier rows are removed by Avi-ID with direct DELETE
                            ' statements. The NorLgh rows are matched on the invoice's Avinummer
                            ' instead of its ID.
                            hitlista2 = New ADODB.Recordset
                            hitlista2.Open(SQLstr, Conn, 2, 3)
                            While Not hitlista2.EOF
                                SQLstr = "SELECT * FROM Avirader " & _
                                    "WHERE [Avi-ID] = " & hitlista2.Fields("Avi-ID").Value & ";"
                                hitlista3 = New ADODB.Recordset
                                hitlista3.Open(SQLstr, Conn, 2, 3)
                                While Not hitlista3.EOF
                                    hitlista3.Delete(1)
                                    hitlista3.MoveNext()
                                End While
                                hitlista3.Close()
                                hitlista3 = Nothing

                                'AJ1_Rader
                                Conn.Execute("DELETE FROM AJ1 WHERE [Avi-ID] = " & hitlista2.Fields("Avi-ID").Value)
                                'AJ2_Rader
                                Conn.Execute("DELETE FROM AJ2 WHERE [Avi-ID] = " & hitlista2.Fields("Avi-ID").Value)
                                'AutogiroAvier
                                Conn.Execute("DELETE FROM AutogiroAvier WHERE [Avi-ID] = " & hitlista2.Fields("Avi-ID").Value)
                                'EpostAvier
                                Conn.Execute("DELETE FROM EpostAvier WHERE [Avi-ID] = " & hitlista2.Fields("Avi-ID").Value)
                                'NorLgh
                                Conn.Execute("DELETE FROM NorLgh WHERE [Avinummer] = " & hitlista2.Fields("Avinummer").Value)

                                ' The file path is read while the invoice row is still current,
                                ' before it is deleted below. A DBNull value means the invoice has
                                ' no file, so nothing is queued.
                                If Not hitlista2.Fields("fil").Value Is System.DBNull.Value Then
                                    arrFilnamn.Add(hitlista2.Fields("fil").Value)
                                End If

                                hitlista2.Delete(1)
                                hitlista2.MoveNext()
                            End While

                            hitlista2.Close()
                            hitlista2 = Nothing

                            ' The contract is deleted after its rows, co-tenants, sublets,
                            ' add-ons and invoices.
                            hitlista4.Delete(1)
                            hitlista4.MoveNext()
                        End While
                        hitlista4.Close()

                        ' Documents are selected by id.HyresobjektID. This equals the outer row's
                        ' ID because the outer query filters on that value.
                        SQLstr = "SELECT * FROM Dokument " & _
                                "WHERE [Hyresobjekt-ID] = " & id.HyresobjektID & ";"
                        hitlista2 = New ADODB.Recordset
                        hitlista2.Open(SQLstr, Conn, 2, 3)
                        While Not hitlista2.EOF
                            ' A failure while reading filpath is swallowed. The Dokument row is
                            ' still deleted, just without its file being queued for removal.
                            Try
                                ' The file path is collected here and the file is removed after
                                ' the commit; the Dokument row is deleted in the transaction.
                                If Not hitlista2.Fields("filpath").Value Is System.DBNull.Value Then
                                    arrFilnamn.Add(hitlista2.Fields("filpath").Value)
                                End If
                            Catch ex As Exception
                            End Try
                            hitlista2.Delete(1)
                            hitlista2.MoveNext()
                        End While
                        hitlista2.Close()
                        hitlista2 = Nothing

                        ' The rental object row goes last, once every row in the tables above that
                        ' refers to it has been removed.
                        hitlista1.Delete(1)
                        hitlista1.MoveNext()
                    End While
                    hitlista1.Close()

                    ' If the commit itself throws, control goes to the Catch block, and nothing
                    ' has been removed from disk yet.
                    Conn.CommitTrans()

                    ' Invoice and document files are deleted only after the commit, so a rollback
                    ' never leaves rows whose files are already gone.
                    If arrFilnamn.Count > 0 Then
                        ' Each path is handled on its own. For example, two invoices with files
                        ' and one document give three entries. A path that no longer exists is
                        ' skipped by File.Exists, and an error on one file is swallowed so the
                        ' loop moves on. The function returns True whatever happens to the files.
                        For Each fil As String In arrFilnamn
                            Try
                                If File.Exists(fil) Then
                                    File.Delete(fil)
                                End If
                            Catch exFil As Exception
                            End Try
                        Next
                    End If

                    Return True
                Catch ex As Exception
                    ' The rollback comes first, and then any recordset still open is closed. State
                    ' 0 is adStateClosed. The Nothing checks cover recordsets that were never
                    ' created before the failure.
                    Conn.RollbackTrans()
                    If hitlista3 IsNot Nothing AndAlso hitlista3.State <> 0 Then hitlista3.Close()
                    If hitlista2 IsNot Nothing AndAlso hitlista2.State <> 0 Then hitlista2.Close()
                    If hitlista4 IsNot Nothing AndAlso hitlista4.State <> 0 Then hitlista4.Close()
                    If hitlista1 IsNot Nothing AndAlso hitlista1.State <> 0 Then hitlista1.Close()
                    ' The exception text is shown to the user, and False tells the caller the
                    ' object was not removed.
                    MsgBox("Hyresobjektet gick ej ta bort." & tempstr & "Ett fel uppstod. Beskrivning: " & ex.Message, MsgBoxStyle.Critical, "Fel")
                    Return False
                End Try
            Else
                ' om användaren inte vill ta bort hyresobjektet 
                ' --> gör inget, lämna hyresobjektsformuläret som det är
            End If
        Else
            ' om användaren inte vill ta bort hyresobjektet --> gör inget
            Return False
        End If
    End Function


    ''' <summary>
    ''' Get returns myver and Set stores the given value unchanged, with no range check.
    ''' </summary>
    Public Property stegversion() As Integer
        Get
            Return myver
        End Get
        Set(ByVal Value As Integer)
            myver = Value
        End Set
    End Property
End Class
