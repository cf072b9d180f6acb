' Builds and maintains the Intressefält table, which holds the field definitions of an interest
' form, through either the ADO connection connobj or the SqlClient connection sqlconnobj, both
' taken from the shared MDI form and chosen by the Sql flag. Each path first reads four lookup
' tables (Intresseprioritering, Område with Områdestruktur, Kategorier and HyresobjektTyper) into
' semicolon-separated option lists with single quotes doubled. It then checks whether Intressefält
' has any rows. An empty table is seeded with a full default set of labelled fields, and the lists
' are stored in DDVal of the dropdown and checkbox fields; a non-empty table only gets missing
' labels inserted. Both paths end by forcing the core applicant and choice labels visible and
' locked, and they use Label as the key for every lookup and update, so the lists must be built
' before any insert that embeds them.
Imports System.Data.SqlClient
Imports System.Reflection

Partial Public Class LäsDatabas
  Inherits System.Windows.Forms.Form

  ''' <summary>
  ''' Sql picks the data path. False reads and writes through connobj with ADODB.Recordset objects;
  ''' True goes through sqlconnobj with SqlDataReader objects from ÖppnaSQLTabell and statements
  ''' handed to UtförSQLUttryck. Both branches build the same option lists and the same default
  ''' labels and flags. The SqlClient branch checks more labels for existence and resets Låst with
  ''' one UPDATE instead of walking the rows. Change a default field in both branches to keep the
  ''' two stores alike.
  ''' </summary>
  Private Sub Fyllintressefält(Sql As Boolean)
    ' Reused for every query text, including the nested Områdestruktur and child queries inside
    ' the area loop. Each assignment replaces the previous statement, so the variable carries no
    ' state from one step to the next.
    Dim strSQL As String = ""
    ' Outer ADO recordset. It is reassigned for each lookup table. Its last use holds the whole
    ' Intressefält table from the emptiness check until after both seeding branches have finished.
    Dim rs As ADODB.Recordset = Nothing
    ' Inner ADO recordset for the per-area parent and child queries and for each single-label
    ' existence check on Intressefält. Every use closes it and sets it to Nothing before it is
    ' opened again.
    Dim rs2 As ADODB.Recordset = Nothing
    ' SqlClient counterpart of rs, returned by ÖppnaSQLTabell. Like rs, it is reused for each
    ' lookup table and finally for the Intressefält emptiness test, and it is closed and disposed
    ' after each list.
    Dim rsSQL As SqlDataReader
    ' SqlClient counterpart of rs2. It is used for the area parent and child queries and for the
    ' per-label existence checks, and it is closed and disposed after each of them.
    Dim rsSQL2 As SqlDataReader
    ' Holds the name of the previous row in a sorted read, so adjacent duplicates can be skipped.
    ' It is reset before the category list and again before the type list, so a name left over
    ' from one list cannot suppress the first entry of the next.
    Dim Senast As String = ""
    ' Semicolon-separated category names flagged for the interest form. It ends up as the DDVal
    ' option list of the Önskemål dropdown.
    Dim Kategorier As String = ""
    ' Semicolon-separated area list: each top-level area is followed by its direct children, and
    ' each child is prefixed with two spaces and a dash. It becomes the DDVal of either the Kö or
    ' the Område checkbox field, depending on the company setting.
    Dim Områden As String = ""
    ' Semicolon-separated rental object type names. It becomes the DDVal of the Rum/Typ checkbox
    ' field.
    Dim HyresobjektTyper As String = ""
    ' Priority names in Prio order. Only the ADO branch assigns this variable; the SqlClient
    ' branch builds its own sqlIntresseprioritering, so this value feeds the Prioritering DDVal
    ' only on the ADO path.
    Dim Intresseprioritering As String

    ' False takes the ADO path. Everything up to the matching Else runs against connobj, and all
    ' reads go through ADODB.Recordset.
    If Sql = False Then
      '***********Intresseprioritering***********
      Intresseprioritering = ""
      ' Priorities are read in Prio order so the dropdown lists them in that order. Unlike the
      ' category and type lists, every row is kept and no duplicate check is made.
      strSQL = "SELECT * FROM Intresseprioritering ORDER BY Prio;"
      rs = New ADODB.Recordset
      ' Every recordset in this branch is opened with the same cursor and lock arguments. The
      ' Intressefält walk further down changes fields and calls Update on an open recordset, so it
      ' depends on these arguments allowing writes.
      rs.Open(strSQL, DalrorioMDI.connobj, 2, 3)
      ' Each name is added after a separator, so the string always starts with ';' and is trimmed
      ' once the loop ends. Rows A and B give ';A;B'.
      Do While rs.EOF = False
        Intresseprioritering = Intresseprioritering & ";" & rs.Fields("Namn").Value
        rs.MoveNext()
      Loop
      ' Closing rs and setting it to Nothing before it is reused lets the same variable be opened
      ' again on the next lookup table without an open recordset being left behind.
      rs.Close()
      rs = Nothing
      ' Drops the leading separator: ';A;B', length 5, becomes 'A;B'. An empty table leaves the
      ' empty string untouched. A string consisting only of the single ';' also fails the length
      ' test and is kept as it is.
      If Intresseprioritering.Length > 1 Then
        Intresseprioritering = Intresseprioritering.Substring(1, Intresseprioritering.Length - 1)
      End If
      ' Doubles single quotes so the list can sit inside a quoted SQL literal in the INSERT
      ' statements below. A value a'b becomes a''b, which the database reads back as a'b.
      Intresseprioritering = Intresseprioritering.Replace("'", "''")

      '***********Område***********
      strSQL = "SELECT * FROM Område ORDER BY Namn;"
      ' Areas are walked in name order, so the top-level entries come out alphabetically. Within
      ' each top-level area, the children are sorted by their own child query.
      rs = New ADODB.Recordset
      rs.Open(strSQL, DalrorioMDI.connobj, 2, 3)
      Do While rs.EOF = False
        '---undernivåer---
        strSQL = "SELECT * FROM Områdestruktur WHERE [Område-ID2] = " & rs.Fields("Område-ID").Value & ";"
        rs2 = New ADODB.Recordset
        rs2.Open(strSQL, DalrorioMDI.connobj, 2, 3)
        ' No parent row means a top-level area: it is appended, and then its direct children are
        ' listed below it. Example: areas A (id 1) and B (id 2) with one structure row ID1 = 1,
        ' ID2 = 2 give ';A;  - B'. When the loop reaches B, it finds B's parent row and adds
        ' nothing, so B is never listed twice.
        If rs2.EOF = True Then
          Områden = Områden & ";" & rs.Fields("Namn").Value
          ' The existence recordset is closed here so rs2 can be reopened for the child query.
          ' When the area has a parent, this branch is skipped and the existence recordset stays
          ' open until the close after the If.
          rs2.Close()
          rs2 = Nothing
          ' Children are the Område-ID2 values of the structure rows whose Område-ID1 is this
          ' area, joined back to Område to get their names. Only one level is listed: the children
          ' of a child are not queried, and a child never appears as a top-level entry.
          strSQL = "SELECT Områdestruktur.[Område-ID1], Område_1.[Område-ID], Område_1.Namn"
          strSQL = strSQL & " FROM Områdestruktur LEFT JOIN Område AS Område_1 ON Områdestruktur.[Område-ID2] = Område_1.[Område-ID]"
          strSQL = strSQL & " WHERE (((Områdestruktur.[Område-ID1])=" & rs.Fields("Område-ID").Value & "))"
          strSQL = strSQL & " ORDER BY Område_1.Namn;"
          rs2 = New ADODB.Recordset
          rs2.Open(strSQL, DalrorioMDI.connobj, 2, 3)
          ' Each child is added with the prefix ';  - ', which is the separator, two spaces and a
          ' dash. This marks the entry as a sub-level line in the option list.
          Do While rs2.EOF = False
            Områden = Områden & ";  - " & rs2.Fields("Namn").Value
            rs2.MoveNext()
          Loop
        End If
        '---huvudnivåer---
        rs2.Close()
        ' Whatever rs2 holds at this point (the existence check for a child area, or the child
        ' list for a top-level one) was closed just above. Clearing it here leaves no inner
        ' recordset open from one iteration to the next.
        rs2 = Nothing
        ' The outer recordset is advanced only after the inner one has been closed. Within this
        ' loop, at most two recordsets are open on connobj at a time.
        rs.MoveNext()
      Loop
      rs.Close()
      rs = Nothing
      ' Same trimming as for the priorities: ';A;  - B' becomes 'A;  - B'.
      If Områden.Length > 1 Then
        Områden = Områden.Substring(1, Områden.Length - 1)
      End If
      ' Apostrophes in area names are doubled before the list is embedded in the Kö or Område
      ' INSERT.
      Områden = Områden.Replace("'", "''")

      '***********Kategorier***********
      Senast = ""
      ' Only categories with tamedpåintresseanmälan = -1 are listed. Sorting by the name column
      ' puts equal names next to each other, which the Senast comparison needs in order to drop
      ' duplicates.
      strSQL = "SELECT * FROM Kategorier WHERE tamedpåintresseanmälan = -1 ORDER BY Kategorinamn;"
      rs = New ADODB.Recordset
      rs.Open(strSQL, DalrorioMDI.connobj, 2, 3)
      Do While rs.EOF = False
        ' Example: the sorted rows '1 rok', '1 rok', '2 rok' add only ';1 rok' and ';2 rok',
        ' because the second '1 rok' equals Senast. Equal names that were not adjacent would both
        ' be added, which is why the ORDER BY matters.
        If Senast <> rs.Fields("Kategorinamn").Value Then
          Kategorier = Kategorier & ";" & rs.Fields("Kategorinamn").Value
        End If
        ' Senast is updated on every row, not only on the rows that are added, so a run of any
        ' length collapses to one entry.
        Senast = rs.Fields("Kategorinamn").Value
        rs.MoveNext()
      Loop
      rs.Close()
      rs = Nothing
      ' Trimmed and quote-doubled like the other lists. If no category is flagged, Önskemål gets
      ' an empty option list.
      If Kategorier.Length > 1 Then
        Kategorier = Kategorier.Substring(1, Kategorier.Length - 1)
      End If
      Kategorier = Kategorier.Replace("'", "''")

      '***********HyresobjektTyper***********
      Senast = ""
      ' Rental object types use the same filter column and the same sorted de-duplication as the
      ' categories.
      strSQL = "SELECT * FROM HyresobjektTyper WHERE tamedpåintresseanmälan = -1 ORDER BY TypNamn;"
      rs = New ADODB.Recordset
      rs.Open(strSQL, DalrorioMDI.connobj, 2, 3)
      Do While rs.EOF = False
        ' Example: 'Lokal', 'Lokal', 'Villa' give ';Lokal;Villa' before trimming, because the
        ' second 'Lokal' matches Senast.
        If Senast <> rs.Fields("TypNamn").Value Then
          HyresobjektTyper = HyresobjektTyper & ";" & rs.Fields("TypNamn").Value
        End If
        ' Like the category list, Senast is updated on every row so that repeated type names
        ' collapse to one.
        Senast = rs.Fields("TypNamn").Value
        rs.MoveNext()
      Loop
      rs.Close()
      rs = Nothing
      ' Removes the leading ';'. The quote doubling on the next line is what lets the Rum/Typ
      ' INSERT accept type names that contain apostrophes.
      If HyresobjektTyper.Length > 1 Then
        HyresobjektTyper = HyresobjektTyper.Substring(1, HyresobjektTyper.Length - 1)
      End If
      HyresobjektTyper = HyresobjektTyper.Replace("'", "''")

      '***********Intressefält***********
      strSQL = "SELECT * FROM Intressefält;"
      ' rs stays open on the full Intressefält table from here until after both seeding branches.
      ' Only its emptiness is used.
      rs = New ADODB.Recordset
      rs.Open(strSQL, DalrorioMDI.connobj, 2, 3)
      ' An empty table is seeded with the complete default field set. Sökande förnamn, efternamn
      ' and personnummer, Önskemål, Rum/Typ and, where it is added, Prioritering start with Visa
      ' and Låst = -1; all other fields start at 0. Synlig, Gruppering, Sortering, SkapadAv and
      ' SenaständradAv are 0 everywhere. Both timestamps are the short date and short time joined
      ' by a space, so their text follows the machine's regional settings. Missing.Value, from
      ' System.Reflection, fills the second argument of Execute.
      If rs.EOF = True Then
        '***********Sökande förnamn***********
        DalrorioMDI.connobj.Execute("INSERT INTO Intressefält ([Visa], [Låst], [Label], [Typ], [Synlig], [DDVal], [Gruppering], [Sortering], [SkapadAv], [SkapadNär], [SenaständradAv], [SenaständradNär]) VALUES (-1, -1, 'Sökande förnamn', 'Textbox', 0, '', 0, 0, 0, '" & Now.ToShortDateString & " " & Now.ToShortTimeString & "', 0, '" & Now.ToShortDateString & " " & Now.ToShortTimeString & "')", Missing.Value)

        '***********Sökande efternamn***********
        DalrorioMDI.connobj.Execute("INSERT INTO Intressefält ([Visa], [Låst], [Label], [Typ], [Synlig], [DDVal], [Gruppering], [Sortering], [SkapadAv], [SkapadNär], [SenaständradAv], [SenaständradNär]) VALUES (-1, -1, 'Sökande efternamn', 'Textbox', 0, '', 0, 0, 0, '" & Now.ToShortDateString & " " & Now.ToShortTimeString & "', 0, '" & Now.ToShortDateString & " " & Now.ToShortTimeString & "')", Missing.Value)

        '***********Sökande personnummer***********
        DalrorioMDI.connobj.Execute("INSERT INTO Intressefält ([Visa], [Låst], [Label], [Typ], [Synlig], [DDVal], [Gruppering], [Sortering], [SkapadAv], [SkapadNär], [SenaständradAv], [SenaständradNär]) VALUES (-1, -1, 'Sökande personnummer', 'Textbox', 0, '', 0, 0, 0, '" & Now.ToShortDateString & " " & Now.ToShortTimeString & "', 0, '" & Now.ToShortDateString & " " & Now.ToShortTimeString & "')", Missing.Value)

        '***********Nuvarande adress***********
        DalrorioMDI.connobj.Execute("INSERT INTO Intressefält ([Visa], [Låst], [Label], [Typ], [Synlig], [DDVal], [Gruppering], [Sortering], [SkapadAv], [SkapadNär], [SenaständradAv], [SenaständradNär]) VALUES (0, 0, 'Nuvarande adress', 'Textbox', 0, '', 0, 0, 0, '" & Now.ToShortDateString & " " & Now.ToShortTimeString & "', 0, '" & Now.ToShortDateString & " " & Now.ToShortTimeString & "')", Missing.Value)

        '***********Postnr***********
        DalrorioMDI.connobj.Execute("INSERT INTO Intressefält ([Visa], [Låst], [Label], [Typ], [Synlig], [DDVal], [Gruppering], [Sortering], [SkapadAv], [SkapadNär], [SenaständradAv], [SenaständradNär]) VALUES (0, 0, 'Postnr', 'Textbox', 0, '', 0, 0, 0, '" & Now.ToShortDateString & " " & Now.ToShortTimeString & "', 0, '" & Now.ToShortDateString & " " & Now.ToShortTimeString & "')", Missing.Value)

        '***********Postort***********
        DalrorioMDI.connobj.Execute("INSERT INTO Intressefält ([Visa], [Låst], [Label], [Typ], [Synlig], [DDVal], [Gruppering], [Sortering], [SkapadAv], [SkapadNär], [SenaständradAv], [SenaständradNär]) VALUES (0, 0, 'Postort', 'Textbox', 0, '', 0, 0, 0, '" & Now.ToShortDateString & " " & Now.ToShortTimeString & "', 0, '" & Now.ToShortDateString & " " & Now.ToShortTimeString & "')", Missing.Value)

        '***********Telefon hem***********
        DalrorioMDI.connobj.Execute("INSERT INTO Intressefält ([Visa], [Låst], [Label], [Typ], [Synlig], [DDVal], [Gruppering], [Sortering], [SkapadAv], [SkapadNär], [SenaständradAv], [SenaständradNär]) VALUES (0, 0, 'Telefon hem', 'Textbox', 0, '', 0, 0, 0, '" & Now.ToShortDateString & " " & Now.ToShortTimeString & "', 0, '" & Now.ToShortDateString & " " & Now.ToShortTimeString & "')", Missing.Value)

        '***********Mobiltelefon***********
        DalrorioMDI.connobj.Execute("INSERT INTO Intressefält ([Visa], [Låst], [Label], [Typ], [Synlig], [DDVal], [Gruppering], [Sortering], [SkapadAv], [SkapadNär], [SenaständradAv], [SenaständradNär]) VALUES (0, 0, 'Mobiltelefon', 'Textbox', 0, '', 0, 0, 0, '" & Now.ToShortDateString & " " & Now.ToShortTimeString & "', 0, '" & Now.ToShortDateString & " " & Now.ToShortTimeString & "')", Missing.Value)

        '***********Telefon arbete***********
        DalrorioMDI.connobj.Execute("INSERT INTO Intressefält ([Visa], [Låst], [Label], [Typ], [Synlig], [DDVal], [Gruppering], [Sortering], [SkapadAv], [SkapadNär], [SenaständradAv], [SenaständradNär]) VALUES (0, 0, 'Telefon arbete', 'Textbox', 0, '', 0, 0, 0, '" & Now.ToShortDateString & " " & Now.ToShortTimeString & "', 0, '" & Now.ToShortDateString & " " & Now.ToShortTimeString & "')", Missing.Value)

        '***********e-post***********
        DalrorioMDI.connobj.Execute("INSERT INTO Intressefält ([Visa], [Låst], [Label], [Typ], [Synlig], [DDVal], [Gruppering], [Sortering], [SkapadAv], [SkapadNär], [SenaständradAv], [SenaständradNär]) VALUES (0, 0, 'e-post', 'Textbox', 0, '', 0, 0, 0, '" & Now.ToShortDateString & " " & Now.ToShortTimeString & "', 0, '" & Now.ToShortDateString & " " & Now.ToShortTimeString & "')", Missing.Value)

        '***********Civilstånd***********
        DalrorioMDI.connobj.Execute("INSERT INTO Intressefält ([Visa], [Låst], [Label], [Typ], [Synlig], [DDVal], [Gruppering], [Sortering], [SkapadAv], [SkapadNär], [SenaständradAv], [SenaständradNär]) VALUES (0, 0, 'Civilstånd', 'Dropdown', 0, 'Ensamstående;Sambo;Gift', 0, 0, 0, '" & Now.ToShortDateString & " " & Now.ToShortTimeString & "', 0, '" & Now.ToShortDateString & " " & Now.ToShortTimeString & "')", Missing.Value)

        '***********Antal i familj***********
        DalrorioMDI.connobj.Execute("INSERT INTO Intressefält ([Visa], [Låst], [Label], [Typ], [Synlig], [DDVal], [Gruppering], [Sortering], [SkapadAv], [SkapadNär], [SenaständradAv], [SenaständradNär]) VALUES (0, 0, 'Antal i familj', 'Textbox', 0, '', 0, 0, 0, '" & Now.ToShortDateString & " " & Now.ToShortTimeString & "', 0, '" & Now.ToShortDateString & " " & Now.ToShortTimeString & "')", Missing.Value)

        '***********Medsökande förnamn***********
        DalrorioMDI.connobj.Execute("INSERT INTO Intressefält ([Visa], [Låst], [Label], [Typ], [Synlig], [DDVal], [Gruppering], [Sortering], [SkapadAv], [SkapadNär], [SenaständradAv], [SenaständradNär]) VALUES (0, 0, 'Medsökande förnamn', 'Textbox', 0, '', 0, 0, 0, '" & Now.ToShortDateString & " " & Now.ToShortTimeString & "', 0, '" & Now.ToShortDateString & " " & Now.ToShortTimeString & "')", Missing.Value)

        '***********Medsökande efternamn***********
        DalrorioMDI.connobj.Execute("INSERT INTO Intressefält ([Visa], [Låst], [Label], [Typ], [Synlig], [DDVal], [Gruppering], [Sortering], [SkapadAv], [SkapadNär], [SenaständradAv], [SenaständradNär]) VALUES (0, 0, 'Medsökande efternamn', 'Textbox', 0, '', 0, 0, 0, '" & Now.ToShortDateString & " " & Now.ToShortTimeString & "', 0, '" & Now.ToShortDateString & " " & Now.ToShortTimeString & "')", Missing.Value)

        '***********Medsökande personnummer***********
        DalrorioMDI.connobj.Execute("INSERT INTO Intressefält ([Visa], [Låst], [Label], [Typ], [Synlig], [DDVal], [Gruppering], [Sortering], [SkapadAv], [SkapadNär], [SenaständradAv], [SenaständradNär]) VALUES (0, 0, 'Medsökande personnummer', 'Textbox', 0, '', 0, 0, 0, '" & Now.ToShortDateString & " " & Now.ToShortTimeString & "', 0, '" & Now.ToShortDateString & " " & Now.ToShortTimeString & "')", Missing.Value)

        '***********Medsökande adress***********
        DalrorioMDI.connobj.Execute("INSERT INTO Intressefält ([Visa], [Låst], [Label], [Typ], [Synlig], [DDVal], [Gruppering], [Sortering], [SkapadAv], [SkapadNär], [SenaständradAv], [SenaständradNär]) VALUES (0, 0, 'Medsökande adress', 'Textbox', 0, '', 0, 0, 0, '" & Now.ToShortDateString & " " & Now.ToShortTimeString & "', 0, '" & Now.ToShortDateString & " " & Now.ToShortTimeString & "')", Missing.Value)

        '***********Medsökande postnr***********
        DalrorioMDI.connobj.Execute("INSERT INTO Intressefält ([Visa], [Låst], [Label], [Typ], [Synlig], [DDVal], [Gruppering], [Sortering], [SkapadAv], [SkapadNär], [SenaständradAv], [SenaständradNär]) VALUES (0, 0, 'Medsökande postnr', 'Textbox', 0, '', 0, 0, 0, '" & Now.ToShortDateString & " " & Now.ToShortTimeString & "', 0, '" & Now.ToShortDateString & " " & Now.ToShortTimeString & "')", Missing.Value)

        '***********Medsökande postort***********
        DalrorioMDI.connobj.Execute("INSERT INTO Intressefält ([Visa], [Låst], [Label], [Typ], [Synlig], [DDVal], [Gruppering], [Sortering], [SkapadAv], [SkapadNär], [SenaständradAv], [SenaständradNär]) VALUES (0, 0, 'Medsökande postort', 'Textbox', 0, '', 0, 0, 0, '" & Now.ToShortDateString & " " & Now.ToShortTimeString & "', 0, '" & Now.ToShortDateString & " " & Now.ToShortTimeString & "')", Missing.Value)

        '***********Medsökande telefon hem***********
        DalrorioMDI.connobj.Execute("INSERT INTO Intressefält ([Visa], [Låst], [Label], [Typ], [Synlig], [DDVal], [Gruppering], [Sortering], [SkapadAv], [SkapadNär], [SenaständradAv], [SenaständradNär]) VALUES (0, 0, 'Medsökande telefon hem', 'Textbox', 0, '', 0, 0, 0, '" & Now.ToShortDateString & " " & Now.ToShortTimeString & "', 0, '" & Now.ToShortDateString & " " & Now.ToShortTimeString & "')", Missing.Value)

        '***********Medsökande mobiltelefon***********
        DalrorioMDI.connobj.Execute("INSERT INTO Intressefält ([Visa], [Låst], [Label], [Typ], [Synlig], [DDVal], [Gruppering], [Sortering], [SkapadAv], [SkapadNär], [SenaständradAv], [SenaständradNär]) VALUES (0, 0, 'Medsökande mobiltelefon', 'Textbox', 0, '', 0, 0, 0, '" & Now.ToShortDateString & " " & Now.ToShortTimeString & "', 0, '" & Now.ToShortDateString & " " & Now.ToShortTimeString & "')", Missing.Value)

        '***********Medsökande telefon arbete***********
        DalrorioMDI.connobj.Execute("INSERT INTO Intressefält ([Visa], [Låst], [Label], [Typ], [Synlig], [DDVal], [Gruppering], [Sortering], [SkapadAv], [SkapadNär], [SenaständradAv], [SenaständradNär]) VALUES (0, 0, 'Medsökande telefon arbete', 'Textbox', 0, '', 0, 0, 0, '" & Now.ToShortDateString & " " & Now.ToShortTimeString & "', 0, '" & Now.ToShortDateString & " " & Now.ToShortTimeString & "')", Missing.Value)

        '***********Medsökande e-post***********
        DalrorioMDI.connobj.Execute("INSERT INTO Intressefält ([Visa], [Låst], [Label], [Typ], [Synlig], [DDVal], [Gruppering], [Sortering], [SkapadAv], [SkapadNär], [SenaständradAv], [SenaständradNär]) VALUES (0, 0, 'Medsökande e-post', 'Textbox', 0, '', 0, 0, 0, '" & Now.ToShortDateString & " " & Now.ToShortTimeString & "', 0, '" & Now.ToShortDateString & " " & Now.ToShortTimeString & "')", Missing.Value)

        '***********Husdjur***********
        DalrorioMDI.connobj.Execute("INSERT INTO Intressefält ([Visa], [Låst], [Label], [Typ], [Synlig], [DDVal], [Gruppering], [Sortering], [SkapadAv], [SkapadNär], [SenaständradAv], [SenaständradNär]) VALUES (0, 0, 'Husdjur', 'Checkbox', 0, '', 0, 0, 0, '" & Now.ToShortDateString & " " & Now.ToShortTimeString & "', 0, '" & Now.ToShortDateString & " " & Now.ToShortTimeString & "')", Missing.Value)

        '***********sökande rökare***********
        DalrorioMDI.connobj.Execute("INSERT INTO Intressefält ([Visa], [Låst], [Label], [Typ], [Synlig], [DDVal], [Gruppering], [Sortering], [SkapadAv], [SkapadNär], [SenaständradAv], [SenaständradNär]) VALUES (0, 0, 'Rökare', 'Checkbox', 0, '', 0, 0, 0, '" & Now.ToShortDateString & " " & Now.ToShortTimeString & "', 0, '" & Now.ToShortDateString & " " & Now.ToShortTimeString & "')", Missing.Value)

        '***********Medsökande rökare***********
        DalrorioMDI.connobj.Execute("INSERT INTO Intressefält ([Visa], [Låst], [Label], [Typ], [Synlig], [DDVal], [Gruppering], [Sortering], [SkapadAv], [SkapadNär], [SenaständradAv], [SenaständradNär]) VALUES (0, 0, 'Medsökande rökare', 'Checkbox', 0, '', 0, 0, 0, '" & Now.ToShortDateString & " " & Now.ToShortTimeString & "', 0, '" & Now.ToShortDateString & " " & Now.ToShortTimeString & "')", Missing.Value)

        '***********Medsökande nuvarande hyresvärd***********
        DalrorioMDI.connobj.Execute("INSERT INTO Intressefält ([Visa], [Låst], [Label], [Typ], [Synlig], [DDVal], [Gruppering], [Sortering], [SkapadAv], [SkapadNär], [SenaständradAv], [SenaständradNär]) VALUES (0, 0, 'Medsökande nuvarande hyresvärd', 'Textbox', 0, '', 0, 0, 0, '" & Now.ToShortDateString & " " & Now.ToShortTimeString & "', 0, '" & Now.ToShortDateString & " " & Now.ToShortTimeString & "')", Missing.Value)

        '***********Medsökande nuvarande arbetsgivare***********
        DalrorioMDI.connobj.Execute("INSERT INTO Intressefält ([Visa], [Låst], [Label], [Typ], [Synlig], [DDVal], [Gruppering], [Sortering], [SkapadAv], [SkapadNär], [SenaständradAv], [SenaständradNär]) VALUES (0, 0, 'Medsökande nuvarande arbetsgivare', 'Textbox', 0, '', 0, 0, 0, '" & Now.ToShortDateString & " " & Now.ToShortTimeString & "', 0, '" & Now.ToShortDateString & " " & Now.ToShortTimeString & "')", Missing.Value)

        '***********Meddelande/Övrig information***********
        DalrorioMDI.connobj.Execute("INSERT INTO Intressefält ([Visa], [Låst], [Label], [Typ], [Synlig], [DDVal], [Gruppering], [Sortering], [SkapadAv], [SkapadNär], [SenaständradAv], [SenaständradNär]) VALUES (0, 0, 'Meddelande/Övrig information', 'Textarea', 0, '', 0, 0, 0, '" & Now.ToShortDateString & " " & Now.ToShortTimeString & "', 0, '" & Now.ToShortDateString & " " & Now.ToShortTimeString & "')", Missing.Value)

        '***********Arbetsgivare/Sysselsättning***********
        DalrorioMDI.connobj.Execute("INSERT INTO Intressefält ([Visa], [Låst], [Label], [Typ], [Synlig], [DDVal], [Gruppering], [Sortering], [SkapadAv], [SkapadNär], [SenaständradAv], [SenaständradNär]) VALUES (0, 0, 'Arbetsgivare/Sysselsättning', 'Textbox', 0, '', 0, 0, 0, '" & Now.ToShortDateString & " " & Now.ToShortTimeString & "', 0, '" & Now.ToShortDateString & " " & Now.ToShortTimeString & "')", Missing.Value)

        '***********Sammanlagd inkomst för boende***********
        DalrorioMDI.connobj.Execute("INSERT INTO Intressefält ([Visa], [Låst], [Label], [Typ], [Synlig], [DDVal], [Gruppering], [Sortering], [SkapadAv], [SkapadNär], [SenaständradAv], [SenaständradNär]) VALUES (0, 0, 'Sammanlagd inkomst för boende', 'Textbox', 0, '', 0, 0, 0, '" & Now.ToShortDateString & " " & Now.ToShortTimeString & "', 0, '" & Now.ToShortDateString & " " & Now.ToShortTimeString & "')", Missing.Value)

        '***********Önskat inflyttningsdatum***********
        DalrorioMDI.connobj.Execute("INSERT INTO Intressefält ([Visa], [Låst], [Label], [Typ], [Synlig], [DDVal], [Gruppering], [Sortering], [SkapadAv], [SkapadNär], [SenaständradAv], [SenaständradNär]) VALUES (0, 0, 'Önskat inflyttningsdatum', 'Textbox', 0, '', 0, 0, 0, '" & Now.ToShortDateString & " " & Now.ToShortTimeString & "', 0, '" & Now.ToShortDateString & " " & Now.ToShortTimeString & "')", Missing.Value)

        '***********Nuvarande hyresvärd (Namn, telefon)***********
        DalrorioMDI.connobj.Execute("INSERT INTO Intressefält ([Visa], [Låst], [Label], [Typ], [Synlig], [DDVal], [Gruppering], [Sortering], [SkapadAv], [SkapadNär], [SenaständradAv], [SenaständradNär]) VALUES (0, 0, 'Nuvarande hyresvärd (Namn, telefon)', 'Textbox', 0, '', 0, 0, 0, '" & Now.ToShortDateString & " " & Now.ToShortTimeString & "', 0, '" & Now.ToShortDateString & " " & Now.ToShortTimeString & "')", Missing.Value)

        '***********Borgensman***********
        DalrorioMDI.connobj.Execute("INSERT INTO Intressefält ([Visa], [Låst], [Label], [Typ], [Synlig], [DDVal], [Gruppering], [Sortering], [SkapadAv], [SkapadNär], [SenaständradAv], [SenaständradNär]) VALUES (0, 0, 'Borgensman', 'Textbox', 0, '', 0, 0, 0, '" & Now.ToShortDateString & " " & Now.ToShortTimeString & "', 0, '" & Now.ToShortDateString & " " & Now.ToShortTimeString & "')", Missing.Value)

        '***********Borgensman personnummer***********
        DalrorioMDI.connobj.Execute("INSERT INTO Intressefält ([Visa], [Låst], [Label], [Typ], [Synlig], [DDVal], [Gruppering], [Sortering], [SkapadAv], [SkapadNär], [SenaständradAv], [SenaständradNär]) VALUES (0, 0, 'Borgensman personnummer', 'Textbox', 0, '', 0, 0, 0, '" & Now.ToShortDateString & " " & Now.ToShortTimeString & "', 0, '" & Now.ToShortDateString & " " & Now.ToShortTimeString & "')", Missing.Value)

        '***********Önskemål***********
        DalrorioMDI.connobj.Execute("INSERT INTO Intressefält ([Visa], [Låst], [Label], [Typ], [Synlig], [DDVal], [Gruppering], [Sortering], [SkapadAv], [SkapadNär], [SenaständradAv], [SenaständradNär]) VALUES (-1, -1, 'Önskemål', 'Dropdown', 0, '" & Kategorier & "', 0, 0, 0, '" & Now.ToShortDateString & " " & Now.ToShortTimeString & "', 0, '" & Now.ToShortDateString & " " & Now.ToShortTimeString & "')", Missing.Value)

        '***********Kö***********
        If DalrorioMDI.progsetting.company = "TalvoRio" Then
          ' The company setting chooses between two layouts. One is a Kö checkbox field plus a
          ' locked Prioritering dropdown; the other is a single Område checkbox field. Both use
          ' the area list as DDVal. Civilstånd is the only default with a fixed option list;
          ' Önskemål, Kö or Område, Prioritering and Rum/Typ take theirs from the lists built
          ' above.
          DalrorioMDI.connobj.Execute("INSERT INTO Intressefält ([Visa], [Låst], [Label], [Typ], [Synlig], [DDVal], [Gruppering], [Sortering], [SkapadAv], [SkapadNär], [SenaständradAv], [SenaständradNär]) VALUES (0, 0, 'Kö', 'Checkbox', 0, '" & Områden & "', 0, 0, 0, '" & Now.ToShortDateString & " " & Now.ToShortTimeString & "', 0, '" & Now.ToShortDateString & " " & Now.ToShortTimeString & "')", Missing.Value)
          '***********Prioritering***********
          DalrorioMDI.connobj.Execute("INSERT INTO Intressefält ([Visa], [Låst], [Label], [Typ], [Synlig], [DDVal], [Gruppering], [Sortering], [SkapadAv], [SkapadNär], [SenaständradAv], [SenaständradNär]) VALUES (-1, -1, 'Prioritering', 'Dropdown', 0, '" & Intresseprioritering & "', 0, 0, 0, '" & Now.ToShortDateString & " " & Now.ToShortTimeString & "', 0, '" & Now.ToShortDateString & " " & Now.ToShortTimeString & "')", Missing.Value)
        Else
          '***********Område***********
          DalrorioMDI.connobj.Execute("INSERT INTO Intressefält ([Visa], [Låst], [Label], [Typ], [Synlig], [DDVal], [Gruppering], [Sortering], [SkapadAv], [SkapadNär], [SenaständradAv], [SenaständradNär]) VALUES (0, 0, 'Område', 'Checkbox', 0, '" & Områden & "', 0, 0, 0, '" & Now.ToShortDateString & " " & Now.ToShortTimeString & "', 0, '" & Now.ToShortDateString & " " & Now.ToShortTimeString & "')", Missing.Value)
        End If

        '***********Rum/Typ***********
        DalrorioMDI.connobj.Execute("INSERT INTO Intressefält ([Visa], [Låst], [Label], [Typ], [Synlig], [DDVal], [Gruppering], [Sortering], [SkapadAv], [SkapadNär], [SenaständradAv], [SenaständradNär]) VALUES (-1, -1, 'Rum/Typ', 'Checkbox', 0, '" & HyresobjektTyper & "', 0, 0, 0, '" & Now.ToShortDateString & " " & Now.ToShortTimeString & "', 0, '" & Now.ToShortDateString & " " & Now.ToShortTimeString & "')", Missing.Value)

        '***********Min storlek***********
        DalrorioMDI.connobj.Execute("INSERT INTO Intressefält ([Visa], [Låst], [Label], [Typ], [Synlig], [DDVal], [Gruppering], [Sortering], [SkapadAv], [SkapadNär], [SenaständradAv], [SenaständradNär]) VALUES (0, 0, 'Min storlek', 'Textbox', 0, '', 0, 0, 0, '" & Now.ToShortDateString & " " & Now.ToShortTimeString & "', 0, '" & Now.ToShortDateString & " " & Now.ToShortTimeString & "')", Missing.Value)

        '***********Max månadshyra***********
        DalrorioMDI.connobj.Execute("INSERT INTO Intressefält ([Visa], [Låst], [Label], [Typ], [Synlig], [DDVal], [Gruppering], [Sortering], [SkapadAv], [SkapadNär], [SenaständradAv], [SenaständradNär]) VALUES (0, 0, 'Max månadshyra', 'Textbox', 0, '', 0, 0, 0, '" & Now.ToShortDateString & " " & Now.ToShortTimeString & "', 0, '" & Now.ToShortDateString & " " & Now.ToShortTimeString & "')", Missing.Value)

        '***********Hiss***********
        DalrorioMDI.connobj.Execute("INSERT INTO Intressefält ([Visa], [Låst], [Label], [Typ], [Synlig], [DDVal], [Gruppering], [Sortering], [SkapadAv], [SkapadNär], [SenaständradAv], [SenaständradNär]) VALUES (0, 0, 'Hiss', 'Checkbox', 0, '', 0, 0, 0, '" & Now.ToShortDateString & " " & Now.ToShortTimeString & "', 0, '" & Now.ToShortDateString & " " & Now.ToShortTimeString & "')", Missing.Value)

        '***********Balkong***********
        DalrorioMDI.connobj.Execute("INSERT INTO Intressefält ([Visa], [Låst], [Label], [Typ], [Synlig], [DDVal], [Gruppering], [Sortering], [SkapadAv], [SkapadNär], [SenaständradAv], [SenaständradNär]) VALUES (0, 0, 'Balkong', 'Checkbox', 0, '', 0, 0, 0, '" & Now.ToShortDateString & " " & Now.ToShortTimeString & "', 0, '" & Now.ToShortDateString & " " & Now.ToShortTimeString & "')", Missing.Value)

        '***********Altan***********
        DalrorioMDI.connobj.Execute("INSERT INTO Intressefält ([Visa], [Låst], [Label], [Typ], [Synlig], [DDVal], [Gruppering], [Sortering], [SkapadAv], [SkapadNär], [SenaständradAv], [SenaständradNär]) VALUES (0, 0, 'Altan', 'Checkbox', 0, '', 0, 0, 0, '" & Now.ToShortDateString & " " & Now.ToShortTimeString & "', 0, '" & Now.ToShortDateString & " " & Now.ToShortTimeString & "')", Missing.Value)

      Else
        '***********Nya, skapas om de inte redan finns, för att inte orsaka krascher i sparandet av adresser.***********
        '***********Medsökande rökare***********
        strSQL = "SELECT * FROM Intressefält WHERE Label = 'Medsökande rökare';"
        ' Table already has rows: each label checked below is inserted only when no row carries
        ' that exact Label. Existing rows and their edits are left alone. Label is the key here,
        ' so a label renamed in the table would be seen as missing and inserted again.
        rs2 = New ADODB.Recordset
        rs2.Open(strSQL, DalrorioMDI.connobj, 2, 3)
        ' EOF directly after Open means no row has this label, and only then is the field
        ' inserted.
        If rs2.EOF = True Then
          DalrorioMDI.connobj.Execute("INSERT INTO Intressefält ([Visa], [Låst], [Label], [Typ], [Synlig], [DDVal], [Gruppering], [Sortering], [SkapadAv], [SkapadNär], [SenaständradAv], [SenaständradNär]) VALUES (0, 0, 'Medsökande rökare', 'Checkbox', 0, '', 0, 0, 0, '" & Now.ToShortDateString & " " & Now.ToShortTimeString & "', 0, '" & Now.ToShortDateString & " " & Now.ToShortTimeString & "')", Missing.Value)
        End If
        ' rs2 is closed and cleared after every check so that the next check can open it again.
        rs2.Close()
        rs2 = Nothing

        '***********Medsökande nuvarande hyresvärd***********
        strSQL = "SELECT * FROM Intressefält WHERE Label = 'Medsökande nuvarande hyresvärd';"
        ' Same existence pattern for the co-applicant's current landlord, added as a hidden,
        ' unlocked Textbox.
        rs2 = New ADODB.Recordset
        rs2.Open(strSQL, DalrorioMDI.connobj, 2, 3)
        If rs2.EOF = True Then
          DalrorioMDI.connobj.Execute("INSERT INTO Intressefält ([Visa], [Låst], [Label], [Typ], [Synlig], [DDVal], [Gruppering], [Sortering], [SkapadAv], [SkapadNär], [SenaständradAv], [SenaständradNär]) VALUES (0, 0, 'Medsökande nuvarande hyresvärd', 'Textbox', 0, '', 0, 0, 0, '" & Now.ToShortDateString & " " & Now.ToShortTimeString & "', 0, '" & Now.ToShortDateString & " " & Now.ToShortTimeString & "')", Missing.Value)
        End If
        ' Closed before the next check, exactly as after the previous label.
        rs2.Close()
        rs2 = Nothing

        '***********Medsökande nuvarande arbetsgivare***********
        strSQL = "SELECT * FROM Intressefält WHERE Label = 'Medsökande nuvarande arbetsgivare';"
        ' Same existence pattern for the co-applicant's current employer, again a hidden, unlocked
        ' Textbox.
        rs2 = New ADODB.Recordset
        rs2.Open(strSQL, DalrorioMDI.connobj, 2, 3)
        If rs2.EOF = True Then
          DalrorioMDI.connobj.Execute("INSERT INTO Intressefält ([Visa], [Låst], [Label], [Typ], [Synlig], [DDVal], [Gruppering], [Sortering], [SkapadAv], [SkapadNär], [SenaständradAv], [SenaständradNär]) VALUES (0, 0, 'Medsökande nuvarande arbetsgivare', 'Textbox', 0, '', 0, 0, 0, '" & Now.ToShortDateString & " " & Now.ToShortTimeString & "', 0, '" & Now.ToShortDateString & " " & Now.ToShortTimeString & "')", Missing.Value)
        End If
        rs2.Close()
        rs2 = Nothing

        '***********Prioritering***********
        strSQL = "SELECT * FROM Intressefält WHERE Label = 'Prioritering';"
        ' Prioritering is ensured here for every company setting, whereas the empty-table seeding
        ' adds it only in the company-specific branch. It is inserted locked with the priority
        ' list as DDVal, and the walk below unlocks it.
        rs2 = New ADODB.Recordset
        rs2.Open(strSQL, DalrorioMDI.connobj, 2, 3)
        If rs2.EOF = True Then
          DalrorioMDI.connobj.Execute("INSERT INTO Intressefält ([Visa], [Låst], [Label], [Typ], [Synlig], [DDVal], [Gruppering], [Sortering], [SkapadAv], [SkapadNär], [SenaständradAv], [SenaständradNär]) VALUES (-1, -1, 'Prioritering', 'Dropdown', 0, '" & Intresseprioritering & "', 0, 0, 0, '" & Now.ToShortDateString & " " & Now.ToShortTimeString & "', 0, '" & Now.ToShortDateString & " " & Now.ToShortTimeString & "')", Missing.Value)
        End If
        rs2.Close()
        rs2 = Nothing

        '***********Rum/Typ***********
        strSQL = "SELECT * FROM Intressefält WHERE Label = 'Rum/Typ';"
        ' Rum/Typ receives the current type list only when it is created. An existing row keeps
        ' its stored DDVal, because nothing in this branch writes that column.
        rs2 = New ADODB.Recordset
        rs2.Open(strSQL, DalrorioMDI.connobj, 2, 3)
        If rs2.EOF = True Then
          DalrorioMDI.connobj.Execute("INSERT INTO Intressefält ([Visa], [Låst], [Label], [Typ], [Synlig], [DDVal], [Gruppering], [Sortering], [SkapadAv], [SkapadNär], [SenaständradAv], [SenaständradNär]) VALUES (-1, -1, 'Rum/Typ', 'Checkbox', 0, '" & HyresobjektTyper & "', 0, 0, 0, '" & Now.ToShortDateString & " " & Now.ToShortTimeString & "', 0, '" & Now.ToShortDateString & " " & Now.ToShortTimeString & "')", Missing.Value)
        End If
        rs2.Close()
        rs2 = Nothing

        ' Full walk over Intressefält to normalise the flags: the five core labels are forced
        ' visible and locked, and every other locked row is unlocked. It runs after the inserts
        ' above, so a Prioritering row just inserted locked is unlocked here too.
        strSQL = "SELECT * FROM Intressefält;"
        rs2 = New ADODB.Recordset
        rs2.Open(strSQL, DalrorioMDI.connobj, 2, 3)
        Do While rs2.EOF = False
          ' Matching uses the exact Label text. Or evaluates all five comparisons, and each one
          ' only reads the current row.
          If rs2.Fields("Label").Value = "Rum/Typ" Or rs2.Fields("Label").Value = "Önskemål" Or rs2.Fields("Label").Value = "Sökande förnamn" Or rs2.Fields("Label").Value = "Sökande efternamn" Or rs2.Fields("Label").Value = "Sökande personnummer" Then
            ' Core rows are written back even when they already hold -1, so Update runs once for
            ' every core row on each call.
            rs2.Fields("Visa").Value = -1
            rs2.Fields("Låst").Value = -1
            rs2.Update()
          Else
            ' Example: a 'Postnr' row with Låst = -1 is set to 0 and updated, while a 'Postnr' row
            ' with Låst = 0 is skipped without an Update call. Visa of non-core rows is never
            ' touched by this walk.
            If rs2.Fields("Låst").Value = -1 Then
              rs2.Fields("Låst").Value = 0
              rs2.Update()
            End If
          End If
          ' MoveNext after Update continues to the next row of the same open recordset.
          rs2.MoveNext()
        Loop
        ' Closed before the company-specific check opens rs2 again.
        rs2.Close()
        rs2 = Nothing

        '***********Modifiering av önskad olåst text i önskad ordning***********

        If DalrorioMDI.progsetting.company = "TalvoRio" Then
          '***********Kö***********
          strSQL = "SELECT * FROM Intressefält WHERE Label = 'Kö';"
          ' Kö is checked after the walk and inserted with Låst = 0, so its unlocked state does
          ' not depend on the walk. Its DDVal is the area list.
          rs2 = New ADODB.Recordset
          rs2.Open(strSQL, DalrorioMDI.connobj, 2, 3)
          If rs2.EOF = True Then
            DalrorioMDI.connobj.Execute("INSERT INTO Intressefält ([Visa], [Låst], [Label], [Typ], [Synlig], [DDVal], [Gruppering], [Sortering], [SkapadAv], [SkapadNär], [SenaständradAv], [SenaständradNär]) VALUES (0, 0, 'Kö', 'Checkbox', 0, '" & Områden & "', 0, 0, 0, '" & Now.ToShortDateString & " " & Now.ToShortTimeString & "', 0, '" & Now.ToShortDateString & " " & Now.ToShortTimeString & "')", Missing.Value)
          End If
          rs2.Close()
          rs2 = Nothing
        Else
          '***********Område***********
          strSQL = "SELECT * FROM Intressefält WHERE Label = 'Område';"
          ' For other company settings, Område is checked instead and inserted the same way. Only
          ' the label matching the current setting is looked up.
          rs2 = New ADODB.Recordset
          rs2.Open(strSQL, DalrorioMDI.connobj, 2, 3)
          If rs2.EOF = True Then
            DalrorioMDI.connobj.Execute("INSERT INTO Intressefält ([Visa], [Låst], [Label], [Typ], [Synlig], [DDVal], [Gruppering], [Sortering], [SkapadAv], [SkapadNär], [SenaständradAv], [SenaständradNär]) VALUES (0, 0, 'Område', 'Checkbox', 0, '" & Områden & "', 0, 0, 0, '" & Now.ToShortDateString & " " & Now.ToShortTimeString & "', 0, '" & Now.ToShortDateString & " " & Now.ToShortTimeString & "')", Missing.Value)
          End If
          rs2.Close()
          rs2 = Nothing
        End If
      End If
      ' rs still holds the Intressefält query opened before the emptiness check. It is closed only
      ' now, after every insert and the walk.
      rs.Close()
      ' The UPDATEs that follow run for both the seeded and the existing table. Sökande förnamn,
      ' Sökande efternamn, Önskemål and Rum/Typ end with Visa and Låst = -1 whatever their earlier
      ' values. Sökande personnummer is not among them; it keeps the value from the seed or from
      ' the walk. These calls pass no second argument to Execute.
      rs = Nothing

      '***********Update om de redan finns***********
      '***********Sökande förnamn***********
      DalrorioMDI.connobj.Execute("UPDATE Intressefält SET [Visa] = -1 WHERE ([Label] = 'Sökande förnamn')")

      '***********Sökande efternamn***********
      DalrorioMDI.connobj.Execute("UPDATE Intressefält SET [Visa] = -1 WHERE ([Label] = 'Sökande efternamn')")

      '***********Önskemål***********
      DalrorioMDI.connobj.Execute("UPDATE Intressefält SET [Visa] = -1 WHERE ([Label] = 'Önskemål')")

      '***********Rum/Typ***********
      DalrorioMDI.connobj.Execute("UPDATE Intressefält SET [Visa] = -1 WHERE ([Label] = 'Rum/Typ')")

      '***********Sökande förnamn***********
      DalrorioMDI.connobj.Execute("UPDATE Intressefält SET [Låst] = -1 WHERE ([Label] = 'Sökande förnamn')")

      '***********Sökande efternamn***********
      DalrorioMDI.connobj.Execute("UPDATE Intressefält SET [Låst] = -1 WHERE ([Label] = 'Sökande efternamn')")

      '***********Önskemål***********
      DalrorioMDI.connobj.Execute("UPDATE Intressefält SET [Låst] = -1 WHERE ([Label] = 'Önskemål')")

      '***********Rum/Typ***********
      DalrorioMDI.connobj.Execute("UPDATE Intressefält SET [Låst] = -1 WHERE ([Label] = 'Rum/Typ')")

    Else
      'SQL-delen
      Dim sqlIntresseprioritering As String = ""
      ' SqlClient path. The priority list is built into its own local in Prio order, reading
      ' through the SqlDataReader that ÖppnaSQLTabell returns.
      strSQL = "SELECT * FROM Intresseprioritering ORDER BY Prio;"
      rsSQL = DalrorioMDI.ÖppnaSQLTabell(DalrorioMDI.sqlconnobj, strSQL)
      ' Read returns False once the last row has been passed, and at once on an empty result,
      ' which leaves the list empty.
      Do While rsSQL.Read()
        sqlIntresseprioritering = sqlIntresseprioritering & ";" & rsSQL("Namn")
      Loop
      ' Each reader is closed and disposed as soon as its list is built, before the next query is
      ' opened.
      rsSQL.Close()
      rsSQL.Dispose()
      ' Drops the leading separator as in the ADO path; 'Hög;Låg' comes from ';Hög;Låg'.
      If sqlIntresseprioritering.Length > 1 Then
        sqlIntresseprioritering = sqlIntresseprioritering.Substring(1, sqlIntresseprioritering.Length - 1)
      End If
      ' Quote-doubled so it can be embedded in the Prioritering INSERT.
      sqlIntresseprioritering = sqlIntresseprioritering.Replace("'", "''")

      '***********Område***********
      strSQL = "SELECT * FROM Område ORDER BY Namn;"
      ' Same two-level area listing as the ADO path. The outer reader stays open while the inner
      ' queries run for each area.
      rsSQL = DalrorioMDI.ÖppnaSQLTabell(DalrorioMDI.sqlconnobj, strSQL)
      Do While rsSQL.Read()
        '---undernivåer---
        strSQL = "SELECT * FROM Områdestruktur WHERE [Område-ID2] = " & rsSQL("Område-ID") & ";"
        ' HasRows tells whether the area has a parent row, without reading that row.
        rsSQL2 = DalrorioMDI.ÖppnaSQLTabell(DalrorioMDI.sqlconnobj, strSQL)
        ' Top-level area: it is appended, followed by its children from the joined query. As in
        ' the ADO path, A (id 1) with child B (id 2) gives ';A;  - B', and B is skipped when the
        ' loop reaches it.
        If rsSQL2.HasRows = False Then
          Områden = Områden & ";" & rsSQL("Namn")
          ' The existence reader is closed and disposed before rsSQL2 is replaced by the
          ' child-list reader. Otherwise the first reader would be overwritten while still open.
          rsSQL2.Close()
          rsSQL2.Dispose()
          strSQL = "SELECT Områdestruktur.[Område-ID1], Område_1.[Område-ID], Område_1.Namn"
          strSQL = strSQL & " FROM Områdestruktur LEFT JOIN Område AS Område_1 ON Områdestruktur.[Område-ID2] = Område_1.[Område-ID]"
          ' The area id is concatenated as a bare number into the WHERE clause, matching the
          ' structure rows whose Område-ID1 is this area.
          strSQL = strSQL & " WHERE (((Områdestruktur.[Område-ID1])=" & rsSQL("Område-ID") & "))"
          strSQL = strSQL & " ORDER BY Område_1.Namn;"
          rsSQL2 = DalrorioMDI.ÖppnaSQLTabell(DalrorioMDI.sqlconnobj, strSQL)
          ' Children are added with the ';  - ' prefix, sorted by name.
          Do While rsSQL2.Read()
            Områden = Områden & ";  - " & rsSQL2("Namn")
          Loop
        End If
        '---huvudnivåer---
        rsSQL2.Close()
        ' Whichever reader rsSQL2 holds at this point is closed above and disposed here, one per
        ' outer row.
        rsSQL2.Dispose()
      Loop
      ' Closed once every area has been processed.
      rsSQL.Close()
      rsSQL.Dispose()
      ' ';A;  - B' is trimmed to 'A;  - B'.
      If Områden.Length > 1 Then
        Områden = Områden.Substring(1, Områden.Length - 1)
      End If
      ' Apostrophes in area names are doubled for the Kö or Område INSERT.
      Områden = Områden.Replace("'", "''")

      '***********Kategorier***********
      Senast = ""
      ' Ordered by the same name column that is read, so duplicates are adjacent for the Senast
      ' check. Only categories flagged with -1 are included.
      strSQL = "SELECT * FROM Kategorier WHERE tamedpåintresseanmälan = -1 ORDER BY KategoriNamn;"
      rsSQL = DalrorioMDI.ÖppnaSQLTabell(DalrorioMDI.sqlconnobj, strSQL)
      Do While rsSQL.Read()
        ' The reader value is compared with the String Senast, and identical adjacent names are
        ' skipped. '1 rok', '1 rok', '2 rok' give ';1 rok;2 rok'.
        If Senast <> rsSQL("Kategorinamn") Then
          Kategorier = Kategorier & ";" & rsSQL("Kategorinamn")
        End If
        ' Updated on every row, so a long run of one name collapses to a single entry.
        Senast = rsSQL("Kategorinamn")
      Loop
      rsSQL.Close()
      rsSQL.Dispose()
      ' Trims the leading ';'. An empty result stays empty and gives Önskemål an empty option
      ' list.
      If Kategorier.Length > 1 Then
        Kategorier = Kategorier.Substring(1, Kategorier.Length - 1)
      End If
      Kategorier = Kategorier.Replace("'", "''")

      '***********HyresobjektTyper***********
      Senast = ""
      ' Rental object types are filtered and de-duplicated exactly as in the ADO path.
      strSQL = "SELECT * FROM HyresobjektTyper WHERE tamedpåintresseanmälan = -1 ORDER BY TypNamn;"
      rsSQL = DalrorioMDI.ÖppnaSQLTabell(DalrorioMDI.sqlconnobj, strSQL)
      Do While rsSQL.Read()
        ' Example: 'Lokal', 'Lokal', 'Villa' produce ';Lokal;Villa' before trimming.
        If Senast <> rsSQL("TypNamn") Then
          HyresobjektTyper = HyresobjektTyper & ";" & rsSQL("TypNamn")
        End If
        Senast = rsSQL("TypNamn")
      Loop
      rsSQL.Close()
      rsSQL.Dispose()
      ' Trimmed to 'Lokal;Villa', then quote-doubled on the next line.
      If HyresobjektTyper.Length > 1 Then
        HyresobjektTyper = HyresobjektTyper.Substring(1, HyresobjektTyper.Length - 1)
      End If
      HyresobjektTyper = HyresobjektTyper.Replace("'", "''")

      '***********Intressefält***********
      strSQL = "SELECT * FROM Intressefält;"
      ' rsSQL stays open on the whole table until after the seeding branches. Only HasRows is
      ' used.
      rsSQL = DalrorioMDI.ÖppnaSQLTabell(DalrorioMDI.sqlconnobj, strSQL)
      ' Empty table: the same default set as the ADO seeding, with each statement handed to
      ' UtförSQLUttryck. The co-applicant smoker, landlord and employer rows come before Husdjur
      ' here. Types, flags and option lists for each label match the ADO defaults, and Civilstånd
      ' again has the only fixed option list.
      If rsSQL.HasRows = False Then
        '***********Sökande förnamn***********
        UtförSQLUttryck("INSERT INTO Intressefält ([Visa], [Låst], [Label], [Typ], [Synlig], [DDVal], [Gruppering], [Sortering], [SkapadAv], [SkapadNär], [SenaständradAv], [SenaständradNär]) VALUES (-1, -1, 'Sökande förnamn', 'Textbox', 0, '', 0, 0, 0, '" & Now.ToShortDateString & " " & Now.ToShortTimeString & "', 0, '" & Now.ToShortDateString & " " & Now.ToShortTimeString & "')")

        '***********Sökande efternamn***********
        UtförSQLUttryck("INSERT INTO Intressefält ([Visa], [Låst], [Label], [Typ], [Synlig], [DDVal], [Gruppering], [Sortering], [SkapadAv], [SkapadNär], [SenaständradAv], [SenaständradNär]) VALUES (-1, -1, 'Sökande efternamn', 'Textbox', 0, '', 0, 0, 0, '" & Now.ToShortDateString & " " & Now.ToShortTimeString & "', 0, '" & Now.ToShortDateString & " " & Now.ToShortTimeString & "')")

        '***********Sökande personnummer***********
        UtförSQLUttryck("INSERT INTO Intressefält ([Visa], [Låst], [Label], [Typ], [Synlig], [DDVal], [Gruppering], [Sortering], [SkapadAv], [SkapadNär], [SenaständradAv], [SenaständradNär]) VALUES (-1, -1, 'Sökande personnummer', 'Textbox', 0, '', 0, 0, 0, '" & Now.ToShortDateString & " " & Now.ToShortTimeString & "', 0, '" & Now.ToShortDateString & " " & Now.ToShortTimeString & "')")

        '***********Nuvarande adress***********
        UtförSQLUttryck("INSERT INTO Intressefält ([Visa], [Låst], [Label], [Typ], [Synlig], [DDVal], [Gruppering], [Sortering], [SkapadAv], [SkapadNär], [SenaständradAv], [SenaständradNär]) VALUES (0, 0, 'Nuvarande adress', 'Textbox', 0, '', 0, 0, 0, '" & Now.ToShortDateString & " " & Now.ToShortTimeString & "', 0, '" & Now.ToShortDateString & " " & Now.ToShortTimeString & "')")

        '***********Postnr***********
        UtförSQLUttryck("INSERT INTO Intressefält ([Visa], [Låst], [Label], [Typ], [Synlig], [DDVal], [Gruppering], [Sortering], [SkapadAv], [SkapadNär], [SenaständradAv], [SenaständradNär]) VALUES (0, 0, 'Postnr', 'Textbox', 0, '', 0, 0, 0, '" & Now.ToShortDateString & " " & Now.ToShortTimeString & "', 0, '" & Now.ToShortDateString & " " & Now.ToShortTimeString & "')")

        '***********Postort***********
        UtförSQLUttryck("INSERT INTO Intressefält ([Visa], [Låst], [Label], [Typ], [Synlig], [DDVal], [Gruppering], [Sortering], [SkapadAv], [SkapadNär], [SenaständradAv], [SenaständradNär]) VALUES (0, 0, 'Postort', 'Textbox', 0, '', 0, 0, 0, '" & Now.ToShortDateString & " " & Now.ToShortTimeString & "', 0, '" & Now.ToShortDateString & " " & Now.ToShortTimeString & "')")

        '***********Telefon hem***********
        UtförSQLUttryck("INSERT INTO Intressefält ([Visa], [Låst], [Label], [Typ], [Synlig], [DDVal], [Gruppering], [Sortering], [SkapadAv], [SkapadNär], [SenaständradAv], [SenaständradNär]) VALUES (0, 0, 'Telefon hem', 'Textbox', 0, '', 0, 0, 0, '" & Now.ToShortDateString & " " & Now.ToShortTimeString & "', 0, '" & Now.ToShortDateString & " " & Now.ToShortTimeString & "')")

        '***********Mobiltelefon***********
        UtförSQLUttryck("INSERT INTO Intressefält ([Visa], [Låst], [Label], [Typ], [Synlig], [DDVal], [Gruppering], [Sortering], [SkapadAv], [SkapadNär], [SenaständradAv], [SenaständradNär]) VALUES (0, 0, 'Mobiltelefon', 'Textbox', 0, '', 0, 0, 0, '" & Now.ToShortDateString & " " & Now.ToShortTimeString & "', 0, '" & Now.ToShortDateString & " " & Now.ToShortTimeString & "')")

        '***********Telefon arbete***********
        UtförSQLUttryck("INSERT INTO Intressefält ([Visa], [Låst], [Label], [Typ], [Synlig], [DDVal], [Gruppering], [Sortering], [SkapadAv], [SkapadNär], [SenaständradAv], [SenaständradNär]) VALUES (0, 0, 'Telefon arbete', 'Textbox', 0, '', 0, 0, 0, '" & Now.ToShortDateString & " " & Now.ToShortTimeString & "', 0, '" & Now.ToShortDateString & " " & Now.ToShortTimeString & "')")

        '***********e-post***********
        UtförSQLUttryck("INSERT INTO Intressefält ([Visa], [Låst], [Label], [Typ], [Synlig], [DDVal], [Gruppering], [Sortering], [SkapadAv], [SkapadNär], [SenaständradAv], [SenaständradNär]) VALUES (0, 0, 'e-post', 'Textbox', 0, '', 0, 0, 0, '" & Now.ToShortDateString & " " & Now.ToShortTimeString & "', 0, '" & Now.ToShortDateString & " " & Now.ToShortTimeString & "')")

        '***********Civilstånd***********
        UtförSQLUttryck("INSERT INTO Intressefält ([Visa], [Låst], [Label], [Typ], [Synlig], [DDVal], [Gruppering], [Sortering], [SkapadAv], [SkapadNär], [SenaständradAv], [SenaständradNär]) VALUES (0, 0, 'Civilstånd', 'Dropdown', 0, 'Ensamstående;Sambo;Gift', 0, 0, 0, '" & Now.ToShortDateString & " " & Now.ToShortTimeString & "', 0, '" & Now.ToShortDateString & " " & Now.ToShortTimeString & "')")

        '***********Antal i familj***********
        UtförSQLUttryck("INSERT INTO Intressefält ([Visa], [Låst], [Label], [Typ], [Synlig], [DDVal], [Gruppering], [Sortering], [SkapadAv], [SkapadNär], [SenaständradAv], [SenaständradNär]) VALUES (0, 0, 'Antal i familj', 'Textbox', 0, '', 0, 0, 0, '" & Now.ToShortDateString & " " & Now.ToShortTimeString & "', 0, '" & Now.ToShortDateString & " " & Now.ToShortTimeString & "')")

        '***********Medsökande förnamn***********
        UtförSQLUttryck("INSERT INTO Intressefält ([Visa], [Låst], [Label], [Typ], [Synlig], [DDVal], [Gruppering], [Sortering], [SkapadAv], [SkapadNär], [SenaständradAv], [SenaständradNär]) VALUES (0, 0, 'Medsökande förnamn', 'Textbox', 0, '', 0, 0, 0, '" & Now.ToShortDateString & " " & Now.ToShortTimeString & "', 0, '" & Now.ToShortDateString & " " & Now.ToShortTimeString & "')")

        '***********Medsökande efternamn***********
        UtförSQLUttryck("INSERT INTO Intressefält ([Visa], [Låst], [Label], [Typ], [Synlig], [DDVal], [Gruppering], [Sortering], [SkapadAv], [SkapadNär], [SenaständradAv], [SenaständradNär]) VALUES (0, 0, 'Medsökande efternamn', 'Textbox', 0, '', 0, 0, 0, '" & Now.ToShortDateString & " " & Now.ToShortTimeString & "', 0, '" & Now.ToShortDateString & " " & Now.ToShortTimeString & "')")

        '***********Medsökande personnummer***********
        UtförSQLUttryck("INSERT INTO Intressefält ([Visa], [Låst], [Label], [Typ], [Synlig], [DDVal], [Gruppering], [Sortering], [SkapadAv], [SkapadNär], [SenaständradAv], [SenaständradNär]) VALUES (0, 0, 'Medsökande personnummer', 'Textbox', 0, '', 0, 0, 0, '" & Now.ToShortDateString & " " & Now.ToShortTimeString & "', 0, '" & Now.ToShortDateString & " " & Now.ToShortTimeString & "')")

        '***********Medsökande adress***********
        UtförSQLUttryck("INSERT INTO Intressefält ([Visa], [Låst], [Label], [Typ], [Synlig], [DDVal], [Gruppering], [Sortering], [SkapadAv], [SkapadNär], [SenaständradAv], [SenaständradNär]) VALUES (0, 0, 'Medsökande adress', 'Textbox', 0, '', 0, 0, 0, '" & Now.ToShortDateString & " " & Now.ToShortTimeString & "', 0, '" & Now.ToShortDateString & " " & Now.ToShortTimeString & "')")

        '***********Medsökande postnr***********
        UtförSQLUttryck("INSERT INTO Intressefält ([Visa], [Låst], [Label], [Typ], [Synlig], [DDVal], [Gruppering], [Sortering], [SkapadAv], [SkapadNär], [SenaständradAv], [SenaständradNär]) VALUES (0, 0, 'Medsökande postnr', 'Textbox', 0, '', 0, 0, 0, '" & Now.ToShortDateString & " " & Now.ToShortTimeString & "', 0, '" & Now.ToShortDateString & " " & Now.ToShortTimeString & "')")

        '***********Medsökande postort***********
        UtförSQLUttryck("INSERT INTO Intressefält ([Visa], [Låst], [Label], [Typ], [Synlig], [DDVal], [Gruppering], [Sortering], [SkapadAv], [SkapadNär], [SenaständradAv], [SenaständradNär]) VALUES (0, 0, 'Medsökande postort', 'Textbox', 0, '', 0, 0, 0, '" & Now.ToShortDateString & " " & Now.ToShortTimeString & "', 0, '" & Now.ToShortDateString & " " & Now.ToShortTimeString & "')")

        '***********Medsökande telefon hem***********
        UtförSQLUttryck("INSERT INTO Intressefält ([Visa], [Låst], [Label], [Typ], [Synlig], [DDVal], [Gruppering], [Sortering], [SkapadAv], [SkapadNär], [SenaständradAv], [SenaständradNär]) VALUES (0, 0, 'Medsökande telefon hem', 'Textbox', 0, '', 0, 0, 0, '" & Now.ToShortDateString & " " & Now.ToShortTimeString & "', 0, '" & Now.ToShortDateString & " " & Now.ToShortTimeString & "')")

        '***********Medsökande mobiltelefon***********
        UtförSQLUttryck("INSERT INTO Intressefält ([Visa], [Låst], [Label], [Typ], [Synlig], [DDVal], [Gruppering], [Sortering], [SkapadAv], [SkapadNär], [SenaständradAv], [SenaständradNär]) VALUES (0, 0, 'Medsökande mobiltelefon', 'Textbox', 0, '', 0, 0, 0, '" & Now.ToShortDateString & " " & Now.ToShortTimeString & "', 0, '" & Now.ToShortDateString & " " & Now.ToShortTimeString & "')")

        '***********Medsökande telefon arbete***********
        UtförSQLUttryck("INSERT INTO Intressefält ([Visa], [Låst], [Label], [Typ], [Synlig], [DDVal], [Gruppering], [Sortering], [SkapadAv], [SkapadNär], [SenaständradAv], [SenaständradNär]) VALUES (0, 0, 'Medsökande telefon arbete', 'Textbox', 0, '', 0, 0, 0, '" & Now.ToShortDateString & " " & Now.ToShortTimeString & "', 0, '" & Now.ToShortDateString & " " & Now.ToShortTimeString & "')")

        '***********Medsökande e-post***********
        UtförSQLUttryck("INSERT INTO Intressefält ([Visa], [Låst], [Label], [Typ], [Synlig], [DDVal], [Gruppering], [Sortering], [SkapadAv], [SkapadNär], [SenaständradAv], [SenaständradNär]) VALUES (0, 0, 'Medsökande e-post', 'Textbox', 0, '', 0, 0, 0, '" & Now.ToShortDateString & " " & Now.ToShortTimeString & "', 0, '" & Now.ToShortDateString & " " & Now.ToShortTimeString & "')")

        '***********Medsökande rökare***********
        UtförSQLUttryck("INSERT INTO Intressefält ([Visa], [Låst], [Label], [Typ], [Synlig], [DDVal], [Gruppering], [Sortering], [SkapadAv], [SkapadNär], [SenaständradAv], [SenaständradNär]) VALUES (0, 0, 'Medsökande rökare', 'Checkbox', 0, '', 0, 0, 0, '" & Now.ToShortDateString & " " & Now.ToShortTimeString & "', 0, '" & Now.ToShortDateString & " " & Now.ToShortTimeString & "')")

        '***********Medsökande nuvarande hyresvärd***********
        UtförSQLUttryck("INSERT INTO Intressefält ([Visa], [Låst], [Label], [Typ], [Synlig], [DDVal], [Gruppering], [Sortering], [SkapadAv], [SkapadNär], [SenaständradAv], [SenaständradNär]) VALUES (0, 0, 'Medsökande nuvarande hyresvärd', 'Textbox', 0, '', 0, 0, 0, '" & Now.ToShortDateString & " " & Now.ToShortTimeString & "', 0, '" & Now.ToShortDateString & " " & Now.ToShortTimeString & "')")

        '***********Medsökande nuvarande arbetsgivare***********
        UtförSQLUttryck("INSERT INTO Intressefält ([Visa], [Låst], [Label], [Typ], [Synlig], [DDVal], [Gruppering], [Sortering], [SkapadAv], [SkapadNär], [SenaständradAv], [SenaständradNär]) VALUES (0, 0, 'Medsökande nuvarande arbetsgivare', 'Textbox', 0, '', 0, 0, 0, '" & Now.ToShortDateString & " " & Now.ToShortTimeString & "', 0, '" & Now.ToShortDateString & " " & Now.ToShortTimeString & "')")

        '***********Husdjur***********
        UtförSQLUttryck("INSERT INTO Intressefält ([Visa], [Låst], [Label], [Typ], [Synlig], [DDVal], [Gruppering], [Sortering], [SkapadAv], [SkapadNär], [SenaständradAv], [SenaständradNär]) VALUES (0, 0, 'Husdjur', 'Checkbox', 0, '', 0, 0, 0, '" & Now.ToShortDateString & " " & Now.ToShortTimeString & "', 0, '" & Now.ToShortDateString & " " & Now.ToShortTimeString & "')")

        '***********sökande rökare***********
        UtförSQLUttryck("INSERT INTO Intressefält ([Visa], [Låst], [Label], [Typ], [Synlig], [DDVal], [Gruppering], [Sortering], [SkapadAv], [SkapadNär], [SenaständradAv], [SenaständradNär]) VALUES (0, 0, 'Rökare', 'Checkbox', 0, '', 0, 0, 0, '" & Now.ToShortDateString & " " & Now.ToShortTimeString & "', 0, '" & Now.ToShortDateString & " " & Now.ToShortTimeString & "')")

        '***********Meddelande/Övrig information***********
        UtförSQLUttryck("INSERT INTO Intressefält ([Visa], [Låst], [Label], [Typ], [Synlig], [DDVal], [Gruppering], [Sortering], [SkapadAv], [SkapadNär], [SenaständradAv], [SenaständradNär]) VALUES (0, 0, 'Meddelande/Övrig information', 'Textarea', 0, '', 0, 0, 0, '" & Now.ToShortDateString & " " & Now.ToShortTimeString & "', 0, '" & Now.ToShortDateString & " " & Now.ToShortTimeString & "')")

        '***********Arbetsgivare/Sysselsättning***********
        UtförSQLUttryck("INSERT INTO Intressefält ([Visa], [Låst], [Label], [Typ], [Synlig], [DDVal], [Gruppering], [Sortering], [SkapadAv], [SkapadNär], [SenaständradAv], [SenaständradNär]) VALUES (0, 0, 'Arbetsgivare/Sysselsättning', 'Textbox', 0, '', 0, 0, 0, '" & Now.ToShortDateString & " " & Now.ToShortTimeString & "', 0, '" & Now.ToShortDateString & " " & Now.ToShortTimeString & "')")

        '***********Sammanlagd inkomst för boende***********
        UtförSQLUttryck("INSERT INTO Intressefält ([Visa], [Låst], [Label], [Typ], [Synlig], [DDVal], [Gruppering], [Sortering], [SkapadAv], [SkapadNär], [SenaständradAv], [SenaständradNär]) VALUES (0, 0, 'Sammanlagd inkomst för boende', 'Textbox', 0, '', 0, 0, 0, '" & Now.ToShortDateString & " " & Now.ToShortTimeString & "', 0, '" & Now.ToShortDateString & " " & Now.ToShortTimeString & "')")

        '***********Önskat inflyttningsdatum***********
        UtförSQLUttryck("INSERT INTO Intressefält ([Visa], [Låst], [Label], [Typ], [Synlig], [DDVal], [Gruppering], [Sortering], [SkapadAv], [SkapadNär], [SenaständradAv], [SenaständradNär]) VALUES (0, 0, 'Önskat inflyttningsdatum', 'Textbox', 0, '', 0, 0, 0, '" & Now.ToShortDateString & " " & Now.ToShortTimeString & "', 0, '" & Now.ToShortDateString & " " & Now.ToShortTimeString & "')")

        '***********Nuvarande hyresvärd (Namn, telefon)***********
        UtförSQLUttryck("INSERT INTO Intressefält ([Visa], [Låst], [Label], [Typ], [Synlig], [DDVal], [Gruppering], [Sortering], [SkapadAv], [SkapadNär], [SenaständradAv], [SenaständradNär]) VALUES (0, 0, 'Nuvarande hyresvärd (Namn, telefon)', 'Textbox', 0, '', 0, 0, 0, '" & Now.ToShortDateString & " " & Now.ToShortTimeString & "', 0, '" & Now.ToShortDateString & " " & Now.ToShortTimeString & "')")

        '***********Borgensman***********
        UtförSQLUttryck("INSERT INTO Intressefält ([Visa], [Låst], [Label], [Typ], [Synlig], [DDVal], [Gruppering], [Sortering], [SkapadAv], [SkapadNär], [SenaständradAv], [SenaständradNär]) VALUES (0, 0, 'Borgensman', 'Textbox', 0, '', 0, 0, 0, '" & Now.ToShortDateString & " " & Now.ToShortTimeString & "', 0, '" & Now.ToShortDateString & " " & Now.ToShortTimeString & "')")

        '***********Borgensman personnummer***********
        UtförSQLUttryck("INSERT INTO Intressefält ([Visa], [Låst], [Label], [Typ], [Synlig], [DDVal], [Gruppering], [Sortering], [SkapadAv], [SkapadNär], [SenaständradAv], [SenaständradNär]) VALUES (0, 0, 'Borgensman personnummer', 'Textbox', 0, '', 0, 0, 0, '" & Now.ToShortDateString & " " & Now.ToShortTimeString & "', 0, '" & Now.ToShortDateString & " " & Now.ToShortTimeString & "')")

        '***********Önskemål***********
        UtförSQLUttryck("INSERT INTO Intressefält ([Visa], [Låst], [Label], [Typ], [Synlig], [DDVal], [Gruppering], [Sortering], [SkapadAv], [SkapadNär], [SenaständradAv], [SenaständradNär]) VALUES (-1, -1, 'Önskemål', 'Dropdown', 0, '" & Kategorier & "', 0, 0, 0, '" & Now.ToShortDateString & " " & Now.ToShortTimeString & "', 0, '" & Now.ToShortDateString & " " & Now.ToShortTimeString & "')")

        '***********Kö***********
        If DalrorioMDI.progsetting.company = "TalvoRio" Then
          ' Company-specific choice, as in the ADO path: either Kö plus a locked Prioritering
          ' built from sqlIntresseprioritering, or Område. Both take the area list as DDVal.
          UtförSQLUttryck("INSERT INTO Intressefält ([Visa], [Låst], [Label], [Typ], [Synlig], [DDVal], [Gruppering], [Sortering], [SkapadAv], [SkapadNär], [SenaständradAv], [SenaständradNär]) VALUES (0, 0, 'Kö', 'Checkbox', 0, '" & Områden & "', 0, 0, 0, '" & Now.ToShortDateString & " " & Now.ToShortTimeString & "', 0, '" & Now.ToShortDateString & " " & Now.ToShortTimeString & "')")
          '***********Prioritering***********
          UtförSQLUttryck("INSERT INTO Intressefält ([Visa], [Låst], [Label], [Typ], [Synlig], [DDVal], [Gruppering], [Sortering], [SkapadAv], [SkapadNär], [SenaständradAv], [SenaständradNär]) VALUES (-1, -1, 'Prioritering', 'Dropdown', 0, '" & sqlIntresseprioritering & "', 0, 0, 0, '" & Now.ToShortDateString & " " & Now.ToShortTimeString & "', 0, '" & Now.ToShortDateString & " " & Now.ToShortTimeString & "')")
        Else
          '***********Område***********
          UtförSQLUttryck("INSERT INTO Intressefält ([Visa], [Låst], [Label], [Typ], [Synlig], [DDVal], [Gruppering], [Sortering], [SkapadAv], [SkapadNär], [SenaständradAv], [SenaständradNär]) VALUES (0, 0, 'Område', 'Checkbox', 0, '" & Områden & "', 0, 0, 0, '" & Now.ToShortDateString & " " & Now.ToShortTimeString & "', 0, '" & Now.ToShortDateString & " " & Now.ToShortTimeString & "')")
        End If

        '***********Rum/Typ***********
        UtförSQLUttryck("INSERT INTO Intressefält ([Visa], [Låst], [Label], [Typ], [Synlig], [DDVal], [Gruppering], [Sortering], [SkapadAv], [SkapadNär], [SenaständradAv], [SenaständradNär]) VALUES (-1, -1, 'Rum/Typ', 'Checkbox', 0, '" & HyresobjektTyper & "', 0, 0, 0, '" & Now.ToShortDateString & " " & Now.ToShortTimeString & "', 0, '" & Now.ToShortDateString & " " & Now.ToShortTimeString & "')")

        '***********Min storlek***********
        UtförSQLUttryck("INSERT INTO Intressefält ([Visa], [Låst], [Label], [Typ], [Synlig], [DDVal], [Gruppering], [Sortering], [SkapadAv], [SkapadNär], [SenaständradAv], [SenaständradNär]) VALUES (0, 0, 'Min storlek', 'Textbox', 0, '', 0, 0, 0, '" & Now.ToShortDateString & " " & Now.ToShortTimeString & "', 0, '" & Now.ToShortDateString & " " & Now.ToShortTimeString & "')")

        '***********Max månadshyra***********
        UtförSQLUttryck("INSERT INTO Intressefält ([Visa], [Låst], [Label], [Typ], [Synlig], [DDVal], [Gruppering], [Sortering], [SkapadAv], [SkapadNär], [SenaständradAv], [SenaständradNär]) VALUES (0, 0, 'Max månadshyra', 'Textbox', 0, '', 0, 0, 0, '" & Now.ToShortDateString & " " & Now.ToShortTimeString & "', 0, '" & Now.ToShortDateString & " " & Now.ToShortTimeString & "')")

        '***********Hiss***********
        UtförSQLUttryck("INSERT INTO Intressefält ([Visa], [Låst], [Label], [Typ], [Synlig], [DDVal], [Gruppering], [Sortering], [SkapadAv], [SkapadNär], [SenaständradAv], [SenaständradNär]) VALUES (0, 0, 'Hiss', 'Checkbox', 0, '', 0, 0, 0, '" & Now.ToShortDateString & " " & Now.ToShortTimeString & "', 0, '" & Now.ToShortDateString & " " & Now.ToShortTimeString & "')")

        '***********Balkong***********
        UtförSQLUttryck("INSERT INTO Intressefält ([Visa], [Låst], [Label], [Typ], [Synlig], [DDVal], [Gruppering], [Sortering], [SkapadAv], [SkapadNär], [SenaständradAv], [SenaständradNär]) VALUES (0, 0, 'Balkong', 'Checkbox', 0, '', 0, 0, 0, '" & Now.ToShortDateString & " " & Now.ToShortTimeString & "', 0, '" & Now.ToShortDateString & " " & Now.ToShortTimeString & "')")

        '***********Altan***********
        UtförSQLUttryck("INSERT INTO Intressefält ([Visa], [Låst], [Label], [Typ], [Synlig], [DDVal], [Gruppering], [Sortering], [SkapadAv], [SkapadNär], [SenaständradAv], [SenaständradNär]) VALUES (0, 0, 'Altan', 'Checkbox', 0, '', 0, 0, 0, '" & Now.ToShortDateString & " " & Now.ToShortTimeString & "', 0, '" & Now.ToShortDateString & " " & Now.ToShortTimeString & "')")

      Else
        '***********Nyare tillkommet, läggs till i databasen och Intressefält***********
        '***********Medsökande rökare***********
        strSQL = "SELECT * FROM Intressefält WHERE Label = 'Medsökande rökare';"
        ' Table already has rows: each label below is inserted only if no row has that exact
        ' Label. This branch also checks Önskemål, Min storlek, Max månadshyra, Hiss, Balkong and
        ' Altan, which the ADO branch adds only when seeding.
        rsSQL2 = DalrorioMDI.ÖppnaSQLTabell(DalrorioMDI.sqlconnobj, strSQL)
        ' HasRows = False means no row carries this label, so the field is inserted.
        If rsSQL2.HasRows = False Then
          UtförSQLUttryck("INSERT INTO Intressefält ([Visa], [Låst], [Label], [Typ], [Synlig], [DDVal], [Gruppering], [Sortering], [SkapadAv], [SkapadNär], [SenaständradAv], [SenaständradNär]) VALUES (0, 0, 'Medsökande rökare', 'Checkbox', 0, '', 0, 0, 0, '" & Now.ToShortDateString & " " & Now.ToShortTimeString & "', 0, '" & Now.ToShortDateString & " " & Now.ToShortTimeString & "')")
        End If
        ' Each check closes and disposes its reader before the next one reuses rsSQL2.
        rsSQL2.Close()
        rsSQL2.Dispose()

        '***********Medsökande nuvarande hyresvärd***********
        strSQL = "SELECT * FROM Intressefält WHERE Label = 'Medsökande nuvarande hyresvärd';"
        ' Co-applicant landlord field, same existence pattern, as a hidden, unlocked Textbox.
        rsSQL2 = DalrorioMDI.ÖppnaSQLTabell(DalrorioMDI.sqlconnobj, strSQL)
        If rsSQL2.HasRows = False Then
          UtförSQLUttryck("INSERT INTO Intressefält ([Visa], [Låst], [Label], [Typ], [Synlig], [DDVal], [Gruppering], [Sortering], [SkapadAv], [SkapadNär], [SenaständradAv], [SenaständradNär]) VALUES (0, 0, 'Medsökande nuvarande hyresvärd', 'Textbox', 0, '', 0, 0, 0, '" & Now.ToShortDateString & " " & Now.ToShortTimeString & "', 0, '" & Now.ToShortDateString & " " & Now.ToShortTimeString & "')")
        End If
        rsSQL2.Close()
        rsSQL2.Dispose()

        '***********Medsökande nuvarande arbetsgivare***********
        strSQL = "SELECT * FROM Intressefält WHERE Label = 'Medsökande nuvarande arbetsgivare';"
        ' Co-applicant employer field, same existence pattern.
        rsSQL2 = DalrorioMDI.ÖppnaSQLTabell(DalrorioMDI.sqlconnobj, strSQL)
        If rsSQL2.HasRows = False Then
          UtförSQLUttryck("INSERT INTO Intressefält ([Visa], [Låst], [Label], [Typ], [Synlig], [DDVal], [Gruppering], [Sortering], [SkapadAv], [SkapadNär], [SenaständradAv], [SenaständradNär]) VALUES (0, 0, 'Medsökande nuvarande arbetsgivare', 'Textbox', 0, '', 0, 0, 0, '" & Now.ToShortDateString & " " & Now.ToShortTimeString & "', 0, '" & Now.ToShortDateString & " " & Now.ToShortTimeString & "')")
        End If
        rsSQL2.Close()
        rsSQL2.Dispose()

        '***********Prioritering***********
        strSQL = "SELECT * FROM Intressefält WHERE Label = 'Prioritering';"
        ' Prioritering is ensured for every company setting and starts locked. The unlock
        ' statement after these checks sets its Låst back to 0.
        rsSQL2 = DalrorioMDI.ÖppnaSQLTabell(DalrorioMDI.sqlconnobj, strSQL)
        If rsSQL2.HasRows = False Then
          UtförSQLUttryck("INSERT INTO Intressefält ([Visa], [Låst], [Label], [Typ], [Synlig], [DDVal], [Gruppering], [Sortering], [SkapadAv], [SkapadNär], [SenaständradAv], [SenaständradNär]) VALUES (-1, -1, 'Prioritering', 'Dropdown', 0, '" & sqlIntresseprioritering & "', 0, 0, 0, '" & Now.ToShortDateString & " " & Now.ToShortTimeString & "', 0, '" & Now.ToShortDateString & " " & Now.ToShortTimeString & "')")
        End If
        rsSQL2.Close()
        rsSQL2.Dispose()

        '***********Rum/Typ***********
        strSQL = "SELECT * FROM Intressefält WHERE Label = 'Rum/Typ';"
        ' Rum/Typ receives the current type list only when it is created. An existing row's DDVal
        ' is not refreshed.
        rsSQL2 = DalrorioMDI.ÖppnaSQLTabell(DalrorioMDI.sqlconnobj, strSQL)
        If rsSQL2.HasRows = False Then
          UtförSQLUttryck("INSERT INTO Intressefält ([Visa], [Låst], [Label], [Typ], [Synlig], [DDVal], [Gruppering], [Sortering], [SkapadAv], [SkapadNär], [SenaständradAv], [SenaständradNär]) VALUES (-1, -1, 'Rum/Typ', 'Checkbox', 0, '" & HyresobjektTyper & "', 0, 0, 0, '" & Now.ToShortDateString & " " & Now.ToShortTimeString & "', 0, '" & Now.ToShortDateString & " " & Now.ToShortTimeString & "')")
        End If
        rsSQL2.Close()
        rsSQL2.Dispose()

        '***********Önskemål***********
        strSQL = "SELECT * FROM Intressefält WHERE Label = 'Önskemål';"
        ' Önskemål likewise gets the category list only when the row is missing. It is inserted
        ' visible and locked.
        rsSQL2 = DalrorioMDI.ÖppnaSQLTabell(DalrorioMDI.sqlconnobj, strSQL)
        If rsSQL2.HasRows = False Then
          UtförSQLUttryck("INSERT INTO Intressefält ([Visa], [Låst], [Label], [Typ], [Synlig], [DDVal], [Gruppering], [Sortering], [SkapadAv], [SkapadNär], [SenaständradAv], [SenaständradNär]) VALUES (-1, -1, 'Önskemål', 'Dropdown', 0, '" & Kategorier & "', 0, 0, 0, '" & Now.ToShortDateString & " " & Now.ToShortTimeString & "', 0, '" & Now.ToShortDateString & " " & Now.ToShortTimeString & "')")
        End If
        rsSQL2.Close()
        rsSQL2.Dispose()

        '***********Kö***********
        If DalrorioMDI.progsetting.company = "TalvoRio" Then
          ' Kö is checked under the matching company setting and inserted unlocked, with the area
          ' list as DDVal.
          strSQL = "SELECT * FROM Intressefält WHERE Label = 'Kö';"
          rsSQL2 = DalrorioMDI.ÖppnaSQLTabell(DalrorioMDI.sqlconnobj, strSQL)
          If rsSQL2.HasRows = False Then
            UtförSQLUttryck("INSERT INTO Intressefält ([Visa], [Låst], [Label], [Typ], [Synlig], [DDVal], [Gruppering], [Sortering], [SkapadAv], [SkapadNär], [SenaständradAv], [SenaständradNär]) VALUES (0, 0, 'Kö', 'Checkbox', 0, '" & Områden & "', 0, 0, 0, '" & Now.ToShortDateString & " " & Now.ToShortTimeString & "', 0, '" & Now.ToShortDateString & " " & Now.ToShortTimeString & "')")
          End If
          rsSQL2.Close()
          rsSQL2.Dispose()
        Else
          '***********Område***********
          strSQL = "SELECT * FROM Intressefält WHERE Label = 'Område';"
          ' Område is checked under any other company setting, following the same pattern.
          rsSQL2 = DalrorioMDI.ÖppnaSQLTabell(DalrorioMDI.sqlconnobj, strSQL)
          If rsSQL2.HasRows = False Then
            UtförSQLUttryck("INSERT INTO Intressefält ([Visa], [Låst], [Label], [Typ], [Synlig], [DDVal], [Gruppering], [Sortering], [SkapadAv], [SkapadNär], [SenaständradAv], [SenaständradNär]) VALUES (0, 0, 'Område', 'Checkbox', 0, '" & Områden & "', 0, 0, 0, '" & Now.ToShortDateString & " " & Now.ToShortTimeString & "', 0, '" & Now.ToShortDateString & " " & Now.ToShortTimeString & "')")
          End If
          rsSQL2.Close()
          rsSQL2.Dispose()
        End If

        '***********Min storlek***********
        strSQL = "SELECT * FROM Intressefält WHERE Label = 'Min storlek';"
        ' Min storlek, a hidden, unlocked Textbox, is added if missing.
        rsSQL2 = DalrorioMDI.ÖppnaSQLTabell(DalrorioMDI.sqlconnobj, strSQL)
        If rsSQL2.HasRows = False Then
          UtförSQLUttryck("INSERT INTO Intressefält ([Visa], [Låst], [Label], [Typ], [Synlig], [DDVal], [Gruppering], [Sortering], [SkapadAv], [SkapadNär], [SenaständradAv], [SenaständradNär]) VALUES (0, 0, 'Min storlek', 'Textbox', 0, '', 0, 0, 0, '" & Now.ToShortDateString & " " & Now.ToShortTimeString & "', 0, '" & Now.ToShortDateString & " " & Now.ToShortTimeString & "')")
        End If
        rsSQL2.Close()
        rsSQL2.Dispose()

        '***********Max månadshyra***********
        strSQL = "SELECT * FROM Intressefält WHERE Label = 'Max månadshyra';"
        ' Max månadshyra, a hidden, unlocked Textbox, is added if missing.
        rsSQL2 = DalrorioMDI.ÖppnaSQLTabell(DalrorioMDI.sqlconnobj, strSQL)
        If rsSQL2.HasRows = False Then
          UtförSQLUttryck("INSERT INTO Intressefält ([Visa], [Låst], [Label], [Typ], [Synlig], [DDVal], [Gruppering], [Sortering], [SkapadAv], [SkapadNär], [SenaständradAv], [SenaständradNär]) VALUES (0, 0, 'Max månadshyra', 'Textbox', 0, '', 0, 0, 0, '" & Now.ToShortDateString & " " & Now.ToShortTimeString & "', 0, '" & Now.ToShortDateString & " " & Now.ToShortTimeString & "')")
        End If
        rsSQL2.Close()
        rsSQL2.Dispose()

        '***********Hiss***********
        strSQL = "SELECT * FROM Intressefält WHERE Label = 'Hiss';"
        ' Hiss, Balkong and Altan are checkboxes with no option list, each added only if its label
        ' is missing.
        rsSQL2 = DalrorioMDI.ÖppnaSQLTabell(DalrorioMDI.sqlconnobj, strSQL)
        If rsSQL2.HasRows = False Then
          UtförSQLUttryck("INSERT INTO Intressefält ([Visa], [Låst], [Label], [Typ], [Synlig], [DDVal], [Gruppering], [Sortering], [SkapadAv], [SkapadNär], [SenaständradAv], [SenaständradNär]) VALUES (0, 0, 'Hiss', 'Checkbox', 0, '', 0, 0, 0, '" & Now.ToShortDateString & " " & Now.ToShortTimeString & "', 0, '" & Now.ToShortDateString & " " & Now.ToShortTimeString & "')")
        End If
        rsSQL2.Close()
        rsSQL2.Dispose()

        '***********Balkong***********
        strSQL = "SELECT * FROM Intressefält WHERE Label = 'Balkong';"
        ' Balkong, same pattern as Hiss.
        rsSQL2 = DalrorioMDI.ÖppnaSQLTabell(DalrorioMDI.sqlconnobj, strSQL)
        If rsSQL2.HasRows = False Then
          UtförSQLUttryck("INSERT INTO Intressefält ([Visa], [Låst], [Label], [Typ], [Synlig], [DDVal], [Gruppering], [Sortering], [SkapadAv], [SkapadNär], [SenaständradAv], [SenaständradNär]) VALUES (0, 0, 'Balkong', 'Checkbox', 0, '', 0, 0, 0, '" & Now.ToShortDateString & " " & Now.ToShortTimeString & "', 0, '" & Now.ToShortDateString & " " & Now.ToShortTimeString & "')")
        End If
        rsSQL2.Close()
        rsSQL2.Dispose()

        '***********Altan***********
        strSQL = "SELECT * FROM Intressefält WHERE Label = 'Altan';"
        ' Altan, same pattern as Hiss.
        rsSQL2 = DalrorioMDI.ÖppnaSQLTabell(DalrorioMDI.sqlconnobj, strSQL)
        If rsSQL2.HasRows = False Then
          UtförSQLUttryck("INSERT INTO Intressefält ([Visa], [Låst], [Label], [Typ], [Synlig], [DDVal], [Gruppering], [Sortering], [SkapadAv], [SkapadNär], [SenaständradAv], [SenaständradNär]) VALUES (0, 0, 'Altan', 'Checkbox', 0, '', 0, 0, 0, '" & Now.ToShortDateString & " " & Now.ToShortTimeString & "', 0, '" & Now.ToShortDateString & " " & Now.ToShortTimeString & "')")
        End If
        rsSQL2.Close()
        rsSQL2.Dispose()


        ' Forces Visa = -1 on the core labels after all inserts: Rum/Typ, Önskemål and the three
        ' Sökande name and number fields.
        UtförSQLUttryck("UPDATE Intressefält SET [Visa] = -1 WHERE ([Label] = 'Rum/Typ')")
        UtförSQLUttryck("UPDATE Intressefält SET [Visa] = -1 WHERE ([Label] = 'Önskemål')")
        UtförSQLUttryck("UPDATE Intressefält SET [Visa] = -1 WHERE ([Label] = 'Sökande förnamn')")
        UtförSQLUttryck("UPDATE Intressefält SET [Visa] = -1 WHERE ([Label] = 'Sökande efternamn')")
        UtförSQLUttryck("UPDATE Intressefält SET [Visa] = -1 WHERE ([Label] = 'Sökande personnummer')")
        UtförSQLUttryck("UPDATE Intressefält SET [Visa] = -1 WHERE ([Label] = 'Rum/Typ')")

        ' Locks four core labels. Rum/Typ is left out of this lock and also excluded from the
        ' unlock that follows, so its Låst keeps its previous value until the final block locks
        ' it.
        UtförSQLUttryck("UPDATE Intressefält SET [Låst] = -1 WHERE ([Label] = 'Önskemål')")
        UtförSQLUttryck("UPDATE Intressefält SET [Låst] = -1 WHERE ([Label] = 'Sökande förnamn')")
        UtförSQLUttryck("UPDATE Intressefält SET [Låst] = -1 WHERE ([Label] = 'Sökande efternamn')")
        ' Sökande personnummer is locked only in this existing-table branch; a freshly seeded
        ' table already has it locked. The statement after this one sets Låst = 0 on every label
        ' except the five core ones, in a single statement instead of a row walk.
        UtförSQLUttryck("UPDATE Intressefält SET [Låst] = -1 WHERE ([Label] = 'Sökande personnummer')")

        '***********Modifiering av önskad olåst text i önskad ordning***********
        UtförSQLUttryck("UPDATE Intressefält SET [Låst] = 0 WHERE ([Label] <> 'Rum/Typ' AND [Label] <> 'Önskemål' AND [Label] <> 'Sökande förnamn' AND [Label] <> 'Sökande efternamn' AND [Label] <> 'Sökande personnummer')")
      End If
      ' rsSQL, opened on the full table for the HasRows test, is closed only after all inserts and
      ' updates of both branches.
      rsSQL.Close()
      rsSQL.Dispose()
      ' Runs for both seeded and existing tables. Sökande förnamn, Sökande efternamn, Önskemål and
      ' Rum/Typ end with Visa = -1 whatever happened above.
      UtförSQLUttryck("UPDATE Intressefält SET [Visa] = -1 WHERE ([Label] = 'Sökande förnamn')")
      UtförSQLUttryck("UPDATE Intressefält SET [Visa] = -1 WHERE ([Label] = 'Sökande efternamn')")
      UtförSQLUttryck("UPDATE Intressefält SET [Visa] = -1 WHERE ([Label] = 'Önskemål')")
      UtförSQLUttryck("UPDATE Intressefält SET [Visa] = -1 WHERE ([Label] = 'Rum/Typ')")
      ' These locks run after the unlock statement of the existing-table branch. So Rum/Typ ends
      ' up locked even though that statement and the earlier locks left it unchanged, and the
      ' other three core labels named here stay locked.
      UtförSQLUttryck("UPDATE Intressefält SET [Låst] = -1 WHERE ([Label] = 'Sökande förnamn')")
      UtförSQLUttryck("UPDATE Intressefält SET [Låst] = -1 WHERE ([Label] = 'Sökande efternamn')")
      UtförSQLUttryck("UPDATE Intressefält SET [Låst] = -1 WHERE ([Label] = 'Önskemål')")
      UtförSQLUttryck("UPDATE Intressefält SET [Låst] = -1 WHERE ([Label] = 'Rum/Typ')")
    End If
  End Sub
End Class
