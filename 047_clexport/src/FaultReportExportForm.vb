' Builds a spreadsheet export of rental data through a multi-step wizard. The currpanel field
' records which step is shown, and the Next and Back handlers branch on it. Visafält loads the
' selectable fields from the Exportfält table, and the next step turns the ticked ones into
' ListViewEx1 columns whose Tag holds "Fältnamn;Namn". ButtonX4 previews up to five rows in the
' list view, and the export step writes every row to a new Excel workbook. Both run one large join
' over owners, properties, rental objects, addresses and contracts, then fill each column from a
' query field or a contract-based calculation.
Imports Microsoft.Office.Interop
Imports cl_skapa

Public Class FaultReportExportForm
    Public ägcoll As cl_skapa.ÄGCollection
    Public hocoll As cl_skapa.HOCollection
    Public fastcoll As cl_skapa.FastCollection
    ''' <summary>
    ''' Must be assigned by the caller before preview or export. GetObjektFromID turns an Avtals-ID
    ''' from the query into the contract object that the address, tenant and rent columns read.
    ''' </summary>
    Public avtcoll As cl_skapa.AvtalCollection
    Public usercoll As cl_skapa.userColl
    Public externcoll As cl_skapa.extkontaktColl
    Private felcoll As cl_teknik.FelCollection
    ''' <summary>
    ''' Used in three ways: its databaspath is the save dialog's start folder, it is handed to the
    ''' rent index calculator, and the Texter step writes two texts into it and saves them.
    ''' </summary>
    Public progsetting As cl_skapa.progsettings
    ''' <summary>
    ''' Every query in this form runs on this ADODB connection, so it must be open before the first
    ''' wizard step loads the field list.
    ''' </summary>
    Public conn As ADODB.Connection
    Public mysqlconn As SqlClient.SqlConnection = Nothing
    Private sqlconn As SqlClient.SqlConnection = Nothing
    ''' <summary>
    ''' Carriage return plus line feed. It puts a reference above its address inside one cell and
    ''' adds blank lines to the final message.
    ''' </summary>
    Private nl As String = Chr(13) & Chr(10)
    ''' <summary>
    ''' The Next and Back handlers compare this by reference against each panel to decide which step
    ''' to leave. The Load handler sets it again to PanelEx3, and the Next handler's first branch
    ''' depends on that.
    ''' </summary>
    Dim currpanel As Panel = PanelEx3

    Private Sub ButtonX1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonX1.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Moves the wizard one step forward. From the start panel it loads the field list. From the
    ''' field list it builds the columns. On the import panel it writes the Excel file. The Texter
    ''' panel saves its texts and returns to the start.
    ''' </summary>
    Private Sub ButtonX2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_Nästa.Click
        Dim smallest As Long
        Dim suppobjekt As Boolean = False
        Dim tillobjekt As Boolean = True
        Dim curritem As ListViewItem
        Dim sql As String = ""
        Dim rs As ADODB.Recordset
        Dim rs2 As ADODB.Recordset = Nothing
        Dim drSQL As SqlClient.SqlDataReader = Nothing
        Dim curravtrad As avtalsrad
        Dim currhyresgäst As hyresgäst
        Dim ansvariga As String = ""
        Dim titta As Boolean = False
        Dim totalhyra As Double = 0
        Dim i As Long = 0
        Dim j As Long = 0
        Dim status As String
        Dim status2 As String = ""
        Dim tempnamn As String
        Dim kroppnr As Integer
        Dim kolumnnr As Integer
        Dim allacells As String
        Dim currkolumn As String = ""
        Dim tempstr() As String
        Dim tempstr2 As String = ""
        Dim avtal As avtal
        Dim riaction As cyvovel.RentIndexCalculator
        Dim aktfunk As cyvovel.RentIndexCalculator
        Dim tillobjekt2 As Boolean = False
        Dim erg As Double = 0
        Dim ergproc As Double = 0
        Dim kvadvärde As Double = 0

        ' First step: show the field list. Visafält fills it only on the first visit, so ticks
        ' made earlier survive a Back and Next.
        If currpanel Is PanelEx3 Then
            currpanel = Panel_export1

            Visafält()
            PanelEx3.Visible = False
            Panel_export1.Visible = True
            Button_Nästa.Enabled = True
            Button_Tillbaka.Enabled = True
        ElseIf currpanel Is Panel_export1 Then
            ' An export with no columns is refused here, so the later steps can assume ListViewEx1
            ' has at least one column.
            If ListViewEx3.CheckedItems.Count = 0 Then
                MsgBox("Ni måste markera minst ett fält som skall exporteras.", MsgBoxStyle.Critical, "Fel")
                Exit Sub
            End If

            ' Columns are rebuilt from scratch each time this step runs, so going Back and Next
            ' again does not duplicate them.
            ListViewEx1.Columns.Clear()

            For Each curritem In ListViewEx3.CheckedItems
                Dim tmpfält As ListViewItem
                Dim tempcol As ColumnHeader
                Dim colnr As Long = 0
                Dim rsTemp As ADODB.Recordset
                Dim temp As String = ""
                Dim tempstring() As String
                Dim nvad As Long = 0
                Dim nvad2 As Long = 0
                Dim tstr As String
                Dim tecken As String

                colnr = 0
                ' Tag holds the Fält-ID stored by Visafält. Each ticked field is looked up again
                ' by that ID to read its field name and display name.
                If curritem.Tag <> 0 Then   ' i 'Exportfält'
                    sql = "SELECT * FROM Exportfält WHERE [Fält-ID]=" & curritem.Tag & ";"
                    rs = New ADODB.Recordset
                    ' Cursor type 2 and lock type 3 are the ADODB dynamic cursor and optimistic
                    ' locking. The same arguments are used for every recordset in this form.
                    rs.Open(sql, conn, 2, 3)
                    If Not rs.EOF Then
                        tempcol = ListViewEx1.Columns.Add(CStr(rs.Fields("Namn").Value), 80, HorizontalAlignment.Left)
                        ' The part before the semicolon is later matched against special keywords
                        ' or read as a query field name. The part after it becomes the sheet
                        ' header. Example: Fältnamn HOAdress with Namn Adress gives Tag
                        ' "HOAdress;Adress".
                        tempcol.Tag = rs.Fields("Fältnamn").Value() & ";" & rs.Fields("Namn").Value()
                    End If
                    ' stäng recordset
                    rs.Close()
                    rs = Nothing
                End If
            Next

            currpanel = Panel_Import
            Panel_export1.Visible = False
            Panel_Import.Visible = True
            Button_Tillbaka.Enabled = True
            ' Next stays disabled on the import panel until a file name exists. The save dialog
            ' handler or the check below enables it.
            Button_Nästa.Enabled = False

            If TextBoxX1.Text.Trim <> "" Then
                Button_Nästa.Enabled = True
            End If
        ElseIf currpanel Is Panel_Import Then
            ' Export step: creates a workbook, writes one sheet row per query row, saves it under
            ' the chosen name and closes Excel.
            Dim alltfinns As Boolean = True
            Dim filnamn As String = TextBoxX1.Text.Trim
            Dim dfnamn As String = ""
            Dim hoadr As String
            Dim härsistab As String = ""
            Dim xl1 As Microsoft.Office.Interop.Excel._Application = Nothing
            Dim xlWB As Microsoft.Office.Interop.Excel.Workbook = Nothing
            Dim xlSheet As Microsoft.Office.Interop.Excel.Worksheet = Nothing
            ' Current sheet row. Row 1 holds the headers, and the counter is increased before each
            ' data row is written, so the first data row lands on row 2.
            Dim entré As Integer = 1
            Dim a As Integer = 0
            ' a and b hold character codes for the column letters. 64 is the code just before "A",
            ' so 64 in b means a single-letter address, and a becomes 65 ("A") on the first
            ' column.
            Dim b As Integer = 64
            Dim fel As Boolean = False
            Dim ägEgenutskick As Boolean = False
            Dim tecken As String
            Dim ver As Boolean = False
            Dim kvm As Boolean = False
            Dim strid As Boolean = False
            Dim obsnr As Boolean = False
            Dim från As Boolean = False
            Dim rng As Excel.Range
            Dim reson As Double = 0
            Dim avtalstr() As String
            Dim stodbnamn As String = ""
            Dim strArrayHyrta() As String
            Dim StringHyrta As String = ""
            Dim fastInfo() As String
            Dim totreson As Double = 0
            Dim Tarymg As Double = 0
            Dim medtot As Double = -1
            Dim index As cyvovel.RentIndexCalculator = New cyvovel.RentIndexCalculator()
            Dim xlRange As Excel.Range
            Dim tabsvar As String = ""

            Try
                'Open excel
                xl1 = New Excel.Application() ' *** EXCEL ***
                xlWB = xl1.Workbooks.Add ' *** EXCEL ***
            Catch ex As Exception
                MsgBox("Gick inte skapa filen " & filnamn, MsgBoxStyle.Critical, "Fel")
                Exit Sub
            End Try

            Me.Cursor = Cursors.WaitCursor

            ' Buttons are disabled during the long export so the wizard cannot move. The Finally
            ' block turns them back on whether the export succeeds or fails.
            Button_Nästa.Enabled = False
            Button_Tillbaka.Enabled = False
            ButtonX1.Enabled = False

            Me.Cursor = Cursors.WaitCursor

            Try
            ' All data goes into the first worksheet of the new workbook.
            xlSheet = xlWB.Worksheets(1)
            fel = False
            ägEgenutskick = False

            'Sätt connection för indexreaktionsfilter och aktuell funktion
            index.conn = conn
            ' The index calculator needs the connection and settings before the Räknauttillägg
            ' calls made by the rent columns below.
            index.progsettings = progsetting
            'Öppna Fastigheter
            sql = "SELECT Fastighetsägare.[Fastighetsägare-ID], Fastighetsägare.Namn AS ÄGNamn, " _
                   & "Fastighetsägare.Orgnummer, Fastighetsägare.Adress AS ÄGAdress, " _
                   & "Fastighetsägare.Postnr As ÄGPostnr, Fastighetsägare.Ort AS ÄGOrt, " _
                   & "Fastighetsägare.Telefon AS ÄGTelefon, Fastighetsägare.Telefax AS ÄGTelefax, " _
                   & "Fastighetsägare.epost AS ÄGepost, Fastighetsägare.Mobil AS ÄGMobil, " _
                   & "Fastighetsägare.Plusgiro AS ÄGPlusgiro, Fastighetsägare.Bankgiro AS ÄGBankgiro, " _
                   & "Fastighetsägare.Bolag, Fastighetsägare.www, " _
                   & "Fastigheter.[Fastighets-ID], Fastigheter.Fastighetsnummer, " _
                   & "Fastigheter.Fastighetsnamn, " _
                   & "Område.[Område-ID], Område.Namn AS OmrNamn, " _
                   & "Fastigheter.Bankgiro AS FABankgiro, Fastigheter.Plusgiro AS FAPlusgiro, " _
                   & "Externakontakter.Namn AS Ansvarigextern, Användare.Namn AS Ansvarig, " _
                   & "Hyresobjekt.[HyresObjekt-ID], Hyresobjekt.Namn AS HONamn, " _
                   & "Hyresobjekt.Lghnr, Hyresobjekt.låst_då_hg_bor_kvar, " _
                   & "Kategorier.[Kategori-ID], Kategorier.KategoriNamn, " _
                   & "HyresobjektTyper.[HyresobjektTyp-ID], HyresobjektTyper.TypNamn, " _
                   & "Hyresobjekt.Våning, Hyresobjekt.Storlek, Hyresobjekt.Hyra AS Hyra, " _
                   & "FastighetsAdresser.Gata AS HOAdress, " _
                   & "FastighetsAdresser.Postnr AS HOPostnr, " _
                   & "FastighetsAdresser.Ort AS HOOrt, FastighetsAdresser.Kommun AS HOKommun, " _
                   & "Avtal.[Avtals-ID], Avtal.Avtalsnr, Avtal.Avisätt, Avtal.Fromdatum, Avtal.Tomdatum, " _
                   & "Uppsägning.[Uppsägnings-ID], Uppsägning.Namn AS UppsNamn, " _
                   & "Förlängning.[Förlängnings-ID], Förlängning.Namn AS FörlNamn"

            ' The inner joins require an owner, category, object type and address for each rental
            ' object. The left joins keep objects with no contract, responsible user, external
            ' contact or area. Such objects appear with null contract fields, and an object with
            ' several contracts appears once per contract.
            sql = sql & " FROM ((((((((((Fastighetsägare INNER JOIN Fastigheter ON Fastighetsägare.[Fastighetsägare-ID] = Fastigheter.[Fastighetsägare-ID]) " _
                & "INNER JOIN Hyresobjekt ON Fastigheter.[Fastighets-ID] = Hyresobjekt.[Fastighets-ID]) " _
                & "LEFT JOIN Användare ON Fastigheter.ansvarig = Användare.[Användar-ID]) " _
                & "LEFT JOIN Externakontakter ON Fastigheter.ansvarigextern = Externakontakter.[Kontakt-ID]) " _
                & "INNER JOIN Kategorier ON Hyresobjekt.[Kategori-ID] = Kategorier.[Kategori-ID]) " _
                & "INNER JOIN HyresobjektTyper ON Hyresobjekt.[HyresobjektTyp-ID] = HyresobjektTyper.[HyresobjektTyp-ID]) " _
                & "INNER JOIN FastighetsAdresser ON Hyresobjekt.[Adress-ID] = FastighetsAdresser.[Adress-ID]) " _
                & "LEFT JOIN Område ON Fastigheter.[Område-ID] = Område.[Område-ID]) " _
                & "LEFT JOIN Avtal ON Hyresobjekt.[HyresObjekt-ID] = Avtal.[Hyresobjekt-ID]) " _
                & "LEFT JOIN Uppsägning ON Avtal.[UppsägningsTid-ID] = Uppsägning.[Uppsägnings-ID]) " _
                & "LEFT JOIN Förlängning ON Avtal.[FörlängningsTid-ID] = Förlängning.[Förlängnings-ID]"

            ' Within one rental object the rows come newest contract first, ordered by descending
            ' Fromdatum.
            sql = sql & " ORDER BY Fastighetsägare.Namn, Fastigheter.Fastighetsnummer, Fastigheter.Fastighetsnamn, Hyresobjekt.Namn, Avtal.Fromdatum DESC;"
            rs = New ADODB.Recordset
            rs.Open(sql, conn, 2, 3)

            Do While Not rs.EOF
                ' Reset per query row. totreson is cleared so the two rent columns compute the
                ' rent once per row and share the result.
                titta = False
                suppobjekt = False
                totreson = 0
                avtal = Nothing

                ' When CheckBoxX1 is unchecked, each row's contract is chosen by its dates. When
                ' it is checked, the row's own contract is used as it stands.
                If CheckBoxX1.Checked = False Then
                    'ta bara med objekt som har/hade ett avtal

                    If Not rs.Fields("Fromdatum").Value Is System.DBNull.Value Then
                        ' Tomdatum is compared with the text "____-__-__", so dates are held as
                        ' text. These comparisons with Now.ToShortDateString follow date order
                        ' only when both sides use the same year-month-day layout. The
                        ' "____-__-__" value counts as a contract with no end.
                        If rs.Fields("Fromdatum").Value <= Now.ToShortDateString And _
                            (rs.Fields("Tomdatum").Value >= Now.ToShortDateString Or rs.Fields("Tomdatum").Value = "____-__-__") Then

                            titta = True

                            ' The contract runs today, so it feeds the contract columns for this
                            ' row.
                            avtal = avtcoll.GetObjektFromID(rs.Fields("Avtals-ID").Value)
                        Else
                            ' *** kolla om det ligger ett avslutat tillsvidare som är fast och som bor kvar ***
                            titta = True

                            If Not rs.Fields("låst_då_hg_bor_kvar").Value Is System.DBNull.Value Then
                                ' -1 is True for a VB or Access yes/no field. Only objects flagged
                                ' this way look up an ended contract.
                                If rs.Fields("låst_då_hg_bor_kvar").Value = -1 Then
                                    sql = "SELECT Avtal.[Avtals-ID], Avtal.[Hyresobjekt-ID], Avtal.Fromdatum, Avtal.Tomdatum, Hyresobjekt.låst_då_hg_bor_kvar"
                                    sql = sql & " FROM Avtal INNER JOIN Hyresobjekt ON Avtal.[Hyresobjekt-ID] = Hyresobjekt.[HyresObjekt-ID]"
                                    ' Selects this object's contracts that ended before today and
                                    ' have a real end date. The descending sort puts the most
                                    ' recently ended contract first.
                                    sql = sql & " WHERE (((Avtal.[Hyresobjekt-ID])=" & rs.Fields("Hyresobjekt-ID").Value & ") AND ((Avtal.Tomdatum)< '" & Now.ToShortDateString & "') AND ((Avtal.Tomdatum)<>'____-__-__'))"
                                    sql = sql & " ORDER BY Avtal.Tomdatum DESC;"

                                    ' kolla sista avtal
                                    rs2 = New ADODB.Recordset
                                    rs2.Open(sql, conn, 2, 3)

                                    If Not rs2.EOF Then
                                        ' The most recently ended contract is used, and suppobjekt
                                        ' makes the "Hyresgäst bor kvar" column show Ja for this
                                        ' row.
                                        avtal = avtcoll.GetObjektFromID(rs2.Fields("Avtals-ID").Value)

                                        suppobjekt = True
                                    End If

                                    ' Stäng recordset
                                    rs2.Close()
                                    rs2 = Nothing
                                End If
                            End If
                        End If
                    Else
                        ' No Fromdatum means the left join found no contract. The row is still
                        ' written, and a flagged object can still pick up its last ended contract.
                        titta = True

                        If Not rs.Fields("låst_då_hg_bor_kvar").Value Is System.DBNull.Value Then
                            If rs.Fields("låst_då_hg_bor_kvar").Value = -1 Then
                                sql = "SELECT Avtal.[Avtals-ID], Avtal.[Hyresobjekt-ID], Avtal.Fromdatum, Avtal.Tomdatum, Hyresobjekt.låst_då_hg_bor_kvar"
                                sql = sql & " FROM Avtal INNER JOIN Hyresobjekt ON Avtal.[Hyresobjekt-ID] = Hyresobjekt.[HyresObjekt-ID]"
                                sql = sql & " WHERE (((Avtal.[Hyresobjekt-ID])=" & rs.Fields("Hyresobjekt-ID").Value & ") AND ((Avtal.Tomdatum)< '" & Now.ToShortDateString & "') AND ((Avtal.Tomdatum)<>'____-__-__'))"
                                sql = sql & " ORDER BY Avtal.Tomdatum DESC;"

                                ' kolla sista avtal
                                rs2 = New ADODB.Recordset
                                rs2.Open(sql, conn, 2, 3)

                                If Not rs2.EOF Then
                                    avtal = avtcoll.GetObjektFromID(rs2.Fields("Avtals-ID").Value)

                                    suppobjekt = True
                                End If

                                ' Stäng recordset
                                rs2.Close()
                                rs2 = Nothing
                            End If
                        End If
                    End If
                Else
                    ' Hämta även 'nyproduktion'
                    titta = True
                    ' With CheckBoxX1 checked, every row uses its own contract if it has one,
                    ' whatever its dates.
                    avtal = Nothing

                    If Not rs.Fields("Avtals-ID").Value Is System.DBNull.Value Then
                        avtal = avtcoll.GetObjektFromID(rs.Fields("Avtals-ID").Value)
                    End If
                End If

                ' Every branch above sets titta to True, so each query row becomes a sheet row.
                ' The branches differ only in which contract, if any, fills the contract columns.
                If titta Then
                    entré = entré + 1
                    a = 64
                    b = 64

                    For Each tmpcol As ColumnHeader In ListViewEx1.Columns
                        fel = False
                        ' Advances to the next letter, so the first column of each row is A.
                        a = a + 1

                        ' Once b has moved past 64, the address gets a leading letter. Example:
                        ' after column Z, b becomes 65 and a returns to 64, so the next column is
                        ' "AA".
                        If b > 64 Then
                            hoadr = Chr(b) & Chr(a)
                        Else
                            hoadr = Chr(a)
                        End If

                        allacells = tmpcol.Tag.ToString
                        ' Index 0 is the field name or keyword. Index 1 is the header text.
                        tempstr = allacells.Split(";")

                        ' Row 1 gets the header text and a light grey fill. It is written again on
                        ' each data row with the same values.
                        rng = xlSheet.Range(hoadr & 1)
                        rng.Value2 = tempstr(1)
                        rng.Interior.Color = RGB(216, 216, 216)

                        ' Each cell has its own Try. A failure leaves that cell empty and the loop
                        ' continues with the next column.
                        Try
                            If tempstr(0) = "Annan aviadress" Then
                                rng = xlSheet.Range(hoadr & entré)

                                ' Without a contract, the cell for this column stays empty.
                                If Not avtal Is Nothing Then
                                    rng.Value2 = avtal.Aviadress
                                End If
                            ElseIf (tempstr(0) = "Verksamhetsinriktning" Or tempstr(0) = "Versamhetsinriktning") And Not avtal Is Nothing Then
                                tabsvar = ""

                                If Not avtal.verksamhet Is Nothing Then
                                    tabsvar = avtal.verksamhet.namn
                                End If

                                rng = xlSheet.Range(hoadr & entré)
                                rng.Value2 = tabsvar
                            ElseIf tempstr(0) = "Hyresgäst bor kvar" Then
                                tabsvar = ""

                                ' Ja only when the row's contract came from the ended-contract
                                ' lookup for a flagged object.
                                If suppobjekt Then
                                    tabsvar = "Ja"
                                End If

                                rng = xlSheet.Range(hoadr & entré)
                                rng.Value2 = tabsvar
                            ElseIf (tempstr(0) = "Stödboende adress" And Not avtal Is Nothing) Then
                                tabsvar = ""

                                If avtal Is Nothing Then GoTo rw

                                ' Reads the Stödboende entry stored for this contract in
                                ' Avtalaviadresser.
                                sql = "SELECT Adress, Referens FROM Avtalaviadresser WHERE [Avtals-ID] = " & avtal.ID & " AND Namn = 'Stödboende';"

                                rs2 = New ADODB.Recordset
                                rs2.Open(sql, conn, 2, 3)

                                If Not rs2.EOF Then
                                    If Not rs2.Fields("Referens").Value Is System.DBNull.Value Then
                                        ' A non-null reference goes on its own line above the
                                        ' address, so the cell shows two lines.
                                        tabsvar = rs2.Fields("Referens").Value & nl
                                    End If

                                    tabsvar = tabsvar & rs2.Fields("Adress").Value
                                End If

                                rs2.Close()
                                rs2 = Nothing

                                rng = xlSheet.Range(hoadr & entré)
                                rng.Value2 = tabsvar
                            ElseIf tempstr(0) = "Referensboende adress" And Not avtal Is Nothing Then
                                tabsvar = ""

                                If Not avtal Is Nothing Then
                                    ' Same lookup as the Stödboende column, but for the
                                    ' Referensboende entry.
                                    sql = "SELECT Adress, Referens FROM Avtalaviadresser WHERE [Avtals-ID] = " & avtal.ID & " AND Namn = 'Referensboende';"

                                    rs2 = New ADODB.Recordset
                                    rs2.Open(sql, conn, 2, 3)

                                    If Not rs2.EOF Then
                                        If Not rs2.Fields("Referens").Value Is System.DBNull.Value Then
                                            tabsvar = rs2.Fields("Referens").Value & nl
                                        End If

                                        tabsvar = tabsvar & rs2.Fields("Adress").Value
                                    End If

                                    rs2.Close()
                                    rs2 = Nothing
                                End If

                                rng = xlSheet.Range(hoadr & entré)
                                rng.Value2 = tabsvar
                            ElseIf tempstr(0) = "Hyresgäster" And Not avtal Is Nothing Then
                                tabsvar = ""

                                For Each currhyresgäst In avtal.Hyresgäster
                                    ' Each tenant is written as name and Personnummer in
                                    ' parentheses, followed by a comma separator. The trailing ",
                                    ' " is cut below, so two tenants give "Name1 (nr1), Name2
                                    ' (nr2)".
                                    tabsvar = tabsvar & currhyresgäst.Namn & " (" & currhyresgäst.Personnummer & "), "
                                Next

                                If tabsvar.Length >= 2 Then
                                    tabsvar = tabsvar.Substring(0, tabsvar.Length - 2)
                                End If

                                rng = xlSheet.Range(hoadr & entré)
                                rng.Value2 = tabsvar
                            ElseIf tempstr(0) = "Total årshyra" And Not avtal Is Nothing Then
                                ' Computed only while totreson is still zero, so a row with both
                                ' rent columns calculates once. A rent that really is zero is
                                ' calculated again.
                                If totreson = 0 Then
                                    For Each curravtrad In avtal.Rader
                                        ' Takes the Belopp of the first contract row that is
                                        ' active today. An open end date counts as active. With no
                                        ' active row the base stays zero.
                                        If curravtrad.From <= Now.ToShortDateString.ToString And (curravtrad.Tom >= Now.ToShortDateString.ToString Or curravtrad.Tom = "____-__-__") Then
                                            totreson = curravtrad.Belopp

                                            Exit For
                                        End If
                                    Next

                                    If Not avtal.index Is Nothing Then
                                        ' The index addition from Räknauttillägg is added to the
                                        ' base amount.
                                        erg = index.Räknauttillägg(avtal.index, "")

                                        totreson = totreson + erg
                                    End If

                                    If Not avtal.procuppr Is Nothing Then
                                        aktfunk = New cyvovel.RentIndexCalculator()

                                        aktfunk.conn = conn

                                        ' The percentage addition is computed for today's date on
                                        ' a separate calculator that gets only the connection.
                                        ergproc = aktfunk.Räknautprocenttillägg(avtal, Now.ToShortDateString)

                                        totreson = totreson + ergproc
                                    End If
                                End If

                                rng = xlSheet.Range(hoadr & entré)
                                ' Adding 0.5 before Fix rounds a positive amount half up. Example:
                                ' 1234.5 becomes 1235 and 1234.4 becomes 1234.
                                rng.Value2 = Fix(totreson + 0.5)
                            ElseIf tempstr(0) = "Total årshyra/m²" And Not avtal Is Nothing Then
                                ' Same calculation as the Total årshyra column. If that column
                                ' already ran for this row, its totreson is reused.
                                If totreson = 0 Then
                                    For Each curravtrad In avtal.Rader
                                        If curravtrad.From <= Now.ToShortDateString.ToString And (curravtrad.Tom >= Now.ToShortDateString.ToString Or curravtrad.Tom = "____-__-__") Then
                                            totreson = curravtrad.Belopp

                                            Exit For
                                        End If
                                    Next

                                    If Not avtal.index Is Nothing Then
                                        erg = index.Räknauttillägg(avtal.index, "")

                                        totreson = totreson + erg
                                    End If

                                    If Not avtal.procuppr Is Nothing Then
                                        aktfunk = New cyvovel.RentIndexCalculator()

                                        aktfunk.conn = conn

                                        ergproc = aktfunk.Räknautprocenttillägg(avtal, Now.ToShortDateString)

                                        totreson = totreson + ergproc
                                    End If
                                End If

                                rng = xlSheet.Range(hoadr & entré)
                                ' The rent is divided by the object's Storlek, then rounded the
                                ' same way. Example: 120000 over 80 gives 1500.
                                rng.Value2 = Fix(totreson / rs.Fields("Storlek").Value + 0.5)
                            ElseIf tempstr(0) = "Första inflyttningsdatum" And Not avtal Is Nothing Then
                                sql = "SELECT Avtal.[Hyresgäst-ID], Avtal.Fromdatum"
                                ' Finds every contract of the first listed tenant. The ascending
                                ' sort puts that tenant's earliest Fromdatum on the first row.
                                sql = sql & " FROM Avtal WHERE (((Avtal.[Hyresgäst-ID])=" & avtal.Hyresgäster(0).HyresgästID & "))"
                                sql = sql & " ORDER BY Avtal.Fromdatum;"

                                rs2 = New ADODB.Recordset
                                rs2.Open(sql, conn, 2, 3)

                                If Not rs2.EOF Then
                                    rng = xlSheet.Range(hoadr & entré)
                                    rng.Value2 = rs2.Fields("Fromdatum").Value
                                Else
                                    rng = xlSheet.Range(hoadr & entré)
                                    rng.Value2 = ""
                                End If

                                ' Stäng recordset
                                rs2.Close()
                                rs2 = Nothing
                            Else
                                ' Any other name is read as a field of the main query. Special
                                ' columns whose contract is Nothing also land here. Their names
                                ' are not query fields, so Fields throws and the catch leaves the
                                ' cell empty.
                                If rs.Fields(tempstr(0)).Value Is System.DBNull.Value Then
                                    rng = xlSheet.Range(hoadr & entré)
                                    rng.Value2 = ""
                                Else
                                    rng = xlSheet.Range(hoadr & entré)
                                    rng.Value2 = rs.Fields(tempstr(0)).Value
                                End If
                            End If
