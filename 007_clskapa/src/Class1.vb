' Class1 is a grab bag of helpers for the rest of the program: dialogs that create or edit small
' records, translation and help lookups, uploads of documents to two document portals, a debt sum
' per agreement, index dialogs fed with KPI figures, and a generic collection sort. The dialog
' helpers colour their forms from progsetting.col1 and col2 and hand back either the edited object
' or Nothing on cancel. Database reads go through ADODB recordsets on the shared connections Conn
' and connobj. The portal helpers first stream a file over FTP and, for the managers' portal, then
' record it with a parameterised SqlClient insert, reporting the outcome as a Swedish status text
' or an exception message rather than throwing.
Imports ADODB
Imports System.Data.SqlClient
Imports System.Net
Imports System.IO

Partial Public Class Class1
    Private myver As Integer
    Private myprogsettings As progsettings
    Private testconn As SqlConnection

    Public ägcol As ÄGCollection
    Public typcoll As TypCollection
    Public omrcoll As områdescoll
    Public kodercoll As KoderCollection
    Public avtcoll As AvtalCollection
    Public usercoll As userColl
    Public mtcoll As Collection
    Public bokf As BokfKto
    Public externcoll As extkontaktColl

#Region "Skapa klassobjekt"

    ''' <summary>
    ''' Shows the bank dialog and builds a new efakturabank from the three trimmed text boxes only
    ''' when the user confirms with OK; a cancel returns Nothing, so callers must test the result
    ''' before adding it anywhere.
    ''' </summary>
    Public Function AddBank() As efakturabank
        Dim hdlg As New frmBank

        Dim nybank As efakturabank = Nothing
        hdlg.BackColor = progsetting.col1
        hdlg.SimpleButton1.BackColor = progsetting.col2
        hdlg.SimpleButton2.BackColor = progsetting.col2

        If hdlg.ShowDialog = Windows.Forms.DialogResult.OK Then
            nybank = New efakturabank
            nybank.Namn = hdlg.TextEdit1.Text.Trim
            nybank.kod = hdlg.TextEdit2.Text.Trim
            nybank.id = hdlg.TextEdit3.Text.Trim
        Else
            Return nybank
        End If
        hdlg = Nothing
        Return nybank
    End Function

#End Region

#Region "Ändra klassobjekt"

    ''' <summary>
    ''' Edits the given efakturabank in place and returns that same object. On cancel nothing is
    ''' written back, so the caller gets eb unchanged. The third text box is loaded from and saved
    ''' to identitet here, while AddBank fills id.
    ''' </summary>
    Public Function ChangeBank(ByVal eb As efakturabank) As efakturabank
        Dim hdlg As New frmBank

        hdlg.BackColor = progsetting.col1
        hdlg.SimpleButton1.BackColor = progsetting.col2
        hdlg.SimpleButton2.BackColor = progsetting.col2
        hdlg.TextEdit1.Text = eb.Namn
        hdlg.TextEdit2.Text = eb.kod
        hdlg.TextEdit3.Text = eb.identitet

        If hdlg.ShowDialog = Windows.Forms.DialogResult.OK Then
            eb.Namn = hdlg.TextEdit1.Text.Trim
            eb.kod = hdlg.TextEdit2.Text.Trim
            eb.identitet = hdlg.TextEdit3.Text.Trim
        End If
        hdlg = Nothing
        Return eb
    End Function

#End Region

