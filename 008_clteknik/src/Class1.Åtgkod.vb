' Adds and edits action-code rows in Åtgärdskoder through the frmAddÅtgKod dialog, writing them
' with ADODB recordsets on connobj. Each method shows the dialog, and on OK copies the dialog's
' planåtgkod into a row. A rule object left in Button1.Tag becomes a new Åtgärdsregler row. Its
' identity goes into the code's Regel-ID, so the rule is inserted and its ID read before the code
' row is saved. Editing first checks ÄrPostLåst and clears Låstav whether the dialog is accepted
' or cancelled.
Option Strict Off
Option Explicit On
Imports ADODB
Imports System.Data.OleDb
Imports VB = Microsoft.VisualBasic
Imports System.Data.SqlClient
Imports cl_skapa
Imports DevComponents.DotNetBar

Partial Public Class Class1
    ''' <summary>
    ''' Returns the new planåtgkod with id and regel filled in, or Nothing when the dialog is
    ''' cancelled.
    ''' </summary>
    Public Function Add_Åtgkod() As cl_skapa.planåtgkod
        Dim frmaddÅtgKod As New frmAddÅtgKod
        frmaddÅtgKod.Text = "Lägg till åtgärdskod"
        ' The dialog starts from an empty name and a zero id.
        frmaddÅtgKod.åtgkod = New planåtgkod("", 0)
        frmaddÅtgKod.progsetting = progsetting
        frmaddÅtgKod.Button1.Visible = False
        ' Button1 is shown only when progsetting.hartf is true, and its Tag is the only way a rule
        ' comes back from the dialog.
        If progsetting.hartf Then frmaddÅtgKod.Button1.Visible = True
        frmaddÅtgKod.Conn = Conn
        If frmaddÅtgKod.ShowDialog = DialogResult.OK Then
            Dim sql As String = ""
            sql = "SELECT * FROM Åtgärdskoder;"
            Dim RS As New ADODB.Recordset
            ' The whole table is opened with a dynamic, optimistic cursor only to get an updatable
            ' recordset for AddNew, and no existing rows are used.
            RS.Open(sql, connobj, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
            RS.AddNew()
            RS.Fields("Namn").Value = frmaddÅtgKod.åtgkod.namn
            RS.Fields("Beskrivning").Value = frmaddÅtgKod.åtgkod.beskrivning
            ' Zero means no rule and is replaced below if the dialog supplied one.
            RS.Fields("Regel-ID").Value = 0
            ' Stored as text: the short date and the short time joined by one space.
            RS.Fields("SkapadNär").Value = Now.ToShortDateString & " " & Now.ToShortTimeString.ToString
            ' Zero stays when no current user is set.
            RS.Fields("SkapadAv").Value = 0
            If progsetting.CurrentUser IsNot Nothing Then
                RS.Fields("SkapadAv").Value = progsetting.CurrentUser.ID
            End If
            RS.Fields("Låstav").Value = 0
            ' Cleared so the returned object refers only to a rule written in this call.
            frmaddÅtgKod.åtgkod.regel = Nothing
            If Not frmaddÅtgKod.Button1.Tag Is Nothing Then
                Dim ÅtgRegel As cl_skapa.åtgregel = frmaddÅtgKod.Button1.Tag
                sql = "SELECT * FROM Åtgärdsregler;"
                Dim RSÅREGEL As New ADODB.Recordset
                RSÅREGEL.Open(sql, connobj, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                RSÅREGEL.AddNew()
                RSÅREGEL.Fields("Aktion").Value = ÅtgRegel.aktion
                RSÅREGEL.Fields("Utrustning-ID").Value = ÅtgRegel.utrustningid
                RSÅREGEL.Fields("Rumsdel-ID").Value = ÅtgRegel.rumsdelid
                RSÅREGEL.Fields("SkapadNär").Value = ÅtgRegel.skapanär
                RSÅREGEL.Fields("SkapadAv").Value = 0
                If ÅtgRegel.skapadav IsNot Nothing Then
                    RSÅREGEL.Fields("SkapadAv").Value = ÅtgRegel.skapadav.ID
                End If
                RSÅREGEL.Update()
                ' The new rule's ID is read from the connection's last identity value after Update.
                ÅtgRegel.id = RSÅREGEL.ActiveConnection.Execute("SELECT @@IDENTITY").Fields(0).Value
                ' Set before the code row's Update so the link is saved with the same insert.
                RS.Fields("Regel-ID").Value = ÅtgRegel.id
                RSÅREGEL.Close()
                RSÅREGEL = Nothing
                frmaddÅtgKod.åtgkod.regel = ÅtgRegel
            End If
            RS.Update()
            ' Read straight after the code row's Update, so the identity belongs to this row
            ' rather than to the rule inserted earlier.
            frmaddÅtgKod.åtgkod.id = RS.ActiveConnection.Execute("SELECT @@IDENTITY").Fields(0).Value
            RS.Close()
            RS = Nothing
            Add_Åtgkod = frmaddÅtgKod.åtgkod
            frmaddÅtgKod.Dispose()
            Exit Function
        End If
        frmaddÅtgKod.Dispose()
        frmaddÅtgKod = Nothing
        Add_Åtgkod = Nothing
    End Function
    ''' <summary>
    ''' Returns the edited code, or Nothing when the record is reported locked or the dialog is
    ''' cancelled.
    ''' </summary>
    Public Function Change_Åtgkod(ByVal åt As cl_skapa.planåtgkod) As cl_skapa.planåtgkod
        Dim frmaddÅtgKod As New frmAddÅtgKod
        Dim cl As New cl_skapa.Class1
        Dim sql As String = ""
        cl.Conn = Conn
        ' A True result exits before any dialog is shown, leaving the function's default result,
        ' Nothing.
        If cl.ÄrPostLåst("Åtgärdskod", åt.id, progsetting.CurrentUser) Then
            Exit Function
        End If
        frmaddÅtgKod.Text = "Ändra åtgärdskod"
        frmaddÅtgKod.progsetting = progsetting
        frmaddÅtgKod.Button1.Visible = False
        If progsetting.hartf Then frmaddÅtgKod.Button1.Visible = True
        frmaddÅtgKod.Conn = Conn
        frmaddÅtgKod.åtgkod = åt
        If frmaddÅtgKod.ShowDialog = DialogResult.OK Then
            sql = "SELECT * FROM Åtgärdskoder WHERE [Kod-ID] = " & åt.id & ";"
            Dim RS As New ADODB.Recordset
            RS.Open(sql, connobj, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
            If RS.EOF = False Then
                RS.Fields("Namn").Value = frmaddÅtgKod.åtgkod.namn
                RS.Fields("Beskrivning").Value = frmaddÅtgKod.åtgkod.beskrivning
                ' The old link is captured before it is reset to zero, so its rule row can be
                ' deleted.
                Dim regelid As Long = RS.Fields("Regel-ID").Value
                RS.Fields("Regel-ID").Value = 0
                RS.Fields("SkapadNär").Value = Now.ToShortDateString & " " & Now.ToShortTimeString.ToString
                frmaddÅtgKod.åtgkod.regel = Nothing
                ' Any existing rule is deleted first and replaced only if the dialog returned one.
                ' For example, Regel-ID 7 with an empty Tag ends with Regel-ID 0 and no rule row.
                If regelid > 0 Then
                    sql = "SELECT * FROM Åtgärdsregler WHERE [Regel-ID]=" & regelid & ";"
                    Dim RSÅREGEL As New ADODB.Recordset
                    RSÅREGEL.Open(sql, connobj, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                    If RSÅREGEL.EOF = False Then
                        RSÅREGEL.Delete()
                    End If
                    RSÅREGEL.Close()
                    RSÅREGEL = Nothing
                End If
                If Not frmaddÅtgKod.Button1.Tag Is Nothing Then
                    Dim ÅtgRegel As cl_skapa.åtgregel = frmaddÅtgKod.Button1.Tag
                    sql = "SELECT * FROM Åtgärdsregler;"
                    Dim RSÅREGEL As New ADODB.Recordset
                    RSÅREGEL.Open(sql, connobj, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                    RSÅREGEL.AddNew()
                    RSÅREGEL.Fields("Aktion").Value = ÅtgRegel.aktion
                    RSÅREGEL.Fields("Utrustning-ID").Value = ÅtgRegel.utrustningid
                    RSÅREGEL.Fields("Rumsdel-ID").Value = ÅtgRegel.rumsdelid
                    RSÅREGEL.Fields("Skapadnär").Value = ÅtgRegel.skapanär
                    RSÅREGEL.Fields("Skapadav").Value = 0
                    ' Here the rule's creator comes from the current user, whereas adding takes it
                    ' from the rule object.
                    If progsetting.CurrentUser IsNot Nothing Then
                        RSÅREGEL.Fields("Skapadav").Value = progsetting.CurrentUser.ID
                    End If
                    RSÅREGEL.Update()
                    ÅtgRegel.id = RSÅREGEL.ActiveConnection.Execute("SELECT @@IDENTITY").Fields(0).Value
                    RS.Fields("Regel-ID").Value = ÅtgRegel.id
                    RSÅREGEL.Close()
                    RSÅREGEL = Nothing
                    frmaddÅtgKod.åtgkod.regel = ÅtgRegel
                End If
                ' Clearing Låstav on save releases the record for other editors.
                RS.Fields("Låstav").Value = 0
                RS.Update()
            End If
            RS.Close()
            RS = Nothing
            Change_Åtgkod = frmaddÅtgKod.åtgkod
            frmaddÅtgKod.Dispose()
        Else
            ' On cancel the row is reopened only to clear Låstav, so the record does not stay
            ' locked.
            sql = "SELECT * FROM Åtgärdskoder WHERE [Kod-ID] = " & åt.id & ";"
            Dim RS As New ADODB.Recordset
            RS.Open(sql, connobj, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
            If RS.EOF = False Then
                RS.Fields("Låstav").Value = 0
                RS.Update()
            End If
            RS.Close()
            frmaddÅtgKod.Dispose()
            frmaddÅtgKod = Nothing
            Change_Åtgkod = Nothing
        End If
    End Function

End Class
