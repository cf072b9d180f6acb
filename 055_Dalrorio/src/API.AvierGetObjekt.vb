' Builds an avi object from one Avier row, found by ID, OCR value or Avinummer, joined to its
' Avtal row to reach the Hyresgäst-ID and Hyresobjekt-ID. Each lookup opens an ADODB recordset on
' the shared DalrorioMDI.connobj and copies the row's columns into a new avi, putting defaults in
' place of NULLs. It then loads the avtal, hyresgäst and hyresobjekt through the DalrorioMDI
' collections. A Samaviseradmed link is loaded through API_Avier_GetObjektFromID, and a second
' query sets harsamaviseradavier when any other row points back to this avi.
Imports System.Web
Imports System.Data.SqlClient
Imports System.Drawing.Imaging
Imports System.Drawing.Printing
Imports System.Runtime.InteropServices
Imports Microsoft.Win32
Imports Avisering
Imports cl_skapa

Partial Module API

#Region "AV Helpers"
    'Schemat som ska beskriva FK:n på avtalet: Relation
    Private Class AviAvtHO
        ''' <summary>
        ''' Both IDs start at 0 until a caller assigns them.
        ''' </summary>
        Public hoid As Int64 = 0
        Public avtid As Int64 = 0
    End Class
#End Region

#Region "Avier"
    'Hämta avin med ID:t.
    Public Function API_Avier_GetObjektFromID(ByVal id As Int64, Optional läsavtal As Boolean = True) As avi
        Dim nyavi As avi = Nothing
        Dim rs As ADODB.Recordset = Nothing
        Dim sql As String = ""
        ' The tenant and object IDs come from the joined Avtal row rather than from Avier itself.
        sql = "SELECT Avier.*, Avtal.[Hyresgäst-ID], Avtal.[Hyresobjekt-ID], Avtal.[Hyresgäst-ID], Avtal.bgpg"
        sql = sql + " FROM Avier INNER JOIN Avtal ON Avier.[Avtals-ID] = Avtal.[Avtals-ID]"
        ' The Int64 id is concatenated directly into the statement.
        sql = sql + " WHERE Avier.[Avi-ID] = " & id & ";"

        rs = New ADODB.Recordset
        rs.Open(sql, DalrorioMDI.connobj, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
        ' No match returns Nothing. Because of the INNER JOIN, an Avier row whose Avtals-ID has no
        ' Avtal row also returns Nothing.
        If rs.EOF Then
            rs.Close()
            rs = Nothing
            Return Nothing
        End If
        nyavi = New avi
        ' With läsavtal False the avtal is only a new object holding the ID, so nothing else on it
        ' is filled in and the contract lookup is skipped.
        If läsavtal = True Then
            nyavi.avtal = DalrorioMDI.Database_avtalcoll.GetObjektFromID(CLng(rs.Fields("Avtals-ID").Value))
        Else
            nyavi.avtal = New avtal
            nyavi.avtal.ID = CLng(rs.Fields("Avtals-ID").Value)
        End If
        nyavi.id = CLng(rs.Fields("Avi-ID").Value)
        ' The hyresgäst and hyresobjekt are always loaded in full here, whatever läsavtal is.
        nyavi.hyresgäst = DalrorioMDI.Database_hgcoll.GetObjektFromID(CLng(rs.Fields("Hyresgäst-ID").Value))
        nyavi.hyresobjekt = DalrorioMDI.Database_hocoll.GetObjektFromID(CLng(rs.Fields("Hyresobjekt-ID").Value))
        ' This replaces the hyresgäst address with the hyresobjekt's address. Any exception, for
        ' example when hyresobjekt or its Adress is Nothing, is swallowed, and the hyresgäst keeps
        ' the address its own lookup gave it.
        Try
            nyavi.hyresgäst.Adress = New HG_Adress(nyavi.hyresobjekt.Adress.Adress, nyavi.hyresobjekt.Adress.Postnr, nyavi.hyresobjekt.Adress.Ort, nyavi.hyresgäst)
        Catch ex As Exception

        End Try
        ' From, Tom, Inkasso, Belopp, Backad, Rest, Period, FFDatum, Avinummer and Journal are
        ' converted without a DBNull check, so a NULL in any of them raises an exception from the
        ' conversion.
        nyavi.from = CStr(rs.Fields("From").Value)
        nyavi.tom = CStr(rs.Fields("Tom").Value)
        nyavi.depositionsavi = False : If rs.Fields("depositionsavi").Value IsNot DBNull.Value Then nyavi.depositionsavi = CBool(rs.Fields("depositionsavi").Value)
        nyavi.inkasso = CInt(rs.Fields("Inkasso").Value)
        nyavi.inkassonär = "" : If rs.Fields("inkassonär").Value IsNot DBNull.Value Then nyavi.inkassonär = CStr(rs.Fields("inkassonär").Value)
        nyavi.inkassoskickat = "" : If rs.Fields("inkassoskickat").Value IsNot DBNull.Value Then nyavi.inkassoskickat = CStr(rs.Fields("inkassoskickat").Value)
        ' The program-wide avimall is the default. A stored value replaces it only when it is
        ' neither NULL nor -1. For example, a stored -1 keeps progsetting.avimall, and a stored 3
        ' gives 3.
        nyavi.avimall = DalrorioMDI.progsetting.avimall : If rs.Fields("avimall").Value IsNot DBNull.Value Then If rs.Fields("avimall").Value <> -1 Then nyavi.avimall = CInt(rs.Fields("avimall").Value)
        nyavi.Tilläggsavi = False : If rs.Fields("Tilläggsavi").Value IsNot DBNull.Value Then nyavi.Tilläggsavi = CBool(rs.Fields("Tilläggsavi").Value)
        nyavi.batch = 0 : If rs.Fields("batch").Value IsNot DBNull.Value Then nyavi.batch = CInt(rs.Fields("batch").Value)
        ' A NULL betsätt falls back to "bg".
        nyavi.Betsätt = "bg" : If rs.Fields("betsätt").Value IsNot DBNull.Value Then nyavi.Betsätt = CStr(rs.Fields("betsätt").Value)
        ' IsDate filters the value, so only a value that reads as a date is kept and anything else
        ' leaves fullbetald empty.
        nyavi.fullbetald = "" : If IsDate(rs.Fields("Fullbetald").Value) Then nyavi.fullbetald = CStr(rs.Fields("Fullbetald").Value)
        nyavi.fil = "" : If rs.Fields("fil").Value IsNot DBNull.Value Then nyavi.fil = CStr(rs.Fields("fil").Value)
        nyavi.belopp = CDbl(rs.Fields("Belopp").Value)
        nyavi.backad = CInt(rs.Fields("Backad").Value)
        nyavi.rest = CDbl(rs.Fields("Rest").Value)
        nyavi.period = CStr(rs.Fields("Period").Value)
        nyavi.ffdatum = CStr(rs.Fields("FFDatum").Value)
        nyavi.anståndsdatum = "" : If rs.Fields("anståndsdatum").Value IsNot DBNull.Value Then nyavi.anståndsdatum = CStr(rs.Fields("anståndsdatum").Value)
        ' With no anståndsdatum stored, the FFDatum value is used instead, so anståndsdatum is
        ' never empty unless FFDatum is.
        If nyavi.anståndsdatum = "" Then nyavi.anståndsdatum = nyavi.ffdatum
        nyavi.nr = CStr(rs.Fields("Avinummer").Value)
        nyavi.ocr = "" : If rs.Fields("OCR").Value IsNot DBNull.Value Then nyavi.ocr = CStr(rs.Fields("OCR").Value)
        ' A non-zero Samaviseradmed loads the linked avi through the ID lookup with its default
        ' läsavtal True. That lookup follows its own Samaviseradmed link in the same way.
        nyavi.samaviseradmedavi = Nothing : If rs.Fields("Samaviseradmed").Value <> 0 Then nyavi.samaviseradmedavi = API_Avier_GetObjektFromID(CLng(rs.Fields("Samaviseradmed").Value))
        ' This starts at False here and is set only by the reverse query below.
        nyavi.harsamaviseradavier = False
        nyavi.journal = CStr(rs.Fields("Journal").Value)
        ' The first recordset is closed before the second query reuses the variable.
        rs.Close()
        rs = Nothing

        ' This finds other avier whose Samaviseradmed is this avi's ID. Any single row is enough
        ' to set the flag, and the rows themselves are not read.
        sql = "SELECT [Avi-ID], Samaviseradmed FROM Avier WHERE Samaviseradmed = " & id & ";"
        rs = New ADODB.Recordset
        rs.Open(sql, DalrorioMDI.connobj, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
        If Not rs.EOF Then
            nyavi.harsamaviseradavier = True
        End If
        rs.Close()
        rs = Nothing
        ' The caller gets the filled avi, or Nothing from the earlier EOF check.
        Return nyavi
    End Function
    'Hämta avin med OCR-nummer.
    Public Function API_Avier_GetObjektFromOCRNr(ByVal nr As String) As avi
        Dim nyavi As avi = Nothing
        Dim rs As ADODB.Recordset = Nothing
        Dim sql As String = ""
        sql = "SELECT Avier.*, Avtal.[Hyresgäst-ID], Avtal.[Hyresobjekt-ID], Avtal.[Hyresgäst-ID], Avtal.bgpg"
        sql = sql + " FROM Avier INNER JOIN Avtal ON Avier.[Avtals-ID] = Avtal.[Avtals-ID]"
        ' Single quotes in nr are doubled so the value stays inside the SQL string literal. The
        ' match is an exact string comparison on OCR, and if several rows match, only the first
        ' row returned is used.
        sql = sql + " WHERE Avier.OCR = '" & Replace(nr, "'", "''") & "';"

        rs = New ADODB.Recordset
        rs.Open(sql, DalrorioMDI.connobj, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
        If rs.EOF Then
            rs.Close()
            rs = Nothing
            Return Nothing
        End If
        ' Unlike the ID lookup, this always loads the full avtal and has no läsavtal option.
        nyavi = New avi
        ' Every field read sits inside this Try, so the catch below can close the recordset on any
        ' failure.
        Try
        nyavi.avtal = DalrorioMDI.Database_avtalcoll.GetObjektFromID(CLng(rs.Fields("Avtals-ID").Value))

        nyavi.id = CLng(rs.Fields("Avi-ID").Value)

        nyavi.hyresgäst = DalrorioMDI.Database_hgcoll.GetObjektFromID(CLng(rs.Fields("Hyresgäst-ID").Value))

        nyavi.hyresobjekt = DalrorioMDI.Database_hocoll.GetObjektFromID(CLng(rs.Fields("Hyresobjekt-ID").Value))

        ' Unlike the ID lookup, the exception is not dropped here, so a missing unit or address
        ' throws to the caller.
        nyavi.hyresgäst.Adress = New HG_Adress(nyavi.hyresobjekt.Adress.Adress, nyavi.hyresobjekt.Adress.Postnr, nyavi.hyresobjekt.Adress.Ort, nyavi.hyresgäst)

        nyavi.from = CStr(rs.Fields("From").Value)
        nyavi.tom = CStr(rs.Fields("Tom").Value)
        nyavi.depositionsavi = False : If rs.Fields("depositionsavi").Value IsNot DBNull.Value Then nyavi.depositionsavi = CBool(rs.Fields("depositionsavi").Value)
        nyavi.inkasso = CInt(rs.Fields("Inkasso").Value)
        nyavi.inkassonär = "" : If rs.Fields("inkassonär").Value IsNot DBNull.Value Then nyavi.inkassonär = CStr(rs.Fields("inkassonär").Value)
        nyavi.inkassoskickat = "" : If rs.Fields("inkassoskickat").Value IsNot DBNull.Value Then nyavi.inkassoskickat = CStr(rs.Fields("inkassoskickat").Value)
        nyavi.avimall = DalrorioMDI.progsetting.avimall : If rs.Fields("avimall").Value IsNot DBNull.Value Then If rs.Fields("avimall").Value <> -1 Then nyavi.avimall = CInt(rs.Fields("avimall").Value)
        nyavi.Tilläggsavi = False : If rs.Fields("Tilläggsavi").Value IsNot DBNull.Value Then nyavi.Tilläggsavi = CBool(rs.Fields("Tilläggsavi").Value)
        nyavi.batch = 0 : If rs.Fields("batch").Value IsNot DBNull.Value Then nyavi.batch = CInt(rs.Fields("batch").Value)
        nyavi.Betsätt = "bg" : If rs.Fields("betsätt").Value IsNot DBNull.Value Then nyavi.Betsätt = CStr(rs.Fields("betsätt").Value)
        nyavi.fullbetald = "" : If IsDate(rs.Fields("Fullbetald").Value) Then nyavi.fullbetald = CStr(rs.Fields("Fullbetald").Value)
        nyavi.fil = "" : If rs.Fields("fil").Value IsNot DBNull.Value Then nyavi.fil = CStr(rs.Fields("fil").Value)
        nyavi.belopp = CDbl(rs.Fields("Belopp").Value)
        nyavi.backad = CInt(rs.Fields("Backad").Value)
        nyavi.rest = CDbl(rs.Fields("Rest").Value)
        nyavi.period = CStr(rs.Fields("Period").Value)
        nyavi.ffdatum = CStr(rs.Fields("FFDatum").Value)
        nyavi.anståndsdatum = "" : If rs.Fields("anståndsdatum").Value IsNot DBNull.Value Then nyavi.anståndsdatum = CStr(rs.Fields("anståndsdatum").Value)
        If nyavi.anståndsdatum = "" Then nyavi.anståndsdatum = nyavi.ffdatum
        nyavi.nr = CStr(rs.Fields("Avinummer").Value)
        nyavi.ocr = "" : If rs.Fields("OCR").Value IsNot DBNull.Value Then nyavi.ocr = CStr(rs.Fields("OCR").Value)
        nyavi.samaviseradmedavi = Nothing : If rs.Fields("Samaviseradmed").Value <> 0 Then nyavi.samaviseradmedavi = API_Avier_GetObjektFromID(CLng(rs.Fields("Samaviseradmed").Value))
        nyavi.harsamaviseradavier = False
        nyavi.journal = CStr(rs.Fields("Journal").Value)
        Catch
            rs.Close()
            Throw
        End Try
        rs.Close()
        rs = Nothing

        ' The reverse lookup uses nyavi.id read from the row, because the parameter here is an OCR
        ' string rather than an ID.
        sql = "SELECT [Avi-ID], Samaviseradmed FROM Avier WHERE Samaviseradmed = " & nyavi.id & ";"
        rs = New ADODB.Recordset
        rs.Open(sql, DalrorioMDI.connobj, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
        If Not rs.EOF Then
            nyavi.harsamaviseradavier = True
        End If
        rs.Close()
        rs = Nothing
        ' The result matches what the ID lookup with läsavtal True builds, except that address
        ' errors reach the caller.
        Return nyavi
    End Function
    'Hämta avin med Avinummret.
    Public Function API_Avier_GetObjektFromNr(ByVal nr As String) As avi
        Dim nyavi As avi = Nothing
        Dim rs As ADODB.Recordset = Nothing
        Dim sql As String = ""
        sql = "SELECT Avier.*, Avtal.[Hyresgäst-ID], Avtal.[Hyresobjekt-ID], Avtal.[Hyresgäst-ID], Avtal.bgpg"
        sql = sql + " FROM Avier INNER JOIN Avtal ON Avier.[Avtals-ID] = Avtal.[Avtals-ID]"
        ' Quotes in nr are doubled as in the OCR lookup, and the filter is an exact match on
        ' Avinummer. With several matches, the first row returned wins.
        sql = sql + " WHERE Avier.Avinummer = '" & Replace(nr, "'", "''") & "';"

        rs = New ADODB.Recordset
        rs.Open(sql, DalrorioMDI.connobj, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
        If rs.EOF Then
            rs.Close()
            rs = Nothing
            Return Nothing
        End If
        ' The Try around the field reads ensures that rs.Close runs before the exception is passed
        ' on.
        nyavi = New avi
        Try
        nyavi.avtal = DalrorioMDI.Database_avtalcoll.GetObjektFromID(CLng(rs.Fields("Avtals-ID").Value))

        nyavi.id = CLng(rs.Fields("Avi-ID").Value)

        nyavi.hyresgäst = DalrorioMDI.Database_hgcoll.GetObjektFromID(CLng(rs.Fields("Hyresgäst-ID").Value))

        nyavi.hyresobjekt = DalrorioMDI.Database_hocoll.GetObjektFromID(CLng(rs.Fields("Hyresobjekt-ID").Value))

        ' Not dropped here either, so a missing unit or address throws here, as in the
        ' reference lookup.
        nyavi.hyresgäst.Adress = New HG_Adress(nyavi.hyresobjekt.Adress.Adress, nyavi.hyresobjekt.Adress.Postnr, nyavi.hyresobjekt.Adress.Ort, nyavi.hyresgäst)

        nyavi.from = CStr(rs.Fields("From").Value)
        nyavi.tom = CStr(rs.Fields("Tom").Value)
        nyavi.depositionsavi = False : If rs.Fields("depositionsavi").Value IsNot DBNull.Value Then nyavi.depositionsavi = CBool(rs.Fields("depositionsavi").Value)
        nyavi.inkasso = CInt(rs.Fields("Inkasso").Value)
        nyavi.inkassonär = "" : If rs.Fields("inkassonär").Value IsNot DBNull.Value Then nyavi.inkassonär = CStr(rs.Fields("inkassonär").Value)
        nyavi.inkassoskickat = "" : If rs.Fields("inkassoskickat").Value IsNot DBNull.Value Then nyavi.inkassoskickat = CStr(rs.Fields("inkassoskickat").Value)
        nyavi.avimall = DalrorioMDI.progsetting.avimall : If rs.Fields("avimall").Value IsNot DBNull.Value Then If rs.Fields("avimall").Value <> -1 Then nyavi.avimall = CInt(rs.Fields("avimall").Value)
        nyavi.Tilläggsavi = False : If rs.Fields("Tilläggsavi").Value IsNot DBNull.Value Then nyavi.Tilläggsavi = CBool(rs.Fields("Tilläggsavi").Value)
        nyavi.batch = 0 : If rs.Fields("batch").Value IsNot DBNull.Value Then nyavi.batch = CInt(rs.Fields("batch").Value)
        nyavi.Betsätt = "bg" : If rs.Fields("betsätt").Value IsNot DBNull.Value Then nyavi.Betsätt = CStr(rs.Fields("betsätt").Value)
        nyavi.fullbetald = "" : If IsDate(rs.Fields("Fullbetald").Value) Then nyavi.fullbetald = CStr(rs.Fields("Fullbetald").Value)
        nyavi.fil = "" : If rs.Fields("fil").Value IsNot DBNull.Value Then nyavi.fil = CStr(rs.Fields("fil").Value)
        nyavi.belopp = CDbl(rs.Fields("Belopp").Value)
        nyavi.backad = CInt(rs.Fields("Backad").Value)
        nyavi.rest = CDbl(rs.Fields("Rest").Value)
        nyavi.period = CStr(rs.Fields("Period").Value)
        nyavi.ffdatum = CStr(rs.Fields("FFDatum").Value)
        nyavi.anståndsdatum = "" : If rs.Fields("anståndsdatum").Value IsNot DBNull.Value Then nyavi.anståndsdatum = CStr(rs.Fields("anståndsdatum").Value)
        If nyavi.anståndsdatum = "" Then nyavi.anståndsdatum = nyavi.ffdatum
        nyavi.nr = CStr(rs.Fields("Avinummer").Value)
        nyavi.ocr = "" : If rs.Fields("OCR").Value IsNot DBNull.Value Then nyavi.ocr = CStr(rs.Fields("OCR").Value)
        nyavi.samaviseradmedavi = Nothing : If rs.Fields("Samaviseradmed").Value <> 0 Then nyavi.samaviseradmedavi = API_Avier_GetObjektFromID(CLng(rs.Fields("Samaviseradmed").Value))
        nyavi.harsamaviseradavier = False
        nyavi.journal = CStr(rs.Fields("Journal").Value)
        Catch
            rs.Close()
            Throw
        End Try
        rs.Close()
        rs = Nothing

        ' The ID comes from the loaded row, so this query checks for avier co-invoiced onto the
        ' one just found.
        sql = "SELECT [Avi-ID], Samaviseradmed FROM Avier WHERE Samaviseradmed = " & nyavi.id & ";"
        rs = New ADODB.Recordset
        rs.Open(sql, DalrorioMDI.connobj, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
        If Not rs.EOF Then
            nyavi.harsamaviseradavier = True
        End If
        rs.Close()
        rs = Nothing
        Return nyavi
    End Function
#End Region

    ''' <summary>
    ''' The fields follow the Left, Top, Right, Bottom order of the Win32 RECT. A VB Structure lays
    ''' out sequentially by default, so that order holds when the structure is marshalled through
    ''' InteropServices.
    ''' </summary>
    Public Structure RECT
        Public Left As Integer
        Public Top As Integer
        Public Right As Integer
        Public Bottom As Integer
    End Structure

End Module
