' Builds the Mobilinfo_Fastighetinfo rows for one property. AddFastInfo reads the property record,
' its addresses, area totals per category, vacant objects per category and current billing per
' category through ADODB recordsets on conn. It writes each item as one row through
' UtförSQLUttryck. Every row carries the upper-customer, customer and property ids, a Rubrik
' section name, a running Rad number, two column texts and an HJ flag. The sections are written in
' a fixed order, so Rad keeps rising from one section to the next, and text values pass through
' SqlSträng before going inside quoted SQL literals.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports System.data.OleDb
Imports cl_skapa.clskapa


Partial Public Class Form1
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Turns any value into a string by concatenating it to an empty string, so Nothing gives an
    ''' empty string. It then doubles each single quote so the text can sit inside a quoted SQL
    ''' literal; for example it's becomes it''s.
    ''' </summary>
    Private Shared Function SqlSträng(ByVal värde As Object) As String
        Return Replace("" & värde, "'", "''")
    End Function

    ''' <summary>
    ''' Returns True when every section was written, and False after any exception, which is logged
    ''' with the property id. i is the Rad counter shared by all sections and is raised before each
    ''' insert. With two addresses, Information uses Rad 1–3, Adresser 4–5 and Fastighetstaxering
    ''' 6–8, and Ytor/Antal starts at 9.
    ''' </summary>
    Private Function AddFastInfo(ByVal ökundid As Long, ByVal kundid As Long, ByVal fastid As Long) As Boolean
        Dim str As String = ""
        Dim i As Integer = 0
        Dim fast As ADODB.Recordset = Nothing
        Dim adr As ADODB.Recordset = Nothing
        Dim ytor As ADODB.Recordset = Nothing
        Dim fler As ADODB.Recordset = Nothing
        Dim ytoravtal As ADODB.Recordset = Nothing
        Dim avtal As ADODB.Recordset = Nothing

        Try
            str = "SELECT Fastigheter.[Fastighets-ID], Fastigheter.Fastighetsnummer, Fastigheter.Fastighetsnamn, Fastigheter.Bankgiro, Fastigheter.Plusgiro, Fastigheter.taxvärde, Fastigheter.taxvärde_byggnad, Fastigheter.taxvärde_mark, Fastigheter.taxvärde_lokaler, Fastigheter.taxvärde_övrigt"
            str = str & " FROM Fastigheter WHERE (((Fastigheter.[Fastighets-ID])=" & fastid & "));"

            fast = New ADODB.Recordset
            fast.Open(str, conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)

            ' When the property id is not found, the Information, Adresser and Fastighetstaxering
            ' sections are all skipped and i stays 0, so the later sections start at Rad 1.
            If Not fast.EOF Then
                i = i + 1
                ' Information and Adresser rows carry HJ 0, while Fastighetstaxering and every
                ' later section carry -1.
                UtförSQLUttryck("INSERT INTO Mobilinfo_Fastighetinfo ([ÖverKund-ID], [Kund-ID], [Fastighets-ID], Rubrik, Rad, Kolumntext1, Kolumntext2, HJ) VALUES (" & ökundid & ", " & kundid & ", " & fastid & ", 'Information', " & i & ", 'Beteckning:', '" & SqlSträng(fast.Fields("Fastighetsnamn").Value) & "', " & 0 & ")")
                i = i + 1
                UtförSQLUttryck("INSERT INTO Mobilinfo_Fastighetinfo ([ÖverKund-ID], [Kund-ID], [Fastighets-ID], Rubrik, Rad, Kolumntext1, Kolumntext2, HJ) VALUES (" & ökundid & ", " & kundid & ", " & fastid & ", 'Information', " & i & ", 'Bankgiro:', '" & SqlSträng(fast.Fields("Bankgiro").Value) & "', " & 0 & ")")
                i = i + 1
                UtförSQLUttryck("INSERT INTO Mobilinfo_Fastighetinfo ([ÖverKund-ID], [Kund-ID], [Fastighets-ID], Rubrik, Rad, Kolumntext1, Kolumntext2, HJ) VALUES (" & ökundid & ", " & kundid & ", " & fastid & ", 'Information', " & i & ", 'Plusgiro:', '" & SqlSträng(fast.Fields("Plusgiro").Value) & "', " & 0 & ")")

                'Hämta fastighetsadress
                str = "SELECT FastighetsAdresser.[Fastighets-ID], FastighetsAdresser.Gata, FastighetsAdresser.Postnr, FastighetsAdresser.Ort"
                str = str & " FROM FastighetsAdresser WHERE (((FastighetsAdresser.[Fastighets-ID])=" & fastid & "))"
                str = str & "ORDER BY FastighetsAdresser.[Fastighets-ID];"

                adr = New ADODB.Recordset
                adr.Open(str, conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)

                While Not adr.EOF
                    i = i + 1
                    ' A failing address insert is caught and ignored so the remaining addresses
                    ' still go in. Because i was already raised, that Rad number is left unused.
                    Try
                        ' Kolumntext1 holds the street, and Kolumntext2 holds the postcode and
                        ' town joined by one space.
                        UtförSQLUttryck("INSERT INTO Mobilinfo_Fastighetinfo ([ÖverKund-ID], [Kund-ID], [Fastighets-ID], Rubrik, Rad, Kolumntext1, Kolumntext2, HJ) VALUES (" & ökundid & ", " & kundid & ", " & fastid & ", 'Adresser', " & i & ", " & "'" & SqlSträng(adr.Fields("Gata").Value) & "', " & "'" & SqlSträng(adr.Fields("Postnr").Value) & " " & SqlSträng(adr.Fields("Ort").Value) & "', " & 0 & ")")
                    Catch ex As Exception

                    End Try

                    adr.MoveNext()
                End While

                adr.Close()
                adr = Nothing

                ' The taxation rows still read from the open fast recordset, which is why fast is
                ' closed only after them.
                i = i + 1
                UtförSQLUttryck("INSERT INTO Mobilinfo_Fastighetinfo ([ÖverKund-ID], [Kund-ID], [Fastighets-ID], Rubrik, Rad, Kolumntext1, Kolumntext2, HJ) VALUES (" & ökundid & ", " & kundid & ", " & fastid & ", 'Fastighetstaxering', " & i & ", 'Taxeringsvärde:', '" & SqlSträng(fast.Fields("taxvärde").Value) & "', " & -1 & ")")
                i = i + 1
                UtförSQLUttryck("INSERT INTO Mobilinfo_Fastighetinfo ([ÖverKund-ID], [Kund-ID], [Fastighets-ID], Rubrik, Rad, Kolumntext1, Kolumntext2, HJ) VALUES (" & ökundid & ", " & kundid & ", " & fastid & ", 'Fastighetstaxering', " & i & ", '- varav mark:', '" & SqlSträng(fast.Fields("taxvärde_mark").Value) & "', " & -1 & ")")
                i = i + 1
                UtförSQLUttryck("INSERT INTO Mobilinfo_Fastighetinfo ([ÖverKund-ID], [Kund-ID], [Fastighets-ID], Rubrik, Rad, Kolumntext1, Kolumntext2, HJ) VALUES (" & ökundid & ", " & kundid & ", " & fastid & ", 'Fastighetstaxering', " & i & ", '- varav byggnad:', '" & SqlSträng(fast.Fields("taxvärde_byggnad").Value) & "', " & -1 & ")")
            End If

            fast.Close()
            fast = Nothing

            'Ytor/Antal
            str = "SELECT Fastigheter.[Fastighets-ID], Count(Kategorier.[Kategori-ID]) AS [AntalförKategori-ID], Kategorier.KategoriNamn, Sum(Hyresobjekt.Storlek) AS SummaförStorlek"
            ' Groups the property's rental objects by category name, counting the objects and
            ' summing Storlek. The property filter sits in HAVING, so it is applied to the grouped
            ' rows.
            str = str & " FROM (Fastigheter INNER JOIN Hyresobjekt ON Fastigheter.[Fastighets-ID] = Hyresobjekt.[Fastighets-ID]) INNER JOIN Kategorier ON Hyresobjekt.[Kategori-ID] = Kategorier.[Kategori-ID]"
            str = str & " GROUP BY Fastigheter.[Fastighets-ID], Kategorier.KategoriNamn"
            str = str & " HAVING (((Fastigheter.[Fastighets-ID])=" & fastid & "))"
            str = str & " ORDER BY Kategorier.KategoriNamn;"

            ytor = New ADODB.Recordset
            ytor.Open(str, conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)

            While Not ytor.EOF
                i = i + 1
                ' The numbers are concatenated without escaping; a category with 3 objects
                ' totalling 120 gives the text '120  m²/3 st'.
                UtförSQLUttryck("INSERT INTO Mobilinfo_Fastighetinfo ([ÖverKund-ID], [Kund-ID], [Fastighets-ID], Rubrik, Rad, Kolumntext1, Kolumntext2, HJ) VALUES (" & ökundid & ", " & kundid & ", " & fastid & ", 'Ytor/Antal', " & i & ", '" & SqlSträng(ytor.Fields("KategoriNamn").Value) & "', '" & ytor.Fields("SummaförStorlek").Value & "  m²/" & ytor.Fields("AntalförKategori-ID").Value & " st', " & -1 & ")")

                ytor.MoveNext()
            End While

            ytor.Close()
            ytor = Nothing

            'Vakanser
            Dim col As New Collection
            ' col collects one vakans entry per category name that has a vacant object, in the
            ' order first met, which follows the KategoriNamn sort.
            Dim vak As Form1.vakans
            Dim varfinnsvakansen As Boolean = False

            str = "SELECT Fastigheter.[Fastighets-ID], Hyresobjekt.[HyresObjekt-ID], Hyresobjekt.Tom, Hyresobjekt.Storlek, Kategorier.[Kategori-ID], Kategorier.KategoriNamn, Hyresobjekt.Storlek"
            str = str & " FROM (Fastigheter INNER JOIN Hyresobjekt ON Fastigheter.[Fastighets-ID] = Hyresobjekt.[Fastighets-ID]) INNER JOIN Kategorier ON Hyresobjekt.[Kategori-ID] = Kategorier.[Kategori-ID]"
            ' Only objects whose Tom is on or after today's short date string, or equals the
            ' literal '____-__-__', are read.
            str = str & " WHERE (((Fastigheter.[Fastighets-ID])=" & fastid & ") AND ((Hyresobjekt.Tom)>='" & Now.ToShortDateString & "' Or (Hyresobjekt.Tom)='____-__-__'))"
            str = str & " ORDER BY Kategorier.KategoriNamn;"

            fler = New ADODB.Recordset
            fler.Open(str, conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)


            While Not fler.EOF
                str = "SELECT Avtal.[Hyresobjekt-ID], Avtal.[Avtals-ID], Avtal.Fromdatum, Avtal.Tomdatum"
                ' Looks for an agreement on this object that started on or before today and whose
                ' Tomdatum is today or later, or equals the same literal.
                str = str & " FROM Avtal WHERE (((Avtal.[Hyresobjekt-ID])=" & fler.Fields("HyresObjekt-ID").Value & ") AND ((Avtal.Fromdatum)<='" & Now.ToShortDateString & "') AND ((Avtal.Tomdatum)>='" & Now.ToShortDateString & "' Or (Avtal.Tomdatum)='____-__-__'));"

                ytoravtal = New ADODB.Recordset
                ytoravtal.Open(str, conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)

                ' An object with no such agreement counts as vacant.
                If ytoravtal.EOF Then
                    varfinnsvakansen = False

                    ' Linear search by category name. The first match gets this object's Storlek
                    ' added and its count raised by one, and the search stops.
                    For Each vak In col
                        If vak.katnamn = fler.Fields("KategoriNamn").Value Then
                            varfinnsvakansen = True
                            vak.summastorlek = vak.summastorlek + fler.Fields("Storlek").Value
                            vak.antal += 1
                            Exit For
                        End If
                    Next

                    If varfinnsvakansen = False Then 'Finns inte sedan tidigare skapar vi en ny.
                        ' The first vacant object of a category creates the entry that later
                        ' objects of the same category add to.
                        vak = New Form1.vakans
                        vak.fastid = fastid
                        vak.katnamn = fler.Fields("KategoriNamn").Value
                        vak.summastorlek = vak.summastorlek + fler.Fields("Storlek").Value
                        vak.antal += 1
                        col.Add(vak)
                    End If
                End If

                ' The recordset is closed on every pass, vacant or not, because a new one is
                ' opened for each rental object.
                ytoravtal.Close()
                ytoravtal = Nothing

                fler.MoveNext()
            End While

            fler.Close()
            fler = Nothing

            For Each vak In col
                i = i + 1
                ' Two vacant objects of 40 and 60 in one category give the text '2  (100 m²)'.
                UtförSQLUttryck("INSERT INTO Mobilinfo_Fastighetinfo ([ÖverKund-ID], [Kund-ID], [Fastighets-ID], Rubrik, Rad, Kolumntext1, Kolumntext2, HJ) VALUES (" & ökundid & ", " & kundid & ", " & fastid & ", 'Vakanser antal (m²)', " & i & ", '" & SqlSträng(vak.katnamn) & "', '" & vak.antal & "  (" & vak.summastorlek & " m²)', " & -1 & ")")
            Next

            'Avtal
            str = "SELECT Fastigheter.[Fastighets-ID], Kategorier.KategoriNamn, Sum(Avtalsrader.Belopp) AS SummaförBelopp"
            ' The left joins keep objects without agreements, but the WHERE conditions on
            ' Avtalsrader dates are never true for null. Only objects with agreement rows valid
            ' today therefore add to SummaförBelopp.
            str = str & " FROM (((Fastigheter INNER JOIN Hyresobjekt ON Fastigheter.[Fastighets-ID] = Hyresobjekt.[Fastighets-ID]) LEFT JOIN Avtal ON Hyresobjekt.[HyresObjekt-ID] = Avtal.[Hyresobjekt-ID]) LEFT JOIN Avtalsrader ON Avtal.[Avtals-ID] = Avtalsrader.[Avtals-ID]) INNER JOIN Kategorier ON Hyresobjekt.[Kategori-ID] = Kategorier.[Kategori-ID]"
            str = str & " WHERE (((Avtalsrader.Fromdatum)<='" & Now.ToShortDateString & "') AND ((Avtalsrader.Tomdatum)>='" & Now.ToShortDateString & "' Or (Avtalsrader.Tomdatum)='____-__-__'))"
            str = str & " GROUP BY Fastigheter.[Fastighets-ID], Kategorier.KategoriNamn"
            str = str & " HAVING (((Fastigheter.[Fastighets-ID])=" & fastid & "))"
            str = str & " ORDER BY Kategorier.KategoriNamn;"

            avtal = New ADODB.Recordset
            avtal.Open(str, conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)

            While Not avtal.EOF
                i = i + 1
                ' Format with '##,##0' rounds to a whole number with group separators from the
                ' current culture; under a comma-grouping culture, 1234567.4 becomes 1,234,567.
                UtförSQLUttryck("INSERT INTO Mobilinfo_Fastighetinfo ([ÖverKund-ID], [Kund-ID], [Fastighets-ID], Rubrik, Rad, Kolumntext1, Kolumntext2, HJ) VALUES (" & ökundid & ", " & kundid & ", " & fastid & ", 'Akt. debitering', " & i & ", '" & SqlSträng(avtal.Fields("KategoriNamn").Value) & "', '" & Format(avtal.Fields("SummaförBelopp").Value, "##,##0") & "', " & -1 & ")")

                avtal.MoveNext()
            End While

            avtal.Close()
            avtal = Nothing
            Return True

        Catch ex As Exception
            ' Depending on where the failure happened, any of the six recordsets may still be open
            ' or already Nothing, so each one is passed to StängRecordset before the message is
            ' logged.
            cl_skapa.StängRecordset(adr)
            cl_skapa.StängRecordset(fast)
            cl_skapa.StängRecordset(ytor)
            cl_skapa.StängRecordset(ytoravtal)
            cl_skapa.StängRecordset(fler)
            cl_skapa.StängRecordset(avtal)
            logg.Add("Export fastighet: ID=" & fastid & ex.Message.ToString)
            Return False
        End Try

    End Function


End Class
