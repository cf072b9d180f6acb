Imports cl_skapa

''' <summary>
''' Choice of the owners (under their BGC-Invoice agreement number in ComboTree1) whose notices go into the
''' e-invoice file, and the kind of file (RadioButton1-3: C, T, P). "Lägg till" lists the checked owners'
''' notices not yet written to a file (EfakturaAvier, fil empty) in ListView1 (Tag = Avi-ID, as the callers
''' hand the ticked rows to InvoiceExporter.SkapaEFfil); OK returns the checked rows.
''' </summary>
Public Class frmEfaktura
    Inherits frmAGMedg

    Public avicoll As Avisering.AviCollection
    Public RadioButton1 As New RadioButton With {.Text = "C", .Location = New Point(290, 10), .Width = 40, .Checked = True}
    Public RadioButton2 As New RadioButton With {.Text = "T", .Location = New Point(335, 10), .Width = 40}
    Public RadioButton3 As New RadioButton With {.Text = "P", .Location = New Point(380, 10), .Width = 40}

    Public Sub New()
        ComboBoxEx1.Visible = False
        ListView1.Columns(1).Text = "Belopp"
        ListView1.Columns(2).Text = "Förfallodatum"
        Panel3.Controls.AddRange(New Control() {RadioButton1, RadioButton2, RadioButton3})
    End Sub

    Protected Overrides ReadOnly Property Avifråga As String
        Get
            Return "SELECT EfakturaAvier.[Avi-ID], Avier.Avinummer, EfakturaAvier.Belopp, Avier.FFDatum AS Tredje FROM (((EfakturaAvier INNER JOIN Avier ON EfakturaAvier.[Avi-ID] = Avier.[Avi-ID]) INNER JOIN Avtal ON Avier.[Avtals-ID] = Avtal.[Avtals-ID]) INNER JOIN Hyresobjekt ON Avtal.[Hyresobjekt-ID] = Hyresobjekt.[HyresObjekt-ID]) INNER JOIN Fastigheter ON Hyresobjekt.[Fastighets-ID] = Fastigheter.[Fastighets-ID] WHERE Fastigheter.[Fastighetsägare-ID] = ? AND (EfakturaAvier.fil = '' OR EfakturaAvier.fil IS NULL) ORDER BY Avier.Avinummer"
        End Get
    End Property
End Class
