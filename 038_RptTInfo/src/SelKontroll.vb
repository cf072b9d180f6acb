' Fills a report selection control with properties in ComboBox2 and rental objects in ComboBox3,
' read from an ADODB connection. Populate then reselects an earlier choice using values that
' GetValues derives from the selection string. When the program settings hold a current user, both
' lists are limited to owners that user has access to; otherwise every row is listed. The radio
' buttons decide which list is enabled, and resizing keeps both lists fitted to their group box.
' The progsettings property must be assigned before Populate runs.
Option Explicit On
Imports Rapporter
Imports cl_skapa
Public Class SelKontroll
    Dim mydate As String = ""
    Dim myfrom As String = ""
    Dim mytom As String = ""
    Dim myrepdat As Rapportdatum
    Dim äg As Fastägare
    Dim fast As Fastighet
    Dim ho As hyresobjekt
    Dim sq As String = ""
    Dim rst As ADODB.Recordset
    Dim myprog As progsettings
    ''' <summary>
    ''' Populate reads CurrentUser through this property without first checking that the settings
    ''' object itself exists.
    ''' </summary>
    Public Property progsettings() As progsettings
        Get
            Return myprog
        End Get
        Set(ByVal Value As progsettings)
            myprog = Value
        End Set
    End Property
    Public Sub Populate(ByVal conn As ADODB.Connection, ByVal selektion As String)
        Dim cli As New cl_skapa.Class1
        ' -2 marks a value as not chosen: after GetValues, a preselection happens only when
        ' fastval or hyroval is above -2, while asc and alla go straight to the two check boxes.
        Dim val As Long = -2
        Dim fastval As Long = -2
        Dim hyroval As Long = -2
        Dim dat As Long = -2
        Dim datum As String = Now.ToShortDateString
        Dim gran As String = ""
        Dim allapers As String = ""
        Dim pers As Integer = 1
        Dim manadval As Long = -2
        Dim alla As Boolean = False
        Dim asc As Boolean = False

        cli.GetValues(selektion, val, fastval, hyroval, dat, datum, gran, allapers, pers, 0, manadval, Nothing, Nothing, alla, asc)
        ComboBox2.Items.Clear()
        ' The leading "[Alla]" entry with ID -1 stands for all properties and is always index 0 of
        ' ComboBox2.
        fast = New Fastighet("[Alla]", "", Nothing)
        fast.ID = -1
        ComboBox2.Items.Add(fast)
        If Not progsettings.CurrentUser Is Nothing Then
            sq = "SELECT AnvÅtkomst.[Användar-ID], AnvÅtkomst.Åtkomst, Fastigheter.*"
            sq += " FROM Fastigheter INNER JOIN AnvÅtkomst ON Fastigheter.[Fastighetsägare-ID] = AnvÅtkomst.[Fastighetsägare-ID]"
            ' The user ID is joined into the SQL text, and only owner rows whose access flag is -1
            ' are matched, so a user without such rows sees just the [Alla] entry.
            sq += " WHERE (((AnvÅtkomst.[Användar-ID])=" & CStr(progsettings.CurrentUser.ID) & ") AND ((AnvÅtkomst.Åtkomst)=-1))"
            sq += " ORDER BY Fastigheter.Fastighetsnummer, Fastigheter.Fastighetsnamn;"
        Else
            sq = "SELECT * FROM Fastigheter ORDER BY Fastighetsnummer, Fastighetsnamn;"
        End If
        rst = New ADODB.Recordset
        rst.Open(sq, conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
        While Not rst.EOF
            fast = New Fastighet(rst.Fields("Fastighetsnummer").Value, rst.Fields("Fastighetsnamn").Value, Nothing)
            fast.ID = rst.Fields("Fastighets-ID").Value
            ComboBox2.Items.Add(fast)
            rst.MoveNext()
        End While
        rst.Close()
        ' Index 0 is selected only when at least one real property was loaded; with 3 properties
        ' the count is 4 and [Alla] becomes the default.
        If ComboBox2.Items.Count > 1 Then ComboBox2.SelectedIndex = 0
        If Not progsettings.CurrentUser Is Nothing Then
            sq = "SELECT Hyresobjekt.[HyresObjekt-ID], Hyresobjekt.Namn, HyresobjektTyper.TypNamn, AnvÅtkomst.[Användar-ID], AnvÅtkomst.Åtkomst"
            sq += " FROM ((Hyresobjekt INNER JOIN HyresobjektTyper ON Hyresobjekt.[HyresobjektTyp-ID] = HyresobjektTyper.[HyresobjektTyp-ID]) INNER JOIN Fastigheter ON Hyresobjekt.[Fastighets-ID] = Fastigheter.[Fastighets-ID]) INNER JOIN AnvÅtkomst ON Fastigheter.[Fastighetsägare-ID] = AnvÅtkomst.[Fastighetsägare-ID]"
            sq += " WHERE (((AnvÅtkomst.[Användar-ID])=" & CStr(progsettings.CurrentUser.ID) & ") AND ((AnvÅtkomst.Åtkomst)=-1))"
            sq += " ORDER BY Hyresobjekt.Namn;"
        Else
            sq = "SELECT Hyresobjekt.[HyresObjekt-ID], Hyresobjekt.Namn, HyresobjektTyper.TypNamn"
            sq += " FROM Hyresobjekt INNER JOIN HyresobjektTyper ON Hyresobjekt.[HyresobjektTyp-ID] = HyresobjektTyper.[HyresobjektTyp-ID]"
            sq += " ORDER BY Hyresobjekt.Namn;"
        End If
        ComboBox3.Items.Clear()
        rst = New ADODB.Recordset
        rst.Open(sq, conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
        While Not rst.EOF
            ho = New hyresobjekt(rst.Fields("Namn").Value & ", " & rst.Fields("TypNamn").Value)
            ho.HyresobjektID = rst.Fields("HyresObjekt-ID").Value
            ComboBox3.Items.Add(ho)
            rst.MoveNext()
        End While
        rst.Close()
        ' ComboBox3 has no all entry, so when any rental object is loaded, the first one in name
        ' order becomes the default.
        If ComboBox3.Items.Count > 0 Then ComboBox3.SelectedIndex = 0
        ' A stored property wins over a stored rental object, and if no item has a matching ID the
        ' default chosen above stays. The loops reuse the fast and ho fields, which are left
        ' holding the last item visited.
        If fastval > -2 Then
            For Each fast In ComboBox2.Items
                If fast.ID = fastval Then
                    ComboBox2.SelectedItem = fast
                    Exit For
                End If
            Next
        ElseIf hyroval > -2 Then
            For Each ho In ComboBox3.Items
                If ho.HyresobjektID = hyroval Then
                    ComboBox3.SelectedItem = ho
                    Exit For
                End If
            Next
        End If
        CheckBox1.Checked = asc
        CheckBox2.Checked = alla
    End Sub
    Private Sub Selkontroll_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        ' Keeps both lists 30 pixels narrower than the group box so they stay inside it at any
        ' width.
        ComboBox2.Width = GroupBox1.Width - 30
        ComboBox3.Width = GroupBox1.Width - 30
    End Sub

    ''' <summary>
    ''' RadioButton2 enables only the property list and RadioButton3 only the rental object list; if
    ''' neither is checked, both lists keep their current enabled state.
    ''' </summary>
    Private Sub RadioButton2_CheckedChanged1(ByVal sender As Object, ByVal e As System.EventArgs) Handles RadioButton2.CheckedChanged
        If RadioButton2.Checked Then
            ComboBox2.Enabled = True
            ComboBox3.Enabled = False
        ElseIf RadioButton3.Checked Then
            ComboBox2.Enabled = False
            ComboBox3.Enabled = True
        End If
    End Sub

    Private Sub RadioButton3_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RadioButton3.CheckedChanged
        If RadioButton2.Checked Then
            ComboBox2.Enabled = True
            ComboBox3.Enabled = False
        ElseIf RadioButton3.Checked Then
            ComboBox2.Enabled = False
            ComboBox3.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Carries no Handles clause, so it responds to events only when wired with AddHandler; its
    ''' body matches the two handlers above.
    ''' </summary>
    Private Sub RadioButton1_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        If RadioButton2.Checked Then
            ComboBox2.Enabled = True
            ComboBox3.Enabled = False
        ElseIf RadioButton3.Checked Then
            ComboBox2.Enabled = False
            ComboBox3.Enabled = True
        End If
    End Sub
End Class
