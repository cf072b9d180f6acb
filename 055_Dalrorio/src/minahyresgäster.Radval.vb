' Enables and disables the form's action buttons from the list selection, the form caption and the
' current user's rights, and imports consumer price index figures from a saved HTML page. The
' caption in Me.Text decides which register the form is showing, so one ListView and one set of
' buttons serve many registers. Läs2 and Läs3 each read a different HTML layout of the index table
' into a kpicoll holding one kpital per row, each with a four-character år and twelve values. They
' then merge those rows into DalrorioMDI.Database_Kpi and save each one through
' DalrorioMDI.connobj, returning False on any exception instead of raising it.
Option Strict Off
Option Explicit On

Imports MaxTextBox.MaxTextBox
Partial Public Class minahyresgäster
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Button7 is enabled only in the Hyresgäster branch of the selection handler; the reset at the
    ''' top of that handler disables it for every other caption.
    ''' </summary>
    Friend WithEvents Button7 As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents Button4 As System.Windows.Forms.Button
    ''' <summary>
    ''' The selection and check events of ListView1 set the enabled state of the buttons declared
    ''' around it.
    ''' </summary>
    Friend WithEvents ListView1 As System.Windows.Forms.ListView
    Friend WithEvents Button5 As System.Windows.Forms.Button

    ''' <summary>
    ''' Button5 follows the checked items: it is disabled first, then enabled when at least one item
    ''' is checked. The selection handler also writes Button5, so whichever of the two events runs
    ''' last decides its state.
    ''' </summary>
    Private Sub ListView1_ItemChecked(sender As Object, e As System.Windows.Forms.ItemCheckedEventArgs) Handles ListView1.ItemChecked
        Button5.Enabled = False
        If ListView1.CheckedItems.Count > 0 Then
            Button5.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Disables Button3, 4, 5 and 7, then enables some of them according to the caption, but only
    ''' when a row is selected. Where a branch checks a right, a missing CurrentUser skips the check
    ''' and the True values set just before stand. Button2 is not part of the reset and changes only
    ''' in the Fastigheter branch. A caption that matches no branch leaves every reset button
    ''' disabled.
    ''' </summary>
    Private Sub ListView1_SelectedIndexChanged(sender As Object, e As System.EventArgs) Handles ListView1.SelectedIndexChanged
        Button3.Enabled = False
        Button4.Enabled = False
        Button5.Enabled = False
        Button7.Enabled = False

        ' With nothing selected, all four buttons stay disabled after the reset.
        If ListView1.SelectedItems.Count > 0 Then
            If Me.Text = "Kategorier" Then
                Button3.Enabled = True
                Button4.Enabled = True

                ' For a logged-in user, Button3 and Button4 take the value of ChangeRegister. With
                ' no user, the True values set above remain.
                If progsettings.CurrentUser IsNot Nothing Then
                    Button3.Enabled = progsettings.CurrentUser.rights.ChangeRegister
                    Button4.Enabled = progsettings.CurrentUser.rights.ChangeRegister
                End If
            ElseIf Me.Text = "E-faktura bank" Then

                Button3.Enabled = True
                Button4.Enabled = True

                If progsettings.CurrentUser IsNot Nothing Then
                    Button3.Enabled = progsettings.CurrentUser.rights.ChangeRegister
                    Button4.Enabled = progsettings.CurrentUser.rights.ChangeRegister
                End If
            ElseIf Me.Text = "Hyresomkostnader" Or Me.Text = "Gemensamma ytor" Then
                ' These two captions have no rights check, so any selection enables both buttons.
                Button3.Enabled = True
                Button4.Enabled = True
            ElseIf Me.Text = "Fastighetsägare" Then
                Button3.Enabled = True
                Button4.Enabled = True

                ' This register uses ChangeHOFAOW rather than ChangeRegister.
                If progsettings.CurrentUser IsNot Nothing Then
                    Button3.Enabled = progsettings.CurrentUser.rights.ChangeHOFAOW
                    Button4.Enabled = progsettings.CurrentUser.rights.ChangeHOFAOW
                End If

            ElseIf Me.Text = "Dokumenttyper" Then
                ' Exit Sub leaves Button3 and Button4 disabled from the reset instead of assigning
                ' the right's value. The effect is the same as the assignment used in other
                ' branches.
                If progsettings.CurrentUser IsNot Nothing Then
                    If progsettings.CurrentUser.rights.ChangeRegister = False Then Exit Sub
                End If

                Button3.Enabled = True
                Button4.Enabled = True
            ElseIf Me.Text = "Stadsdelsförvaltningar" Then
                If progsettings.CurrentUser IsNot Nothing Then
                    If progsettings.CurrentUser.rights.ChangeRegister = False Then Exit Sub
                End If

                Button3.Enabled = True
                Button4.Enabled = True

            Else
                ' The captions under this Else follow the same two patterns: assign the right
                ' directly, or Exit Sub when the right is False.
                If Me.Text = "Verksamhetsinriktning" Then
                    If progsettings.CurrentUser IsNot Nothing Then
                        If progsettings.CurrentUser.rights.ChangeRegister = False Then Exit Sub
                    End If

                    Button3.Enabled = True
                    Button4.Enabled = True

                ElseIf Me.Text = "Välj avi som betalningen avser" Then
                    ' In these two lists, selecting a row enables only Button5, which closes the
                    ' form.
                    Button5.Enabled = True
                ElseIf Me.Text = "Dokumentmallar" Then
                    Button5.Enabled = True
                ElseIf Me.Text = "Kontakter" Then
                    If progsettings.CurrentUser IsNot Nothing Then
                        If progsettings.CurrentUser.rights.ChangeRegister = False Then Exit Sub
                    End If

                    Button3.Enabled = True
                    Button4.Enabled = True
                    Button5.Enabled = True
                ElseIf Me.Text = "Pantsättning" Then
                    ' Pantsättning has no rights check, so all three buttons come on with any
                    ' selection.
                    Button3.Enabled = True
                    Button4.Enabled = True
                    Button5.Enabled = True
                ElseIf Me.Text = "Nyckeltyper" Then
                    If progsettings.CurrentUser IsNot Nothing Then
                        If progsettings.CurrentUser.rights.ChangeRegister = False Then Exit Sub
                    End If

                    Button3.Enabled = True
                    Button4.Enabled = True
                    Button5.Enabled = True
                ElseIf Me.Text = "Rumstyper" Then
                    ' Rumstyper and Utrustning control editing with AnvändaTF instead of
                    ' ChangeRegister. For Rumstyper, Button5 is enabled regardless of rights.
                    Button3.Enabled = True
                    Button4.Enabled = True
                    Button5.Enabled = True

                    If progsettings.CurrentUser IsNot Nothing Then
                        Button3.Enabled = progsettings.CurrentUser.rights.AnvändaTF
                        Button4.Enabled = progsettings.CurrentUser.rights.AnvändaTF
                    End If

                ElseIf Me.Text = "Utrustning" Then
                    Button3.Enabled = True
                    Button4.Enabled = True

                    If progsettings.CurrentUser IsNot Nothing Then
                        Button3.Enabled = progsettings.CurrentUser.rights.AnvändaTF
                        Button4.Enabled = progsettings.CurrentUser.rights.AnvändaTF
                    End If

                ElseIf Me.Text = "Typer" Then
                    Button3.Enabled = True
                    Button4.Enabled = True

                    If progsettings.CurrentUser IsNot Nothing Then
                        Button3.Enabled = progsettings.CurrentUser.rights.ChangeRegister
                        Button4.Enabled = progsettings.CurrentUser.rights.ChangeRegister
                    End If
                ElseIf Me.Text = "Motpart" Then
                    Button3.Enabled = True
                    Button4.Enabled = True

                    If progsettings.CurrentUser IsNot Nothing Then
                        Button3.Enabled = progsettings.CurrentUser.rights.ChangeRegister
                        Button4.Enabled = progsettings.CurrentUser.rights.ChangeRegister
                    End If
                ElseIf Me.Text = "Dokumenttyper" Then
                    Button3.Enabled = True
                    Button4.Enabled = True
                ElseIf Me.Text = "Kontoplan" Then
                    Button3.Enabled = True
                    Button4.Enabled = True
                    If progsettings.CurrentUser IsNot Nothing Then
                        Button3.Enabled = progsettings.CurrentUser.rights.ChangeRegister
                        Button4.Enabled = progsettings.CurrentUser.rights.ChangeRegister

                    End If
                ElseIf Me.Text = "Tilläggskoder" Then
                    Button3.Enabled = True
                    Button4.Enabled = True

                    If progsettings.CurrentUser IsNot Nothing Then
                        Button3.Enabled = progsettings.CurrentUser.rights.ChangeRegister
                        Button4.Enabled = progsettings.CurrentUser.rights.ChangeRegister

                    End If
                ElseIf Me.Text = "Avimeddelande" Then
                    Button3.Enabled = True
                    Button4.Enabled = True
                    Button5.Enabled = True

                    If progsettings.CurrentUser IsNot Nothing Then
                        Button3.Enabled = progsettings.CurrentUser.rights.ChangeRegister
                        Button4.Enabled = progsettings.CurrentUser.rights.ChangeRegister

                    End If
                ElseIf Me.Text = "Avimeddelande/Påminnelsetexter" Then
                    Button3.Enabled = True
                    Button4.Enabled = True
                    Button5.Enabled = True

                    If progsettings.CurrentUser IsNot Nothing Then
                        Button3.Enabled = progsettings.CurrentUser.rights.ChangeRegister
                        Button4.Enabled = progsettings.CurrentUser.rights.ChangeRegister

                    End If
                ElseIf Me.Text = "Uppsägningstider" Then

                    Button3.Enabled = True
                    Button4.Enabled = True

                    If progsettings.CurrentUser IsNot Nothing Then
                        Button3.Enabled = progsettings.CurrentUser.rights.ChangeRegister
                        Button4.Enabled = progsettings.CurrentUser.rights.ChangeRegister

                    End If
                ElseIf Me.Text = "Förlängningstider" Then

                    Button3.Enabled = True
                    Button4.Enabled = True

                    If progsettings.CurrentUser IsNot Nothing Then
                        Button3.Enabled = progsettings.CurrentUser.rights.ChangeRegister
                        Button4.Enabled = progsettings.CurrentUser.rights.ChangeRegister
                    End If
                ElseIf Me.Text = "Hyresgäster" Then
                    ' In Hyresgäster, Button7 and Button5 are enabled for every user. Button3 and
                    ' Button4 follow ChangeHG, or are True when nobody is logged in.
                    Button7.Enabled = True

                    If progsettings.CurrentUser IsNot Nothing Then
                        Button3.Enabled = progsettings.CurrentUser.rights.ChangeHG
                        Button4.Enabled = progsettings.CurrentUser.rights.ChangeHG
                    Else
                        Button3.Enabled = True
                        Button4.Enabled = True
                    End If

                    Button5.Enabled = True
                ElseIf Me.Text = "Fastigheter" Then

                    ' Button2 is turned off while a property row is selected, and this handler
                    ' never turns it back on.
                    Button2.Enabled = False

                    If progsettings.CurrentUser IsNot Nothing Then
                        Button3.Enabled = progsettings.CurrentUser.rights.ChangeHOFAOW
                        Button4.Enabled = progsettings.CurrentUser.rights.ChangeHOFAOW
                    Else
                        Button3.Enabled = True
                        Button4.Enabled = True
                    End If

                    Button5.Enabled = True
                ElseIf Me.Text = "Konsumentprisindex" Then
                    Button3.Enabled = True
                    Button4.Enabled = True

                    If progsettings.CurrentUser IsNot Nothing Then
                        Button3.Enabled = progsettings.CurrentUser.rights.ChangeRegister
                        Button4.Enabled = progsettings.CurrentUser.rights.ChangeRegister

                    End If
                End If
            End If

        End If
    End Sub

    ''' <summary>
    ''' Closing the form is Button5's only action, so enabling Button5 in the handlers above is what
    ''' lets the user leave the form.
    ''' </summary>
    Private Sub Button5_Click(sender As System.Object, e As System.EventArgs) Handles Button5.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Reads the HTML file at fil, finds the index table and saves one kpital per table row.
    ''' Returns False when no rows were parsed or when any exception occurs, including an unreadable
    ''' file or a failing Save.
    ''' </summary>
    Private Function Läs2(fil As String) As Boolean

        Dim ut As System.IO.Stream
        Dim txt As String = ""

        Dim sLine As String
        Dim constRadSlut As String = Chr(13) & Chr(10)
        Dim inRad As Integer = 1

        Dim vbIndex As Boolean
        Dim lID As Integer
        Dim tabce As Integer
        ' Declared outside the Try so that the Catch can close the reader when reading fails
        ' partway through.
        Dim sr As System.IO.StreamReader = Nothing

        Try
            vbIndex = False

            ' kp holds the row being built and is reused later as the loop variable of the merge.
            Dim kp As cl_skapa.kpital
            Dim kpc As New cl_skapa.kpicoll

            sr = New System.IO.StreamReader(fil)
            Do
                sLine = sr.ReadLine

                ' ReadLine returns Nothing at end of file, and that exits here, before the Loop
                ' Until test is reached.
                If Not sLine Is Nothing Then

                    ' Table parsing stays off until this heading has been seen. The test
                    ' IndexOf(...) > 0 requires at least one character before the heading on the
                    ' same line.
                    If sLine.ToUpper.IndexOf("KONSUMENTPRISINDEX (1980=100)") > 0 Then vbIndex = True

                Else
                    Exit Do
                End If

                ' Only lines from the heading onward are examined, including the heading line
                ' itself.
                If vbIndex Then
                    ' This tag test ignores case, but the Substring on the next line searches for
                    ' lowercase class=. If that lowercase text is missing, IndexOf gives -1,
                    ' Substring throws and the function returns False.
                    If sLine.ToUpper.IndexOf("<TD CLASS=") > -1 And sLine.ToUpper.IndexOf("TABCELL") > -1 Then
                        Dim tCell As String = sLine.Substring(sLine.IndexOf("class="), sLine.Length - sLine.IndexOf("class="))

                        Dim nystart As Integer = 0
                        Dim nyslut As Integer = 0
                        Dim ny As String = ""
                        Dim värden() As String

                        ' Each table row begins at an occurrence of div align, so the whole table
                        ' is expected on this one line.
                        nystart = sLine.IndexOf("div align")

                        '<div align=left>2008</div>

                        Do While nystart >= 0
                            ' A row runs from one div align to the next one; the last row runs to
                            ' the end of the line.
                            nyslut = sLine.IndexOf("div align", nystart + 1)
                            If nyslut < 0 And sLine.Length > 0 Then
                                nyslut = sLine.Length
                            ElseIf nyslut < 0 Then
                                Exit Do
                            End If
                            ny = sLine.Substring(nystart, nyslut - nystart)

                            kp = New cl_skapa.kpital

                            ' The year is the four characters that start six characters after the
                            ' start of "left". This matches markup such as align="left">2008,
                            ' where two characters separate the word from the year.
                            kp.år = ny.Substring(ny.IndexOf("left") + 6, 4)
                            ' Splitting on ">" leaves each cell value ending in "</td", and the
                            ' last four characters are cut off before conversion. "&nbsp;" is
                            ' removed first so padded values still parse. CDbl follows the current
                            ' culture, so the page's decimal separator must match the machine's
                            ' settings.
                            värden = ny.Split(">")

                            ' lID counts the cell values in order. The first twelve go to index1
                            ' through index12, and any further ones are counted but not stored.
                            lID = 0

                            For Each s In värden
                                ' A piece of four characters or fewer cannot hold both a value and
                                ' the "</td" tail, so it is skipped.
                                If s.Length > 4 Then
                                    If s.Substring(s.Length - 4, 4) = "</td" Then
                                        s = s.Replace("&nbsp;", "")
                                        ' Each field is set to 0.0 before parsing, so a cell that
                                        ' CDbl rejects stores zero. Example: the piece "101,5</td"
                                        ' is trimmed to "101,5" before conversion.
                                        If lID = 0 Then
                                            kp.index1 = 0.0
                                            Try
                                                kp.index1 = CDbl(s.Substring(0, s.Length - 4))
                                            Catch ex As Exception

                                            End Try
                                        ElseIf lID = 1 Then
                                            kp.index2 = 0.0
                                            Try
                                                kp.index2 = CDbl(s.Substring(0, s.Length - 4))
                                            Catch ex As Exception

                                            End Try
                                        ElseIf lID = 2 Then
                                            kp.index3 = 0.0
                                            Try
                                                kp.index3 = CDbl(s.Substring(0, s.Length - 4))
                                            Catch ex As Exception

                                            End Try
                                        ElseIf lID = 3 Then
                                            kp.index4 = 0.0
                                            Try
                                                kp.index4 = CDbl(s.Substring(0, s.Length - 4))
                                            Catch ex As Exception

                                            End Try
                                        ElseIf lID = 4 Then
                                            kp.index5 = 0.0
                                            Try
                                                kp.index5 = CDbl(s.Substring(0, s.Length - 4))
                                            Catch ex As Exception

                                            End Try
                                        ElseIf lID = 5 Then
                                            kp.index6 = 0.0
                                            Try
                                                kp.index6 = CDbl(s.Substring(0, s.Length - 4))
                                            Catch ex As Exception

                                            End Try
                                        ElseIf lID = 6 Then
                                            kp.index7 = 0.0
                                            Try
                                                kp.index7 = CDbl(s.Substring(0, s.Length - 4))
                                            Catch ex As Exception

                                            End Try
                                        ElseIf lID = 7 Then
                                            kp.index8 = 0.0
                                            Try
                                                kp.index8 = CDbl(s.Substring(0, s.Length - 4))
                                            Catch ex As Exception

                                            End Try
                                        ElseIf lID = 8 Then
                                            kp.index9 = 0.0
                                            Try
                                                kp.index9 = CDbl(s.Substring(0, s.Length - 4))
                                            Catch ex As Exception

                                            End Try
                                        ElseIf lID = 9 Then
                                            kp.index10 = 0.0
                                            Try
                                                kp.index10 = CDbl(s.Substring(0, s.Length - 4))
                                            Catch ex As Exception

                                            End Try
                                        ElseIf lID = 10 Then
                                            kp.index11 = 0.0
                                            Try
                                                kp.index11 = CDbl(s.Substring(0, s.Length - 4))
                                            Catch ex As Exception

                                            End Try
                                        ElseIf lID = 11 Then
                                            kp.index12 = 0.0
                                            Try
                                                kp.index12 = CDbl(s.Substring(0, s.Length - 4))
                                            Catch ex As Exception

                                            End Try
                                        End If
                                        lID = lID + 1
                                    End If
                                End If
                            Next

                            ' The row is added even when none of its pieces ended in "</td", in
                            ' which case this loop assigns none of its index fields.
                            kpc.Add(kp)

                            ' Cutting at nyslut - 1 keeps one character before the next div align,
                            ' so the next IndexOf finds it at position 1. After the last row,
                            ' nyslut equals the line length, the remainder is one character long,
                            ' and the search returns -1, which ends the loop.
                            sLine = sLine.Substring(nyslut - 1, sLine.Length - (nyslut - 1))
                            nystart = sLine.IndexOf("div align")
                        Loop

                        ' Only the first matching table line is parsed; reading stops here.
                        Exit Do
                    End If
                End If

            Loop Until sLine Is Nothing
            sr.Close()

            ' An empty parse returns False without touching the stored index.
            If kpc.Count = 0 Then
                Läs2 = False
                Exit Function
            End If


            Dim found As Boolean
            Dim kp2 As cl_skapa.kpital

            ' Merges by år. Every stored entry with the same year gets all twelve values and is
            ' saved. A year with no match is saved as a new kpital, which this code saves but does
            ' not add to Database_Kpi.
            For Each kp In kpc
                found = False
                For Each kp2 In DalrorioMDI.Database_Kpi
                    If kp.år = kp2.år Then
                        found = True
                        kp2.index1 = kp.index1
                        kp2.index2 = kp.index2
                        kp2.index3 = kp.index3
                        kp2.index4 = kp.index4
                        kp2.index5 = kp.index5
                        kp2.index6 = kp.index6
                        kp2.index7 = kp.index7
                        kp2.index8 = kp.index8
                        kp2.index9 = kp.index9
                        kp2.index10 = kp.index10
                        kp2.index11 = kp.index11
                        kp2.index12 = kp.index12
                        ' Each matching entry is saved immediately. If a later Save fails, the
                        ' earlier years are already written even though the function returns
                        ' False.
                        kp2.Save(DalrorioMDI.connobj)
                    End If
                Next
                If found = False Then
                    kp2 = New cl_skapa.kpital
                    kp2.år = kp.år
                    kp2.index1 = kp.index1
                    kp2.index2 = kp.index2
                    kp2.index3 = kp.index3
                    kp2.index4 = kp.index4
                    kp2.index5 = kp.index5
                    kp2.index6 = kp.index6
                    kp2.index7 = kp.index7
                    kp2.index8 = kp.index8
                    kp2.index9 = kp.index9
                    kp2.index10 = kp.index10
                    kp2.index11 = kp.index11
                    kp2.index12 = kp.index12
                    kp2.Save(DalrorioMDI.connobj)
                End If
            Next

            Return True
        Catch ex As Exception
            ' The exception may come from the merge step after the reader was already closed; the
            ' reader is closed again here either way.
            If sr IsNot Nothing Then sr.Close()
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Reads a second layout of the index page, where the table sits on one line marked
    ''' termscontent and that line is split on the letter c. Unlike Läs2, there is no empty-result
    ''' check, so a file without the table returns True after saving nothing.
    ''' </summary>
    Private Function Läs3(fil As String) As Boolean
        Dim sr As System.IO.StreamReader = Nothing
        Try
            Dim vbIndex As Boolean

            vbIndex = False
            Dim lID As Integer

            ' kp starts as Nothing so that the first year marker has no earlier row to flush.
            Dim kp As cl_skapa.kpital = Nothing
            Dim kpc As New cl_skapa.kpicoll

            sr = New System.IO.StreamReader(fil)
            Dim sLine As String
            Do
                sLine = sr.ReadLine

                If Not sLine Is Nothing Then

                    If sLine.ToUpper.IndexOf("KONSUMENTPRISINDEX (1980=100)") > 0 Then vbIndex = True

                Else
                    Exit Do
                End If

                If vbIndex Then
                    ' The next line needs a lowercase class= on this line. Without it, Substring
                    ' receives -1, throws, and the function returns False.
                    If sLine.ToUpper.IndexOf("TERMSCONTENT") > -1 Then
                        Dim tCell As String = sLine.Substring(sLine.IndexOf("class="), sLine.Length - sLine.IndexOf("class="))

                        Dim nystart As Integer = 0
                        Dim nyslut As Integer = 0
                        Dim ny As String = ""
                        Dim värden() As String

                        ' Splitting on the character c breaks "cell" into pieces that begin with
                        ' "ell", and those pieces carry the values. Pieces that contain <div>
                        ' start a new year.
                        värden = sLine.Split("c")
                        For Each s As String In värden

                            ' A year marker first adds the row built so far. It then starts a new
                            ' kpital with the four characters after <div> as år and resets the
                            ' cell count.
                            If s.IndexOf("<div>") > -1 Then
                                If kp IsNot Nothing Then
                                    kpc.Add(kp)
                                    kp = Nothing
                                End If

                                kp = New cl_skapa.kpital
                                kp.år = s.Substring(s.IndexOf("<div>") + 5, 4)
                                lID = 0
                            ElseIf s.Substring(0, 3) = "ell" Then
                                ' Example: '<td class="tabcell">123,4</td>' splits into '<td ',
                                ' 'lass="tab' and 'ell">123,4</td>'. The last piece matches, and
                                ' the text between its first > (index 4) and the next < (index 10)
                                ' is the five characters "123,4". lID counts from 1 here, and
                                ' cells after the twelfth are counted but not stored.
                                lID = lID + 1
                                Select Case lID
                                    Case 1
                                        Try
                                            ' A value that CDbl cannot parse is stored as 0.0 by
                                            ' the Catch.
                                            kp.index1 = CDbl(s.Substring(s.IndexOf(">") + 1, s.IndexOf("<", s.IndexOf(">")) - s.IndexOf(">") - 1))
                                        Catch ex As Exception
                                            kp.index1 = 0.0
                                        End Try
                                    Case 2
                                        Try
                                            kp.index2 = CDbl(s.Substring(s.IndexOf(">") + 1, s.IndexOf("<", s.IndexOf(">")) - s.IndexOf(">") - 1))
                                        Catch ex As Exception
                                            kp.index2 = 0.0
                                        End Try
                                    Case 3
                                        Try
                                            kp.index3 = CDbl(s.Substring(s.IndexOf(">") + 1, s.IndexOf("<", s.IndexOf(">")) - s.IndexOf(">") - 1))
                                        Catch ex As Exception
                                            kp.index3 = 0.0
                                        End Try
                                    Case 4
                                        Try
                                            kp.index4 = CDbl(s.Substring(s.IndexOf(">") + 1, s.IndexOf("<", s.IndexOf(">")) - s.IndexOf(">") - 1))
                                        Catch ex As Exception
                                            kp.index4 = 0.0
                                        End Try
                                    Case 5
                                        Try
                                            kp.index5 = CDbl(s.Substring(s.IndexOf(">") + 1, s.IndexOf("<", s.IndexOf(">")) - s.IndexOf(">") - 1))
                                        Catch ex As Exception
                                            kp.index5 = 0.0
                                        End Try
                                    Case 6
                                        Try
                                            kp.index6 = CDbl(s.Substring(s.IndexOf(">") + 1, s.IndexOf("<", s.IndexOf(">")) - s.IndexOf(">") - 1))
                                        Catch ex As Exception
                                            kp.index6 = 0.0
                                        End Try
                                    Case 7
                                        Try
                                            kp.index7 = CDbl(s.Substring(s.IndexOf(">") + 1, s.IndexOf("<", s.IndexOf(">")) - s.IndexOf(">") - 1))
                                        Catch ex As Exception
                                            kp.index7 = 0.0
                                        End Try
                                    Case 8
                                        Try
                                            kp.index8 = CDbl(s.Substring(s.IndexOf(">") + 1, s.IndexOf("<", s.IndexOf(">")) - s.IndexOf(">") - 1))
                                        Catch ex As Exception
                                            kp.index8 = 0.0
                                        End Try
                                    Case 9
                                        Try
                                            kp.index9 = CDbl(s.Substring(s.IndexOf(">") + 1, s.IndexOf("<", s.IndexOf(">")) - s.IndexOf(">") - 1))
                                        Catch ex As Exception
                                            kp.index9 = 0.0
                                        End Try
                                    Case 10
                                        Try
                                            kp.index10 = CDbl(s.Substring(s.IndexOf(">") + 1, s.IndexOf("<", s.IndexOf(">")) - s.IndexOf(">") - 1))
                                        Catch ex As Exception
                                            kp.index10 = 0.0
                                        End Try
                                    Case 11
                                        Try
                                            kp.index11 = CDbl(s.Substring(s.IndexOf(">") + 1, s.IndexOf("<", s.IndexOf(">")) - s.IndexOf(">") - 1))
                                        Catch ex As Exception
                                            kp.index11 = 0.0
                                        End Try
                                    Case 12
                                        Try
                                            kp.index12 = CDbl(s.Substring(s.IndexOf(">") + 1, s.IndexOf("<", s.IndexOf(">")) - s.IndexOf(">") - 1))
                                        Catch ex As Exception
                                            kp.index12 = 0.0
                                        End Try
                                End Select
                            End If

                        Next

                        ' The last row has no year marker after it, so it is added here once the
                        ' split loop ends.
                        If kp IsNot Nothing Then kpc.Add(kp)

                        ' Only the first termscontent line after the heading is parsed.
                        Exit Do
                    End If
                End If

            Loop Until sLine Is Nothing
            sr.Close()

            Dim found As Boolean
            Dim kp2 As cl_skapa.kpital

            ' The merge works as in Läs2: stored entries with a matching year are overwritten and
            ' saved, and other years are saved as new kpital objects.
            For Each kp In kpc
                found = False
                For Each kp2 In DalrorioMDI.Database_Kpi
                    If kp.år = kp2.år Then
                        found = True
                        kp2.index1 = kp.index1
                        kp2.index2 = kp.index2
                        kp2.index3 = kp.index3
                        kp2.index4 = kp.index4
                        kp2.index5 = kp.index5
                        kp2.index6 = kp.index6
                        kp2.index7 = kp.index7
                        kp2.index8 = kp.index8
                        kp2.index9 = kp.index9
                        kp2.index10 = kp.index10
                        kp2.index11 = kp.index11
                        kp2.index12 = kp.index12
                        kp2.Save(DalrorioMDI.connobj)
                    End If
                Next
                If found = False Then
                    kp2 = New cl_skapa.kpital
                    kp2.år = kp.år
                    kp2.index1 = kp.index1
                    kp2.index2 = kp.index2
                    kp2.index3 = kp.index3
                    kp2.index4 = kp.index4
                    kp2.index5 = kp.index5
                    kp2.index6 = kp.index6
                    kp2.index7 = kp.index7
                    kp2.index8 = kp.index8
                    kp2.index9 = kp.index9
                    kp2.index10 = kp.index10
                    kp2.index11 = kp.index11
                    kp2.index12 = kp.index12
                    kp2.Save(DalrorioMDI.connobj)
                End If
            Next

            Return True
        Catch ex As Exception
            ' As in Läs2, any exception closes the reader and becomes False, including one raised
            ' after reading has finished.
            If sr IsNot Nothing Then sr.Close()
            Return False
        End Try

    End Function


End Class
