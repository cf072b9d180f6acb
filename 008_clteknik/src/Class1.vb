' Creates new records through an ADODB connection and WinForms dialogs. It holds the program
' settings and the connection behind the progsetting and Conn properties, and both must be set
' before GetLastFelNr or AddServiceavtal runs. GetLastFelNr works out the next Löpnr, numbering
' either the whole Felanmälningar table or one owner's share of it. Add_BesUser and Change_BesUser
' turn frmAddUser input into new user objects. AddServiceavtal fills frmAddServiceavtal from the
' passed collections, then writes one Serviceavtal row and links each image to it.
Imports System.Data.oledb
Imports System.data.sqlclient
Imports System.IO
Imports DevComponents.AdvTree

Partial Public Class Class1
    ''' <summary>
    ''' Backing field for progsetting, whose SQL flag picks the query dialect and whose colours and
    ''' CurrentUser feed AddServiceavtal.
    ''' </summary>
    Private myprogsettings As cl_skapa.progsettings
    ''' <summary>
    ''' Backing field for Conn; AddServiceavtal reads this field directly for image inserts and Conn
    ''' elsewhere, so both are the same connection.
    ''' </summary>
    Private connobj As ADODB.Connection
    Private nl As String = vbNewLine
    Dim MyPlanÅtgKodCollection As cl_skapa.planåtgkodColl
    Dim MyIntervallCollection As cl_skapa.IntervallColl
    Dim MyPlanÅtgCollection As cl_skapa.planåtgColl
    Dim testconn As System.data.sqlclient.SqlConnection = Nothing
    Public utrustning As UtrustningsColl = Nothing
    Public rumsdelar As rumsdelcollection = Nothing
    Public fastcoll As cl_skapa.FastCollection
    Public myrondhändcoll As rondhändelsetypcollection
    Public myanvändare As cl_skapa.userColl
    Public myexterna As cl_skapa.extkontaktColl
    Public hocoll As cl_skapa.HOCollection
    Public hgcoll As cl_skapa.HGCollection
    Public ägcol As cl_skapa.ÄGCollection = Nothing
    ''' <summary>
    ''' Returns the next Löpnr as the highest stored Löpnr plus one. With ägid 0 it numbers the
    ''' whole table; otherwise it numbers only that owner's records. Any empty or unreadable result
    ''' falls back to 1.
    ''' </summary>
    Public Function GetLastFelNr(Optional ByVal ägid As Long = 0) As Long
        Dim sql As String = ""
        Dim rs As ADODB.Recordset = Nothing
        Dim mysqlnr As Long = 1
        Dim myaccessnr As Long = 0
        Dim myfullstring As String = ""
        Dim myfinalstring As String = ""
        If ägid = 0 Then

            ' Löpnr is sorted as a number, so stored 9 and 10 give 10 first and a result of 11.
            ' SQL Server forces this with "* 1"; Access uses Val and treats Null as 0.
            If progsetting.SQL Then
                sql = "SELECT Löpnr FROM Felanmälningar ORDER BY Löpnr * 1 DESC;"
            Else
                sql = "SELECT Löpnr FROM Felanmälningar ORDER BY IIf(Löpnr Is Null, 0, Val(Löpnr)) DESC;"
            End If

            rs = New ADODB.Recordset
            ' Cursor type 2 and lock type 3 are the ADODB dynamic cursor and optimistic locking.
            rs.Open(sql, Conn, 2, 3)
            If rs.EOF = False Then
                Try
                    ' A Null or non-numeric top value makes the addition throw, which is recorded
                    ' as -1.
                    mysqlnr = rs.Fields("Löpnr").Value + 1
                Catch ex As Exception
                    mysqlnr = -1
                End Try

            Else
                mysqlnr = 0
            End If

            rs.Close()
            rs = Nothing
            ' An empty table (0) and an unreadable value (-1) both restart numbering at 1.
            If mysqlnr = 0 Then
                Return 1
            ElseIf mysqlnr = -1 Then
                Return 1
            Else
                Return mysqlnr

            End If
        Else
            ' The owner branch runs two queries. One reaches the owner through Hyresobjekt, the
            ' other through the Fastighets-ID stored on Felanmälningar. The larger of the two
            ' results wins.
            If progsetting.SQL Then

                sql = "SELECT Felanmälningar.Löpnr, Fastigheter.[Fastighetsägare-ID]"
                sql = sql & " FROM (Felanmälningar INNER JOIN Hyresobjekt ON Felanmälningar.[Hyresobjekt-ID] = Hyresobjekt.[HyresObjekt-ID]) INNER JOIN Fastigheter ON Hyresobjekt.[Fastighets-ID] = Fastigheter.[Fastighets-ID]"
                ' ägid is a Long, so only digits are concatenated into the SQL text.
                sql = sql & " WHERE (((Fastigheter.[Fastighetsägare-ID])=" & ägid & ")) ORDER BY Felanmälningar.Löpnr * 1 DESC;"

            Else
                sql = "SELECT Felanmälningar.Löpnr, Fastigheter.[Fastighetsägare-ID]"
                sql = sql & " FROM (Felanmälningar INNER JOIN Hyresobjekt ON Felanmälningar.[Hyresobjekt-ID] = Hyresobjekt.[HyresObjekt-ID]) INNER JOIN Fastigheter ON Hyresobjekt.[Fastighets-ID] = Fastigheter.[Fastighets-ID]"
                sql = sql & " WHERE (((Fastigheter.[Fastighetsägare-ID])=" & ägid & ")) ORDER BY IIf(Felanmälningar.Löpnr Is Null, 0, Val(Felanmälningar.Löpnr)) DESC;"
            End If

            rs = New ADODB.Recordset
            rs.Open(sql, Conn, 2, 3)
            If rs.EOF = False Then
                Try
                    mysqlnr = rs.Fields("Löpnr").Value + 1
                Catch ex As Exception
                    mysqlnr = -1
                End Try

            Else
                mysqlnr = 0
            End If
            rs.Close()
            rs = Nothing
            ' Covers records linked to a property directly rather than through a Hyresobjekt row.
            sql = "SELECT Felanmälningar.Löpnr, Fastigheter.[Fastighetsägare-ID]"
            sql = sql & " FROM Felanmälningar INNER JOIN Fastigheter ON Felanmälningar.[Fastighets-ID] = Fastigheter.[Fastighets-ID]"
            ' Ordered as a number like the queries above, so "10" sorts above "9".
            sql = sql & " WHERE (((Fastigheter.[Fastighetsägare-ID])=" & ägid & ")) ORDER BY " & If(progsetting.SQL, "Felanmälningar.Löpnr * 1", "IIf(Felanmälningar.Löpnr Is Null, 0, Val(Felanmälningar.Löpnr))") & " DESC;"

            rs = New ADODB.Recordset
            rs.Open(sql, Conn, 2, 3)
            If rs.EOF = False Then
                Try
                    myaccessnr = rs.Fields("Löpnr").Value + 1
                Catch ex As Exception
                    myaccessnr = -1
                End Try

            Else
                myaccessnr = 0
            End If
            rs.Close()
            rs = Nothing
            ' Any value of 0 or below means that query gave nothing usable. For example, mysqlnr
            ' -1 and myaccessnr 3 return 3; mysqlnr 5 and myaccessnr 8 return 8; both at or below
            ' 0 return 1.
            If mysqlnr <= 0 And myaccessnr > 0 Then
                Return myaccessnr
            ElseIf myaccessnr <= 0 And mysqlnr > 0 Then
                Return mysqlnr
            ElseIf mysqlnr <= 0 And myaccessnr <= 0 Then
                Return 1
            ElseIf mysqlnr > 0 And myaccessnr > 0 Then
                If myaccessnr > mysqlnr Then
                    Return myaccessnr
                Else
                    Return mysqlnr
                End If

            Else
                Return 1
            End If

        End If

    End Function

    ''' <summary>
    ''' Returns a new user built from the dialog's three text boxes on OK, or Nothing if cancelled;
    ''' the password is kept as typed.
    ''' </summary>
    Public Function Add_BesUser() As cl_skapa.user
        Dim frm As New frmAddUser
        If frm.ShowDialog = DialogResult.OK Then
            Dim bu As New cl_skapa.user
            bu.Namn = frm.TextBox1.Text
            bu.Usernamn = frm.TextBox2.Text
            bu.password = frm.TextBox3.Text
            Return bu
        End If
        Return Nothing
    End Function
    ''' <summary>
    ''' Prefills the dialog from us but never changes it. On OK it returns a new object; on cancel
    ''' it returns Nothing, so the caller must replace its own copy.
    ''' </summary>
    Public Function Change_BesUser(ByVal us As cl_skapa.user) As cl_skapa.user
        Dim frm As New frmAddUser
        Dim re As cl_skapa.user = Nothing
        frm.TextBox1.Text = us.Namn
        frm.TextBox2.Text = us.Usernamn
        frm.TextBox3.Text = us.password
        If frm.ShowDialog = DialogResult.OK Then
            re = New cl_skapa.user
            re.Namn = frm.TextBox1.Text
            re.Usernamn = frm.TextBox2.Text
            re.password = frm.TextBox3.Text
            Return re
        End If
        Return re
    End Function
    Public Property progsetting() As cl_skapa.progsettings
        Get
            Return myprogsettings
        End Get
        Set(ByVal Value As cl_skapa.progsettings)
            myprogsettings = Value
        End Set
    End Property
    Public Property Conn() As ADODB.Connection
        Get
            Return connobj
        End Get
        Set(ByVal Value As ADODB.Connection)
            connobj = Value
        End Set
    End Property

    ''' <summary>
    ''' Does not load the image; returns the same bild when its path exists on disk, otherwise
    ''' Nothing.
    ''' </summary>
    Public Function Hämtabild(ByVal bild As bild) As bild
        'kontroll om filen finns
        If System.IO.File.Exists(bild.path) Then
            Return bild
        Else
            Return Nothing
        End If
    End Function
    ''' <summary>
    ''' Fills and shows frmAddServiceavtal. On OK it inserts one Serviceavtal row plus image links
    ''' and returns True; on cancel it writes nothing and returns False.
    ''' </summary>
    Public Function AddServiceavtal(ByVal fastighet As cl_skapa.Fastighet, ByVal ägcoll As cl_skapa.ÄGCollection, ByVal fastcoll As cl_skapa.FastCollection, ByVal uppscoll As cl_skapa.UppsCollection, ByVal förlcoll As cl_skapa.FörlCollection, ByVal extcoll As cl_skapa.extkontaktColl) As Boolean
        Dim frm As New frmAddServiceavtal
        Dim tempfäg As cl_skapa.Fastägare = Nothing
        Dim tempfast As cl_skapa.Fastighet = Nothing
        Dim sql As String = ""
        Dim rs As ADODB.Recordset
        Dim savtalid As Long = 0

        frm.BackColor = progsetting.col1
        frm.Button1.BackColor = progsetting.col2
        frm.Button2.BackColor = progsetting.col2
        frm.Button4.BackColor = progsetting.col2
        ' Lists are cleared before filling, so each call shows only the passed collections.
        frm.ComboTree1.Nodes.Clear()
        frm.ComboTree1.SelectionClosesPopup = False
        frm.ComboBoxEx1.Items.Clear()
        frm.extcoll = extcoll
        For Each ex As cl_skapa.extkontakt In extcoll
            frm.ComboBoxEx1.Items.Add(ex)
        Next
        frm.ComboBoxEx2.Items.Clear()
        For Each uppt As cl_skapa.Upps In uppscoll
            frm.ComboBoxEx2.Items.Add(uppt)
        Next
        frm.ComboBoxEx3.Items.Clear()

        For Each förlt As cl_skapa.Förl In förlcoll
            frm.ComboBoxEx3.Items.Add(förlt)
        Next

        'lägg till alla fastigheter

        Dim mycombonode As DevComponents.AdvTree.Node
        Dim mycombosubnode As DevComponents.AdvTree.Node

        mycombonode = New DevComponents.AdvTree.Node
        mycombonode.Text = "[Alla]"
        mycombonode.CheckBoxVisible = True
        mycombonode.Checked = False
        ' The "[Alla]" entry carries an owner object with ID -1 instead of a real owner.
        tempfäg = New cl_skapa.Fastägare(-1, "[Alla]")
        mycombonode.Tag = tempfäg
        frm.ComboTree1.Nodes.Add(mycombonode)

        For Each fägr As cl_skapa.Fastägare In ägcoll
            mycombonode = New DevComponents.AdvTree.Node
            mycombonode.Text = fägr.Namn
            mycombonode.CheckBoxVisible = True
            mycombonode.Checked = False
            mycombonode.Tag = fägr

            ' Each owner's node gets one child per property whose Ägare.ID matches. A property
            ' matching no owner in ägcoll gets no node.
            For Each fast As cl_skapa.Fastighet In fastcoll
                If fast.Ägare.ID = fägr.ID Then

                    mycombosubnode = New DevComponents.AdvTree.Node
                    mycombosubnode.Text = fast.Nr & ", " & fast.Namn
                    mycombosubnode.CheckBoxVisible = True
                    mycombosubnode.Checked = False
                    mycombosubnode.Tag = fast

                    mycombonode.Nodes.Add(mycombosubnode)
                End If
            Next

            frm.ComboTree1.Nodes.Add(mycombonode)

        Next
        Dim mysource As New AutoCompleteStringCollection

        ' GROUP BY yields each distinct Beloppstyp once, as autocomplete suggestions for earlier
        ' types.
        sql = "Select Serviceavtal.Beloppstyp FROM Serviceavtal"
        sql = sql & " GROUP BY Serviceavtal.Beloppstyp ORDER BY Serviceavtal.Beloppstyp;"
        rs = New ADODB.Recordset
        rs.Open(sql, Conn, 2, 3)
        Do While rs.EOF = False
            mysource.Add(rs.Fields("Beloppstyp").Value)
            rs.MoveNext()
        Loop
        rs.Close()
        rs = Nothing
        With frm.TextBoxDropDown1
            .AutoCompleteCustomSource = mysource
            .AutoCompleteMode = AutoCompleteMode.Suggest
            .AutoCompleteSource = AutoCompleteSource.CustomSource
        End With

        ' The form gets an empty BildCollection; any images it adds are read back after OK.
        frm.progsetting = progsetting
        frm.bilder = New BildCollection
        frm.conn = Conn
        If frm.ShowDialog = DialogResult.OK Then

            ' The whole table is opened only as a target for AddNew.
            sql = "SELECT * FROM Serviceavtal;"
            rs = New ADODB.Recordset
            rs.Open(sql, Conn, 2, 3)
            rs.AddNew()


            rs.Fields("Avtalstyp").Value = frm.TextBox1.Text

            Dim mystr As String = ""
            ' Chosen property IDs are joined with commas and the trailing comma is cut: IDs 3 and
            ' 7 become "3,7"; none give an empty string.
            For Each tempfast In frm.choosenfast
                mystr = mystr & tempfast.ID & ","
            Next
            If mystr <> "" Then
                mystr = mystr.Substring(0, mystr.Length - 1)
            End If

            ' Each of the three combo boxes needs a selection, because casting Nothing and reading
            ' ID throws a NullReferenceException.
            rs.Fields("Kontakt-ID").Value = CType(frm.ComboBoxEx1.SelectedItem, cl_skapa.extkontakt).ID
            rs.Fields("Fastigheter").Value = mystr
            rs.Fields("Anteckningar").Value = frm.MaxBox1.Text
            rs.Fields("Fromdatum").Value = frm.DateTimePicker1.Value.ToShortDateString
            ' When CheckBox1 is ticked, the placeholder "____-__-__" is stored instead of an end
            ' date.
            If frm.CheckBox1.Checked Then
                rs.Fields("Tomdatum").Value = "____-__-__"
            Else
                rs.Fields("Tomdatum").Value = frm.DateTimePicker2.Value.ToShortDateString
            End If
            rs.Fields("Uppsägningstid-ID").Value = CType(frm.ComboBoxEx2.SelectedItem, cl_skapa.Upps).ID
            rs.Fields("Förlängningstid-ID").Value = CType(frm.ComboBoxEx3.SelectedItem, cl_skapa.Förl).ID
            rs.Fields("Uppsagt").Value = frm.CheckBox2.Checked
            ' If the cast or the assignment throws, Belopp is stored as 0.
            Try
                rs.Fields("Belopp").Value = CType(frm.Avt_Hyra, System.Windows.Forms.TextBox).Text
            Catch ex As Exception
                rs.Fields("Belopp").Value = 0
            End Try
            rs.Fields("Beloppstyp").Value = frm.TextBoxDropDown1.Text
            rs.Fields("filnamn").Value = frm.Label8.Text
            ' Timestamps are stored as text in the current culture's short date and time formats.
            rs.Fields("SkapadNär").Value = Now.ToShortDateString & " " & Now.ToShortTimeString
            ' Both user columns default to 0 when no user is logged in.
            rs.Fields("SkapadAv").Value = 0
            If progsetting.CurrentUser IsNot Nothing Then rs.Fields("SkapadAv").Value = progsetting.CurrentUser.ID
            rs.Fields("SenastÄndradNär").Value = Now.ToShortDateString & " " & Now.ToShortTimeString
            rs.Fields("SenastÄndradAv").Value = 0
            If progsetting.CurrentUser IsNot Nothing Then rs.Fields("SenastÄndradAv").Value = progsetting.CurrentUser.ID
            rs.Update()
            ' The new row's autonumber Savtal-ID is read from the row itself, which stays current
            ' after Update.
            savtalid = rs.Fields("Savtal-ID").Value
            rs.Close()
            rs = Nothing

            ' Each image gets a row in ServiceAvtalbilder pointing at the new savtalid. An image
            ' with id 0 is first inserted into Bilder to get an id.
            If frm.bilder IsNot Nothing Then
                If frm.bilder.Count > 0 Then

                    sql = "SELECT * FROM ServiceAvtalbilder;"
                    rs = New ADODB.Recordset
                    rs.Open(sql, connobj, 2, 3)
                    For Each bld As bild In frm.bilder

                        rs.AddNew()

                        rs.Fields("SAvtal-ID").Value = savtalid
                        If bld.id = 0 Then
                            sql = "SELECT * FROM Bilder;"
                            Dim lrs As New ADODB.Recordset
                            lrs.Open(sql, connobj, 2, 3)
                            lrs.AddNew()
                            lrs.Fields("Namn").Value = bld.namn
                            lrs.Fields("Beskrivning").Value = bld.Beskrivning
                            lrs.Fields("Bild").Value = bld.bildnamn
                            lrs.Fields("Skapad").Value = Date.Now.ToShortDateString
                            lrs.Fields("Skapadav").Value = 0
                            lrs.Update()
                            ' @@IDENTITY returns the last identity created on this connection, so
                            ' it must run directly after lrs.Update.
                            bld.id = connobj.Execute("SELECT @@IDENTITY;").Fields(0).Value
                            lrs.Close()
                            lrs = Nothing
                        End If
                        ' The id is also written back to bld, so the caller's BildCollection sees
                        ' the new Bilder id.
                        rs.Fields("Bild-ID").Value = bld.id

                        rs.Fields("Skapad").Value = Now.ToShortDateString & " " & Now.ToShortTimeString
                        rs.Fields("SkapadAv").Value = 0
                        If progsetting.CurrentUser IsNot Nothing Then rs.Fields("SkapadAv").Value = progsetting.CurrentUser.ID
                        rs.Update()
                    Next
                    rs.Close()
                End If
            End If


            Return True
        End If
        Return False
    End Function

End Class
