' Fills the settings form's user list with one row per user in DalrorioMDI.Database_Usercol after
' reloading it, showing the name with an Admin mark, the login state, the auto-logout time as text
' and, depending on stegversion, the email. Buttons are first disabled, then enabled by whether a
' current user exists and is an admin, and each row's Tag holds its user.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Partial Public Class frm_inställningar
    Inherits System.Windows.Forms.Form

    Public Sub Visaanvändare()
        Dim litem As System.Windows.Forms.ListViewItem

        ListView1.Items.Clear()
        ' All buttons start off and only the checks below turn them back on, so a logged-in
        ' non-admin gets none of them.
        Button9.Enabled = False
        Button20.Enabled = False
        Button21.Enabled = False
        Button50.Visible = False
        CheckBox36.Checked = DalrorioMDI.progsetting.visakomihågperanvändare
        If DalrorioMDI.progsetting.CurrentUser IsNot Nothing Then
            If DalrorioMDI.progsetting.CurrentUser.admin = True Then
                Button9.Enabled = True
                Button20.Enabled = True
                Button50.Visible = True
            End If
        Else
            ' With no current user, these two buttons are enabled but the admin-only Button50
            ' stays hidden.
            Button9.Enabled = True
            Button20.Enabled = True

        End If
        Button8.Enabled = False
        Button7.Enabled = False
        DalrorioMDI.LäsUsers()
        For Each q As cl_skapa.user In DalrorioMDI.Database_Usercol
            If q.admin = True Then
                litem = ListView1.Items.Add(q.Namn & " (Admin)")
            Else
                litem = ListView1.Items.Add(q.Namn)
            End If
            If q.inloggad = True Then
                litem.SubItems.Add("Ja")
            Else
                litem.SubItems.Add("Nej")
            End If
            ' Codes 0 to 7 map to text, and any other code adds no subitem here, which moves the
            ' email into this column.
            If q.utloggningstid = 0 Then
                litem.SubItems.Add("Aldrig")
            ElseIf q.utloggningstid = 1 Then
                litem.SubItems.Add("15 minuter")
            ElseIf q.utloggningstid = 2 Then
                litem.SubItems.Add("30 minuter")
            ElseIf q.utloggningstid = 3 Then
                litem.SubItems.Add("45 minuter")
            ElseIf q.utloggningstid = 4 Then
                litem.SubItems.Add("1 timma")
            ElseIf q.utloggningstid = 5 Then
                litem.SubItems.Add("2 timmar")
            ElseIf q.utloggningstid = 6 Then
                litem.SubItems.Add("3 timmar")
            ElseIf q.utloggningstid = 7 Then
                litem.SubItems.Add("4 timmar")
            End If
            ' When stegversion is 1 or less, an empty subitem keeps every row's column count the
            ' same.
            If DalrorioMDI.progsetting.stegversion > 1 Then
                litem.SubItems.Add(q.epost)
            Else
                litem.SubItems.Add("")
            End If

            litem.Tag = q
        Next

    End Sub
End Class
