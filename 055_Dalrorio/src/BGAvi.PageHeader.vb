' Formats the page header of a rent notice report. It sets the title from the notice kind and
' translates the fixed labels into the tenant's chosen language. It then shows the property
' owner's name or logo as the header setting says, and finally calls FyllAvi.
Imports cl_skapa
Imports GrapeCity.ActiveReports

Partial Public Class BGAvi
    Inherits GrapeCity.ActiveReports.SectionReport

    ''' <summary>
    ''' Reads and writes myprog; PageHeader_Format below reads DalrorioMDI.progsetting instead.
    ''' </summary>
    Public Property progsetting As cl_skapa.progsettings
        Get
            Return myprog
        End Get
        Set(ByVal value As cl_skapa.progsettings)
            myprog = value
        End Set
    End Property

    Private Sub PageHeader_Format(ByVal sender As Object, ByVal e As EventArgs) Handles PageHeader.Format
        ' Both are hidden first, so at most the one the header branch below picks is shown.
        Label32.Visible = False
        Picture.Visible = False
        ' mycl needs its connection and settings before the Översätt calls further down.
        mycl.Conn = DalrorioMDI.connobj
        mycl.progsetting = DalrorioMDI.progsetting


        ' Tilläggsavi is checked before depositionsavi, so a notice with both flags gets the
        ' supplementary title; a non-empty rubrik then replaces that title.
        If avi.Tilläggsavi = True Then
            Me.Label.Text = "Tilläggsavi"
            If DalrorioMDI.progsetting.company = "Testbolaget HB" Then
                Me.Label12.Visible = False
                Me.period.Visible = False
            End If
            If Me.rubrik <> "" Then
                Me.Label.Text = rubrik
            End If
        ElseIf avi.depositionsavi = True Then
            Me.Label.Text = "Deposition"
        Else
            Me.Label.Text = "Hyresavi"

        End If

        ' This runs after the title is chosen, so the chosen title is what gets translated; each
        ' label's current text is passed both as the key and as the last argument.
        Me.Label.Text = mycl.Översätt("Avisering", Me.Label.Text, curravi.hyresgäst.valtspråk, Me.Label.Text)
        Me.Label1.Text = mycl.Översätt("Avisering", Me.Label1.Text, curravi.hyresgäst.valtspråk, Me.Label1.Text)
        Me.Label2.Text = mycl.Översätt("Avisering", Me.Label2.Text, curravi.hyresgäst.valtspråk, Me.Label2.Text)
        Me.Label3.Text = mycl.Översätt("Avisering", Me.Label3.Text, curravi.hyresgäst.valtspråk, Me.Label3.Text)
        Me.Label7.Text = mycl.Översätt("Avisering", Me.Label7.Text, curravi.hyresgäst.valtspråk, Me.Label7.Text)
        Me.Label12.Text = mycl.Översätt("Avisering", Me.Label12.Text, curravi.hyresgäst.valtspråk, Me.Label12.Text)
        Me.Label18.Text = mycl.Översätt("Avisering", Me.Label18.Text, curravi.hyresgäst.valtspråk, Me.Label18.Text)
        Me.Label20.Text = mycl.Översätt("Avisering", Me.Label20.Text, curravi.hyresgäst.valtspråk, Me.Label20.Text)
        ' Clears any logo left from an earlier page when no logo is loaded this time. It is not
        ' disposed: the pages already laid out still draw it.
        Me.Picture.Image = Nothing
        ' Setting 1 shows the owner's name, setting 2 the logo file under databaspath plus
        ' "Dokument\"; any other value shows neither.
        If DalrorioMDI.progsetting.header = 1 Then
            Label32.Visible = True
            Me.Label32.Text = curravi.hyresobjekt.Fastighet.Ägare.Namn
        ElseIf DalrorioMDI.progsetting.header = 2 Then
            Try
                If System.IO.File.Exists(DalrorioMDI.progsetting.databaspath & "Dokument\" & curravi.hyresobjekt.Fastighet.Ägare.logotype) Then
                    ' A copy, so the logo file is not kept open.
                    Using img As Image = Image.FromFile(DalrorioMDI.progsetting.databaspath & "Dokument\" & curravi.hyresobjekt.Fastighet.Ägare.logotype)
                        Me.Picture.Image = New Bitmap(img)
                    End Using
                    Picture.Visible = True
                End If
            Catch ex As Exception
                ' If loading the logo fails, the owner's name is shown instead.
                Me.Picture.Image = Nothing
                Label32.Visible = True
                Label32.Text = curravi.hyresobjekt.Fastighet.Ägare.Namn
            End Try

        Else

        End If
        ' Called last, once the header fields are set.
        FyllAvi()
    End Sub


End Class
