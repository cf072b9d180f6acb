' Fills one row of Grid1 with the data for a single rental object. First, the checkbox filters can
' end the call early. Next, it works out the yearly rent, index add-on, supplements and VAT from
' the object's current contract. Then it walks the current user's MOfält field list in Sortering
' order. Each field marked Visa takes the next column, and its cell is written and locked. A few
' fields run their own queries against the shared DalrorioMDI connection.
Partial Public Class frm_minaobjekt
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' antalrader is the grid row that gets written, and ho is the object shown in it. Nothing here
    ''' adds rows or columns to Grid1; cells are only addressed by row and column index.
    ''' </summary>
    Public Sub VisaObjektRad(ByVal antalrader As Integer, ByVal ho As cl_skapa.hyresobjekt)
        Dim vanlig As Boolean = True
        ' kc is the column counter. It advances once per visible MOfält field, so visible fields
        ' fill consecutive columns starting at 1 in their Sortering order.
        Dim kc As Integer = 1
        Dim indexpå, hyrapå, tilläggpå, momspå As Double
        Dim rs3, rs As ADODB.Recordset
        Dim klass As New cyvovel.Class1
        Dim baralediga, visaallt As Boolean

        ' Today's short date as text. It is compared as text with contract row end dates, and it
        ' is spliced into the avier queries as the cut-off date.
        Dim loopdatum As String = Date.Now.ToShortDateString.ToString
        'Objektraden
        If CheckBox1.Checked = True Then
            baralediga = True
            ' The filter checkboxes are tested in order and only the first checked one applies.
            ' CheckBox1 leaves the row untouched when the object has a current contract, so only
            ' vacant objects get filled.
            If ho.nuvarandeavtal IsNot Nothing Then
                Exit Sub
            End If
        ElseIf CheckBox5.Checked = True Then
            'allt visas
            visaallt = True
        ElseIf CheckBox7.Checked = True Then
            ' CheckBox7 does the opposite of CheckBox1: objects without a current contract return
            ' before anything is written.
            If ho.nuvarandeavtal Is Nothing = True Then
                Exit Sub
            End If
        End If


        ' All amounts start at zero, so a vacant object shows "0 kr" in every money column instead
        ' of an earlier value.
        indexpå = 0
        hyrapå = 0
        tilläggpå = 0
        momspå = 0

        ' With no current contract its queries find nothing (id 0) and the monthly columns divide by 1.
        Dim avtalsid As Long = If(ho.nuvarandeavtal Is Nothing, 0, ho.nuvarandeavtal.ID)
        ' A 12-month contract turns a yearly 120 000 into 10 000 per month in the monthly columns
        ' further down.
        Dim avtalsmånader As Integer = If(ho.nuvarandeavtal Is Nothing, 1, ho.nuvarandeavtal.månader)
        If ho.nuvarandeavtal IsNot Nothing Then

            ' The index add-on is only computed when the contract has an index. klass must be
            ' given the shared connection and program settings before Räknauttillägg is called.
            If ho.nuvarandeavtal.index IsNot Nothing Then
                klass.conn = DalrorioMDI.connobj
                klass.progsettings = DalrorioMDI.progsetting
                indexpå = klass.Räknauttillägg(ho.nuvarandeavtal.index, "")
            End If

            Dim h As cl_skapa.avtalsrad 'Hyrorader
            ' Picks the first contract row that is still running: its end date is today or later
            ' by text comparison, or it carries the open-ended placeholder. Exit For stops the
            ' loop, so later rows never add to the rent even if they also match.
            For Each h In ho.nuvarandeavtal.Rader
                If h.Tom >= loopdatum Or h.Tom = "____-__-__" Then
                    hyrapå = h.Belopp
                    If h.Momssats > 0 Then 'Moms på hyran
                        ' Momssats is a percentage. For example, Belopp 100 000 at 25 gives 25 000
                        ' VAT, and an index add-on of 2 000 at the same rate adds another 500.
                        momspå += h.Belopp * (h.Momssats / 100)
                        If indexpå > 0 Then
                            momspå += indexpå * (h.Momssats / 100) 'Moms på indexet ska läggas ihop
                        End If

                    End If
                    Exit For
                End If
            Next

            ' k needs Conn set before Summeratillägg is called, so the order of these lines
            ' matters.
            Dim k As New cl_skapa.Class1

            Dim moms As Double = 0 'summera momsen på under klassen
            k.Conn = DalrorioMDI.connobj

            ' Sums the contract's supplements for today's date. moms is passed in as 0, and
            ' whatever value it holds afterwards is added to momspå on the next line.
            tilläggpå = k.Summeratillägg(ho.nuvarandeavtal.ID, Now.ToShortDateString, True, moms) 'ändrad värdeeftersom den ska ha  moms på hyran

            momspå = momspå + moms
        End If


        Dim strq As Object

        ' The column layout is stored per user in MOfält. With no logged-in user, the rows stored
        ' under user ID 0 are used.
        If DalrorioMDI.progsetting.CurrentUser Is Nothing Then
            strq = "SELECT * FROM MOfält WHERE [Användar-ID] = 0 ORDER BY Sortering;"
        Else
            strq = "SELECT * FROM MOfält WHERE [Användar-ID] = " & DalrorioMDI.progsetting.CurrentUser.ID & " ORDER BY Sortering;"
        End If

        rs = New ADODB.Recordset
        ' Opened with a dynamic cursor and optimistic locking (ADODB values 2 and 3). The same
        ' arguments are used for every recordset in this method.
        rs.Open(strq, DalrorioMDI.connobj, 2, 3)
        Do While rs.EOF = False

            ' Only fields with Visa set take a column. Hidden fields neither write a cell nor
            ' advance kc.
            If rs.Fields("Visa").Value = True Then
                ' Both field names fill the same column with the object's name.
                If rs.Fields("Namn").Value = "Hyresobjekt" Or rs.Fields("Namn").Value = "Hyresobjektsnamn" Then
                    'Hyresobjekt
                    Grid1.Cell(antalrader, kc).Text = ho.Namn
                    Grid1.Cell(antalrader, kc).Locked = True

                ElseIf rs.Fields("Namn").Value = "Nuv. hyresgäst" Then
                    'Hyresgäst

                    Dim hyresgäster As String = ""

                    If ho.nuvarandeavtal IsNot Nothing AndAlso ho.nuvarandeavtal.Hyresgäster IsNot Nothing Then
                        Dim h1 As cl_skapa.hyresgäst
                        For Each h1 In ho.nuvarandeavtal.Hyresgäster

                            ' A tenant with protected identity turns column 2 red, whichever
                            ' column the tenant names end up in.
                            If h1.skyddadidentitet = -1 Then
                                With Grid1.Cell(antalrader, 2)
                                    .ForeColor = Drawing.Color.Red
                                End With
                            End If

                            Dim hg As String = h1.Namn
                            ' Each name is followed by ", ". The trailing separator is cut off
                            ' below, so "Anna, Bo, " becomes "Anna, Bo".
                            hyresgäster += hg & ", "
                        Next

                    Else
                        hyresgäster = ""
                    End If

                    ' The length check keeps Substring from running on an empty string when there
                    ' are no tenants.
                    If hyresgäster.Length > 2 Then hyresgäster = hyresgäster.Substring(0, hyresgäster.Length - 2)

                    Grid1.Cell(antalrader, kc).Text = hyresgäster
                    Grid1.Cell(antalrader, kc).Locked = True

                ElseIf rs.Fields("Namn").Value = "Telefon" Then
                    'Hyresgäst
                    If ho.nuvarandeavtal IsNot Nothing AndAlso ho.nuvarandeavtal.Hyresgäster IsNot Nothing Then
                        ' Phone, fax, mobile and e-mail all come from the first tenant in the list
                        ' only.
                        Grid1.Cell(antalrader, kc).Text = ho.nuvarandeavtal.Hyresgäster(0).Hemtelefon
                    Else
                        Grid1.Cell(antalrader, kc).Text = ""
                    End If
                    Grid1.Cell(antalrader, kc).Locked = True
                ElseIf rs.Fields("Namn").Value = "Telefax" Then
                    'Hyresgäst
                    If ho.nuvarandeavtal IsNot Nothing AndAlso ho.nuvarandeavtal.Hyresgäster IsNot Nothing Then
                        Grid1.Cell(antalrader, kc).Text = ho.nuvarandeavtal.Hyresgäster(0).fax
                    Else
                        Grid1.Cell(antalrader, kc).Text = ""
                    End If
                    Grid1.Cell(antalrader, kc).Locked = True
                ElseIf rs.Fields("Namn").Value = "Mobil" Then
                    'Hyresgäst
                    If ho.nuvarandeavtal IsNot Nothing AndAlso ho.nuvarandeavtal.Hyresgäster IsNot Nothing Then
                        Grid1.Cell(antalrader, kc).Text = ho.nuvarandeavtal.Hyresgäster(0).Mobil
                    Else
                        Grid1.Cell(antalrader, kc).Text = ""
                    End If
                    Grid1.Cell(antalrader, kc).Locked = True
                ElseIf rs.Fields("Namn").Value = "e-post" Then
                    'Hyresgäst
                    If ho.nuvarandeavtal IsNot Nothing AndAlso ho.nuvarandeavtal.Hyresgäster IsNot Nothing Then
                        Grid1.Cell(antalrader, kc).Text = ho.nuvarandeavtal.Hyresgäster(0).epost
                    Else
                        Grid1.Cell(antalrader, kc).Text = ""
                    End If
                    Grid1.Cell(antalrader, kc).Locked = True

                ElseIf rs.Fields("Namn").Value = "Lghnr" Then
                    'Lghnr

                    Grid1.Cell(antalrader, kc).Text = ho.Lghnr
                    Grid1.Cell(antalrader, kc).Locked = True

                ElseIf rs.Fields("Namn").Value = "Adress" Then
                    'Adress

                    Grid1.Cell(antalrader, kc).Text = ho.Adress.Adress
                    Grid1.Cell(antalrader, kc).Locked = True

                ElseIf rs.Fields("Namn").Value = "Postnr" Then
                    'Postnr

                    Grid1.Cell(antalrader, kc).Text = ho.Adress.Postnr
                    Grid1.Cell(antalrader, kc).Locked = True

                ElseIf rs.Fields("Namn").Value = "Ort" Then
                    'Ort

                    Grid1.Cell(antalrader, kc).Text = ho.Adress.Ort
                    Grid1.Cell(antalrader, kc).Locked = True

                ElseIf rs.Fields("Namn").Value = "Kommun" Then
                    'Kommun

                    Grid1.Cell(antalrader, kc).Text = ho.Adress.Kommun
                    Grid1.Cell(antalrader, kc).Locked = True

                ElseIf rs.Fields("Namn").Value = "Område" Then
                    'Område
                    If ho.Fastighet.område IsNot Nothing Then
                        ' The area is optional on the property. A missing area gives an empty,
                        ' locked cell.
                        Grid1.Cell(antalrader, kc).Text = ho.Fastighet.område.Namn
                        Grid1.Cell(antalrader, kc).Locked = True
                    Else
                        Grid1.Cell(antalrader, kc).Text = ""
                        Grid1.Cell(antalrader, kc).Locked = True
                    End If

                ElseIf rs.Fields("Namn").Value = "Kategori" Then
                    'Kategori

                    Grid1.Cell(antalrader, kc).Text = ho.Kategori.Namn
                    Grid1.Cell(antalrader, kc).Locked = True

                ElseIf rs.Fields("Namn").Value = "Verksamhetsinriktning" Then
                    'Verksamhetsinriktning
                    If ho.nuvarandeavtal Is Nothing = False Then

                        ' The business line is read only from the current contract, so a vacant
                        ' object or a contract without one shows blank.
                        If ho.nuvarandeavtal.verksamhet IsNot Nothing Then
                            Grid1.Cell(antalrader, kc).Text = ho.nuvarandeavtal.verksamhet.namn
                            Grid1.Cell(antalrader, kc).Locked = True
                        Else
                            Grid1.Cell(antalrader, kc).Text = ""
                            Grid1.Cell(antalrader, kc).Locked = True
                        End If
                    Else
                        Grid1.Cell(antalrader, kc).Text = ""
                        Grid1.Cell(antalrader, kc).Locked = True
                    End If

                ElseIf rs.Fields("Namn").Value = "Stödboende adress" Then
                    'Stödboende adress
                    Dim stödboendeadress As String = ""
                    ' Looks up the contract's address of type Stödboende. With avtalsid 0 nothing
                    ' is found and the cell stays empty.
                    strq = "SELECT Adress, Referens FROM Avtalaviadresser WHERE [Avtals-ID] = " & avtalsid & " AND Namn = 'Stödboende';"
                    rs3 = New ADODB.Recordset
                    rs3.Open(strq, DalrorioMDI.connobj, 2, 3)
                    If rs3.EOF = False Then
                        If rs3.Fields("Referens").Value Is DBNull.Value = False Then
                            ' When Referens is not null, it goes on its own line above the
                            ' address, joined with nl.
                            stödboendeadress = rs3.Fields("Referens").Value & nl
                        End If
                        ' Only the first matching row is used, even if the contract has several
                        ' addresses of this type.
                        stödboendeadress = stödboendeadress & rs3.Fields("Adress").Value
                    End If
                    rs3.Close()
                    rs3 = Nothing
                    Grid1.Cell(antalrader, kc).Text = stödboendeadress
                    Grid1.Cell(antalrader, kc).Locked = True

                ElseIf rs.Fields("Namn").Value = "Referensboende adress" Then
                    'Referensboende adress
                    Dim refboendeadress As String = ""
                    ' Works the same way as the Stödboende lookup, but for addresses of type
                    ' Referensboende.
                    strq = "SELECT Adress, Referens FROM Avtalaviadresser WHERE [Avtals-ID] = " & avtalsid & " AND Namn = 'Referensboende';"
                    rs3 = New ADODB.Recordset
                    rs3.Open(strq, DalrorioMDI.connobj, 2, 3)
                    If rs3.EOF = False Then
                        If rs3.Fields("Referens").Value Is DBNull.Value = False Then
                            refboendeadress = rs3.Fields("Referens").Value & nl
                        End If
                        refboendeadress = refboendeadress & rs3.Fields("Adress").Value
                    End If
                    rs3.Close()
                    rs3 = Nothing
                    Grid1.Cell(antalrader, kc).Text = refboendeadress
                    Grid1.Cell(antalrader, kc).Locked = True

                ElseIf rs.Fields("Namn").Value = "Typ" Then
                    'Typ

                    Grid1.Cell(antalrader, kc).Text = ho.Typ.Namn
                    Grid1.Cell(antalrader, kc).Locked = True

                ElseIf rs.Fields("Namn").Value = "Storlek" Then
                    'Storlek

                    Grid1.Cell(antalrader, kc).Text = ho.Storlek
                    Grid1.Cell(antalrader, kc).Locked = True

                ElseIf rs.Fields("Namn").Value = "Andelstal" Then
                    'Andelstal
                    Try
                        strq = "SELECT Värde FROM Andelstal"
                        ' Finds the share value in force today: Fromdatum on or before today and
                        ' Tomdatum on or after today, or the open-ended placeholder. Dates are
                        ' compared as text in SQL.
                        strq = strq & " WHERE (((Andelstal.[Hyresobjekt-ID])=" & ho.HyresobjektID
                        strq = strq & ") AND ((Andelstal.[Fromdatum])<='" & Date.Now.ToShortDateString.ToString & "') AND ((Andelstal.Tomdatum)>='" & Date.Now.ToShortDateString.ToString
                        strq = strq & "' Or (Andelstal.Tomdatum)='____-__-__'))"
                        strq = strq & ";"

                        rs3 = New ADODB.Recordset
                        rs3.Open(strq, DalrorioMDI.connobj, 2, 3)
                        ' When no share row is valid today, the cell is neither written nor
                        ' locked. It keeps whatever it held before.
                        If rs3.EOF = False Then
                            Grid1.Cell(antalrader, kc).Text = rs3.Fields("Värde").Value
                            Grid1.Cell(antalrader, kc).Locked = True
                        End If
                        rs3.Close()
                        rs3 = Nothing
                    Catch ex As Exception
                        ' On any error the recordset is closed if it is still open, and the cell
                        ' is blanked and locked, so one bad lookup does not stop the rest of the
                        ' row.
                        If rs3 IsNot Nothing AndAlso rs3.State = ADODB.ObjectStateEnum.adStateOpen Then rs3.Close()
                        Grid1.Cell(antalrader, kc).Text = ""
                        Grid1.Cell(antalrader, kc).Locked = True
                    End Try

                ElseIf rs.Fields("Namn").Value = "Våning" Then
                    'Våning

                    Grid1.Cell(antalrader, kc).Text = ho.Våning
                    Grid1.Cell(antalrader, kc).Locked = True

                ElseIf rs.Fields("Namn").Value = "Hiss" Then
                    'Hiss

                    If ho.Adress.harhiss = True Then
                        Grid1.Cell(antalrader, kc).Text = "Ja"
                    Else
                        Grid1.Cell(antalrader, kc).Text = "Nej"
                    End If
                    Grid1.Cell(antalrader, kc).Locked = True

                ElseIf rs.Fields("Namn").Value = "Balkong" Then
                    'Balkong

                    If ho.harbalkong = True Then
                        Grid1.Cell(antalrader, kc).Text = "Ja"
                    Else
                        Grid1.Cell(antalrader, kc).Text = "Nej"
                    End If
                    Grid1.Cell(antalrader, kc).Locked = True

                ElseIf rs.Fields("Namn").Value = "Altan" Then
                    'Altan

                    If ho.haraltan = True Then
                        Grid1.Cell(antalrader, kc).Text = "Ja"
                    Else
                        Grid1.Cell(antalrader, kc).Text = "Nej"
                    End If
                    Grid1.Cell(antalrader, kc).Locked = True


                ElseIf rs.Fields("Namn").Value = "Bashyra" Then
                    'Bashyra

                    Grid1.Cell(antalrader, kc).Text = ho.Hyra
                    Grid1.Cell(antalrader, kc).Locked = True

                ElseIf rs.Fields("Namn").Value = "Hyra/år" Then
                    'Hyra per år

                    Grid1.Cell(antalrader, kc).Text = Format$(hyrapå + indexpå, "##,##0") & " kr"
                    Grid1.Cell(antalrader, kc).Locked = True

                ElseIf rs.Fields("Namn").Value = "Hyra/år/m²" Then
                    'Hyra per år per kvm
                    If ho.Storlek > 0 And hyrapå > 0 Then
                        ' Only computed when both size and rent are positive. Fix(x + 0.5) rounds
                        ' half up for positive values: 123 000 over 85 m² is 1447.06, which shows
                        ' as "1 447 kr".
                        Grid1.Cell(antalrader, kc).Text = Format$(Fix((hyrapå + indexpå) / ho.Storlek + 0.5), "##,##0") & " kr"
                        Grid1.Cell(antalrader, kc).Locked = True
                    Else
                        Grid1.Cell(antalrader, kc).Text = Format$(0, "##,##0") & " kr"
                        Grid1.Cell(antalrader, kc).Locked = True
                    End If

                ElseIf rs.Fields("Namn").Value = "Hyra/månad" Then
                    'Hyra per månad

                    Grid1.Cell(antalrader, kc).Text = Format$(Fix((hyrapå + indexpå) / avtalsmånader + 0.5), "##,##0") & " kr"
                    Grid1.Cell(antalrader, kc).Locked = True

                ElseIf rs.Fields("Namn").Value = "Tillägg/månad" Then
                    'Tillägg per månad

                    Grid1.Cell(antalrader, kc).Text = Format$(Fix((tilläggpå) / avtalsmånader + 0.5), "##,##0") & " kr"
                    Grid1.Cell(antalrader, kc).Locked = True
                ElseIf rs.Fields("Namn").Value = "Index/månad" Then
                    'Index per månad

                    Grid1.Cell(antalrader, kc).Text = Format$(Fix((indexpå) / avtalsmånader + 0.5), "##,##0") & " kr"
                    Grid1.Cell(antalrader, kc).Locked = True
                ElseIf rs.Fields("Namn").Value = "Index/år" Then
                    'Index per år

                    Grid1.Cell(antalrader, kc).Text = Format$(indexpå, "##,##0") & " kr"
                    Grid1.Cell(antalrader, kc).Locked = True
                ElseIf rs.Fields("Namn").Value = "Moms/månad" Then
                    'Moms per månad

                    Grid1.Cell(antalrader, kc).Text = Format$(Fix((momspå) / avtalsmånader + 0.5), "##,##0") & " kr"
                    Grid1.Cell(antalrader, kc).Locked = True
                ElseIf rs.Fields("Namn").Value = "Moms/år" Then
                    'Moms per år

                    Grid1.Cell(antalrader, kc).Text = Format$(Fix((momspå) + 0.5), "##,##0") & " kr"
                    Grid1.Cell(antalrader, kc).Locked = True

                ElseIf rs.Fields("Namn").Value = "Tot. hyra år" Then
                    'Hyra per år
                    Grid1.Cell(antalrader, kc).Text = Format$(hyrapå + indexpå + tilläggpå, "##,##0") & " kr"
                    Grid1.Cell(antalrader, kc).Locked = True

                ElseIf rs.Fields("Namn").Value = "Tot. hyra månad" Then
                    'Hyra per månad
                    Grid1.Cell(antalrader, kc).Text = Format$(Fix((hyrapå + indexpå + tilläggpå) / avtalsmånader + 0.5), "##,##0") & " kr"
                    Grid1.Cell(antalrader, kc).Locked = True

                ElseIf rs.Fields("Namn").Value = "Tot. hyra år/m²" Then
                    'Hyra per år per kvm
                    If ho.Storlek > 0 Then
                        ' Unlike the plain rent per m², only the size is checked here, so a
                        ' positive size with no rent still gives "0 kr".
                        Grid1.Cell(antalrader, kc).Text = Format$(Fix((hyrapå + indexpå + tilläggpå) / ho.Storlek + 0.5), "##,##0") & " kr"
                    Else
                        Grid1.Cell(antalrader, kc).Text = Format$(0, "##,##0") & " kr"
                    End If
                    Grid1.Cell(antalrader, kc).Locked = True

                ElseIf rs.Fields("Namn").Value = "Fr.o.m." Then
                    'Från och med datum
                    If ho.nuvarandeavtal Is Nothing = False Then
                        ' The contract dates are written as they are stored, without any
                        ' formatting.
                        Grid1.Cell(antalrader, kc).Text = ho.nuvarandeavtal.From
                        Grid1.Cell(antalrader, kc).Locked = True
                    Else
                        Grid1.Cell(antalrader, kc).Text = ""
                        Grid1.Cell(antalrader, kc).Locked = True
                    End If

                ElseIf rs.Fields("Namn").Value = "T.o.m." Then
                    'Till och med datum
                    If ho.nuvarandeavtal Is Nothing = False Then

                        Grid1.Cell(antalrader, kc).Text = ho.nuvarandeavtal.Tom
                        Grid1.Cell(antalrader, kc).Locked = True
                    Else
                        Grid1.Cell(antalrader, kc).Text = ""
                        Grid1.Cell(antalrader, kc).Locked = True
                    End If

                ElseIf rs.Fields("Namn").Value = "Uppsägningstid" Then
                    'Uppstid
                    If ho.nuvarandeavtal Is Nothing = False Then
                        ' The notice period and extension period both show their Namn, taken from
                        ' the objects held on the contract.
                        Grid1.Cell(antalrader, kc).Text = ho.nuvarandeavtal.Upps.Namn
                        Grid1.Cell(antalrader, kc).Locked = True
                    Else
                        Grid1.Cell(antalrader, kc).Text = ""
                        Grid1.Cell(antalrader, kc).Locked = True
                    End If

                ElseIf rs.Fields("Namn").Value = "Förlängningstid" Then
                    'Förlängningstid
                    If ho.nuvarandeavtal Is Nothing = False Then
                        Grid1.Cell(antalrader, kc).Text = ho.nuvarandeavtal.Förl.Namn
                        Grid1.Cell(antalrader, kc).Locked = True
                    Else
                        Grid1.Cell(antalrader, kc).Text = ""
                        Grid1.Cell(antalrader, kc).Locked = True
                    End If

                ElseIf rs.Fields("Namn").Value = "Betalningssätt" Then
                    'Betalningssätt
                    If ho.nuvarandeavtal Is Nothing = False Then
                        ' Maps the stored payment code to its display name. Any other code leaves
                        ' the cell text as it was, but the cell is still locked.
                        If ho.nuvarandeavtal.Betsätt = "bg" Then
                            Grid1.Cell(antalrader, kc).Text = "Bankgiro"
                        ElseIf ho.nuvarandeavtal.Betsätt = "bgocr" Then
                            Grid1.Cell(antalrader, kc).Text = "Bankgiro OCR"
                        ElseIf ho.nuvarandeavtal.Betsätt = "pg" Then
                            Grid1.Cell(antalrader, kc).Text = "Plusgiro"
                        ElseIf ho.nuvarandeavtal.Betsätt = "pgocr" Then
                            Grid1.Cell(antalrader, kc).Text = "Plusgiro OCR"
                        ElseIf ho.nuvarandeavtal.Betsätt = "ag" Then
                            Grid1.Cell(antalrader, kc).Text = "Autogiro"
                        ElseIf ho.nuvarandeavtal.Betsätt = "ef" Then
                            Grid1.Cell(antalrader, kc).Text = "E-faktura"
                        End If
                        Grid1.Cell(antalrader, kc).Locked = True
                    Else
                        Grid1.Cell(antalrader, kc).Text = ""
                        Grid1.Cell(antalrader, kc).Locked = True
                    End If

                ElseIf rs.Fields("Namn").Value = "E-post avis." Then
                    'Skickar avier på epost
                    If ho.nuvarandeavtal IsNot Nothing Then

                        ' The e-mail notice flag is read from the first tenant only. False shows
                        ' as an empty cell rather than "Nej".
                        If ho.nuvarandeavtal.Hyresgäster(0).Skickaavipåepost = True Then
                            Grid1.Cell(antalrader, kc).Text = "Ja"
                            Grid1.Cell(antalrader, kc).Locked = True
                        Else
                            Grid1.Cell(antalrader, kc).Text = ""
                            Grid1.Cell(antalrader, kc).Locked = True
                        End If
                    Else
                        Grid1.Cell(antalrader, kc).Text = ""
                        Grid1.Cell(antalrader, kc).Locked = True
                    End If

                ElseIf rs.Fields("Namn").Value = "Uppsagt" Then
                    'Uppsagt
                    If ho.nuvarandeavtal Is Nothing = False Then
                        If ho.nuvarandeavtal.Uppsagt = True Then
                            ' A signed upcoming contract takes precedence over the renegotiation
                            ' flag when describing a terminated contract.
                            If ho.kommandeavtal.Count > 0 Then
                                Grid1.Cell(antalrader, kc).Text = "JA (Nytt avtal)"
                            ElseIf ho.nuvarandeavtal.föromförhandling = True Then
                                Grid1.Cell(antalrader, kc).Text = "JA (Omförh.)"
                            Else
                                Grid1.Cell(antalrader, kc).Text = "JA"
                            End If

                        Else
                            Grid1.Cell(antalrader, kc).Text = ""
                        End If
                    Else
                        Grid1.Cell(antalrader, kc).Text = ""
                    End If
                    Grid1.Cell(antalrader, kc).Locked = True

                ElseIf rs.Fields("Namn").Value = "Förfallna avier" Then
                    Try
                        'Summa på förfallena avier
                        strq = "SELECT Avier.[Avtals-ID], Sum(Avier.Rest) AS SummaförRest"
                        strq = strq & " FROM Avier WHERE (((Avier.anståndsdatum)<'" & loopdatum & "'))"
                        strq = strq & " GROUP BY Avier.[Avtals-ID] HAVING (((Avier.[Avtals-ID])=" & avtalsid
                        strq = strq & "));"
                        rs3 = New ADODB.Recordset
                        rs3.Open(strq, DalrorioMDI.connobj, 2, 3)
                        If rs3.EOF = False Then
                            Grid1.Cell(antalrader, kc).Text = Format$(rs3.Fields("SummaförRest").Value, "##,##0") & " kr"
                            If rs3.Fields("SummaförRest").Value > 0 Then
                                Grid1.Cell(antalrader, kc).ForeColor = Drawing.Color.Red
                            ElseIf rs3.Fields("SummaförRest").Value < 0 Then
                                Grid1.Cell(antalrader, kc).ForeColor = Drawing.Color.Green
                            End If
                        Else
                            ' When the contract has no matching notices, there is no group and so
                            ' no row. The cell then shows "0 kr".
                            Grid1.Cell(antalrader, kc).Text = Format$(0, "##,##0") & " kr"
                        End If
                        rs3.Close()
                        rs3 = Nothing
                        Grid1.Cell(antalrader, kc).Locked = True
                    Catch ex As Exception
                        ' If the first query throws, the same sum is taken using FFDatum instead
                        ' of anståndsdatum. An error in this second query is not caught here and
                        ' leaves the method.
                        strq = "SELECT Avier.[Avtals-ID], Sum(Avier.Rest) AS SummaförRest"
                        strq = strq & " FROM Avier WHERE (((Avier.FFDatum)<'" & loopdatum & "'))"
                        strq = strq & " GROUP BY Avier.[Avtals-ID] HAVING (((Avier.[Avtals-ID])=" & avtalsid
                        strq = strq & "));"
                        rs3 = New ADODB.Recordset
                        rs3.Open(strq, DalrorioMDI.connobj, 2, 3)
                        If rs3.EOF = False Then
                            Grid1.Cell(antalrader, kc).Text = Format$(rs3.Fields("SummaförRest").Value, "##,##0") & " kr"
                            If rs3.Fields("SummaförRest").Value > 0 Then
                                Grid1.Cell(antalrader, kc).ForeColor = Drawing.Color.Red
                            ElseIf rs3.Fields("SummaförRest").Value < 0 Then
                                Grid1.Cell(antalrader, kc).ForeColor = Drawing.Color.Green
                            Else
                            End If
                        Else
                            Grid1.Cell(antalrader, kc).Text = Format$(0, "##,##0") & " kr"
                        End If
                        rs3.Close()
                        rs3 = Nothing
                        Grid1.Cell(antalrader, kc).Locked = True
                    End Try

                ElseIf rs.Fields("Namn").Value = "Förfallna avier, tidigare avtal" Then
                    Try
                        'Summa på förfallena avier
                        strq = "SELECT Sum(Avier.Rest) AS SummaförRest"
                        ' The self-join pairs the current contract with every contract on the same
                        ' object that ended before it started. The Rest of their overdue notices
                        ' is then summed.
                        strq = strq & " FROM (Avtal INNER JOIN Avtal AS Avtal_1 ON Avtal.[Hyresobjekt-ID] = Avtal_1.[Hyresobjekt-ID]) INNER JOIN Avier ON Avtal_1.[Avtals-ID] = Avier.[Avtals-ID]"
                        strq = strq & " WHERE (((Avtal.[Avtals-ID])=" & avtalsid & ") AND ((Avtal_1.Tomdatum)<[Avtal].[Fromdatum]) AND ((Avier.anståndsdatum)<'" & loopdatum & "'))"
                        ' HAVING drops a zero total, so no row comes back and the cell shows "0
                        ' kr" instead.
                        strq = strq & " HAVING (((Sum(Avier.Rest))<>0));"
                        rs3 = New ADODB.Recordset
                        rs3.Open(strq, DalrorioMDI.connobj, 2, 3)
                        If rs3.EOF = False Then
                            Grid1.Cell(antalrader, kc).Text = Format$(rs3.Fields("SummaförRest").Value, "##,##0") & " kr"
                            If rs3.Fields("SummaförRest").Value > 0 Then
                                Grid1.Cell(antalrader, kc).ForeColor = Drawing.Color.Red
                            ElseIf rs3.Fields("SummaförRest").Value < 0 Then
                                Grid1.Cell(antalrader, kc).ForeColor = Drawing.Color.Green
                            End If
                        Else
                            Grid1.Cell(antalrader, kc).Text = Format$(0, "##,##0") & " kr"
                        End If
                        rs3.Close()
                        rs3 = Nothing
                        Grid1.Cell(antalrader, kc).Locked = True
                    Catch ex As Exception
                        ' This fallback repeats the same query with FFDatum in place of
                        ' anståndsdatum. Like the one above, an error here is not caught.
                        strq = "SELECT Sum(Avier.Rest) AS SummaförRest"
                        strq = strq & " FROM (Avtal INNER JOIN Avtal AS Avtal_1 ON Avtal.[Hyresobjekt-ID] = Avtal_1.[Hyresobjekt-ID]) INNER JOIN Avier ON Avtal_1.[Avtals-ID] = Avier.[Avtals-ID]"
                        strq = strq & " WHERE (((Avtal.[Avtals-ID])=" & avtalsid & ") AND ((Avtal_1.Tomdatum)<[Avtal].[Fromdatum]) AND ((Avier.FFDatum)<'" & loopdatum & "'))"
                        strq = strq & " HAVING (((Sum(Avier.Rest))<>0));"
                        rs3 = New ADODB.Recordset
                        rs3.Open(strq, DalrorioMDI.connobj, 2, 3)
                        If rs3.EOF = False Then
                            Grid1.Cell(antalrader, kc).Text = Format$(rs3.Fields("SummaförRest").Value, "##,##0") & " kr"
                            If rs3.Fields("SummaförRest").Value > 0 Then
                                Grid1.Cell(antalrader, kc).ForeColor = Drawing.Color.Red
                            ElseIf rs3.Fields("SummaförRest").Value < 0 Then
                                Grid1.Cell(antalrader, kc).ForeColor = Drawing.Color.Green
                            Else
                            End If
                        Else
                            Grid1.Cell(antalrader, kc).Text = Format$(0, "##,##0") & " kr"
                        End If
                        rs3.Close()
                        rs3 = Nothing
                        Grid1.Cell(antalrader, kc).Locked = True
                    End Try
                ElseIf rs.Fields("Namn").Value = "Komm. hyresgäst" Then
                    'Kommande hyresgäst
                    If ho.kommandeavtal.Count > 0 Then
                        ' Shows the first tenant of the first upcoming contract, in the order the
                        ' list holds them.
                        Grid1.Cell(antalrader, kc).Text = ho.kommandeavtal(0).Hyresgäster(0).Namn
                        Grid1.Cell(antalrader, kc).Locked = True
                    Else
                        Grid1.Cell(antalrader, kc).Text = ""
                        Grid1.Cell(antalrader, kc).Locked = True
                    End If

                ElseIf rs.Fields("Namn").Value = "Komm. inflyttning" Then
                    'Kommande inflyttning
                    If ho.kommandeavtal.Count > 0 Then
                        ' The move-in date is the start date of that same first upcoming contract.
                        Grid1.Cell(antalrader, kc).Text = ho.kommandeavtal(0).From
                        Grid1.Cell(antalrader, kc).Locked = True
                    Else
                        Grid1.Cell(antalrader, kc).Text = ""
                        Grid1.Cell(antalrader, kc).Locked = True
                    End If
                End If
                ' Column 1 carries the contract and unit IDs as "A<Avtals-ID>,H<Hyresobjekt-ID>",
                ' e.g. "A15,H7", or "H7" alone with no current contract. The tag is rewritten with
                ' the same value for every visible field.
                Grid1.Cell(antalrader, 1).Tag = If(ho.nuvarandeavtal Is Nothing, "", "A" & ho.nuvarandeavtal.ID & ",") & "H" & ho.HyresobjektID
                ' kc advances for every visible field, including names not matched above. Such a
                ' field's column is skipped and left as it was.
                kc = kc + 1
            End If
            rs.MoveNext()
        Loop
        ' The field list is closed only after every field has been written. Each inner lookup
        ' closes its own recordset right after use.
        rs.Close()
        rs = Nothing

    End Sub


End Class
