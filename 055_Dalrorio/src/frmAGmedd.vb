''' <summary>
''' Lists lines in a ListView, and one button closes the form while the other writes each item's
''' text as a line to agmeddelande.txt in the program's folder and asks the shell to open it;
''' resizing enforces a minimum size and lays out the controls from the form's size.
''' </summary>
Public Class frmAGmedd

	Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
		Me.Close()
	End Sub

	Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
		Dim strAssemblyPath As String = System.Reflection.Assembly.GetExecutingAssembly().Location
		' The program's folder with its trailing separator, whatever the length of the file name.
		strAssemblyPath = System.IO.Path.GetDirectoryName(strAssemblyPath) & System.IO.Path.DirectorySeparatorChar
        If System.IO.File.Exists(strAssemblyPath & "agmeddelande.txt") Then
            System.IO.File.Delete(strAssemblyPath & "agmeddelande.txt")
        End If
		Dim nySwFil As IO.StreamWriter = IO.File.CreateText(strAssemblyPath & "agmeddelande.txt")
		For Each li As ListViewItem In Me.ListView1.Items
			nySwFil.WriteLine(li.Text)
		Next
		' Closing flushes the writer before the file is opened, so the viewer sees every line.
		nySwFil.Close()
		Try
            ' A failure to launch a viewer is ignored, and the written file stays in place.
            System.Diagnostics.Process.Start(strAssemblyPath & "agmeddelande.txt")
		Catch ex As Exception
		End Try
	End Sub

	Private Sub frmAGmedd_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
	End Sub

	Private Sub frmAGmedd_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
		If Me.Height <= 300 Then
			Me.Height = 300
		End If
		If Me.Width < 600 Then
			Me.Width = 600
		End If
		' With the 600 by 300 minimum, the list is at least 564 wide and 180 high.
		Me.ListView1.Width = Me.Width - 36
		Me.ListView1.Height = Me.Height - 120
		Me.Button1.Top = Me.ListView1.Top + Me.ListView1.Height + 24
		' Centres the button; at width 600 with an 80-wide button, Left is 300 - 40 = 260.
		Me.Button1.Left = CInt((Me.Width / 2) - (Me.Button1.Width / 2))
		Me.Button2.Left = Me.ListView1.Left + Me.ListView1.Width - Me.Button2.Width
	End Sub

End Class
