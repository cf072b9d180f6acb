Imports ADODB

' The wizard's steps (CurrentPanel/StartPanel, the step loader, Tillbaka, Stäng and Load), the
' supplements to add to many contracts (tillcoll) and the index uplift of the last Index step.
Partial Public Class frmÄndrahyra
    Inherits System.Windows.Forms.Form

    Private currpanel As Panel
    Private mystartpanel As Panel
    ''' <summary>The steps shown before the current one, for Tillbaka.</summary>
    Private stegen As New List(Of Panel)
    ''' <summary>The supplements/deductions Skapatilläggavdrag adds to every contract in ListView10.</summary>
    Private tillcoll As New cl_skapa.TilläggCollection

    Public Property CurrentPanel() As Panel
        Get
            Return currpanel
        End Get
        Set(ByVal Value As Panel)
            If currpanel IsNot Nothing AndAlso currpanel IsNot Value Then stegen.Add(currpanel)
            currpanel = Value
            LoadPanelProperties(currpanel)
        End Set
    End Property

    Public Property StartPanel() As Panel
        Get
            Return mystartpanel
        End Get
        Set(ByVal Value As Panel)
            mystartpanel = Value
        End Set
    End Property

    Private Sub frmÄndrahyra_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        If currpanel Is Nothing Then CurrentPanel = If(mystartpanel, Panel_Avt)
    End Sub

    Private Sub Button_Tillbaka_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button_Tillbaka.Click
        If stegen.Count = 0 Then Exit Sub
        currpanel = stegen(stegen.Count - 1)
        stegen.RemoveAt(stegen.Count - 1)
        LoadPanelProperties(currpanel)
    End Sub

    Private Sub Button_Stäng_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button_Stäng.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Shows one step and fills what it lists: the units (Avt1), the indexed and percentage-raised
    ''' contracts (Idx2, proc1) and the previews of the last steps (Avt3, Idx3, proc2, Ret3).
    ''' </summary>
    Private Sub LoadPanelProperties(ByVal pan As Panel)
        For Each ctl As Control In Me.Controls
            If TypeOf ctl Is Panel AndAlso ctl.Name.StartsWith("Panel_") Then ctl.Visible = ctl Is pan
        Next
        pan.BringToFront()
        Button_Tillbaka.Enabled = stegen.Count > 0
        Button_Nästa.Enabled = True
        If pan Is Panel_Avt1 AndAlso ListView6.Items.Count = 0 Then
            For Each ho As cl_skapa.hyresobjekt In Database_hocoll
                ListView6.Items.Add(ho.Namn).Tag = ho
            Next
        ElseIf pan Is Panel_Idx2 AndAlso ListView3.Items.Count = 0 Then
            For Each avt As cl_skapa.avtal In Database_avtalcoll
                If avt.index IsNot Nothing AndAlso avt.Hyresobjekt IsNot Nothing Then
                    Dim lvi As ListViewItem = ListView3.Items.Add(avt.Hyresobjekt.Namn)
                    lvi.SubItems.Add(avt.Nr)
                    lvi.Tag = avt
                End If
            Next
        ElseIf pan Is Panel_proc1 AndAlso ListView23.Items.Count = 0 Then
            For Each avt As cl_skapa.avtal In Database_avtalcoll
                If avt.procuppr IsNot Nothing AndAlso avt.Hyresobjekt IsNot Nothing Then
                    Dim lvi As ListViewItem = ListView23.Items.Add(avt.Hyresobjekt.Namn)
                    lvi.SubItems.Add(avt.Nr)
                    lvi.Tag = avt
                End If
            Next
        ElseIf pan Is Panel_Avt3 Then
            Visautfall()
        ElseIf pan Is Panel_Idx3 Then
            Visaidxutfall()
        ElseIf pan Is Panel_proc2 Then
            Visaprocutfall()
        ElseIf pan Is Panel_Ret3 Then
            VisaRetutfall()
        End If
    End Sub

    ''' <summary>
    ''' Raises the index of each contract listed in ListView1 to the latest KPI (the year, and for
    ''' quarterly indexes the quarter: 1, 4, 7 or X) from the date in From: the index row in force
    ''' ends the day before and a copy with the new year starts on it. A row starting on that date
    ''' only gets the new year.
    ''' </summary>
    Sub UtförIndexUppräkning()
        Dim sista As cl_skapa.kpital = Database_Kpi(Database_Kpi.Count - 1)
        Dim kvartal As String = If(sista.index10 <> 0, "X", If(sista.index7 <> 0, "7", If(sista.index4 <> 0, "4", "1")))
        Dim från As String = From.Value.ToShortDateString
        Dim avtalen As New List(Of cl_skapa.avtal)
        For Each lvi As ListViewItem In ListView1.Items
            If TypeOf lvi.Tag Is cl_skapa.avtal Then avtalen.Add(CType(lvi.Tag, cl_skapa.avtal))
        Next
        If avtalen.Count = 0 Then Exit Sub
        If MsgBox("Ni kommer nu indexuppräkna " & avtalen.Count & " avtal fr.o.m. " & från & "." & NL & NL & "Fortsätt?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, "Utför indexuppräkning") <> MsgBoxResult.Yes Then Exit Sub
        Tabackup()
        Me.Cursor = Cursors.WaitCursor
        connobj.BeginTrans()
        Try
            For Each avt As cl_skapa.avtal In avtalen
                Dim rs As New Recordset
                rs.Open(Kommando("SELECT * FROM Indexuppräkning WHERE [Avtals-ID] = ? AND [From] = ? AND [Tilläggs-ID] = 0", avt.ID, avt.index.from), , CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                If Not rs.EOF Then
                    Dim tillår As String = sista.år & If(CInt(rs.Fields("Typ").Value) = 0, "", kvartal)
                    If CStr(rs.Fields("From").Value) >= från Then
                        rs.Fields("Tillårochmånad").Value = tillår
                    Else
                        Kommando("INSERT INTO Indexuppräkning (Avrunda, [Avtals-ID], Bashyra, Basmånad, Basår, [From], Procent, Skillnad, Tillårochmånad, Tom, Typ, [Tilläggs-ID], Tomdatum, fårsänkas, SkapadAv, SkapadNär) " &
                                 "SELECT Avrunda, [Avtals-ID], Bashyra, Basmånad, Basår, ?, Procent, Skillnad, ?, Tom, Typ, [Tilläggs-ID], Tomdatum, fårsänkas, ?, ? FROM Indexuppräkning WHERE [Avtals-ID] = ? AND [From] = ? AND [Tilläggs-ID] = 0",
                                 från, tillår, If(progsetting.CurrentUser Is Nothing, 0, progsetting.CurrentUser.ID), Now.ToShortDateString & " " & Now.ToShortTimeString, avt.ID, avt.index.from).Execute()
                        rs.Fields("Tom").Value = From.Value.AddDays(-1).ToShortDateString
                        rs.Fields("Tomdatum").Value = From.Value.AddDays(-1).ToShortDateString
                    End If
                    rs.Update()
                End If
                rs.Close()
            Next
            connobj.CommitTrans()
        Catch ex As Exception
            connobj.RollbackTrans()
            Me.Cursor = Cursors.Default
            MsgBox("Ett fel uppstod när indexuppräkningen skulle ske." & NL & NL & "Ingen uppräkning utfördes.", MsgBoxStyle.Critical, "Fel")
            Exit Sub
        End Try
        For Each avt As cl_skapa.avtal In avtalen
            LäsAvtal(avt.ID)
        Next
        Me.Cursor = Cursors.Default
        MsgBox("Indexuppräkningen är utförd.", MsgBoxStyle.Information, "Klar")
        Me.Close()
    End Sub

    ''' <summary>An SQL statement on the program's connection with its values as parameters ("?").</summary>
    Private Function Kommando(ByVal sql As String, ByVal ParamArray värden() As Object) As Command
        Dim cmd As New Command
        cmd.ActiveConnection = connobj
        cmd.CommandText = sql
        For Each v As Object In värden
            cmd.Parameters.Append(cmd.CreateParameter("", If(TypeOf v Is String, DataTypeEnum.adVarWChar, DataTypeEnum.adInteger), , 255, v))
        Next
        Return cmd
    End Function
End Class
