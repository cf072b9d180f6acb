Imports System.IO
Imports System.Reflection
Imports System.Windows.Forms
Imports Dalrorio

''' <summary>
''' Test helper: starts DalrorioMDI the way Timer1_Tick goes on after VisaAnvinformation (the licence
''' check stays in the program; the test begins behind it). The licence-derived settings are set here
''' as a valid key would set them, then the MDI's own start runs (Starta): open the database, the
''' multi-user upgrade, log in, load (or the first-run wizard), start-up cleanups, rights and menus.
''' </summary>
Public Class StartHelper

    Private Const Alla As BindingFlags = BindingFlags.Instance Or BindingFlags.Static Or BindingFlags.Public Or BindingFlags.NonPublic

    ''' <summary>What a decoded key gives: edition 2, unlimited objects, the given number of users.</summary>
    Public Shared Sub GiltigLicens(ByVal antalanvändare As Integer)
        DalrorioMDI.progsetting = New cl_skapa.progsettings
        With DalrorioMDI.progsetting
            .stegversion = 2
            .maxobjekt = 100000
            .antalanvändare = antalanvändare
            .SQL = False
            .brf = False
            .company = "Testbolaget AB"
        End With
        DalrorioMDI.progsetting.CurrentUser = Nothing
        DalrorioMDI.Database_Usercol = Nothing
    End Sub

    Public Shared Function Anropa(ByVal mdi As DalrorioMDI, ByVal namn As String, ByVal ParamArray args() As Object) As Object
        Return GetType(DalrorioMDI).GetMethod(namn, Alla).Invoke(mdi, args)
    End Function

    ''' <summary>A control or field of the form (WithEvents controls are properties).</summary>
    Public Shared Function Medlem(ByVal f As Object, ByVal namn As String) As Object
        Dim t As Type = f.GetType
        Dim p As PropertyInfo = t.GetProperty(namn, Alla)
        If p IsNot Nothing Then Return p.GetValue(f, Nothing)
        Return t.GetField(namn, Alla).GetValue(f)
    End Function

    ''' <summary>
    ''' A new MDI, shown, with its own Timer1 start held back (the real start would run the licence
    ''' check first and end the process here).
    ''' </summary>
    Public Shared Function NyMDI() As DalrorioMDI
        Dim mdi As New DalrorioMDI
        ' A key without an end date gives the licence date 9998-12-31 (VisaAnvinformation).
        GetType(DalrorioMDI).GetField("mylicensdatum", Alla).SetValue(mdi, CDate("9998-12-31"))
        AddHandler mdi.Shown, Sub() CType(Medlem(mdi, "Timer1"), Timer).Enabled = False
        mdi.Show()
        Application.DoEvents()
        CType(Medlem(mdi, "Timer1"), Timer).Enabled = False
        Return mdi
    End Function

    ''' <summary>The start after VisaAnvinformation: the MDI's own Starta, as Timer1_Tick calls it once the
    ''' licence check has passed. True when the program went on to its main window (the menus are turned on).</summary>
    Public Shared Function Starta(ByVal mdi As DalrorioMDI) As Boolean
        Anropa(mdi, "Starta")
        Return CBool(Medlem(mdi, "dbsopen")) AndAlso CType(Medlem(mdi, "Menu_Visa"), MenuItem).Enabled
    End Function

    ''' <summary>Fills a new row: the given values, '' or 0 (by the column's type) for the rest.</summary>
    Public Shared Function NyRad(ByVal tabell As String, ByVal idfält As String, ByVal ParamArray värden() As Object) As Long
        Return NyRadMed("", tabell, idfält, värden)
    End Function

    ''' <summary>Fills a new row: the given values, tom (text columns) or 0 (other columns) for the rest.</summary>
    Public Shared Function NyRadMed(ByVal tom As String, ByVal tabell As String, ByVal idfält As String, ByVal värden() As Object) As Long
        Dim typer As New Dictionary(Of String, String)
        Dim info As New ADODB.Recordset
        info.Open("PRAGMA table_info([" & tabell & "])", DalrorioMDI.connobj, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
        Do Until info.EOF
            typer(CStr(info.Fields("name").Value)) = CStr(info.Fields("type").Value).ToLower
            info.MoveNext()
        Loop
        info.Close()
        Dim rs As New ADODB.Recordset
        rs.Open("SELECT * FROM [" & tabell & "]", DalrorioMDI.connobj, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
        rs.AddNew()
        For Each kv In typer
            If kv.Key <> idfält Then rs.Fields(kv.Key).Value = If(kv.Value.Contains("char") Or kv.Value.Contains("text"), CObj(tom), CObj(0))
        Next
        For i As Integer = 0 To värden.Length - 1 Step 2
            rs.Fields(CStr(värden(i))).Value = värden(i + 1)
        Next
        rs.Update()
        Dim id As Long = If(idfält = "", 0, CLng(rs.Fields(idfält).Value))
        rs.Close()
        Return id
    End Function

    ''' <summary>A fresh database (NyDatabas) in folder, opened as the program's connobj for the test's rows; its path.</summary>
    Public Shared Function ÖppnaNyDatabas(ByVal folder As String) As String
        Dim sökväg As String = NyDatabas(folder)
        DalrorioMDI.connobj = New ADODB.Connection
        DalrorioMDI.connobj.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & sökväg & ";")
        Return sökväg
    End Function

    ''' <summary>The test's connobj closed, the database named in databassökväg, a new MDI started on it (Starta must pass).</summary>
    Public Shared Function StartaPå(ByVal sökväg As String) As DalrorioMDI
        If DalrorioMDI.connobj IsNot Nothing AndAlso DalrorioMDI.connobj.State = 1 Then DalrorioMDI.connobj.Close()
        DalrorioMDI.connobj = Nothing
        SaveSetting("Dalrorio", "Databas", "databassökväg", sökväg)
        Dim mdi As DalrorioMDI = NyMDI()
        Using svar As New StartDialogsvar()
            Xunit.Assert.True(Starta(mdi), String.Join("; ", svar.Visade))
        End Using
        Return mdi
    End Function

    ''' <summary>A test's end: the forms left open, Mina objekt and the MDI disposed, connobj closed, databassökväg restored.</summary>
    Public Shared Sub Avsluta(ByVal mdi As DalrorioMDI, ByVal gammalSökväg As String)
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
            If Not f Is mdi Then f.Dispose()
        Next
        ' Mina objekt is held in a Shared field of the MDI: the next test's MDI makes a new one.
        If DalrorioMDI.frmMinaObjekt IsNot Nothing Then DalrorioMDI.frmMinaObjekt.Dispose()
        If mdi IsNot Nothing Then mdi.Dispose()
        Try
            DalrorioMDI.connobj.Close()
        Catch
        End Try
        DalrorioMDI.connobj = Nothing
        SaveSetting("Dalrorio", "Databas", "databassökväg", gammalSökväg)
    End Sub

    ''' <summary>Runs a fresh database through the program's own first-run path (cl_sql) into folder.</summary>
    Public Shared Function NyDatabas(ByVal folder As String) As String
        Dim sökväg As String = Path.Combine(folder, "df_db.mdb")
        Dim conn As New ADODB.Connection
        conn.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & sökväg & ";")
        Dim creator As New cl_sql.DatabaseCreator
        creator.conn = conn
        creator.progsetting = DalrorioMDI.progsetting
        creator.Skapatabeller(conn)
        conn.Close()
        Return sökväg
    End Function
End Class

''' <summary>
''' Answers the modal dialogs a start shows, one step per dialog, from a WinForms timer on the UI
''' thread. A step returns True when it has dealt with the form on top. Forms no step expects are
''' noted and closed, so a test never hangs on one.
''' </summary>
Public Class StartDialogsvar
    Implements IDisposable

    Private ReadOnly steg As New Queue(Of Func(Of Form, Boolean))
    Private WithEvents timer As New Timer With {.Interval = 150}
    Public ReadOnly Visade As New List(Of String)

    Public Sub New(ByVal ParamArray svar() As Func(Of Form, Boolean))
        For Each s In svar
            steg.Enqueue(s)
        Next
        timer.Start()
    End Sub

    Public ReadOnly Property Kvar As Integer
        Get
            Return steg.Count
        End Get
    End Property

    Private Sub timer_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles timer.Tick
        Dim öppna As New List(Of Form)
        For Each f As Form In Application.OpenForms
            öppna.Add(f)
        Next
        If öppna.Count = 0 Then Exit Sub
        Dim överst As Form = öppna(öppna.Count - 1)
        If Not överst.Modal AndAlso Not överst.GetType.Name = "MessageBoxForm" Then Exit Sub
        If steg.Count > 0 AndAlso steg.Peek()(överst) Then
            Visade.Add(överst.GetType.Name & ":" & överst.Text)
            steg.Dequeue()
        ElseIf överst.GetType.Name = "MessageBoxForm" OrElse (steg.Count = 0 AndAlso Not TypeOf överst Is LäsDatabas) Then
            Visade.Add("oväntad " & överst.GetType.Name & ":" & överst.Text)
            If Not Klicka(överst, "OK") AndAlso Not Klicka(överst, "No") AndAlso Not Klicka(överst, "Avbryt") Then överst.Close()
        End If
    End Sub

    Public Shared Function Klicka(ByVal f As Form, ByVal text As String) As Boolean
        For Each c As Control In Alla(f)
            If TypeOf c Is Button AndAlso c.Text = text AndAlso c.Enabled Then
                CType(c, Button).PerformClick()
                Return True
            End If
        Next
        Return False
    End Function

    Public Shared Function Alla(ByVal c As Control) As List(Of Control)
        Dim l As New List(Of Control)
        For Each b As Control In c.Controls
            l.Add(b)
            l.AddRange(Alla(b))
        Next
        Return l
    End Function

    ''' <summary>A step for a message box with this caption, answered with the button text.</summary>
    Public Shared Function Meddelande(ByVal rubrik As String, ByVal knapp As String) As Func(Of Form, Boolean)
        Return Function(f As Form) f.GetType.Name = "MessageBoxForm" AndAlso f.Text = rubrik AndAlso Klicka(f, knapp)
    End Function

    ''' <summary>A step for the log-in dialog: user and password typed, OK pressed.</summary>
    Public Shared Function Logga(ByVal användare As String, ByVal lösen As String) As Func(Of Form, Boolean)
        Return Function(f As Form)
                   If Not TypeOf f Is frmLoggain Then Return False
                   f.Controls.Find("MaxBox1", True)(0).Text = användare
                   f.Controls.Find("MaxBox2", True)(0).Text = lösen
                   Return Klicka(f, "OK")
               End Function
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        timer.Stop()
        timer.Dispose()
    End Sub
End Class
