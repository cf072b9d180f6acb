' Event handlers for one form: checking the e-mail option before moving to the user panel,
' enabling text boxes from their check boxes, deleting a customer's checked objects from the
' database, and laying out controls on resize. The deletion handler reads the customer ID from
' TextBoxX1 and each HOID from a list item's Tag, then reloads the list through
' VisaExporteradeobjekt.
Imports System.Data.SqlClient
Imports cl_webfel.frmFel
Imports DevComponents.AdvTree
Imports DevComponents.Schedule.Model
Imports DevComponents.DotNetBar.Controls
Imports DevComponents.DotNetBar
Imports cl_skapa
Imports DevComponents.Editors.DateTimeAdv
Imports cl_teknik
Imports Rapporter
Imports DevComponents.Schedule

Partial Public Class frmFel
    Inherits System.Windows.Forms.Form


    Private Sub ButtonX10_Click(sender As Object, e As EventArgs) Handles ButtonX10.Click

        ' Whitespace-only input counts as empty because of Trim, so e-mail sending cannot be
        ' turned on without an address.
        If CheckBoxX3.Checked = True And TextBoxX6.Text.Trim = "" Then
            MsgBox("Ni måste ange en e-post adress för att få felanmälningar skickade.", MsgBoxStyle.Exclamation,
                   "Skicka felanmälningar via e-post")
            Exit Sub
        End If


        ' currpanel is set to Panel_User, the panel being shown.
        currpanel = Panel_User
        PanelEx3.Visible = False
        Panel_User.Visible = True
        PanelEx3.Visible = False

        Button_Tillbaka.Enabled = True
        Button_Nästa.Enabled = True
        ' The Next button now gets the first ImageList3 image and a tooltip for viewing or
        ' changing texts.
        Button_Nästa.Image = ImageList3.Images(0)
        Button_Nästa.Tooltip = "Visa/Ändra texter"

    End Sub


    Private Sub TextBoxX2_TextChanged(sender As Object, e As EventArgs) Handles TextBoxX2.TextChanged

    End Sub

    Private Sub CheckBoxX4_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBoxX4.CheckedChanged
        TextBoxX7.Enabled = CheckBoxX4.Checked

    End Sub

    Private Sub CheckBoxX3_CheckedChanged_1(sender As Object, e As EventArgs) Handles CheckBoxX3.CheckedChanged
        TextBoxX6.Enabled = CheckBoxX3.Checked
    End Sub

    Private Sub ButtonX6_Click(sender As Object, e As EventArgs) Handles ButtonX6.Click
        If ListViewEx3.CheckedItems.Count = 0 Then
            MsgBox("Det finns inga förkryssade objekt att ta bort.", MsgBoxStyle.Exclamation, "Fel")
            Exit Sub
        End If
        Dim sqlsträng As String = ""
        Dim it As ListViewItem
        Dim i As Integer = 0
        Dim kundId As Long
        Dim hoId As Long

        ' An invalid customer ID stops the handler before any DELETE runs. For example, " 42 "
        ' parses to 42, while "4.2" or "" shows the error.
        If Not Long.TryParse(TextBoxX1.Text.Trim, System.Globalization.NumberStyles.Integer,
                             System.Globalization.CultureInfo.InvariantCulture, kundId) Then
            MsgBox("Ogiltigt kund-ID.", MsgBoxStyle.Exclamation, "Fel")
            Exit Sub
        End If

        Me.Cursor = Cursors.WaitCursor
        ' An item whose Tag is not a whole number is skipped without a message. Each remaining
        ' item sends its own DELETE, and i counts the statements UtförSQLUttryck reports as
        ' successful.
        For Each it In ListViewEx3.CheckedItems
            If Not Long.TryParse(Convert.ToString(it.Tag, System.Globalization.CultureInfo.InvariantCulture).Trim,
                                 System.Globalization.NumberStyles.Integer,
                                 System.Globalization.CultureInfo.InvariantCulture, hoId) Then
                Continue For
            End If

            sqlsträng = "DELETE FROM dinafastighet.Fel_Objekt WHERE KundID = " &
                    kundId.ToString(System.Globalization.CultureInfo.InvariantCulture) &
                    " AND HOID = " & hoId.ToString(System.Globalization.CultureInfo.InvariantCulture)

            If UtförSQLUttryck(sqlsträng, sqlconn) = True Then
                i += 1
            End If
        Next
        Me.Cursor = Cursors.Default

        ' The list is reloaded even when some deletions failed.
        VisaExporteradeobjekt()

    End Sub

    Private Sub PanelEx1_Click(sender As Object, e As EventArgs) Handles PanelEx1.Click
    End Sub

    Private Sub frmFel_Resize(sender As Object, e As EventArgs) Handles Me.Resize
        ' Sizes follow Panel_export1. For a 800×600 panel, TabControl2 becomes 770×537, AdvTree1
        ' 754 wide and ListViewEx3 710 wide, with ButtonX6 placed 6 px to the right of the list.
        TabControl2.Width = Panel_export1.Width - 30
        TabControl2.Height = Panel_export1.Height - 63
        AdvTree1.Width = TabControl2.Width - 16
        ListViewEx3.Width = TabControl2.Width - 60
        ButtonX6.Left = ListViewEx3.Left + ListViewEx3.Width + 6
    End Sub


    Private Sub LabelX6_Click(sender As Object, e As EventArgs) Handles LabelX6.Click

    End Sub
End Class
