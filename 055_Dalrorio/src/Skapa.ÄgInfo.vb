' Builds the owner-information rows in Mobilinfo_Ägarinfo for one property owner. It runs a series
' of ADODB queries over DalrorioMDI.connobj and passes each result to UtförSQLUttryck as an INSERT
' statement. The sections are written in a fixed order: owner details, area and count per
' category, vacancies, current billing, then service agreements. A single rowcounter runs through
' every section, so the Rad values stay consecutive across them. Any exception raised inside the
' Try is caught, recordsets that are still open are closed, and the function returns False.
Imports ADODB

Partial Public Class Skapa
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' ökundid, kundid and fastid are written into every inserted row. The function returns True
    ''' only after all five sections have run without an exception.
    ''' </summary>
    Private Function AddÄgInfo(ByVal ökundid As Long, ByVal kundid As Long, ByVal fastid As Long) As Boolean
        Dim sqlstr As String = ""
        ' Increments before each insert, so the first row written gets Rad 1. If the owner row is
        ' missing, the information block is skipped and the next section starts numbering at 1.
        Dim rowcounter As Integer = 0
        Dim fastrs As ADODB.Recordset = Nothing
        Dim katrs As ADODB.Recordset = Nothing
        Try
            ' The LEFT JOIN with Count lets an owner with no properties still return one row, with
            ' a count of 0. The HAVING clause on the owner ID narrows the grouped result to the
            ' one owner.
            sqlstr = "SELECT Fastighetsägare.[Fastighetsägare-ID], Fastighetsägare.Orgnummer, Fastighetsägare.Bankgiro, Fastighetsägare.Plusgiro, Count(Fastigheter.[Fastighets-ID]) AS [AntalförFastighets-ID]"
            sqlstr = sqlstr & " FROM Fastighetsägare LEFT JOIN Fastigheter ON Fastighetsägare.[Fastighetsägare-ID] = Fastigheter.[Fastighetsägare-ID]"
            sqlstr = sqlstr & " GROUP BY Fastighetsägare.[Fastighetsägare-ID], Fastighetsägare.Orgnummer, Fastighetsägare.Bankgiro, Fastighetsägare.Plusgiro"
            sqlstr = sqlstr & " HAVING (((Fastighetsägare.[Fastighetsägare-ID])=" & fastid & "));"
            fastrs = New ADODB.Recordset
            fastrs.Open(sqlstr, DalrorioMDI.connobj, CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
            ' If no owner has this ID, the four information rows are skipped, but every later
            ' section still runs.
            If fastrs.EOF = False Then
                rowcounter += 1
                ' Appending "" turns a Null field into an empty string. Replace doubles single
                ' quotes so the text stays inside its SQL literal. HJ is 0 for the first three
                ' information rows.
                UtförSQLUttryck("INSERT INTO Mobilinfo_Ägarinfo ([ÖverKund-ID], [Kund-ID], [Fastighetsägare-ID], Rubrik, Rad, Kolumntext1, Kolumntext2, HJ) VALUES (" & ökundid & ", " & kundid & ", " & fastid & ", 'Information', " & rowcounter & ", 'Org.nr:', '" & Replace(fastrs.Fields("Orgnummer").Value & "", "'", "''") & "', " & "0" & ")")
                rowcounter += 1
                UtförSQLUttryck("INSERT INTO Mobilinfo_Ägarinfo ([ÖverKund-ID], [Kund-ID], [Fastighetsägare-ID], Rubrik, Rad, Kolumntext1, Kolumntext2, HJ) VALUES (" & ökundid & ", " & kundid & ", " & fastid & ", 'Information', " & rowcounter & ", 'Bankgiro:', '" & Replace(fastrs.Fields("Bankgiro").Value & "", "'", "''") & "', " & "0" & ")")
                rowcounter += 1
                UtförSQLUttryck("INSERT INTO Mobilinfo_Ägarinfo ([ÖverKund-ID], [Kund-ID], [Fastighetsägare-ID], Rubrik, Rad, Kolumntext1, Kolumntext2, HJ) VALUES (" & ökundid & ", " & kundid & ", " & fastid & ", 'Information', " & rowcounter & ", 'Plusgiro:', '" & Replace(fastrs.Fields("Plusgiro").Value & "", "'", "''") & "', " & "0" & ")")
                rowcounter += 1
                ' The property count is numeric, so it is inserted without quote escaping. This
                ' row sets HJ to -1, as do all the rows in the next three sections.
                UtförSQLUttryck("INSERT INTO Mobilinfo_Ägarinfo ([ÖverKund-ID], [Kund-ID], [Fastighetsägare-ID], Rubrik, Rad, Kolumntext1, Kolumntext2, HJ) VALUES (" & ökundid & ", " & kundid & ", " & fastid & ", 'Information', " & rowcounter & ", 'Antal fastigheter:', '" & fastrs.Fields("AntalförFastighets-ID").Value & "', " & "-1" & ")")
            End If
            fastrs.Close()
            fastrs = Nothing

            ' Groups rental objects by category name. Count gives how many objects each category
            ' has, and Sum gives their total Storlek. Because of the inner joins, an owner with no
            ' rental objects produces no rows here.
            sqlstr = "SELECT Fastigheter.[Fastighetsägare-ID], Count(Kategorier.[Kategori-ID]) AS [AntalförKategori-ID], Kategorier.KategoriNamn, Sum(Hyresobjekt.Storlek) AS SummaförStorlek"
            sqlstr = sqlstr & " FROM (Fastigheter INNER JOIN Hyresobjekt ON Fastigheter.[Fastighets-ID] = Hyresobjekt.[Fastighets-ID]) INNER JOIN Kategorier ON Hyresobjekt.[Kategori-ID] = Kategorier.[Kategori-ID]"
            sqlstr = sqlstr & " GROUP BY Fastigheter.[Fastighetsägare-ID], Kategorier.KategoriNamn"
            sqlstr = sqlstr & " HAVING (((Fastigheter.[Fastighetsägare-ID])=" & fastid & "))"
            sqlstr = sqlstr & " ORDER BY Kategorier.KategoriNamn;"
            katrs = New ADODB.Recordset
            katrs.Open(sqlstr, DalrorioMDI.connobj, CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
            Do While katrs.EOF = False
                rowcounter += 1
                ' The text is built as area then count. For example, two objects of 50 and 30 m²
                ' become "80  m²/2 st".
                UtförSQLUttryck("INSERT INTO Mobilinfo_Ägarinfo ([ÖverKund-ID], [Kund-ID], [Fastighetsägare-ID], Rubrik, Rad, Kolumntext1, Kolumntext2, HJ) VALUES (" & ökundid & ", " & kundid & ", " & fastid & ", 'Ytor/Antal', " & rowcounter & ", '" & Replace(katrs.Fields("KategoriNamn").Value & "", "'", "''") & "', '" & katrs.Fields("SummaförStorlek").Value & "  m²/" & katrs.Fields("AntalförKategori-ID").Value & " st', " & "-1" & ")")
                katrs.MoveNext()
            Loop
            katrs.Close()
            katrs = Nothing

            Dim v As vakans
            Dim vakanser As New Collection
            Dim inom_vakansgrupp As Boolean = False
            ' Selects the owner's rental objects whose Tom value is on or after today's short
            ' date, or equals the placeholder '____-__-__'. Both sides are compared as strings.
            sqlstr = "SELECT Fastigheter.[Fastighets-ID], Hyresobjekt.[HyresObjekt-ID], Hyresobjekt.Tom, Hyresobjekt.Storlek, Kategorier.[Kategori-ID], Kategorier.KategoriNamn, Hyresobjekt.Storlek"
            sqlstr = sqlstr & " FROM (Fastigheter INNER JOIN Hyresobjekt ON Fastigheter.[Fastighets-ID] = Hyresobjekt.[Fastighets-ID]) INNER JOIN Kategorier ON Hyresobjekt.[Kategori-ID] = Kategorier.[Kategori-ID]"
            sqlstr = sqlstr & " WHERE (((Fastigheter.[Fastighetsägare-ID])=" & fastid & ") AND ((Hyresobjekt.Tom)>='" & Now.ToShortDateString & "' Or (Hyresobjekt.Tom)='____-__-__'))"
            sqlstr = sqlstr & " ORDER BY Kategorier.KategoriNamn;"
            katrs = New ADODB.Recordset
            katrs.Open(sqlstr, DalrorioMDI.connobj, CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
            Do While katrs.EOF = False
                ' For each such object, looks for an agreement that is active today: Fromdatum is
                ' on or before today, and Tomdatum is on or after today or is the placeholder. An
                ' empty result marks the object as vacant.
                sqlstr = "SELECT Avtal.[Hyresobjekt-ID], Avtal.[Avtals-ID], Avtal.Fromdatum, Avtal.Tomdatum"
                sqlstr = sqlstr & " FROM Avtal WHERE (((Avtal.[Hyresobjekt-ID])=" & katrs.Fields("HyresObjekt-ID").Value & ") AND ((Avtal.Fromdatum)<='" & Now.ToShortDateString & "') AND ((Avtal.Tomdatum)>='" & Now.ToShortDateString & "' Or (Avtal.Tomdatum)='____-__-__'));"
                fastrs = New ADODB.Recordset
                fastrs.Open(sqlstr, DalrorioMDI.connobj, CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                If fastrs.EOF = True Then
                    inom_vakansgrupp = False
                    ' Searches the vakanser collected so far for a group with the same category
                    ' name. A match adds this object to that group instead of creating a new one.
                    For Each v In vakanser
                        If v.katnamn = katrs.Fields("KategoriNamn").Value Then
                            inom_vakansgrupp = True
                            v.summastorlek += katrs.Fields("Storlek").Value
                            v.antal += 1
                            Exit For
                        End If
                    Next
                    ' The first vacant object of a category starts a new vakans. For example,
                    ' vacant objects of 100 and 40 m² in one category end up as antal 2 and
                    ' summastorlek 140.
                    If inom_vakansgrupp = False Then
                        v = New vakans
                        v.fastid = fastid
                        v.katnamn = katrs.Fields("KategoriNamn").Value
                        v.summastorlek += katrs.Fields("Storlek").Value
                        v.antal += 1
                        vakanser.Add(v)
                    End If
                End If
                fastrs.Close()
                fastrs = Nothing
                katrs.MoveNext()
            Loop
            katrs.Close()
            katrs = Nothing

            ' Writes one row per category that has vacant objects, in the order the groups were
            ' created. That order follows the KategoriNamn sort of the query. A group like the one
            ' above is shown as "2  (140 m²)".
            For Each v In vakanser
                rowcounter += 1
                UtförSQLUttryck("INSERT INTO Mobilinfo_Ägarinfo ([ÖverKund-ID], [Kund-ID], [Fastighetsägare-ID], Rubrik, Rad, Kolumntext1, Kolumntext2, HJ) VALUES (" & ökundid & ", " & kundid & ", " & fastid & ", 'Vakanser antal (m²)', " & rowcounter & ", '" & Replace(v.katnamn & "", "'", "''") & "', '" & v.antal & "  (" & v.summastorlek & " m²)', " & "-1" & ")")
            Next

            ' Sums Belopp per category over agreement rows that are valid today. The WHERE clause
            ' tests Avtalsrader columns, so objects without a current agreement row add nothing to
            ' the totals.
            sqlstr = "SELECT Fastigheter.[Fastighetsägare-ID], Kategorier.KategoriNamn, Sum(Avtalsrader.Belopp) AS SummaförBelopp"
            sqlstr = sqlstr & " FROM (((Fastigheter INNER JOIN Hyresobjekt ON Fastigheter.[Fastighets-ID] = Hyresobjekt.[Fastighets-ID]) LEFT JOIN Avtal ON Hyresobjekt.[HyresObjekt-ID] = Avtal.[Hyresobjekt-ID]) LEFT JOIN Avtalsrader ON Avtal.[Avtals-ID] = Avtalsrader.[Avtals-ID]) INNER JOIN Kategorier ON Hyresobjekt.[Kategori-ID] = Kategorier.[Kategori-ID]"
            sqlstr = sqlstr & " WHERE (((Avtalsrader.Fromdatum)<='" & Now.ToShortDateString & "') AND ((Avtalsrader.Tomdatum)>='" & Now.ToShortDateString & "' Or (Avtalsrader.Tomdatum)='____-__-__'))"
            sqlstr = sqlstr & " GROUP BY Fastigheter.[Fastighetsägare-ID], Kategorier.KategoriNamn"
            sqlstr = sqlstr & " HAVING (((Fastigheter.[Fastighetsägare-ID])=" & fastid & "))"
            sqlstr = sqlstr & " ORDER BY Kategorier.KategoriNamn;"
            katrs = New ADODB.Recordset
            katrs.Open(sqlstr, DalrorioMDI.connobj, CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
            Do While katrs.EOF = False
                rowcounter += 1
                ' Format with "##,##0" rounds to a whole number and groups the thousands, using
                ' the culture's separator.
                UtförSQLUttryck("INSERT INTO Mobilinfo_Ägarinfo ([ÖverKund-ID], [Kund-ID], [Fastighetsägare-ID], Rubrik, Rad, Kolumntext1, Kolumntext2, HJ) VALUES (" & ökundid & ", " & kundid & ", " & fastid & ", 'Akt. debitering', " & rowcounter & ", '" & Replace(katrs.Fields("KategoriNamn").Value & "", "'", "''") & "', '" & Format(katrs.Fields("SummaförBelopp").Value, "##,##0") & "', " & "-1" & ")")
                katrs.MoveNext()
            Loop
            katrs.Close()
            katrs = Nothing

            ' Reads every service agreement, ordered by Avtalstyp. An agreement is reported only
            ' if its Fastigheter field lists one of this owner's property IDs.
            sqlstr = "SELECT Serviceavtal.Fastigheter, Serviceavtal.Avtalstyp, Serviceavtal.Fromdatum, Serviceavtal.Tomdatum, Serviceavtal.[Uppsägningstid-ID], Serviceavtal.[Förlängningstid-ID], Serviceavtal.Belopp, Serviceavtal.Uppsagt, Uppsägning.Namn AS Uppsnamn, Förlängning.Namn AS Förlnamn, Externakontakter.Namn, Externakontakter.Telefonvx"
            sqlstr = sqlstr & " FROM ((Serviceavtal INNER JOIN Uppsägning ON Serviceavtal.[Uppsägningstid-ID] = Uppsägning.[Uppsägnings-ID]) INNER JOIN Förlängning ON Serviceavtal.[Förlängningstid-ID] = Förlängning.[Förlängnings-ID]) LEFT JOIN Externakontakter ON Serviceavtal.[Kontakt-ID] = Externakontakter.[Kontakt-ID]"
            sqlstr = sqlstr & " ORDER BY Serviceavtal.Avtalstyp;"
            katrs = New ADODB.Recordset
            katrs.Open(sqlstr, DalrorioMDI.connobj, CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
            Do While katrs.EOF = False
                ' Fastigheter is a comma-separated ID list, and empty entries are dropped, so
                ' "3,,7" gives "3" and "7". Each entry is converted to Integer in the loop below.
                ' A non-numeric entry throws there, which leads to the False return.
                Dim fastar() As String = (katrs.Fields("Fastigheter").Value & "").Split(New Char() {","c}, StringSplitOptions.RemoveEmptyEntries)
                sqlstr = "SELECT [Fastighets-ID] FROM Fastigheter WHERE [Fastighetsägare-ID] = " & fastid & ";"
                fastrs = New ADODB.Recordset
                fastrs.Open(sqlstr, DalrorioMDI.connobj, CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                ' Walks the owner's properties and checks each one against the agreement's ID
                ' list.
                Do While fastrs.EOF = False
                    For Each b As Integer In fastar
                        If b = fastrs.Fields("Fastighets-ID").Value Then
                            rowcounter += 1
                            ' A matching agreement produces six rows under the heading
                            ' 'Serviceavtal'. They hold the agreement type, company, phone, end
                            ' date, notice period and extension period, each with HJ 0.
                            UtförSQLUttryck("INSERT INTO Mobilinfo_Ägarinfo ([ÖverKund-ID], [Kund-ID], [Fastighetsägare-ID], Rubrik, Rad, Kolumntext1, Kolumntext2, HJ) VALUES (" & ökundid & ", " & kundid & ", " & fastid & ", 'Serviceavtal', " & rowcounter & ", 'Avtal', '" & Replace(katrs.Fields("Avtalstyp").Value & "", "'", "''") & "', " & "0" & ")")
                            rowcounter += 1
                            UtförSQLUttryck("INSERT INTO Mobilinfo_Ägarinfo ([ÖverKund-ID], [Kund-ID], [Fastighetsägare-ID], Rubrik, Rad, Kolumntext1, Kolumntext2, HJ) VALUES (" & ökundid & ", " & kundid & ", " & fastid & ", 'Serviceavtal', " & rowcounter & ", 'Företag', '" & Replace(katrs.Fields("Namn").Value & "", "'", "''") & "', " & "0" & ")")
                            rowcounter += 1
                            UtförSQLUttryck("INSERT INTO Mobilinfo_Ägarinfo ([ÖverKund-ID], [Kund-ID], [Fastighetsägare-ID], Rubrik, Rad, Kolumntext1, Kolumntext2, HJ) VALUES (" & ökundid & ", " & kundid & ", " & fastid & ", 'Serviceavtal', " & rowcounter & ", 'Telefon', '" & Replace(katrs.Fields("Telefonvx").Value & "", "'", "''") & "', " & "0" & ")")
                            rowcounter += 1
                            UtförSQLUttryck("INSERT INTO Mobilinfo_Ägarinfo ([ÖverKund-ID], [Kund-ID], [Fastighetsägare-ID], Rubrik, Rad, Kolumntext1, Kolumntext2, HJ) VALUES (" & ökundid & ", " & kundid & ", " & fastid & ", 'Serviceavtal', " & rowcounter & ", 'FF.datum', '" & Replace(katrs.Fields("Tomdatum").Value & "", "'", "''") & "', " & "0" & ")")
                            rowcounter += 1
                            UtförSQLUttryck("INSERT INTO Mobilinfo_Ägarinfo ([ÖverKund-ID], [Kund-ID], [Fastighetsägare-ID], Rubrik, Rad, Kolumntext1, Kolumntext2, HJ) VALUES (" & ökundid & ", " & kundid & ", " & fastid & ", 'Serviceavtal', " & rowcounter & ", 'Upps.tid', '" & Replace(katrs.Fields("Uppsnamn").Value & "", "'", "''") & "', " & "0" & ")")
                            rowcounter += 1
                            UtförSQLUttryck("INSERT INTO Mobilinfo_Ägarinfo ([ÖverKund-ID], [Kund-ID], [Fastighetsägare-ID], Rubrik, Rad, Kolumntext1, Kolumntext2, HJ) VALUES (" & ökundid & ", " & kundid & ", " & fastid & ", 'Serviceavtal', " & rowcounter & ", 'Förl.tid', '" & Replace(katrs.Fields("Förlnamn").Value & "", "'", "''") & "', " & "0" & ")")
                            ' Leaves the property loop after the first match. An agreement
                            ' covering several of this owner's properties is therefore written
                            ' only once.
                            Exit Do
                        End If
                    Next
                    fastrs.MoveNext()
                Loop
                fastrs.Close()
                fastrs = Nothing
                katrs.MoveNext()
            Loop
            katrs.Close()
            katrs = Nothing

            ' This line is reached only when every section has finished.
            AddÄgInfo = True
        Catch ex As Exception
            ' State is a bit mask, so only the adStateOpen bit is tested. Only recordsets that are
            ' still open are closed, because the normal path has already closed the others and set
            ' them to Nothing.
            If Not fastrs Is Nothing AndAlso (fastrs.State And ObjectStateEnum.adStateOpen) <> 0 Then fastrs.Close()
            If Not katrs Is Nothing AndAlso (katrs.State And ObjectStateEnum.adStateOpen) <> 0 Then katrs.Close()
            AddÄgInfo = False
        End Try
    End Function

End Class
