' Exports rental units, their tenants and their contracts to a single XML file chosen through a
' save dialog, followed by the lookup lists of categories, unit types and districts. A first pass
' over a joined query of units writes one objects element per unit. It decides each unit's state
' from that unit's contracts, and it remembers one contract ID per unit along with each distinct
' category, type and district it meets. Two later passes use the remembered contract IDs: the
' first writes each tenant once, and the second writes each contract with its co-residents. The
' collected lookups are written last. All sections share one StreamWriter and the open connection
' connobj, and the tenant and contract passes depend on the first pass having filled avtalsidcol.
Option Strict Off
Option Explicit On

Partial Public Class DalrorioMDI
    Inherits System.Windows.Forms.Form

    '**********************************************************************
    '*Namn: SkapaXMLtilBP
    '*Vad: Skapar en xml-fil som kan importeras till BP för
    '*      överförning av data på hyresobjekt, hyresgäster och avtal.
    '*      Funkar ej helt fullständigt. Missar avslutade avtal med 
    '*      mera.
    '**********************************************************************
    Sub SkapaXMLtilBP()
        Dim sdlg As New SaveFileDialog
        Dim sqlstr As String = ""
        Dim rs As ADODB.Recordset = Nothing
        Dim rs2 As ADODB.Recordset = Nothing
        Dim Hyresobjektid As Long = 0
        ' Filled during the unit pass with at most one contract ID per unit, keyed by the ID's
        ' text so a repeat is rejected; the tenant and contract passes read it in insertion order.
        Dim avtalsidcol As New Collection
        ' Keys are tenant IDs already written, so a tenant shared by several exported contracts
        ' gets a single residents element.
        Dim hyresgästsidcol As New Collection
        Dim kategoricol As New cl_skapa.KategoriCollection
        Dim typcol As New cl_skapa.TypCollection
        Dim kategori As cl_skapa.Kategori
        Dim typ As cl_skapa.Typ
        Dim områdescol As New cl_skapa.områdescoll
        Dim område As cl_skapa.område = Nothing

        Dim funnes As Boolean = False 'för att slippe dubbletter i listorna

        sdlg.Title = "Spara xml-fil"
        sdlg.CheckPathExists = True
        sdlg.Filter = "XML-fil *.xml|*.xml"
        sdlg.FilterIndex = 0
        ' Cancelling the dialog skips the whole export and no file is created.
        If sdlg.ShowDialog = Windows.Forms.DialogResult.OK Then
            Dim myWriter As IO.StreamWriter
            ' Append is False, so an existing file with the same name is overwritten.
            myWriter = New IO.StreamWriter(sdlg.FileName, False, System.Text.Encoding.UTF8)
            myWriter.WriteLine("<?xml version=""1.0"" standalone=""yes""?>")
            myWriter.WriteLine("<exportinfo>")


            'First, let's make the file with the properties
            sqlstr = "SELECT Hyresobjekt.[HyresObjekt-ID], Hyresobjekt.Namn AS id, Hyresobjekt.Hyra, Hyresobjekt.Storlek, Hyresobjekt.Våning, HyresobjektTyper.[HyresobjektTyp-ID] AS objecttype, HyresobjektTyper.TypNamn, Kategorier.[Kategori-ID], Kategorier.KategoriNamn, FastighetsAdresser.Gata, FastighetsAdresser.Postnr, FastighetsAdresser.Ort, FastighetsAdresser.hiss, Fastigheter.Fastighetsnamn, Fastigheter.[Fastighetsägare-ID], Fastighetsägare.Namn, Fastigheter.[Område-ID], Område.Namn AS Omrnamn"
            ' FastighetsAdresser is inner-joined per property, so a unit on a property with
            ' several addresses appears on several rows, and a unit lacking a matching category,
            ' type, address or owner is left out entirely; only the district join is optional.
            sqlstr &= " FROM (((((Hyresobjekt INNER JOIN Fastigheter ON Hyresobjekt.[Fastighets-ID] = Fastigheter.[Fastighets-ID]) LEFT JOIN Område ON Fastigheter.[Område-ID] = Område.[Område-ID]) INNER JOIN Kategorier ON Hyresobjekt.[Kategori-ID] = Kategorier.[Kategori-ID]) INNER JOIN HyresobjektTyper ON Hyresobjekt.[HyresobjektTyp-ID] = HyresobjektTyper.[HyresobjektTyp-ID]) INNER JOIN FastighetsAdresser ON Fastigheter.[Fastighets-ID] = FastighetsAdresser.[Fastighets-ID]) INNER JOIN Fastighetsägare ON Fastigheter.[Fastighetsägare-ID] = Fastighetsägare.[Fastighetsägare-ID]"
            sqlstr &= " ORDER BY Hyresobjekt.Namn;"

            rs = New ADODB.Recordset
            rs.Open(sqlstr, connobj, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)

            While Not rs.EOF

                ' Each row is compared with the previous row's unit ID, so only consecutive
                ' repeats are skipped and the first row's address is used; this relies on ORDER BY
                ' Namn keeping a unit's rows together. The first row passes unless its ID is 0.
                If rs.Fields("Hyresobjekt-ID").Value <> Hyresobjektid Then

                    ' Records whether <objects> has been written, so the error handler can close
                    ' it and keep the file well-formed.
                    Dim objektöppnat As Boolean = False
                    Try
                        'läs in all fields i recordset
                        'gör kategoriobjekt
                        kategori = New cl_skapa.Kategori(rs.Fields("KategoriNamn").Value, rs.Fields("Kategori-ID").Value, "")

                        'kolla så den inte finns i kategoricollectionen
                        funnes = False
                        ' Each lookup is de-duplicated by a linear scan on its ID before it is
                        ' added.
                        For Each k As cl_skapa.Kategori In kategoricol
                            If k.KategoriID = kategori.KategoriID Then
                                funnes = True
                                Exit For
                            End If
                        Next
                        'lägg till i kategorikollekitonen
                        If Not funnes Then kategoricol.Add(kategori)
                        'gör TypObjetk
                        typ = New cl_skapa.Typ(rs.Fields("TypNamn").Value, rs.Fields("objecttype").Value)
                        'lägg till i TypeCollection
                        funnes = False
                        For Each t As cl_skapa.Typ In typcol
                            If t.TypID = typ.TypID Then
                                funnes = True
                                Exit For
                            End If
                        Next
                        If Not funnes Then typcol.Add(typ)

                        '20170411 lagt till område från fastighet. exportera fältet omrnamn
                        funnes = False

                        ' Område-ID comes from Fastigheter and can be null or zero; a district is
                        ' collected only for a positive ID, while districtid below is still
                        ' written for every unit.
                        If rs.Fields("Område-ID").Value IsNot DBNull.Value Then
                            If rs.Fields("Område-ID").Value > 0 Then
                                område = New cl_skapa.område
                                område.Id = rs.Fields("Område-ID").Value
                                område.Namn = rs.Fields("Omrnamn").Value
                                For Each a As cl_skapa.område In områdescol
                                    If a.Id = område.Id Then
                                        funnes = True
                                        Exit For
                                    End If
                                Next
                                If Not funnes Then områdescol.Add(område)
                            End If
                        End If


                        myWriter.WriteLine("  <objects>")
                        objektöppnat = True
                        ' <id> carries the unit's name rather than its numeric key; contracts
                        ' later point to units by this same name in <objectid>, and extid holds
                        ' the numeric key.
                        myWriter.WriteLine("    <id>" & XmlText(rs.Fields("id").Value) & "</id>")
                        myWriter.WriteLine("    <extid>" & rs.Fields("HyresObjekt-ID").Value & "</extid>")


                        'kolla om avtal finns på objektet
                        'kolla överlapp

                        If rs.Fields("id").Value = "145-0025" Then
                            sqlstr = sqlstr
                        End If
                        ' avtalråde becomes true when any contract is current or starts in the
                        ' future. sluttillvar ends up as the date for whichever matching contract
                        ' comes last by Fromdatum. avtalsid ends up as the last current contract,
                        ' or the first contract if none is current.
                        Dim avtalråde As Boolean = False
                        Dim sluttillvar As String = ""
                        Dim avtalsid As Long = 0
                        '20160630 lagt till ett kriterium
                        '20110209 kontrollerar om objektet har ett avtal som inte slutar innan imorgon. I så fall anses objektet ocuppied.
                        sqlstr = "SELECT Avtal.[Avtals-ID], Avtal.[Hyresobjekt-ID], Avtal.Fromdatum, Avtal.Tomdatum, Avtal.Uppsagt"
                        ' The unit ID is inserted directly into the SQL as a number literal.
                        sqlstr = sqlstr & " FROM Avtal WHERE (((Avtal.[Hyresobjekt-ID])=" & rs.Fields("HyresObjekt-ID").Value & "))"
                        sqlstr = sqlstr & " ORDER BY Avtal.Fromdatum;"
                        rs2 = New ADODB.Recordset
                        rs2.Open(sqlstr, connobj, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                        If Not rs2.EOF Then
                            ' The first contract by Fromdatum is collected for the resident and
                            ' contract sections, unless a current contract below takes its place.
                            avtalsid = rs2.Fields("Avtals-ID").Value
                            ' Every contract is visited and each match overwrites the previous
                            ' result, so the final state comes from the last matching row.
                            While Not rs2.EOF
                                ' Current means started on or before today and ending today or
                                ' later, with the underscore placeholder in Tomdatum counting as
                                ' no end; both sides are compared with today's short date string.
                                If rs2.Fields("Fromdatum").Value <= Now.ToShortDateString And _
                                    (rs2.Fields("Tomdatum").Value >= Now.ToShortDateString Or rs2.Fields("Tomdatum").Value = "____-__-__") Then
                                    avtalråde = True
                                    avtalsid = rs2.Fields("Avtals-ID").Value
                                    ' -1 is the true value of the Uppsagt yes/no field. A
                                    ' terminated contract makes the unit free from the day after
                                    ' Tomdatum; for example, a Tomdatum on the last day of a month
                                    ' gives the first day of the next month.
                                    If rs2.Fields("Uppsagt").Value = -1 Then
                                        sluttillvar = rs2.Fields("Tomdatum").Value
                                        Try
                                            sluttillvar = CDate(sluttillvar).AddDays(1).ToShortDateString
                                        Catch ex As Exception
                                            ' If Tomdatum can't be read as a date, the raw text is
                                            ' exported instead.
                                            sluttillvar = rs2.Fields("Tomdatum").Value
                                        End Try
                                    Else
                                        sluttillvar = ""
                                    End If
                                Else
                                    ' A contract starting after today also marks the unit as taken
                                    ' but doesn't replace avtalsid, so a future contract is
                                    ' exported only when it is the unit's first contract.
                                    If rs2.Fields("Fromdatum").Value > Now.ToShortDateString Then
                                        avtalråde = True
                                        If rs2.Fields("Uppsagt").Value = -1 Then
                                            sluttillvar = rs2.Fields("Tomdatum").Value
                                            Try
                                                sluttillvar = CDate(sluttillvar).AddDays(1).ToShortDateString
                                            Catch ex As Exception
                                                sluttillvar = rs2.Fields("Tomdatum").Value
                                            End Try

                                        Else
                                            sluttillvar = ""
                                        End If
                                    End If
                                End If

                                rs2.MoveNext()
                            End While
                        Else
                            ' With no contracts at all, both dates below get the current date and
                            ' time as text.
                            sluttillvar = Now().ToString
                        End If
                        rs2.Close()
                        rs2 = Nothing
                        If avtalsid > 0 Then
                            Try
                                ' Collection.Add throws on a duplicate key, and the empty Catch
                                ' turns a repeated contract ID into a silent no-op.
                                avtalsidcol.Add(avtalsid, avtalsid.ToString)
                            Catch ex As Exception

                            End Try

                        End If

                        ' Worked cases: no contracts gives AVAILABLE with the current time. Only
                        ' past contracts leaves sluttillvar empty, giving AVAILABLE with empty
                        ' dates. A terminated current contract followed by an unterminated future
                        ' one resets sluttillvar to empty and gives OCCUPIED.
                        If Not avtalråde Then
                            myWriter.WriteLine("    <state>AVAILABLE</state>")
                            myWriter.WriteLine("    <objecttype>" & rs.Fields("objecttype").Value & "</objecttype>")
                            myWriter.WriteLine("    <datemovein>" & XmlText(sluttillvar) & "</datemovein>")
                            myWriter.WriteLine("    <dateavailable>" & XmlText(sluttillvar) & "</dateavailable>")
                        Else
                            ' sluttillvar is set when the last matching contract is terminated,
                            ' and the unit is then reported AVAILABLE.
                            If sluttillvar <> "" Then
                                myWriter.WriteLine("    <state>AVAILABLE</state>")
                                myWriter.WriteLine("    <objecttype>" & rs.Fields("objecttype").Value & "</objecttype>")
                                myWriter.WriteLine("    <datemovein>" & XmlText(sluttillvar) & "</datemovein>")
                                myWriter.WriteLine("    <dateavailable>" & XmlText(sluttillvar) & "</dateavailable>")
                            Else
                                ' OCCUPIED units carry no move-in or available dates.
                                myWriter.WriteLine("    <state>OCCUPIED</state>")
                                myWriter.WriteLine("    <objecttype>" & rs.Fields("objecttype").Value & "</objecttype>")
                            End If
                        End If
                        ' Floor is written only when it is neither null nor empty text.
                        If Not rs.Fields("Våning").Value Is DBNull.Value Then
                            If rs.Fields("Våning").Value <> "" Then
                                myWriter.WriteLine("    <floor>" & XmlText(rs.Fields("Våning").Value) & "</floor>")
                            End If
                        Else

                        End If

                        myWriter.WriteLine("    <address1>" & XmlText(rs.Fields("Gata").Value) & "</address1>")
                        myWriter.WriteLine("    <address2>" & XmlText(rs.Fields("Postnr").Value) & "</address2>")
                        myWriter.WriteLine("    <address3>" & XmlText(rs.Fields("Ort").Value) & "</address3>")
                        ' Numeric fields are written unescaped, while text fields go through
                        ' XmlText.
                        myWriter.WriteLine("    <cost>" & rs.Fields("Hyra").Value.ToString & "</cost>")

                        myWriter.WriteLine("    <size>" & rs.Fields("Storlek").Value.ToString & "</size>")
                        ' The -1 true value of hiss maps to 1 and 0 maps to 0.
                        If rs.Fields("hiss").Value = -1 Then
                            myWriter.WriteLine("    <elevator>1</elevator>")
                        Else
                            myWriter.WriteLine("    <elevator>0</elevator>")
                        End If

                        myWriter.WriteLine("    <desc />")
                        myWriter.WriteLine("    <buildingdesc>" & XmlText(rs.Fields("Fastighetsnamn").Value) & "</buildingdesc>")
                        myWriter.WriteLine("    <buildingname />")
                        myWriter.WriteLine("    <buildingnote />")
                        myWriter.WriteLine("    <yearbuilt></yearbuilt>")
                        myWriter.WriteLine("    <yearrebuilt>0</yearrebuilt>")
                        ' districtid matches an id in the <districts> section only when that
                        ' district was collected above.
                        myWriter.WriteLine("    <landlordid>" & rs.Fields("Fastighetsägare-ID").Value & "</landlordid>")
                        myWriter.WriteLine("    <districtid>" & rs.Fields("Område-ID").Value & "</districtid>")
                        myWriter.WriteLine("    <objname />")
                        myWriter.WriteLine("  </objects>")

                    Catch ex As Exception
                        If rs2 IsNot Nothing Then
                            If rs2.State = ADODB.ObjectStateEnum.adStateOpen Then rs2.Close()
                            rs2 = Nothing
                        End If
                        If objektöppnat Then myWriter.WriteLine("  </objects>")
                        MsgBox("Fel uppstod. " & ex.Message, MsgBoxStyle.Critical, "Export av objekt")
                    End Try

                End If
                ' Updated on every row, including skipped repeats, so the next comparison always
                ' sees the row just read.
                Hyresobjektid = rs.Fields("Hyresobjekt-ID").Value
                rs.MoveNext()
            End While

            rs.Close()
            rs = Nothing

            Dim password As String = ""

            'skapar först segmentet för alla hyresgäster
            For Each avtid As Long In avtalsidcol


                ' One query per collected contract ID fetches its co-residents; the address comes
                ' from the unit's own Adress-ID rather than the property join used for units.
                sqlstr = "SELECT Medboende.[Avtals-ID], Hyresgäster.[Hyresgäst-ID], Hyresgäster.Namn, Hyresgäster.Personnummer, FastighetsAdresser.Gata, FastighetsAdresser.Postnr, FastighetsAdresser.Ort, Hyresgäster.Telefon_hem, Hyresgäster.Telefon_arbete, Hyresgäster.Mobil, Hyresgäster.epost"
                sqlstr &= " FROM (((Medboende INNER JOIN Hyresgäster ON Medboende.[Hyresgäst-ID] = Hyresgäster.[Hyresgäst-ID]) INNER JOIN Avtal ON Medboende.[Avtals-ID] = Avtal.[Avtals-ID]) INNER JOIN Hyresobjekt ON Avtal.[Hyresobjekt-ID] = Hyresobjekt.[HyresObjekt-ID]) INNER JOIN FastighetsAdresser ON Hyresobjekt.[Adress-ID] = FastighetsAdresser.[Adress-ID]"
                sqlstr = sqlstr & " WHERE (((Medboende.[Avtals-ID])=" & avtid & "))"
                sqlstr &= " ORDER BY Hyresgäster.[Hyresgäst-ID];"
                rs2 = New ADODB.Recordset
                rs2.Open(sqlstr, connobj, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)

                While Not rs2.EOF

                    ' Collection.Contains looks up by key, and the key added below is the tenant
                    ' ID, so each tenant is written once across all contracts.
                    If Not hyresgästsidcol.Contains(rs2.Fields("Hyresgäst-ID").Value) Then
                        ' The password is the tenant ID left-padded with zeros to four characters;
                        ' for example, 7 gives 0007 and 42 gives 0042. IDs of four or more
                        ' characters are used as they are.
                        If rs2.Fields("Hyresgäst-ID").Value.ToString.Length < 4 Then
                            password = rs2.Fields("Hyresgäst-ID").Value.ToString.Trim
                            If password.Length = 1 Then
                                password = "000" & password
                            ElseIf password.Length = 2 Then
                                password = "00" & password
                            ElseIf password.Length = 3 Then
                                password = "0" & password
                            End If

                        Else
                            password = rs2.Fields("Hyresgäst-ID").Value.ToString
                        End If
                        myWriter.WriteLine("  <residents>")
                        myWriter.WriteLine("    <id>" & rs2.Fields("Hyresgäst-ID").Value & "</id>")
                        myWriter.WriteLine("    <persno>" & XmlText(rs2.Fields("Personnummer").Value) & "</persno>")
                        myWriter.WriteLine("    <lastname>" & XmlText(rs2.Fields("Namn").Value) & "</lastname>")
                        myWriter.WriteLine("    <address1>" & XmlText(rs2.Fields("Gata").Value) & "</address1>")
                        myWriter.WriteLine("    <address2>" & XmlText(rs2.Fields("Postnr").Value) & "</address2>")
                        myWriter.WriteLine("    <address3>" & XmlText(rs2.Fields("Ort").Value) & "</address3>")
                        myWriter.WriteLine("    <address4 />")
                        myWriter.WriteLine("    <coaddress />")
                        ' Phone and email elements are omitted entirely when the field is null,
                        ' unlike address4 and coaddress, which are always written empty.
                        If Not rs2.Fields("Telefon_hem").Value Is DBNull.Value Then
                            myWriter.WriteLine("    <phone1>" & XmlText(rs2.Fields("Telefon_hem").Value) & "</phone1>")
                        End If

                        If Not rs2.Fields("Telefon_arbete").Value Is DBNull.Value Then
                            myWriter.WriteLine("    <phone2>" & XmlText(rs2.Fields("Telefon_arbete").Value) & "</phone2>")
                        End If

                        If Not rs2.Fields("Mobil").Value Is DBNull.Value Then
                            myWriter.WriteLine("    <phone3>" & XmlText(rs2.Fields("Mobil").Value) & "</phone3>")
                        End If

                        If Not rs2.Fields("epost").Value Is DBNull.Value Then
                            myWriter.WriteLine("    <email>" & XmlText(rs2.Fields("epost").Value) & "</email>")
                        End If

                        myWriter.WriteLine("    <password>" & XmlText(password) & "</password>")
                        myWriter.WriteLine("  </residents>")

                        hyresgästsidcol.Add(rs2.Fields("Hyresgäst-ID").Value, rs2.Fields("Hyresgäst-ID").Value)
                    End If
                    rs2.MoveNext()
                End While
                rs2.Close()
                rs2 = Nothing

            Next

            'sedan avtal
            For Each avtid As Long In avtalsidcol

                ' Uses the same contract IDs in the same order, this time listing each co-resident
                ' with the invoice and primary-person flags.
                sqlstr = "SELECT Medboende.[Avtals-ID], Medboende.Huvudperson, Medboende.PåAvi, Hyresgäster.[Hyresgäst-ID], Hyresobjekt.Namn, Avtal.Fromdatum"
                sqlstr &= " FROM ((Medboende INNER JOIN Hyresgäster ON Medboende.[Hyresgäst-ID] = Hyresgäster.[Hyresgäst-ID]) INNER JOIN Avtal ON Medboende.[Avtals-ID] = Avtal.[Avtals-ID]) INNER JOIN Hyresobjekt ON Avtal.[Hyresobjekt-ID] = Hyresobjekt.[HyresObjekt-ID]"
                sqlstr = sqlstr & " WHERE (((Medboende.[Avtals-ID])=" & avtid & "))"
                sqlstr &= " ORDER BY Medboende.Huvudperson DESC;"

                rs2 = New ADODB.Recordset
                rs2.Open(sqlstr, connobj, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                ' A contract with no co-resident rows produces no <contracts> element at all.
                If Not rs2.EOF Then

                    myWriter.WriteLine("  <contracts>")
                    ' The header is taken from the first row; Fromdatum and the unit name belong
                    ' to the contract itself, so every row carries the same values.
                    myWriter.WriteLine("  <id>" & rs2.Fields("Avtals-ID").Value & "</id>")
                    ' Every exported contract is labelled VALID; termination shows only in the
                    ' unit's state and dates.
                    myWriter.WriteLine("  <state>VALID</state>")
                    myWriter.WriteLine("  <datefrom>" & XmlText(rs2.Fields("Fromdatum").Value) & "</datefrom>")
                    myWriter.WriteLine("  <conobjects>")
                    myWriter.WriteLine("    <objectid>" & XmlText(rs2.Fields("Namn").Value) & "</objectid>")
                    myWriter.WriteLine("  </conobjects>")

                    While Not rs2.EOF
                        ' One conresidents block per co-resident; residentid matches the <id>
                        ' written in the residents section, and PåAvi and Huvudperson are written
                        ' as stored.
                        myWriter.WriteLine("  <conresidents>")
                        myWriter.WriteLine("    <residentid>" & rs2.Fields("Hyresgäst-ID").Value & "</residentid>")
                        myWriter.WriteLine("    <invoice>" & rs2.Fields("PåAvi").Value & "</invoice>")
                        myWriter.WriteLine("    <contract>1</contract>")
                        myWriter.WriteLine("    <resident>1</resident>")
                        myWriter.WriteLine("    <secondary>0</secondary>")
                        myWriter.WriteLine("    <guarantor>0</guarantor>")
                        myWriter.WriteLine("    <misc>0</misc>")
                        myWriter.WriteLine("    <primarytenant>" & rs2.Fields("Huvudperson").Value & "</primarytenant>")
                        myWriter.WriteLine("  </conresidents>")
                        rs2.MoveNext()
                    End While

                    myWriter.WriteLine("  </contracts>")
                End If
                rs2.Close()
                rs2 = Nothing

            Next

            ' Lookup sections come last, with one element per distinct ID collected in the unit
            ' pass, in first-seen order.
            For Each kategori In kategoricol
                myWriter.WriteLine("  <objectgroups>")
                myWriter.WriteLine("    <id>" & kategori.KategoriID & "</id>")
                ' The category ID doubles as its number.
                myWriter.WriteLine("    <number>" & kategori.KategoriID & "</number>")
                myWriter.WriteLine("    <name>" & XmlText(kategori.Namn) & "</name>")
                myWriter.WriteLine("  </objectgroups>")
            Next

            For Each typ In typcol
                myWriter.WriteLine("  <objecttypes>")
                myWriter.WriteLine("    <id>" & typ.TypID & "</id>")
                myWriter.WriteLine("    <name>" & XmlText(typ.Namn) & "</name>")
                myWriter.WriteLine("  </objecttypes>")
            Next

            For Each område In områdescol
                myWriter.WriteLine("  <districts>")
                myWriter.WriteLine("    <id>" & område.Id & "</id>")
                myWriter.WriteLine("    <name>" & XmlText(område.Namn) & "</name>")
                myWriter.WriteLine("  </districts>")
            Next

            ' Closing the root element and then the writer flushes the buffered text to the file.
            myWriter.WriteLine("</exportinfo>")
            myWriter.Close()

        End If
    End Sub

    ''' <summary>
    ''' Converts any value to text by concatenating it with an empty string, then replaces the XML
    ''' special characters &lt;, &gt;, &amp;, quote and apostrophe with entity references.
    ''' </summary>
    Private Shared Function XmlText(ByVal value As Object) As String
        Return System.Security.SecurityElement.Escape("" & value)
    End Function

End Class
