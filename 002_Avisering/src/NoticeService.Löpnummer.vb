' Allocates the next sequence numbers for notices, deposits, journals and batches by reading the
' highest existing value from a table and stepping it by one. It also reads colour settings, looks
' up a bookkeeping account and builds the name lines for a notice address. Every database method
' opens a recordset on myconn, so DbConnection must be set before any of them run; its setter also
' hands the same connection to API. Notice numbers lose their last four characters in LastAvinr
' and LastDepAvinr before they are counted, and with progsetting.SQL set the queries sort text by
' length then value instead of using Access's Val.
Imports System.Windows.Forms
Imports cl_skapa

Partial Public Class NoticeService


    ''' <summary>
    ''' Returns the next deposit notice number: the greater of anr and the highest Deposition number
    ''' without its last four characters, plus one. Example: a top row of 12340005 gives 1234, so
    ''' anr 1000 yields 1235 while anr 2000 yields 2001.
    ''' </summary>
    Public Function LastDepAvinr(ByVal anr As String) As String
        Dim strSQL As String = ""
        ' Ordering by length first makes longer digit-only strings rank above shorter ones, so the
        ' first row holds the numeric maximum; the Access branch sorts numerically with Val
        ' instead.
        If progsetting.SQL Then
            strSQL = "SELECT Avinummer AS Uttryck1 FROM Deposition ORDER BY LEN(Avinummer) DESC, Avinummer DESC"
        Else
            strSQL = "SELECT Val([Avinummer]) AS Uttryck1 FROM Deposition ORDER BY Val([Avinummer]) DESC;"

        End If
        Dim Rs As New ADODB.Recordset
        Rs.Open(strSQL, myconn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
        Dim strAvinr As String
        Dim lastnum As Int64 = 0
        If (Rs.EOF = False) Then
            If (Rs.Fields("Uttryck1").Value Is System.DBNull.Value) = False Then
                Try
                    ' A value that cannot convert to Int64 is treated as 0 and falls to the branch
                    ' that only increments anr.
                    lastnum = Rs.Fields("Uttryck1").Value
                Catch ex As Exception
                    lastnum = 0
                End Try
                If lastnum <> 0 Then
                    strAvinr = lastnum
                    ' Numbers of four characters or fewer are kept whole rather than trimmed.
                    If strAvinr.Length > 4 Then
                        strAvinr = strAvinr.Substring(0, strAvinr.Length - 4)
                    End If
                    ' CLng throws if either string is not numeric, and this line is outside any
                    ' Try, so such an exception reaches the caller.
                    If CLng(strAvinr) > CLng(anr) Then
                        anr = strAvinr
                    End If
                    strAvinr = anr
                    Try
                        ' If the increment fails, the Catch returns the trimmed stored number
                        ' without adding one.
                        strAvinr = CStr(CLng(strAvinr) + 1L)
                    Catch : strAvinr = Rs.Fields("Uttryck1").Value : strAvinr = strAvinr.Substring(0, strAvinr.Length - 4)
                    End Try

                    Return strAvinr
                Else
                    strAvinr = anr
                    ' Here anr is incremented as passed, without removing its last four
                    ' characters, unlike the null and empty-table paths below.
                    strAvinr = CStr(CLng(strAvinr) + 1L)
                    Return strAvinr
                End If
            Else
                strAvinr = anr
                ' anr must be at least four characters long here, since Substring with a negative
                ' length throws; e.g. anr 12340005 becomes 1234 and then 1235.
                strAvinr = strAvinr.Substring(0, strAvinr.Length - 4)
                strAvinr = CStr(CLng(strAvinr) + 1L)
                Return strAvinr
            End If
        Else
            strAvinr = anr
            ' With no deposit rows the result comes from anr alone, trimmed and incremented as in
            ' the null case.
            strAvinr = strAvinr.Substring(0, strAvinr.Length - 4)
            strAvinr = CStr(CLng(strAvinr) + 1L)
            Return strAvinr
        End If

    End Function

    ''' <summary>
    ''' Returns the higher of two candidates, each the top Avinummer of Avier or of Deposition with
    ''' its last four characters removed, plus ant when ant is positive. With ant left at 0 the
    ''' current highest value is returned unchanged rather than a fresh number.
    ''' </summary>
    Public Function LastAvinr(Optional ByVal ant As Integer = 0) As String
        Dim strSQL As String = ""
        Dim str1, str2 As String
        str1 = "" : str2 = ""
        If progsetting.SQL Then
            strSQL = "SELECT Avinummer AS Uttryck1 FROM Avier ORDER BY LEN(Avinummer) DESC, Avinummer DESC"
        Else
            strSQL = "SELECT Val([Avinummer]) AS Uttryck1 FROM Avier ORDER BY Val([Avinummer]) DESC;"
        End If
        Dim Rs As New ADODB.Recordset
        Rs.Open(strSQL, myconn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
        If (Rs.EOF = False) Then
            If (Rs.Fields("Uttryck1").Value Is System.DBNull.Value) = False Then
                str1 = Rs.Fields("Uttryck1").Value
                ' Unlike the Deposition read below, this Substring has no Try around it, so a
                ' stored value shorter than four characters throws to the caller.
                str1 = str1.Substring(0, str1.Length - 4)
                If (ant > 0) Then
                    Try
                        str1 = CStr(CLng(str1) + ant)
                    Catch ex As Exception
                        str1 = Rs.Fields("Uttryck1").Value
                        str1 = str1.Substring(0, str1.Length - 4)
                    End Try
                End If
            Else
                ' A null or missing Avier value yields "1", which is neither trimmed nor increased
                ' by ant.
                str1 = "1"
            End If
        Else
            str1 = "1"
        End If
        Rs.Close()
        Rs = Nothing
        If progsetting.SQL Then
            strSQL = "SELECT Avinummer AS Uttryck1 FROM Deposition ORDER BY LEN(Avinummer) DESC, Avinummer DESC"
        Else
            strSQL = "SELECT Val([Avinummer]) AS Uttryck1 FROM Deposition ORDER BY Val([Avinummer]) DESC;"
        End If
        Rs = New ADODB.Recordset
        Rs.Open(strSQL, myconn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
        If (Rs.EOF = False) Then
            If (Rs.Fields("Uttryck1").Value Is System.DBNull.Value) = False Then
                str2 = Rs.Fields("Uttryck1").Value
                Try
                    ' A value of exactly four characters becomes an empty string, and CLng of that
                    ' fails, so str2 stays empty; a shorter value reaches the outer Catch, which
                    ' also leaves it empty.
                    str2 = str2.Substring(0, str2.Length - 4)
                    If (ant > 0) Then
                        Try
                            str2 = CStr(CLng(str2) + ant)
                        Catch ex As Exception
                            str2 = Rs.Fields("Uttryck1").Value
                            str2 = str2.Substring(0, str2.Length - 4)
                        End Try
                    End If
                Catch : str2 = ""
                End Try
            Else
                str2 = "1"
            End If
        Else
            str2 = "1"
        End If
        Rs.Close()
        Rs = Nothing
        ' Val of an empty string is 0, so an unusable deposit number never wins. Example: Avier
        ' 56780012 and Deposition 57000003 with ant 1 give 5679 and 5701, and 5701 is returned.
        If Val(str2) > Val(str1) Then
            Return str2
        Else
            Return str1
        End If

    End Function

    ''' <summary>
    ''' Returns one of three colours stored as "r,g,b" text in the registry section färger: vilken 1
    ''' reads col1, 2 reads col2 and 3 reads col3, each with a built-in default. Example: the col1
    ''' default 194,184,124 gives an opaque Color.FromArgb(194, 184, 124). Any other vilken reaches
    ''' the end with no Return and yields the default Color value.
    ''' </summary>
    Public Function Hämtafärg(ByVal vilken As Integer) As Color
        Dim massa, massa2, massa3 As String
        Dim x As String = ""
        Dim färg As String = ""
        Dim färg2 As String = ""
        Dim i As Integer = 0
        massa = "" : massa3 = "" : massa2 = ""
        massa = GetSetting("Dalrorio", "färger", "col1", "194,184,124")
        massa3 = GetSetting("Dalrorio", "färger", "col2", "224,221,188")
        massa2 = GetSetting("Dalrorio", "färger", "col3", "221,182,81")
        Dim temp() As String = massa.Split(New Char() {","c})
        Dim t As String
        i = 0
        ' Parts after the third are ignored; with fewer than three parts, the missing channels
        ' keep values from the previous setting or stay empty for the first, and any part that is
        ' not a number from 0 to 255 makes the Byte conversion throw.
        For Each t In temp
            If i = 0 Then x = t
            If i = 1 Then färg = t
            If i = 2 Then färg2 = t
            i = i + 1
        Next
        If vilken = 1 Then Return System.Drawing.Color.FromArgb(CType(x, Byte), CType(färg, Byte), CType(färg2, Byte))

        ' massa3 holds col2 and massa2 holds col3, so the parse order matches vilken 2 and then 3.
        temp = massa3.Split(New Char() {","c})
        i = 0
        For Each t In temp
            If i = 0 Then x = t
            If i = 1 Then färg = t
            If i = 2 Then färg2 = t
            i = i + 1
        Next
        If vilken = 2 Then Return System.Drawing.Color.FromArgb(CType(x, Byte), CType(färg, Byte), CType(färg2, Byte))

        temp = massa2.Split(New Char() {","c})
        i = 0
        For Each t In temp
            If i = 0 Then x = t
            If i = 1 Then färg = t
            If i = 2 Then färg2 = t
            i = i + 1
        Next
        If vilken = 3 Then Return System.Drawing.Color.FromArgb(CType(x, Byte), CType(färg, Byte), CType(färg2, Byte))
    End Function

    ''' <summary>
    ''' Returns one more than the highest Journal in Avier and in Avirader rows where betalning,
    ''' kreditering, ångrad and återbetald are all 0, as text; with no rows in either it returns
    ''' "1". Example: 41 in Avier and 45 in Avirader give "46".
    ''' </summary>
    Public Function LastAvijournalnr() As String
        Dim strSQL As String = ""


        strSQL = "SELECT [Journal] AS Uttryck1 FROM Avier ORDER BY [Journal] DESC;"

        Dim Rs As New ADODB.Recordset
        Rs.Open(strSQL, myconn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
        Dim strAvinr As String
        If (Rs.EOF = False) Then
            If (Rs.Fields("Uttryck1").Value Is System.DBNull.Value) = False Then
                ' Val yields a Double that is stored in the String through implicit conversion;
                ' the null and empty cases store 0.
                strAvinr = Val(Rs.Fields("Uttryck1").Value)
            Else
                strAvinr = 0
            End If
        Else
            strAvinr = 0
        End If
        Rs.Close()
        Rs = Nothing


        strSQL = "SELECT [Journal] AS Uttryck1 FROM Avirader WHERE (betalning=0 AND kreditering=0 AND ångrad=0 AND återbetald=0) ORDER BY [Journal] DESC;"

        Rs = New ADODB.Recordset
        Rs.Open(strSQL, myconn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)



        If (Rs.EOF = False) Then
            If (Rs.Fields("Uttryck1").Value Is System.DBNull.Value) = False Then
                ' The String is converted back to a number for this comparison, so the larger of
                ' the two journals is kept.
                If Val(Rs.Fields("Uttryck1").Value) > strAvinr Then strAvinr = Val(Rs.Fields("Uttryck1").Value)
            End If
        End If
        Rs.Close()
        Rs = Nothing

        Return Val(strAvinr) + 1.0#

    End Function

    ''' <summary>
    ''' Same highest-plus-one rule over Depositionsreskontra alone, returning "1" when the table is
    ''' empty or its top value is null.
    ''' </summary>
    Public Function LastDepjournalnr() As String
        Dim strSQL As String = ""


        strSQL = "SELECT [Journal] AS Uttryck1 FROM Depositionsreskontra ORDER BY [Journal] DESC;"

        Dim Rs As New ADODB.Recordset
        Rs.Open(strSQL, myconn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
        Dim strAvinr As String
        If (Rs.EOF = False) Then
            If (Rs.Fields("Uttryck1").Value Is System.DBNull.Value) = False Then
                strAvinr = Val(Rs.Fields("Uttryck1").Value)
            Else
                strAvinr = 0
            End If
        Else
            strAvinr = 0
        End If
        Rs.Close()
        Rs = Nothing
        Return Val(strAvinr) + 1.0#

    End Function
    'OuthyrtBokfört
    Public Function LastOuthyrtjournalnr() As String
        ' Next OuthyrtBokfört journal number, highest plus one or 1; the field is read by its
        ' column name because the query sets no alias.
        Dim strSQL As String = ""


        strSQL = "SELECT [Journal] FROM OuthyrtBokfört ORDER BY [Journal] DESC;"

        Dim Rs As New ADODB.Recordset
        Rs.Open(strSQL, myconn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
        Dim strAvinr As String
        If (Rs.EOF = False) Then
            If (Rs.Fields("Journal").Value Is System.DBNull.Value) = False Then
                strAvinr = Val(Rs.Fields("Journal").Value)
            Else
                strAvinr = 0
            End If
        Else
            strAvinr = 0
        End If
        Rs.Close()
        Rs = Nothing
        Return Val(strAvinr) + 1.0#

    End Function

    ''' <summary>
    ''' Returns the highest Avier batch plus one as Int64, or 1 when the table is empty or its top
    ''' value is null.
    ''' </summary>
    Public Function LastAviBatchnr() As Int64
        Dim strSQL As String = ""


        Dim min As Int64 = 1
        strSQL = "SELECT batch FROM Avier ORDER BY batch DESC;"

        Dim Rs As New ADODB.Recordset
        Rs.Open(strSQL, myconn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
        If (Rs.EOF = False) Then
            If (Rs.Fields("batch").Value Is System.DBNull.Value) = False Then
                ' Only the first row is read, because the descending sort puts the largest batch
                ' there.
                min = Rs.Fields("batch").Value
                min += 1
            Else
                min = 1
            End If
        Else
            min = 1
        End If
        Rs.Close()
        Rs = Nothing
        Return min
    End Function

    ''' <summary>
    ''' Next Inrefond journal number by the same highest-plus-one rule, starting at 1.
    ''' </summary>
    Public Function LastInfjournalnr() As String
        Dim strSQL As String = ""


        strSQL = "SELECT [Journal] AS Uttryck1 FROM Inrefond ORDER BY [Journal] DESC;"

        Dim Rs As New ADODB.Recordset
        Rs.Open(strSQL, myconn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
        Dim strAvinr As String
        If (Rs.EOF = False) Then
            If (Rs.Fields("Uttryck1").Value Is System.DBNull.Value) = False Then
                strAvinr = Val(Rs.Fields("Uttryck1").Value)
            Else
                strAvinr = 0
            End If
        Else
            strAvinr = 0
        End If
        Rs.Close()
        Rs = Nothing
        Return Val(strAvinr) + 1.0#

    End Function

    ''' <summary>
    ''' Next Yttrefond journal number, highest plus one or 1 when empty.
    ''' </summary>
    Public Function LastYtfjournalnr() As String
        Dim strSQL As String = ""


        strSQL = "SELECT [Journal] AS Uttryck1 FROM Yttrefond ORDER BY [Journal] DESC;"

        Dim Rs As New ADODB.Recordset
        Rs.Open(strSQL, myconn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
        Dim strAvinr As String
        If (Rs.EOF = False) Then
            If (Rs.Fields("Uttryck1").Value Is System.DBNull.Value) = False Then
                strAvinr = Val(Rs.Fields("Uttryck1").Value)
            Else
                strAvinr = 0
            End If
        Else
            strAvinr = 0
        End If
        Rs.Close()
        Rs = Nothing
        Return Val(strAvinr) + 1.0#

    End Function
    Public Property ägarcoll() As ÄGCollection
        Get
            Return Me.myägcoll
        End Get
        Set(ByVal Value As ÄGCollection)
            Me.myägcoll = Value
        End Set
    End Property
    Public Property kontoplan() As KontoColl
        Get
            Return Me.mykontoplan
        End Get
        Set(ByVal Value As KontoColl)
            Me.mykontoplan = Value
        End Set
    End Property

    Public Property DbConnection() As ADODB.Connection
        'Return the value from the private member variable.
        Get
            Return Me.myconn
        End Get

        'Set the value to the private member variable.
        Set(ByVal Value As ADODB.Connection)
            Me.myconn = Value
            ' Keeps API's connection in step with myconn, which every database method here reads;
            ' assigning only myconn would leave API on the previous connection.
            API.API_connobj = Value
        End Set

    End Property
    ''' <summary>
    ''' Looks up the account named in the IJ or YJ column of Bokföringskonton, joined to Kontoplan
    ''' for its text and kst, and builds a konto from the first joined row. Returns Nothing when no
    ''' row joins, or when typ is neither "IJ" nor "YJ", though the query then still runs on the IJ
    ''' join.
    ''' </summary>
    Public Function GetBokföringskonto(ByVal typ As String) As konto
        Dim rs As ADODB.Recordset
        Dim strSQL As String = ""
        Dim mykonto As konto = Nothing

        strSQL = "SELECT Bokföringskonton.*, Kontoplan.Text, Kontoplan.kst"
        ' Only the join column depends on typ, and it is picked from two fixed names, so typ's own
        ' text is never placed in the SQL.
        strSQL &= " FROM Bokföringskonton INNER JOIN Kontoplan ON Bokföringskonton." & If(typ = "YJ", "YJ", "IJ") & " = Kontoplan.Konto;"
        rs = New ADODB.Recordset

        rs.Open(strSQL, DbConnection, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
        If rs.EOF = False Then
            If typ = "IJ" Then
                mykonto = New konto(rs.Fields("IJ").Value, rs.Fields("Text").Value, 0, rs.Fields("Fastighetsägare-ID").Value, rs.Fields("kst").Value)


            ElseIf typ = "YJ" Then

                mykonto = New konto(rs.Fields("YJ").Value, rs.Fields("Text").Value, 0, rs.Fields("Fastighetsägare-ID").Value, rs.Fields("kst").Value)

            End If

        End If

        rs.Close()


        rs = Nothing
        Return mykonto
    End Function

    ''' <summary>
    ''' Builds the name lines for a contract's notice: the first tenant's name, then at most one
    ''' further name on a new line, that of the first later tenant whose Medboende row for this
    ''' contract has PåAvi = 1. Returns an empty string when there are no tenants.
    ''' </summary>
    Public Function GetAviadress(ByVal avt As avtal) As String
        Dim rad As String = vbCrLf
        Dim adress As String = ""
        Dim Rs As ADODB.Recordset
        Dim strSQL As String = ""
        Dim cnt As Integer = 0
        For Each hyresgäst As hyresgäst In avt.Hyresgäster
            If cnt = 0 Then
                adress = hyresgäst.Namn
                cnt += 1

            ElseIf cnt = 1 Then
                ' cnt becomes 2 once a co-tenant is added, after which later tenants match neither
                ' branch and are skipped; a tenant with no matching row leaves cnt at 1, so the
                ' next tenant is tried.
                strSQL = "SELECT Medboende.[Hyresgäst-ID], Medboende.[Avtals-ID], Medboende.PåAvi"

                strSQL &= " FROM Medboende WHERE (((Medboende.[Hyresgäst-ID])=" & hyresgäst.HyresgästID & ") AND ((Medboende.[Avtals-ID])=" & avt.ID & ") AND ((Medboende.PåAvi)=1));"

                Rs = New ADODB.Recordset
                Rs.Open(strSQL, DbConnection, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                If Rs.EOF = False Then
                    adress &= rad & hyresgäst.Namn
                    cnt += 1
                End If
                Rs.Close()
                Rs = Nothing
            End If
        Next
        Return adress
    End Function

End Class
