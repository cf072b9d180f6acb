' Builds a row-by-row summary of one property in Mobilinfo_Fastighetinfo, grouped under headings:
' basic information, tax assessment values, floor area and count per category, vacant objects per
' category, current charges per category, and open actions. Each section opens an ADODB recordset
' on the shared DalrorioMDI.connobj, walks it, and passes one INSERT string per row to
' UtförSQLUttryck. A single counter rad runs across all sections, so the Rad values follow
' insertion order from 1 upward, and the sections must run in the order written to keep that
' sequence. Any exception closes whichever recordset is still open and makes the function return
' False.
Imports ADODB

Partial Public Class Skapa
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' ökundid and kundid are only copied into each inserted row, while fastid both is copied and
    ''' filters every query.
    ''' </summary>
    Private Function AddFastInfo(ByVal ökundid As Int64, ByVal kundid As Int64, ByVal fastid As Int64) As Boolean
        Dim SQL As String = ""
        Dim rad As Integer = 0
        Dim rs As ADODB.Recordset = Nothing
        Dim rst As ADODB.Recordset = Nothing
        ' ny serves both as the loop variable over col and as the newly created vakans when a
        ' category is not yet in col.
        Dim ny As vakans
        Dim finns As Boolean
        Dim col As Collection
        Try
            ' Laddar först med info om fastigheten
            SQL = "SELECT Fastigheter.[Fastighets-ID], Fastigheter.Fastighetsnummer, Fastigheter.Fastighetsnamn, Fastigheter.Bankgiro, Fastigheter.Plusgiro, Fastigheter.taxvärde, Fastigheter.taxvärde_byggnad, Fastigheter.taxvärde_mark, Fastigheter.taxvärde_lokaler, Fastigheter.taxvärde_övrigt"
            SQL = SQL & " FROM Fastigheter WHERE (((Fastigheter.[Fastighets-ID])=" & fastid & "));"
            rs = New ADODB.Recordset
            rs.Open(SQL, DalrorioMDI.connobj, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
            ' Only the first matching row is read; if the property ID matches nothing, the six
            ' information rows are skipped and rad stays 0, so the next section starts at Rad 1.
            If Not rs.EOF Then
                rad = rad + 1
                ' Text values are wrapped in single quotes with embedded quotes doubled by
                ' Replace, and prefixing "" turns a DBNull field into an empty string. The three
                ' 'Information' rows carry HJ 0, while the assessment rows below carry -1.
                UtförSQLUttryck("INSERT INTO Mobilinfo_Fastighetinfo ([ÖverKund-ID], [Kund-ID], [Fastighets-ID], Rubrik, Rad, Kolumntext1, Kolumntext2, HJ) VALUES (" & ökundid & ", " & kundid & ", " & fastid & ", 'Information', " & rad & ", 'Beteckning:', '" & Replace("" & rs.Fields("Fastighetsnamn").Value, "'", "''") & "', " & 0 & ")")
                rad = rad + 1
                UtförSQLUttryck("INSERT INTO Mobilinfo_Fastighetinfo ([ÖverKund-ID], [Kund-ID], [Fastighets-ID], Rubrik, Rad, Kolumntext1, Kolumntext2, HJ) VALUES (" & ökundid & ", " & kundid & ", " & fastid & ", 'Information', " & rad & ", 'Bankgiro:', '" & Replace("" & rs.Fields("Bankgiro").Value, "'", "''") & "', " & 0 & ")")
                rad = rad + 1
                UtförSQLUttryck("INSERT INTO Mobilinfo_Fastighetinfo ([ÖverKund-ID], [Kund-ID], [Fastighets-ID], Rubrik, Rad, Kolumntext1, Kolumntext2, HJ) VALUES (" & ökundid & ", " & kundid & ", " & fastid & ", 'Information', " & rad & ", 'Plusgiro:', '" & Replace("" & rs.Fields("Plusgiro").Value, "'", "''") & "', " & 0 & ")")
                rad = rad + 1
                ' Tax values go in as the fields' raw values converted to text, without the quote
                ' doubling used above.
                UtförSQLUttryck("INSERT INTO Mobilinfo_Fastighetinfo ([ÖverKund-ID], [Kund-ID], [Fastighets-ID], Rubrik, Rad, Kolumntext1, Kolumntext2, HJ) VALUES (" & ökundid & ", " & kundid & ", " & fastid & ", 'Fastighetstaxering', " & rad & ", 'Taxeringsvärde:', '" & rs.Fields("taxvärde").Value & "', " & -1 & ")")
                rad = rad + 1
                UtförSQLUttryck("INSERT INTO Mobilinfo_Fastighetinfo ([ÖverKund-ID], [Kund-ID], [Fastighets-ID], Rubrik, Rad, Kolumntext1, Kolumntext2, HJ) VALUES (" & ökundid & ", " & kundid & ", " & fastid & ", 'Fastighetstaxering', " & rad & ", '- varav mark:', '" & rs.Fields("taxvärde_mark").Value & "', " & -1 & ")")
                rad = rad + 1
                UtförSQLUttryck("INSERT INTO Mobilinfo_Fastighetinfo ([ÖverKund-ID], [Kund-ID], [Fastighets-ID], Rubrik, Rad, Kolumntext1, Kolumntext2, HJ) VALUES (" & ökundid & ", " & kundid & ", " & fastid & ", 'Fastighetstaxering', " & rad & ", '- varav byggnad:', '" & rs.Fields("taxvärde_byggnad").Value & "', " & -1 & ")")
            End If
            rs.Close()
            rs = Nothing

            ' Uppdaterar nu info om lokalerna per kategori
            SQL = "SELECT Fastigheter.[Fastighets-ID], Count(Kategorier.[Kategori-ID]) AS [AntalförKategori-ID], Kategorier.KategoriNamn, Sum(Hyresobjekt.Storlek) AS SummaförStorlek"
            SQL = SQL & " FROM (Fastigheter INNER JOIN Hyresobjekt ON Fastigheter.[Fastighets-ID] = Hyresobjekt.[Fastighets-ID]) INNER JOIN Kategorier ON Hyresobjekt.[Kategori-ID] = Kategorier.[Kategori-ID]"
            SQL = SQL & " GROUP BY Fastigheter.[Fastighets-ID], Kategorier.KategoriNamn"
            SQL = SQL & " HAVING (((Fastigheter.[Fastighets-ID])=" & fastid & "))"
            SQL = SQL & " ORDER BY Kategorier.KategoriNamn;"
            rst = New ADODB.Recordset
            rst.Open(SQL, DalrorioMDI.connobj, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
            Do While Not rst.EOF
                rad = rad + 1
                ' Column 2 combines area and count, e.g. a sum of 120 over 3 objects becomes "120
                ' m²/3 st", with two spaces before m².
                UtförSQLUttryck("INSERT INTO Mobilinfo_Fastighetinfo ([ÖverKund-ID], [Kund-ID], [Fastighets-ID], Rubrik, Rad, Kolumntext1, Kolumntext2, HJ) VALUES (" & ökundid & ", " & kundid & ", " & fastid & ", 'Ytor/Antal', " & rad & ", '" & Replace("" & rst.Fields("KategoriNamn").Value, "'", "''") & "', '" & rst.Fields("SummaförStorlek").Value & "  m²/" & rst.Fields("AntalförKategori-ID").Value & " st', " & -1 & ")")
                rst.MoveNext()
            Loop
            rst.Close()
            rst = Nothing

            ' Summerar sedan ledigheter
            col = New Collection
            finns = False
            SQL = "SELECT Fastigheter.[Fastighets-ID], Hyresobjekt.[HyresObjekt-ID], Hyresobjekt.Tom, Hyresobjekt.Storlek, Kategorier.[Kategori-ID], Kategorier.KategoriNamn, Hyresobjekt.Storlek"
            SQL = SQL & " FROM (Fastigheter INNER JOIN Hyresobjekt ON Fastigheter.[Fastighets-ID] = Hyresobjekt.[Fastighets-ID]) INNER JOIN Kategorier ON Hyresobjekt.[Kategori-ID] = Kategorier.[Kategori-ID]"
            ' Tom is compared as text with today's short date string, and a Tom equal to
            ' '____-__-__' is treated the same as one on or after today.
            SQL = SQL & " WHERE (((Fastigheter.[Fastighets-ID])=" & fastid & ") AND ((Hyresobjekt.Tom)>='" & Now.ToShortDateString & "' Or (Hyresobjekt.Tom)='____-__-__'))"
            SQL = SQL & " ORDER BY Kategorier.KategoriNamn;"
            rst = New ADODB.Recordset
            rst.Open(SQL, DalrorioMDI.connobj, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
            Do While Not rst.EOF
                ' Kontroll om hyresobjektet används
                SQL = "SELECT Avtal.[Hyresobjekt-ID], Avtal.[Avtals-ID], Avtal.Fromdatum, Avtal.Tomdatum"
                ' For each rental object, looks for an agreement covering today: Fromdatum on or
                ' before today, and Tomdatum on or after today or equal to the '____-__-__'
                ' pattern. An empty result means the object counts as vacant.
                SQL = SQL & " FROM Avtal WHERE (((Avtal.[Hyresobjekt-ID])=" & rst.Fields("HyresObjekt-ID").Value & ") AND ((Avtal.Fromdatum)<='" & Now.ToShortDateString & "') AND ((Avtal.Tomdatum)>='" & Now.ToShortDateString & "' Or (Avtal.Tomdatum)='____-__-__'));"
                rs = New ADODB.Recordset
                rs.Open(SQL, DalrorioMDI.connobj, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                If rs.EOF Then
                    ' Niular nu upp ett vakansobjekt
                    finns = False
                    ' Linear search of col by category name, so every vacant object of a category
                    ' adds to one shared entry wherever it appears in the result.
                    For Each ny In col
                        If ny.katnamn = rst.Fields("KategoriNamn").Value Then
                            finns = True
                            ny.summastorlek = ny.summastorlek + rst.Fields("Storlek").Value
                            ny.antal = ny.antal + 1
                            Exit For
                        End If
                    Next
                    ' The first vacant object of a category creates its entry. Later objects of
                    ' that category are added through the search loop above.
                    If finns = False Then
                        ny = New vakans
                        ny.fastid = fastid
                        ny.katnamn = rst.Fields("KategoriNamn").Value
                        ny.summastorlek = ny.summastorlek + rst.Fields("Storlek").Value
                        ny.antal = ny.antal + 1
                        col.Add(ny)
                    End If
                End If
                rs.Close()
                rs = Nothing
                rst.MoveNext()
            Loop
            rst.Close()
            rst = Nothing
            ' Vacancy rows follow col's insertion order, which comes from the query ordered by
            ' KategoriNamn, so categories appear alphabetically. A category with 2 free objects
            ' totalling 65 m² is shown as "2  (65 m²)".
            For Each ny In col
                rad = rad + 1
                UtförSQLUttryck("INSERT INTO Mobilinfo_Fastighetinfo ([ÖverKund-ID], [Kund-ID], [Fastighets-ID], Rubrik, Rad, Kolumntext1, Kolumntext2, HJ) VALUES (" & ökundid & ", " & kundid & ", " & fastid & ", 'Vakanser antal (m²)', " & rad & ", '" & Replace("" & ny.katnamn, "'", "''") & "', '" & ny.antal & "  (" & ny.summastorlek & " m²)', " & -1 & ")")
            Next

            ' Debitering
            SQL = "SELECT Fastigheter.[Fastighets-ID], Kategorier.KategoriNamn, Sum(Avtalsrader.Belopp) AS SummaförBelopp"
            SQL = SQL & " FROM (((Fastigheter INNER JOIN Hyresobjekt ON Fastigheter.[Fastighets-ID] = Hyresobjekt.[Fastighets-ID]) LEFT JOIN Avtal ON Hyresobjekt.[HyresObjekt-ID] = Avtal.[Hyresobjekt-ID]) LEFT JOIN Avtalsrader ON Avtal.[Avtals-ID] = Avtalsrader.[Avtals-ID]) INNER JOIN Kategorier ON Hyresobjekt.[Kategori-ID] = Kategorier.[Kategori-ID]"
            SQL = SQL & " WHERE (((Avtalsrader.Fromdatum)<='" & Now.ToShortDateString & "') AND ((Avtalsrader.Tomdatum)>='" & Now.ToShortDateString & "' Or (Avtalsrader.Tomdatum)='____-__-__'))"
            SQL = SQL & " GROUP BY Fastigheter.[Fastighets-ID], Kategorier.KategoriNamn"
            SQL = SQL & " HAVING (((Fastigheter.[Fastighets-ID])=" & fastid & "))"
            SQL = SQL & " ORDER BY Kategorier.KategoriNamn;"
            rst = New ADODB.Recordset
            rst.Open(SQL, DalrorioMDI.connobj, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
            Do While Not rst.EOF
                rad = rad + 1
                ' Format "##,##0" gives digit grouping and no decimals, e.g. 12345.6 becomes
                ' 12,346 where the culture's group separator is a comma.
                UtförSQLUttryck("INSERT INTO Mobilinfo_Fastighetinfo ([ÖverKund-ID], [Kund-ID], [Fastighets-ID], Rubrik, Rad, Kolumntext1, Kolumntext2, HJ) VALUES (" & ökundid & ", " & kundid & ", " & fastid & ", 'Akt. debitering', " & rad & ", '" & Replace("" & rst.Fields("KategoriNamn").Value, "'", "''") & "', '" & Format(rst.Fields("SummaförBelopp").Value, "##,##0") & "', " & -1 & ")")
                rst.MoveNext()
            Loop
            rst.Close()
            rst = Nothing

            ' Överskådliga åtgärder
            SQL = "SELECT Åtgärder.[Åtg-ID], Åtgärder.fa, Åtgärder.Datum, Åtgärder.Beskrivning, Åtgärder.Utförd, Åtgärder.ho, Åtgärder.[Kod-ID], Åtgärdskoder.Namn"
            SQL = SQL & " FROM Åtgärder LEFT JOIN Åtgärdskoder ON Åtgärder.[Kod-ID] = Åtgärdskoder.[Kod-ID]"
            SQL = SQL & " WHERE(((Åtgärder.fa) = " & fastid & ") And ((Åtgärder.Utförd) = 0))"
            SQL = SQL & " ORDER BY Åtgärder.Datum;"
            rs = New ADODB.Recordset
            rs.Open(SQL, DalrorioMDI.connobj, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
            Do While Not rs.EOF
                rad = rad + 1
                ' When the action has no code name, its description is shown instead. Both
                ' branches put Datum in column 2 and HJ 0.
                If rs.Fields("Namn").Value Is System.DBNull.Value Then
                    UtförSQLUttryck("INSERT INTO Mobilinfo_Fastighetinfo ([ÖverKund-ID], [Kund-ID], [Fastighets-ID], Rubrik, Rad, Kolumntext1, Kolumntext2, HJ) VALUES (" & ökundid & ", " & kundid & ", " & fastid & ", 'Åtgärder', " & rad & ", '" & Replace("" & rs.Fields("Beskrivning").Value, "'", "''") & "', '" & rs.Fields("Datum").Value & "', " & 0 & ")")
                Else
                    UtförSQLUttryck("INSERT INTO Mobilinfo_Fastighetinfo ([ÖverKund-ID], [Kund-ID], [Fastighets-ID], Rubrik, Rad, Kolumntext1, Kolumntext2, HJ) VALUES (" & ökundid & ", " & kundid & ", " & fastid & ", 'Åtgärder', " & rad & ", '" & Replace("" & rs.Fields("Namn").Value, "'", "''") & "', '" & rs.Fields("Datum").Value & "', " & 0 & ")")
                End If

                rs.MoveNext()
            Loop
            rs.Close()
            rs = Nothing

            ' Reached only when every section has run without an exception.
            AddFastInfo = True
        Catch ex As Exception
            ' Depending on where the failure happened, either recordset may be Nothing or already
            ' closed, so the adStateOpen bit of State is checked before Close.
            If Not rs Is Nothing AndAlso (rs.State And ObjectStateEnum.adStateOpen) <> 0 Then rs.Close()
            If Not rst Is Nothing AndAlso (rst.State And ObjectStateEnum.adStateOpen) <> 0 Then rst.Close()
            rs = Nothing
            rst = Nothing
            AddFastInfo = False
        End Try
    End Function

End Class
