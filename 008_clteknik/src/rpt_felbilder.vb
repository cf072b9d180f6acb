' Prints one picture per row of a bound data source for a fault report, an inspection or an
' action. Namn and Beskrivning are bound directly to their text boxes, while Detail_Format loads
' each row's Bild file name from disk as an image. The page title comes from whichever of myfel,
' myBes and åtg is set, checked in that order.
Imports GrapeCity.ActiveReports
Imports GrapeCity.ActiveReports.SectionReportModel
''' <summary>
''' The pictures of a fault report (myfel), an inspection (myBes) or an action (åtg): one row per
''' picture from the data source (fields Namn, Beskrivning, Bild), the picture read from the
''' Bilder folder under the database path.
''' </summary>
Public Class rpt_felbilder
    Inherits SectionReport
    Public myconn As ADODB.Connection = Nothing
    Public myprog As cl_skapa.progsettings = Nothing
    Public myfel As fel = Nothing
    Public myBes As besiktning = Nothing
    Public åtg As Åtg = Nothing
    Friend WithEvents PageHeader As New PageHeader
    Friend WithEvents Detail As New Detail
    Private ReadOnly lblRubrik As New Label
    Private ReadOnly txtNamn As New TextBox
    Private ReadOnly txtBeskrivning As New TextBox
    Private ReadOnly picBild As New Picture

    Public Sub New()
        PrintWidth = 6.5!
        Rapportdel.Placera(PageHeader, lblRubrik, 0, 0.4!, "font-size: 14pt; font-weight: bold; ")
        PageHeader.Height = 0.5!
        txtNamn.DataField = "Namn"
        txtBeskrivning.DataField = "Beskrivning"
        Rapportdel.Placera(Detail, txtNamn, 0, 0.3!, "font-weight: bold; ")
        Rapportdel.Placera(Detail, txtBeskrivning, 0.3!, 0.3!, "")
        picBild.Left = 0
        picBild.Top = 0.65!
        picBild.Width = 4
        picBild.Height = 3
        ' Zoom scales the picture into the 4 by 3 box while keeping its proportions.
        picBild.SizeMode = SizeModes.Zoom
        Detail.Controls.Add(picBild)
        Detail.Height = 3.8!
        Sections.Add(PageHeader)
        Sections.Add(Detail)
    End Sub

    Private Sub PageHeader_Format(sender As Object, e As EventArgs) Handles PageHeader.Format
        If Not myfel Is Nothing Then
            lblRubrik.Text = "Bilder till felanmälan " & myfel.löpnr
        ElseIf Not myBes Is Nothing Then
            lblRubrik.Text = "Bilder till besiktning " & myBes.datum
        ElseIf Not åtg Is Nothing Then
            lblRubrik.Text = "Bilder till åtgärd " & åtg.datum
        Else
            lblRubrik.Text = "Bilder"
        End If
    End Sub

    Private Sub Detail_Format(sender As Object, e As EventArgs) Handles Detail.Format
        ' The picture is cleared first, so a row without a readable file does not show the
        ' previous row's image.
        picBild.Image = Nothing
        If myprog Is Nothing Then Exit Sub
        Dim fil As String = Fields("Bild").Value & ""
        If fil = "" Then Exit Sub
        ' With databaspath "D:\Data" and Bild "a.jpg", the file read is D:\Data\Bilder\a.jpg.
        Dim sökväg As String = System.IO.Path.Combine(System.IO.Path.Combine(myprog.databaspath, "Bilder"), fil)
        If System.IO.File.Exists(sökväg) Then
            Using ström As New System.IO.FileStream(sökväg, System.IO.FileMode.Open, System.IO.FileAccess.Read)
                ' Copying into a new Bitmap detaches the image from the stream, so Using can close
                ' the file while the picture is still printed.
                picBild.Image = New System.Drawing.Bitmap(System.Drawing.Image.FromStream(ström))
            End Using
        End If
    End Sub
End Class
