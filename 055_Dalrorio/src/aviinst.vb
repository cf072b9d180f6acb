' Edits OCR-line offsets held in four avimarginaler objects that the caller supplies through the
' properties. Each tab pairs a combo box with a save button. Choosing index 0 or 1 copies the
' matching b or p object's coordinates into text boxes, and the button writes the edited text back
' into that same object. The first tab edits one x/y pair and the second edits three, while
' text-change handlers disable each save button while any of its fields is blank.
Imports System.Math
Public Class aviinst

    ''' <summary>
    ''' None of these is created here, so each must be assigned through its property before a combo
    ''' selection or save, since the handlers dereference it.
    ''' </summary>
    Private my1bgocr As Avisering.avimarginaler
    Private my1pgocr As Avisering.avimarginaler
    Private my3bgocr As Avisering.avimarginaler
    Private my3pgocr As Avisering.avimarginaler
    Public Property bgocr1() As Avisering.avimarginaler
        Get
            Return my1bgocr
        End Get
        Set(ByVal value As Avisering.avimarginaler)
            my1bgocr = value
        End Set
    End Property
    Public Property pgocr1() As Avisering.avimarginaler
        Get
            Return my1pgocr
        End Get
        Set(ByVal value As Avisering.avimarginaler)
            my1pgocr = value
        End Set
    End Property
    Public Property bgocr3() As Avisering.avimarginaler
        Get
            Return my3bgocr
        End Get
        Set(ByVal value As Avisering.avimarginaler)
            my3bgocr = value
        End Set
    End Property
    Public Property pgocr3() As Avisering.avimarginaler
        Get
            Return my3pgocr
        End Get
        Set(ByVal value As Avisering.avimarginaler)
            my3pgocr = value
        End Set
    End Property
    ''' <summary>
    ''' Any index other than 0 or 1, such as -1 with nothing selected, leaves the boxes unchanged.
    ''' Setting the boxes fires their TextChanged handlers, which re-evaluate Button1.
    ''' </summary>
    Private Sub ComboBox1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox1.SelectedIndexChanged
        If ComboBox1.SelectedIndex = 0 Then
            avi1x1.Text = bgocr1.avix1
            avi1y1.Text = bgocr1.aviy1
        ElseIf ComboBox1.SelectedIndex = 1 Then
            avi1x1.Text = pgocr1.avix1
            avi1y1.Text = pgocr1.aviy1
        End If
    End Sub

    Private Sub ComboBox2_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox2.SelectedIndexChanged
        If ComboBox2.SelectedIndex = 0 Then
            ' Setting avi3x1 first matters because its handler copies the value into avi3x2 and
            ' avi3x3. The next assignments then overwrite those copies with the stored x2 and x3,
            ' so reversing the order would lose the stored values.
            avi3x1.Text = bgocr3.avix1
            avi3y1.Text = bgocr3.aviy1
            avi3x2.Text = bgocr3.avix2
            avi3y2.Text = bgocr3.aviy2
            avi3x3.Text = bgocr3.avix3
            avi3y3.Text = bgocr3.aviy3
        ElseIf ComboBox2.SelectedIndex = 1 Then
            avi3x1.Text = pgocr3.avix1
            avi3y1.Text = pgocr3.aviy1
            avi3x2.Text = pgocr3.avix2
            avi3y2.Text = pgocr3.aviy2
            avi3x3.Text = pgocr3.avix3
            avi3y3.Text = pgocr3.aviy3
        End If
    End Sub

    ''' <summary>
    ''' Saves into whichever object is selected at click time, so changing the combo after editing
    ''' stores the text into the other object. With no selection, nothing is stored.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        If ComboBox1.SelectedIndex = 0 Then
            bgocr1.avix1 = avi1x1.Text
            bgocr1.aviy1 = avi1y1.Text
        ElseIf ComboBox1.SelectedIndex = 1 Then
            pgocr1.avix1 = avi1x1.Text
            pgocr1.aviy1 = avi1y1.Text
        End If
    End Sub

    ''' <summary>
    ''' Both single-pair handlers run the same check, so which box raised the event does not matter.
    ''' Button1 is enabled only when both boxes hold non-whitespace text, so " " in either disables
    ''' it.
    ''' </summary>
    Private Sub avi1x1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles avi1y1.TextChanged
        Button1.Enabled = True
        If avi1x1.Text.Trim = "" Then Button1.Enabled = False
        If avi1y1.Text.Trim = "" Then Button1.Enabled = False
    End Sub

    Private Sub avi1y1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles avi1x1.TextChanged
        Button1.Enabled = True
        If avi1x1.Text.Trim = "" Then Button1.Enabled = False
        If avi1y1.Text.Trim = "" Then Button1.Enabled = False
    End Sub
    ''' <summary>
    ''' Enables Button3 only when all six boxes are non-blank after trimming. Every three-pair
    ''' TextChanged handler calls this.
    ''' </summary>
    Private Sub Kolla3()
        Button3.Enabled = True
        If avi3x1.Text.Trim = "" Then Button3.Enabled = False
        If avi3y1.Text.Trim = "" Then Button3.Enabled = False
        If avi3x2.Text.Trim = "" Then Button3.Enabled = False
        If avi3y2.Text.Trim = "" Then Button3.Enabled = False
        If avi3x3.Text.Trim = "" Then Button3.Enabled = False
        If avi3y3.Text.Trim = "" Then Button3.Enabled = False
    End Sub
    Private Sub avi3x1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles avi3x1.TextChanged
        ' One x value typed on the first line moves all three lines, but x2 and x3 can still be
        ' edited afterwards. Each copy raises that box's own TextChanged and another Kolla3 call.
        avi3x2.Text = avi3x1.Text
        avi3x3.Text = avi3x1.Text
        Kolla3()
    End Sub

    Private Sub avi3x2_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles avi3x2.TextChanged
        Kolla3()
    End Sub

    Private Sub avi3x3_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles avi3x3.TextChanged
        Kolla3()
    End Sub

    Private Sub avi3y1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles avi3y1.TextChanged
        Kolla3()
    End Sub

    Private Sub avi3y2_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles avi3y2.TextChanged
        Kolla3()
    End Sub

    Private Sub avi3y3_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles avi3y3.TextChanged
        Kolla3()
    End Sub

    ''' <summary>
    ''' Mirrors Button1 for the three pairs, storing into the object chosen by ComboBox2.
    ''' </summary>
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        If ComboBox2.SelectedIndex = 0 Then
            bgocr3.avix1 = avi3x1.Text
            bgocr3.aviy1 = avi3y1.Text
            bgocr3.avix2 = avi3x2.Text
            bgocr3.aviy2 = avi3y2.Text
            bgocr3.avix3 = avi3x3.Text
            bgocr3.aviy3 = avi3y3.Text
        ElseIf ComboBox2.SelectedIndex = 1 Then
            pgocr3.avix1 = avi3x1.Text
            pgocr3.aviy1 = avi3y1.Text
            pgocr3.avix2 = avi3x2.Text
            pgocr3.aviy2 = avi3y2.Text
            pgocr3.avix3 = avi3x3.Text
            pgocr3.aviy3 = avi3y3.Text
        End If
    End Sub

    ''' <summary>
    ''' Closes without saving, because only Button1 and Button3 write edits back.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Me.Close()
    End Sub

    Private Sub Panel1_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Panel1.Paint

    End Sub

    ''' <summary>
    ''' Takes the program-wide colours from DalrorioMDI.progsetting, col1 for surfaces and col2 for
    ''' buttons. TabPages(0) and (1) require at least two tab pages.
    ''' </summary>
    Private Sub aviinst_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        BackColor = DalrorioMDI.progsetting.col1
        Panel1.BackColor = DalrorioMDI.progsetting.col1
        Panel2.BackColor = DalrorioMDI.progsetting.col1
        TabControl1.BackColor = DalrorioMDI.progsetting.col1
        TabControl1.TabPages(0).BackColor = DalrorioMDI.progsetting.col1
        TabControl1.TabPages(1).BackColor = DalrorioMDI.progsetting.col1
        Button1.BackColor = DalrorioMDI.progsetting.col2
        Button2.BackColor = DalrorioMDI.progsetting.col2
        Button3.BackColor = DalrorioMDI.progsetting.col2
        Dim strl As String = vbCrLf
        ' The text tells the user that values are millimetres, with positive values moving the
        ' line down or right and negative values moving it up or left.
        Label1.Text = "Ange antal mm Ni vill flytta OCR-raden." & strl _
            & "Raden flyttas NER resp. HÖGER med ett positivt värde." & strl _
            & "Raden flyttas UPP resp. VÄNSTER med ett negativt värde."
    End Sub
    Private Sub Panel2_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Panel2.Paint

    End Sub
End Class
