' Writes accounting rows into the NorLgh table and uploads files to a portal over FTP. Each writer
' opens the whole table through an ADODB recordset and appends rows with AddNew and Update, one
' row per posting line. The AJ writer posts notices as type AVI, either a whole batch or one
' notice. The IJ writer posts payment lines as type INB. All rows share the same rules:
' progsetting.egenkontoplan chooses the chart of accounts, progsetting.CurrentUser fills SkapadAv,
' Hämtaaktivitet maps each account to its Aktivitet, and Bokförd starts at 0. Two small helpers
' run SQL through SqlClient.
Imports System.IO
Imports System.Data.SqlClient
Imports cl_skapa


Partial Public Class NoticeService

    ''' <summary>
    ''' Only one mode runs. A non-null batch wins and avin is ignored. If both are Nothing, the
    ''' table is only opened and closed.
    ''' </summary>
    Public Sub SkapaNorjsöData_AJ(batch As Avibatch, bokf As BokfKto, Optional avin As Notice = Nothing)
        Dim SQL As String = ""
        Dim rs As ADODB.Recordset
        Dim inbetkonto As String = ""
        Dim momssumma As Double = 0

        SQL = "SELECT * FROM NorLgh;"
        rs = New ADODB.Recordset
        ' The lock type 3 is ADODB's optimistic locking. The recordset is opened on every row only
        ' so that AddNew can append to it; no existing row is read or changed.
        rs.Open(SQL, myconn, ADODB.CursorTypeEnum.adOpenDynamic, 3)

        If Not batch Is Nothing Then
            For Each batchavi As Notice In batch.avier
                ' avibokf is reset from bokf for each notice, so an owner's chart chosen for the
                ' previous notice does not carry over.
                Dim avibokf As BokfKto = bokf
                ' The VAT sum restarts at zero here, so each notice gets its own MO row.
                momssumma = 0
                ' With the owner's own chart of accounts, the bokf argument is ignored and the
                ' accounts are taken from the owner of the notice's property. This is decided per
                ' notice, so one batch can post to several charts.
                ' The try wraps one whole notice. A failure partway is shown, leaves the rows
                ' already updated for that notice in the table, and the loop goes on with the next
                ' notice.
                Try
                    If progsetting.egenkontoplan Then
                        avibokf = batchavi.hyresobjekt.Fastighet.Ägare.bokföringskonton
                    End If
                    ' The batch path debits HF with the full notice amount, credits each notice
                    ' row negatively and credits the summed VAT to MO. For example, belopp 1250
                    ' with rows 600 and 400 carrying VAT 150 and 100 gives HF +1250, then -600,
                    ' -400 and MO -250, which nets to zero.
                    rs.AddNew()
                    rs.Fields("Avinummer").Value = batchavi.nr
                    rs.Fields("Typ").Value = "AVI"
                    rs.Fields("DK").Value = "D"
                    rs.Fields("BasKonto").Value = avibokf.HF
                    rs.Fields("Kst").Value = batchavi.hyresobjekt.Fastighet.Kst
                    rs.Fields("Projekt").Value = ""
                    rs.Fields("Verksamhet").Value = ""
                    rs.Fields("Aktivitet").Value = Hämtaaktivitet(avibokf.HF)
                    rs.Fields("Motpart").Value = batchavi.hyresgäst.motpart
                    rs.Fields("Momskod").Value = 0
                    rs.Fields("Belopp").Value = batchavi.belopp
                    rs.Fields("VerText").Value = batchavi.nr
                    rs.Fields("VerDatum").Value = batchavi.from
                    rs.Fields("SkapadAv").Value = 0
                    ' SkapadAv stays 0 when no user is logged in.
                    If Not progsetting.CurrentUser Is Nothing Then rs.Fields("SkapadAv").Value = progsetting.CurrentUser.ID
                    ' The timestamp is text in the local short date and time formats, so it has no
                    ' seconds.
                    rs.Fields("SkapadNär").Value = Now.ToShortDateString & " " & Now.ToShortTimeString
                    rs.Fields("Bokförd").Value = 0

                    rs.Update()

                    For Each avirad As Avisering.avirad In batchavi.avirader
                        rs.AddNew()
                        rs.Fields("Avinummer").Value = batchavi.nr
                        rs.Fields("Typ").Value = "AVI"
                        rs.Fields("DK").Value = "K"
                        rs.Fields("BasKonto").Value = avirad.konto
                        rs.Fields("Kst").Value = batchavi.hyresobjekt.Fastighet.Kst
                        rs.Fields("Projekt").Value = ""
                        rs.Fields("Verksamhet").Value = ""
                        rs.Fields("Aktivitet").Value = Hämtaaktivitet(avirad.konto)
                        rs.Fields("Motpart").Value = batchavi.hyresgäst.motpart
                        rs.Fields("Momskod").Value = 0
                        rs.Fields("Belopp").Value = avirad.belopp * -1
                        rs.Fields("VerText").Value = batchavi.nr
                        rs.Fields("VerDatum").Value = batchavi.from
                        rs.Fields("SkapadAv").Value = 0
                        If Not progsetting.CurrentUser Is Nothing Then rs.Fields("SkapadAv").Value = progsetting.CurrentUser.ID
                        rs.Fields("SkapadNär").Value = Now.ToShortDateString & " " & Now.ToShortTimeString
                        rs.Fields("Bokförd").Value = 0
                        rs.Update()
                        ' Only rows that reached Update add their VAT. If a row fails, the catch
                        ' skips the MO row for that notice.
                        momssumma += avirad.moms
                    Next
                    ' A zero or negative VAT sum writes no MO row.
                    If momssumma > 0 Then
                        rs.AddNew()
                        rs.Fields("Avinummer").Value = batchavi.nr
                        rs.Fields("Typ").Value = "AVI"
                        rs.Fields("DK").Value = "K"
                        rs.Fields("BasKonto").Value = avibokf.MO
                        rs.Fields("Kst").Value = batchavi.hyresobjekt.Fastighet.Kst
                        rs.Fields("Projekt").Value = ""
                        rs.Fields("Verksamhet").Value = ""
                        rs.Fields("Aktivitet").Value = Hämtaaktivitet(avibokf.MO)
                        rs.Fields("Motpart").Value = batchavi.hyresgäst.motpart
                        rs.Fields("Momskod").Value = 0
                        rs.Fields("Belopp").Value = momssumma * -1
                        rs.Fields("VerText").Value = batchavi.nr
                        rs.Fields("VerDatum").Value = batchavi.from
                        rs.Fields("SkapadAv").Value = 0
                        If Not progsetting.CurrentUser Is Nothing Then rs.Fields("SkapadAv").Value = progsetting.CurrentUser.ID
                        rs.Fields("SkapadNär").Value = Now.ToShortDateString & " " & Now.ToShortTimeString
                        rs.Fields("Bokförd").Value = 0

                        rs.Update()
                    End If
                Catch ex As Exception
                    ' A row still being edited when the error hit is cancelled, so its half-filled
                    ' fields are not carried into the next AddNew or left pending at Close.
                    If rs.EditMode <> ADODB.EditModeEnum.adEditNone Then rs.CancelUpdate()
                    MsgBox("Fel uppstod när avi " & batchavi.nr & " skulle sparas." & vbNewLine & vbNewLine & ex.Message, MsgBoxStyle.Critical, "Fel")
                End Try
            Next
        ElseIf Not avin Is Nothing Then
            ' This path posts the opposite way from the batch path. HF is credited with -belopp,
            ' the notice rows are debited with positive amounts and the VAT is debited to MO.
            Dim avibokf As BokfKto = bokf
            momssumma = 0
            Try
                If progsetting.egenkontoplan Then
                    avibokf = avin.hyresobjekt.Fastighet.Ägare.bokföringskonton
                End If
                rs.AddNew()
                rs.Fields("Avinummer").Value = avin.nr
                rs.Fields("Typ").Value = "AVI"
                rs.Fields("DK").Value = "K"
                rs.Fields("BasKonto").Value = avibokf.HF
                rs.Fields("Kst").Value = avin.hyresobjekt.Fastighet.Kst
                rs.Fields("Projekt").Value = ""
                rs.Fields("Verksamhet").Value = ""
                rs.Fields("Aktivitet").Value = Hämtaaktivitet(avibokf.HF)
                rs.Fields("Motpart").Value = avin.hyresgäst.motpart
                rs.Fields("Momskod").Value = 0
                rs.Fields("Belopp").Value = avin.belopp * -1
                rs.Fields("VerText").Value = avin.nr
                rs.Fields("VerDatum").Value = avin.from
                rs.Fields("SkapadAv").Value = 0
                If Not progsetting.CurrentUser Is Nothing Then rs.Fields("SkapadAv").Value = progsetting.CurrentUser.ID
                rs.Fields("SkapadNär").Value = Now.ToShortDateString & " " & Now.ToShortTimeString
                rs.Fields("Bokförd").Value = 0
                rs.Update()


                For Each avirad As Avisering.avirad In avin.avirader
                    ' Rows already booked on the HF account are skipped, and their VAT is left out
                    ' of momssumma as well.
                    If Not (avirad.konto = avibokf.HF) Then
                        rs.AddNew()
                        rs.Fields("Avinummer").Value = avin.nr
                        rs.Fields("Typ").Value = "AVI"
                        rs.Fields("DK").Value = "D"
                        rs.Fields("BasKonto").Value = avirad.konto
                        rs.Fields("Kst").Value = avin.hyresobjekt.Fastighet.Kst
                        rs.Fields("Projekt").Value = ""
                        rs.Fields("Verksamhet").Value = ""
                        rs.Fields("Aktivitet").Value = Hämtaaktivitet(avirad.konto)
                        rs.Fields("Motpart").Value = avin.hyresgäst.motpart
                        rs.Fields("Momskod").Value = 0
                        rs.Fields("Belopp").Value = avirad.belopp
                        rs.Fields("VerText").Value = avin.nr
                        rs.Fields("VerDatum").Value = avin.from
                        rs.Fields("SkapadAv").Value = 0
                        If Not progsetting.CurrentUser Is Nothing Then rs.Fields("SkapadAv").Value = progsetting.CurrentUser.ID
                        rs.Fields("SkapadNär").Value = Now.ToShortDateString & " " & Now.ToShortTimeString
                        rs.Fields("Bokförd").Value = 0
                        rs.Update()
                        momssumma += avirad.moms

                    End If
                Next
                ' The MO debit equals the VAT of the rows that were not skipped. For example, two
                ' rows with VAT 150 and 100, neither on HF, give MO +250.
                If momssumma > 0 Then
                    rs.AddNew()
                    rs.Fields("Avinummer").Value = avin.nr
                    rs.Fields("Typ").Value = "AVI"
                    rs.Fields("DK").Value = "D"
                    rs.Fields("BasKonto").Value = avibokf.MO
                    rs.Fields("Kst").Value = avin.hyresobjekt.Fastighet.Kst
                    rs.Fields("Projekt").Value = ""
                    rs.Fields("Verksamhet").Value = ""
                    rs.Fields("Aktivitet").Value = Hämtaaktivitet(avibokf.MO)
                    rs.Fields("Motpart").Value = avin.hyresgäst.motpart
                    rs.Fields("Momskod").Value = 0
                    rs.Fields("Belopp").Value = momssumma
                    rs.Fields("VerText").Value = avin.nr
                    rs.Fields("VerDatum").Value = avin.from
                    rs.Fields("SkapadAv").Value = 0
                    If Not progsetting.CurrentUser Is Nothing Then rs.Fields("SkapadAv").Value = progsetting.CurrentUser.ID
                    rs.Fields("SkapadNär").Value = Now.ToShortDateString & " " & Now.ToShortTimeString
                    rs.Fields("Bokförd").Value = 0
                    rs.Update()
                End If
            Catch ex As Exception
                ' This also drops a pending row. Rows already updated for this notice stay in the
                ' table.
                If rs.EditMode <> ADODB.EditModeEnum.adEditNone Then rs.CancelUpdate()
                MsgBox("Fel uppstod när aviseringen skulle sparas." & vbNewLine & vbNewLine & ex.Message, MsgBoxStyle.Critical, "Fel")
            End Try

        End If
        rs.Close()
        rs = Nothing
    End Sub
    ''' <summary>
    ''' Runs the query on the caller's connection, which must already be open, and returns the open
    ''' reader. Any failure returns Nothing instead of raising, so callers must test for Nothing and
    ''' close the reader they get.
    ''' </summary>
    Public Function ÖppnaSQLTabell(conn As SqlConnection, fråga As String) As SqlDataReader
        'Hämtar data ur en SQL tabell
        Dim cmd As SqlCommand
        ÖppnaSQLTabell = Nothing


        Try
            cmd = New SqlCommand(fråga, conn)
            ÖppnaSQLTabell = cmd.ExecuteReader

        Catch ex As Exception
            ÖppnaSQLTabell = Nothing
        End Try

    End Function
    ''' <summary>
    ''' Runs a statement on API_testconn. It returns True on success and False on any exception, and
    ''' the error itself is discarded.
    ''' </summary>
    Private Function UtförSQLUttryck(uttryck As String) As Boolean

        Dim cmd As SqlCommand
        cmd = New SqlCommand(uttryck, API_testconn)

        Try
            cmd.ExecuteNonQuery()
        Catch ex As Exception
            Return False
        End Try

        cmd = Nothing
        Return True

    End Function
    ''' <summary>
    ''' Writes one INB row per konteringsrad into NorLgh, through DbConnection rather than the
    ''' connection used by the AJ writer. A failure on one line is shown and the loop goes on with
    ''' the next line.
    ''' </summary>
    Public Sub SkapaNorjsöData_IJ(ktocoll As Collection, bokf As BokfKto)
        Dim SQL As String = ""
        Dim rs As ADODB.Recordset
        Dim inbetkonto As String = ""
        Dim br As String = vbNewLine


        SQL = "SELECT * FROM NorLgh;"
        rs = New ADODB.Recordset
        rs.Open(SQL, DbConnection, ADODB.CursorTypeEnum.adOpenDynamic, 3)
        Dim rd As SqlClient.SqlDataReader

        ' Each line's account comes from kr.konto itself, not from the chart of accounts.
        For Each kr As konteringsrad In ktocoll
            Dim avibokf As BokfKto = bokf
            Try
                If progsetting.egenkontoplan Then
                    avibokf = kr.avi.hyresobjekt.Fastighet.Ägare.bokföringskonton
                End If
                rs.AddNew()
                rs.Fields("Avinummer").Value = kr.avi.nr
                rs.Fields("Typ").Value = "INB"
                rs.Fields("BasKonto").Value = kr.konto
                rs.Fields("Kst").Value = kr.avi.hyresobjekt.Fastighet.Kst
                rs.Fields("Projekt").Value = ""
                rs.Fields("Verksamhet").Value = ""
                rs.Fields("Aktivitet").Value = Hämtaaktivitet(kr.konto)
                rs.Fields("Motpart").Value = kr.avi.hyresgäst.motpart
                rs.Fields("Momskod").Value = 0
                ' A non-zero debit wins. A debit of 500 gives D and +500, and a credit of 500
                ' gives K and -500. If both are zero, DK and Belopp are not set at all.
                If kr.debet <> 0 Then
                    rs.Fields("DK").Value = "D"
                    rs.Fields("Belopp").Value = kr.debet
                ElseIf kr.kredit <> 0 Then
                    rs.Fields("DK").Value = "K"
                    rs.Fields("Belopp").Value = -1 * kr.kredit
                End If
                

                rs.Fields("VerText").Value = kr.avi.nr
                ' The voucher date is the line's own datum, not the notice's from date as in the
                ' AVI rows.
                rs.Fields("VerDatum").Value = kr.datum
                rs.Fields("SkapadAv").Value = 0
                If Not progsetting.CurrentUser Is Nothing Then rs.Fields("SkapadAv").Value = progsetting.CurrentUser.ID
                rs.Fields("SkapadNär").Value = Now.ToShortDateString & " " & Now.ToShortTimeString
                rs.Fields("Bokförd").Value = 0

                rs.Update()

                
            Catch ex As Exception
                ' A pending row is cancelled so the failed line is not stored with partial fields.
                If rs.EditMode <> ADODB.EditModeEnum.adEditNone Then rs.CancelUpdate()
                MsgBox("Fel uppstod när reskontra skulle sparas." & br & br & ex.Message, MsgBoxStyle.Critical, "Fel")
            End Try
        Next
        rs.Close()
        rs = Nothing
    End Sub
    ''' <summary>
    ''' Uploads a local file to the portal host under Boendeportal/kundid/katalog. It returns a
    ''' message text rather than raising.
    ''' </summary>
    Function send_boendeportal_dokument(ByVal fil As String, ByVal kundid As Long, ByVal katalog As String) As String
        Dim out As String
        ' The remote name is the last segment after a backslash. "C:\docs\hyra.pdf" uploads as
        ' "hyra.pdf", and a path with no backslash is used whole.
        Dim valda_filer As String() = fil.Split("\"c)

        Dim fi As New System.IO.FileInfo(fil)

        ' The host is read through Portalvärd with an upper-case and a lower-case key. kundid and
        ' katalog are put into the URL as given.
        Dim ftp As System.Net.FtpWebRequest = DirectCast(System.Net.FtpWebRequest.Create("ftp://" & Portalvärd("PORTAL_FTP_HOST", "portal_ftp_host") & "/Boendeportal/" & kundid & "/" & katalog & "/" & valda_filer(valda_filer.Length - 1)), System.Net.FtpWebRequest)
        ftp.Credentials = New System.Net.NetworkCredential("<ftp-user>", "<ftp-password>")
        ftp.Method = System.Net.WebRequestMethods.Ftp.UploadFile

        Try

            ' Reading the whole file first makes a missing or unreadable file fail here, before
            ' the FTP stream is opened. The outer catch then returns the generic failure text.
            Dim contents As Byte() = System.IO.File.ReadAllBytes(fil)

            Dim statusOK As Boolean = False
            Dim conn As SqlConnection = Nothing

            Dim datum As String = ""
            Dim br As String = vbNewLine
            Dim ostream As System.IO.Stream = Nothing
            Dim oFileStream As System.IO.FileStream = Nothing

            Try
                ' The file is copied in 2048-byte chunks, so a large file is not held in the
                ' buffer at once.
                Dim buffLength As Integer = 2048
                Dim tryCount As Integer = 0
                Dim buff(buffLength - 1) As Byte


                ostream = ftp.GetRequestStream
                oFileStream = fi.OpenRead
                ' Read returns 0 only at end of file, which ends the loop. A partial last chunk
                ' writes just its own byte count.
                Dim intent As Integer = oFileStream.Read(buff, 0, buffLength)
                Do While intent <> 0
                    ostream.Write(buff, 0, intent)
                    intent = oFileStream.Read(buff, 0, buffLength)
                Loop
                ' No FTP response is requested. Success here means every chunk was written and
                ' both streams closed without a WebException.
                ostream.Close()
                ostream.Dispose()

                oFileStream.Close()
                oFileStream.Dispose()

                statusOK = True
            Catch ex As System.Net.WebException
                If oFileStream IsNot Nothing Then oFileStream.Dispose()
                If ostream IsNot Nothing Then ostream.Dispose()
                statusOK = False
                out = ex.Message.ToString()
                Return out
            End Try

            If statusOK Then
                out = "Uppladdningen lyckades."

            Else
                out = "Uppladdningen misslyckades."
            End If

            Return out

        Catch ex As Exception
            out = "Uppladdningen misslyckades."
            Return out
        End Try

    End Function

End Class
