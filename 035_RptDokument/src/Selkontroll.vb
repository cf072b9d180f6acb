' Fills a combo box with document types for filtering. Populate has cl_skapa.Class1.GetValues read
' the selection string, then rebuilds the list: an [Alla] entry (id -1), then every Dokumenttyp
' row by name, with two added contract entries (ids -100 and -99) placed among them
' alphabetically. A matching type is preselected when a case id is known. Resizing keeps the combo
' box fitted to its group box.
Option Explicit On

Imports GrapeCity.ActiveReports
Imports GrapeCity.ActiveReports.Export.Pdf.Section
Imports ADODB
Imports System.Globalization
Imports System.Resources
Imports System.Threading


Public Class Selkontroll

    Public Sub New()
        MyBase.New()

        'This call is required by the Component Designer.
        InitializeComponent()

    End Sub

    ''' <summary>
    ''' Uses -2 as the not-set marker; lArendeId is tested against it below.
    ''' </summary>
    Public Sub Populate(conn As ADODB.Connection, selektion As String)
        Dim sSQL As String = ""
        Dim oRs As ADODB.Recordset
        Dim objdokumenttyp As cl_skapa.dokumenttyp
        Dim bKontraktExist As Boolean = False

        Dim trad As Thread
        Dim ci As CultureInfo
        Dim ri As ResourceManager


        Dim objclS As New cl_skapa.Class1
        Dim lArendeId As Int64 = -2
        Dim lFastighetsId As Int64 = -2
        Dim lLantmId As Int64 = -2
        Dim lAgareId As Int64 = -2
        Dim sPaskrivningsdatum As String = Now.ToShortDateString
        Dim dokumenttyp As String = ""
        Dim dokumentnamn As String = ""
        Dim iDokumenttyp As Integer = 0
        Dim iDokumentid As Int64 = -2
        Dim lFastighetsbetckningID As Int64 = -2

        Dim lkontraktid As Int64 = 0
        Dim ovrbetkollid As Int64 = -2

        objclS.GetValues(selektion, lArendeId, lFastighetsId, lLantmId, lAgareId, sPaskrivningsdatum, dokumenttyp, dokumentnamn, iDokumenttyp, lkontraktid, iDokumentid, Nothing, Nothing, False, False)


        'Töm comboboxen
        Me.ComboBox1.Items.Clear()

        'lägg till [Alla]
        objdokumenttyp = New cl_skapa.dokumenttyp("[Alla]", -1)
        ComboBox1.Items.Add(objdokumenttyp)

        sSQL = "SELECT * FROM Dokumenttyp ORDER BY Namn;"

        oRs = New Recordset
        oRs.Open(sSQL, conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic, -1)
        Try

        Do While Not oRs.EOF

            ' The two contract entries go in once, before the first name sorting after "Kontrakt";
            ' rows Avtal, Karta, Protokoll give [Alla], Avtal, Karta, Kontrakt, Kontraktförslag,
            ' Protokoll. If no name sorts after it, they are never added.
            If oRs.Fields("Namn").Value > "Kontrakt" And Not bKontraktExist Then
                objdokumenttyp = New cl_skapa.dokumenttyp("Kontrakt", -100)
                ComboBox1.Items.Add(objdokumenttyp)
                objdokumenttyp = New cl_skapa.dokumenttyp("Kontraktförslag", -99)
                ComboBox1.Items.Add(objdokumenttyp)
                bKontraktExist = True
            End If

            objdokumenttyp = New cl_skapa.dokumenttyp(oRs.Fields("Namn").Value, oRs.Fields("Dokumenttyp-ID").Value)
            ComboBox1.Items.Add(objdokumenttyp)
            oRs.MoveNext()
        Loop

        Finally
            ' Closes the recordset even if reading a row fails.
            oRs.Close()
        End Try

        ' With only [Alla] in the list, nothing is selected.
        If ComboBox1.Items.Count > 1 Then
            ComboBox1.SelectedIndex = 0
        End If

        'om någon dokumenttyp är bestämd - välj den
        If (lArendeId > -2) Then
            ' Selects the entry whose id equals iDokumenttyp; without a match the earlier
            ' selection stays.
            For Each objdokumenttyp In ComboBox1.Items
                If objdokumenttyp.id = iDokumenttyp Then
                    ComboBox1.SelectedItem = objdokumenttyp
                    Exit For
                End If
            Next
        End If
    End Sub

    Private Sub Selkontroll_Resize(sender As Object, e As System.EventArgs) Handles Me.Resize
        ' Leaves a 30-pixel margin inside the group box.
        ComboBox1.Width = GroupBox1.Width - 30

    End Sub

    Private Sub ComboBox1_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles ComboBox1.SelectedIndexChanged

    End Sub

    Private Sub GroupBox1_Enter(sender As Object, e As System.EventArgs) Handles GroupBox1.Enter

    End Sub
End Class
