' Fills the ExportFält table with a fixed catalogue of exportable fields, one row per field, each
' tagged with the group it belongs to. The Boolean argument picks the path. When it is False, each
' statement runs directly on connobj.Execute. When it is True, each statement goes through
' UtförSQLUttryck. Both paths insert the same 41 base rows in the same order, followed by extra
' Avtal rows that are added only for one particular company setting.
Imports System.Data.SqlClient
Imports System.Math

Partial Public Class LäsDatabas
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Seeds the export-field catalogue with literal INSERT statements, one statement per call, in
    ''' a fixed order of groups: Fastighetsägare (13 rows), Fastighet (7), Hyresobjekt (11), Avtal
    ''' (10), then the company-specific Avtal rows. The method does not check whether rows already
    ''' exist, so a second call sends every INSERT again. The local variables declared at the top
    ''' are not read by any statement below; the work is only the sequence of Execute or
    ''' UtförSQLUttryck calls.
    ''' </summary>
    Private Sub FylliExportfält(ByVal Sql As Boolean)
        Dim sSQLSträng As String = "", rs2 As ADODB.Recordset = Nothing
        Dim dr As SqlDataReader
        Dim sTmp As String = "", sTmp2 As String = ""

        ' Sql = False sends the statements through connobj, and Sql = True routes them through
        ' UtförSQLUttryck. Any change to the list has to be made in both branches, because each
        ' branch spells out its own copy of every statement. The two copies match row for row
        ' except for the company-specific block at the end.
        If Not Sql Then
            ' Each row sets Uppslagstabell and Grupp to the same value and leaves Beskrivning
            ' blank. Namn holds the text shown for the field, and Fältnamn holds the field name
            ' used for it. Namn can repeat across groups, but Fältnamn does not repeat anywhere in
            ' either branch. For example, Namn 'Adress' appears twice, with Fältnamn 'ÄGAdress'
            ' here and 'HOAdress' under Hyresobjekt. A new row should keep Fältnamn distinct in
            ' the same way.
            connobj.Execute("INSERT INTO ExportFält ([Uppslagstabell], [Namn], [Fältnamn], [Grupp], [Beskrivning]) VALUES ('Fastighetsägare', 'Fastighetsägare', 'ÄGnamn', 'Fastighetsägare', '')")
            connobj.Execute("INSERT INTO ExportFält ([Uppslagstabell], [Namn], [Fältnamn], [Grupp], [Beskrivning]) VALUES ('Fastighetsägare', 'Organisationsnummer', 'Orgnummer', 'Fastighetsägare', '')")
            connobj.Execute("INSERT INTO ExportFält ([Uppslagstabell], [Namn], [Fältnamn], [Grupp], [Beskrivning]) VALUES ('Fastighetsägare', 'Adress', 'ÄGAdress', 'Fastighetsägare', '')")
            connobj.Execute("INSERT INTO ExportFält ([Uppslagstabell], [Namn], [Fältnamn], [Grupp], [Beskrivning]) VALUES ('Fastighetsägare', 'Postnr', 'ÄGPostnr', 'Fastighetsägare', '')")
            connobj.Execute("INSERT INTO ExportFält ([Uppslagstabell], [Namn], [Fältnamn], [Grupp], [Beskrivning]) VALUES ('Fastighetsägare', 'Ort', 'ÄGOrt', 'Fastighetsägare', '')")
            connobj.Execute("INSERT INTO ExportFält ([Uppslagstabell], [Namn], [Fältnamn], [Grupp], [Beskrivning]) VALUES ('Fastighetsägare', 'Telefon', 'ÄGTelefon', 'Fastighetsägare', '')")
            connobj.Execute("INSERT INTO ExportFält ([Uppslagstabell], [Namn], [Fältnamn], [Grupp], [Beskrivning]) VALUES ('Fastighetsägare', 'Telefax', 'ÄGTelefax', 'Fastighetsägare', '')")
            connobj.Execute("INSERT INTO ExportFält ([Uppslagstabell], [Namn], [Fältnamn], [Grupp], [Beskrivning]) VALUES ('Fastighetsägare', 'e-post', 'ÄGepost', 'Fastighetsägare', '')")
            connobj.Execute("INSERT INTO ExportFält ([Uppslagstabell], [Namn], [Fältnamn], [Grupp], [Beskrivning]) VALUES ('Fastighetsägare', 'Mobil', 'ÄGMobil', 'Fastighetsägare', '')")
            connobj.Execute("INSERT INTO ExportFält ([Uppslagstabell], [Namn], [Fältnamn], [Grupp], [Beskrivning]) VALUES ('Fastighetsägare', 'Plusgiro', 'ÄGPlusgiro', 'Fastighetsägare', '')")
            connobj.Execute("INSERT INTO ExportFält ([Uppslagstabell], [Namn], [Fältnamn], [Grupp], [Beskrivning]) VALUES ('Fastighetsägare', 'Bankgiro', 'ÄGBankgiro', 'Fastighetsägare', '')")
            ' Not every owner field uses the ÄG prefix. 'Organisationsnummer' maps to 'Orgnummer',
            ' 'Bolag' maps to itself, and 'URL' maps to 'www'. The field names therefore cannot be
            ' derived from the labels by a rule and must be copied exactly.
            connobj.Execute("INSERT INTO ExportFält ([Uppslagstabell], [Namn], [Fältnamn], [Grupp], [Beskrivning]) VALUES ('Fastighetsägare', 'Bolag', 'Bolag', 'Fastighetsägare', '')")
            connobj.Execute("INSERT INTO ExportFält ([Uppslagstabell], [Namn], [Fältnamn], [Grupp], [Beskrivning]) VALUES ('Fastighetsägare', 'URL', 'www', 'Fastighetsägare', '')")
            ' The Fastighet group reuses the labels 'Bankgiro' and 'Plusgiro' from the owner
            ' group. Here they map to FA-prefixed field names, so ÄGBankgiro and FABankgiro stay
            ' separate. The two 'Tekniskt ansvarig' rows are told apart only by the text in
            ' parentheses, and they map to 'ansvarigextern' and 'ansvarig'.
            connobj.Execute("INSERT INTO ExportFält ([Uppslagstabell], [Namn], [Fältnamn], [Grupp], [Beskrivning]) VALUES ('Fastighet', 'Fastighetsnummer', 'Fastighetsnummer', 'Fastighet', '')")
            connobj.Execute("INSERT INTO ExportFält ([Uppslagstabell], [Namn], [Fältnamn], [Grupp], [Beskrivning]) VALUES ('Fastighet', 'Fastighetsnamn', 'Fastighetsnamn', 'Fastighet', '')")
            connobj.Execute("INSERT INTO ExportFält ([Uppslagstabell], [Namn], [Fältnamn], [Grupp], [Beskrivning]) VALUES ('Fastighet', 'Område', 'OmrNamn', 'Fastighet', '')")
            connobj.Execute("INSERT INTO ExportFält ([Uppslagstabell], [Namn], [Fältnamn], [Grupp], [Beskrivning]) VALUES ('Fastighet', 'Bankgiro', 'FABankgiro', 'Fastighet', '')")
            connobj.Execute("INSERT INTO ExportFält ([Uppslagstabell], [Namn], [Fältnamn], [Grupp], [Beskrivning]) VALUES ('Fastighet', 'Plusgiro', 'FAPlusgiro', 'Fastighet', '')")
            connobj.Execute("INSERT INTO ExportFält ([Uppslagstabell], [Namn], [Fältnamn], [Grupp], [Beskrivning]) VALUES ('Fastighet', 'Tekniskt ansvarig (Extern)', 'ansvarigextern', 'Fastighet', '')")
            connobj.Execute("INSERT INTO ExportFält ([Uppslagstabell], [Namn], [Fältnamn], [Grupp], [Beskrivning]) VALUES ('Fastighet', 'Tekniskt ansvarig (Användare)', 'ansvarig', 'Fastighet', '')")
            ' Hyresobjekt rows follow the same pattern as the other groups. Where a label also
            ' appears under the owner group, the field name gets an HO prefix: 'Adress', 'Postnr'
            ' and 'Ort' become HOAdress, HOPostnr and HOOrt. Other labels map to names that differ
            ' from them, such as 'Bashyra' to 'Hyra' and 'Kategori' to 'KategoriNamn'.
            connobj.Execute("INSERT INTO ExportFält ([Uppslagstabell], [Namn], [Fältnamn], [Grupp], [Beskrivning]) VALUES ('Hyresobjekt', 'Hyresobjekt', 'HONamn', 'Hyresobjekt', '')")
            connobj.Execute("INSERT INTO ExportFält ([Uppslagstabell], [Namn], [Fältnamn], [Grupp], [Beskrivning]) VALUES ('Hyresobjekt', 'Lghnr', 'Lghnr', 'Hyresobjekt', '')")
            connobj.Execute("INSERT INTO ExportFält ([Uppslagstabell], [Namn], [Fältnamn], [Grupp], [Beskrivning]) VALUES ('Hyresobjekt', 'Kategori', 'KategoriNamn', 'Hyresobjekt', '')")
            connobj.Execute("INSERT INTO ExportFält ([Uppslagstabell], [Namn], [Fältnamn], [Grupp], [Beskrivning]) VALUES ('Hyresobjekt', 'Typ', 'TypNamn', 'Hyresobjekt', '')")
            connobj.Execute("INSERT INTO ExportFält ([Uppslagstabell], [Namn], [Fältnamn], [Grupp], [Beskrivning]) VALUES ('Hyresobjekt', 'Våning', 'Våning', 'Hyresobjekt', '')")
            connobj.Execute("INSERT INTO ExportFält ([Uppslagstabell], [Namn], [Fältnamn], [Grupp], [Beskrivning]) VALUES ('Hyresobjekt', 'Storlek', 'Storlek', 'Hyresobjekt', '')")
            connobj.Execute("INSERT INTO ExportFält ([Uppslagstabell], [Namn], [Fältnamn], [Grupp], [Beskrivning]) VALUES ('Hyresobjekt', 'Bashyra', 'Hyra', 'Hyresobjekt', '')")
            connobj.Execute("INSERT INTO ExportFält ([Uppslagstabell], [Namn], [Fältnamn], [Grupp], [Beskrivning]) VALUES ('Hyresobjekt', 'Adress', 'HOAdress', 'Hyresobjekt', '')")
            connobj.Execute("INSERT INTO ExportFält ([Uppslagstabell], [Namn], [Fältnamn], [Grupp], [Beskrivning]) VALUES ('Hyresobjekt', 'Postnr', 'HOPostnr', 'Hyresobjekt', '')")
            connobj.Execute("INSERT INTO ExportFält ([Uppslagstabell], [Namn], [Fältnamn], [Grupp], [Beskrivning]) VALUES ('Hyresobjekt', 'Ort', 'HOOrt', 'Hyresobjekt', '')")
            connobj.Execute("INSERT INTO ExportFält ([Uppslagstabell], [Namn], [Fältnamn], [Grupp], [Beskrivning]) VALUES ('Hyresobjekt', 'Kommun', 'HOKommun', 'Hyresobjekt', '')")
            ' The Avtal group uses three styles of field name. Some labels map to short names,
            ' such as 'Aviseringsintervall' to 'Avisätt' and 'Avtal fr.o.m.' to 'Fromdatum'. From
            ' 'Annan aviadress' onward, several rows use exactly the same text for Namn and
            ' Fältnamn, including spaces.
            connobj.Execute("INSERT INTO ExportFält ([Uppslagstabell], [Namn], [Fältnamn], [Grupp], [Beskrivning]) VALUES ('Avtal', 'Avtalsnr', 'Avtalsnr', 'Avtal', '')")
            connobj.Execute("INSERT INTO ExportFält ([Uppslagstabell], [Namn], [Fältnamn], [Grupp], [Beskrivning]) VALUES ('Avtal', 'Aviseringsintervall', 'Avisätt', 'Avtal', '')")
            connobj.Execute("INSERT INTO ExportFält ([Uppslagstabell], [Namn], [Fältnamn], [Grupp], [Beskrivning]) VALUES ('Avtal', 'Avtal fr.o.m.', 'Fromdatum', 'Avtal', '')")
            connobj.Execute("INSERT INTO ExportFält ([Uppslagstabell], [Namn], [Fältnamn], [Grupp], [Beskrivning]) VALUES ('Avtal', 'Avtal t.o.m.', 'Tomdatum', 'Avtal', '')")
            connobj.Execute("INSERT INTO ExportFält ([Uppslagstabell], [Namn], [Fältnamn], [Grupp], [Beskrivning]) VALUES ('Avtal', 'Annan aviadress', 'Annan aviadress', 'Avtal', '')")
            connobj.Execute("INSERT INTO ExportFält ([Uppslagstabell], [Namn], [Fältnamn], [Grupp], [Beskrivning]) VALUES ('Avtal', 'Uppsägningstid', 'UppsNamn', 'Avtal', '')")
            connobj.Execute("INSERT INTO ExportFält ([Uppslagstabell], [Namn], [Fältnamn], [Grupp], [Beskrivning]) VALUES ('Avtal', 'Förlängningstid', 'FörlNamn', 'Avtal', '')")
            connobj.Execute("INSERT INTO ExportFält ([Uppslagstabell], [Namn], [Fältnamn], [Grupp], [Beskrivning]) VALUES ('Avtal', 'Hyresgäster', 'Hyresgäster', 'Avtal', '')")
            ' These two rows differ only by the '/m²' suffix, and that suffix appears in both Namn
            ' and Fältnamn. The superscript character and the slash are stored as part of the
            ' field name, so any code that looks the field up must use the identical text.
            connobj.Execute("INSERT INTO ExportFält ([Uppslagstabell], [Namn], [Fältnamn], [Grupp], [Beskrivning]) VALUES ('Avtal', 'Total årshyra', 'Total årshyra', 'Avtal', '')")
            connobj.Execute("INSERT INTO ExportFält ([Uppslagstabell], [Namn], [Fältnamn], [Grupp], [Beskrivning]) VALUES ('Avtal', 'Total årshyra/m²', 'Total årshyra/m²', 'Avtal', '')")
            ' The extra rows are inserted only when progsetting.company equals this exact literal.
            ' For any other value, the catalogue ends with the ten base Avtal rows. In this branch
            ' the block adds two rows.
            If progsetting.company = "Exempelbolaget Boende AB" Then
                ' The conditional rows use the same column layout as the base rows, with Avtal as
                ' both Uppslagstabell and Grupp. Like the last base Avtal rows, their Namn and
                ' Fältnamn are the same text.
                connobj.Execute("INSERT INTO ExportFält ([Uppslagstabell], [Namn], [Fältnamn], [Grupp], [Beskrivning]) VALUES ('Avtal', 'Stödboende adress', 'Stödboende adress', 'Avtal', '')")
                connobj.Execute("INSERT INTO ExportFält ([Uppslagstabell], [Namn], [Fältnamn], [Grupp], [Beskrivning]) VALUES ('Avtal', 'Referensboende adress', 'Referensboende adress', 'Avtal', '')")

            End If
        Else
            ' The same 41 base rows are issued again, this time through UtförSQLUttryck. Values,
            ' order and grouping match the connobj branch line for line. Any edit to a base row
            ' here must be mirrored above to keep the two paths in step.
            UtförSQLUttryck("INSERT INTO ExportFält ([Uppslagstabell], [Namn], [Fältnamn], [Grupp], [Beskrivning]) VALUES ('Fastighetsägare', 'Fastighetsägare', 'ÄGnamn', 'Fastighetsägare', '')")
            UtförSQLUttryck("INSERT INTO ExportFält ([Uppslagstabell], [Namn], [Fältnamn], [Grupp], [Beskrivning]) VALUES ('Fastighetsägare', 'Organisationsnummer', 'Orgnummer', 'Fastighetsägare', '')")
            UtförSQLUttryck("INSERT INTO ExportFält ([Uppslagstabell], [Namn], [Fältnamn], [Grupp], [Beskrivning]) VALUES ('Fastighetsägare', 'Adress', 'ÄGAdress', 'Fastighetsägare', '')")
            UtförSQLUttryck("INSERT INTO ExportFält ([Uppslagstabell], [Namn], [Fältnamn], [Grupp], [Beskrivning]) VALUES ('Fastighetsägare', 'Postnr', 'ÄGPostnr', 'Fastighetsägare', '')")
            UtförSQLUttryck("INSERT INTO ExportFält ([Uppslagstabell], [Namn], [Fältnamn], [Grupp], [Beskrivning]) VALUES ('Fastighetsägare', 'Ort', 'ÄGOrt', 'Fastighetsägare', '')")
            UtförSQLUttryck("INSERT INTO ExportFält ([Uppslagstabell], [Namn], [Fältnamn], [Grupp], [Beskrivning]) VALUES ('Fastighetsägare', 'Telefon', 'ÄGTelefon', 'Fastighetsägare', '')")
            UtförSQLUttryck("INSERT INTO ExportFält ([Uppslagstabell], [Namn], [Fältnamn], [Grupp], [Beskrivning]) VALUES ('Fastighetsägare', 'Telefax', 'ÄGTelefax', 'Fastighetsägare', '')")
            UtförSQLUttryck("INSERT INTO ExportFält ([Uppslagstabell], [Namn], [Fältnamn], [Grupp], [Beskrivning]) VALUES ('Fastighetsägare', 'e-post', 'ÄGepost', 'Fastighetsägare', '')")
            UtförSQLUttryck("INSERT INTO ExportFält ([Uppslagstabell], [Namn], [Fältnamn], [Grupp], [Beskrivning]) VALUES ('Fastighetsägare', 'Mobil', 'ÄGMobil', 'Fastighetsägare', '')")
            UtförSQLUttryck("INSERT INTO ExportFält ([Uppslagstabell], [Namn], [Fältnamn], [Grupp], [Beskrivning]) VALUES ('Fastighetsägare', 'Plusgiro', 'ÄGPlusgiro', 'Fastighetsägare', '')")
            UtförSQLUttryck("INSERT INTO ExportFält ([Uppslagstabell], [Namn], [Fältnamn], [Grupp], [Beskrivning]) VALUES ('Fastighetsägare', 'Bankgiro', 'ÄGBankgiro', 'Fastighetsägare', '')")
            UtförSQLUttryck("INSERT INTO ExportFält ([Uppslagstabell], [Namn], [Fältnamn], [Grupp], [Beskrivning]) VALUES ('Fastighetsägare', 'Bolag', 'Bolag', 'Fastighetsägare', '')")
            UtförSQLUttryck("INSERT INTO ExportFält ([Uppslagstabell], [Namn], [Fältnamn], [Grupp], [Beskrivning]) VALUES ('Fastighetsägare', 'URL', 'www', 'Fastighetsägare', '')")
            ' The Fastighet rows in this branch match the connobj branch, including the
            ' FA-prefixed giro fields and the two 'Tekniskt ansvarig' variants.
            UtförSQLUttryck("INSERT INTO ExportFält ([Uppslagstabell], [Namn], [Fältnamn], [Grupp], [Beskrivning]) VALUES ('Fastighet', 'Fastighetsnummer', 'Fastighetsnummer', 'Fastighet', '')")
            UtförSQLUttryck("INSERT INTO ExportFält ([Uppslagstabell], [Namn], [Fältnamn], [Grupp], [Beskrivning]) VALUES ('Fastighet', 'Fastighetsnamn', 'Fastighetsnamn', 'Fastighet', '')")
            UtförSQLUttryck("INSERT INTO ExportFält ([Uppslagstabell], [Namn], [Fältnamn], [Grupp], [Beskrivning]) VALUES ('Fastighet', 'Område', 'OmrNamn', 'Fastighet', '')")
            UtförSQLUttryck("INSERT INTO ExportFält ([Uppslagstabell], [Namn], [Fältnamn], [Grupp], [Beskrivning]) VALUES ('Fastighet', 'Bankgiro', 'FABankgiro', 'Fastighet', '')")
            UtförSQLUttryck("INSERT INTO ExportFält ([Uppslagstabell], [Namn], [Fältnamn], [Grupp], [Beskrivning]) VALUES ('Fastighet', 'Plusgiro', 'FAPlusgiro', 'Fastighet', '')")
            UtförSQLUttryck("INSERT INTO ExportFält ([Uppslagstabell], [Namn], [Fältnamn], [Grupp], [Beskrivning]) VALUES ('Fastighet', 'Tekniskt ansvarig (Extern)', 'ansvarigextern', 'Fastighet', '')")
            UtförSQLUttryck("INSERT INTO ExportFält ([Uppslagstabell], [Namn], [Fältnamn], [Grupp], [Beskrivning]) VALUES ('Fastighet', 'Tekniskt ansvarig (Användare)', 'ansvarig', 'Fastighet', '')")
            ' The Hyresobjekt rows here have the same labels, field names and order as the connobj
            ' branch, including the HO-prefixed address fields.
            UtförSQLUttryck("INSERT INTO ExportFält ([Uppslagstabell], [Namn], [Fältnamn], [Grupp], [Beskrivning]) VALUES ('Hyresobjekt', 'Hyresobjekt', 'HONamn', 'Hyresobjekt', '')")
            UtförSQLUttryck("INSERT INTO ExportFält ([Uppslagstabell], [Namn], [Fältnamn], [Grupp], [Beskrivning]) VALUES ('Hyresobjekt', 'Lghnr', 'Lghnr', 'Hyresobjekt', '')")
            UtförSQLUttryck("INSERT INTO ExportFält ([Uppslagstabell], [Namn], [Fältnamn], [Grupp], [Beskrivning]) VALUES ('Hyresobjekt', 'Kategori', 'KategoriNamn', 'Hyresobjekt', '')")
            UtförSQLUttryck("INSERT INTO ExportFält ([Uppslagstabell], [Namn], [Fältnamn], [Grupp], [Beskrivning]) VALUES ('Hyresobjekt', 'Typ', 'TypNamn', 'Hyresobjekt', '')")
            UtförSQLUttryck("INSERT INTO ExportFält ([Uppslagstabell], [Namn], [Fältnamn], [Grupp], [Beskrivning]) VALUES ('Hyresobjekt', 'Våning', 'Våning', 'Hyresobjekt', '')")
            UtförSQLUttryck("INSERT INTO ExportFält ([Uppslagstabell], [Namn], [Fältnamn], [Grupp], [Beskrivning]) VALUES ('Hyresobjekt', 'Storlek', 'Storlek', 'Hyresobjekt', '')")
            UtförSQLUttryck("INSERT INTO ExportFält ([Uppslagstabell], [Namn], [Fältnamn], [Grupp], [Beskrivning]) VALUES ('Hyresobjekt', 'Bashyra', 'Hyra', 'Hyresobjekt', '')")
            UtförSQLUttryck("INSERT INTO ExportFält ([Uppslagstabell], [Namn], [Fältnamn], [Grupp], [Beskrivning]) VALUES ('Hyresobjekt', 'Adress', 'HOAdress', 'Hyresobjekt', '')")
            UtförSQLUttryck("INSERT INTO ExportFält ([Uppslagstabell], [Namn], [Fältnamn], [Grupp], [Beskrivning]) VALUES ('Hyresobjekt', 'Postnr', 'HOPostnr', 'Hyresobjekt', '')")
            UtförSQLUttryck("INSERT INTO ExportFält ([Uppslagstabell], [Namn], [Fältnamn], [Grupp], [Beskrivning]) VALUES ('Hyresobjekt', 'Ort', 'HOOrt', 'Hyresobjekt', '')")
            UtförSQLUttryck("INSERT INTO ExportFält ([Uppslagstabell], [Namn], [Fältnamn], [Grupp], [Beskrivning]) VALUES ('Hyresobjekt', 'Kommun', 'HOKommun', 'Hyresobjekt', '')")
            ' The Avtal base rows here match the connobj branch, ending with the two 'Total
            ' årshyra' rows before the company check.
            UtförSQLUttryck("INSERT INTO ExportFält ([Uppslagstabell], [Namn], [Fältnamn], [Grupp], [Beskrivning]) VALUES ('Avtal', 'Avtalsnr', 'Avtalsnr', 'Avtal', '')")
            UtförSQLUttryck("INSERT INTO ExportFält ([Uppslagstabell], [Namn], [Fältnamn], [Grupp], [Beskrivning]) VALUES ('Avtal', 'Aviseringsintervall', 'Avisätt', 'Avtal', '')")
            UtförSQLUttryck("INSERT INTO ExportFält ([Uppslagstabell], [Namn], [Fältnamn], [Grupp], [Beskrivning]) VALUES ('Avtal', 'Avtal fr.o.m.', 'Fromdatum', 'Avtal', '')")
            UtförSQLUttryck("INSERT INTO ExportFält ([Uppslagstabell], [Namn], [Fältnamn], [Grupp], [Beskrivning]) VALUES ('Avtal', 'Avtal t.o.m.', 'Tomdatum', 'Avtal', '')")
            UtförSQLUttryck("INSERT INTO ExportFält ([Uppslagstabell], [Namn], [Fältnamn], [Grupp], [Beskrivning]) VALUES ('Avtal', 'Annan aviadress', 'Annan aviadress', 'Avtal', '')")
            UtförSQLUttryck("INSERT INTO ExportFält ([Uppslagstabell], [Namn], [Fältnamn], [Grupp], [Beskrivning]) VALUES ('Avtal', 'Uppsägningstid', 'UppsNamn', 'Avtal', '')")
            UtförSQLUttryck("INSERT INTO ExportFält ([Uppslagstabell], [Namn], [Fältnamn], [Grupp], [Beskrivning]) VALUES ('Avtal', 'Förlängningstid', 'FörlNamn', 'Avtal', '')")
            UtförSQLUttryck("INSERT INTO ExportFält ([Uppslagstabell], [Namn], [Fältnamn], [Grupp], [Beskrivning]) VALUES ('Avtal', 'Hyresgäster', 'Hyresgäster', 'Avtal', '')")
            UtförSQLUttryck("INSERT INTO ExportFält ([Uppslagstabell], [Namn], [Fältnamn], [Grupp], [Beskrivning]) VALUES ('Avtal', 'Total årshyra', 'Total årshyra', 'Avtal', '')")
            UtförSQLUttryck("INSERT INTO ExportFält ([Uppslagstabell], [Namn], [Fältnamn], [Grupp], [Beskrivning]) VALUES ('Avtal', 'Total årshyra/m²', 'Total årshyra/m²', 'Avtal', '')")
            ' The condition is the same as in the connobj branch, but this block inserts three
            ' rows instead of two. With the company match, the UtförSQLUttryck path leaves 44 rows
            ' in total, while the connobj path leaves 43. Without the match, both paths leave 41.
            If progsetting.company = "Exempelbolaget Boende AB" Then
                UtförSQLUttryck("INSERT INTO ExportFält ([Uppslagstabell], [Namn], [Fältnamn], [Grupp], [Beskrivning]) VALUES ('Avtal', 'Stödboende adress', 'Stödboende adress', 'Avtal', '')")
                UtförSQLUttryck("INSERT INTO ExportFält ([Uppslagstabell], [Namn], [Fältnamn], [Grupp], [Beskrivning]) VALUES ('Avtal', 'Referensboende adress', 'Referensboende adress', 'Avtal', '')")
                ' This row exists only in the UtförSQLUttryck path. Its Namn and Fältnamn are both
                ' 'Första inflyttningsdatum', so a catalogue filled through connobj has no entry
                ' with that field name.
                UtförSQLUttryck("INSERT INTO ExportFält ([Uppslagstabell], [Namn], [Fältnamn], [Grupp], [Beskrivning]) VALUES ('Avtal', 'Första inflyttningsdatum', 'Första inflyttningsdatum', 'Avtal', '')")
            End If
        End If


    End Sub
End Class
