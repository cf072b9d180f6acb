Namespace itkettwebdf
    ''' <summary>
    ''' Shows the customer's data that the web services know the program by (Settings page Databashantering,
    ''' "Kunduppgifter på webben"): company and the customer numbers and user names of the portals.
    ''' </summary>
    Public Class itkettwebb
        Public conn As ADODB.Connection
        Public prog As cl_skapa.progsettings

        Public Sub Visakunduppgifter()
            Dim frm As New Form With {.Text = "Kunduppgifter på webben", .ClientSize = New Size(460, 240), .StartPosition = FormStartPosition.CenterParent}
            Dim lv As New ListView With {.Dock = DockStyle.Fill, .View = View.Details, .FullRowSelect = True}
            lv.Columns.Add("Uppgift", 200) : lv.Columns.Add("Värde", 240)
            For Each rad As String() In New String()() {New String() {"Företag", prog.company}, New String() {"Felanmälan, kundnummer", prog.webfel_kundnr},
                    New String() {"Intresseanmälan, kund-ID", prog.intresseportal_kundid}, New String() {"Mobil information, kund-ID", CStr(prog.mobilinfo_kundid)},
                    New String() {"Boendeportal, användarnamn", prog.boendeportal_användarnamn}, New String() {"HomeQ, användare", prog.homeq_user}}
                lv.Items.Add(New ListViewItem(rad))
            Next
            frm.Controls.Add(lv)
            frm.ShowDialog()
        End Sub
    End Class
End Namespace
