' Publishes notices to a resident portal and copies notice PDFs into each owner's directory.
' KopieraBoendeportalavier first checks the configured portal customer ID and password against the
' portal's SQL Server. It then uploads each primary notice's file and inserts one portal row per
' notice, with amounts and remainders that include the notices billed together with it.
' KopieraCalberioAvi builds a file name from owner, object, tenant and period, and copies either
' one notice or a whole collection. SqlText escapes every text value placed in those inserts.
Imports System.IO
Imports GrapeCity.ActiveReports
Imports GrapeCity.ActiveReports.Export.Pdf
Imports System.Windows.Forms.Application
Imports FlexCell
Imports appsettings = CL_Skapa.progsettings
Imports GrapeCity.ActiveReports.Export.Excel

Partial Public Class NoticeService

#Region "Avier"


    ''' <summary>
    ''' The resident portal's host (its SQL Server, its FTP upload): the environment variable, else the
    ''' app setting, else this machine.
    ''' </summary>
    Friend Shared Function Portalvärd(miljö As String, inställning As String) As String
        ' The If operator falls through only on Nothing, so an environment variable that is set
        ' but empty is returned as an empty host rather than falling back to the app setting.
        Return If(Environment.GetEnvironmentVariable(miljö), If(System.Configuration.ConfigurationManager.AppSettings(inställning), "127.0.0.1"))
    End Function

    ''' <summary>
    ''' Opens a new portal connection, rejects an unknown customer ID and then a wrong password,
    ''' each with its own message. For every primary notice whose owner has the portal, it uploads
    ''' the file and inserts a Boendeportal_Avier row through UtförSQLUttryck.
    ''' </summary>
    Public Sub KopieraBoendeportalavier(avicoll As AviCollection)
        Dim rs As SqlClient.SqlDataReader
        Dim cmd As SqlClient.SqlCommand
        Dim strSQL As String = ""
        Dim objRst As ADODB.Recordset = Nothing
        API_testconn = New SqlClient.SqlConnection()
        API_testconn.ConnectionString = "server=" & Portalvärd("PORTAL_SQL_SERVER", "portal_sql_server") & ";PersistSecurityInfo=True;MultipleActiveResultSets=True;Password=YOUR_PASSWORD;User ID=YOUR_USER;Initial Catalog=portaldata2"
        API_testconn.Open()
        strSQL = "SELECT * FROM Boendeportal_Kunder WHERE [Kund-ID] = @kundid;"
        cmd = New SqlClient.SqlCommand(strSQL, API_testconn)
        cmd.Parameters.AddWithValue("@kundid", progsetting.boendeportal_användarnamn)
        rs = cmd.ExecuteReader()
        If rs.HasRows = False Then rs.Close() : rs.Dispose() : MsgBox("Felaktigt kundnummer angivet.", MsgBoxStyle.Critical, "Fel") : Exit Sub
        rs.Close()
        rs.Dispose()
        ' The ID is checked alone first so that the two failures can give different messages.
        strSQL = "SELECT * FROM Boendeportal_Kunder WHERE [Kund-ID] = @kundid AND Lösenord = @losenord;"
        cmd = New SqlClient.SqlCommand(strSQL, API_testconn)
        cmd.Parameters.AddWithValue("@kundid", progsetting.boendeportal_användarnamn)
        cmd.Parameters.AddWithValue("@losenord", progsetting.boendeportal_lösenord)
        rs = cmd.ExecuteReader()
        If rs.HasRows = False Then rs.Close() : rs.Dispose() : MsgBox("Felaktigt kundnummer och/eller lösenord angivet.", MsgBoxStyle.Critical, "Fel") : Exit Sub
        rs.Close()
        rs.Dispose()
        ' With a Nothing collection the login checks still run, but nothing is inserted.
        If avicoll Is Nothing = False Then
            Dim strFil As String = ""
            Dim strSökvägen As String = ""
            Dim dblBelopp As Double
            Dim dblRest As Double
            For Each avibered As Notice In avicoll
                ' Notices billed together with another are skipped here; their amounts are added
                ' into the row of the notice they point to.
                If avibered.samaviseradmedavi Is Nothing Then
                    dblBelopp = avibered.belopp
                    dblRest = 0
                    ' Rest is read from the local database through myconn. A notice with no Avier
                    ' row contributes a remainder of 0.
                    strSQL = "SELECT Rest FROM Avier WHERE [Avi-ID] = " & avibered.id & ";"
                    objRst = New ADODB.Recordset
                    objRst.Open(strSQL, myconn, 2, 3)
                    If objRst.EOF = False Then
                        dblRest = objRst.Fields("rest").Value
                    End If
                    objRst.Close()
                    objRst = Nothing
                    If avibered.hyresobjekt.Fastighet.Ägare.har_boendeportal = True Then
                        ' Adds Belopp and Rest of each notice whose samaviseradmedavi has this
                        ' notice's id. Example: a primary notice of 5000 with rest 5000 and one
                        ' linked notice of 300 with rest 300 gives 5300 and 5300.
                        For Each avi2 As Notice In avicoll
                            If avi2.samaviseradmedavi Is Nothing = False Then
                                If avi2.samaviseradmedavi.id = avibered.id Then
                                    dblBelopp += avi2.belopp
                                    strSQL = "SELECT Rest FROM Avier WHERE [Avi-ID] = " & avi2.id & ";"
                                    objRst = New ADODB.Recordset
                                    objRst.Open(strSQL, myconn, 2, 3)
                                    If objRst.EOF = False Then
                                        dblRest += objRst.Fields("rest").Value
                                    End If
                                    objRst.Close()
                                    objRst = Nothing
                                End If
                            End If
                        Next
                        ' Only the exact success text counts as an upload; any other reply stores
                        ' an empty Sökväg.
                        If send_boendeportal_dokument(avibered.fil, progsetting.boendeportal_användarnamn, "Avier") = "Uppladdningen lyckades." Then
                            Dim parts() As String
                            ' Keeps the segment after the last backslash, so "C:\avier\123.pdf"
                            ' becomes "123.pdf" and is stored as the customer ID, then
                            ' "\Avier\123.pdf".
                            parts = avibered.fil.Split("\")
                            For Each part In parts
                                strFil = part
                            Next
                            strFil = progsetting.boendeportal_användarnamn & "\Avier\" & strFil
                        Else
                            strFil = ""
                        End If
                        ' An empty fullbetald is replaced by the open-end marker, and the notice
                        ' object itself is changed.
                        If avibered.fullbetald = "" Then
                            avibered.fullbetald = "____-__-__"
                        End If
                        ' The two inserts differ only in FFDatum: a valid anståndsdatum takes the
                        ' place of ffdatum.
                        If IsDate(avibered.anståndsdatum) = True Then
                            ' Amounts use the invariant culture, so the decimal separator is a
                            ' period whatever the current culture.
                            UtförSQLUttryck("INSERT INTO Boendeportal_Avier ([Kund-ID], [Avi-ID], Avinummer, Period, [From], Tom, Belopp, Rest, FFDatum, Fullbetald, OCR, avimeddelande, AvtalID, Sökväg, ÄgarID) VALUES (" & progsetting.boendeportal_användarnamn & ", " & avibered.id & ", '" & SqlText(avibered.nr) & "', '" & SqlText(avibered.period) & "', '" & SqlText(avibered.from) & "', '" & SqlText(avibered.tom) & "', " & dblBelopp.ToString(System.Globalization.CultureInfo.InvariantCulture) & ", " & dblRest.ToString(System.Globalization.CultureInfo.InvariantCulture) & ", '" & SqlText(avibered.anståndsdatum) & "', '" & SqlText(avibered.fullbetald) & "', '" & SqlText(avibered.ocr) & "', '" & SqlText(avibered.avimeddelande) & "', " & avibered.avtal.ID & ", '" & SqlText(strFil) & "', " & avibered.hyresobjekt.Fastighet.Ägare.ID & ")")
                        Else
                            UtförSQLUttryck("INSERT INTO Boendeportal_Avier ([Kund-ID], [Avi-ID], Avinummer, Period, [From], Tom, Belopp, Rest, FFDatum, Fullbetald, OCR, avimeddelande, AvtalID, Sökväg, ÄgarID) VALUES (" & progsetting.boendeportal_användarnamn & ", " & avibered.id & ", '" & SqlText(avibered.nr) & "', '" & SqlText(avibered.period) & "', '" & SqlText(avibered.from) & "', '" & SqlText(avibered.tom) & "', " & dblBelopp.ToString(System.Globalization.CultureInfo.InvariantCulture) & ", " & dblRest.ToString(System.Globalization.CultureInfo.InvariantCulture) & ", '" & SqlText(avibered.ffdatum) & "', '" & SqlText(avibered.fullbetald) & "', '" & SqlText(avibered.ocr) & "', '" & SqlText(avibered.avimeddelande) & "', " & avibered.avtal.ID & ", '" & SqlText(strFil) & "', " & avibered.hyresobjekt.Fastighet.Ägare.ID & ")")
                        End If
                    End If
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Nothing and DBNull become an empty string. Single quotes are doubled so the value can sit
    ''' inside a quoted SQL literal.
    ''' </summary>
    Private Shared Function SqlText(value As Object) As String
        If value Is Nothing OrElse IsDBNull(value) Then Return ""
        Return CStr(value).Replace("'", "''")
    End Function

    ''' <summary>
    ''' A non-Nothing avi takes precedence, and avicoll is then ignored. Each copy overwrites an
    ''' existing file of the same name.
    ''' </summary>
    Public Sub KopieraCalberioAvi(avi As Notice, avicoll As AviCollection)
        Dim strFilnamn As String = ""
        Dim strFilnamn2 As String = ""
        Dim strSökväg As String = ""
        Dim strRadbrytning As String = vbCrLf
        If (avi Is Nothing) = False Then
            strSökväg = avi.hyresobjekt.Fastighet.Ägare.calberiokatalog
            Try
                ' The name is owner, category, object and first tenant, then a period part.
                ' Monthly notices add period and the year of from. Quarterly notices add the
                ' quarter of from's month, so month 5 gives "Kvartal 2_". Any other type adds
                ' nothing, and the name ends in "_.pdf".
                strFilnamn = avi.hyresobjekt.Fastighet.Ägare.Namn & "_"
                strFilnamn = strFilnamn & avi.hyresobjekt.Kategori.Namn & "_" & avi.hyresobjekt.Namn & "_"
                strFilnamn = strFilnamn & avi.avtal.Hyresgäster(0).Namn & "_"
                If avi.avtal.Avisätt.Namn = "Månadsvis" Then
                    strFilnamn = strFilnamn & avi.period & " " & CDate(avi.from).Year.ToString() & "_"
                ElseIf avi.avtal.Avisätt.Namn = "Kvartalsvis" Then
                    If CDate(avi.from).Month <= 3 Then
                        strFilnamn = strFilnamn & "Kvartal 1_"
                    ElseIf CDate(avi.from).Month <= 6 Then
                        strFilnamn = strFilnamn & "Kvartal 2_"
                    ElseIf CDate(avi.from).Month <= 9 Then
                        strFilnamn = strFilnamn & "Kvartal 3_"
                    Else
                        strFilnamn = strFilnamn & "Kvartal 4_"
                    End If
                End If
            Catch ex As Exception
                MsgBox("Fel när filnamnet för avin skulle skapas.", MsgBoxStyle.Information, "Fel")
                Exit Sub
            End Try
            strFilnamn = strFilnamn & ".pdf"
            Try
                ' Makes sure the directory ends in a backslash. An empty directory makes Substring
                ' throw, which the catch reports as a copy failure.
                If strSökväg.Substring(strSökväg.Length - 1, 1) <> "\" Then strSökväg = strSökväg & "\"
                System.IO.File.Copy(avi.fil, strSökväg & strFilnamn, True)
                MsgBox("Avin är nu kopierad till angiven sökväg." & strRadbrytning & strRadbrytning & strSökväg, MsgBoxStyle.Information, "Klart")
            Catch ex As Exception
                MsgBox("Fel när avin skulle kopieras till angiven sökväg." & strRadbrytning & strRadbrytning & strSökväg, MsgBoxStyle.Information, "Fel")
            End Try
        ElseIf (avicoll Is Nothing) = False Then
            Dim listanPåSökvägar As String = ""
            Dim blnFel As Boolean = False
            ' A failed notice does not stop the loop: it sets blnFel and moves on to the next.
            For Each avi2 As Notice In avicoll
                strSökväg = avi2.hyresobjekt.Fastighet.Ägare.calberiokatalog
                ' Collects the directories as a semicolon-separated list. IndexOf matches
                ' substrings, so a directory contained in an earlier entry is not added again.
                If listanPåSökvägar.IndexOf(strSökväg) < 0 Then listanPåSökvägar = listanPåSökvägar & strSökväg & ";"
                Try
                    strFilnamn = avi2.hyresobjekt.Fastighet.Ägare.Namn & "_"
                    strFilnamn = strFilnamn & avi2.hyresobjekt.Kategori.Namn & "_" & avi2.hyresobjekt.Namn & "_"
                    strFilnamn = strFilnamn & avi2.avtal.Hyresgäster(0).Namn & "_"
                    If avi2.avtal.Avisätt.Namn = "Månadsvis" Then
                        ' In this branch the parts have no trailing underscore, so the name ends
                        ' in ".pdf" directly.
                        strFilnamn = strFilnamn & avi2.period & " " & CDate(avi2.from).Year.ToString()
                    ElseIf avi2.avtal.Avisätt.Namn = "Kvartalsvis" Then
                        If CDate(avi2.from).Month <= 3 Then
                            strFilnamn = strFilnamn & "Kvartal 1"
                        ElseIf CDate(avi2.from).Month <= 6 Then
                            strFilnamn = strFilnamn & "Kvartal 2"
                        ElseIf CDate(avi2.from).Month <= 9 Then
                            strFilnamn = strFilnamn & "Kvartal 3"
                        Else
                            strFilnamn = strFilnamn & "Kvartal 4"
                        End If
                    End If
                Catch ex As Exception
                    MsgBox("Fel när filnamnet för avin skulle skapas.", MsgBoxStyle.Information, "Fel")
                    blnFel = True
                    Continue For
                End Try
                strFilnamn = strFilnamn & ".pdf"
                Try
                    If strSökväg.Substring(strSökväg.Length - 1, 1) <> "\" Then strSökväg = strSökväg & "\"
                    System.IO.File.Copy(avi2.fil, strSökväg & strFilnamn, True)
                Catch ex As Exception
                    blnFel = True
                    MsgBox("Fel när avin skulle kopieras till angiven sökväg." & strRadbrytning & strRadbrytning & strSökväg, MsgBoxStyle.Information, "Fel")
                End Try
            Next
            Dim arrSökvägar() As String
            arrSökvägar = listanPåSökvägar.Split(New Char() {";"c}, StringSplitOptions.RemoveEmptyEntries)
            ' The success message appears only when nothing failed. With more than one directory
            ' it names none; otherwise it names the last directory used.
            If blnFel = False AndAlso arrSökvägar.Count > 1 Then
                MsgBox("Avierna är nu kopierade till angivna sökvägar.", MsgBoxStyle.Information, "Klart")
            ElseIf blnFel = False Then
                MsgBox("Avierna är nu kopierade till angiven sökväg." & strRadbrytning & strRadbrytning & strSökväg, MsgBoxStyle.Information, "Klart")
            End If
        End If
    End Sub

#End Region

End Class
