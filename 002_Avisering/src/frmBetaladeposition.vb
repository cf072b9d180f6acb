' A Windows form for one deposit, identified by depid and reached through the ADODB connection
' conn; both must be set before the delete button is used. Each change to the amount or either
' date box re-runs KollaAvibetalning without messages, so Button1 is enabled only while the input
' passes. Button3 first deletes the deposit row, keeping its Avtals-ID. It then uses that ID to
' delete one matching document row and its file.
Option Explicit On 

Public Class frmBetaladeposition

    'Klasser specific for Hyresvardshantering
    Public depid As Long = 0
    Public prog As cl_skapa.progsettings
    Public conn As ADODB.Connection = Nothing
    '--

    Function KollaAvibetalning(ByVal visa As Boolean) As Boolean
        Dim test As Boolean = False
        Dim txt As String = ""
        Dim br As String = Chr(13) & Chr(10)

        txt = "Ni har angivit ett felaktigt belopp." & br & "Beloppet måste vara större än 0 kr."
        If MaxBox2.Text.Trim = "" Then
            test = True
        End If
        ' An empty or non-numeric text fails IsNumeric, so for example "150" passes while "0",
        ' "-5" or "abc" set test.
        If IsNumeric(MaxBox2.Text) Then
            If CDbl(MaxBox2.Text) <= 0 Then
                test = True
            End If
        Else
            test = True
        End If

        If visa And test Then
            MsgBox(txt, MsgBoxStyle.Exclamation, "Fel")
            Return False
        ElseIf test Then
            Return False
        End If

        txt = "Ni har angivit ett felaktigt datum."

        ' The unfilled mask reads "    -  -", so an empty date box is accepted. Only a partly
        ' filled or impossible date, such as month 13, makes CDate throw.
        If Betaldatum.Text <> "    -  -" Then
            Try
                Dim dt As Date = CDate(Betaldatum.Text)
            Catch ex As Exception
                test = True
            End Try
        End If
        If MaskedTextBoxAdv1.Text <> "    -  -" Then
            Try
                Dim dt As Date = CDate(MaskedTextBoxAdv1.Text)
            Catch ex As Exception
                test = True
            End Try
        End If
        If visa And test Then
            MsgBox(txt, MsgBoxStyle.Exclamation, "Fel")
            Return False
        ElseIf test Then
            Return False
        End If
        Return True
    End Function

    Private Sub MaxBox2_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MaxBox2.TextChanged
        ' The check runs silently here so that typing never pops up messages; the same pattern is
        ' used for both date boxes.
        Button1.Enabled = KollaAvibetalning(False)
    End Sub

    Private Sub frmBetaladeposition_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub

    Private Sub Betaldatum_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Betaldatum.TextChanged
        Button1.Enabled = KollaAvibetalning(False)
    End Sub

    Private Sub MaskedTextBoxAdv1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MaskedTextBoxAdv1.TextChanged
        Button1.Enabled = KollaAvibetalning(False)
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Me.Close()
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Me.Close()
    End Sub

    Private Sub Betaldatum_MaskInputRejected(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MaskInputRejectedEventArgs) Handles Betaldatum.MaskInputRejected

    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        Dim depositionid As Long = 0
        Dim br As String = vbCr & vbLf
        Dim sqla As String
        Dim R As ADODB.Recordset

        If MsgBox("Vill Ni verkligen ta bort depositionen?" & br & br & _
                  "Om eventuell reskontra är skapad och överförd till " & _
                  "Ert ekonomisystem, måste Ni korrigera detta." & br & br & _
                  "Ta bort?", _
                    MsgBoxStyle.YesNo + MsgBoxStyle.Question, "Ta bort") = MsgBoxResult.Yes Then
            ' The deposit's Avtals-ID is read before Delete because the document lookup below
            ' needs it. If no row matches depid, depositionid stays 0 and the document query
            ' searches for Avtals-ID 0.
            sqla = "SELECT * FROM Deposition WHERE [Deposition-ID] = " & depid & ";"
            R = New ADODB.Recordset
            R.Open(sqla, conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
            If Not R.EOF Then
                depositionid = R.Fields("Avtals-ID").Value
                R.Delete()
            End If
            R.Close()
            R = Nothing

            ' Only the first document row with this Avtals-ID and template name Deposition is
            ' removed, together with the file its filpath points to.
            sqla = "SELECT * FROM Dokument WHERE [Avtals-ID] = " & depositionid & " AND mallnamn = 'Deposition';"
            R = New ADODB.Recordset
            R.Open(sqla, conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
            If Not R.EOF Then
                ' A file that cannot be deleted is ignored so that the document record is still
                ' removed.
                Try
                    If System.IO.File.Exists(R.Fields("filpath").Value) Then
                        System.IO.File.Delete(R.Fields("filpath").Value)
                    End If
                Catch ex As Exception
                    'Just delete the record
                End Try
                R.Delete()
            End If
            R.Close()
            R = Nothing
            MsgBox("Depositionen är nu borttagen.", MsgBoxStyle.Information, "Klart")
            Me.Close()
        End If
    End Sub

    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        Me.Close()
    End Sub

    Private Sub ButtonX5_Click(sender As Object, e As EventArgs) Handles ButtonX5.Click
        ' The help file path is relative, and any error from showing it is reported in a message
        ' box instead of ending the click.
        Dim h As New cl_skapa.Class1
        Try
            h.ShowHelp("Hjälp\Deposition.rtf")
        Catch ex As Exception
            MsgBox(ex.Message, vbCritical, "Fel när hjälp skulle visas")
        End Try
        h = Nothing
    End Sub

    Private Sub CheckBox1_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox1.CheckedChanged
        ' The checkbox enables or disables Label2 and MaxBox3 together; their contents are left
        ' unchanged.
        Label2.Enabled = CheckBox1.Checked
        MaxBox3.Enabled = CheckBox1.Checked
    End Sub
End Class
