' Decides whether a row in one of twenty recognised tables may be edited by the given user, and
' claims it for that user by storing the user's ID in the row's LåstAv column. ÄrPostLåst first
' reads the row joined to Användare to learn who holds it. It then either names the holder and
' returns True, or reopens the same row by its key and writes the ID. The read and the write both
' go through the class's Conn connection, so each tabnm value needs a branch in both the read
' chain and the write chain. The progsetting property exposes the settings object that the class's
' dialog methods read colours, the current user and stegversion from.
Imports VB = Microsoft.VisualBasic
Imports Aspose.Words
Imports Aspose.Words.Fields
Imports DevExpress.Utils.Frames
Imports System.Security.Permissions
Partial Public Class Class1
    ''' <summary>
    ''' Returns True only when the row is held by another user, after telling the user who holds it.
    ''' In every other case it returns False, and when the row exists it writes the current user's
    ''' ID into LåstAv. For example, with LåstAv = 7: user.ID 3 shows the message and returns True,
    ''' while user.ID 7 rewrites 7 and returns False. With LåstAv null or 0, user.ID 3 is written
    ''' and False is returned.
    ''' </summary>
    Public Function ÄrPostLåst(tabnm As String, ByVal id As Long, ByVal user As user) As Boolean
        ' Only the twenty tabnm values tested below set a query. For any other value, SQL is still
        ' empty and Rs still Nothing when the chain ends.
        Dim SQL As String = ""
        ' Stays Nothing after every branch except Område, which gets its recordset from ÖppnaPost.
        ' The Nothing test after the chain relies on this to decide whether SQL must be opened.
        Dim Rs As ADODB.Recordset
        ' This is the line break used in the locked-record message.
        Dim crlf As String = vbNewLine

        ' Without a user nothing is checked or written, and the record is reported as not locked.
        If user Is Nothing Then Return False

        'Om objektet är låst av en annan användare
        If tabnm = "Hyresgäster" Then
            ' Four columns are read: the row key, LåstAv, and the joined user's ID and Namn.
            ' LåstAv drives the lock test below, and Namn goes into the message that names the
            ' holder.
            SQL = "SELECT Hyresgäster.[Hyresgäst-ID], Hyresgäster.LåstAv, Användare.[Användar-ID], Användare.Namn"
            ' The LEFT JOIN returns the row even when LåstAv is NULL or 0, or has no matching
            ' user. Without it, an unlocked row would give EOF and never be locked below.
            SQL = SQL & " FROM Hyresgäster LEFT JOIN Användare ON Hyresgäster.LåstAv = Användare.[Användar-ID]"
            ' id is a Long, so it is concatenated as plain digits. For example, id 42 gives the
            ' condition [Hyresgäst-ID])=42. Only the first returned row is examined below.
            SQL = SQL & " WHERE (((Hyresgäster.[Hyresgäst-ID])=" & id & "));"

        ElseIf tabnm = "Sökande" Then
            ' Every SQL branch has this shape: it selects the key, LåstAv and the holder's ID and
            ' name, joins Användare on LåstAv, and filters on the table's key column. Only the
            ' table name and the key column change.
            SQL = "SELECT Sökande.[Sökande-ID], Sökande.LåstAv, Användare.[Användar-ID], Användare.Namn"
            SQL = SQL & " FROM Sökande LEFT JOIN Användare ON Sökande.LåstAv = Användare.[Användar-ID]"
            SQL = SQL & " WHERE (((Sökande.[Sökande-ID])=" & id & "));"

        ElseIf tabnm = "Hyresobjekt" Then
            SQL = "SELECT Hyresobjekt.[Hyresobjekt-ID], Hyresobjekt.LåstAv, Användare.[Användar-ID], Användare.Namn"
            SQL = SQL & " FROM Hyresobjekt LEFT JOIN Användare ON Hyresobjekt.LåstAv = Användare.[Användar-ID]"
            SQL = SQL & " WHERE (((Hyresobjekt.[Hyresobjekt-ID])=" & id & "));"

        ElseIf tabnm = "Fastigheter" Then
            ' The key column here is Fastighets-ID, not a name built from the table. The write
            ' branch for Fastigheter filters on the same column, and the two must stay in step.
            SQL = "SELECT Fastigheter.[Fastighets-ID], Fastigheter.LåstAv, Användare.[Användar-ID], Användare.Namn"
            SQL = SQL & " FROM Fastigheter LEFT JOIN Användare ON Fastigheter.LåstAv = Användare.[Användar-ID]"
            SQL = SQL & " WHERE (((Fastigheter.[Fastighets-ID])=" & id & "));"

        ElseIf tabnm = "Fastighetsägare" Then
            SQL = "SELECT Fastighetsägare.[Fastighetsägare-ID], Fastighetsägare.LåstAv, Användare.[Användar-ID], Användare.Namn"
            SQL = SQL & " FROM Fastighetsägare LEFT JOIN Användare ON Fastighetsägare.LåstAv = Användare.[Användar-ID]"
            SQL = SQL & " WHERE (((Fastighetsägare.[Fastighetsägare-ID])=" & id & "));"

        ElseIf tabnm = "Kategorier" Then
            SQL = "SELECT Kategorier.[Kategori-ID], Kategorier.LåstAv, Användare.[Användar-ID], Användare.Namn"
            SQL = SQL & " FROM Kategorier LEFT JOIN Användare ON Kategorier.LåstAv = Användare.[Användar-ID]"
            SQL = SQL & " WHERE (((Kategorier.[Kategori-ID])=" & id & "));"

        ElseIf tabnm = "HyresobjektTyper" Then
            ' The key column is HyresobjektTyp-ID, singular, while the table is HyresobjektTyper.
            ' The write branch uses the same spelling.
            SQL = "SELECT HyresobjektTyper.[HyresobjektTyp-ID], HyresobjektTyper.LåstAv, Användare.[Användar-ID], Användare.Namn"
            SQL = SQL & " FROM HyresobjektTyper LEFT JOIN Användare ON HyresobjektTyper.LåstAv = Användare.[Användar-ID]"
            SQL = SQL & " WHERE (((HyresobjektTyper.[HyresobjektTyp-ID])=" & id & "));"

        ElseIf tabnm = "Område" Then
            ' Unlike the other branches, Område hands id to ÖppnaPost as the value for the ?
            ' placeholder and keeps the recordset it returns. SQL stays empty, so the generic Open
            ' below must be skipped, which happens as long as Rs is no longer Nothing.
            Rs = ÖppnaPost(Conn, "SELECT Område.[Område-ID], Område.LåstAv, Användare.[Användar-ID], Användare.Namn FROM Område LEFT JOIN Användare ON Område.LåstAv = Användare.[Användar-ID] WHERE Område.[Område-ID] = ?;", id)

        ElseIf tabnm = "Tilläggskoder" Then
            ' Tilläggskoder and Åtgärdskoder both key on a column named Kod-ID. The table prefix
            ' in the join and in the WHERE keeps the two lookups apart.
            SQL = "SELECT Tilläggskoder.[Kod-ID], Tilläggskoder.LåstAv, Användare.[Användar-ID], Användare.Namn"
            SQL = SQL & " FROM Tilläggskoder LEFT JOIN Användare ON Tilläggskoder.LåstAv = Användare.[Användar-ID]"
            SQL = SQL & " WHERE (((Tilläggskoder.[Kod-ID])=" & id & "));"

        ElseIf tabnm = "Kontoplan" Then
            SQL = "SELECT Kontoplan.[Konto-ID], Kontoplan.LåstAv, Användare.[Användar-ID], Användare.Namn"
            SQL = SQL & " FROM Kontoplan LEFT JOIN Användare ON Kontoplan.LåstAv = Användare.[Användar-ID]"
            SQL = SQL & " WHERE (((Kontoplan.[Konto-ID])=" & id & "));"

        ElseIf tabnm = "Förlängning" Then
            SQL = "SELECT Förlängning.[Förlängnings-ID], Förlängning.LåstAv, Användare.[Användar-ID], Användare.Namn"
            SQL = SQL & " FROM Förlängning LEFT JOIN Användare ON Förlängning.LåstAv = Användare.[Användar-ID]"
            SQL = SQL & " WHERE (((Förlängning.[Förlängnings-ID])=" & id & "));"

        ElseIf tabnm = "Uppsägning" Then
            SQL = "SELECT Uppsägning.[Uppsägnings-ID], Uppsägning.LåstAv, Användare.[Användar-ID], Användare.Namn"
            SQL = SQL & " FROM Uppsägning LEFT JOIN Användare ON Uppsägning.LåstAv = Användare.[Användar-ID]"
            SQL = SQL & " WHERE (((Uppsägning.[Uppsägnings-ID])=" & id & "));"

        ElseIf tabnm = "Fel" Then
            ' The tabnm value "Fel" reads the table Felanmälningar. "Åtgärd" and "Åtgärdskod"
            ' below likewise map to Åtgärder and Åtgärdskoder. Callers pass these short names, not
            ' the table names.
            SQL = "SELECT Felanmälningar.[Fel-ID], Felanmälningar.LåstAv, Användare.[Användar-ID], Användare.Namn"
            SQL = SQL & " FROM Felanmälningar LEFT JOIN Användare ON Felanmälningar.LåstAv = Användare.[Användar-ID]"
            SQL = SQL & " WHERE (((Felanmälningar.[Fel-ID])=" & id & "));"

        ElseIf tabnm = "Besiktning" Then
            SQL = "SELECT Besiktning.[Bes-ID], Besiktning.LåstAv, Användare.[Användar-ID], Användare.Namn"
            SQL = SQL & " FROM Besiktning LEFT JOIN Användare ON Besiktning.LåstAv = Användare.[Användar-ID]"
            SQL = SQL & " WHERE (((Besiktning.[Bes-ID])=" & id & "));"

        ElseIf tabnm = "Åtgärd" Then
            SQL = "SELECT Åtgärder.[Åtg-ID], Åtgärder.LåstAv, Användare.[Användar-ID], Användare.Namn"
            SQL = SQL & " FROM Åtgärder LEFT JOIN Användare ON Åtgärder.LåstAv = Användare.[Användar-ID]"
            SQL = SQL & " WHERE (((Åtgärder.[Åtg-ID])=" & id & "));"

        ElseIf tabnm = "Åtgärdskod" Then
            SQL = "SELECT Åtgärdskoder.[Kod-ID], Åtgärdskoder.LåstAv, Användare.[Användar-ID], Användare.Namn"
            SQL = SQL & " FROM Åtgärdskoder LEFT JOIN Användare ON Åtgärdskoder.LåstAv = Användare.[Användar-ID]"
            SQL = SQL & " WHERE (((Åtgärdskoder.[Kod-ID])=" & id & "));"

        ElseIf tabnm = "Dokument" Then
            SQL = "SELECT Dokument.[Dokument-ID], Dokument.LåstAv, Användare.[Användar-ID], Användare.Namn"
            SQL = SQL & " FROM Dokument LEFT JOIN Användare ON Dokument.LåstAv = Användare.[Användar-ID]"
            SQL = SQL & " WHERE (((Dokument.[Dokument-ID])=" & id & "));"

        ElseIf tabnm = "Dokumenttyp" Then
            SQL = "SELECT Dokumenttyp.[Dokumenttyp-ID], Dokumenttyp.LåstAv, Användare.[Användar-ID], Användare.Namn"
            SQL = SQL & " FROM Dokumenttyp LEFT JOIN Användare ON Dokumenttyp.LåstAv = Användare.[Användar-ID]"
            SQL = SQL & " WHERE (((Dokumenttyp.[Dokumenttyp-ID])=" & id & "));"

        ElseIf tabnm = "Borgen" Then
            ' Borgen and Andrahand are both keyed by Avtals-ID rather than an ID named after the
            ' table.
            SQL = "SELECT Borgen.[Avtals-ID], Borgen.LåstAv, Användare.[Användar-ID], Användare.Namn"
            SQL = SQL & " FROM Borgen LEFT JOIN Användare ON Borgen.LåstAv = Användare.[Användar-ID]"
            SQL = SQL & " WHERE (((Borgen.[Avtals-ID])=" & id & "));"

        ElseIf tabnm = "Andrahand" Then
            SQL = "SELECT Andrahand.[Avtals-ID], Andrahand.LåstAv, Användare.[Användar-ID], Användare.Namn"
            SQL = SQL & " FROM Andrahand LEFT JOIN Användare ON Andrahand.LåstAv = Användare.[Användar-ID]"
            SQL = SQL & " WHERE (((Andrahand.[Avtals-ID])=" & id & "));"

        End If
        ' Opens the built query for every branch that only set SQL. The Område branch already
        ' holds a recordset, so it is not opened again.
        If Rs Is Nothing Then
            Rs = New ADODB.Recordset
            ' Opened with a dynamic cursor and optimistic locking, the same mode the write step
            ' uses, even though this recordset is only read.
            Rs.Open(SQL, Conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
        End If

        ' EOF right after opening means no row has this id. Control then skips the whole lock
        ' logic and goes to the final Close.
        If Not Rs.EOF Then
            ' Tracks whether any lock exists. The owner check comes after, so a NULL LåstAv is
            ' never compared with user.ID.
            Dim blnLåst As Boolean = False
            'Om posten är låst
            If Not Rs.Fields("Låstav").Value Is DBNull.Value Then
                ' A value of 0 counts as unlocked, the same as NULL. Only positive user IDs mark a
                ' row as locked.
                If Rs.Fields("Låstav").Value > 0 Then
                    ' For example, LåstAv 5 sets the flag, while NULL or 0 leave it False. The
                    ' owner comparison below is then skipped for an unlocked row.
                    blnLåst = True
                End If
            End If
            'Om posten inte är låst av inloggad användare
            If blnLåst AndAlso user.ID <> Rs.Fields("Låstav").Value Then
                ' MsgBox is modal, so the function does not return True until the user dismisses
                ' the message.
                MsgBox("Denna post är låst av " & Rs.Fields("Namn").Value & "." & crlf & "Ni får vänta tills posten är sparad eller släppt av användaren.", vbInformation, "Posten är låst")
                Rs.Close()
                ' The message has already been shown here, and nothing is written. The row stays
                ' locked by its current holder.
                Return True

                'Annars, om posten är låst av inloggad användare
            Else
                ' The read recordset is closed before the row is reopened for writing, because Rs
                ' is reused for the write.
                Rs.Close()
                'Lås posten genom att ange användaren som har låst posten
                If tabnm = "Hyresgäster" Then
                    ' The row is reopened with SELECT * under an optimistic lock. This lets the
                    ' LåstAv field be assigned and saved with Update.
                    SQL = "SELECT * FROM Hyresgäster WHERE [Hyresgäst-ID] = " & id & ";"
                    ' A new recordset is needed because the read one was closed above. The filter
                    ' uses the same id that was just read, so this opens that same row.
                    Rs = New ADODB.Recordset
                    Rs.Open(SQL, Conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                    Rs.Fields("Låstav").Value = user.ID
                    ' Update saves the new LåstAv through Conn. Before it runs, the assignment
                    ' exists only in the recordset.
                    Rs.Update()
                ElseIf tabnm = "Andrahand" Then
                    ' Each write branch repeats four steps: it selects the whole row by key,
                    ' creates a recordset, assigns LåstAv and calls Update. Andrahand, like Borgen
                    ' below, is reopened by Avtals-ID, the key its read query used.
                    SQL = "SELECT * FROM Andrahand WHERE [Avtals-ID] = " & id & ";"
                    Rs = New ADODB.Recordset
                    Rs.Open(SQL, Conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                    Rs.Fields("Låstav").Value = user.ID
                    Rs.Update()
                ElseIf tabnm = "Sökande" Then
                    SQL = "SELECT * FROM Sökande WHERE [Sökande-ID] = " & id & ";"
                    Rs = New ADODB.Recordset
                    Rs.Open(SQL, Conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                    Rs.Fields("Låstav").Value = user.ID
                    Rs.Update()

                ElseIf tabnm = "Borgen" Then
                    SQL = "SELECT * FROM Borgen WHERE [Avtals-ID] = " & id & ";"
                    Rs = New ADODB.Recordset
                    Rs.Open(SQL, Conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                    Rs.Fields("Låstav").Value = user.ID
                    Rs.Update()
                ElseIf tabnm = "Fastighetsägare" Then
                    SQL = "SELECT * FROM Fastighetsägare WHERE [Fastighetsägare-ID] = " & id & ";"
                    Rs = New ADODB.Recordset
                    Rs.Open(SQL, Conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                    Rs.Fields("LåstAv").Value = user.ID
                    Rs.Update()
                ElseIf tabnm = "Fastigheter" Then
                    SQL = "SELECT * FROM Fastigheter WHERE [Fastighets-ID] = " & id & ";"
                    Rs = New ADODB.Recordset
                    Rs.Open(SQL, Conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                    Rs.Fields("Låstav").Value = user.ID
                    Rs.Update()
                ElseIf tabnm = "Hyresobjekt" Then
                    SQL = "SELECT * FROM Hyresobjekt WHERE [Hyresobjekt-ID] = " & id & ";"
                    Rs = New ADODB.Recordset
                    Rs.Open(SQL, Conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                    Rs.Fields("Låstav").Value = user.ID
                    Rs.Update()
                ElseIf tabnm = "Kategorier" Then
                    SQL = "SELECT * FROM Kategorier WHERE [Kategori-ID] = " & id & ";"
                    Rs = New ADODB.Recordset
                    Rs.Open(SQL, Conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                    Rs.Fields("Låstav").Value = user.ID
                    Rs.Update()
                ElseIf tabnm = "HyresobjektTyper" Then
                    SQL = "SELECT * FROM HyresobjektTyper WHERE [HyresobjektTyp-ID] = " & id & ";"
                    Rs = New ADODB.Recordset
                    Rs.Open(SQL, Conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                    Rs.Fields("Låstav").Value = user.ID
                    Rs.Update()
                ElseIf tabnm = "Område" Then
                    ' Område writes through the recordset that ÖppnaPost returns, so that
                    ' recordset must allow updates. As in the read step, id is passed as the ?
                    ' value and not concatenated.
                    Rs = ÖppnaPost(Conn, "SELECT * FROM Område WHERE [Område-ID] = ?;", id)
                    Rs.Fields("Låstav").Value = user.ID
                    Rs.Update()

                ElseIf tabnm = "Tilläggskoder" Then
                    ' Each of the twenty tabnm values in the read chain has a write branch here,
                    ' in a different order. A new table needs a branch in both chains.
                    SQL = "SELECT * FROM Tilläggskoder WHERE [Kod-ID] = " & id & ";"
                    Rs = New ADODB.Recordset
                    Rs.Open(SQL, Conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                    Rs.Fields("Låstav").Value = user.ID
                    Rs.Update()

                ElseIf tabnm = "Kontoplan" Then
                    SQL = "SELECT * FROM Kontoplan WHERE [Konto-ID] = " & id & ";"
                    Rs = New ADODB.Recordset
                    Rs.Open(SQL, Conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                    Rs.Fields("Låstav").Value = user.ID
                    Rs.Update()
                ElseIf tabnm = "Förlängning" Then
                    SQL = "SELECT * FROM Förlängning WHERE [Förlängnings-ID] = " & id & ";"
                    Rs = New ADODB.Recordset
                    Rs.Open(SQL, Conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                    Rs.Fields("Låstav").Value = user.ID
                    Rs.Update()
                ElseIf tabnm = "Uppsägning" Then
                    SQL = "SELECT * FROM Uppsägning WHERE [Uppsägnings-ID] = " & id & ";"
                    Rs = New ADODB.Recordset
                    Rs.Open(SQL, Conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                    Rs.Fields("Låstav").Value = user.ID
                    Rs.Update()
                ElseIf tabnm = "Fel" Then
                    SQL = "SELECT * FROM Felanmälningar WHERE [Fel-ID] = " & id & ";"
                    Rs = New ADODB.Recordset
                    Rs.Open(SQL, Conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                    Rs.Fields("Låstav").Value = user.ID
                    Rs.Update()
                ElseIf tabnm = "Besiktning" Then
                    SQL = "SELECT * FROM Besiktning WHERE [Bes-ID] = " & id & ";"
                    Rs = New ADODB.Recordset
                    Rs.Open(SQL, Conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                    Rs.Fields("Låstav").Value = user.ID
                    Rs.Update()
                ElseIf tabnm = "Åtgärd" Then
                    SQL = "SELECT * FROM Åtgärder WHERE [Åtg-ID] = " & id & ";"
                    Rs = New ADODB.Recordset
                    Rs.Open(SQL, Conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                    Rs.Fields("Låstav").Value = user.ID
                    Rs.Update()
                ElseIf tabnm = "Åtgärdskod" Then
                    SQL = "SELECT * FROM Åtgärdskoder WHERE [Kod-ID] = " & id & ";"
                    Rs = New ADODB.Recordset
                    Rs.Open(SQL, Conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                    Rs.Fields("Låstav").Value = user.ID
                    Rs.Update()
                ElseIf tabnm = "Dokument" Then
                    SQL = "SELECT * FROM Dokument WHERE [Dokument-ID] = " & id & ";"
                    Rs = New ADODB.Recordset
                    Rs.Open(SQL, Conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                    Rs.Fields("Låstav").Value = user.ID
                    Rs.Update()
                ElseIf tabnm = "Dokumenttyp" Then
                    SQL = "SELECT * FROM Dokumenttyp WHERE [Dokumenttyp-ID] = " & id & ";"
                    Rs = New ADODB.Recordset
                    Rs.Open(SQL, Conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                    Rs.Fields("Låstav").Value = user.ID
                    Rs.Update()
                End If

                ' Closes the write recordset, and clearing Rs drops the last reference to it
                ' before returning.
                Rs.Close()
                Rs = Nothing
                ' False tells the caller that the row is now held by this user and may be edited.
                Return False
            End If
        End If

        ' Reached when no row has this id. Nothing is locked, and False is returned as if the
        ' record were free.
        Rs.Close()
        ' The caller cannot tell a missing row from a free one by this result, because both give
        ' False. Only a missing row writes nothing.
        Return False

    End Function
    ''' <summary>
    ''' Holds the settings object used across Class1. Visapåminnelser, Add_Ägare and the dialog
    ''' setups read stegversion, col1, col2 and CurrentUser from it, so it must be assigned before
    ''' those methods run.
    ''' </summary>
    Public Property progsetting() As progsettings
        Get
            Return Me.myprogsettings
        End Get
        Set(ByVal Value As progsettings)
            ' Stores Value as given, with no check.
            myprogsettings = Value
        End Set
    End Property
End Class
