' Builds a summary of one property owner in the Mobilinfo_Ägarinfo table, using the form's shared
' ADODB connection conn. AddÄgInfo runs a fixed series of queries (owner details, area per
' category, vacancies, current charges, service agreements) and turns each result into rows
' through UtförSQLUttryck. One counter runs across all sections, so the Rad values give the order
' of the whole summary. Any exception is written to logg and reported as a False result instead of
' reaching the caller.
Imports System
Imports System.Data.SqlClient
Imports System.Data.Sql
Imports System.Math
Imports ADODB
Imports Microsoft.VisualBasic.FileIO.FileSystem

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

#Region "Variabler"

#End Region

#Region "Ägare"

    ''' <summary>
    ''' ökundid and kundid are only copied into each inserted row, while fastid selects the owner
    ''' for every query. Returns True once every section has run; rows inserted before a failure are
    ''' not removed here.
    ''' </summary>
    Private Function AddÄgInfo(ökundid As Long, kundid As Long, fastid As Long) As Boolean
        Dim sqlstr As String = ""
        ' Rad counter shared by all sections, incremented before each insert so the first row is
        ' 1. A section that yields nothing leaves it unchanged, so the next section continues the
        ' numbering without gaps.
        Dim i As Integer = 0
        ' Both recordsets are declared outside the Try so the Catch block can close whichever one
        ' is still open. rs holds single lookups and inner loops, and rsf holds the outer loops.
        Dim rs As ADODB.Recordset = Nothing
        Dim rsf As ADODB.Recordset = Nothing
        Try

            'Hämta uppgifter från tabell Fastighetsägare
            sqlstr = "SELECT Fastighetsägare.[Fastighetsägare-ID], Fastighetsägare.Orgnummer, Fastighetsägare.Bankgiro, Fastighetsägare.Plusgiro, Count(Fastigheter.[Fastighets-ID]) AS [AntalförFastighets-ID]"
            ' The LEFT JOIN keeps an owner with no properties; Count of Fastighets-ID then gives 0
            ' rather than dropping the owner's row.
            sqlstr += " FROM Fastighetsägare LEFT JOIN Fastigheter ON Fastighetsägare.[Fastighetsägare-ID] = Fastigheter.[Fastighetsägare-ID]"
            sqlstr += " GROUP BY Fastighetsägare.[Fastighetsägare-ID], Fastighetsägare.Orgnummer, Fastighetsägare.Bankgiro, Fastighetsägare.Plusgiro"
            ' HAVING on the grouped owner ID limits the result to at most one row, the one for
            ' fastid.
            sqlstr += " HAVING (((Fastighetsägare.[Fastighetsägare-ID])=" & fastid & "));"
            rs = New ADODB.Recordset
            rs.Open(sqlstr, conn, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockOptimistic)
            ' An unknown fastid yields no row, so the four Information rows are skipped and i
            ' stays 0.
            If rs.EOF = False Then
                i += 1
                ' The Org.nr, Bankgiro and Plusgiro rows are written with HJ 0, while the property
                ' count and all later statistic rows use -1.
                UtförSQLUttryck("INSERT INTO Mobilinfo_Ägarinfo ([ÖverKund-ID], [Kund-ID], [Fastighetsägare-ID], Rubrik, Rad, Kolumntext1, Kolumntext2, HJ) VALUES (" & ökundid & ", " & kundid & ", " & fastid & ", 'Information', " & i & ", 'Org.nr:', '" & SqlText(rs.Fields("Orgnummer").Value) & "', " & 0 & ")")
                i += 1
                UtförSQLUttryck("INSERT INTO Mobilinfo_Ägarinfo ([ÖverKund-ID], [Kund-ID], [Fastighetsägare-ID], Rubrik, Rad, Kolumntext1, Kolumntext2, HJ) VALUES (" & ökundid & ", " & kundid & ", " & fastid & ", 'Information', " & i & ", 'Bankgiro:', '" & SqlText(rs.Fields("Bankgiro").Value) & "', " & 0 & ")")
                i += 1
                UtförSQLUttryck("INSERT INTO Mobilinfo_Ägarinfo ([ÖverKund-ID], [Kund-ID], [Fastighetsägare-ID], Rubrik, Rad, Kolumntext1, Kolumntext2, HJ) VALUES (" & ökundid & ", " & kundid & ", " & fastid & ", 'Information', " & i & ", 'Plusgiro:', '" & SqlText(rs.Fields("Plusgiro").Value) & "', " & 0 & ")")
                i += 1
                ' The count is inserted without SqlText, e.g. an owner with three properties gets
                ' Kolumntext2 '3'.
                UtförSQLUttryck("INSERT INTO Mobilinfo_Ägarinfo ([ÖverKund-ID], [Kund-ID], [Fastighetsägare-ID], Rubrik, Rad, Kolumntext1, Kolumntext2, HJ) VALUES (" & ökundid & ", " & kundid & ", " & fastid & ", 'Information', " & i & ", 'Antal fastigheter:', '" & rs.Fields("AntalförFastighets-ID").Value & "', " & -1 & ")")
            End If
            rs.Close()
            rs = Nothing

            'Hämta uppgifter från tabell Fastigheter och summera sedan detta
            sqlstr = "SELECT Fastigheter.[Fastighetsägare-ID], Count(Kategorier.[Kategori-ID]) AS [AntalförKategori-ID], Kategorier.KategoriNamn, Sum(Hyresobjekt.Storlek) AS SummaförStorlek"
            ' The inner joins keep only rental objects that have both a property and a category.
            ' Count then gives the number of objects per category name.
            sqlstr += " FROM (Fastigheter INNER JOIN Hyresobjekt ON Fastigheter.[Fastighets-ID] = Hyresobjekt.[Fastighets-ID]) INNER JOIN Kategorier ON Hyresobjekt.[Kategori-ID] = Kategorier.[Kategori-ID]"
            sqlstr += " GROUP BY Fastigheter.[Fastighetsägare-ID], Kategorier.KategoriNamn"
            sqlstr += " HAVING (((Fastigheter.[Fastighetsägare-ID])=" & fastid & "))"
            sqlstr += " ORDER BY Kategorier.KategoriNamn;"
            rsf = New ADODB.Recordset
            rsf.Open(sqlstr, conn, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockOptimistic)
            While rsf.EOF = False
                i += 1
                ' Kolumntext2 joins area and count, e.g. three objects of 40, 50 and 30 m² in one
                ' category give '120  m²/3 st'.
                UtförSQLUttryck("INSERT INTO Mobilinfo_Ägarinfo ([ÖverKund-ID], [Kund-ID], [Fastighetsägare-ID], Rubrik, Rad, Kolumntext1, Kolumntext2, HJ) VALUES (" & ökundid & ", " & kundid & ", " & fastid & ", 'Ytor/Antal', " & i & ", '" & SqlText(rsf.Fields("KategoriNamn").Value) & "', '" & rsf.Fields("SummaförStorlek").Value & "  m²/" & rsf.Fields("AntalförKategori-ID").Value & " st', " & -1 & ")")
                rsf.MoveNext()
            End While
            rsf.Close()
            rsf = Nothing


            'Vakanser antal
            Dim vakans As vakans
            ' Holds one vakans entry per category name, filled in query order, so the later
            ' summary rows come out sorted by KategoriNamn.
            Dim vakanslist As New Collection
            Dim value As Boolean = False

            sqlstr = "SELECT Fastigheter.[Fastighets-ID], Hyresobjekt.[HyresObjekt-ID], Hyresobjekt.Tom, Hyresobjekt.Storlek, Kategorier.[Kategori-ID], Kategorier.KategoriNamn, Hyresobjekt.Storlek"
            sqlstr += " FROM (Fastigheter INNER JOIN Hyresobjekt ON Fastigheter.[Fastighets-ID] = Hyresobjekt.[Fastighets-ID]) INNER JOIN Kategorier ON Hyresobjekt.[Kategori-ID] = Kategorier.[Kategori-ID]"
            ' Takes the owner's rental objects whose Tom date is today or later, or whose Tom
            ' holds the literal '____-__-__'. The dates are compared as strings against
            ' Now.ToShortDateString.
            sqlstr += " WHERE (((Fastigheter.[Fastighetsägare-ID])=" & fastid & ") AND ((Hyresobjekt.Tom)>='" & Now.ToShortDateString & "' Or (Hyresobjekt.Tom)='____-__-__'))"
            sqlstr += " ORDER BY Kategorier.KategoriNamn;"
            rsf = New ADODB.Recordset
            rsf.Open(sqlstr, conn, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockOptimistic)
            While rsf.EOF = False
                'Kontrollera om hyresobjekt avtal overlappar och inte ingår i nuvarande datum
                sqlstr = "SELECT Avtal.[Hyresobjekt-ID], Avtal.[Avtals-ID], Avtal.Fromdatum, Avtal.Tomdatum"
                ' For each candidate object, looks for a contract that has started by today and
                ' either ends today or later or has the '____-__-__' Tomdatum.
                sqlstr = sqlstr & " FROM Avtal WHERE (((Avtal.[Hyresobjekt-ID])=" & rsf.Fields("HyresObjekt-ID").Value & ") AND ((Avtal.Fromdatum)<='" & Now.ToShortDateString & "') AND ((Avtal.Tomdatum)>='" & Now.ToShortDateString & "' Or (Avtal.Tomdatum)='____-__-__'));"
                rs = New ADODB.Recordset
                rs.Open(sqlstr, conn, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockOptimistic)
                ' An object with no current contract counts as vacant. Objects with a current
                ' contract add nothing.
                If rs.EOF Then
                    value = False
                    ' Linear search by category name; the first match absorbs the object's area
                    ' and count.
                    For Each vakans In vakanslist
                        If vakans.katnamn = rsf.Fields("KategoriNamn").Value Then
                            value = True
                            vakans.summastorlek += rsf.Fields("Storlek").Value
                            vakans.antal += 1
                            Exit For
                        End If
                    Next
                    ' First vacant object of this category: a new entry starts with that object's
                    ' area and a count of 1.
                    If value = False Then
                        vakans = New vakans
                        vakans.fastid = fastid
                        vakans.katnamn = rsf.Fields("KategoriNamn").Value
                        vakans.summastorlek += rsf.Fields("Storlek").Value
                        vakans.antal += 1
                        vakanslist.Add(vakans)
                    End If
                End If
                rs.Close()
                rs = Nothing

                rsf.MoveNext()
            End While
            rsf.Close()
            rsf = Nothing

            'Skriv sammanstälning på vakanser
            For Each vakans In vakanslist
                i += 1
                UtförSQLUttryck("INSERT INTO Mobilinfo_Ägarinfo ([ÖverKund-ID], [Kund-ID], [Fastighetsägare-ID], Rubrik, Rad, Kolumntext1, Kolumntext2, HJ) VALUES (" & ökundid & ", " & kundid & ", " & fastid & ", 'Vakanser antal (m²)', " & i & ", '" & SqlText(vakans.katnamn) & "', '" & vakans.antal & "  (" & vakans.summastorlek & " m²)', " & -1 & ")")
            Next

            'Akt debitering
            sqlstr = "SELECT Fastigheter.[Fastighetsägare-ID], Kategorier.KategoriNamn, Sum(Avtalsrader.Belopp) AS SummaförBelopp"
            ' Although Avtal and Avtalsrader are LEFT JOINed, the WHERE clause tests Avtalsrader
            ' dates, so only objects with a contract row active today contribute to the sum.
            sqlstr += " FROM (((Fastigheter INNER JOIN Hyresobjekt ON Fastigheter.[Fastighets-ID] = Hyresobjekt.[Fastighets-ID]) LEFT JOIN Avtal ON Hyresobjekt.[HyresObjekt-ID] = Avtal.[Hyresobjekt-ID]) LEFT JOIN Avtalsrader ON Avtal.[Avtals-ID] = Avtalsrader.[Avtals-ID]) INNER JOIN Kategorier ON Hyresobjekt.[Kategori-ID] = Kategorier.[Kategori-ID]"
            sqlstr += " WHERE (((Avtalsrader.Fromdatum)<='" & Now.ToShortDateString & "') AND ((Avtalsrader.Tomdatum)>='" & Now.ToShortDateString & "' Or (Avtalsrader.Tomdatum)='____-__-__'))"
            sqlstr += " GROUP BY Fastigheter.[Fastighetsägare-ID], Kategorier.KategoriNamn"
            sqlstr += " HAVING (((Fastigheter.[Fastighetsägare-ID])=" & fastid & "))"
            sqlstr += " ORDER BY Kategorier.KategoriNamn;"
            rsf = New ADODB.Recordset
            rsf.Open(sqlstr, conn, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockOptimistic)
            While rsf.EOF = False
                i += 1
                ' Format with '##,##0' rounds to whole units and groups thousands, e.g. 12345.6
                ' becomes 12,346 with the culture's group separator.
                UtförSQLUttryck("INSERT INTO Mobilinfo_Ägarinfo ([ÖverKund-ID], [Kund-ID], [Fastighetsägare-ID], Rubrik, Rad, Kolumntext1, Kolumntext2, HJ) VALUES (" & ökundid & ", " & kundid & ", " & fastid & ", 'Akt. debitering', " & i & ", '" & SqlText(rsf.Fields("KategoriNamn").Value) & "', '" & Format(rsf.Fields("SummaförBelopp").Value, "##,##0") & "', " & -1 & ")")
                rsf.MoveNext()
            End While
            rsf.Close()
            rsf = Nothing

            'Serviceavtal
            sqlstr = "SELECT Serviceavtal.Fastigheter, Externakontakter.Namn, Externakontakter.Telefonvx, Serviceavtal.Avtalstyp, Serviceavtal.Fromdatum, Serviceavtal.Tomdatum, Serviceavtal.[Uppsägningstid-ID], Serviceavtal.[Förlängningstid-ID], Serviceavtal.Belopp, Serviceavtal.Uppsagt, Uppsägning.Namn AS Uppsnamn, Förlängning.Namn AS Förlnamn"
            ' Reads every service agreement without an owner filter. The inner joins require
            ' matching Uppsägning and Förlängning rows, and the LEFT JOIN leaves Namn and
            ' Telefonvx null when there is no contact.
            sqlstr += " FROM ((Serviceavtal INNER JOIN Uppsägning ON Serviceavtal.[Uppsägningstid-ID] = Uppsägning.[Uppsägnings-ID]) INNER JOIN Förlängning ON Serviceavtal.[Förlängningstid-ID] = Förlängning.[Förlängnings-ID]) LEFT JOIN Externakontakter ON Serviceavtal.[Kontakt-ID] = Externakontakter.[Kontakt-ID]"
            sqlstr += " ORDER BY Serviceavtal.Avtalstyp;"
            rsf = New ADODB.Recordset
            rsf.Open(sqlstr, conn, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockOptimistic)
            While rsf.EOF = False
                ' Fastigheter holds a comma-separated list of property IDs. A null value or a
                ' non-numeric entry throws, which ends the whole method through the Catch with
                ' False.
                Dim fastigheter As String() = CStr(rsf.Fields("Fastigheter").Value).Split(","c)
                ' The owner's properties are queried again for each agreement and compared against
                ' the split list.
                sqlstr = "SELECT [Fastighets-ID] FROM Fastigheter WHERE [Fastighetsägare-ID] = " & fastid & ";"
                rs = New ADODB.Recordset
                rs.Open(sqlstr, conn, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockOptimistic)
                While rs.EOF = False
                    ' Each string entry is converted to Integer implicitly, so ' 12' still matches
                    ' property 12.
                    For Each f As Integer In fastigheter
                        If f = rs.Fields("Fastighets-ID").Value Then

                            i += 1
                            UtförSQLUttryck("INSERT INTO Mobilinfo_Ägarinfo ([ÖverKund-ID], [Kund-ID], [Fastighetsägare-ID], Rubrik, Rad, Kolumntext1, Kolumntext2, HJ) VALUES (" & ökundid & ", " & kundid & ", " & fastid & ", 'Serviceavtal', " & i & ", 'Avtal', '" & SqlText(rsf.Fields("Avtalstyp").Value) & "', " & 0 & ")")
                            ' Both the company row and the phone row depend only on Namn being
                            ' present, that is, on the LEFT JOIN having found a contact.
                            If Not rsf.Fields("Namn").Value Is DBNull.Value Then
                                i += 1
                                UtförSQLUttryck("INSERT INTO Mobilinfo_Ägarinfo ([ÖverKund-ID], [Kund-ID], [Fastighetsägare-ID], Rubrik, Rad, Kolumntext1, Kolumntext2, HJ) VALUES (" & ökundid & ", " & kundid & ", " & fastid & ", 'Serviceavtal', " & i & ", 'Företag', '" & SqlText(rsf.Fields("Namn").Value) & "', " & 0 & ")")
                            End If
                            If Not rsf.Fields("Namn").Value Is DBNull.Value Then
                                i += 1
                                UtförSQLUttryck("INSERT INTO Mobilinfo_Ägarinfo ([ÖverKund-ID], [Kund-ID], [Fastighetsägare-ID], Rubrik, Rad, Kolumntext1, Kolumntext2, HJ) VALUES (" & ökundid & ", " & kundid & ", " & fastid & ", 'Serviceavtal', " & i & ", 'Telefon', '" & SqlText(rsf.Fields("Telefonvx").Value) & "', " & 0 & ")")
                            End If
                            i += 1
                            ' The FF.datum row shows the agreement's Tomdatum.
                            UtförSQLUttryck("INSERT INTO Mobilinfo_Ägarinfo ([ÖverKund-ID], [Kund-ID], [Fastighetsägare-ID], Rubrik, Rad, Kolumntext1, Kolumntext2, HJ) VALUES (" & ökundid & ", " & kundid & ", " & fastid & ", 'Serviceavtal', " & i & ", 'FF.datum', '" & SqlText(rsf.Fields("Tomdatum").Value) & "', " & 0 & ")")

                            i += 1
                            UtförSQLUttryck("INSERT INTO Mobilinfo_Ägarinfo ([ÖverKund-ID], [Kund-ID], [Fastighetsägare-ID], Rubrik, Rad, Kolumntext1, Kolumntext2, HJ) VALUES (" & ökundid & ", " & kundid & ", " & fastid & ", 'Serviceavtal', " & i & ", 'Upps.tid', '" & SqlText(rsf.Fields("Uppsnamn").Value) & "', " & 0 & ")")
                            i += 1
                            UtförSQLUttryck("INSERT INTO Mobilinfo_Ägarinfo ([ÖverKund-ID], [Kund-ID], [Fastighetsägare-ID], Rubrik, Rad, Kolumntext1, Kolumntext2, HJ) VALUES (" & ökundid & ", " & kundid & ", " & fastid & ", 'Serviceavtal', " & i & ", 'Förl.tid', '" & SqlText(rsf.Fields("Förlnamn").Value) & "', " & 0 & ")")
                            ' Exit While leaves the loop over the owner's properties. An agreement
                            ' covering several of this owner's properties is therefore written
                            ' only once, and processing moves on to the next agreement.
                            Exit While
                        End If
                    Next
                    rs.MoveNext()
                End While
                rs.Close()
                rs = Nothing
                rsf.MoveNext()
            End While
            rsf.Close()
            rsf = Nothing

            ' Reached only after every section ran without throwing.
            AddÄgInfo = True
        Catch ex As Exception
            ' Close is called only when the State flags show the recordset open, since closing an
            ' already closed recordset would raise a new error inside the handler.
            If rs IsNot Nothing AndAlso (rs.State And ADODB.ObjectStateEnum.adStateOpen) <> 0 Then rs.Close()
            If rsf IsNot Nothing AndAlso (rsf.State And ADODB.ObjectStateEnum.adStateOpen) <> 0 Then rsf.Close()
            rs = Nothing
            rsf = Nothing
            ' The owner ID and the exception text are added to logg as one string, and the caller
            ' learns of the failure only through the False result.
            logg.Add("Export ägare: ID=" & fastid & ex.Message.ToString)
            AddÄgInfo = False
        End Try
    End Function

#End Region

End Class
