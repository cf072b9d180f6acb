' Startup checks for the main MDI form. One method loads the stored user name, company and product
' ID from the Visual Basic application settings and uses the Anvinfo dialog to decide whether
' startup may continue and which licence date applies. The other two methods walk the open
' contracts in the Serviceavtal and Avtal tables over the shared ADODB connection connobj. For
' each contract whose notice deadline has passed, they push the end date forward one extension
' period at a time until that deadline lies in the future. Extension and notice lengths in months
' come from Database_förl and Database_upps, and KollaAvtal also moves matching child rows and
' keeps the cached avtal objects in step with the tables.
Imports cl_skapa
Imports ADODB
Partial Public Class DalrorioMDI
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Returns False only when the stored details fail Kontrollera and the user cancels the dialog;
    ''' otherwise it returns True and sets mylicensdatum as a side effect. progsetting and
    ''' MyRegisterinfo receive the values read from the settings before the dialog, not the values
    ''' the user types into it.
    ''' </summary>
    Public Function VisaAnvinformation() As Boolean
        Dim myAnvinfo As Anvinfo = New Anvinfo()
        Dim myusername, mycompany, myproductid As String
        ' A missing setting reads back as an empty string, and that empty value is what
        ' Kontrollera then checks in the prefilled boxes.
        myusername = GetSetting("Dalrorio", "Användarinformation", "username", "")
        mycompany = GetSetting("Dalrorio", "Användarinformation", "company", "")
        myproductid = GetSetting("Dalrorio", "Användarinformation", "productid", "")
        progsetting.company = mycompany
        progsetting.produktid = myproductid
        MyRegisterinfo.username = myusername
        MyRegisterinfo.company = mycompany
        MyRegisterinfo.productid = myproductid
        myAnvinfo.MaxBox1.Text = myusername
        myAnvinfo.MaxBox2.Text = mycompany
        myAnvinfo.MaxBox3.Text = myproductid
        ' The dialog is shown only when Kontrollera rejects the prefilled values; otherwise
        ' startup continues silently.
        If myAnvinfo.Kontrollera() = False Then
            If myAnvinfo.ShowDialog() = DialogResult.OK Then
                ' Only the dialog path writes the settings back, trimmed, so the next startup
                ' reads the edited values.
                SaveSetting("Dalrorio", "Användarinformation", "username", myAnvinfo.MaxBox1.Text.Trim)
                SaveSetting("Dalrorio", "Användarinformation", "company", myAnvinfo.MaxBox2.Text.Trim)
                SaveSetting("Dalrorio", "Användarinformation", "productid", myAnvinfo.MaxBox3.Text.Trim)
                ' datum is read from the dialog after it closes; an empty value gives 9998-12-31,
                ' a date far beyond any present date.
                If myAnvinfo.datum <> "" Then
                    mylicensdatum = CDate(myAnvinfo.datum)
                Else
                    mylicensdatum = CDate("9998-12-31")
                End If
                Return True
            Else
                Return False
            End If
        Else
            ' Same licence-date rule as the dialog path, applied when the stored details pass
            ' without showing the dialog.
            If myAnvinfo.datum <> "" Then
                mylicensdatum = CDate(myAnvinfo.datum)
            Else
                mylicensdatum = CDate("9998-12-31")
            End If
            Return True
        End If

    End Function
