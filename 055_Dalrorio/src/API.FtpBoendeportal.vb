' Gathers helper routines for three jobs: FTP work against the file server (delete, create folder,
' upload a logo, test whether a folder exists), adding files to a zip package, and reading and
' copying invoice ("avi") data. The invoice routines read the main database through ADODB
' recordsets on DalrorioMDI.connobj. UppdaterAviboendeportal copies one invoice and its rows into
' the Boendeportal SQL Server database, using the owner's portal user name as the customer key in
' every portal query. ÖppnaPortalTabell and FältText support that copy: one runs a query with the
' customer key bound, the other turns field values into text.
Imports System.Net
Imports System.IO
Imports ADODB
Imports System.Data.SqlClient
Imports System.IO.Packaging
Partial Module API
    ''' <summary>
    ''' Deletes the file at the given full FTP URL and shows the server's reply in a message box; on
    ''' any exception it shows the error and returns the function's default value, False.
    ''' </summary>
    Public Function DeleteFtpFile(ByVal fil As String) As Boolean
        Try
            ' Get the object used to communicate with the server.
            Dim request As FtpWebRequest = WebRequest.Create(fil)
            request.Method = WebRequestMethods.Ftp.DeleteFile
            request.Credentials = New NetworkCredential("<ftp-user>", "<ftp-password>")

            Dim response As FtpWebResponse = request.GetResponse()

            ' The status text is shown to the user before the response is closed, so each
            ' successful delete raises a dialog.
            MsgBox(response.StatusDescription)
            response.Close()
            Return True
        Catch ex As Exception
            MsgBox(ex.ToString())

        End Try
    End Function
    ''' <summary>
    ''' Measures text with DrawText and returns the Right edge of Rec, which starts at its default
    ''' value; -1 as the length lets DrawText take the whole string.
    ''' </summary>
    Public Function GetTextWidth(ByVal hDC As IntPtr, ByVal Text As String) As Integer
        Dim Rec As RECT
        DrawText(hDC, Text.Clone, -1, Rec, &H20 Or &H400)
        Return Rec.Right
    End Function
    ''' <summary>
    ''' Takes a full FTP URL of the folder to create, not just a folder name.
    ''' </summary>
    Public Function FtpFolderCreate(ByVal folder_name As String) As Boolean

        Dim ftp_request As FtpWebRequest = FtpWebRequest.Create(folder_name)

        ftp_request.Credentials = New NetworkCredential("<ftp-user>", "<ftp-password>")

        ftp_request.Method = WebRequestMethods.Ftp.MakeDirectory

        Try
            ' The empty Using block only sends the command and disposes the reply; a success reply
            ' needs no further reading.
            Using ftp_response As FtpWebResponse = ftp_request.GetResponse
            End Using
        Catch ex As WebException
            Dim ftp_response As FtpWebResponse = ex.Response

            ' 550, or no reply at all, gives False. Any other FTP error still ends in True.
            If ftp_response Is Nothing OrElse ftp_response.StatusCode = FtpStatusCode.ActionNotTakenFileUnavailable Then
                Return False
            End If
        End Try

        Return True
    End Function
    ''' <summary>
    ''' Uploads a local file to /Portal/Logos/ on the files host, keeping only the part after the
    ''' last backslash as the remote name, for example "C:\Bilder\logga.png" becomes
    ''' "/Portal/Logos/logga.png".
    ''' </summary>
    Public Function Sendfile(ByVal filpath As String) As Boolean
        Dim filepasarr() As String = filpath.Split("\")
        Dim request As FtpWebRequest = WebRequest.Create("ftp://" & Värd("DALRORIO_FILESFTP", Värd("DALRORIO_FILESHOST")) & "/Portal/Logos/" & filepasarr(filepasarr.Length - 1))
        request.Credentials = New NetworkCredential("<ftp-user>", "<ftp-password>")

        request.Method = WebRequestMethods.Ftp.UploadFile

        ' The file is read before the Try, so a missing or locked local file throws to the caller
        ' instead of returning False.
        Dim bytes As Byte() = File.ReadAllBytes(filpath)

        Try
            ' Only WebException is caught here; other exceptions from the upload reach the caller.
            Dim rs As IO.Stream = request.GetRequestStream()
            rs.Write(bytes, 0, bytes.Length)
            rs.Close()
            rs.Dispose()
        Catch ex As WebException
            Return False

        End Try
        Return True
    End Function
    ''' <summary>
    ''' Returns True when listing the folder succeeds, False on reply 550, and throws
    ''' ApplicationException for every other failure, so callers must be ready for an exception as
    ''' well as False.
    ''' </summary>
    Public Function DoesDirectoryExist(ByVal directoryUrl As String) As Boolean
        ' Paths without the host get the mobile FTP host prefixed, so both "/dir" and a full URL work.
        If Not directoryUrl.StartsWith("ftp://") Then
            directoryUrl = "ftp://" & Mobilftp() & directoryUrl
        End If
        Dim request As FtpWebRequest = WebRequest.Create(directoryUrl)
        request.Credentials = New NetworkCredential("<ftp-user>", "<ftp-password>")
        request.Method = WebRequestMethods.Ftp.ListDirectory
        Try
            Using response As FtpWebResponse = request.GetResponse()
                Return True
            End Using
        Catch ex As WebException
            Dim ftpResponse As FtpWebResponse = ex.Response
            If ftpResponse IsNot Nothing AndAlso ftpResponse.StatusCode = FtpStatusCode.ActionNotTakenFileUnavailable Then ' 550
                ' FTP Error 550 => directory doesn't exist.
                Return False
            Else
                Throw New ApplicationException("Unable to determine if FTP directory exists.")
            End If
        End Try
    End Function
    ''' <summary>
    ''' Adds one file to an open Package as a part named after the file alone, so the caller must
    ''' close or flush the package for the data to be stored, and two source files with the same
    ''' name would map to the same part URI, which CreatePart rejects.
    ''' </summary>
    Public Sub AddToArchive(ByVal zip As Package, ByVal fileToAdd As String)
        Dim uriFileName As String
        Dim zipUri As String
        ' Spaces become underscores before the name is taken, for example "C:\Mina filer\hyra
        ' maj.pdf" becomes the part "/hyra_maj.pdf".
        uriFileName = fileToAdd.Replace(" ", "_")
        zipUri = "/" & IO.Path.GetFileName(uriFileName)

        Dim zipPartUri As New Uri(zipUri, UriKind.Relative)
        ' Every part gets the zip content type, whatever the source file is.
        Dim contentType As String = Net.Mime.MediaTypeNames.Application.Zip

        ' The PackagePart contains the zipped file, in the compressed format specified by ContentType 
        Dim zipPart As PackagePart = zip.CreatePart(zipPartUri, contentType, CompressionOption.Normal)

        ' Copy the source file into the zip archive
        Dim bites As Byte() = File.ReadAllBytes(fileToAdd)
        zipPart.GetStream().Write(bites, 0, bites.Length)
    End Sub
    ''' <summary>
    ''' Returns the day after the latest non-backdated invoice end date for an agreement, as a short
    ''' date in the current culture; for example Tom = 31 March gives 1 April.
    ''' </summary>
    Public Function LastAviDate(avtid As Long) As String
        Dim strSQL As String = ""
        Dim rs1 As Recordset = Nothing

        strSQL = "SELECT Avtal.[Avtals-ID], Avtal.Fromdatum AS Avtfrom, Avtal.Tomdatum AS Avttom, Avier.Tom AS Avitom"
        strSQL += " FROM Avtal LEFT JOIN Avier ON Avtal.[Avtals-ID] = Avier.[Avtals-ID]"
        ' Avier.Backad = 0 sits in the WHERE clause, so an agreement with no invoices gives no
        ' rows at all, and the DESC order puts the latest end date first.
        strSQL += " WHERE (((Avtal.[Avtals-ID])=" & avtid & ") AND Avier.Backad = 0) ORDER BY Avier.Tom DESC;"
        rs1 = New Recordset
        rs1.Open(strSQL, DalrorioMDI.connobj, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)

        If Not rs1.EOF Then
            ' Only the first row is used; if its Tom is NULL the code falls through, and the
            ' function returns its default value, Nothing, rather than "".
            If rs1.Fields("Avitom").Value IsNot DBNull.Value Then
                Dim nydate As Date = rs1.Fields("Avitom").Value
                Dim nydate2 As Date = nydate.AddDays(1)
                LastAviDate = nydate2.ToShortDateString
                rs1.Close()
                Exit Function
            End If
        Else
            LastAviDate = ""
            rs1.Close()
            Exit Function
        End If

        rs1.Close()
        rs1 = Nothing
    End Function
    ''' <summary>
    ''' Copies one invoice into the portal: if the portal already holds it, only amounts and paid
    ''' flag are updated; if not, the invoice is inserted and its rows are added, taken from curravi
    ''' when given, otherwise from the Avirader table.
    ''' </summary>
    Public Sub UppdaterAviboendeportal(aviid As Long, Optional curravi As Avisering.avi = Nothing)
        Dim sqlconn As SqlConnection
        Dim reader As SqlDataReader = Nothing

        Dim somefel As Boolean = False
        Dim strSQL As String = ""
        Dim rs As Recordset = Nothing
        Dim rs2 As Recordset = Nothing
        Dim rs3 As Recordset = Nothing
        Dim drAvi As DataRow = Nothing
        Dim nyAvital As Boolean = False
        Dim àrsintervall As Integer()
        Dim avtalid As Long = 0
        Dim avtalidPORTAL As Long = 0
        Dim aviid2 As Long = 0
        Dim rresult As Integer = 0
        Dim kund_sträng As String = ""
        Dim user_sträng As String = ""


        ' Joins invoice → agreement → rental object → property → owner so that only invoices whose
        ' owner has both a portal user name and password are found.
        strSQL = "SELECT Fastighetsägare.boendeportal_användarnamn, Fastighetsägare.boendeportal_lösenord, Avier.[Avi-ID], Avier.[Avtals-ID], Avier.Belopp, Avier.Rest"
        strSQL += " FROM (((Avier INNER JOIN Avtal ON Avier.[Avtals-ID] = Avtal.[Avtals-ID]) INNER JOIN Hyresobjekt ON Avtal.[Hyresobjekt-ID] = Hyresobjekt.[HyresObjekt-ID]) INNER JOIN Fastigheter ON Hyresobjekt.[Fastighets-ID] = Fastigheter.[Fastighets-ID]) INNER JOIN"
        strSQL += " Fastighetsägare ON Fastigheter.[Fastighetsägare-ID] = Fastighetsägare.[Fastighetsägare-ID]"
        strSQL += " WHERE (Avier.[Avi-ID] = " & aviid & ") AND (Fastighetsägare.boendeportal_användarnamn <> '' AND NOT (Fastighetsägare.boendeportal_användarnamn IS NULL)) AND (Fastighetsägare.boendeportal_lösenord <> '' AND"
        strSQL += " NOT (Fastighetsägare.boendeportal_lösenord IS NULL))"

        rs = New Recordset
        rs.Open(strSQL, DalrorioMDI.connobj, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)

        If Not rs.EOF Then
            avtalid = rs.Fields("Avtals-ID").Value
            ' The owner's portal user name is what is bound as @kundid in every portal query
            ' below.
            kund_sträng = rs.Fields("boendeportal_användarnamn").Value
            user_sträng = rs.Fields("boendeportal_lösenord").Value
        Else
            rs.Close()
            ' No row means the owner has no portal login or the invoice does not exist; nothing is
            ' sent.
            Exit Sub
        End If

        rs.Close()
        rs = Nothing

            Try
                ' sqlconn is never assigned before this point, so a new connection is always
                ' opened; if opening fails the sub ends quietly.
                If sqlconn Is Nothing Then
                    sqlconn = New SqlConnection
                    sqlconn.ConnectionString = "server=" & Värd("DALRORIO_FILESHOST") & ";PersistSecurityInfo=True;MultipleActiveResultSets=True;uid=<db-user>;pwd=<db-password>;database=Boendeportal"
                    sqlconn.Open()
                End If

            Catch ex As Exception
                somefel = True
                Exit Sub
            End Try

        avtalidPORTAL = 0
        ' The portal agreement must already exist; when avtalidPORTAL stays 0 the whole copy is
        ' skipped.
        strSQL = "SELECT * FROM Boendeportal_Avtal WHERE [Kund-ID] = @kundid AND [Avtals-ID] = " & avtalid & ";"

        reader = ÖppnaPortalTabell(sqlconn, strSQL, kund_sträng)
        If reader.HasRows Then
            reader.Read()
            avtalidPORTAL = reader.Item("AvtalID")
        End If
        reader.Close()
        reader.Dispose()

        If avtalidPORTAL > 0 Then
            strSQL = "SELECT * FROM Boendeportal_Avier WHERE [Kund-ID] = @kundid AND [Avi-ID] = " & aviid & ";"

            reader = ÖppnaPortalTabell(sqlconn, strSQL, kund_sträng)
            If reader.HasRows Then
                reader.Read()
                aviid2 = reader.Item("AviID")
            End If
            reader.Close()
            reader.Dispose()
            ' aviid2 > 0 means the portal already has this invoice, so it is updated instead of
            ' inserted.
            If aviid2 > 0 Then
                Dim runsql As Boolean = True
                strSQL = "SELECT [Avtals-ID], [Avi-ID], Avinummer, Period, [From], Tom, Belopp, Rest, FFDatum, Fullbetald, OCR, avimeddelande, betsätt"
                strSQL += " FROM Avier WHERE ([Avi-ID] = " & aviid & ");"

                rs = New Recordset
                rs.Open(strSQL, DalrorioMDI.connobj, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)

                If Not rs.EOF Then
                    Dim cmd = sqlconn.CreateCommand
                    ' Amounts are formatted with InvariantCulture so the SQL literal uses a
                    ' decimal point, for example 1234,50 becomes 1234.5.
                    cmd.CommandText = "UPDATE Boendeportal_Avier SET Belopp = " & Convert.ToString(rs.Fields("Belopp").Value, System.Globalization.CultureInfo.InvariantCulture) & ", Rest = " & Convert.ToString(rs.Fields("Rest").Value, System.Globalization.CultureInfo.InvariantCulture) & ", Fullbetald = @fullbetald WHERE AviID = " & aviid2
                    cmd.Parameters.AddWithValue("@fullbetald", FältText(rs.Fields("Fullbetald").Value))
                    rresult = cmd.ExecuteNonQuery()
                End If

                rs.Close()
                rs = Nothing

            Else
                aviid2 = 0
                Dim runsql As Boolean = True
                Dim avimeddelande As String = ""
                Dim betsätt As String = ""
                Dim avirader As Long = 0
                strSQL = "SELECT [Avtals-ID], [Avi-ID], Avinummer, Period, [From], Tom, Belopp, Rest, FFDatum, Fullbetald, OCR, avimeddelande, betsätt"
                strSQL += " FROM Avier WHERE ([Avi-ID] = " & aviid & ");"

                rs = New Recordset
                rs.Open(strSQL, DalrorioMDI.connobj, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)

                ' Filtered on the invoice ID, this loop normally runs once; each pass inserts the
                ' invoice, reads back its portal AviID and then adds its rows.
                Do While Not rs.EOF
                    avimeddelande = ""
                    ' Maps the stored payment code to the text shown in the portal; any other
                    ' code, or NULL, gives "".
                    If rs.Fields("betsätt").Value = "ag" Then
                        betsätt = "Autogiro"
                    ElseIf rs.Fields("betsätt").Value = "bg" Then
                        betsätt = "Bankgiro"
                    ElseIf rs.Fields("betsätt").Value = "bgocr" Then
                        betsätt = "Bankgiro OCR"
                    ElseIf rs.Fields("betsätt").Value = "pg" Then
                        betsätt = "Plusgiro"
                    ElseIf rs.Fields("betsätt").Value = "pgocr" Then
                        betsätt = "Plusgiro OCR"
                    Else
                        betsätt = ""
                    End If
                    If rs.Fields("avimeddelande").Value IsNot DBNull.Value Then
                        avimeddelande = rs.Fields("avimeddelande").Value
                    End If
                    Dim cmd = sqlconn.CreateCommand
                    cmd.CommandText = "INSERT INTO Boendeportal_Avier ([Kund-ID], [Avi-ID], Avinummer, Period, [From], Tom, Belopp, Rest, FFDatum, Fullbetald, OCR, avimeddelande, AvtalID, bgpg) VALUES (@kundid, " & rs.Fields("Avi-ID").Value & ", @avinummer, @period, @from, @tom, " & Convert.ToString(rs.Fields("Belopp").Value, System.Globalization.CultureInfo.InvariantCulture) & ", " & Convert.ToString(rs.Fields("Rest").Value, System.Globalization.CultureInfo.InvariantCulture) & ", @ffdatum, @fullbetald, @ocr, @avimeddelande, " &
                        avtalidPORTAL & ", '" & betsätt & "')"
                    cmd.Parameters.AddWithValue("@kundid", kund_sträng)
                    cmd.Parameters.AddWithValue("@avinummer", FältText(rs.Fields("Avinummer").Value))
                    cmd.Parameters.AddWithValue("@period", FältText(rs.Fields("Period").Value))
                    cmd.Parameters.AddWithValue("@from", FältText(rs.Fields("From").Value))
                    cmd.Parameters.AddWithValue("@tom", FältText(rs.Fields("Tom").Value))
                    cmd.Parameters.AddWithValue("@ffdatum", FältText(rs.Fields("FFDatum").Value))
                    cmd.Parameters.AddWithValue("@fullbetald", FältText(rs.Fields("Fullbetald").Value))
                    cmd.Parameters.AddWithValue("@ocr", FältText(rs.Fields("OCR").Value))
                    cmd.Parameters.AddWithValue("@avimeddelande", avimeddelande)
                    rresult = cmd.ExecuteNonQuery()
                    aviid2 = 0
                    ' The new portal AviID is read back by customer and invoice ID, because the
                    ' INSERT does not return it.
                    strSQL = "SELECT * FROM Boendeportal_Avier WHERE [Kund-ID] = @kundid AND [Avi-ID] = " & rs.Fields("Avi-ID").Value & ";"
                    reader = ÖppnaPortalTabell(sqlconn, strSQL, kund_sträng)
                    If reader.HasRows Then
                        reader.Read()
                        aviid2 = reader.Item("AviID")
                    End If
                    reader.Close()
                    reader.Dispose()
                    If aviid2 > 0 Then
                        runsql = True

                        Try
                            If Not curravi Is Nothing Then
                                ' With an in-memory invoice, each row is inserted and its amount
                                ' summed, then the portal invoice's Belopp and Rest are both set
                                ' to that sum, for example rows 500 and 250 give 750 and 750.
                                For Each avirad As Avisering.avirad In curravi.avirader
                                    avirader += avirad.belopp
                                    cmd = sqlconn.CreateCommand
                                    cmd.CommandText = "INSERT INTO Boendeportal_Avirader (AviID, Text, Belopp, [Kund-ID]) VALUES (" & aviid2 & ", @text, " & avirad.belopp.ToString(System.Globalization.CultureInfo.InvariantCulture) & ", @kundid)"
                                    cmd.Parameters.AddWithValue("@text", If(avirad.text, ""))
                                    cmd.Parameters.AddWithValue("@kundid", kund_sträng)
                                    rresult = cmd.ExecuteNonQuery()
                                Next
                                cmd = sqlconn.CreateCommand
                                cmd.CommandText = "UPDATE Boendeportal_Avier SET Belopp=" & avirader & ", Rest =" & avirader & " WHERE AviID = " & aviid2
                                rresult = cmd.ExecuteNonQuery()

                            Else

                                strSQL = "SELECT radtext, Belopp2"
                                ' Only rows dated at the invoice's From date that are not
                                ' payments, credits, undone or refunded are taken, in row order.
                                strSQL += " FROM Avirader WHERE [Avi-ID] = " & aviid & " AND NOT radtext IS NULL AND betalning = 0 AND kreditering = 0 AND ångrad = 0 AND återbetald = 0 AND Datum = '" & rs.Fields("From").Value & "' ORDER BY [Avirad-ID];"

                                rs2 = New Recordset
                                rs2.Open(strSQL, DalrorioMDI.connobj, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)

                                Do While Not rs2.EOF
                                    ' runsql is True on entry and set False after each row, so the
                                    ' first matching row is not inserted and each later row is.
                                    If Not runsql Then
                                        cmd = sqlconn.CreateCommand
                                        cmd.CommandText = "INSERT INTO Boendeportal_Avirader (AviID, Text, Belopp, [Kund-ID]) VALUES (" & aviid2 & ", @text, " & Convert.ToString(rs2.Fields("Belopp2").Value, System.Globalization.CultureInfo.InvariantCulture) & ", @kundid)"
                                        cmd.Parameters.AddWithValue("@text", rs2.Fields("radtext").Value)
                                        cmd.Parameters.AddWithValue("@kundid", kund_sträng)
                                        rresult = cmd.ExecuteNonQuery()
                                    End If
                                    runsql = False
                                    rs2.MoveNext()
                                Loop
                                rs2.Close()
                                rs2 = Nothing
                            End If

                        Catch ex As Exception
                            ' Any error while adding rows deletes all rows already added for this
                            ' portal invoice, while the invoice row itself stays.
                            cmd = sqlconn.CreateCommand
                            cmd.CommandText = "DELETE Boendeportal_Avirader WHERE AviID = " & aviid2 & " AND [Kund-ID] = @kundid"
                            cmd.Parameters.AddWithValue("@kundid", kund_sträng)
                            rresult = cmd.ExecuteNonQuery()

                        End Try
                    End If

                    rs.MoveNext()
                Loop
                rs.Close()
                rs = Nothing
            End If

        End If
        ' The connection is closed here on the normal path only; the earlier Exit Sub paths return
        ' before it.
        sqlconn.Close()
    End Sub
    ''' <summary>
    ''' Sums Rest over all invoices whose Samaviseradmed equals id; no matches gives 0.
    ''' </summary>
    Public Function GetTotalRest(id As Long) As Double
        Dim strSQL As String = ""
        Dim rs As Recordset = Nothing
        Dim total As Double = 0
        strSQL = "SELECT [Avi-ID], Rest FROM Avier WHERE Samaviseradmed = " & id & ";"
        rs = New Recordset
        rs.Open(strSQL, DalrorioMDI.connobj, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
        Do While Not rs.EOF
            total += rs.Fields("Rest").Value
            rs.MoveNext()
        Loop
        rs.Close()
        rs = Nothing
        Return total
    End Function
    ''' <summary>
    ''' Adds Rest and Belopp of all invoices combined with id onto the values passed in, without
    ''' resetting them, so callers must pass zeros for a plain total; it always returns True.
    ''' </summary>
    Public Function GetTotalRestOchBelopp(id As Long, ByRef rest As Double, ByRef belopp As Double) As Boolean
        Dim strSQL As String = ""
        Dim rs As Recordset = Nothing
        strSQL = "SELECT [Avi-ID], Rest, Belopp FROM Avier WHERE Samaviseradmed = " & id & ";"
        rs = New Recordset
        rs.Open(strSQL, DalrorioMDI.connobj, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
        Do While Not rs.EOF
            rest += rs.Fields("Rest").Value
            belopp += rs.Fields("Belopp").Value
            rs.MoveNext()
        Loop
        rs.Close()
        rs = Nothing
        Return True
    End Function
    Private Function ÖppnaPortalTabell(ByVal conn As SqlConnection, ByVal sql As String, ByVal kundId As String) As SqlDataReader
        Dim cmd As SqlCommand = conn.CreateCommand()
        cmd.CommandText = sql
        cmd.Parameters.AddWithValue("@kundid", kundId)
        Return cmd.ExecuteReader()
    End Function
    ''' <summary>
    ''' Concatenating with "" turns Nothing and DBNull into "" and any other value into its string
    ''' form, so parameters never receive DBNull.
    ''' </summary>
    Private Function FältText(ByVal value As Object) As String
        Return "" & value
    End Function
End Module
