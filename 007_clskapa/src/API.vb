Imports System.Data.SqlClient

''' <summary>
''' cl_skapa's link to the residents' portal (Boendeportal), called by Class1.ÄndraÄG, ÄndraBRF,
''' ExporttillBP, the owner card and frmBRF. The portal is an SQL Server database whose connection
''' string is the registry setting Dalrorio\Databas\SQLconnstrBoendeportal (with none set, nothing
''' is sent). The caller gives the property manager's portal number and password
''' (Boendeportal_Förvaltare); an owner is a portal customer (Boendeportal_Kunder) under the
''' customer number kept in its boendeportal_användarnamn.
''' </summary>
Friend Module API

    ''' <summary>The program's own database, set by the callers before a portal call.</summary>
    Public API_Conn As ADODB.Connection

    Private Function Portal() As SqlConnection
        Dim connstr As String = GetSetting("Dalrorio", "Databas", "SQLconnstrBoendeportal", "")
        If connstr = "" Then
            MsgBox("Ingen anslutning till boendeportalen är inställd.", MsgBoxStyle.Information, "Boendeportal")
            Return Nothing
        End If
        Dim cn As New SqlConnection(connstr)
        cn.Open()
        Return cn
    End Function

    ''' <summary>The manager's FörvID, or 0 when the number and password don't match.</summary>
    Private Function Förvaltare(ByVal cn As SqlConnection, ByVal förvnr As Object, ByVal lösen As String) As Long
        Using cmd As SqlCommand = cn.CreateCommand
            cmd.CommandText = "SELECT FörvID FROM Boendeportal_Förvaltare WHERE [Förvaltarenummer] = @forvnr AND Lösenord = @losen;"
            cmd.Parameters.AddWithValue("@forvnr", CStr(förvnr).Trim)
            cmd.Parameters.AddWithValue("@losen", If(lösen, ""))
            Dim v As Object = cmd.ExecuteScalar()
            If v Is Nothing OrElse v Is DBNull.Value Then Return 0
            Return CLng(v)
        End Using
    End Function

    Private Function Kör(ByVal cn As SqlConnection, ByVal sql As String, ParamArray värden() As Object) As Object
        Using cmd As SqlCommand = cn.CreateCommand
            cmd.CommandText = sql
            For i As Integer = 0 To värden.Length - 1 Step 2
                cmd.Parameters.AddWithValue(CStr(värden(i)), If(värden(i + 1), ""))
            Next
            Return cmd.ExecuteScalar()
        End Using
    End Function

    ''' <summary>Stores the owner's portal login in the program's database.</summary>
    Private Sub SparaInloggning(ByVal ägid As Long, ByVal kundid As Long)
        Dim rs As New ADODB.Recordset
        rs.Open("SELECT * FROM Fastighetsägare;", API_Conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
        Do While rs.EOF = False
            If CLng(rs.Fields("Fastighetsägare-ID").Value) = ägid Then
                rs.Fields("har_boendeportal").Value = -1
                rs.Fields("boendeportal_användarnamn").Value = CStr(kundid)
                rs.Fields("boendeportal_lösenord").Value = CStr(kundid * 99)
                rs.Update()
                Exit Do
            End If
            rs.MoveNext()
        Loop
        rs.Close()
    End Sub

    ''' <summary>
    ''' Makes the owner a portal customer of the manager (a new customer number, as the settings'
    ''' export does) or, when it already is one, writes its name and contact details again.
    ''' </summary>
    Public Sub Exportertillboendeportal(ByVal ägid As Long, ByVal kund As Long, ByVal lösen As String)
        Try
            Dim äg As New Fastägare(ägid, "")
            äg.Refresh(API_Conn)
            Using cn As SqlConnection = Portal()
                If cn Is Nothing Then Return
                Dim förvid As Long = Förvaltare(cn, kund, lösen)
                If förvid = 0 Then
                    MsgBox("Kundnumret/lösenordet fungerade inte i boendeportalen.", MsgBoxStyle.Information, "Boendeportal")
                    Return
                End If
                Dim kundid As Long = CLng(Val(äg.boendeportal_användarnamn))
                Dim finns As Boolean = kundid > 0 AndAlso CInt(Kör(cn, "SELECT COUNT(*) FROM Boendeportal_Kunder WHERE [Kund-ID] = @kund AND FörvID = @forv;", "@kund", kundid, "@forv", förvid)) > 0
                If finns Then
                    Kör(cn, "UPDATE Boendeportal_Kunder SET Namn = @namn, epost = @epost, telefon = @telefon, url = @url WHERE [Kund-ID] = @kund;",
                        "@namn", äg.Namn, "@epost", äg.Epost, "@telefon", äg.Telefon, "@url", äg.www, "@kund", kundid)
                Else
                    Dim senaste As Object = Kör(cn, "SELECT MAX([Kund-ID]) FROM Boendeportal_Kunder;")
                    kundid = If(senaste Is Nothing OrElse senaste Is DBNull.Value, 0, CLng(senaste)) + 1
                    Kör(cn, "INSERT INTO Boendeportal_Kunder ([Kund-ID], Namn, password, FörvID, url, epost, telefon, visafelanmälan) VALUES (@kund, @namn, @pw, @forv, @url, @epost, @telefon, 0);",
                        "@kund", kundid, "@namn", äg.Namn, "@pw", CStr(kundid * 99), "@forv", förvid, "@url", äg.www, "@epost", äg.Epost, "@telefon", äg.Telefon)
                    SparaInloggning(ägid, kundid)
                End If
            End Using
            MsgBox("Informationen är exporterad till boendeportalen.", MsgBoxStyle.Information, "Boendeportal")
        Catch ex As Exception
            MsgBox("Kommunikationen med boendeportalen fungerade inte." & vbNewLine & ex.Message, MsgBoxStyle.Exclamation, "Boendeportal")
        End Try
    End Sub

    ''' <summary>
    ''' Removes the owner's tenants, contracts and notices from the portal; the customer row stays
    ''' so the owner can be exported again later.
    ''' </summary>
    Public Sub Tabortfrånboendeportal(ByVal id As Long, ByVal user As Object, ByVal pw As String)
        Try
            Dim äg As New Fastägare(id, "")
            äg.Refresh(API_Conn)
            Dim kundid As Long = CLng(Val(äg.boendeportal_användarnamn))
            If kundid = 0 Then Return
            Using cn As SqlConnection = Portal()
                If cn Is Nothing Then Return
                Dim förvid As Long = Förvaltare(cn, user, pw)
                If förvid = 0 OrElse CInt(Kör(cn, "SELECT COUNT(*) FROM Boendeportal_Kunder WHERE [Kund-ID] = @kund AND FörvID = @forv;", "@kund", kundid, "@forv", förvid)) = 0 Then
                    MsgBox("Kundnumret/lösenordet fungerade inte i boendeportalen.", MsgBoxStyle.Information, "Boendeportal")
                    Return
                End If
                For Each tabell As String In New String() {"Boendeportal_Avier", "Boendeportal_Avtal", "Boendeportal_Hyresgäster"}
                    Kör(cn, "DELETE FROM " & tabell & " WHERE [Kund-ID] = @kund;", "@kund", kundid)
                Next
            End Using
        Catch ex As Exception
            MsgBox("Kommunikationen med boendeportalen fungerade inte." & vbNewLine & ex.Message, MsgBoxStyle.Exclamation, "Boendeportal")
        End Try
    End Sub
End Module
