' Stand-in for Visma Administration's ADK .NET wrapper (AdkNet4Wrapper.dll), which 001_VismaKoppling1's
' VismaBridge calls through `using static AdkNet4Wrapper.Api`. The accounting program is not here: this
' plain stand-in keeps each company in memory. A company is a folder holding ftg.ini; the file gives the
' company's own fields and, optionally, its starting chart of accounts and voucher series:
'     ADK_COMPANY_NAME=KB Exempel
'     ADK_COMPANY_REGNO=556677-8899
'     [ADK_ACCOUNT_DATA]
'     1930=Företagskonto
'     [ADK_VOLUME_DATA]
'     A=Allmän
' What AdkAdd adds (vouchers with their rows, accounts, series) is kept for the company for the rest of
' the process and comes back from AdkFirst/AdkNext/AdkFind2, so a transfer can be followed and read back.
Imports System.Collections.Generic
Imports System.Globalization
Imports System.IO
Imports System.Runtime.InteropServices

Namespace AdkNet4Wrapper

    ''' <summary>
    ''' Integer handles map, in one shared dictionary, to field records. AdkGetStr, AdkFirst,
    ''' AdkNext, AdkFind2 and AdkAdd work on the company last opened with AdkOpen2, and return
    ''' ADKERROR_CODE_NODATABASEOPEN before it or after AdkClose; the setters work without an open
    ''' company. Each AdkNext sorts a fresh copy of the company's table, moves the handle's Cursor
    ''' one step through it and copies the found record's fields over the handle's own. AdkAdd
    ''' stores a snapshot; for a voucher it copies the rows under new handles, and if any row's
    ''' account is not in the chart it stores nothing and returns ADKERROR_CODE_ACCOUNTNOTFOUND.
    ''' </summary>
    Public NotInheritable Class Api

        Private Sub New()
        End Sub

#Region " Types "

        Public Structure ADKERROR
            Public lRc As Integer
        End Structure

        Public Enum ADKERROR_CODE
            ADKERROR_CODE_NOERROR_NOMOREROWS = 1
            ADKERROR_CODE_NODATABASEOPEN
            ADKERROR_CODE_ACCOUNTNOTFOUND
            ADKERROR_CODE_NOTFOUND
            ADKERROR_CODE_COMPANYNOTFOUND
            ADKERROR_CODE_BADHANDLE
            ADKERROR_CODE_BADDATE
        End Enum

        Public Enum ADK_ERROR_TEXT_TYPE
            elRc = 0
        End Enum

        Public Enum ADK_DATA
            ADK_COMPANY_DATA = 1
            ADK_ACCOUNT_DATA
            ADK_VOLUME_DATA
            ADK_VOUCHER_DATA
            ADK_VOUCHERROW_DATA
        End Enum

        Public Enum ADK_COMPANY
            ADK_COMPANY_NAME = 1
            ADK_COMPANY_PATH
            ADK_COMPANY_REGNO
            ADK_COMPANY_EXPORTDATE
            ADK_COMPANY_ECONOMYEXPORTDATE
            ADK_COMPANY_VERSION
            ADK_COMPANY_VISITADDRESS
            ADK_COMPANY_PHONE
            ADK_COMPANY_HOMEPAGE
            ADK_COMPANY_COMMENT
        End Enum

        ''' <summary>An account's "name" is its number; VismaBridge searches it as field 1.</summary>
        Public Enum ADK_ACCOUNT
            ADK_ACCOUNT_NAME = 1
            ADK_ACCOUNT_DESCRIPTION
            ADK_INTERNALTYPECODE
        End Enum

        Public Enum ADK_VOLUME
            ADK_VOLUME_NAME = 1
            ADK_VOLUME_CODE
        End Enum

        Public Enum ADK_VOUCHER
            ADK_VOUCHER_TEXT = 1
            ADK_VOUCHER_SERIE
            ADK_VOUCHER_YEARID
            ADK_VOUCHER_DATE
            ADK_VOUCHER_ROWS
            ADK_VOUCHER_ROWCOUNT
        End Enum

        Public Enum ADK_VOUCHERROW
            ADK_VOUCHERROW_COSTCENTER = 1
            ADK_VOUCHERROW_ACCOUNTNO
            ADK_VOUCHERROW_AMOUNT
        End Enum

        ''' <summary>A sort order is the field the rows are ordered on.</summary>
        Public Enum ADK_SORT_ORDER
            ADK_ACCOUNT_ACCOUNTNO = ADK_ACCOUNT.ADK_ACCOUNT_NAME
        End Enum

#End Region

#Region " Store "

        Private Class Record
            Public Kind As Integer
            Public ReadOnly Fields As New Dictionary(Of Integer, Object)
            Public Rows As List(Of Integer)     ' a row set: the handles of its rows
            Public Cursor As Integer = -1
            Public SortField As Integer
        End Class

        Private Class Company
            Public Info As New Record With {.Kind = ADK_DATA.ADK_COMPANY_DATA}
            Public ReadOnly Tables As New Dictionary(Of Integer, List(Of Record))

            Public Function Table(kind As Integer) As List(Of Record)
                If Not Tables.ContainsKey(kind) Then Tables(kind) = New List(Of Record)
                Return Tables(kind)
            End Function
        End Class

        Private Const ProgramMajor As Integer = 1
        Private Const ProgramMinor As Integer = 0
        Private Const DatabaseVersion As Integer = 1

        Private Shared ReadOnly Companies As New Dictionary(Of String, Company)(StringComparer.OrdinalIgnoreCase)
        Private Shared ReadOnly DataHandles As New Dictionary(Of Integer, Record)
        Private Shared nextHandle As Integer
        Private Shared openCompany As Company

        Private Shared ReadOnly ErrorTexts As New Dictionary(Of Integer, String) From {
            {0, ""},
            {ADKERROR_CODE.ADKERROR_CODE_NOERROR_NOMOREROWS, "Inga fler poster."},
            {ADKERROR_CODE.ADKERROR_CODE_NODATABASEOPEN, "Ingen Databas öppen."},
            {ADKERROR_CODE.ADKERROR_CODE_ACCOUNTNOTFOUND, "Kan ej hitta angivet konto."},
            {ADKERROR_CODE.ADKERROR_CODE_NOTFOUND, "Posten finns inte."},
            {ADKERROR_CODE.ADKERROR_CODE_COMPANYNOTFOUND, "Hittar inget företag i angiven sökväg."},
            {ADKERROR_CODE.ADKERROR_CODE_BADHANDLE, "Ogiltig datapekare."},
            {ADKERROR_CODE.ADKERROR_CODE_BADDATE, "Felaktigt datum."}}

        Private Shared Function Result(code As Integer) As ADKERROR
            Return New ADKERROR With {.lRc = code}
        End Function

        Private Shared Function NewHandle(r As Record) As Integer
            nextHandle += 1
            DataHandles(nextHandle) = r
            Return nextHandle
        End Function

        Private Shared Function Find(h As Integer) As Record
            Dim r As Record = Nothing
            DataHandles.TryGetValue(h, r)
            Return r
        End Function

        ' The company of a folder: read from its ftg.ini the first time, then kept.
        Private Shared Function LoadCompany(folder As String) As Company
            Dim key As String = folder.Replace("\", "/").TrimEnd("/"c)
            Dim c As Company = Nothing
            If Companies.TryGetValue(key, c) Then Return c
            Dim ini As String = Path.Combine(folder, "ftg.ini")
            If Not File.Exists(ini) Then Return Nothing
            c = New Company()
            c.Info.Fields(ADK_COMPANY.ADK_COMPANY_NAME) = Path.GetFileName(key)
            c.Info.Fields(ADK_COMPANY.ADK_COMPANY_PATH) = folder
            Dim section As String = ""
            For Each raw As String In File.ReadAllLines(ini)
                Dim line As String = raw.Trim()
                If line.StartsWith("[") AndAlso line.EndsWith("]") Then
                    section = line.Substring(1, line.Length - 2)
                    Continue For
                End If
                Dim eq As Integer = line.IndexOf("="c)
                If eq <= 0 Then Continue For
                Dim name As String = line.Substring(0, eq).Trim(), value As String = line.Substring(eq + 1).Trim()
                Select Case section
                    Case ""
                        Dim field As ADK_COMPANY
                        If [Enum].TryParse(name, field) Then c.Info.Fields(field) = value
                    Case "ADK_ACCOUNT_DATA"
                        Dim parts() As String = value.Split(";"c)
                        Dim a As New Record With {.Kind = ADK_DATA.ADK_ACCOUNT_DATA}
                        a.Fields(ADK_ACCOUNT.ADK_ACCOUNT_NAME) = name
                        a.Fields(ADK_ACCOUNT.ADK_ACCOUNT_DESCRIPTION) = parts(0)
                        a.Fields(ADK_ACCOUNT.ADK_INTERNALTYPECODE) = If(parts.Length > 1, parts(1), "")
                        c.Table(ADK_DATA.ADK_ACCOUNT_DATA).Add(a)
                    Case "ADK_VOLUME_DATA"
                        Dim v As New Record With {.Kind = ADK_DATA.ADK_VOLUME_DATA}
                        v.Fields(ADK_VOLUME.ADK_VOLUME_CODE) = name
                        v.Fields(ADK_VOLUME.ADK_VOLUME_NAME) = value
                        c.Table(ADK_DATA.ADK_VOLUME_DATA).Add(v)
                End Select
            Next
            Companies(key) = c
            Return c
        End Function

        Private Shared Function Text(value As Object) As String
            If value Is Nothing Then Return ""
            Return Convert.ToString(value).Trim()
        End Function

        ' Rows in the record's sort order: numbers by value, other text by character.
        Private Shared Function Sorted(r As Record) As List(Of Record)
            Dim rows As New List(Of Record)(openCompany.Table(r.Kind))
            If r.SortField <> 0 Then
                rows.Sort(Function(a, b)
                              Dim x As String = Text(If(a.Fields.ContainsKey(r.SortField), a.Fields(r.SortField), Nothing))
                              Dim y As String = Text(If(b.Fields.ContainsKey(r.SortField), b.Fields(r.SortField), Nothing))
                              Dim dx, dy As Decimal
                              If Decimal.TryParse(x, dx) AndAlso Decimal.TryParse(y, dy) Then Return dx.CompareTo(dy)
                              Return String.CompareOrdinal(x, y)
                          End Function)
            End If
            Return rows
        End Function

        ' Copies a record's fields into another (a voucher's row set goes along as it is).
        Private Shared Sub Load(target As Record, source As Record)
            target.Fields.Clear()
            For Each kv As KeyValuePair(Of Integer, Object) In source.Fields
                target.Fields(kv.Key) = kv.Value
            Next
        End Sub

        Private Shared Function Cut(value As String, length As Integer) As String
            If length >= 0 AndAlso value.Length > length Then Return value.Substring(0, length)
            Return value
        End Function

        Private Shared Function CopyRows(rowSet As Record, count As Integer) As Record
            Dim copy As New Record With {.Kind = rowSet.Kind, .Rows = New List(Of Integer)}
            For i As Integer = 0 To Math.Min(count, rowSet.Rows.Count) - 1
                Dim row As New Record With {.Kind = rowSet.Kind}
                Load(row, DataHandles(rowSet.Rows(i)))
                copy.Rows.Add(NewHandle(row))
            Next
            Return copy
        End Function

#End Region

#Region " Company "

        Public Shared Function AdkOpen2(sCommonPath As String, sCompanyPath As String, sUser As String, sPassword As String) As ADKERROR
            Dim c As Company = LoadCompany(sCompanyPath)
            If c Is Nothing Then Return Result(ADKERROR_CODE.ADKERROR_CODE_COMPANYNOTFOUND)
            openCompany = c
            Return Result(0)
        End Function

        Public Shared Function AdkClose() As ADKERROR
            openCompany = Nothing
            Return Result(0)
        End Function

        Public Shared Function AdkGetCompanyName(sCompanyPath As String, bNameOnly As Boolean, sPassword As String,
                                                 <Out> ByRef sName As String, <Out> ByRef lDbVersion As Integer,
                                                 <Out> ByRef lMajor As Integer, <Out> ByRef lMinor As Integer) As ADKERROR
            sName = ""
            lDbVersion = 0 : lMajor = 0 : lMinor = 0
            Dim c As Company = LoadCompany(sCompanyPath)
            If c Is Nothing Then Return Result(ADKERROR_CODE.ADKERROR_CODE_COMPANYNOTFOUND)
            sName = Text(c.Info.Fields(ADK_COMPANY.ADK_COMPANY_NAME))
            If Not bNameOnly Then
                lDbVersion = DatabaseVersion : lMajor = ProgramMajor : lMinor = ProgramMinor
            End If
            Return Result(0)
        End Function

        Public Shared Sub AdkGetProgramVersion(<Out> ByRef lMajor As Integer, <Out> ByRef lMinor As Integer)
            lMajor = ProgramMajor
            lMinor = ProgramMinor
        End Sub

        Public Shared Sub AdkGetSupportedDatabaseVersion(<Out> ByRef lVersion As Integer, <Out> ByRef lRevision As Integer)
            lVersion = DatabaseVersion
            lRevision = 0
        End Sub

        ''' <summary>Booking years here are calendar years; a year's id is its number, its last lLen digits.</summary>
        Public Shared Function AdkGetBookingYearId(lDate As Integer, ByRef sYearId As String, lLen As Integer) As ADKERROR
            If openCompany Is Nothing Then Return Result(ADKERROR_CODE.ADKERROR_CODE_NODATABASEOPEN)
            Dim year As Integer = lDate \ 10000
            If year < 1 Then Return Result(ADKERROR_CODE.ADKERROR_CODE_BADDATE)
            Dim id As String = year.ToString()
            sYearId = If(lLen > 0 AndAlso id.Length > lLen, id.Substring(id.Length - lLen), id)
            Return Result(0)
        End Function

        ''' <summary>A date as the number yyyymmdd; takes yyyy-mm-dd, yyyymmdd, yymmdd or a date in the
        ''' current culture.</summary>
        Public Shared Function AdkDateToLong(ByRef sDate As String, ByRef lDate As Integer) As ADKERROR
            Dim d As Date
            Dim s As String = If(sDate, "").Trim()
            If Not Date.TryParseExact(s, {"yyyy-MM-dd", "yyyyMMdd", "yyMMdd"}, CultureInfo.InvariantCulture, DateTimeStyles.None, d) AndAlso
               Not Date.TryParse(s, d) Then
                Return Result(ADKERROR_CODE.ADKERROR_CODE_BADDATE)
            End If
            lDate = d.Year * 10000 + d.Month * 100 + d.Day
            Return Result(0)
        End Function

        Public Shared Function AdkGetErrorText(err As ADKERROR, type As ADK_ERROR_TEXT_TYPE) As String
            Dim s As String = Nothing
            If ErrorTexts.TryGetValue(err.lRc, s) Then Return s
            Return "Fel " & err.lRc.ToString()
        End Function

        Public Shared Sub AdkGetErrorText(ByRef err As ADKERROR, lType As Integer, ByRef sText As String, lLen As Integer)
            sText = Cut(AdkGetErrorText(err, CType(lType, ADK_ERROR_TEXT_TYPE)), lLen)
        End Sub

