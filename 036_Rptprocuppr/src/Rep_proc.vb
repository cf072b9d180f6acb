' A report that formats each contract row, its group headers and the page footer as the sections
' are laid out. Detail1_Format looks up the contract in the AvtColl collection by the ID in
' TextBox10, blanks repeated rows and computes the rent fields. PageFooter1_Format prints the
' time, user, page number and progversion. AvtColl and progsettings must be set before formatting
' starts, because both handlers use them. The avtid field carries the previous row's contract ID
' from one detail row to the next.
Imports ADODB
Imports cl_skapa.module1
Imports cl_skapa.skapa
Public Class rep_proc
    Dim myversion As String = ""
    Private connobj As ADODB.Connection
    ''' <summary>
    ''' ID of the contract on the last printed detail row. It starts at 0 and is updated only after
    ''' a row is printed.
    ''' </summary>
    Dim avtid As Long = 0
    Dim mycl As New cyvovel.Class1

    Private myavtcol As cl_skapa.AvtalCollection

    Public progsettings As cl_skapa.progsettings
    Property Conn() As ADODB.Connection
        Get
            Conn = connobj
        End Get
        Set(ByVal Value As ADODB.Connection)
            connobj = Value
        End Set
    End Property
    Property progversion() As String
        Get
            progversion = myversion
        End Get
        Set(ByVal Value As String)
            myversion = Value
        End Set
    End Property
    Property AvtColl() As cl_skapa.AvtalCollection
        Get
            AvtColl = myavtcol
        End Get
        Set(ByVal Value As cl_skapa.AvtalCollection)
            myavtcol = Value
        End Set
    End Property
    Private Sub PageFooter1_Format(ByVal sender As Object, ByVal e As System.EventArgs) Handles PageFooter1.Format
        Label1.Text = "Utskrivet " + Now.ToShortDateString + " " + Now.ToShortTimeString
        If Not progsettings.CurrentUser Is Nothing Then
            Label1.Text = Label1.Text + " av " + progsettings.CurrentUser.Namn
        End If
        Label3.Text = "Sida " & Me.PageNumber
        Label3.Left = Me.PrintWidth / 2 - Label3.Width / 2
        Label2.Text = "Utskrivet från dinafastigheter ver " & progversion
        Label2.Left = Me.PrintWidth - Label2.Width
    End Sub

    Private Sub GroupHeader1_Format(ByVal sender As Object, ByVal e As System.EventArgs) Handles GroupHeader1.Format

    End Sub

    Private Sub Detail1_Format(ByVal sender As Object, ByVal e As System.EventArgs) Handles Detail1.Format
        Dim totalhyran As Double = 0
        Dim kopie As cl_skapa.avtal
        Try
            kopie = myavtcol.GetObjektFromID(TextBox10.Text)
        Catch ex As Exception
            kopie = Nothing
        End Try
        ' Consecutive rows for the same contract print only once. The later rows are cleared and
        ' the separator line is hidden.
        If avtid = kopie.ID Then
            TextBox.Text = ""
            TextBox1.Text = ""
            TextBox8.Text = ""
            TextBox9.Text = ""
            TextBox10.Text = ""
            TextBox12.Text = ""

            ho.Text = ""
            adress.Text = ""
            postadress.Text = ""
            hg.Text = ""
            typ.Text = ""
            from.Text = ""
            tom.Text = ""
            uppstid.Text = ""
            uppssenast.Text = ""
            bashyra.Text = ""
            basår.Text = ""
            indextill.Text = ""
            totalhyra.Text = ""
            tillägg.Text = ""
            Skillnad.Text = ""
            Line3.Visible = False

            Exit Sub
        End If
        Line3.Visible = True
        avtid = kopie.ID

        If kopie.Hyresobjekt.extra.Trim <> "" Then
            adress.Text = adress.Text & " " + kopie.Hyresobjekt.extra
        End If
        postadress.Text = postadress.Text & " " & TextBox8.Text
        ' This placeholder means the contract has no end date, so no latest notice date is
        ' computed.
        If tom.Text = "____-__-__" Then
            tom.Text = ""
        Else
            Try

                Dim currdate As Date = tom.Text
                currdate = currdate.AddMonths((-1 * CInt(uppstid.Text)))
                uppssenast.Text = currdate.ToShortDateString.ToString


            Catch ex As Exception

            End Try
        End If

        uppstid.Text = TextBox9.Text
        Dim ftillagg As Double = 0
        Dim indextillagg As Double = 0
        ' Only contracts with a percentage increase get an increase amount, base rent and percent.
        ' Otherwise indextillagg stays 0.
        If Not kopie.procuppr Is Nothing Then
            indextillagg = mycl.Räknautprocenttillägg(kopie, Now.ToShortDateString)
            bashyra.Text = Format(kopie.procuppr.bashyra, "#,##0") + " kr"
            TextBox12.Text = "År"
            TextBox11.Text = kopie.procuppr.procent & " %"
        End If
        indextill.Text = Format(indextillagg, "#,##0") + " kr"

        tillägg.Text = Format(ftillagg, "#,##0") + " kr"

        ' Without procuppr, the base rent is parsed back from bashyra's text. For example, 10000 +
        ' 500 + 0 gives "10 500 kr".
        totalhyran = If(kopie.procuppr Is Nothing, CDbl(bashyra.Text), CDbl(kopie.procuppr.bashyra)) + indextillagg + ftillagg
        totalhyra.Text = Format(totalhyran, "#,##0") + " kr"
    End Sub

    Private Sub GroupHeader2_Format(ByVal sender As Object, ByVal e As System.EventArgs) Handles GroupHeader2.Format
        ' Appends TextBox3 to the header text after a comma.
        TextBox.Text = TextBox.Text + ", " + TextBox3.Text
    End Sub
End Class