rw:
                        Catch exc As Exception

                        End Try

                        ' After column Z, the next column gets a leading letter (b becomes 65,
                        ' "A") and a restarts before "A".
                        If Chr(a) = "Z" Then
                            b = b + 1
                            a = 64
                        End If
                    Next
                End If

                rs.MoveNext()
            Loop

            rs.Close()
            rs = Nothing

            Me.Cursor = Cursors.Default

            ' xlExcel8 is the Excel 97-2003 .xls format, matching the .xls filter of the save
            ' dialog.
            xlSheet.SaveAs(filnamn, Microsoft.Office.Interop.Excel.XlFileFormat.xlExcel8)
            xlSheet = Nothing

            ' xlWB is cleared after a normal close, so the Finally block closes the workbook
            ' without saving only when the export failed.
            xlWB.Close()
            xlWB = Nothing
            Finally
                If Not xlWB Is Nothing Then xlWB.Close(False)
                xlWB = Nothing
                ' Excel is shut down on both success and failure, so no Excel process is left from
                ' this export.
                xl1.Quit()
                xl1 = Nothing

                Button_Nästa.Enabled = True
                Button_Tillbaka.Enabled = True
                ButtonX1.Enabled = True
                Me.Cursor = Cursors.Default
            End Try

            ' Reached only when the Try finished normally. An exception passes through the Finally
            ' and leaves before this message.
            MsgBox("Excel-filen är skapad." & nl & nl & filnamn, MsgBoxStyle.Information, "Klart")

        ElseIf currpanel Is Panel_Texter Then
            ' The Texter step stores both texts in the program settings and writes them through
            ' the shared connection before returning to the start panel.
            progsetting.webfel_text = TextBoxX3.Text
            progsetting.webfel_felsvar = TextBoxX5.Text
            progsetting.Save(conn)

            Me.Button_Nästa.Tooltip = "Nästa"

            PanelEx3.Visible = True
            Panel_Texter.Visible = False
            Button_Nästa.Enabled = False
            currpanel = PanelEx3
            Button_Tillbaka.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Fills the field list from Exportfält. Each item holds Namn as its text, Beskrivning as a
    ''' sub-item and Fält-ID as its Tag, which the Next handler uses to read the field row again.
    ''' </summary>
    Sub Visafält()
        Dim hyresgäst As String = ""
        Dim citem As ListViewItem
        Dim sql As String = ""
        Dim rs As ADODB.Recordset = Nothing
        Dim tempstr As String = ""

        ' kolla om det inte redan finns lagt i.
        If ListViewEx3.Items.Count = 0 Then
            Me.Cursor = Cursors.WaitCursor

            ListViewEx3.Items.Clear()

            sql = "SELECT * FROM Exportfält;"
            rs = New ADODB.Recordset
            rs.Open(sql, conn, 2, 3)

            While Not rs.EOF
                citem = ListViewEx3.Items.Add(CStr(rs.Fields("Namn").Value))
                citem.Tag = rs.Fields("Fält-ID").Value

                ' A null Beskrivning still gets an empty sub-item, so the description column stays
                ' aligned.
                If Not rs.Fields("Beskrivning").Value Is System.DBNull.Value Then
                    citem.SubItems.Add(CStr(rs.Fields("Beskrivning").Value))
                Else
                    citem.SubItems.Add("")
                End If

                ' Every field starts ticked, so a plain Next exports all of them.
                citem.Checked = True
                rs.MoveNext()
            End While

            ' stäng recordset
            rs.Close()
            rs = Nothing

            Me.Cursor = Cursors.Default
        End If
    End Sub

    ''' <summary>
    ''' Moves one step back. From the field list it returns to the start panel. From the import
    ''' panel it returns to the field list, where the next Next rebuilds the columns.
    ''' </summary>
    Private Sub Button_Tillbaka_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_Tillbaka.Click
        If currpanel Is Panel_export1 Then
            Me.Button_Nästa.Tooltip = "Nästa"

            PanelEx3.Visible = True
            Panel_export1.Visible = False
            currpanel = PanelEx3
            ' The start panel has no earlier step, so Back is disabled there.
            Button_Tillbaka.Enabled = False
            Button_Nästa.Enabled = True
        ElseIf currpanel Is Panel_Import Then
            PanelEx3.Visible = False
            Panel_Import.Visible = False
            currpanel = Panel_export1
            Panel_export1.Visible = True
            Button_Nästa.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Next is enabled only while at least one preview item is ticked.
    ''' </summary>
    Private Sub ListViewEx1_ItemChecked(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemCheckedEventArgs) Handles ListViewEx1.ItemChecked
        Me.Button_Nästa.Enabled = False

        If ListViewEx1.CheckedItems.Count > 0 Then
            Me.Button_Nästa.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Only the start panel is visible after loading. currpanel must match it, or the first Next
    ''' does nothing.
    ''' </summary>
    Private Sub frmFel_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Panel_export1.Visible = False
        Me.Panel_Import.Visible = False
        Me.Panel_Texter.Visible = False
        Me.PanelEx4.Visible = False
        Me.PanelEx3.Visible = True

        Application.EnableVisualStyles()

        currpanel = PanelEx3
    End Sub

    ''' <summary>
    ''' Ticks or unticks every item in ListViewEx2. Each change also raises ListViewEx2_ItemChecked,
    ''' which sets ButtonX2, ButtonX3 and ButtonX8 from the checked count.
    ''' </summary>
    Private Sub CheckBoxX2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxX2.CheckedChanged
        Dim currobjekt As ListViewItem

        Me.ButtonX2.Enabled = False
        Me.ButtonX3.Enabled = False

        For Each currobjekt In Me.ListViewEx2.Items
            currobjekt.Checked = Me.CheckBoxX2.Checked
        Next

        If Me.ListViewEx2.CheckedItems.Count > 0 Then
            Me.ButtonX2.Enabled = True
            Me.ButtonX3.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' The three buttons are enabled together only while at least one item is ticked.
    ''' </summary>
    Private Sub ListViewEx2_ItemChecked(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemCheckedEventArgs) Handles ListViewEx2.ItemChecked
        Me.ButtonX2.Enabled = False
        Me.ButtonX3.Enabled = False
        Me.ButtonX8.Enabled = False

        If Me.ListViewEx2.CheckedItems.Count > 0 Then
            Me.ButtonX2.Enabled = True
            Me.ButtonX3.Enabled = True
            Me.ButtonX8.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Ticks or unticks every field in the field list, which sets which columns the next step
    ''' creates.
    ''' </summary>
    Private Sub CheckBoxX3_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxX3.CheckedChanged

        Dim currobjekt As ListViewItem

        For Each currobjekt In Me.ListViewEx3.Items
            currobjekt.Checked = Me.CheckBoxX3.Checked
        Next
    End Sub

    ''' <summary>
    ''' Fills ListViewEx1 with up to five sample rows, using the columns built in the field step. It
    ''' runs the same query as the export, but with inner joins on Avtal, Uppsägning and
    ''' Förlängning, so only objects whose contract has both related rows appear.
    ''' </summary>
    Private Sub ButtonX4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonX4.Click
        Dim i As Integer = 0
        Dim curravtrad As avtalsrad
        Dim currhyresgäst As hyresgäst
        Dim j As Integer
        Dim tempstr() As String
        Dim sql As String = ""
        Dim avtal As avtal
        Dim nytt_item As ListViewItem
        Dim rs As ADODB.Recordset
        Dim rs2 As ADODB.Recordset
        Dim tabsvar As String = ""
        Dim hx As String = Chr(13) & Chr(10)
        Dim itemtext As String
        Dim totreson As Double = 0
        ' The index calculator gets the connection and settings before the rent columns call
        ' Räknauttillägg.
        Dim index As cyvovel.RentIndexCalculator = New cyvovel.RentIndexCalculator()
        Dim erg As Double
        Dim ergproc As Double
        Dim aktfunk As cyvovel.RentIndexCalculator

        Me.ListViewEx1.Items.Clear()

        'Sätt connection för indexreaktionsfilter och aktuell funktion
        index.conn = conn
        index.progsettings = progsetting

        'Öppna Fastigheter
        sql = "SELECT Fastighetsägare.[Fastighetsägare-ID], Fastighetsägare.Namn AS ÄGNamn, " _
               & "Fastighetsägare.Orgnummer, Fastighetsägare.Adress AS ÄGAdress, " _
               & "Fastighetsägare.Postnr As ÄGPostnr, Fastighetsägare.Ort AS ÄGOrt, " _
               & "Fastighetsägare.Telefon AS ÄGTelefon, Fastighetsägare.Telefax AS ÄGTelefax, " _
               & "Fastighetsägare.epost AS ÄGepost, Fastighetsägare.Mobil AS ÄGMobil, " _
               & "Fastighetsägare.Plusgiro AS ÄGPlusgiro, Fastighetsägare.Bankgiro AS ÄGBankgiro, " _
               & "Fastighetsägare.Bolag, Fastighetsägare.www, " _
               & "Fastigheter.[Fastighets-ID], Fastigheter.Fastighetsnummer, " _
               & "Fastigheter.Fastighetsnamn, " _
               & "Område.[Område-ID], Område.Namn AS OmrNamn, " _
               & "Fastigheter.Bankgiro AS FABankgiro, Fastigheter.Plusgiro AS FAPlusgiro, " _
               & "Externakontakter.Namn AS Ansvarigextern, Användare.Namn AS Ansvarig, " _
               & "Hyresobjekt.[HyresObjekt-ID], Hyresobjekt.Namn AS HONamn, " _
               & "Hyresobjekt.Lghnr, " _
               & "Kategorier.[Kategori-ID], Kategorier.KategoriNamn, " _
               & "HyresobjektTyper.[HyresobjektTyp-ID], HyresobjektTyper.TypNamn, " _
               & "Hyresobjekt.Våning, Hyresobjekt.Storlek, Hyresobjekt.Hyra AS Hyra, " _
               & "FastighetsAdresser.Gata AS HOAdress, " _
               & "FastighetsAdresser.Postnr AS HOPostnr, " _
               & "FastighetsAdresser.Ort AS HOOrt, FastighetsAdresser.Kommun AS HOKommun, " _
               & "Avtal.[Avtals-ID], Avtal.Avtalsnr, Avtal.Avisätt, Avtal.Fromdatum, Avtal.Tomdatum, " _
               & "Uppsägning.[Uppsägnings-ID], Uppsägning.Namn AS UppsNamn, " _
               & "Förlängning.[Förlängnings-ID], Förlängning.Namn AS FörlNamn"

        ' Unlike the export, the last three joins are inner joins, so rental objects without a
        ' contract are left out of the preview.
        sql = sql & " FROM ((((((((((Fastighetsägare INNER JOIN Fastigheter ON Fastighetsägare.[Fastighetsägare-ID] = Fastigheter.[Fastighetsägare-ID]) " _
            & "INNER JOIN Hyresobjekt ON Fastigheter.[Fastighets-ID] = Hyresobjekt.[Fastighets-ID]) " _
            & "LEFT JOIN Användare ON Fastigheter.ansvarig = Användare.[Användar-ID]) " _
            & "LEFT JOIN Externakontakter ON Fastigheter.ansvarigextern = Externakontakter.[Kontakt-ID]) " _
            & "INNER JOIN Kategorier ON Hyresobjekt.[Kategori-ID] = Kategorier.[Kategori-ID]) " _
            & "INNER JOIN HyresobjektTyper ON Hyresobjekt.[HyresobjektTyp-ID] = HyresobjektTyper.[HyresobjektTyp-ID]) " _
            & "INNER JOIN FastighetsAdresser ON Hyresobjekt.[Adress-ID] = FastighetsAdresser.[Adress-ID]) " _
            & "LEFT JOIN Område ON Fastigheter.[Område-ID] = Område.[Område-ID]) " _
            & "INNER JOIN Avtal ON Hyresobjekt.[HyresObjekt-ID] = Avtal.[Hyresobjekt-ID]) " _
            & "INNER JOIN Uppsägning ON Avtal.[UppsägningsTid-ID] = Uppsägning.[Uppsägnings-ID]) " _
            & "INNER JOIN Förlängning ON Avtal.[FörlängningsTid-ID] = Förlängning.[Förlängnings-ID]"

        sql = sql & " ORDER BY Fastighetsägare.Namn, Fastigheter.Fastighetsnummer, Fastigheter.Fastighetsnamn, Hyresobjekt.Namn, Avtal.Fromdatum DESC;"

        rs = New ADODB.Recordset
        rs.Open(sql, conn, 2, 3)

        While Not rs.EOF
            totreson = 0
            avtal = Nothing

            ' The Avtals-ID null check is kept, but the inner join means each row here has a
            ' contract ID.
            If Not rs.Fields("Avtals-ID").Value Is System.DBNull.Value Then
                avtal = avtcoll.GetObjektFromID(rs.Fields("Avtals-ID").Value)
            End If

            nytt_item = New ListViewItem

            ' j marks whether the first column is done. That column fills the item's Text, and
            ' each later column adds a sub-item in column order.
            j = 0
            ' The Try wraps the whole column loop, so one failing special column ends that row. The item
            ' is still added, with the columns filled so far.
            Try
                For Each colhead As ColumnHeader In Me.ListViewEx1.Columns
                    itemtext = colhead.Tag.ToString()
                    tempstr = itemtext.Split(";")

                    If j = 0 Then
                        ' The first column is always read as a plain query field. A special
                        ' keyword here throws, and the outer catch ends this row with only the
                        ' columns filled so far.
                        nytt_item.Text = rs.Fields(tempstr(0)).Value
                        j = 1
                    ElseIf tempstr(0) = "Annan aviadress" And Not avtal Is Nothing Then
                        If Not avtal Is Nothing Then
                            nytt_item.SubItems.Add(avtal.Aviadress)
                        End If
                    ElseIf tempstr(0) = "Verksamhetsinriktning" And Not avtal Is Nothing Then
                        tabsvar = ""

                        ' Unlike the export, the business name is read with a join on Verksamhet,
                        ' and only this one spelling of the keyword is recognised.
                        sql = "SELECT Avtal.[Avtals-ID], Verksamhet.Namn"
                        sql = sql & " FROM Avtal INNER JOIN Verksamhet ON Avtal.[Verksamhet-ID] = Verksamhet.[Verksamhet-ID]"
                        sql = sql & " WHERE (((Avtal.[Avtals-ID])=" & avtal.ID & "));"

                        rs2 = New ADODB.Recordset
                        rs2.Open(sql, conn, 2, 3)

                        If Not rs2.EOF Then
                            If Not rs2.Fields("Namn").Value Is System.DBNull.Value Then
                                tabsvar = rs2.Fields("Namn").Value
                            End If
                        End If

                        rs2.Close()
                        rs2 = Nothing

                        nytt_item.SubItems.Add(tabsvar)
                    ElseIf tempstr(0) = "Stödboende adress" And Not avtal Is Nothing Then
                        tabsvar = ""

                        ' A non-null reference goes on its own line above the Stödboende address,
                        ' as in the export.
                        sql = "SELECT Adress, Referens FROM Avtalaviadresser WHERE [Avtals-ID] = " & avtal.ID & " AND Namn = 'Stödboende';"

                        rs2 = New ADODB.Recordset
                        rs2.Open(sql, conn, 2, 3)

                        If Not rs2.EOF Then
                            If Not rs2.Fields("Referens").Value Is System.DBNull.Value Then
                                tabsvar = rs2.Fields("Referens").Value & hx
                            End If

                            tabsvar = tabsvar & rs2.Fields("Adress").Value
                        End If

                        rs2.Close()
                        rs2 = Nothing

                        nytt_item.SubItems.Add(tabsvar)
                    ElseIf tempstr(0) = "Referensboende adress" And Not avtal Is Nothing Then
                        tabsvar = ""

                        ' Same lookup for the Referensboende entry.
                        sql = "SELECT Adress, Referens FROM Avtalaviadresser WHERE [Avtals-ID] = " & avtal.ID & " AND Namn = 'Referensboende';"

                        rs2 = New ADODB.Recordset
                        rs2.Open(sql, conn, 2, 3)

                        If Not rs2.EOF Then
                            If Not rs2.Fields("Referens").Value Is System.DBNull.Value Then
                                tabsvar = rs2.Fields("Referens").Value & hx
                            End If

                            tabsvar = tabsvar & rs2.Fields("Adress").Value
                        End If

                        rs2.Close()
                        rs2 = Nothing

                        nytt_item.SubItems.Add(tabsvar)
                    ElseIf tempstr(0) = "Hyresgäster" And Not avtal Is Nothing Then
                        tabsvar = ""

                        For Each currhyresgäst In avtal.Hyresgäster
                            ' Only names are listed here, without Personnummer. The trailing ", "
                            ' is removed below.
                            tabsvar = tabsvar & currhyresgäst.Namn & ", "
                        Next

                        If tabsvar.Length >= 2 Then
                            tabsvar = tabsvar.Substring(0, tabsvar.Length - 2)
                        End If

                        nytt_item.SubItems.Add(tabsvar)
                    ElseIf tempstr(0) = "Total årshyra" And Not avtal Is Nothing Then
                        ' Same rent calculation as the export: the active contract row's Belopp
                        ' plus the index and percentage additions, computed once per row while
                        ' totreson is zero.
                        If totreson = 0 Then
                            For Each curravtrad In avtal.Rader
                                If curravtrad.From <= Now.ToShortDateString.ToString And (curravtrad.Tom >= Now.ToShortDateString.ToString Or curravtrad.Tom = "____-__-__") Then
                                    totreson = curravtrad.Belopp

                                    Exit For
                                End If
                            Next

                            If Not avtal.index Is Nothing Then
                                erg = index.Räknauttillägg(avtal.index, "")

                                totreson = totreson + erg
                            End If

                            If Not avtal.procuppr Is Nothing Then
                                aktfunk = New cyvovel.RentIndexCalculator()

                                aktfunk.conn = conn

                                ergproc = aktfunk.Räknautprocenttillägg(avtal, Now.ToShortDateString)

                                totreson = totreson + ergproc
                            End If
                        End If

                        ' Rounded half up by adding 0.5 before Fix. The number goes into the
                        ' sub-item as text.
                        nytt_item.SubItems.Add(Fix(totreson + 0.5))
                    ElseIf tempstr(0) = "Total årshyra/m²" And Not avtal Is Nothing Then
                        ' Reuses totreson when the Total årshyra column already ran for this row.
                        If totreson = 0 Then
                            For Each curravtrad In avtal.Rader
                                If curravtrad.From <= Now.ToShortDateString.ToString And (curravtrad.Tom >= Now.ToShortDateString.ToString Or curravtrad.Tom = "____-__-__") Then
                                    totreson = curravtrad.Belopp

                                    Exit For
                                End If
                            Next

                            If Not avtal.index Is Nothing Then
                                erg = index.Räknauttillägg(avtal.index, "")

                                totreson = totreson + erg
                            End If

                            If Not avtal.procuppr Is Nothing Then
                                aktfunk = New cyvovel.RentIndexCalculator()

                                aktfunk.conn = conn

                                ergproc = aktfunk.Räknautprocenttillägg(avtal, Now.ToShortDateString)

                                totreson = totreson + ergproc
                            End If
                        End If

                        ' Annual rent divided by Storlek, rounded the same way.
                        nytt_item.SubItems.Add(Fix(totreson / rs.Fields("Storlek").Value + 0.5))
                    ElseIf tempstr(0) = "Första inflyttningsdatum" And Not avtal Is Nothing Then
                        sql = "SELECT Avtal.[Hyresgäst-ID], Avtal.Fromdatum"
                        ' Earliest Fromdatum across all contracts of the contract's first tenant.
                        ' An empty sub-item is added when none is found.
                        sql = sql & " FROM Avtal WHERE (((Avtal.[Hyresgäst-ID])=" & avtal.Hyresgäster(0).HyresgästID & "))"
                        sql = sql & " ORDER BY Avtal.Fromdatum;"

                        rs2 = New ADODB.Recordset
                        rs2.Open(sql, conn, 2, 3)

                        If Not rs2.EOF Then

                            nytt_item.SubItems.Add(rs2.Fields("Fromdatum").Value)
                        Else
                            nytt_item.SubItems.Add("")
                        End If

                        ' Stäng recordset
                        rs2.Close()
                        rs2 = Nothing
                    Else
                        Try
                            ' A column name missing from the query lands in the catch, which adds
                            ' an empty cell so later sub-items stay under their headers.
                            If rs.Fields(tempstr(0)).Value Is System.DBNull.Value Then
                                nytt_item.SubItems.Add("")
                            Else
                                nytt_item.SubItems.Add(rs.Fields(tempstr(0)).Value)
                            End If
                        Catch exc As Exception
                            ' No such column in the query. An empty cell keeps the row aligned.
                            nytt_item.SubItems.Add("")
                        End Try
                    End If
                Next
            Catch ex As Exception
            End Try

            ' Counts rows added, including rows cut short by the outer catch.
            i = i + 1

            ListViewEx1.Items.Add(nytt_item)

            ' The preview stops after five items. The recordset is still closed after the loop.
            If i >= 5 Then
                Exit While
            End If

            rs.MoveNext()
        End While

        rs.Close()
        rs = Nothing
    End Sub

    Private Sub ButtonX5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonX5.Click
        ' The .xls filter matches the xlExcel8 format used when the export saves.
        SaveFileDialog1.Filter = "Excel dokument *.xls|*.xls"
        SaveFileDialog1.Title = "Spara export som"
        ' The dialog opens in the folder stored as databaspath in the program settings.
        SaveFileDialog1.InitialDirectory = progsetting.databaspath

        If SaveFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            TextBoxX1.Text = SaveFileDialog1.FileName

            ' A non-blank file name enables Next, so the export step can run.
            If TextBoxX1.Text.Trim <> "" Then
                Button_Nästa.Enabled = True
            End If
        End If
    End Sub
End Class
