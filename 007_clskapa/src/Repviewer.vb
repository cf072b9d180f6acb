' The report viewer window: one class for the three names its callers use. Rapporter (014) calls it Repviewer
' (vbproj: <Import Include="Repviewer=cl_skapa.Repviewer" />), cl_webintresse (009) RepViewer (its files import
' cl_skapa), Avisering (002) frmRepViewer (vbproj: <Import Include="frmRepViewer=cl_skapa.Repviewer" />).
' Callers set Text, WindowState, arvMain.Document and arvMain.ReportViewer.Zoom, then ShowDialog.
Public Class Repviewer
    Inherits System.Windows.Forms.Form

    Public WithEvents arvMain As GrapeCity.ActiveReports.Viewer.Win.Viewer

    Public Sub New()
        MyBase.New()
        arvMain = New GrapeCity.ActiveReports.Viewer.Win.Viewer
        arvMain.Name = "arvMain"
        arvMain.Dock = DockStyle.Fill
        Me.ClientSize = New Size(900, 700)
        Me.Controls.Add(arvMain)
        Me.StartPosition = FormStartPosition.CenterParent
        Me.Text = "Rapport"
    End Sub
End Class
