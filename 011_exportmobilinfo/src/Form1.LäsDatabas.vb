Imports ADODB
Imports cl_skapa

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Once after the start (Form1_Load enables Timer2): the window goes to the tray, Timer1 starts its
    ''' minute checks and the first check runs at once.
    ''' </summary>
    Private Sub Timer2_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer2.Tick
        Timer2.Enabled = False
        Me.Visible = False
        NotifyIcon1.Visible = True
        Timer1.Enabled = True
        Timer1_Tick(Timer1, EventArgs.Empty)
    End Sub

    ''' <summary>Runs the export at the next check, whatever the stored time.</summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        lasttime = ""
        Timer1_Tick(Timer1, EventArgs.Empty)
    End Sub

    ''' <summary>Hides the window to the tray; Timer1 goes on.</summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Me.Visible = False
        NotifyIcon1.Visible = True
    End Sub

    ''' <summary>Ends the agent once the user confirms; the log is saved first.</summary>
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        If MsgBox("Om Ni stänger 'Export Mobil info' så exporteras inga uppgifter." & nl & nl & "Avsluta ändå?", vbQuestion Or vbYesNo, "Avsluta") = vbYes Then
            Savelogg()
            End
        End If
    End Sub

    ''' <summary>
    ''' Reads the register the export looks objects up in (Exporteraobjekttillmobil, AddAvtInfo): owners into
    ''' MyÄGCollection, properties into MyFastCollection, rental objects into MyHOCollection (category, type,
    ''' address, property and current agreement) and agreements with their tenants into MyAvtalsCollection.
    ''' Only the values the export writes are read.
    ''' </summary>
    Private Sub Läsdbs()
        MyÄGCollection = New ÄGCollection
        MyFastCollection = New FastCollection
        MyHOCollection = New HOCollection
        MyAvtalsCollection = New AvtalCollection
        MyHgCollection = New HGCollection
        If conn Is Nothing Then Exit Sub
        Try
            Dim rs As Recordset = Läs("SELECT * FROM Fastighetsägare;")
            Do Until rs.EOF
                Dim ä As New Fastägare(rs.Fields("Fastighetsägare-ID").Value, Värde(rs, "Namn", ""))
                ä.Telefon = Värde(rs, "Telefon", "")
                ä.Mobil = Värde(rs, "Mobil", "")
                ä.Epost = Värde(rs, "epost", "")
                ä.mobilinfo_kundid = Värde(rs, "mobilinfo_kundid", 0)
                ä.mobilinfo_användarnamn = Värde(rs, "mobilinfo_användarnamn", "")
                ä.mobilinfo_lösenord = Värde(rs, "mobilinfo_lösenord", "")
                MyÄGCollection.Add(ä)
                rs.MoveNext()
            Loop
            rs.Close()

            rs = Läs("SELECT * FROM Fastigheter;")
            Do Until rs.EOF
                Dim f As New Fastighet(Värde(rs, "Fastighetsnummer", ""), Värde(rs, "Fastighetsnamn", ""), MyÄGCollection.GetObjektFromID(Värde(rs, "Fastighetsägare-ID", 0)))
                f.ID = rs.Fields("Fastighets-ID").Value
                MyFastCollection.Add(f)
                rs.MoveNext()
            Loop
            rs.Close()

            rs = Läs("SELECT * FROM Hyresgäster;")
            Do Until rs.EOF
                Dim hg As New hyresgäst(Värde(rs, "Namn", ""))
                hg.HyresgästID = rs.Fields("Hyresgäst-ID").Value
                hg.Hemtelefon = Värde(rs, "Telefon_hem", "")
                hg.Mobil = Värde(rs, "Mobil", "")
                hg.epost = Värde(rs, "epost", "")
                MyHgCollection.Add(hg)
                rs.MoveNext()
            Loop
            rs.Close()

            rs = Läs("SELECT Hyresobjekt.*, Kategorier.KategoriNamn, Kategorier.Brf AS KatBrf, HyresobjektTyper.TypNamn, FastighetsAdresser.Gata, FastighetsAdresser.Postnr, FastighetsAdresser.Ort FROM ((Hyresobjekt LEFT JOIN Kategorier ON Hyresobjekt.[Kategori-ID] = Kategorier.[Kategori-ID]) LEFT JOIN HyresobjektTyper ON Hyresobjekt.[HyresobjektTyp-ID] = HyresobjektTyper.[HyresobjektTyp-ID]) LEFT JOIN FastighetsAdresser ON Hyresobjekt.[Adress-ID] = FastighetsAdresser.[Adress-ID];")
            Do Until rs.EOF
                Dim ho As New hyresobjekt(Värde(rs, "Namn", ""))
                ho.HyresobjektID = rs.Fields("HyresObjekt-ID").Value
                ho.Storlek = Värde(rs, "Storlek", 0)
                ho.Våning = Värde(rs, "Våning", "")
                ho.Kategori = New Kategori(Värde(rs, "KategoriNamn", ""), Värde(rs, "Kategori-ID", 0), "")
                ho.Kategori.brf = CBool(Värde(rs, "KatBrf", 0))
                ho.Typ = New Typ(Värde(rs, "TypNamn", ""), Värde(rs, "HyresobjektTyp-ID", 0))
                ho.Adress = New Fastighetsadress(Värde(rs, "Gata", ""), Värde(rs, "Postnr", ""), Värde(rs, "Ort", ""))
                ho.Adress.AdressID = Värde(rs, "Adress-ID", 0)
                ho.Fastighet = MyFastCollection.GetObjektFromID(Värde(rs, "Fastighets-ID", 0))
                MyHOCollection.Add(ho)
                rs.MoveNext()
            Loop
            rs.Close()

            ' Agreements with their tenants: the contract's own tenant first, then those living with it.
            rs = Läs("SELECT * FROM Avtal ORDER BY Fromdatum;")
            Do Until rs.EOF
                Dim a As New avtal
                a.ID = rs.Fields("Avtals-ID").Value
                a.From = Värde(rs, "Fromdatum", "")
                a.Uppsagt = CBool(Värde(rs, "Uppsagt", 0))
                a.Hyresobjekt = MyHOCollection.GetObjektFromID(Värde(rs, "Hyresobjekt-ID", 0))
                a.Hyresgäster = New HGCollection
                Dim hg As hyresgäst = MyHgCollection.GetObjektFromID(Värde(rs, "Hyresgäst-ID", 0))
                If hg IsNot Nothing Then a.Hyresgäster.Add(hg)
                MyAvtalsCollection.Add(a)
                ' The agreement in force today is the object's current one.
                Dim tom As String = Värde(rs, "Tomdatum", "")
                If a.Hyresobjekt IsNot Nothing AndAlso a.From <= Now.ToShortDateString AndAlso (tom = "" OrElse tom = "____-__-__" OrElse tom >= Now.ToShortDateString) Then
                    a.Hyresobjekt.nuvarandeavtal = a
                End If
                rs.MoveNext()
            Loop
            rs.Close()

            rs = Läs("SELECT * FROM Medboende ORDER BY Huvudperson DESC;")
            Do Until rs.EOF
                Dim a As avtal = MyAvtalsCollection.GetObjektFromID(Värde(rs, "Avtals-ID", 0))
                Dim hg As hyresgäst = MyHgCollection.GetObjektFromID(Värde(rs, "Hyresgäst-ID", 0))
                If a IsNot Nothing AndAlso hg IsNot Nothing AndAlso a.Hyresgäster.IndexOf(hg) = -1 Then a.Hyresgäster.Add(hg)
                rs.MoveNext()
            Loop
            rs.Close()
            logg.Add(Now.ToShortDateString & " " & Now.ToShortTimeString & " - Register inläst")
        Catch ex As Exception
            logg.Add(Now.ToShortDateString & " " & Now.ToShortTimeString & " - Gick ej läsa register från databas: " & ex.Message)
        End Try
    End Sub

    ''' <summary>The state an agreement is shown with in Mobil info: Uppsagt, Kommande or Gällande.</summary>
    Private Function GetAvtalsStatus(ByVal avtid As Long) As String
        Dim a As avtal = MyAvtalsCollection.GetObjektFromID(avtid)
        If a Is Nothing Then Return ""
        If a.Uppsagt Then Return "Uppsagt"
        If a.From > Now.ToShortDateString Then Return "Kommande"
        Return "Gällande"
    End Function

    Private Function Läs(ByVal sql As String) As Recordset
        Dim rs As New Recordset
        rs.Open(sql, conn, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockOptimistic)
        Return rs
    End Function

    ''' <summary>A field's value, or standard when it is NULL or the database has no such column.</summary>
    Private Shared Function Värde(ByVal rs As Recordset, ByVal fält As String, ByVal standard As Object) As Object
        Try
            Dim v As Object = rs.Fields(fält).Value
            If v Is Nothing OrElse v Is DBNull.Value Then Return standard
            Return v
        Catch ex As Exception
            Return standard
        End Try
    End Function

    ''' <summary>
    ''' The Mobil info server (SQL Server databases garlalio): the setting DALRORIO_MOBILHOST, as cl_teknik reads it;
    ''' without one, this machine.
    ''' </summary>
    Private Shared Function Mobilserver() As String
        Dim v As String = Environment.GetEnvironmentVariable("DALRORIO_MOBILHOST")
        If String.IsNullOrEmpty(v) Then Return "127.0.0.1"
        Return v.Trim
    End Function
End Class
