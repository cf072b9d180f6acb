' Fills in an ActiveReports layout by handling each section's Format event. GroupHeader2_Format
' sets the first flag. The first detail row after it counts toward both per-group counters, looks
' up the latest transaction date for the object ID in TextBox5, and appends TextBox7 and TextBox8
' to TextBox2. Later rows in the same group count only toward antboende and blank their text
' boxes. GroupFooter1_Format prints both counters and resets them. Conn and progsettings must be
' assigned before the report runs.
Imports System.Drawing.Printing
Imports System.Windows.Forms
Imports GrapeCity.ActiveReports
Imports GrapeCity.ActiveReports.Document
Imports GrapeCity.ActiveReports.Document.Section
Imports GrapeCity.ActiveReports.Export

Public Class rep_maklarbild

    Private connobj As ADODB.Connection
    ''' <summary>
    ''' Detail1_Format declares its own local nl as vbCrLf, so this field does not affect its line
    ''' breaks.
    ''' </summary>
    Dim nl As String = vbNewLine
    ''' <summary>
    ''' Per-group counters: increased in Detail1_Format, then written out and reset to zero in
    ''' GroupFooter1_Format.
    ''' </summary>
    Dim antlgh As Integer = 0
    Dim antboende As Integer = 0
    Private myversion As String = ""
    Private myAvtcol As cl_skapa.AvtalCollection
    Private myprog As cl_skapa.progsettings

    Public datum As Date = Now
    ''' <summary>
    ''' True only for the first detail row of each group, because Detail1_Format clears it after
    ''' every row.
    ''' </summary>
    Public first As Boolean = False
    Public Property Conn() As ADODB.Connection
        Get
            Return connobj
        End Get
        Set(ByVal Value As ADODB.Connection)
            connobj = Value
        End Set
    End Property


    Public Property Avtcol() As cl_skapa.AvtalCollection
        Get
            Return myAvtcol
        End Get
        Set(value As cl_skapa.AvtalCollection)
            myAvtcol = value
        End Set
    End Property

    Public Property progsettings() As cl_skapa.progsettings
        Get
            Return myprog
        End Get
        Set(ByVal Value As cl_skapa.progsettings)
            myprog = Value
        End Set
    End Property
    Public Property progversion() As String
        Get
            Return myversion
        End Get
        Set(ByVal Value As String)
            myversion = Value
        End Set
    End Property

    Private Sub PageFooter1_Format(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PageFooter1.Format
        Label1.Text = "Utskrivet " & DateAndTime.Now.ToShortDateString & " " & DateAndTime.Now.ToShortTimeString
        ' Only CurrentUser is checked for Nothing; progsettings itself is assumed to be set.
        If progsettings.CurrentUser IsNot Nothing Then
            Label1.Text = Label1.Text & " av " & progsettings.CurrentUser.Namn
        End If

        Label3.Text = "Sida " & Me.PageNumber
        ' Centres the label; for example, PrintWidth 6.5 and Width 1 give Left 2.75.
        Label3.Left = Me.PrintWidth / 2 - Label3.Width / 2

        Label2.Text = "Utskrivet från dinafastigheter ver " & progversion
        ' Puts the label's right edge on the printable width.
        Label2.Left = Me.PrintWidth - Label2.Width
    End Sub

    Private Sub Detail1_Format(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Detail1.Format
        Dim stest As String = ""
        Dim test As ADODB.Recordset = Nothing
        Dim nl As String = vbCrLf
        TextBox6.Text = ""

        If first Then
            antlgh = antlgh + 1
            antboende = antboende + 1

            Try

                stest = "SELECT BRFTransaktioner.[Hyresobjekt-ID], BRFTransaktioner.Datum"
                stest = stest & " FROM BRFTransaktioner WHERE (((BRFTransaktioner.[Hyresobjekt-ID])=?))"
                ' Newest date first, so the first record is the latest transaction.
                stest = stest & " ORDER BY BRFTransaktioner.Datum DESC;"
                Dim cmd As New ADODB.Command
                cmd.ActiveConnection = Conn
                cmd.CommandText = stest
                ' If TextBox5 is not numeric, CInt throws, the empty Catch swallows it, and
                ' TextBox6 stays empty.
                cmd.Parameters.Append(cmd.CreateParameter("HyresobjektID", ADODB.DataTypeEnum.adInteger, ADODB.ParameterDirectionEnum.adParamInput, 0, CInt(TextBox5.Text)))
                test = New ADODB.Recordset
                ' The values 2 and 3 are ADO's adOpenDynamic cursor and adLockOptimistic lock.
                test.Open(cmd, , 2, 3)

                If test.EOF = False Then
                    TextBox6.Text = test.Fields("Datum").Value
                End If
                test.Close()
                test = Nothing

            Catch ex As Exception

            End Try
            TextBox2.Text = TextBox2.Text & nl & TextBox7.Text & " " & TextBox8.Text
        Else
            antboende = antboende + 1
            ' Later rows in a group blank these fields so the group's details print only once.
            TextBox1.Text = ""
            TextBox2.Text = ""
            TextBox7.Text = ""
            TextBox8.Text = ""
        End If
        first = False
    End Sub

    Private Sub PageHeader1_Format(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PageHeader1.Format
        Try
            Label28.Text = "för datum " & datum.ToShortDateString

        Catch ex As Exception

        End Try

    End Sub

    Private Sub GroupHeader2_Format(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GroupHeader2.Format
        first = True
    End Sub

    Private Sub GroupFooter1_Format(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GroupFooter1.Format
        Label7.Text = antlgh
        Label8.Text = antboende
        antlgh = 0
        antboende = 0
    End Sub
End Class
