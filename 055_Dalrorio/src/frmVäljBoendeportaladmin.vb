' Shows a property manager's tenants whose details are flagged as updated, and lets the user add
' an admin entry or check and uncheck them all. VisaUppdBoende opens a connection to the
' Boendeportal database and looks up the manager's FörvID using the username and password held in
' DalrorioMDI.progsetting. It then loads that manager's flagged tenants into ListView1. Button1
' appends an item built from a cl_skapa.hyresgäst, and CheckBox1 mirrors its state onto every row.
' InstSteg2item pairs a display name with a GroupBox and a shown flag.
Imports System.Data.SqlClient

Public Class frmVäljBoendeportaladmin

    Private Sub frmVäljBoendeportaladmin_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load


    End Sub

    ''' <summary>
    ''' Clears and refills ListView1. If the connection fails or the credentials match no manager, a
    ''' message box is shown and the list stays empty.
    ''' </summary>
    Public Sub VisaUppdBoende()

        Dim cnsql As SqlConnection
        Dim rs As SqlDataReader = Nothing
        Dim myerror As Boolean = False
        Dim sqlquery As String = ""
        Dim förvid As Long = 0
        Dim lvitem As ListViewItem = Nothing
        Dim cmd As SqlCommand

        Try
            If cnsql Is Nothing Then
                cnsql = New SqlConnection
                cnsql.ConnectionString = "server=" & Värd("DALRORIO_DATAHOST") & ";" _
                  & "PersistSecurityInfo=True;MultipleActiveResultSets=True;" _
                  & "uid=DB_USER;pwd=DB_PASSWORD;database=Boendeportal"
                cnsql.Open()
            End If

        Catch ex As Exception
            Me.Cursor = System.Windows.Forms.Cursors.Default
            myerror = True
            MsgBox("Kommunikationen fungerade inte.", MsgBoxStyle.Information, "Fel")
        End Try

        If myerror = False Then
            ListView1.Items.Clear()

            sqlquery = "SELECT * FROM Boendeportal_Förvaltare WHERE [Förvaltarenummer] = @anvnamn AND Lösenord = @losen;"
            cmd = New SqlCommand(sqlquery, cnsql)
            cmd.Parameters.AddWithValue("@anvnamn", DalrorioMDI.progsetting.boendeportal_användarnamn)
            cmd.Parameters.AddWithValue("@losen", DalrorioMDI.progsetting.boendeportal_lösenord)
            rs = cmd.ExecuteReader()

            ' With no matching manager row, myerror stops the tenant query. Otherwise only the
            ' first row's FörvID is used.
            If rs.HasRows = False Then
                myerror = True
                MsgBox("Kundnumret/lösenord fungerade inte." & API.API_NL & API.API_NL & "Detta kan bero på att Ni angivit fel kundnummer/lösenord eller att kundnumret inte är upplagt ännu.", MsgBoxStyle.Information, "Fel")
            Else
                rs.Read()
                förvid = rs("FörvID")
            End If
            ' The reader is closed before rs is reused for the tenant query.
            rs.Close()
            rs.Dispose()

            If myerror = False Then
                sqlquery = "SELECT dbo.Boendeportal_Kunder.FörvID, dbo.Boendeportal_Hyresgäster.UppdateradAvHG, dbo.Boendeportal_Hyresgäster.UppdateradAvHGNär, dbo.Boendeportal_Hyresgäster.HGID, dbo.Boendeportal_Hyresgäster.[Hyresgäst-ID], dbo.Boendeportal_Hyresgäster.Namn, dbo.Boendeportal_Hyresgäster.Personnummer, dbo.Boendeportal_Hyresgäster.Attention, dbo.Boendeportal_Hyresgäster.Telefon_hem, dbo.Boendeportal_Hyresgäster.Telefon_arbete, dbo.Boendeportal_Hyresgäster.Mobil, dbo.Boendeportal_Hyresgäster.epost, dbo.Boendeportal_Hyresgäster.Telefax"
                sqlquery = sqlquery & " FROM dbo.Boendeportal_Kunder INNER JOIN dbo.Boendeportal_Hyresgäster ON dbo.Boendeportal_Kunder.[Kund-ID] = dbo.Boendeportal_Hyresgäster.[Kund-ID]"
                ' AND binds tighter than OR, so the filter reads (FörvID = x AND flag = -1) OR
                ' (FörvID = x AND flag = 1). For example, with förvid 42, only tenants of manager
                ' 42 whose UppdateradAvHG is -1 or 1 are listed.
                sqlquery = sqlquery & " WHERE (dbo.Boendeportal_Kunder.FörvID = " & förvid & ") AND (dbo.Boendeportal_Hyresgäster.UppdateradAvHG = -1) OR (dbo.Boendeportal_Kunder.FörvID = " & förvid & ") AND (dbo.Boendeportal_Hyresgäster.UppdateradAvHG = 1)"

                rs = DalrorioMDI.ÖppnaSQLTabell(cnsql, sqlquery)
                While rs.Read
                    lvitem = New ListViewItem(rs("Namn").ToString())
                    ' Tag holds "Hyresgäst-ID,HGID" as a comma-joined string, but Button1_Click
                    ' stores a hyresgäst object in Tag. Code that reads Tag must expect either
                    ' type.
                    lvitem.Tag = rs("Hyresgäst-ID").ToString().Trim() & "," & rs("HGID").ToString.Trim
                    ' Fixed mask text fills the personal-number column. Personnummer is selected
                    ' but never displayed.
                    lvitem.SubItems.Add("xxxxxx-xxxx")
                    lvitem.SubItems.Add(rs("Telefon_hem").ToString())
                    lvitem.SubItems.Add(rs("Telefon_arbete").ToString())
                    lvitem.SubItems.Add(rs("Mobil").ToString())
                    lvitem.SubItems.Add(rs("epost").ToString())
                    ' Rows start checked, so every loaded tenant is selected until the user
                    ' unchecks it.
                    lvitem.Checked = True
                    ListView1.Items.Add(lvitem)
                End While
                rs.Close()
                rs.Dispose()
            End If
        End If

        If cnsql IsNot Nothing Then cnsql.Dispose()

    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim classhyr As New cl_skapa.Class1
        classhyr.progsetting = DalrorioMDI.progsetting
        ' If AddBoendeportalAdmin returns Nothing, no row is added.
        Dim result As cl_skapa.hyresgäst = classhyr.AddBoendeportalAdmin
        Dim lvitem As ListViewItem = Nothing

        If (Not result Is Nothing) Then
            lvitem = ListView1.Items.Add(result.Namn)

            lvitem.Tag = result
            lvitem.SubItems.Add("xxxxxx-xxxx")
            lvitem.SubItems.Add(result.epost)
            lvitem.Checked = True
        End If
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Me.Close()
    End Sub

    Private Sub CheckBox1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox1.CheckedChanged
        Dim i As ListViewItem

        ' Every row, including ones added through Button1, takes the checkbox's current state.
        For Each i In ListView1.Items
            i.Checked = CheckBox1.Checked
        Next
    End Sub
End Class

''' <summary>
''' Holds a name, a GroupBox and a shown flag. ToString returns the name, so a list control showing
''' these objects displays Namn.
''' </summary>
Public Class InstSteg2item
    Dim mybox As GroupBox
    Dim mynamn As String = ""
    ''' <summary>
    ''' Starts False until visad is set.
    ''' </summary>
    Dim myvisad As Boolean

    Public Sub New(ByVal amybox As GroupBox, ByVal amynamn As String)
        MyBase.New()
        Me.Namn = amynamn
        Me.box = amybox
    End Sub
    Public Overrides Function ToString() As String
        ToString = Me.Namn
    End Function
    Public Property Namn() As String
        Get
            Namn = mynamn
        End Get
        Set(ByVal Value As String)
            mynamn = Value
        End Set
    End Property
    Public Property box() As GroupBox
        Get
            box = mybox
        End Get
        Set(ByVal Value As GroupBox)
            mybox = Value
        End Set
    End Property
    Public Property visad() As Boolean
        Get
            visad = myvisad
        End Get
        Set(ByVal Value As Boolean)
            myvisad = Value
        End Set
    End Property
End Class