#Region "Översättningsfunktion"
    ''' <summary>
    ''' Looks up the translated text for one field of a program area in a language, falling back to
    ''' def. A trailing colon on fält is not part of the stored field name: "Namn:" is looked up as
    ''' "Namn" and the translation comes back with ":" appended, whereas def is returned exactly as
    ''' passed.
    ''' </summary>
    Public Function Översätt(ByVal omr As String, ByVal fält As String, ByVal språknamn As String, ByVal def As String) As String
        Dim rs As Recordset = Nothing
        Dim sql As String = ""
        Dim fnamn As String = "", avslut As String = "", res As String = ""

        ' fält must be non-empty, because Substring(Length - 1) runs before the Try and an empty
        ' string would throw to the caller.
        If fält.Substring(fält.Length - 1, 1) = ":" Then
            fnamn = fält.Substring(0, fält.Length - 1)
            avslut = ":"
        Else
            fnamn = fält
            avslut = ""
        End If


        Try
            sql = "SELECT Översättning.Översättning, Översättning.Orginaltext"
            ' Each value is embedded as a quoted literal with single quotes doubled, so a name
            ' such as O'Hara becomes O''Hara and stays inside the literal.
            sql = sql & " FROM Översättning WHERE (((Översättning.Programområde)='" & Replace(omr, "'", "''") & "') AND ((Översättning.Fältnamn)='" & Replace(fnamn, "'", "''") & "') AND ((Översättning.Språknamn)='" & Replace(språknamn, "'", "''") & "'));"

            rs = New Recordset
            rs.Open(sql, Conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
            If rs.EOF = False Then

                ' A matching row whose Översättning is NULL is treated like a missing row and
                ' yields def.
                If rs.Fields("Översättning").Value Is DBNull.Value = False Then
                    res = rs.Fields("Översättning").Value & avslut
                Else
                    res = def
                End If
            Else

                res = def
            End If
            rs.Close()
            rs = Nothing

            Return res
        Catch ex As Exception
            ' Any failure, whether opening the recordset or reading the field, closes the
            ' recordset if it is still open and falls back to def, so callers never see an
            ' exception from the lookup.
            If rs IsNot Nothing AndAlso rs.State = ObjectStateEnum.adStateOpen Then rs.Close()
            Return def
        End Try


    End Function

#End Region


#Region "Visa Hjälpfil"

    ''' <summary>
    ''' Builds the help file path by cutting the last 11 characters off the executing assembly's
    ''' full path and appending fil directly, so fil must supply whatever folder or separator that
    ''' remaining prefix lacks.
    ''' </summary>
    Public Sub ShowHelp(ByVal fil As String)
        Dim hdlg As New frmHelp

        Dim appPath As String
        appPath = System.Reflection.Assembly.GetExecutingAssembly.Location

        appPath = appPath.Substring(0, appPath.Length - 11)
        hdlg.filename = appPath & fil
        hdlg.ShowDialog()
        hdlg = Nothing
    End Sub

#End Region

#Region "Ta bort Å, Ä, Ö ur strängar"
    ''' <summary>
    ''' Replaces only the six Swedish letters Å, Ä, Ö, å, ä and ö with A, A, O, a, a and o, case for
    ''' case, so "Åsa Öberg" becomes "Asa Oberg". Every other character passes through unchanged.
    ''' </summary>
    Public Function Replaceåäö(ByVal namn As String) As String

        namn = namn.Replace("Å", "A")
        namn = namn.Replace("Ä", "A")
        namn = namn.Replace("Ö", "O")
        namn = namn.Replace("ä", "a")
        namn = namn.Replace("å", "a")
        namn = namn.Replace("ö", "o")

        Return namn
    End Function

#End Region

#Region "Lägg till e-postmottagare"

    ''' <summary>
    ''' Returns a new epostmottagare built from the two trimmed text boxes when the dialog ends with
    ''' OK, otherwise Nothing.
    ''' </summary>
    Public Function AddEmailReciever() As epostmottagare
        Dim hdlg As New frmAddEpostMott

        If hdlg.ShowDialog = Windows.Forms.DialogResult.OK Then
            Dim mott As New epostmottagare(hdlg.TextBoxX1.Text.Trim, hdlg.TextBoxX2.Text.Trim)
            Return mott
        Else
            Return Nothing
        End If
    End Function

#End Region

#Region "Skicka till förvaltarens dokumentportal"

    ''' <summary>
    ''' The portal hosts, named by the settings the program's other portal code reads (055's Värdar): the first of
    ''' the environment variables set, else this machine. The managers' portal: FTP DALRORIO_PORTALFTP, SQL Server
    ''' DALRORIO_PORTALSQL, both else DALRORIO_PORTALHOST; the residents' portal's FTP DALRORIO_FILESFTP, else
    ''' DALRORIO_FILESHOST.
    ''' </summary>
    Private Shared Function Portalvärd(ByVal ParamArray inställningar() As String) As String
        ' Returns the first setting that has a non-empty value, trimmed. A value of only spaces
        ' passes the test and comes back as an empty string.
        For Each inställning As String In inställningar
            Dim v As String = Environment.GetEnvironmentVariable(inställning)
            If Not String.IsNullOrEmpty(v) Then Return v.Trim
        Next
        Return "127.0.0.1"
    End Function

    ''' <summary>
    ''' Uploads a file to the managers' portal under Portal, the customer folder and ägkatalog, then
    ''' registers it in Portal_Filer. The result is "Uppladdningen lyckades." after the upload, an
    ''' FTP error message, or a database error message.
    ''' </summary>
    Public Function send_förvaltarportal_dokument(ByVal fil As String, ByVal namn As String, ByVal ägkatalog As String, ByVal mapp As String, Optional ByVal repl As Boolean = False) As String

        ' The remote file keeps the local file's name, taken as the last backslash-separated part
        ' of fil.
        Dim allpathparts() As String = fil.Split("\")
        Dim fi As New FileInfo(fil)

        Dim webbRequest As FtpWebRequest = DirectCast(WebRequest.Create("ftp://" & Portalvärd("DALRORIO_PORTALFTP", "DALRORIO_PORTALHOST") & "/Portal/" & progsetting.portalkundkatalog & "/" & ägkatalog & "/" & allpathparts(allpathparts.Length - 1)), FtpWebRequest)
        webbRequest.Credentials = New Net.NetworkCredential("ftpuser", "FTP_PASSWORD")
        webbRequest.Method = WebRequestMethods.Ftp.UploadFile

        ' This read sits outside the Try, so a missing or locked file raises an exception to the
        ' caller instead of returning a text.
        Dim filcontent As Byte() = System.IO.File.ReadAllBytes(fil)
        Dim uploadresult As Boolean = False

        'Uppdatera databas
        Dim cn As SqlConnection = Nothing
        Dim mytring As String = ""
        Dim cmdstrng As String = Vbcr & vbLf

        Dim strm As Stream = Nothing
        Dim descrstrm As FileStream = Nothing
        Try
            ' Streams the file in 2048-byte chunks: each Read returns how many bytes it filled,
            ' the same count is written to the FTP request stream, and a count of 0 marks the end
            ' of the file.
            Dim buffLength As Integer = 2048
            Dim buff As Integer = 0
            Dim buffer As Byte() = New Byte(buffLength - 1) {}
            strm = webbRequest.GetRequestStream()
            descrstrm = fi.OpenRead

            Dim bytesSentindex As Integer = descrstrm.Read(buffer, 0, buffLength)

            Do While bytesSentindex <> 0
                strm.Write(buffer, 0, bytesSentindex)
                bytesSentindex = descrstrm.Read(buffer, 0, buffLength)
            Loop


            strm.Close()
            strm.Dispose()
            descrstrm.Close()
            descrstrm.Dispose()
            uploadresult = True

        Catch ex As WebException

            uploadresult = False
            ' Callers get this exception text, the fixed success text, or a delete or insert error
            ' message.
            Return ex.Message.ToString

        Finally
            If descrstrm IsNot Nothing Then descrstrm.Close()
            If strm IsNot Nothing Then strm.Close()
        End Try
        If uploadresult = True Then
            ' The connection string comes from the registry setting SQLconnstrWebfel, or else a
            ' server-only default built from the portal SQL host; login and database are always
            ' appended after it.
            mytring = GetSetting("Dalrorio", "Databas", "SQLconnstrWebfel", "server=" & Portalvärd("DALRORIO_PORTALSQL", "DALRORIO_PORTALHOST") & ";PersistSecurityInfo=True;MultipleActiveResultSets=True")

            mytring = mytring & ";uid=portaluser;pwd=DB_PASSWORD;database=portaldb"
            cn = New SqlConnection
            cn.ConnectionString = mytring
            Try
                ' If the connection cannot be opened, cn becomes Nothing, no row is written, and
                ' the method still returns the success text, because the upload itself went
                ' through.
                cn.Open()

            Catch ex As Exception
                cn = Nothing
            End Try

            If cn Is Nothing = False Then
                Dim cmd As SqlCommand
                Dim finfo As FileInfo = New FileInfo(fil)
                Dim fstrl As String = ""
                ' Sizes over 1000 bytes are stored in thousands. 12,345 bytes gives 12.345, which
                ' the Long keeps as 12; Fix(120.5) / 10 then leaves 12. Sizes of 1000 bytes or
                ' less keep their byte count.
                Dim fst As Long = finfo.Length
                If fst > 1000 Then
                    fst = fst / 1000
                    fst = Fix(fst * 10 + 0.5) / 10

                End If
                Dim allpathparts1() As String = fil.Split("\")
                For Each adelpath As String In allpathparts1
                    fstrl = adelpath
                Next

                ' The stored path joins a fixed login prefix, the FTP host and the same folder
                ' path used for the upload, ending in the file's own name.
                fstrl = "Kund:PORTAL_PASSWORD@" & Portalvärd("DALRORIO_PORTALFTP", "DALRORIO_PORTALHOST") & "/Portal/" & progsetting.portalkundkatalog & "/" & ägkatalog & "/" & fstrl
                ' With repl, rows with the same customer, owner folder and portal name are deleted
                ' first, so the insert below replaces them. If the delete fails, the connection is
                ' closed and the error text returned.
                If repl = True Then
                    Try
                        cmd = New SqlCommand("DELETE Portal_Filer WHERE KundID = @kundid AND UserID = @userid AND Filnamn = @filnamn", cn)
                        cmd.Parameters.AddWithValue("@kundid", progsetting.portalkundkatalog)
                        cmd.Parameters.AddWithValue("@userid", ägkatalog)
                        cmd.Parameters.AddWithValue("@filnamn", If(namn, ""))
                        cmd.ExecuteNonQuery()
                    Catch ex As Exception
                        cn.Close()
                        cn = Nothing
                        Return ex.Message.ToString
                    End Try
                End If

                cmd = New SqlCommand("INSERT INTO Portal_Filer (KundID, UserID, Uppladdad, Filnamn, Sökväg, Storlek, Typ, Mapp) VALUES (@kundid, @userid, @uppladdad, @filnamn, @sokvag, @storlek, 'pdf', @mapp)", cn)
                cmd.Parameters.AddWithValue("@kundid", progsetting.portalkundkatalog)
                cmd.Parameters.AddWithValue("@userid", ägkatalog)
                ' The upload time is stored as text in the current culture's short date and short
                ' time formats.
                cmd.Parameters.AddWithValue("@uppladdad", Now.ToShortDateString & " " & Now.ToShortTimeString)
                cmd.Parameters.AddWithValue("@filnamn", If(namn, ""))
                cmd.Parameters.AddWithValue("@sokvag", fstrl)
                cmd.Parameters.AddWithValue("@storlek", fst)
                cmd.Parameters.AddWithValue("@mapp", If(mapp, ""))
                Try
                    cmd.ExecuteNonQuery()
                Catch ex As Exception
                    cn.Close()
                    cn = Nothing
                    Return ex.Message.ToString
                End Try
                cmd = Nothing
                cn.Close()
                cn = Nothing
            End If
            Return "Uppladdningen lyckades."
        Else
            Return "Uppladdningen misslyckades."
        End If

    End Function
    ''' <summary>
    ''' Same upload and registration flow as the overload above, but the path, portal name and
    ''' portal folder come from dok. There is no replace step, so every call adds a new row.
    ''' </summary>
    Public Function send_förvaltarportal_dokument(ByVal dok As dokument, ByVal ägkatalog As String) As String
        Dim fil As String = dok.path
        Dim namn As String = dok.portalnamn
        Dim allpathparts() As String = fil.Split("\")
        Dim fi As New FileInfo(fil)

        Dim webbRequest As FtpWebRequest = DirectCast(WebRequest.Create("ftp://" & Portalvärd("DALRORIO_PORTALFTP", "DALRORIO_PORTALHOST") & "/Portal/" & progsetting.portalkundkatalog & "/" & ägkatalog & "/" & allpathparts(allpathparts.Length - 1)), FtpWebRequest)
        webbRequest.Credentials = New Net.NetworkCredential("ftpuser", "FTP_PASSWORD")
        webbRequest.Method = WebRequestMethods.Ftp.UploadFile

        Dim filcontent As Byte() = System.IO.File.ReadAllBytes(fil)
        Dim uploadresult As Boolean = False

        'Uppdatera databas
        Dim cn As SqlConnection = Nothing
        Dim mytring As String = ""
        Dim cmdstrng As String = Vbcr & vbLf

        Dim strm As Stream = Nothing
        Dim descrstrm As FileStream = Nothing
        Try
            Dim buffLength As Integer = 2048
            Dim buff As Integer = 0
            Dim buffer As Byte() = New Byte(buffLength - 1) {}
            strm = webbRequest.GetRequestStream()
            descrstrm = fi.OpenRead

            Dim bytesSentindex As Integer = descrstrm.Read(buffer, 0, buffLength)

            Do While bytesSentindex <> 0
                strm.Write(buffer, 0, bytesSentindex)
                bytesSentindex = descrstrm.Read(buffer, 0, buffLength)
            Loop


            strm.Close()
            strm.Dispose()
            descrstrm.Close()
            descrstrm.Dispose()
            uploadresult = True

        Catch ex As WebException

            uploadresult = False
            Return ex.Message.ToString

        Finally
            If descrstrm IsNot Nothing Then descrstrm.Close()
            If strm IsNot Nothing Then strm.Close()
        End Try
        If uploadresult = True Then
            mytring = GetSetting("Dalrorio", "Databas", "SQLconnstrWebfel", "server=" & Portalvärd("DALRORIO_PORTALSQL", "DALRORIO_PORTALHOST") & ";PersistSecurityInfo=True;MultipleActiveResultSets=True")

            mytring = mytring & ";uid=portaluser;pwd=DB_PASSWORD;database=portaldb"
            cn = New SqlConnection
            cn.ConnectionString = mytring
            Try
                cn.Open()

            Catch ex As Exception
                cn = Nothing
            End Try

            If cn Is Nothing = False Then
                Dim cmd As SqlCommand
                Dim finfo As FileInfo = New FileInfo(fil)
                Dim fstrl As String = ""
                Dim fst As Long = finfo.Length
                If fst > 1000 Then
                    fst = fst / 1000
                    fst = Fix(fst * 10 + 0.5) / 10

                End If
                Dim allpathparts1() As String = fil.Split("\")
                For Each adelpath As String In allpathparts1
                    fstrl = adelpath
                Next

                fstrl = "Kund:PORTAL_PASSWORD@" & Portalvärd("DALRORIO_PORTALFTP", "DALRORIO_PORTALHOST") & "/Portal/" & progsetting.portalkundkatalog & "/" & ägkatalog & "/" & fstrl

                ' Also records the pre-attestation flag, converted with CInt, and the document's
                ' id, linking the portal row to the dokument.
                cmd = New SqlCommand("INSERT INTO Portal_Filer (KundID, UserID, Uppladdad, Filnamn, Sökväg, Storlek, Typ, Mapp, förattest, [Dokument-ID]) VALUES (@kundid, @userid, @uppladdad, @filnamn, @sokvag, @storlek, 'pdf', @mapp, @forattest, @dokid)", cn)
                cmd.Parameters.AddWithValue("@kundid", progsetting.portalkundkatalog)
                cmd.Parameters.AddWithValue("@userid", ägkatalog)
                cmd.Parameters.AddWithValue("@uppladdad", Now.ToShortDateString & " " & Now.ToShortTimeString)
                cmd.Parameters.AddWithValue("@filnamn", If(namn, ""))
                cmd.Parameters.AddWithValue("@sokvag", fstrl)
                cmd.Parameters.AddWithValue("@storlek", fst)
                cmd.Parameters.AddWithValue("@mapp", If(dok.portalmapp, ""))
                cmd.Parameters.AddWithValue("@forattest", CInt(dok.förattest))
                cmd.Parameters.AddWithValue("@dokid", dok.id)
                Try
                    cmd.ExecuteNonQuery()
                Catch ex As Exception
                    cn.Close()
                    cn = Nothing
                    Return ex.Message.ToString
                End Try
                cmd = Nothing
                cn.Close()
                cn = Nothing
            End If
            Return "Uppladdningen lyckades."
        Else
            Return "Uppladdningen misslyckades."
        End If

    End Function

    ''' <summary>
    ''' Uploads the document to the residents' portal under Boendeportal, the configured user name
    ''' and Dokument. No database row is written here.
    ''' </summary>
    Public Function send_boendeportal_dokument(ByVal dok As dokument, ByVal ägkatalog As String) As String
        Dim fil As String = dok.path
        Dim namn As String = dok.portalnamn
        Dim allpathparts() As String = fil.Split("\")
        Dim fi As New FileInfo(fil)

        Dim webbRequest As FtpWebRequest = DirectCast(WebRequest.Create("ftp://" & Portalvärd("DALRORIO_FILESFTP", "DALRORIO_FILESHOST") & "/Boendeportal/" & progsetting.boendeportal_användarnamn & "/Dokument/" & allpathparts(allpathparts.Length - 1)), FtpWebRequest)
        webbRequest.Credentials = New Net.NetworkCredential("ftpuser", "FTP_PASSWORD")
        webbRequest.Method = WebRequestMethods.Ftp.UploadFile

        Try
            Dim filcontent As Byte() = System.IO.File.ReadAllBytes(fil)
            Dim uploadresult As Boolean = False

            Dim cn As SqlConnection = Nothing
            Dim mytring As String = ""
            Dim cmdstrng As String = Vbcr & vbLf

            Dim strm As Stream = Nothing
            Dim descrstrm As FileStream = Nothing
            Try
                Dim buffLength As Integer = 2048
                Dim buff As Integer = 0
                Dim buffer As Byte() = New Byte(buffLength - 1) {}
                strm = webbRequest.GetRequestStream()
                descrstrm = fi.OpenRead

                Dim bytesSentindex As Integer = descrstrm.Read(buffer, 0, buffLength)

                Do While bytesSentindex <> 0
                    strm.Write(buffer, 0, bytesSentindex)
                    bytesSentindex = descrstrm.Read(buffer, 0, buffLength)
                Loop


                strm.Close()
                strm.Dispose()
                descrstrm.Close()
                descrstrm.Dispose()
                uploadresult = True

            Catch ex As WebException

                uploadresult = False
                Return ex.Message.ToString

            Finally
                If descrstrm IsNot Nothing Then descrstrm.Close()
                If strm IsNot Nothing Then strm.Close()
            End Try
            If uploadresult = True Then
                Return "Uppladdningen lyckades."
            Else
                Return "Uppladdningen misslyckades."
            End If
        Catch ex As Exception
            Return "Uppladdningen misslyckades."
        End Try

    End Function

#End Region


    ''' <summary>
    ''' Returns the total of Rest over the agreement's notices due on or before today, or 0 when
    ''' nothing is owed or the query fails. For example, rests of 500 and -200 due by today give
    ''' 300.
    ''' </summary>
    Public Function HämtaAvtaletsSkuld(ByVal avt As avtal) As Double
        Dim sql As String, rs As Recordset
        Dim ummanung As Double = 0
        Dim ranta_proc As Integer = 1

        Try
            sql = "SELECT Avier.[Avtals-ID], Sum(Avier.Rest) AS SummaförRest FROM Avier"
            ' Today's date is written into the SQL as short-date text in the current culture, so
            ' the comparison depends on the database reading that format.
            sql = sql & " WHERE (((Avier.FFDatum)<='" & (Now.ToShortDateString) & "'))"
            sql = sql & " GROUP BY Avier.[Avtals-ID]"
            ' HAVING keeps the group only when the summed rest is positive, so an agreement whose
            ' rests net to 0 or less returns no row and yields 0.
            sql = sql & " HAVING (((Sum(Avier.Rest))>0) AND ((Avier.[Avtals-ID])=" & avt.ID & "));"
            rs = New Recordset
            rs.Open(sql, Conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
            If rs.EOF = False Then


                ummanung = rs.Fields("SummaförRest").Value
            End If


            rs.Close()
            rs = Nothing

            Return ummanung

        Catch ex As Exception
            If rs IsNot Nothing AndAlso rs.State = ObjectStateEnum.adStateOpen Then rs.Close()
            Return 0
        End Try


    End Function

#Region "Ange mobilinfouppgifter"
    ''' <summary>
    ''' Shows the owner's mobile info settings and, only on OK, writes the three text boxes back to
    ''' äg untrimmed. This dialog uses col2 for the form and col1 for the buttons, the reverse of
    ''' the other dialogs.
    ''' </summary>
    Public Sub AngeMobinfouppgifter(ByRef äg As Fastägare)
        Dim hdlg As New frmMobinfo

        hdlg.BackColor = progsetting.col2
        hdlg.Button1.BackColor = progsetting.col1
        hdlg.Button2.BackColor = progsetting.col1

        hdlg.Label2.Text = äg.Namn
        hdlg.TextBox18.Text = äg.mobilinfo_kundid
        hdlg.TextBox19.Text = äg.mobilinfo_lösenord
        hdlg.TextBox20.Text = äg.mobilinfo_användarnamn

        If hdlg.ShowDialog = Windows.Forms.DialogResult.OK Then
            äg.mobilinfo_kundid = hdlg.TextBox18.Text
            äg.mobilinfo_lösenord = hdlg.TextBox19.Text
            äg.mobilinfo_användarnamn = hdlg.TextBox20.Text
        End If
        hdlg = Nothing
    End Sub
#End Region

#Region "Visa Hjälp"
    ''' <summary>
    ''' Only "Avtalsfliken" and "Avifliken" load a help file; any other value shows the form empty.
    ''' The files are loaded by relative name, so they resolve against the current working
    ''' directory, and a load failure is swallowed before the form is still shown.
    ''' </summary>
    Public Sub VisaHjälp(ByVal om As String)
        Dim hjfrm As New frmShowHelp
        Dim RTF As String = ""
        Dim ls As String = Chr(13) & vbLf

        Try
            If om = "Avtalsfliken" Then
                hjfrm.fil = "avtal.rtf"
                hjfrm.RichTextBox1.LoadFile("avtal.rtf")
            ElseIf om = "Avifliken" Then
                hjfrm.fil = "avierreskontra.rtf"
                hjfrm.RichTextBox1.LoadFile("avierreskontra.rtf")
            End If

        Catch ex As Exception

        End Try

        hjfrm.ShowDialog()
        hjfrm = Nothing
    End Sub

#End Region

#Region "Index"

    ''' <summary>
    ''' Opens the index dialog preloaded with idx and the KPI figures. It returns the form's index
    ''' after OK, or Nothing on cancel or when the KPI table could not be read, in which case the
    ''' dialog never appears.
    ''' </summary>
    Public Function ÄndraIndex(ByVal idx As indexuppräkning) As indexuppräkning
        Dim f As New frmIndex

        Dim hjkpi As kpicoll
        Dim kl As New Class1
        f.conn = connobj
        f.ComboBox2.Items.Clear()

        ' Fills the step list in 0.1 increments from 0.1 up to about 4; AngeIndex builds its list
        ' the same way, and its selection search depends on that order.
        Dim minind As Double = 0.1
        Do
            f.ComboBox2.Items.Add(minind.ToString)
            minind += 0.1
        Loop Until minind > 4

        ' LäsKPI has already shown its own error message when it returns Nothing, so this path
        ' returns silently.
        hjkpi = LäsKPI()
        If hjkpi Is Nothing = True Then
            f = Nothing
            Return Nothing
        Else
            f.kpcoll = hjkpi
            f.index = idx
            f.BackColor = progsetting.col1
            f.Button1.BackColor = progsetting.col2
            f.Button2.BackColor = progsetting.col2
            f.Button3.BackColor = progsetting.col2
            f.Button4.BackColor = progsetting.col2

            f.Button2.Visible = False
            f.Button3.Visible = True
            f.Button4.Visible = True


            If f.ShowDialog() = Windows.Forms.DialogResult.OK Then
                Return f.index
            Else
                Return Nothing
            End If
        End If

    End Function

    ''' <summary>
    ''' Opens the index dialog for a new index with rent, percentage and step pre-filled from the
    ''' arguments, and returns the form's index on OK or Nothing otherwise. A skillnad above 0 ticks
    ''' the checkbox and enables the step list.
    ''' </summary>
    Public Function AngeIndex(ByVal typ As Integer, ByRef hyra As Double, ByRef skillnad As Double, ByRef proc As Double) As indexuppräkning
        Dim f As New frmIndex
        Dim hjkpi As kpicoll
        Dim kl As New Class1
        f.conn = connobj

        Dim minind As Double = 0.1
        Do
            f.ComboBox2.Items.Add(minind.ToString)
            minind += 0.1
        Loop Until minind > 4
        f.BackColor = progsetting.col1
        f.Button1.BackColor = progsetting.col2
        f.Button2.BackColor = progsetting.col2
        f.Button3.BackColor = progsetting.col2
        f.Button4.BackColor = progsetting.col2

        f.Button2.Visible = False
        f.Button3.Visible = True
        f.Button4.Visible = True

        f.TextBox1.Text = hyra
        f.TextBox2.Text = proc
        If skillnad > 0 Then
            Dim beslut As Integer = 0

            ' Walks the same 0.1 steps as the list fill, counting positions in beslut, and selects
            ' the first item within 0.00001 of skillnad. The tolerance absorbs rounding in the
            ' repeated additions: 0.3 is reached as 0.1+0.1+0.1 and is not exactly 0.3. A skillnad
            ' that matches no step leaves nothing selected, though the checkbox is still ticked.
            minind = 0.1
            Do
                If Math.Abs(minind - skillnad) < 0.00001 Then
                    f.ComboBox2.SelectedIndex = beslut
                    Exit Do
                Else
                    minind += 0.1
                    beslut += 1
                End If

            Loop Until minind > 4
            f.CheckBox1.Checked = True
            f.ComboBox2.Enabled = True

        Else
            f.CheckBox1.Checked = False
            f.ComboBox2.Enabled = False
        End If

        hjkpi = LäsKPI()
        If hjkpi Is Nothing = True Then
            f = Nothing
            Return Nothing
        Else
            f.kpcoll = hjkpi
            ' typ is used directly as the item index of ComboBox3, so it must be a valid position
            ' in that list.
            f.ComboBox3.SelectedIndex = typ
            If f.ShowDialog() = Windows.Forms.DialogResult.OK Then
                Return f.index
            Else
                Return Nothing
            End If

        End If
    End Function
    ''' <summary>
    ''' Reads every KPI row in year order into a new kpicoll, copying År and the twelve Index1 to
    ''' Index12 columns. It reads through connobj, not the Conn used by the lookups above.
    ''' </summary>
    Public Function LäsKPI() As kpicoll
        Dim sql As String, rs As Recordset
        Dim kl As New kpicoll
        Dim k As kpital
        sql = ""

        Try
            sql = "SELECT * FROM KPI ORDER BY År;"

            rs = New Recordset
            rs.Open(sql, connobj, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
            Do While rs.EOF = False
                k = New kpital
                k.år = rs.Fields("År").Value
                k.index1 = rs.Fields("Index1").Value
                k.index2 = rs.Fields("Index2").Value
                k.index3 = rs.Fields("Index3").Value
                k.index4 = rs.Fields("Index4").Value
                k.index5 = rs.Fields("Index5").Value
                k.index6 = rs.Fields("Index6").Value
                k.index7 = rs.Fields("Index7").Value
                k.index8 = rs.Fields("Index8").Value
                k.index9 = rs.Fields("Index9").Value
                k.index10 = rs.Fields("Index10").Value
                k.index11 = rs.Fields("Index11").Value
                k.index12 = rs.Fields("Index12").Value
                kl.Add(k)
                rs.MoveNext()
            Loop

            rs.Close()
            rs = Nothing

            Return kl

        Catch ex As Exception
            If rs IsNot Nothing AndAlso rs.State = ObjectStateEnum.adStateOpen Then rs.Close()
            Dim ls As String = vbCrLf
            MsgBox("Kunde inte läsa in kpi-talen." & ls & ls & ex.Message, MsgBoxStyle.Critical, "Fel")
            Return Nothing

        End Try


    End Function
#End Region


    ''' <summary>
    ''' Sorts a 1-based Visual Basic Collection in place by the value of one property and returns
    ''' that same collection. Property values are read late-bound with CallByName, and the
    ''' comparisons are late-bound too, so all items need the property and comparable values.
    ''' </summary>
    Function SortCollection(ByVal col As Collection, ByVal psSortPropertyName As String, ByVal pbAscending As Boolean, Optional ByVal psKeyPropertyName As String = "") As Collection
        'pbAscending is set to False  for a descending sort,
        'psKeyPropertyName uses the same property name as the sort property
        'name unless specified.
        'This allows you to have a key property name, for example an account
        'number, and a sort property name, for example account name.
        'If you were sorting an collection of colors such as red green blue, the 
        'key property name would be the same for example Red. 

        Dim myTmpItem As Object

        Dim i As Integer
        Dim j As Integer
        Dim vTest1 As Object
        Dim vTest2 As Object
        Dim vloc As Integer
        Dim bTest As Boolean

        Dim Key As String
        Dim bUseKey As Boolean

        bUseKey = (psKeyPropertyName <> "")

        ' Selection sort: for each position i it scans i+1 to Count for the smallest value (or
        ' largest when descending) and moves it to i. Values 3, 1, 2 ascending become 1, 3, 2
        ' after i = 1 and 1, 2, 3 after i = 2. With zero or one item the loop does not run.
        For i = 1 To col.Count - 1
            myTmpItem = col.Item(i)

            vTest1 = CallByName(myTmpItem, psSortPropertyName, CallType.Get)

            vloc = i

            For j = i + 1 To col.Count
                myTmpItem = col.Item(j)

                vTest2 = CallByName(myTmpItem, psSortPropertyName, CallType.Get)

                If pbAscending Then
                    bTest = (vTest2 < vTest1)
                Else
                    bTest = (vTest2 > vTest1)
                End If

                If bTest Then
                    vTest1 = vTest2
                    vloc = j
                End If
                myTmpItem = Nothing
            Next j

            ' Only items found out of place are moved: the item is removed at vloc and re-added
            ' before index i. Since vloc is always after i, index i still holds the old item when
            ' the insert happens, so the moved item lands exactly at i.
            If vloc <> i Then
                myTmpItem = col.Item(vloc)

                col.Remove(vloc)

                ' A moved item is re-added under the value of the key property, which must not
                ' clash with any key already in the collection or Add throws. Without a key
                ' property, a moved item loses any key it had.
                If bUseKey Then
                    Key = CallByName(myTmpItem, psKeyPropertyName, CallType.Get)
                    col.Add(myTmpItem, Key, i)
                Else
                    col.Add(myTmpItem, , i)
                End If

                myTmpItem = Nothing
            End If
            myTmpItem = Nothing
        Next i

        SortCollection = col

    End Function


End Class