#Region "Avtalsseriekontrollprogram"
    ''' <summary>
    ''' Extends each running service contract whose notice deadline has been reached. A failure
    ''' inside one contract's extension loop leaves that contract as far as it got and moves on to
    ''' the next row. A failure anywhere else ends the whole run without a message.
    ''' </summary>
    Private Sub KollaServiceAvtal()

        Dim strSQL As String
        Const AvtalCollAvtal As CursorTypeEnum = CursorTypeEnum.adOpenDynamic
        Const mylockaavt As LockTypeEnum = LockTypeEnum.adLockOptimistic
        Dim SerieRS, AvtalRS As Recordset

        Dim mydat As String = ""
        Dim mydatum As Date
        Dim myforldat As String = ""
        Dim filterad As Boolean = False


        mydatum = Date.Now
        mydat = mydatum.ToShortDateString

        Dim highrec As Integer = 0

        Try
            ' Candidates are rows whose Tomdatum differs from the text '____-__-__' and that are
            ' not terminated (Uppsagt = 0).
            strSQL = "SELECT Serviceavtal.* FROM Serviceavtal WHERE (((Serviceavtal.Tomdatum)<>'____-__-__') AND Uppsagt = 0);"
            SerieRS = New Recordset()
            SerieRS.Open(strSQL, connobj, AvtalCollAvtal, mylockaavt)

            While Not SerieRS.EOF
                ' A contract whose extension period is zero months never renews and is skipped.
                If Database_förl.GetObjektFromID(SerieRS.Fields("Förlängningstid-ID").Value).Månader > 0 Then
                    mydatum = SerieRS.Fields("Tomdatum").Value
                    ' The notice deadline is the end date minus the notice months; for example,
                    ' Tomdatum 2023-12-31 with 3 months' notice gives 2023-09-30.
                    mydatum = mydatum.AddMonths(-1 * Database_upps.GetObjektFromID(SerieRS.Fields("Uppsägningstid-ID").Value).Månader)
                    mydat = mydatum.ToShortDateString.ToString
                    ' Both dates are compared as short-date strings, which orders them by date
                    ' only when the short date format sorts like yyyy-MM-dd.
                    If mydat <= Date.Now.ToShortDateString.ToString Then

                        Try
                            mydat = SerieRS.Fields("Tomdatum").Value
                            Do
                                ' A date is the last of its month when the next day falls in
                                ' another month; filterad records this so the new end date can be
                                ' pushed to a month end as well.
                                Dim mydag As Integer = DateAndTime.Month(mydat)
                                mydatum = mydat
                                If mydag = DateAndTime.Month(mydatum.AddDays(1)) Then
                                    filterad = False
                                Else
                                    filterad = True
                                End If
                                ' The row is reopened by its ID to write the new end date, so the
                                ' outer recordset is only read from.
                                strSQL = "SELECT * FROM Serviceavtal WHERE [Savtal-ID] = " & CLng(SerieRS.Fields("Savtal-ID").Value) & ";"
                                AvtalRS = New Recordset()
                                AvtalRS.Open(strSQL, connobj, AvtalCollAvtal, mylockaavt)
                                If Not AvtalRS.EOF Then
                                    mydatum = mydat
                                    ' myforldat is a String, so the new Date is stored as its
                                    ' current-culture text and converted back by CDate where it is
                                    ' compared.
                                    myforldat = mydatum.AddMonths(Database_förl.GetObjektFromID(SerieRS.Fields("Förlängningstid-ID").Value).Månader)

                                    If filterad Then
                                        ' AddMonths keeps the day number where it can, so a
                                        ' month-end start may land mid-month. For example,
                                        ' 2023-04-30 plus one month is 2023-05-30, and this loop
                                        ' steps on to 2023-05-31, whose next day is in June.
                                        While DateAndTime.Month(myforldat) = DateAndTime.Month(CDate(myforldat).AddDays(1))
                                            mydatum = myforldat
                                            myforldat = mydatum.AddDays(1)
                                        End While
                                    End If
                                    AvtalRS.Fields("Tomdatum").Value = myforldat
                                    AvtalRS.Update()
                                End If
                                AvtalRS.Close()
                                AvtalRS = Nothing
                                highrec += 1

                                ' The next pass starts from the date just written, and passes
                                ' repeat until the new end date lies beyond today plus the notice
                                ' months. Example: end 2023-12-31, 12-month extension, 3 months'
                                ' notice, today 2025-06-15. The passes give 2024-12-31 and then
                                ' 2025-12-31, which is after 2025-09-15, so the loop stops.
                                mydat = myforldat
                            Loop Until CDate(myforldat) > Date.Now.AddMonths(Database_upps.GetObjektFromID(SerieRS.Fields("Uppsägningstid-ID").Value).Månader)

                        Catch ex As Exception

                        End Try
                    End If
                End If
                ' Reached even when the inner Try failed, so one failing contract does not stop
                ' the others.
                SerieRS.MoveNext()
            End While
            SerieRS.Close()
            SerieRS = Nothing
        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' Applies the same renewal rule as KollaServiceAvtal to the Avtal table, keyed on Avtals-ID.
    ''' Each extension also moves the contract rows, recurring addenda and index rows that ended on
    ''' the old date, and updates the cached avtal object and its lists to match.
    ''' </summary>
    Private Sub KollaAvtal()

        Dim mydat As String = ""
        Dim strSQL As String
        Const mycursor As CursorTypeEnum = CursorTypeEnum.adOpenDynamic
        Const mylockaavt As LockTypeEnum = LockTypeEnum.adLockOptimistic
        Dim SerieRS, AvtalRS As Recordset
        Const AvtalCollAvtal As CursorTypeEnum = CursorTypeEnum.adOpenDynamic
        Dim mydatum As Date
        Dim mydate As Date
        Dim mynydat As String = ""

        Dim avtal As cl_skapa.avtal = Nothing
        Dim filterad As Boolean = False


        mydate = Date.Now
        mydat = mydate.ToShortDateString

        Dim highrec As Integer = 0
        Try
            strSQL = "SELECT Avtal.* FROM Avtal WHERE (((Avtal.Tomdatum)<>'____-__-__') AND Uppsagt = 0);"
            SerieRS = New Recordset()
            SerieRS.Open(strSQL, connobj, mycursor, mylockaavt)

            While Not SerieRS.EOF

                ' The cached contract object is fetched before any check so it can be updated
                ' alongside its rows.
                avtal = Database_avtalcoll.GetObjektFromID(SerieRS.Fields("Avtals-ID").Value)

                If (Database_förl.GetObjektFromID(SerieRS.Fields("FörlängningsTid-ID").Value).Månader > 0) Then
                    mydate = SerieRS.Fields("Tomdatum").Value
                    mydate = mydate.AddMonths(-1 * Database_upps.GetObjektFromID(SerieRS.Fields("UppsägningsTid-ID").Value).Månader)
                    mydat = mydate.ToShortDateString.ToString
                    ' Same string-based date comparison as in KollaServiceAvtal, so the same
                    ' short-date format requirement applies.
                    If mydat <= Date.Now.ToShortDateString.ToString Then

                        Try
                            mydat = SerieRS.Fields("Tomdatum").Value
                            Do
                                Dim mydag As Integer = DateAndTime.Month(CDate(mydat))
                                mydatum = mydat
                                If mydag = DateAndTime.Month(mydatum.AddDays(1)) Then
                                    filterad = False
                                Else
                                    filterad = True
                                End If

                                strSQL = "SELECT * FROM Avtal WHERE [Avtals-ID] = " & CLng(SerieRS.Fields("Avtals-ID").Value) & ";"
                                AvtalRS = New Recordset()
                                AvtalRS.Open(strSQL, connobj, AvtalCollAvtal, mylockaavt)
                                If Not AvtalRS.EOF Then
                                    mydatum = mydat
                                    mynydat = mydatum.AddMonths(Database_förl.GetObjektFromID(SerieRS.Fields("FörlängningsTid-ID").Value).Månader)

                                    If filterad Then
                                        While DateAndTime.Month(mynydat) = DateAndTime.Month(CDate(mynydat).AddDays(1))
                                            mydatum = mynydat
                                            mynydat = mydatum.AddDays(1)
                                        End While
                                    End If


                                    ' Every extension resets HSBbrev to the text '____-__-__'
                                    ' together with writing the new end date.
                                    AvtalRS.Fields("HSBbrev").Value = "____-__-__"
                                    AvtalRS.Fields("Tomdatum").Value = mynydat
                                    ' The cached object gets the new date before Update, so both
                                    ' hold the same text.
                                    avtal.Tom = mynydat
                                    AvtalRS.Update()
                                End If
                                AvtalRS.Close()
                                AvtalRS = Nothing
                                highrec += 1
                                ' Child records are matched on the old end date, so only those
                                ' that ended together with the contract move along. This must run
                                ' before mydat takes the new date. Every matching contract
                                ' row is moved.
                                strSQL = "SELECT * FROM Avtalsrader WHERE [Avtals-ID] = " & CLng(SerieRS.Fields("Avtals-ID").Value) & " AND Tomdatum = '" & mydat.Replace("'", "''") & "';"
                                AvtalRS = New Recordset()
                                AvtalRS.Open(strSQL, connobj, mycursor, mylockaavt)
                                Do While Not AvtalRS.EOF
                                    AvtalRS.Fields("Tomdatum").Value = mynydat
                                    avtal.Rader.GetObjektFromID(AvtalRS.Fields("Avtalsrad-ID").Value).Tom = mynydat
                                    AvtalRS.Update()
                                    AvtalRS.MoveNext()
                                Loop
                                AvtalRS.Close()
                                AvtalRS = Nothing

                                ' Only recurring addenda (Engångsbelopp = 0) are extended; one-off
                                ' amounts keep their old end date.
                                strSQL = "SELECT * FROM Tillägg WHERE [Avtals-ID] = " & CLng(SerieRS.Fields("Avtals-ID").Value) & " AND Tomdatum = '" & mydat.Replace("'", "''") & "' AND Engångsbelopp = 0;"
                                AvtalRS = New Recordset()
                                AvtalRS.Open(strSQL, connobj, mycursor, mylockaavt)
                                If Not AvtalRS.EOF Then
                                    Do While Not AvtalRS.EOF
                                        AvtalRS.Fields("Tomdatum").Value = mynydat
                                        avtal.Tillägg.GetObjektFromID(AvtalRS.Fields("Tilläggs-ID").Value).Tom = mynydat
                                        AvtalRS.Update()
                                        AvtalRS.MoveNext()
                                    Loop
                                End If
                                AvtalRS.Close()
                                AvtalRS = Nothing

                                ' Matched on the old end date like the other child tables; the
                                ' cached index end date is changed only when it equals that same
                                ' old date.
                                strSQL = "SELECT Tomdatum FROM Indexuppräkning WHERE [Avtals-ID] = " & CLng(SerieRS.Fields("Avtals-ID").Value) & " AND Tomdatum = '" & mydat.Replace("'", "''") & "';"
                                AvtalRS = New Recordset()
                                AvtalRS.Open(strSQL, connobj, mycursor, mylockaavt)
                                If Not AvtalRS.EOF Then
                                    Do While Not AvtalRS.EOF
                                        ' avtal.index can be Nothing, in which case only the table
                                        ' rows are changed.
                                        If Not (avtal.index Is Nothing) Then
                                            If avtal.index.tom = mydat Then
                                                avtal.index.tom = mynydat
                                            End If
                                        End If

                                        AvtalRS.Fields("Tomdatum").Value = mynydat
                                        AvtalRS.Update()
                                        AvtalRS.MoveNext()
                                    Loop
                                End If
                                AvtalRS.Close()
                                AvtalRS = Nothing

                                ' From here on the child queries match on the date just written,
                                ' so rows moved in this pass move again in the next one.
                                mydat = mynydat
                            Loop Until CDate(mynydat) > Date.Now.AddMonths(Database_upps.GetObjektFromID(SerieRS.Fields("UppsägningsTid-ID").Value).Månader)
                            ' A contract the loader filed as ended runs again: it is the object's current contract.
                            If avtal.Hyresobjekt.tidigareavtal.Contains(avtal) Then
                                avtal.Hyresobjekt.tidigareavtal.Remove(avtal)
                                avtal.Hyresobjekt.nuvarandeavtal = avtal
                            End If

                        Catch ex As Exception

                        End Try
                    End If
                End If

                ' Reached after the inner Catch as well, so a failure while updating one contract
                ' only stops that contract.
                SerieRS.MoveNext()
            End While
            SerieRS.Close()
            SerieRS = Nothing
        Catch ex As Exception

        End Try

    End Sub

#End Region


End Class
