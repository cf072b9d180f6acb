' Lets the user mark tenants as internal customers and remove that mark again. On load, colours
' and user, company and product-id values are read from the registry. Kontrollera then validates
' the product id and fills the feature flags in prog. After that, Öppnadbs opens an ADODB
' connection, choosing SQL Server or a file database by prog.SQL, and VisaIHG lists every tenant
' with Intern=-1. Button1 collects the non-internal tenants, passes them to
' cl_skapa.Class1.HämtaHyresgäst over the shared connection, and flags each returned tenant as
' internal. Button2 clears the flag for the tenant whose id the list selection stored in hgid.
Imports Rapporter
Imports cl_skapa
Imports System.IO
Imports ADODB
Public Class Form1

    ''' <summary>
    ''' Order matters here: Kontrollera must run before Öppnadbs, because prog.SQL, which chooses
    ''' the connection type, is only set while the product id is checked.
    ''' </summary>
    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try

            ' These three values feed Kontrollera through the fields namn, comp and licn. An empty
            ' product id makes Kontrollera return False at once, so the Else branch below disables
            ' both action buttons without any message.
            namn = GetSetting("Dalrorio", "Användarinformation", "username", "")
            comp = GetSetting("Dalrorio", "Användarinformation", "company", "")
            licn = GetSetting("Dalrorio", "Användarinformation", "productid", "")

            ' This instance is separate from prog. It carries the colours, and later the SQL
            ' settings, and Button1 hands it to Class1 as progsetting.
            progsettings = New cl_skapa.progsettings

            Dim col1 As String = "194,184,124"
            Dim col2 As String = "224,221,188"
            Dim col3 As String = "221,182,81"

            ' Each colour is stored as an "R,G,B" text. The initial values above are only the same
            ' defaults that GetSetting falls back to.
            col1 = GetSetting("Dalrorio", "färger", "col1", "194,184,124")
            col2 = GetSetting("Dalrorio", "färger", "col2", "224,221,188")
            col3 = GetSetting("Dalrorio", "färger", "col3", "221,182,81")

            Dim s As String

            Dim starr() As String

            ' The loop keeps the first three comma parts in r, g and b and ignores any further
            ' parts. For "194,184,124", r="194", g="184" and b="124". A part outside 0-255 or not
            ' numeric makes CByte throw, and the Catch at the end closes the form.
            starr = col1.Split(",")
            Dim i As Integer = 0
            Dim r, g, b As String
            For Each s In starr
                If i = 0 Then r = s
                If i = 1 Then g = s
                If i = 2 Then b = s
                i = i + 1
            Next
            progsettings.col1 = System.Drawing.Color.FromArgb(CByte(r), CByte(g), CByte(b))
            ' r, g and b are reused here, so if col2 or col3 has fewer than three parts, the
            ' missing channels keep the previous colour's values.
            starr = col2.Split(",")
            i = 0
            For Each s In starr
                If i = 0 Then r = s
                If i = 1 Then g = s
                If i = 2 Then b = s
                i = i + 1
            Next
            progsettings.col2 = System.Drawing.Color.FromArgb(CByte(r), CByte(g), CByte(b))
            starr = col3.Split(",")
            i = 0
            For Each s In starr
                If i = 0 Then r = s
                If i = 1 Then g = s
                If i = 2 Then b = s
                i = i + 1
            Next
            progsettings.col3 = System.Drawing.Color.FromArgb(CByte(r), CByte(g), CByte(b))

            ' Panels take col1 and buttons take col2.
            Panel1.BackColor = progsettings.col1
            Panel2.BackColor = progsettings.col1
            Panel3.BackColor = progsettings.col1

            Button1.BackColor = progsettings.col2
            Button2.BackColor = progsettings.col2
            Button3.BackColor = progsettings.col2
            ' A True result only means the key was accepted. okkör must also be True, and it is
            ' set only in the five-part "99-" branch of Kontrollera, so every other accepted key
            ' ends here with a message and a closed form.
            If Kontrollera() = True Then
                If okkör = False Then
                    MsgBox("Ni har inte en licensnyckel som tillåter att Ni kör detta program." & nl & nl & _
                    "Kontakta supporten om Ni behöver hjälp.", MsgBoxStyle.Critical, "Fel")
                    Button1.Enabled = False
                    Button2.Enabled = False

                    Me.Close()
                    Exit Sub
                End If
                Öppnadbs()

                ' In the file-database branch, a failed open leaves conn as Nothing, so the list
                ' is filled only when a connection exists.
                If Not conn Is Nothing Then
                    VisaIHG()
                End If
            Else
                Button1.Enabled = False
                Button2.Enabled = False
            End If


        Catch ex As Exception
            ' Any exception during loading is caught here, including a bad colour value, a failed
            ' SQL Server open or a too-short product id. The message is shown and the form closes.
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Fel")
            Me.Close()
        End Try
    End Sub
    ''' <summary>
    ''' Builds and opens conn from registry settings, using the mode chosen by prog.SQL. When no
    ''' connection can be made, the two action buttons are disabled.
    ''' </summary>
    Private Sub Öppnadbs()



        Dim strConnection, database, odbcstr As String

        Dim sok As Boolean = False
        ' databassökväg has two roles. In SQL mode it is a complete connection string that
        ' overrides the separate server settings; otherwise it is the path of the database file.
        database = GetSetting("Dalrorio", "Databas", "databassökväg", "")
        odbcstr = ""
        If prog.SQL = True Then
            progsettings.SQLserver = GetSetting("Dalrorio", "Databas", "SQLserver", "")
            progsettings.SQLdatabas = GetSetting("Dalrorio", "Databas", "SQLdatabas", "")
            progsettings.SQLodbc = GetSetting("Dalrorio", "Databas", "SQLodbc", "")
            progsettings.SQLuser = GetSetting("Dalrorio", "Databas", "SQLuser", "")
            progsettings.SQLpassword = GetSetting("Dalrorio", "Databas", "SQLpassword", "")
            If database <> "" Then
                strConnection = database

            Else
                ' Built from the server, password, user and catalog settings only when no full
                ' connection string was stored.
                strConnection = "Provider=SQLOLEDB;Data Source=" & progsettings.SQLserver & ";Password=" & progsettings.SQLpassword & ";User ID=" & progsettings.SQLuser & ";Initial Catalog=" & progsettings.SQLdatabas
            End If
            conn = New ADODB.Connection
            conn.ConnectionString = strConnection
            ' No local Try surrounds this call, so a failed open propagates to the Catch in
            ' Form1_Load, which closes the form.
            conn.Open()

        Else
            odbcstr = GetSetting("Dalrorio", "Databas", "odbc", "")
            If database <> "" Then

                ' The file must exist even when a DSN is configured, because the existence check
                ' comes before the DSN choice.
                If System.IO.File.Exists(database) = True Then
                    Try


                        ' A non-blank odbc setting selects the DSN; otherwise the Jet OLE DB
                        ' provider opens the file directly.
                        If odbcstr.Trim <> "" Then
                            strConnection = "DSN=" & odbcstr & ";"
                            conn = New ADODB.Connection
                            conn.ConnectionString = strConnection
                            conn.Open()
                        Else
                            strConnection = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & database & ";"
                            conn = New ADODB.Connection
                            conn.ConnectionString = strConnection
                            conn.Open()
                        End If

                    Catch ex As Exception
                        ' Resetting conn to Nothing makes Form1_Load skip VisaIHG.
                        conn = Nothing
                        MsgBox(ex.Message, MsgBoxStyle.Critical, "Fel")
                        Button1.Enabled = False
                        Button2.Enabled = False
                    End Try
                Else
                    ' sok marks a missing file or a missing path setting, which gets a single
                    ' shared message below.
                    sok = True
                End If
            Else
                sok = True
            End If
        End If
        If sok = True Then
            MsgBox("Sökväg/Inställning till databsen saknas,", MsgBoxStyle.Critical, "Fel")
            Button1.Enabled = False
            Button2.Enabled = False
        End If

    End Sub
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    ''' <summary>
    ''' Filled by Kontrollera with the licensed features; Öppnadbs reads its SQL flag.
    ''' </summary>
    Private prog As New cl_skapa.progsettings

    Private comp As String
    Private nl As String = vbCrLf
    Private licn As String
    Private conn As ADODB.Connection
    Private namn As String
    ''' <summary>
    ''' Id of the tenant selected in ListView1, where 0 means none; Button2 only acts when it is
    ''' above 0.
    ''' </summary>
    Private hgid As Long = 0
    ''' <summary>
    ''' Set only when the five-part product-id check ends on an odd step; Form1_Load refuses to run
    ''' without it.
    ''' </summary>
    Private okkör As Boolean = False
    Private progsettings As cl_skapa.progsettings
    Private Sub Form1_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize

        ' The Double result is converted implicitly to Integer with banker's rounding. With width
        ' 400 and button width 75, 200 - 37.5 = 162.5 becomes 162.
        Button3.Left = Me.Width / 2 - Button3.Width / 2


    End Sub

    Private Sub ListView1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListView1.SelectedIndexChanged
        ' Clearing first ensures that an empty selection leaves no stale id for Button2.
        Button2.Enabled = False
        hgid = 0
        Dim li As ListViewItem
        If ListView1.SelectedItems.Count > 0 Then
            li = ListView1.SelectedItems(0)
        End If
        If Not li Is Nothing Then
            Button2.Enabled = True
            ' Tag holds the Hyresgäst-ID that VisaIHG stored and is converted to Long here.
            hgid = li.Tag
        End If

    End Sub
    ''' <summary>
    ''' Rebuilds ListView1 from scratch with every tenant whose Intern flag is -1, which is Access's
    ''' True value, sorted by name. Each item's Tag carries the tenant id.
    ''' </summary>
    Private Sub VisaIHG()
        Dim strSQL As String = ""
        Dim rstsök As ADODB.Recordset
        rstsök = Nothing
        ListView1.Items.Clear()
        strSQL = "SELECT Namn, [Hyresgäst-ID] FROM Hyresgäster WHERE Intern=-1 ORDER BY Namn;"
        rstsök = New ADODB.Recordset
        rstsök.Open(strSQL, conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
        Dim li As ListViewItem
        Do While rstsök.EOF = False
            li = ListView1.Items.Add(rstsök.Fields("Namn").Value)
            li.Tag = rstsök.Fields("Hyresgäst-ID").Value
            rstsök.MoveNext()
        Loop
        rstsök.Close()
        rstsök = Nothing
    End Sub
    ''' <summary>
    ''' Checks the product id in licn against sums of the character codes of the name and company.
    ''' Keys beginning "99-" also decide the user count and the feature flags in prog. Problems are
    ''' reported by message box and a False result.
    ''' </summary>
    Public Function Kontrollera() As Boolean
        Dim i As Integer
        Dim j As Long

        Dim nl As String = vbCrLf
        ' The local namn and comp shadow the string fields as Long character-code sums, while Me.
        ' reaches the fields. For example, "AB" gives 65 + 66 = 131.
        Dim namn As Long = 0
        Dim st As Long
        For i = 0 To Me.namn.Trim.Length - 1
            namn += Asc(Me.namn.Trim.Substring(i, 1))
        Next
        Dim comp As Long = 0
        For i = 0 To Me.comp.Trim.Length - 1
            comp += Asc(Me.comp.Trim.Substring(i, 1))
        Next
        If Me.licn.Trim = "" Then
            Return False
        End If

        ' This Substring sits outside the Try, so a key shorter than three characters throws to
        ' the caller, and Form1_Load closes the form.
        If Me.licn.Substring(0, 3) = "99-" Then
            Try
                Dim prodid() As String = Me.licn.Split("-")
                Dim x As Integer
                Dim ul, u2 As Long
                Dim strNum, strFromDate As String
                ' For five parts, the company sum is subtracted from the last part and the result
                ' is counted down in steps of 2. A final step of 1, which happens when the
                ' difference is positive and odd, sets okkör.
                If prodid.Length = 5 Then
                    j = prodid(4)
                    j = j - comp
                    Do Until j = 0
                        If j >= 2 Then
                            j = j - 2
                        ElseIf j >= 1 Then
                            j = j - 1
                            okkör = True
                        End If
                    Loop

                    ' Removes the last part and its hyphen, so that "99-a-b-c-d" becomes
                    ' "99-a-b-c" and the split below yields the four parts handled next.
                    licn = licn.Substring(0, licn.Length - prodid(4).Length - 1)

                    prodid = Me.licn.Split("-")
                End If
                If prodid.Length = 4 Then
                    Dim datum As Date
                    ' Both numbers drop their trailing character using the length of part 2. ul
                    ' therefore takes as many leading characters of part 3 as part 2 has, minus
                    ' one.
                    ul = prodid(3).Substring(0, prodid(2).Length - 1)

                    u2 = prodid(2).Substring(0, prodid(2).Length - 1)

                    ' After the fixed offsets and the company sum are removed, u2 is reduced by
                    ' 19661966 until it is below 25000000. The count of steps, starting at 1,
                    ' becomes antalanvändare.
                    ul = ul - u2 - comp - 1966
                    u2 = u2 - comp - 19661966
                    x = 1
                    Do Until u2 < 25000000
                        u2 = u2 - 19661966
                        x += 1
                    Loop
                    prog.antalanvändare = x


                    strNum = u2.ToString


                    ' The remaining digits must read as four year, two month and two day digits
                    ' joined by hyphens. Fewer than eight digits makes Substring throw into the
                    ' outer Catch, and an invalid date is caught just below; both give the same
                    ' message.
                    strFromDate = strNum.ToString.Substring(0, 4) & "-" & strNum.ToString.Substring(4, 2) & "-" & strNum.ToString.Substring(6, 2)

                    Try
                        datum = strFromDate
                    Catch ex As Exception

                        MsgBox("Produktid stämmer inte med Namn och företag." & nl & nl & _
                                "Kontrollera att Ni angivit korrekta uppgifter.", MsgBoxStyle.Critical, "Fel produktid")
                        Return False
                    End Try

                    ' Tiers are tested from the highest threshold down, and the first match wins.
                    ' Its threshold is subtracted, stegversion and maxobjekt are set, and the rest
                    ' is peeled into flags. For example, ul = 13762 + 256 + 128 leaves 384, which
                    ' sets kontraktslösning, then 128 sets hartf, and the function returns True.
                    If ul >= 13762 Then
                        ul = ul - 13762
                        prog.stegversion = 2
                        prog.brf = False
                        prog.maxobjekt = 400
                        prog.SQL = False
                        Do Until ul = 0
                            If ul >= 1024 Then
                                prog.SQL = True
                            ElseIf ul >= 512 Then
                                prog.brf = True
                                ul = ul - 512
                            ElseIf ul >= 256 Then
                                ' The contract solution gets its template path from the Kontrakt
                                ' registry section.
                                prog.kontraktslösning = New cl_skapa.kontraktsolution
                                prog.kontraktslösning.namn = "Dokumera"
                                prog.kontraktslösning.mallpath = GetSetting("Dalrorio", "Kontrakt", "mallpath", "")
                                ul = ul - 256
                            ElseIf ul >= 128 Then
                                prog.hartf = True

                                ul = ul - 128
                            End If
                        Loop
                        Return True
                    End If
                    ' Same pattern as the tier above, with a lower threshold and maxobjekt 350.
                    If ul >= 11796 Then
                        ul = ul - 11796
                        prog.stegversion = 2
                        prog.brf = False
                        prog.maxobjekt = 350
                        prog.SQL = False
                        Do Until ul = 0
                            If ul >= 1024 Then
                                prog.SQL = True

                            ElseIf ul >= 512 Then
                                prog.brf = True
                                ul = ul - 512
                            ElseIf ul >= 256 Then
                                prog.kontraktslösning = New cl_skapa.kontraktsolution
                                prog.kontraktslösning.namn = "Dokumera"
                                prog.kontraktslösning.mallpath = GetSetting("Dalrorio", "Kontrakt", "mallpath", "")
                                ul = ul - 256
                            ElseIf ul >= 128 Then
                                prog.hartf = True

                                ul = ul - 128
                            End If
                        Loop

                        Return True

                    End If
                    ' Same pattern again, with maxobjekt 250.
                    If ul >= 9830 Then
                        ul = ul - 9830
                        prog.stegversion = 2
                        prog.brf = False
                        prog.maxobjekt = 250
                        prog.SQL = False
                        Do Until ul = 0
                            If ul >= 1024 Then
                                prog.SQL = True

                            ElseIf ul >= 512 Then
                                prog.brf = True
                                ul = ul - 512
                            ElseIf ul >= 256 Then
                                prog.kontraktslösning = New cl_skapa.kontraktsolution
                                prog.kontraktslösning.namn = "Dokumera"
                                prog.kontraktslösning.mallpath = GetSetting("Dalrorio", "Kontrakt", "mallpath", "")
                                ul = ul - 256
                            ElseIf ul >= 128 Then
                                prog.hartf = True

                                ul = ul - 128
                            End If
                        Loop

                        Return True

                    End If

                    ' From this tier down, the 1024 branch sets both SQL and brf and subtracts
                    ' 512, and there is no separate 512 branch.
                    If ul >= 7864 Then
                        ul = ul - 7864
                        prog.stegversion = 2
                        prog.brf = False
                        prog.maxobjekt = 200
                        prog.SQL = False
                        Do Until ul = 0

                            If ul >= 1024 Then
                                prog.SQL = True
                                prog.brf = True
                                ul = ul - 512
                            ElseIf ul >= 256 Then
                                prog.kontraktslösning = New cl_skapa.kontraktsolution
                                prog.kontraktslösning.namn = "Dokumera"
                                prog.kontraktslösning.mallpath = GetSetting("Dalrorio", "Kontrakt", "mallpath", "")
                                ul = ul - 256
                            ElseIf ul >= 128 Then
                                prog.hartf = True

                                ul = ul - 128
                            End If
                        Loop

                        Return True

                    End If
                    ' This tier allows 100000 objects, the largest limit of the stegversion 2
                    ' tiers.
                    If ul >= 5898 Then
                        ul = ul - 5898
                        prog.stegversion = 2
                        prog.brf = False
                        prog.maxobjekt = 100000
                        prog.SQL = False
                        Do Until ul = 0

                            If ul >= 1024 Then
                                prog.SQL = True
                                prog.brf = True
                                ul = ul - 512

                            ElseIf ul >= 256 Then
                                prog.kontraktslösning = New cl_skapa.kontraktsolution
                                prog.kontraktslösning.namn = "Dokumera"
                                prog.kontraktslösning.mallpath = GetSetting("Dalrorio", "Kontrakt", "mallpath", "")
                                ul = ul - 256
                            ElseIf ul >= 128 Then
                                prog.hartf = True

                                ul = ul - 128
                            End If
                        Loop

                        Return True

                    End If

                    ' Same pattern, with maxobjekt 150.
                    If ul >= 3932 Then
                        ul = ul - 3932
                        prog.stegversion = 2
                        prog.brf = False
                        prog.maxobjekt = 150
                        prog.SQL = False
                        Do Until ul = 0

                            If ul >= 1024 Then
                                prog.SQL = True
                                prog.brf = True
                                ul = ul - 512

                            ElseIf ul >= 256 Then
                                prog.kontraktslösning = New cl_skapa.kontraktsolution
                                prog.kontraktslösning.namn = "Dokumera"
                                prog.kontraktslösning.mallpath = GetSetting("Dalrorio", "Kontrakt", "mallpath", "")
                                ul = ul - 256
                            ElseIf ul >= 128 Then
                                prog.hartf = True

                                ul = ul - 128
                            End If
                        Loop

                        Return True

                    End If

                    ' This is the lowest stegversion 2 threshold, with maxobjekt 300.
                    If ul >= 1966 Then
                        ul = ul - 1966
                        prog.stegversion = 2
                        prog.brf = False
                        prog.maxobjekt = 300
                        prog.SQL = False
                        Do Until ul = 0

                            If ul >= 1024 Then
                                prog.SQL = True
                                prog.brf = True
                                ul = ul - 512

                            ElseIf ul >= 256 Then
                                prog.kontraktslösning = New cl_skapa.kontraktsolution
                                prog.kontraktslösning.namn = "Dokumera"
                                prog.kontraktslösning.mallpath = GetSetting("Dalrorio", "Kontrakt", "mallpath", "")
                                ul = ul - 256
                            ElseIf ul >= 128 Then
                                prog.hartf = True

                                ul = ul - 128
                            End If
                        Loop

                        Return True

                    End If
                    ' A positive remainder below every threshold gives stegversion 1. This is the
                    ' only branch that also reads the 64, 32 and 16 flags for autogiro,
                    ' samavisering and OCR.
                    If ul > 0 Then
                        prog.stegversion = 1
                        prog.brf = False
                        prog.maxobjekt = 100000
                        prog.SQL = False
                        Do Until ul = 0

                            If ul >= 1024 Then
                                prog.SQL = True
                                prog.brf = True
                                ul = ul - 512

                            ElseIf ul >= 256 Then
                                prog.kontraktslösning = New cl_skapa.kontraktsolution
                                prog.kontraktslösning.namn = "Dokumera"
                                prog.kontraktslösning.mallpath = GetSetting("Dalrorio", "Kontrakt", "mallpath", "")
                                ul = ul - 256
                            ElseIf ul >= 128 Then
                                prog.hartf = True

                                ul = ul - 128
                            ElseIf ul >= 64 Then
                                prog.harautogiro = True

                                ul = ul - 64
                            ElseIf ul >= 32 Then
                                prog.harsamavisering = True

                                ul = ul - 32
                            ElseIf ul >= 16 Then
                                prog.harocr = True

                                ul = ul - 16
                            End If

                        Loop

                        Return True

                    End If
                    ' A remainder of exactly zero gives the basic stegversion 1 settings and no
                    ' extra flags.
                    If ul = 0 Then
                        prog.stegversion = 1
                        prog.maxobjekt = 100000
                        prog.SQL = False
                        Return True

                    End If

                Else
                    ' Reached when a "99-" key has neither four parts nor five parts that reduce
                    ' to four.
                    MsgBox("Produktid stämmer inte med Namn och företag." & nl & nl & _
                    "Kontrollera att Ni angivit korrekta uppgifter.", MsgBoxStyle.Critical, "Fel produktid")
                    Return False
                End If
            Catch ex As Exception
                ' Any conversion failure in the "99-" branch, such as a non-numeric part, ends up
                ' here with the same message.
                MsgBox("Produktid stämmer inte med Namn och företag." & nl & nl & _
                                "Kontrollera att Ni angivit korrekta uppgifter.", MsgBoxStyle.Critical, "Fel produktid")
                Return False
            End Try
        Else
            Dim sp() As String
            ' Keys without the "99-" prefix are judged by the number of hyphen-separated parts.
            sp = Me.licn.Split("-")
            Dim slask As String = ""
            If sp.Length = 3 Then
                Try
                    st = sp(2)
                    ' The third part is divided by the first digit of the name sum, or by 2 when
                    ' that digit is 0 or 1. The result is rounded into a Long, and its last digit
                    ' must equal the result Mod 5. For example, name sum 131 and part 30 give 30 /
                    ' 2 = 15, whose last digit is 5 but 15 Mod 5 = 0, so the key is rejected.
                    If namn.ToString.Substring(0, 1) <> "1" And namn.ToString.Substring(0, 1) <> "0" Then
                        st = st / namn.ToString.Substring(0, 1)
                    Else
                        st = st / 2
                    End If

                    Dim onr As Integer = st.ToString.Substring(st.ToString.Length - 1, 1)
                    If st Mod 5 <> onr Then
                        MsgBox("Produktid stämmer inte med Namn och företag." & nl & nl & _
                        "Kontrollera att Ni angivit korrekta uppgifter.", MsgBoxStyle.Critical, "Fel produktid")
                        Return False
                    End If
                Catch ex As Exception

                End Try
                ' The expected text is the name sum, the name sum Mod 3, a hyphen, the company
                ' sum, the company sum Mod 4, a hyphen, and the third part. For example, name sum
                ' 131 contributes "1312".
                If slask = namn & (namn Mod 3) & "-" & comp & (comp Mod 4) & "-" & sp(2) Then
                    Return True
                Else
                    ' The message is shown only when all three values were filled in, so a fresh
                    ' install fails silently.
                    If Me.namn.Trim <> "" And Me.comp.Trim <> "" And Me.licn.Trim <> "" Then
                        MsgBox("Produktid stämmer inte med Namn och företag." & nl & nl & _
                        "Kontrollera att Ni angivit korrekta uppgifter.", MsgBoxStyle.Critical, "Fel produktid")
                    End If
                    Return False
                End If
            End If
            If sp.Length = 4 Then
                Try
                    ' A four-part key passes only when the last part divided by 31 or by 42 equals
                    ' the company sum. Conversion errors are swallowed by the empty Catch.
                    st = sp(3)
                    If st.ToString.Length > 0 Then
                        If st / 31 = comp Then
                        ElseIf st / 42 = comp Then
                        Else
                            MsgBox("Produktid stämmer inte med Namn och företag." & nl & nl & _
                        "Kontrollera att Ni angivit korrekta uppgifter.", MsgBoxStyle.Critical, "Fel produktid")
                            Return False
                        End If

                    Else
                        MsgBox("Produktid stämmer inte med Namn och företag." & nl & nl & _
                       "Kontrollera att Ni angivit korrekta uppgifter.", MsgBoxStyle.Critical, "Fel produktid")
                        Return False
                    End If
                Catch ex As Exception

                End Try
            Else
                ' Any other part count is compared with the same name and company text, without a
                ' trailing part.
                If slask = namn & (namn Mod 3) & "-" & comp & (comp Mod 4) Then
                    Return True
                Else
                    If Me.namn.Trim <> "" And Me.comp.Trim <> "" And Me.licn.Trim <> "" Then
                        MsgBox("Produktid stämmer inte med Namn och företag." & nl & nl & _
                        "Kontrollera att Ni angivit korrekta uppgifter.", MsgBoxStyle.Critical, "Fel produktid")
                    End If
                    Return False
                End If
            End If
            ' Only the four-part path without an early Return reaches this line.
            prog.harwebfelanmälan = False
        End If
    End Function


    ''' <summary>
    ''' Clears the internal-customer mark on the tenant stored in hgid after confirmation, then
    ''' rebuilds the list.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Dim rstsök As ADODB.Recordset
        Dim strsql As String = ""
        rstsök = Nothing
        If hgid > 0 Then
            If MsgBox("Skall markeringen 'INternkund' tas bort?", MsgBoxStyle.Question Or MsgBoxStyle.YesNo, "Internkund") = MsgBoxResult.Yes Then
                ' Including Intern=-1 in the query means a row that is already cleared is left
                ' untouched. hgid is a Long, so it is concatenated as a plain number.
                strsql = "SELECT * FROM Hyresgäster WHERE Intern=-1 AND [Hyresgäst-ID]=" & hgid & ";"
                rstsök = New ADODB.Recordset
                rstsök.Open(strsql, conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                If rstsök.EOF = False Then
                    ' Writing 0 stores the Access False value, so the next VisaIHG call no longer
                    ' lists the tenant.
                    rstsök.Fields("Intern").Value = 0
                    rstsök.Update()
                End If
                rstsök.Close()
                rstsök = Nothing
                MsgBox("Markeringen borttagen", MsgBoxStyle.Information, "Klar")
                VisaIHG()
            End If

        End If

    End Sub

    ''' <summary>
    ''' Builds a collection of every non-internal tenant with its name, id and Personnummer. Class1
    ''' receives the shared connection and progsettings before HämtaHyresgäst is called, and every
    ''' tenant it returns is flagged as internal.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim hgdbs As New cl_skapa.Class1
        Dim hg As cl_skapa.hyresgäst
        Dim hgcoll As New cl_skapa.HGCollection
        Dim rstsök As ADODB.Recordset
        Dim strsql As String = ""

        strsql = "SELECT * FROM Hyresgäster WHERE Intern=0 ORDER BY Namn;"
        rstsök = New ADODB.Recordset
        rstsök.Open(strsql, conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
        Do While rstsök.EOF = False

            hg = New cl_skapa.hyresgäst(rstsök.Fields("Namn").Value)

            hg.HyresgästID = rstsök.Fields("hyresgäst-ID").Value
            hg.Personnummer = rstsök.Fields("Personnummer").Value
            hgcoll.Add(hg)
            rstsök.MoveNext()
        Loop
        rstsök.Close()
        rstsök = Nothing
        hgdbs.Conn = conn
        hgdbs.progsetting = progsettings
        ' A Nothing result leaves the database and the list unchanged.
        hgcoll = hgdbs.HämtaHyresgäst(hgcoll, True)
        If Not hgcoll Is Nothing Then
            For Each hg In hgcoll
                ' Re-querying with Intern=0 skips tenants that are already internal, so a repeated
                ' id in the returned collection is only written once.
                strsql = "SELECT * FROM Hyresgäster WHERE Intern=0 AND [Hyresgäst-ID]=" & hg.HyresgästID & ";"
                rstsök = New ADODB.Recordset
                rstsök.Open(strsql, conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                If rstsök.EOF = False Then
                    ' -1 is the True value that VisaIHG filters on.
                    rstsök.Fields("Intern").Value = -1
                    rstsök.Update()
                End If
                rstsök.Close()
                rstsök = Nothing

            Next
            ' Refreshed once, after all updates, rather than per tenant.
            VisaIHG()

        End If


    End Sub

    ''' <summary>
    ''' Closes the form without any further database work.
    ''' </summary>
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        Me.Close()
    End Sub

End Class
