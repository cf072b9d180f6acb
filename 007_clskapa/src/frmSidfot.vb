''' <summary>
''' Builds a footer editor for an owner: the owner's name and address fill four text boxes, and nine
''' combo boxes each list the same labelled owner contact values, preselected from the owner's saved
''' footer fields. ägare must be assigned before the form loads, because Load reads it directly.
''' Both buttons only close the form.
''' </summary>
Public Class frmSidfot
    Private coll As Collection
    Public ägare As Fastägare = Nothing

    Private Sub frmSidfot_Load(sender As Object, e As EventArgs) Handles Me.Load
        coll = New Collection
        ' The first entry stands for a footer slot left blank.
        coll.Add("[Tomt fält]")
        coll.Add("Bankgiro: " & ägare.Bankgiro)
        coll.Add("Plusgiro: " & ägare.Plusgiro)
        coll.Add("e-post: " & ägare.Epost)
        coll.Add("Hemsida: " & ägare.www)
        coll.Add("Telefon: " & ägare.Telefon)
        coll.Add("Telefax: " & ägare.Telefax)
        coll.Add("Org.nr: " & ägare.Orgnummer)
        coll.Add("Momsreg.nr: " & ägare.Momsreg)
        coll.Add("Mobil.nr: " & ägare.Mobil)

        TextBox1.Text = ägare.Namn
        TextBox2.Text = ägare.Adress
        TextBox4.Text = ägare.Postnr
        TextBox3.Text = ägare.Ort

        For Each f As String In coll
            ComboBox1.Items.Add(f)
            ComboBox2.Items.Add(f)
            ComboBox3.Items.Add(f)
            ComboBox4.Items.Add(f)
            ComboBox5.Items.Add(f)
            ComboBox6.Items.Add(f)
            ComboBox7.Items.Add(f)
            ComboBox8.Items.Add(f)
            ComboBox9.Items.Add(f)
        Next

        Try
            ComboBox1.Text = ägare.sidfot.fält_1
            ComboBox2.Text = ägare.sidfot.fält_2
            ComboBox3.Text = ägare.sidfot.fält_3
            ComboBox4.Text = ägare.sidfot.fält_4
            ComboBox5.Text = ägare.sidfot.fält_5
            ' Footer fields 6 to 9 go to ComboBox9 down to ComboBox6, in reverse order.
            ComboBox9.Text = ägare.sidfot.fält_6
            ComboBox8.Text = ägare.sidfot.fält_7
            ComboBox7.Text = ägare.sidfot.fält_8
            ComboBox6.Text = ägare.sidfot.fält_9
        Catch ex As Exception

        End Try

    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        Me.Close()
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Me.Close()
    End Sub
End Class