#End Region

#Region " Data "

        Public Shared Function AdkCreateData(lType As Integer) As Integer
            Return NewHandle(New Record With {.Kind = lType})
        End Function

        ''' <summary>A row set of lRows empty rows of the given type.</summary>
        Public Shared Function AdkCreateDataRow(lType As Integer, lRows As Integer) As Integer
            Dim rowSet As New Record With {.Kind = lType, .Rows = New List(Of Integer)}
            For i As Integer = 1 To lRows
                rowSet.Rows.Add(NewHandle(New Record With {.Kind = lType}))
            Next
            Return NewHandle(rowSet)
        End Function

        ''' <summary>Row lIndex of a row set, or of the rows of a voucher read back with AdkFirst/AdkNext;
        ''' 0 when there is no such row.</summary>
        Public Shared Function AdkGetDataRow(pRows As Integer, lIndex As Integer) As Integer
            Dim r As Record = Find(pRows)
            If r IsNot Nothing AndAlso r.Rows Is Nothing AndAlso r.Fields.ContainsKey(ADK_VOUCHER.ADK_VOUCHER_ROWS) Then
                r = TryCast(r.Fields(ADK_VOUCHER.ADK_VOUCHER_ROWS), Record)
            End If
            If r Is Nothing OrElse r.Rows Is Nothing OrElse lIndex < 0 OrElse lIndex >= r.Rows.Count Then Return 0
            Return r.Rows(lIndex)
        End Function

        Public Shared Function AdkSetStr(pData As Integer, lField As Integer, ByRef sValue As String) As ADKERROR
            Dim r As Record = Find(pData)
            If r Is Nothing Then Return Result(ADKERROR_CODE.ADKERROR_CODE_BADHANDLE)
            r.Fields(lField) = sValue
            Return Result(0)
        End Function

        Public Shared Function AdkSetDouble(pData As Integer, lField As Integer, dValue As Double) As ADKERROR
            Dim r As Record = Find(pData)
            If r Is Nothing Then Return Result(ADKERROR_CODE.ADKERROR_CODE_BADHANDLE)
            r.Fields(lField) = dValue
            Return Result(0)
        End Function

        Public Shared Function AdkSetDate(pData As Integer, lField As Integer, lDate As Integer) As ADKERROR
            Dim r As Record = Find(pData)
            If r Is Nothing Then Return Result(ADKERROR_CODE.ADKERROR_CODE_BADHANDLE)
            r.Fields(lField) = lDate
            Return Result(0)
        End Function

        ''' <summary>Hangs a row set (from AdkCreateDataRow) on a field, e.g. a voucher's rows.</summary>
        Public Shared Function AdkSetData(pData As Integer, lField As Integer, pRows As Integer) As ADKERROR
            Dim r As Record = Find(pData), rows As Record = Find(pRows)
            If r Is Nothing OrElse rows Is Nothing Then Return Result(ADKERROR_CODE.ADKERROR_CODE_BADHANDLE)
            r.Fields(lField) = rows
            Return Result(0)
        End Function

        ''' <summary>The field as text (numbers and dates as their digits), cut to lLen characters.</summary>
        Public Shared Function AdkGetStr(pData As Integer, lField As Integer, ByRef sValue As String, lLen As Integer) As ADKERROR
            If openCompany Is Nothing Then Return Result(ADKERROR_CODE.ADKERROR_CODE_NODATABASEOPEN)
            Dim r As Record = Find(pData)
            If r Is Nothing Then Return Result(ADKERROR_CODE.ADKERROR_CODE_BADHANDLE)
            Dim v As Object = Nothing
            r.Fields.TryGetValue(lField, v)
            sValue = Cut(If(TypeOf v Is Record, "", Text(v)), lLen)
            Return Result(0)
        End Function

        Public Shared Function AdkSetSortOrder(pData As Integer, eSortOrder As ADK_SORT_ORDER) As ADKERROR
            Dim r As Record = Find(pData)
            If r Is Nothing Then Return Result(ADKERROR_CODE.ADKERROR_CODE_BADHANDLE)
            r.SortField = eSortOrder
            Return Result(0)
        End Function

        ''' <summary>Reads the first record of the record's type in the open company (the company's own
        ''' record for ADK_COMPANY_DATA).</summary>
        Public Shared Function AdkFirst(pData As Integer) As ADKERROR
            If openCompany Is Nothing Then Return Result(ADKERROR_CODE.ADKERROR_CODE_NODATABASEOPEN)
            Dim r As Record = Find(pData)
            If r Is Nothing Then Return Result(ADKERROR_CODE.ADKERROR_CODE_BADHANDLE)
            If r.Kind = ADK_DATA.ADK_COMPANY_DATA Then
                Load(r, openCompany.Info)
                Return Result(0)
            End If
            r.Cursor = -1
            Return AdkNext(pData)
        End Function

        Public Shared Function AdkNext(pData As Integer) As ADKERROR
            If openCompany Is Nothing Then Return Result(ADKERROR_CODE.ADKERROR_CODE_NODATABASEOPEN)
            Dim r As Record = Find(pData)
            If r Is Nothing Then Return Result(ADKERROR_CODE.ADKERROR_CODE_BADHANDLE)
            Dim rows As List(Of Record) = Sorted(r)
            If r.Cursor + 1 >= rows.Count Then Return Result(ADKERROR_CODE.ADKERROR_CODE_NOERROR_NOMOREROWS)
            r.Cursor += 1
            Load(r, rows(r.Cursor))
            Return Result(0)
        End Function

        ''' <summary>Reads the first record (in the sort order) whose field lField equals the value set
        ''' on that field.</summary>
        Public Shared Function AdkFind2(pData As Integer, lField As Integer) As ADKERROR
            If openCompany Is Nothing Then Return Result(ADKERROR_CODE.ADKERROR_CODE_NODATABASEOPEN)
            Dim r As Record = Find(pData)
            If r Is Nothing Then Return Result(ADKERROR_CODE.ADKERROR_CODE_BADHANDLE)
            Dim wanted As String = Text(If(r.Fields.ContainsKey(lField), r.Fields(lField), Nothing))
            Dim rows As List(Of Record) = Sorted(r)
            For i As Integer = 0 To rows.Count - 1
                If rows(i).Fields.ContainsKey(lField) AndAlso Text(rows(i).Fields(lField)) = wanted Then
                    r.Cursor = i
                    Load(r, rows(i))
                    Return Result(0)
                End If
            Next
            Return Result(ADKERROR_CODE.ADKERROR_CODE_NOTFOUND)
        End Function

        ''' <summary>Keeps a copy of the record in the open company. A voucher keeps its first
        ''' ADK_VOUCHER_ROWCOUNT rows, and every row's account must be in the company's chart of accounts.</summary>
        Public Shared Function AdkAdd(pData As Integer) As ADKERROR
            If openCompany Is Nothing Then Return Result(ADKERROR_CODE.ADKERROR_CODE_NODATABASEOPEN)
            Dim r As Record = Find(pData)
            If r Is Nothing Then Return Result(ADKERROR_CODE.ADKERROR_CODE_BADHANDLE)
            Dim kept As New Record With {.Kind = r.Kind}
            Load(kept, r)
            If r.Kind = ADK_DATA.ADK_VOUCHER_DATA AndAlso r.Fields.ContainsKey(ADK_VOUCHER.ADK_VOUCHER_ROWS) Then
                Dim rowSet As Record = CType(r.Fields(ADK_VOUCHER.ADK_VOUCHER_ROWS), Record)
                Dim count As Integer = rowSet.Rows.Count
                If r.Fields.ContainsKey(ADK_VOUCHER.ADK_VOUCHER_ROWCOUNT) Then count = CInt(r.Fields(ADK_VOUCHER.ADK_VOUCHER_ROWCOUNT))
                Dim rows As Record = CopyRows(rowSet, count)
                Dim accounts As New HashSet(Of String)
                For Each a As Record In openCompany.Table(ADK_DATA.ADK_ACCOUNT_DATA)
                    accounts.Add(Text(a.Fields(ADK_ACCOUNT.ADK_ACCOUNT_NAME)))
                Next
                For Each h As Integer In rows.Rows
                    Dim acc As Object = Nothing
                    DataHandles(h).Fields.TryGetValue(ADK_VOUCHERROW.ADK_VOUCHERROW_ACCOUNTNO, acc)
                    If Not accounts.Contains(Text(acc)) Then Return Result(ADKERROR_CODE.ADKERROR_CODE_ACCOUNTNOTFOUND)
                Next
                kept.Fields(ADK_VOUCHER.ADK_VOUCHER_ROWS) = rows
            End If
            openCompany.Table(r.Kind).Add(kept)
            Return Result(0)
        End Function

#End Region

    End Class

End Namespace
