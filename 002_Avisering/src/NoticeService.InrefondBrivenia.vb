' Books internal-fund provisions for a batch of notices, and writes a batch of notices to an XML
' invoice list. AvsättInrefond reads a default IJ credit account. For each notice whose owner is a
' brf with a positive allocation type, it looks up share values in Andelstal, computes an amount
' and appends a row to Inrefond. When progsetting.SQL is False this all runs in one transaction on
' DbConnection, and the rental objects it touched are reloaded before the commit. Hämtaaktivitet
' reads an account's aktivitet through myconn. SkapaBriveniaXMLfil builds each notice's Invoice
' element in memory and then copies it into the chosen file.
Imports System.IO
Imports ADODB
Imports cl_skapa

Partial Public Class NoticeService

    ''' <summary>
    ''' Any exception ends the whole batch and is shown. Rows already saved with Update are rolled
    ''' back (when progsetting.SQL is False, as SkapaAvisering does), and the objects collected so
    ''' far are not reloaded.
    ''' </summary>
    Public Function AvsättInrefond(batch As Avibatch) As Boolean
        ' Stays False unless every row has been written, the objects reloaded and the transaction
        ' committed, so a False return always means the Catch ran.
        Dim myreturn As Boolean

        Dim mySQL As String = ""
        Dim rs As ADODB.Recordset = Nothing

        Dim ijkonto As String = ""
        ' summanoll is recomputed only for allocation type 3 and only read in that branch, so the
        ' value left over from an earlier notice is never used by other types.
        Dim summanoll, myinrefond As Double
        Dim myackobjekt As hyresobjekt


        Dim myack As avirad = Nothing
        Dim hyresdelintäkt As Double
        Dim ack As ADODB.Recordset = Nothing

        Try
            ' The same progsetting.SQL test guards CommitTrans and RollbackTrans, so Begin, Commit
            ' and Rollback always pair up.
            If progsetting.SQL = False Then DbConnection.BeginTrans()
            mySQL = "SELECT IJ FROM Bokföringskonton;"

            rs = New ADODB.Recordset
            rs.Open(mySQL, DbConnection, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)

            ' Only the first row of Bokföringskonton is read; an empty table leaves ijkonto as ""
            ' and rows get an empty Kredit unless egenkontoplan replaces it per notice.
            If rs.EOF = False Then
                ijkonto = rs.Fields("IJ").Value
            End If

            rs.Close()
            rs = Nothing

            Dim ackobj As New ArrayList

            mySQL = "SELECT * FROM Inrefond;"
            ack = New ADODB.Recordset
            ' The whole Inrefond table is opened once, with optimistic locking, so new rows can be
            ' appended with AddNew/Update throughout the loop; it is closed only after the last
            ' notice.
            ack.Open(mySQL, DbConnection, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)

            For Each annonser As Notice In batch.avier
                ' Reset for each notice, so a notice with no matching row gives a type 1 amount of
                ' 0 rather than the previous notice's figure.
                hyresdelintäkt = 0
                For Each myack In annonser.avirader
                    ' Takes the first notice row with tillid 0 that belongs to the contract's own
                    ' rental object; later matches are ignored.
                    If myack.tillid = 0 And myack.hoid = annonser.avtal.Hyresobjekt.HyresobjektID Then
                        hyresdelintäkt = myack.belopp
                        Exit For
                    End If
                Next
                If progsetting.egenkontoplan Then ijkonto = annonser.hyresobjekt.Fastighet.Ägare.bokföringskonton.IJ


                If annonser.hyresobjekt.Fastighet.Ägare.brf Then
                    If annonser.hyresobjekt.Fastighet.Ägare.inrefondavstyp > 0 Then

                        mySQL = "SELECT Andelstal.[Hyresobjekt-ID], Andelstal.Värde, Andelstal.Fromdatum, Andelstal.Tomdatum"
                        ' Picks the share row valid on the notice's from-date: Fromdatum on or
                        ' before it, and Tomdatum on or after it or equal to the open-ended
                        ' pattern. The comparisons are textual, so the stored dates must sort as
                        ' text, and quotes in the date are doubled.
                        mySQL = mySQL & " FROM Andelstal WHERE (((Andelstal.[Hyresobjekt-ID])=" & annonser.hyresobjekt.HyresobjektID & ") AND ((Andelstal.Fromdatum)<='" & Replace(annonser.from, "'", "''") & "') AND ((Andelstal.Tomdatum)>='" & Replace(annonser.from, "'", "''") & "' Or (Andelstal.Tomdatum)='____-__-__'));"

                        rs = New ADODB.Recordset
                        rs.Open(mySQL, DbConnection, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)



                        ' If several share rows overlap the date only the first is used; none
                        ' gives 0, which makes a type 3 amount 0.
                        If rs.EOF = False Then
                            myinrefond = rs.Fields("Värde").Value
                        Else
                            myinrefond = 0
                        End If

                        rs.Close()
                        rs = Nothing

                        If annonser.hyresobjekt.Fastighet.Ägare.inrefondavstyp = 3 Then

                            mySQL = "SELECT Fastighetsägare.[Fastighetsägare-ID], Sum(Andelstal.Värde) AS SummaförVärde"
                            ' Sums the share values of every brf-category object of this owner
                            ' that are valid on the date. The WHERE on Andelstal columns drops
                            ' objects that have no share row despite the LEFT JOIN, and HAVING
                            ' keeps only this owner's group.
                            mySQL = mySQL & " FROM (((Fastighetsägare INNER JOIN Fastigheter ON Fastighetsägare.[Fastighetsägare-ID] = Fastigheter.[Fastighetsägare-ID]) INNER JOIN Hyresobjekt ON Fastigheter.[Fastighets-ID] = Hyresobjekt.[Fastighets-ID]) LEFT JOIN Andelstal ON Hyresobjekt.[HyresObjekt-ID] = Andelstal.[Hyresobjekt-ID]) INNER JOIN Kategorier ON Hyresobjekt.[Kategori-ID] = Kategorier.[Kategori-ID]"
                            mySQL = mySQL & " WHERE (((Kategorier.Brf)=-1) AND ((Andelstal.Fromdatum)<='" & Replace(annonser.from, "'", "''") & "') AND ((Andelstal.Tomdatum)>='" & Replace(annonser.from, "'", "''") & "' Or (Andelstal.Tomdatum)='____-__-__'))"
                            mySQL = mySQL & " GROUP BY Fastighetsägare.[Fastighetsägare-ID]"
                            mySQL = mySQL & " HAVING (((Fastighetsägare.[Fastighetsägare-ID])=" & annonser.hyresobjekt.Fastighet.Ägare.ID & "));"

                            rs = New ADODB.Recordset
                            rs.Open(mySQL, DbConnection, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)

                            ' No matching group gives summanoll 0, which the type 3 branch turns
                            ' into an amount of 0 instead of dividing by zero.
                            If rs.EOF = False Then
                                summanoll = rs.Fields("SummaförVärde").Value
                            Else
                                summanoll = 0
                            End If

                            rs.Close()
                            rs = Nothing


                        End If

                        ' The owner being a brf is not enough; a row is written only when the
                        ' rental object's own category is flagged brf.
                        If annonser.hyresobjekt.Kategori.brf Then


                            ack.AddNew()
                            ack.Fields("Avtals-ID").Value = annonser.avtal.ID
                            ack.Fields("Hyresobjekt-ID").Value = annonser.avtal.Hyresobjekt.HyresobjektID
                            ack.Fields("Fastighetsägare-ID").Value = annonser.hyresobjekt.Fastighet.Ägare.ID
                            ack.Fields("Avi-ID").Value = annonser.id
                            ack.Fields("Datum").Value = annonser.from
                            If annonser.hyresobjekt.Fastighet.Ägare.inrefondavstyp = 3 Then
                                If summanoll <> 0 Then
                                    ' Type 3 splits the owner's total by share, rounding half up
                                    ' with Fix(x + 0.5). Example: share 7, total 300, value 10000
                                    ' gives 233.33, plus 0.5 is 233.83, and Fix gives 233.
                                    ack.Fields("Belopp").Value = Fix((myinrefond / summanoll) * annonser.hyresobjekt.Fastighet.Ägare.inrefondavsvärde + 0.5)
                                Else
                                    ack.Fields("Belopp").Value = 0
                                End If
                            ElseIf annonser.hyresobjekt.Fastighet.Ägare.inrefondavstyp = 2 Then
                                ' Type 2 books the owner's value unchanged on every notice,
                                ' whatever the share.
                                ack.Fields("Belopp").Value = annonser.hyresobjekt.Fastighet.Ägare.inrefondavsvärde
                            ElseIf annonser.hyresobjekt.Fastighet.Ägare.inrefondavstyp = 1 Then
                                ' Type 1 treats the value as a percentage of the rent row found
                                ' above. Example: rent 8500 at 2.5 gives 212.5, plus 0.5 is 213,
                                ' and Fix gives 213.
                                ack.Fields("Belopp").Value = Fix((hyresdelintäkt * (annonser.hyresobjekt.Fastighet.Ägare.inrefondavsvärde / 100)) + 0.5)
                            End If
                            ack.Fields("Kredit").Value = ijkonto
                            ack.Fields("Debet").Value = annonser.hyresobjekt.Kategori.Konto
                            ' The year of the from-date is appended after a comma only when the
                            ' period text does not already contain it, so a period such as
                            ' "Januari" gains ", " and the year, while one that already includes
                            ' the year stays as it is.
                            If annonser.period.IndexOf(CDate(annonser.from).Year.ToString) > -1 Then
                                ack.Fields("Beskrivning").Value = "Avsättning för " & annonser.period
                            Else
                                ack.Fields("Beskrivning").Value = "Avsättning för " & annonser.period & ", " & CDate(annonser.from).Year.ToString
                            End If
                            ' Stored as Now.ToString, so the text follows the current culture's
                            ' date and time format.
                            ack.Fields("SkapadNär").Value = Now.ToString
                            ack.Fields("SkapadAv").Value = 0
                            ' SkapadAv stays 0 when no user is logged in.
                            If Not progsetting.CurrentUser Is Nothing Then ack.Fields("SkapadAv").Value = progsetting.CurrentUser.ID
                            ack.Fields("LåstAv").Value = 0
                            ack.Fields("Journal").Value = 0
                            ' Journal becomes -1 only when brfjournaler negates to 0, that is when
                            ' it is zero or False; a True value (-1) negates to 1 and leaves
                            ' Journal at 0.
                            If -annonser.hyresobjekt.Fastighet.Ägare.brfjournaler = 0 Then ack.Fields("Journal").Value = -1
                            ' Update writes the row at once. Inside the transaction it is undone
                            ' by the rollback if a later notice fails.
                            ack.Update()
                            ' Each rental object is queued once, no matter how many notices in the
                            ' batch point to it, so it is reloaded only once.
                            If ackobj.IndexOf(annonser.hyresobjekt) < 0 Then ackobj.Add(annonser.hyresobjekt)
                        End If

                    End If
                End If
            Next

            ack.Close()
            ack = Nothing

            ' Reloads happen after all rows are written and before the commit, on the same
            ' connection, so each object reads the rows just added.
            For Each myackobjekt In ackobj
                myackobjekt.Läsinrefond(DbConnection)
            Next
            If progsetting.SQL = False Then DbConnection.CommitTrans()

            myreturn = True

        Catch ex As Exception
            ' Closes whichever recordset was open when the error occurred, before rolling back.
            StängRecordset(rs)
            StängRecordset(ack)
            If progsetting.SQL = False Then DbConnection.RollbackTrans()
            MsgBox("Fel uppstod när avsättningen till inre fonden skulle sparas." & vbNewLine & vbNewLine & ex.Message, MsgBoxStyle.Critical, "Fel")
        End Try

        Return myreturn

    End Function

    ''' <summary>
    ''' Uses myconn rather than DbConnection, so it runs outside AvsättInrefond's transaction. It
    ''' returns "" when the account has no row or when the aktivitet value cannot be read as a
    ''' string, for example a null field.
    ''' </summary>
    Private Function Hämtaaktivitet(ByVal kto As String) As String

        Dim ksql As String = ""
        Dim kkrs As ADODB.Recordset
        Dim myreturn As String = ""

        ' Quotes in the account number are doubled so they stay inside the SQL string literal.
        ksql = "SELECT aktivitet FROM Kontoplan WHERE Konto = '" & Replace(kto, "'", "''") & "';"
        kkrs = New ADODB.Recordset
        kkrs.Open(ksql, myconn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)

        If kkrs.EOF = False Then
            Try
                myreturn = kkrs.Fields("aktivitet").Value
            Catch
                myreturn = ""
            End Try

        End If

        kkrs.Close()
        kkrs = Nothing

        Return myreturn

    End Function

    ''' <summary>
    ''' The file is written as a header, one Invoice element per notice, and a closing tag. Each
    ''' notice is built in a separate buffer, so a notice that fails part way leaves no half-written
    ''' XML in the file.
    ''' </summary>
    Public Sub SkapaBriveniaXMLfil(ByVal mytempavibatch As Avibatch)

        Dim datumerrormessage As Boolean = False
        Dim totext As String = ""
        Dim themoms As Double = 0
        Dim totmoms As Double = 0

        Dim mysum As String = ""
        Dim rs As ADODB.Recordset = Nothing

        Dim myrad As avirad
        Dim filnamn As String
        Dim sSaveDialog As New SaveFileDialog

        Dim kopioradbrytning As String = vbCrLf


        sSaveDialog.FileName = "*.xml"
        sSaveDialog.Filter = "XML fil (*.xml)|*.xml"

        ' The dialog reopens after every cancel, with a message in between, so the method cannot
        ' go on until a file name is given.
        Do
            If sSaveDialog.ShowDialog = DialogResult.OK Then
                filnamn = sSaveDialog.FileName
            Else
                MsgBox("Ni måste ange ett filnamn, annars kan xml-filen inte sparas." & kopioradbrytning & "Det går inte att ta ut en ny fil på den urförda aviseringen.")
                filnamn = ""
            End If
        Loop While filnamn = ""

        ' Append is False, so an existing file is overwritten. Encoding.UTF8 matches the encoding
        ' named in the XML declaration.
        Dim utfil As StreamWriter = New StreamWriter(filnamn, False, System.Text.Encoding.UTF8)
        ' myfile is the current write target: the file stream for the header and the closing tag,
        ' and a fresh StringWriter for each notice.
        Dim myfile As TextWriter = utfil

        Dim delar() As String
        Dim countx As Integer = 0

        myfile.WriteLine("<?xml version=""1.0"" encoding=""UTF-8"" standalone=""no""?>")
        myfile.WriteLine("<InvoiceList>")
        myfile.WriteLine(vbTab & "<Version>3</Version>")
        myfile.WriteLine(vbTab & "<Seller>")
        myfile.WriteLine(vbTab & vbTab & "<PartnerID>123456-7890</PartnerID>")
        myfile.WriteLine(vbTab & vbTab & "<Company>Exempelbolaget Fastigheter</Company>")
        myfile.WriteLine(vbTab & vbTab & "<VatRegNo/>")
        myfile.WriteLine(vbTab & "</Seller>")
        For Each myavi As Notice In mytempavibatch.avier
            ' An error partway through a notice leaves that notice out of the file and
            ' goes on with the next notice.
            Try
                ' The invoice is built in memory and copied to the file only after its closing
                ' tag, which is how a failing notice is left out as a whole.
                myfile = New StringWriter

                myfile.WriteLine(vbTab & "<Invoice>")

                myfile.WriteLine(vbTab & vbTab & "<Buyer>")
                myfile.WriteLine(vbTab & vbTab & vbTab & "<CustomerNo>" & myavi.hyresgäst.HyresgästID & "</CustomerNo>")
                myfile.WriteLine(vbTab & vbTab & vbTab & "<Address type=""billing"">")
                If myavi.avtal.Aviadress <> "" Then
                    ' Reset for each notice so the address lines of the next notice start again at
                    ' Name1.
                    countx = 0
                    ' The address text is split on CRLF and lines map by position to Name1, Name2,
                    ' Address1, Address2, ZipCode and City. Three lines give only Name1, Name2 and
                    ' Address1, and any lines after the sixth are dropped.
                    delar = myavi.avtal.Aviadress.Split(New String() {kopioradbrytning}, StringSplitOptions.None)
                    For Each mydel In delar
                        If countx = 0 Then
                            myfile.WriteLine(vbTab & vbTab & vbTab & vbTab & "<Name1>" & System.Security.SecurityElement.Escape(mydel) & "</Name1>")
                        ElseIf countx = 1 Then
                            myfile.WriteLine(vbTab & vbTab & vbTab & vbTab & "<Name2>" & System.Security.SecurityElement.Escape(mydel) & "</Name2>")
                        ElseIf countx = 2 Then
                            myfile.WriteLine(vbTab & vbTab & vbTab & vbTab & "<Address1>" & System.Security.SecurityElement.Escape(mydel) & "</Address1>")
                        ElseIf countx = 3 Then
                            myfile.WriteLine(vbTab & vbTab & vbTab & vbTab & "<Address2>" & System.Security.SecurityElement.Escape(mydel) & "</Address2>")
                        ElseIf countx = 4 Then
                            myfile.WriteLine(vbTab & vbTab & vbTab & vbTab & "<ZipCode>" & System.Security.SecurityElement.Escape(mydel) & "</ZipCode>")
                        ElseIf countx = 5 Then
                            myfile.WriteLine(vbTab & vbTab & vbTab & vbTab & "<City>" & System.Security.SecurityElement.Escape(mydel) & "</City>")
                        End If
                        countx = countx + 1
                    Next
                Else
                    ' Without a notice address, the buyer is the tenant's name at the rental
                    ' object's address, with extra appended to the street after a space.
                    myfile.WriteLine(vbTab & vbTab & vbTab & vbTab & "<Name1>" & System.Security.SecurityElement.Escape(myavi.hyresgäst.Namn) & "</Name1>")
                    myfile.WriteLine(vbTab & vbTab & vbTab & vbTab & "<Name2/>")
                    If myavi.hyresobjekt.extra <> "" Then
                        myfile.WriteLine(vbTab & vbTab & vbTab & vbTab & "<Address1>" & myavi.hyresobjekt.Adress.Adress & " " & myavi.hyresobjekt.extra & "</Address1>")
                    Else
                        myfile.WriteLine(vbTab & vbTab & vbTab & vbTab & "<Address1>" & myavi.hyresobjekt.Adress.Adress & "</Address1>")
                    End If

                    myfile.WriteLine(vbTab & vbTab & vbTab & vbTab & "<Address2/>")
                    myfile.WriteLine(vbTab & vbTab & vbTab & vbTab & "<ZipCode>" & myavi.hyresobjekt.Adress.Postnr & "</ZipCode>")
                    myfile.WriteLine(vbTab & vbTab & vbTab & vbTab & "<City>" & myavi.hyresobjekt.Adress.Ort & "</City>")
                End If
                myfile.WriteLine(vbTab & vbTab & vbTab & "</Address>")
                myfile.WriteLine(vbTab & vbTab & "</Buyer>")

                myfile.WriteLine(vbTab & vbTab & "<InvoiceNo>" & myavi.nr & "</InvoiceNo>")
                ' InvoiceDate and DeliveryDate are today's date in the current culture's short
                ' format; DueDate is copied as stored on the notice.
                myfile.WriteLine(vbTab & vbTab & "<InvoiceDate>" & Now.ToShortDateString & "</InvoiceDate>")
                myfile.WriteLine(vbTab & vbTab & "<DueDate>" & myavi.ffdatum & "</DueDate>")

                myfile.WriteLine(vbTab & vbTab & "<DeliveryDate>" & Now.ToShortDateString & "</DeliveryDate>")

                myfile.WriteLine(vbTab & vbTab & "<Currency/>")

                myfile.WriteLine(vbTab & vbTab & "<Lines>")

                ' The VAT totals are reset for each notice. themoms sums the VAT computed from the
                ' rates, and totmoms sums how far that computed VAT differs from the stored moms.
                totmoms = 0
                themoms = 0
                totext = ""
                ' The first line has no amount and only carries the period text "Avser: ...".
                myfile.WriteLine(vbTab & vbTab & vbTab & "<Line>")
                myfile.WriteLine(vbTab & vbTab & vbTab & vbTab & "<ArticleNo></ArticleNo>")
                myfile.WriteLine(vbTab & vbTab & vbTab & vbTab & "<Quantity></Quantity>")
                myfile.WriteLine(vbTab & vbTab & vbTab & vbTab & "<UnitMeasure></UnitMeasure>")
                myfile.WriteLine(vbTab & vbTab & vbTab & vbTab & "<Description>" & "Avser: " & myavi.period & "</Description>")
                myfile.WriteLine(vbTab & vbTab & vbTab & vbTab & "<UnitAmount></UnitAmount>")
                myfile.WriteLine(vbTab & vbTab & vbTab & vbTab & "<VATPct>0</VATPct>")
                myfile.WriteLine(vbTab & vbTab & vbTab & vbTab & "<VATAmount>0</VATAmount>")
                myfile.WriteLine(vbTab & vbTab & vbTab & vbTab & "<DiscountPct>0</DiscountPct>")
                myfile.WriteLine(vbTab & vbTab & vbTab & vbTab & "<LineAmountInclVAT></LineAmountInclVAT>")
                myfile.WriteLine(vbTab & vbTab & vbTab & vbTab & "<LineAmountExclVAT></LineAmountExclVAT>")
                myfile.WriteLine(vbTab & vbTab & vbTab & "</Line>")
                For Each myrad In myavi.avirader
                    myfile.WriteLine(vbTab & vbTab & vbTab & "<Line>")
                    myfile.WriteLine(vbTab & vbTab & vbTab & vbTab & "<ArticleNo></ArticleNo>")
                    'Quantity ska vara kolli även i kredits fall
                    myfile.WriteLine(vbTab & vbTab & vbTab & vbTab & "<Quantity>1</Quantity>")
                    myfile.WriteLine(vbTab & vbTab & vbTab & vbTab & "<UnitMeasure></UnitMeasure>")
                    myfile.WriteLine(vbTab & vbTab & vbTab & vbTab & "<Description>" & myrad.text & "</Description>")
                    ' Converting a Double to text follows the current culture, so a decimal comma
                    ' is replaced with a point. The same conversion and replacement happen for
                    ' every amount below, because mysum is a String.
                    myfile.WriteLine(vbTab & vbTab & vbTab & vbTab & "<UnitAmount>" & CStr(myrad.belopp).Replace(",", ".") & "</UnitAmount>")
                    If myrad.moms > 0 Then
                        ' CInt rounds the VAT rate to a whole percent for VATPct, while the
                        ' amounts keep the unrounded rate.
                        myfile.WriteLine(vbTab & vbTab & vbTab & vbTab & "<VATPct>" & CInt(myrad.momssats) & "</VATPct>")
                        mysum = myrad.belopp * (myrad.momssats / 100)
                        mysum = mysum.Replace(",", ".")
                        myfile.WriteLine(vbTab & vbTab & vbTab & vbTab & "<VATAmount>" & mysum & "</VATAmount>")
                        ' Example: belopp 1000 at 25 percent computes 250. With stored moms 250,
                        ' totmoms gains 0; with stored moms 249.5, it gains 0.5.
                        totmoms = totmoms + (myrad.belopp * (myrad.momssats / 100) - myrad.moms)
                        themoms = themoms + myrad.belopp * (myrad.momssats / 100)
                    Else
                        myfile.WriteLine(vbTab & vbTab & vbTab & vbTab & "<VATPct>0</VATPct>")
                        myfile.WriteLine(vbTab & vbTab & vbTab & vbTab & "<VATAmount>0</VATAmount>")
                    End If
                    myfile.WriteLine(vbTab & vbTab & vbTab & vbTab & "<DiscountPct>0</DiscountPct>")
                    ' Inclusive amount is belopp plus belopp times momssats/100, e.g. 1000 at 25
                    ' gives 1250.
                    mysum = myrad.belopp + (myrad.belopp * (myrad.momssats / 100))
                    mysum = mysum.Replace(",", ".")
                    myfile.WriteLine(vbTab & vbTab & vbTab & vbTab & "<LineAmountInclVAT>" & mysum & "</LineAmountInclVAT>")
                    myfile.WriteLine(vbTab & vbTab & vbTab & vbTab & "<LineAmountExclVAT>" & CStr(myrad.belopp).Replace(",", ".") & "</LineAmountExclVAT>")
                    myfile.WriteLine(vbTab & vbTab & vbTab & "</Line>")
                Next

                ' A non-empty notice message is written as amount-free lines: a blank line, then
                ' one line per message line, then a blank line after it.
                If myavi.avimeddelande <> "" Then
                    myfile.WriteLine(vbTab & vbTab & vbTab & "<Line>")
                    myfile.WriteLine(vbTab & vbTab & vbTab & vbTab & "<ArticleNo></ArticleNo>")
                    myfile.WriteLine(vbTab & vbTab & vbTab & vbTab & "<Quantity></Quantity>")
                    myfile.WriteLine(vbTab & vbTab & vbTab & vbTab & "<UnitMeasure></UnitMeasure>")
                    myfile.WriteLine(vbTab & vbTab & vbTab & vbTab & "<Description></Description>")
                    myfile.WriteLine(vbTab & vbTab & vbTab & vbTab & "<UnitAmount></UnitAmount>")
                    myfile.WriteLine(vbTab & vbTab & vbTab & vbTab & "<VATPct></VATPct>")
                    myfile.WriteLine(vbTab & vbTab & vbTab & vbTab & "<VATAmount></VATAmount>")
                    myfile.WriteLine(vbTab & vbTab & vbTab & vbTab & "<DiscountPct></DiscountPct>")
                    myfile.WriteLine(vbTab & vbTab & vbTab & vbTab & "<LineAmountInclVAT></LineAmountInclVAT>")
                    myfile.WriteLine(vbTab & vbTab & vbTab & vbTab & "<LineAmountExclVAT></LineAmountExclVAT>")
                    myfile.WriteLine(vbTab & vbTab & vbTab & "</Line>")
                    ' CRLF is tested before a bare LF, so CRLF text is split on the pair and no
                    ' stray CR is left at line ends.
                    If myavi.avimeddelande.IndexOf(kopioradbrytning) > -1 Then
                        delar = myavi.avimeddelande.Split(New String() {kopioradbrytning}, StringSplitOptions.None)
                        For Each mydel In delar
                            myfile.WriteLine(vbTab & vbTab & vbTab & "<Line>")
                            myfile.WriteLine(vbTab & vbTab & vbTab & vbTab & "<ArticleNo></ArticleNo>")
                            myfile.WriteLine(vbTab & vbTab & vbTab & vbTab & "<Quantity></Quantity>")
                            myfile.WriteLine(vbTab & vbTab & vbTab & vbTab & "<UnitMeasure></UnitMeasure>")
                            myfile.WriteLine(vbTab & vbTab & vbTab & vbTab & "<Description>" & mydel & "</Description>")
                            myfile.WriteLine(vbTab & vbTab & vbTab & vbTab & "<UnitAmount></UnitAmount>")
                            myfile.WriteLine(vbTab & vbTab & vbTab & vbTab & "<VATPct></VATPct>")
                            myfile.WriteLine(vbTab & vbTab & vbTab & vbTab & "<VATAmount></VATAmount>")
                            myfile.WriteLine(vbTab & vbTab & vbTab & vbTab & "<DiscountPct></DiscountPct>")
                            myfile.WriteLine(vbTab & vbTab & vbTab & vbTab & "<LineAmountInclVAT></LineAmountInclVAT>")
                            myfile.WriteLine(vbTab & vbTab & vbTab & vbTab & "<LineAmountExclVAT></LineAmountExclVAT>")
                            myfile.WriteLine(vbTab & vbTab & vbTab & "</Line>")
                        Next
                    ElseIf myavi.avimeddelande.IndexOf(Chr(10)) > -1 Then
                        delar = myavi.avimeddelande.Split(Chr(10))
                        For Each mydel In delar
                            myfile.WriteLine(vbTab & vbTab & vbTab & "<Line>")
                            myfile.WriteLine(vbTab & vbTab & vbTab & vbTab & "<ArticleNo></ArticleNo>")
                            myfile.WriteLine(vbTab & vbTab & vbTab & vbTab & "<Quantity></Quantity>")
                            myfile.WriteLine(vbTab & vbTab & vbTab & vbTab & "<UnitMeasure></UnitMeasure>")
                            myfile.WriteLine(vbTab & vbTab & vbTab & vbTab & "<Description>" & mydel & "</Description>")
                            myfile.WriteLine(vbTab & vbTab & vbTab & vbTab & "<UnitAmount></UnitAmount>")
                            myfile.WriteLine(vbTab & vbTab & vbTab & vbTab & "<VATPct></VATPct>")
                            myfile.WriteLine(vbTab & vbTab & vbTab & vbTab & "<VATAmount></VATAmount>")
                            myfile.WriteLine(vbTab & vbTab & vbTab & vbTab & "<DiscountPct></DiscountPct>")
                            myfile.WriteLine(vbTab & vbTab & vbTab & vbTab & "<LineAmountInclVAT></LineAmountInclVAT>")
                            myfile.WriteLine(vbTab & vbTab & vbTab & vbTab & "<LineAmountExclVAT></LineAmountExclVAT>")
                            myfile.WriteLine(vbTab & vbTab & vbTab & "</Line>")
                        Next
                    Else
                        myfile.WriteLine(vbTab & vbTab & vbTab & "<Line>")
                        myfile.WriteLine(vbTab & vbTab & vbTab & vbTab & "<ArticleNo></ArticleNo>")
                        myfile.WriteLine(vbTab & vbTab & vbTab & vbTab & "<Quantity></Quantity>")
                        myfile.WriteLine(vbTab & vbTab & vbTab & vbTab & "<UnitMeasure></UnitMeasure>")
                        myfile.WriteLine(vbTab & vbTab & vbTab & vbTab & "<Description>" & myavi.avimeddelande & "</Description>")
                        myfile.WriteLine(vbTab & vbTab & vbTab & vbTab & "<UnitAmount></UnitAmount>")
                        myfile.WriteLine(vbTab & vbTab & vbTab & vbTab & "<VATPct></VATPct>")
                        myfile.WriteLine(vbTab & vbTab & vbTab & vbTab & "<VATAmount></VATAmount>")
                        myfile.WriteLine(vbTab & vbTab & vbTab & vbTab & "<DiscountPct></DiscountPct>")
                        myfile.WriteLine(vbTab & vbTab & vbTab & vbTab & "<LineAmountInclVAT></LineAmountInclVAT>")
                        myfile.WriteLine(vbTab & vbTab & vbTab & vbTab & "<LineAmountExclVAT></LineAmountExclVAT>")
                        myfile.WriteLine(vbTab & vbTab & vbTab & "</Line>")
                    End If
                    myfile.WriteLine(vbTab & vbTab & vbTab & "<Line>")
                    myfile.WriteLine(vbTab & vbTab & vbTab & vbTab & "<ArticleNo></ArticleNo>")
                    myfile.WriteLine(vbTab & vbTab & vbTab & vbTab & "<Quantity></Quantity>")
                    myfile.WriteLine(vbTab & vbTab & vbTab & vbTab & "<UnitMeasure></UnitMeasure>")
                    myfile.WriteLine(vbTab & vbTab & vbTab & vbTab & "<Description></Description>")
                    myfile.WriteLine(vbTab & vbTab & vbTab & vbTab & "<UnitAmount></UnitAmount>")
                    myfile.WriteLine(vbTab & vbTab & vbTab & vbTab & "<VATPct></VATPct>")
                    myfile.WriteLine(vbTab & vbTab & vbTab & vbTab & "<VATAmount></VATAmount>")
                    myfile.WriteLine(vbTab & vbTab & vbTab & vbTab & "<DiscountPct></DiscountPct>")
                    myfile.WriteLine(vbTab & vbTab & vbTab & vbTab & "<LineAmountInclVAT></LineAmountInclVAT>")
                    myfile.WriteLine(vbTab & vbTab & vbTab & vbTab & "<LineAmountExclVAT></LineAmountExclVAT>")
                    myfile.WriteLine(vbTab & vbTab & vbTab & "</Line>")
                End If
                myfile.WriteLine(vbTab & vbTab & "</Lines>")

                ' TotalVATAmount is the sum of the VAT computed from the rates, not of the stored
                ' moms values.
                mysum = themoms
                mysum = mysum.Replace(",", ".")
                myfile.WriteLine(vbTab & vbTab & "<TotalVATAmount>" & mysum & "</TotalVATAmount>")


                ' Example: notice belopp 1250, computed VAT 250.4 and stored moms 250 give totmoms
                ' 0.4, so InclVAT is 1250.4, ExclVAT is 999.6 and Rounding below is -0.4, bringing
                ' InclVAT plus Rounding back to the notice total.
                mysum = myavi.belopp + totmoms
                mysum = mysum.Replace(",", ".")
                myfile.WriteLine(vbTab & vbTab & "<TotalAmountInclVAT>" & mysum & "</TotalAmountInclVAT>")
                mysum = myavi.belopp - themoms
                mysum = mysum.Replace(",", ".")
                myfile.WriteLine(vbTab & vbTab & "<TotalAmountExclVAT>" & mysum & "</TotalAmountExclVAT>")
                myfile.WriteLine(vbTab & vbTab & "<TotalAmount>" & CStr(myavi.belopp).Replace(",", ".") & "</TotalAmount>")

                If totmoms <> 0 Then
                    mysum = -1 * totmoms
                    mysum = mysum.Replace(",", ".")
                    myfile.WriteLine(vbTab & vbTab & "<Rounding>" & mysum & "</Rounding>")
                Else
                    myfile.WriteLine(vbTab & vbTab & "<Rounding>" & 0 & "</Rounding>")
                End If

                myfile.WriteLine(vbTab & "</Invoice>")
                ' Only a notice that reached its closing tag is copied into the file.
                utfil.Write(myfile.ToString)


            Catch ex As Exception
                MsgBox("Avi " & myavi.nr & " kunde inte skrivas till xml-filen.")
            End Try
        Next

        ' After the loop myfile still points at the last notice's buffer, so it is set back to the
        ' file stream or the closing tag would never reach the file.
        myfile = utfil
        myfile.WriteLine("</InvoiceList>")

        ' Closing the writer flushes the buffered text to disk and releases the file.
        myfile.Close()


    End Sub



End Class
