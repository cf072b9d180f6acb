' Imports KPI values into the KPI table through two routes and also handles the form's tree, grid,
' combo-box and e-mail actions. Läs1 reads a saved HTML table line by line. Button6_Click parses
' the text returned by two hämtaKPI calls. Both routes build one kpital per year and then update
' or create the matching record in DalrorioMDI.Database_Kpi, saving each through
' DalrorioMDI.connobj. The tree handlers share the enabled state and Tag values of Button3 and
' Button4 and the selnod property, and they clear all of these on every click before deciding
' whether to set them again. Several handlers choose their behaviour from the form caption in
' Me.Text.
Imports System.IO
Imports cl_skapa


Partial Public Class minahyresgäster
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Backing field for selnod. It holds the last tree node clicked while the user had the rights
    ''' for the current caption, and is Nothing otherwise.
    ''' </summary>
    Dim myselnod As TreeNode

    Friend WithEvents ComboBox1 As System.Windows.Forms.ComboBox
    Friend WithEvents Button8 As System.Windows.Forms.Button
    Friend WithEvents DataGridViewX1 As DevComponents.DotNetBar.Controls.DataGridViewX
    Friend WithEvents TreeView1 As System.Windows.Forms.TreeView

    ''' <summary>
    ''' Returns True only when at least one year row was parsed and the save loop finished. It
    ''' returns False when no row was found or when anything threw, including a short year line or a
    ''' missing month cell delimiter, and in those cases the stream is closed in the Catch.
    ''' </summary>
    Private Function Läs1(ByVal fil As String) As Boolean


        Dim läst As String = ""
        Dim rad1 As String
        Dim rad2 As String = ""
        Dim radbrytning As String = vbCrLf
        Dim bnr As Integer
        Dim iK As String
        Dim tna, tna2, tna3 As Integer
        Dim fhw As Integer = 1
        Dim sr As StreamReader = Nothing
        Try


            ' Once this is set, it stays True for the rest of the file. Lines before the table
            ' header are ignored, and every later line is tested for the start of a row.
            Dim Hittadkpitabell As Boolean = False
            Dim kpier As New kpicoll
            sr = New StreamReader(fil)

            Do
                rad1 = sr.ReadLine()
                If rad1 Is Nothing Then
                    Exit Do
                Else
                    ' The match is case-insensitive because the line is upper-cased first. The
                    ' header must appear after position 0 of the line, since the test is > 0.
                    If rad1.ToUpper.IndexOf("KONSUMENTPRISINDEX (1980=100)") > 0 Then
                        Hittadkpitabell = True

                    End If

                End If

                If Hittadkpitabell = True Then
                    ' A row begins at a line that holds both markers, and the year is read from
                    ' the line after it. Reading that line here means it is never itself tested as
                    ' a row start.
                    If rad1.ToUpper.IndexOf("<TD CLASS=") > -1 And rad1.ToUpper.IndexOf("TABCELL") > -1 Then
                        rad1 = sr.ReadLine()

                        If rad1.Trim <> "" Then
                            Dim k0 As New kpital
                            ' The year is the four characters from position 18 of the line after
                            ' the row marker. A line shorter than 22 characters throws, which
                            ' makes the function return False.
                            k0.år = rad1.Substring(18, 4)


                            'år hittat
                            'läs kpi
                            Dim tna7, tna8, tna5 As Integer
                            ' tna picks which month the next line fills, so month cells must
                            ' follow the year line on consecutive lines, one per line, January
                            ' first.
                            tna = 0
                            Do
                                rad1 = sr.ReadLine()
                                If tna = 0 Then
                                    'jan
                                    k0.index1 = 0
                                    ' The month value is the text between the first ">" after
                                    ' "tabcell" and the next "<". For example, a line ending in
                                    ' tabcell">312,45</td> gives "312,45". A cell holding "&nbsp;"
                                    ' keeps the month at 0.
                                    tna7 = rad1.ToLower.IndexOf("tabcell")
                                    If tna7 > 0 Then
                                        tna7 = rad1.IndexOf(">", tna7)
                                        tna8 = rad1.IndexOf("<", tna7)
                                        If rad1.Substring(tna7 + 1, tna8 - (tna7 + 1)) <> "&nbsp;" Then
                                            k0.index1 = rad1.Substring(tna7 + 1, tna8 - (tna7 + 1))

                                        End If

                                    End If
                                ElseIf tna = 1 Then
                                    'feb
                                    k0.index2 = 0
                                    tna7 = rad1.ToLower.IndexOf("tabcell")
                                    If tna7 > 0 Then
                                        tna7 = rad1.IndexOf(">", tna7)
                                        tna8 = rad1.IndexOf("<", tna7)
                                        If rad1.Substring(tna7 + 1, tna8 - (tna7 + 1)) <> "&nbsp;" Then
                                            k0.index2 = rad1.Substring(tna7 + 1, tna8 - (tna7 + 1))

                                        End If

                                    End If
                                ElseIf tna = 2 Then
                                    'mar
                                    k0.index3 = 0
                                    tna7 = rad1.ToLower.IndexOf("tabcell")
                                    If tna7 > 0 Then
                                        tna7 = rad1.IndexOf(">", tna7)
                                        tna8 = rad1.IndexOf("<", tna7)
                                        If rad1.Substring(tna7 + 1, tna8 - (tna7 + 1)) <> "&nbsp;" Then
                                            k0.index3 = rad1.Substring(tna7 + 1, tna8 - (tna7 + 1))

                                        End If

                                    End If
                                ElseIf tna = 3 Then
                                    'apr
                                    k0.index4 = 0
                                    tna7 = rad1.ToLower.IndexOf("tabcell")
                                    If tna7 > 0 Then
                                        tna7 = rad1.IndexOf(">", tna7)
                                        tna8 = rad1.IndexOf("<", tna7)
                                        If rad1.Substring(tna7 + 1, tna8 - (tna7 + 1)) <> "&nbsp;" Then
                                            k0.index4 = rad1.Substring(tna7 + 1, tna8 - (tna7 + 1))

                                        End If

                                    End If
                                ElseIf tna = 4 Then
                                    'maj
                                    k0.index5 = 0
                                    tna7 = rad1.ToLower.IndexOf("tabcell")
                                    If tna7 > 0 Then
                                        tna7 = rad1.IndexOf(">", tna7)
                                        tna8 = rad1.IndexOf("<", tna7)
                                        If rad1.Substring(tna7 + 1, tna8 - (tna7 + 1)) <> "&nbsp;" Then
                                            k0.index5 = rad1.Substring(tna7 + 1, tna8 - (tna7 + 1))

                                        End If

                                    End If
                                ElseIf tna = 5 Then
                                    'jun
                                    k0.index6 = 0
                                    tna7 = rad1.ToLower.IndexOf("tabcell")
                                    If tna7 > 0 Then
                                        tna7 = rad1.IndexOf(">", tna7)
                                        tna8 = rad1.IndexOf("<", tna7)
                                        If rad1.Substring(tna7 + 1, tna8 - (tna7 + 1)) <> "&nbsp;" Then
                                            k0.index6 = rad1.Substring(tna7 + 1, tna8 - (tna7 + 1))

                                        End If

                                    End If
                                ElseIf tna = 6 Then
                                    'jul
                                    k0.index7 = 0
                                    tna7 = rad1.ToLower.IndexOf("tabcell")
                                    If tna7 > 0 Then
                                        tna7 = rad1.IndexOf(">", tna7)
                                        tna8 = rad1.IndexOf("<", tna7)
                                        If rad1.Substring(tna7 + 1, tna8 - (tna7 + 1)) <> "&nbsp;" Then
                                            k0.index7 = rad1.Substring(tna7 + 1, tna8 - (tna7 + 1))

                                        End If

                                    End If
                                ElseIf tna = 7 Then
                                    'aug
                                    k0.index8 = 0
                                    tna7 = rad1.ToLower.IndexOf("tabcell")
                                    If tna7 > 0 Then
                                        tna7 = rad1.IndexOf(">", tna7)
                                        tna8 = rad1.IndexOf("<", tna7)
                                        If rad1.Substring(tna7 + 1, tna8 - (tna7 + 1)) <> "&nbsp;" Then
                                            k0.index8 = rad1.Substring(tna7 + 1, tna8 - (tna7 + 1))

                                        End If

                                    End If
                                ElseIf tna = 8 Then
                                    'sep
                                    k0.index9 = 0
                                    tna7 = rad1.ToLower.IndexOf("tabcell")
                                    If tna7 > 0 Then
                                        tna7 = rad1.IndexOf(">", tna7)
                                        tna8 = rad1.IndexOf("<", tna7)
                                        If rad1.Substring(tna7 + 1, tna8 - (tna7 + 1)) <> "&nbsp;" Then
                                            k0.index9 = rad1.Substring(tna7 + 1, tna8 - (tna7 + 1))

                                        End If

                                    End If
                                ElseIf tna = 9 Then
                                    'okt
                                    k0.index10 = 0
                                    tna7 = rad1.ToLower.IndexOf("tabcell")
                                    If tna7 > 0 Then
                                        tna7 = rad1.IndexOf(">", tna7)
                                        tna8 = rad1.IndexOf("<", tna7)
                                        If rad1.Substring(tna7 + 1, tna8 - (tna7 + 1)) <> "&nbsp;" Then
                                            k0.index10 = rad1.Substring(tna7 + 1, tna8 - (tna7 + 1))

                                        End If

                                    End If
                                ElseIf tna = 10 Then
                                    'nov
                                    k0.index11 = 0
                                    tna7 = rad1.ToLower.IndexOf("tabcell")
                                    If tna7 > 0 Then
                                        tna7 = rad1.IndexOf(">", tna7)
                                        tna8 = rad1.IndexOf("<", tna7)
                                        If rad1.Substring(tna7 + 1, tna8 - (tna7 + 1)) <> "&nbsp;" Then
                                            k0.index11 = rad1.Substring(tna7 + 1, tna8 - (tna7 + 1))

                                        End If

                                    End If
                                ElseIf tna = 11 Then
                                    'dec
                                    k0.index12 = 0
                                    tna7 = rad1.ToLower.IndexOf("tabcell")
                                    If tna7 > 0 Then
                                        tna7 = rad1.IndexOf(">", tna7)
                                        tna8 = rad1.IndexOf("<", tna7)
                                        If rad1.Substring(tna7 + 1, tna8 - (tna7 + 1)) <> "&nbsp;" Then
                                            k0.index12 = rad1.Substring(tna7 + 1, tna8 - (tna7 + 1))

                                        End If

                                    End If

                                End If
                                ' The loop reads thirteen lines. The line read when tna is 12 gets
                                ' no month, so the line after the December cell is consumed before
                                ' the outer scan resumes.
                                tna += 1
                            Loop Until tna = 13

                            ' The row is added even when every cell was "&nbsp;" or had no
                            ' "tabcell", in which case all twelve months stay 0.
                            kpier.Add(k0)

                        End If

                    End If

                End If


            Loop Until rad1 Is Nothing


            ' The reader is closed before the database work, so a failure during saving still
            ' returns False but no longer holds the file.
            sr.Close()
            Dim k As kpital

            ' With no parsed rows, nothing is written and the caller gets False.
            If kpier.Count = 0 Then Return False
            'spara
            For Each k In kpier

                Dim h As Boolean = False
                Dim k2 As kpital
                ' Every existing record with the same år gets all twelve months overwritten, zeros
                ' included, and is saved at once.
                For Each k2 In DalrorioMDI.Database_Kpi
                    If k.år = k2.år Then
                        h = True
                        k2.index1 = k.index1
                        k2.index2 = k.index2
                        k2.index3 = k.index3
                        k2.index4 = k.index4
                        k2.index5 = k.index5
                        k2.index6 = k.index6
                        k2.index7 = k.index7
                        k2.index8 = k.index8
                        k2.index9 = k.index9
                        k2.index10 = k.index10
                        k2.index11 = k.index11
                        k2.index12 = k.index12
                        k2.Save(DalrorioMDI.connobj)


                    End If

                Next

                ' A new record is saved for a year not yet in Database_Kpi. It is not added to
                ' that collection here, so a year appearing twice in kpier is inserted twice.
                If Not h Then
                    k2 = New kpital
                    k2.år = k.år
                    k2.index1 = k.index1
                    k2.index2 = k.index2
                    k2.index3 = k.index3
                    k2.index4 = k.index4
                    k2.index5 = k.index5
                    k2.index6 = k.index6
                    k2.index7 = k.index7
                    k2.index8 = k.index8
                    k2.index9 = k.index9
                    k2.index10 = k.index10
                    k2.index11 = k.index11
                    k2.index12 = k.index12
                    k2.Save(DalrorioMDI.connobj)


                End If

            Next

            Me.Cursor = Cursors.Default

            ' The default cursor is restored only on the success path. The Catch leaves the cursor
            ' as it is.
            Return True

        Catch ex As Exception
            If sr IsNot Nothing Then sr.Close()
            Return False

        End Try


    End Function
    ''' <summary>
    ''' Fetches KPI data twice, with 1980 and then 2000 as the argument, and parses both replies
    ''' into kc. It then upserts every year into Database_Kpi, reloads through DalrorioMDI.LäsInKPI
    ''' and redraws with Visakpi. Each fetch block swallows its own exceptions, so rows parsed
    ''' before a failure are still saved, and the finishing message is shown even if both blocks
    ''' failed.
    ''' </summary>
    Private Sub Button6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button6.Click
        Dim ksci As New scb35b.GetKPI
        Dim uppg As String = ""
        Dim nl As String = ""
        Dim k1 As kpital
        Dim kc As New kpicoll
        Me.Cursor = Cursors.WaitCursor

        Try
            uppg = ksci.hämtaKPI(1980)
            k1 = New kpital
            ' Splitting on the letter k means each piece that starts with "ey" followed a "key" in
            ' the reply. Only those pieces are treated as data records.
            Dim s() As String = uppg.Split("k")
            Dim tmp As String = ""
            Dim tmp1 As String = ""
            Dim tmp2 As String = ""
            Dim tmp3, tmp4 As Integer
            Dim ty As String
            Dim bindex As Boolean = False
            For Each s1 As String In s

                ' A piece shorter than two characters makes Substring throw, which ends this
                ' block, but the pieces already gathered in kc are kept.
                If s1.Substring(0, 2) = "ey" Then
                    ty = s1
                    ' Once any piece contains "metadata", bindex stays True. Every later record is
                    ' then added to kc on its own instead of waiting for month 12.
                    If ty.Contains("metadata") Then bindex = True

                    tmp3 = ty.IndexOf("[")
                    tmp = s1.Substring(ty.IndexOf("[") + 2, 4)
                    ' If the first "[" is at position i, the year is the four characters from i+2
                    ' and the month the two from i+7. For ["1995M03"] that gives year 1995 and
                    ' month 03.
                    tmp1 = s1.Substring(ty.IndexOf("[") + 7, 2)
                    ty = ty.Substring(ty.IndexOf("values"), ty.Length - ty.IndexOf("values"))
                    tmp3 = ty.IndexOf("[")
                    tmp4 = ty.IndexOf(".")
                    ' Takes the text from two characters after the "[" that follows "values" up to
                    ' two characters past the first dot. For values":["312.45"] this gives
                    ' "312.45", which then becomes "312,45".
                    tmp2 = ty.Substring(tmp3 + 2, tmp4 + 3 - (tmp3 + 2))
                    tmp2 = tmp2.Replace(".", ",")

                    If tmp1 = "01" Then k1.index1 = tmp2
                    If tmp1 = "02" Then k1.index2 = tmp2
                    If tmp1 = "03" Then k1.index3 = tmp2
                    If tmp1 = "04" Then k1.index4 = tmp2
                    If tmp1 = "05" Then k1.index5 = tmp2
                    If tmp1 = "06" Then k1.index6 = tmp2
                    If tmp1 = "07" Then k1.index7 = tmp2
                    If tmp1 = "08" Then k1.index8 = tmp2
                    If tmp1 = "09" Then k1.index9 = tmp2
                    If tmp1 = "10" Then k1.index10 = tmp2
                    If tmp1 = "11" Then k1.index11 = tmp2
                    If tmp1 = "12" Then k1.index12 = tmp2

                    k1.år = tmp
                    ' A year is complete at month 12. k1 goes into kc and a fresh kpital starts,
                    ' so months from one year never leak into the next.
                    If tmp1 = "12" Or bindex Then
                        kc.Add(k1)
                        k1 = New kpital

                    End If

                End If

            Next


        Catch ex As Exception

        End Try
        Try
            ' The second fetch repeats the parse. Because it runs after the 1980 block, a year
            ' present in both replies is saved with these values last.
            uppg = ksci.hämtaKPI(2000)
            k1 = New kpital
            Dim s() As String = uppg.Split("k")
            Dim tmp As String = ""
            Dim tmp1 As String = ""
            Dim tmp2 As String = ""
            Dim tmp3, tmp4 As Integer
            Dim ty As String
            Dim bindex As Boolean = False

            For Each s1 As String In s

                If s1.Substring(0, 2) = "ey" Then
                    ty = s1
                    If ty.Contains("metadata") Then bindex = True
                    tmp3 = ty.IndexOf("[")
                    tmp = s1.Substring(ty.IndexOf("[") + 2, 4)
                    tmp1 = s1.Substring(ty.IndexOf("[") + 7, 2)
                    ty = ty.Substring(ty.IndexOf("values"), ty.Length - ty.IndexOf("values"))
                    tmp3 = ty.IndexOf("[")
                    tmp4 = ty.IndexOf(".")
                    tmp2 = ty.Substring(tmp3 + 2, tmp4 + 3 - (tmp3 + 2))
                    tmp2 = tmp2.Replace(".", ",")

                    If tmp1 = "01" Then k1.index1 = tmp2
                    If tmp1 = "02" Then k1.index2 = tmp2
                    If tmp1 = "03" Then k1.index3 = tmp2
                    If tmp1 = "04" Then k1.index4 = tmp2
                    If tmp1 = "05" Then k1.index5 = tmp2
                    If tmp1 = "06" Then k1.index6 = tmp2
                    If tmp1 = "07" Then k1.index7 = tmp2
                    If tmp1 = "08" Then k1.index8 = tmp2
                    If tmp1 = "09" Then k1.index9 = tmp2
                    If tmp1 = "10" Then k1.index10 = tmp2
                    If tmp1 = "11" Then k1.index11 = tmp2

                    k1.år = tmp
                    If tmp1 = "12" Or bindex Then
                        ' December is written only inside this branch. A record closed early
                        ' through bindex keeps index12 at its default.
                        If tmp1 = "12" Then k1.index12 = tmp2
                        kc.Add(k1)
                        k1 = New kpital
                    End If

                End If

            Next
            ' A trailing year that never reached month 12 is still added, provided it has a year
            ' and index12 is 0. This keeps the current, unfinished year.
            If k1 IsNot Nothing Then
                If k1.år <> "" Then
                    If k1.index12 = 0 Then
                        kc.Add(k1)
                        k1 = New kpital

                    End If

                End If

            End If

        Catch ex As Exception

        End Try
        'spara
        Dim hittade As Boolean = False
        Dim k2 As kpital
        ' Each kc entry overwrites all twelve months of every stored record with the same year.
        ' When bindex produced one entry per month, the last entry for a year decides what is
        ' saved.
        For Each k1 In kc

            hittade = False
            For Each k2 In DalrorioMDI.Database_Kpi
                If k1.år = k2.år Then
                    hittade = True
                    k2.index1 = k1.index1
                    k2.index2 = k1.index2
                    k2.index3 = k1.index3
                    k2.index4 = k1.index4
                    k2.index5 = k1.index5
                    k2.index6 = k1.index6
                    k2.index7 = k1.index7
                    k2.index8 = k1.index8
                    k2.index9 = k1.index9
                    k2.index10 = k1.index10
                    k2.index11 = k1.index11
                    k2.index12 = k1.index12
                    k2.Save(DalrorioMDI.connobj)

                End If

            Next

            ' A new record is saved but not added to Database_Kpi, so a year listed twice in kc
            ' becomes two new records.
            If Not hittade Then
                k2 = New kpital
                k2.år = k1.år
                k2.index1 = k1.index1
                k2.index2 = k1.index2
                k2.index3 = k1.index3
                k2.index4 = k1.index4
                k2.index5 = k1.index5
                k2.index6 = k1.index6
                k2.index7 = k1.index7
                k2.index8 = k1.index8
                k2.index9 = k1.index9
                k2.index10 = k1.index10
                k2.index11 = k1.index11
                k2.index12 = k1.index12
                k2.Save(DalrorioMDI.connobj)

            End If

        Next


        Me.Cursor = Cursors.Default

        ' Reloading runs after all saves, so Visakpi draws the stored values rather than the
        ' parsed ones.
        DalrorioMDI.LäsInKPI()
        Call Visakpi(Nothing)
        MsgBox("KPI-talen är inlästa.", , "Klart")

    End Sub
    ''' <summary>
    ''' Read and written by TreeView1_MouseDown, which clears it on every click and sets it only
    ''' after the rights check passes.
    ''' </summary>
    Public Property selnod() As TreeNode
        Get
            Return myselnod

        End Get
        Set(ByVal Value As TreeNode)
            myselnod = Value

        End Set

    End Property

    ''' <summary>
    ''' Button3, Button4 and selnod are reset first, so a click on empty space or a denied click
    ''' leaves nothing selected and both buttons disabled.
    ''' </summary>
    Private Sub TreeView1_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TreeView1.MouseDown
        Button3.Enabled = False
        Button4.Enabled = False

        selnod = Nothing
        Dim tmp As TreeNode
        If TreeView1.GetNodeAt(New System.Drawing.Point(e.X, e.Y)) IsNot Nothing Then
            ' The right checked depends on the form caption. With no current user, or with a
            ' caption not listed here, no check is made and the click is accepted.
            If Me.Text = "Hyresgäster" Then
                If Me.progsettings.CurrentUser IsNot Nothing Then
                    If Me.progsettings.CurrentUser.rights.ChangeHG = False Then Exit Sub
                End If

            ElseIf Me.Text = "Fastighetsägare" Then
                If Me.progsettings.CurrentUser IsNot Nothing Then
                    If Me.progsettings.CurrentUser.rights.ChangeHOFAOW = False Then Exit Sub
                End If

            ElseIf Me.Text = "Område" Then
                If Me.progsettings.CurrentUser IsNot Nothing Then
                    If Me.progsettings.CurrentUser.rights.ChangeRegister = False Then Exit Sub
                End If

            ElseIf Me.Text = "Utrustning" Then
                If Me.progsettings.CurrentUser IsNot Nothing Then
                    If Me.progsettings.CurrentUser.rights.AnvändaTF = False Then Exit Sub
                End If
            ElseIf Me.Text = "Rumstyper" Then
                If Me.progsettings.CurrentUser IsNot Nothing Then
                    If Me.progsettings.CurrentUser.rights.AnvändaTF = False Then Exit Sub
                End If

            ElseIf Me.Text = "Uppsägningstider" Then
                If Me.progsettings.CurrentUser IsNot Nothing Then
                    If Me.progsettings.CurrentUser.rights.ChangeRegister = False Then Exit Sub
                End If
            ElseIf Me.Text = "Förlängningstider" Then
                If Me.progsettings.CurrentUser IsNot Nothing Then
                    If Me.progsettings.CurrentUser.rights.ChangeRegister = False Then Exit Sub
                End If

            ElseIf Me.Text = "Kategorier" Then
                If Me.progsettings.CurrentUser IsNot Nothing Then
                    If Me.progsettings.CurrentUser.rights.ChangeRegister = False Then Exit Sub
                End If

            ElseIf Me.Text = "Typer" Then
                If Me.progsettings.CurrentUser IsNot Nothing Then
                    If Me.progsettings.CurrentUser.rights.ChangeRegister = False Then Exit Sub
                End If

            ElseIf Me.Text = "Fastighetsägare" Then
                If Me.progsettings.CurrentUser IsNot Nothing Then
                    If Me.progsettings.CurrentUser.rights.ChangeHOFAOW = False Then Exit Sub
                End If

            ElseIf Me.Text = "Fastigheter" Then
                If Me.progsettings.CurrentUser IsNot Nothing Then
                    If Me.progsettings.CurrentUser.rights.ChangeHOFAOW = False Then Exit Sub
                End If

            ElseIf Me.Text = "Bokföringskonton" Then
                If Me.progsettings.CurrentUser IsNot Nothing Then
                    If Me.progsettings.CurrentUser.rights.ChangeRegister = False Then Exit Sub
                End If

            ElseIf Me.Text = "Kontoplan" Then
                If Me.progsettings.CurrentUser IsNot Nothing Then
                    If Me.progsettings.CurrentUser.rights.ChangeRegister = False Then Exit Sub
                End If

            End If

            ' Reached only when a node lies under the mouse and no rights test exited, so the
            ' buttons are enabled together with setting selnod.
            Button3.Enabled = True
            Button4.Enabled = True
            selnod = TreeView1.GetNodeAt(New System.Drawing.Point(e.X, e.Y))

        End If

    End Sub
    Private Sub TreeView1_AfterSelect(ByVal sender As System.Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles TreeView1.AfterSelect
        ' Selection is handled entirely in TreeView1_MouseDown, so this handler does nothing.
        Exit Sub

    End Sub
    ''' <summary>
    ''' Sends a message to the tenant in the first selected grid row. Nothing happens when no row is
    ''' selected or no tenant matches the id, and any exception is reported with a generic error
    ''' box.
    ''' </summary>
    Private Sub Button7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button7.Click
        Dim h As hyresgäst = Nothing
        Try


            If Me.DataGridViewX1.SelectedRows IsNot Nothing AndAlso Me.DataGridViewX1.SelectedRows.Count > 0 Then

                ' The first cell of the row is the id passed to GetObjektFromID, so that column
                ' must hold the tenant id.
                h = DalrorioMDI.Database_hgcoll.GetObjektFromID(Me.DataGridViewX1.SelectedRows(0).Cells(0).Value)

            End If
            If h IsNot Nothing Then
                ' A blank address shows a message naming the tenant. An epost of Nothing makes
                ' Trim throw and ends in the generic error box instead.
                If h.epost.Trim <> "" Then
                    Dim s As New cl_skapa.styrelsemedlem
                    s.ärhyresgäst = h
                    s.epost = h.epost
                    s.namn = h.Namn
                    Dim c1 As New cl_skapa.Class1
                    Dim s1 As New ArrayList
                    c1.progsetting = DalrorioMDI.progsetting
                    c1.Conn = DalrorioMDI.connobj
                    s1.Add(s)
                    ' Class1 needs progsetting and Conn set before SendAEmail. The single
                    ' recipient is passed as a styrelsemedlem in an ArrayList.
                    c1.SendAEmail("", "", s1, "Här kommer rapporten.")


                Else
                    MsgBox("Det finns ingen e-post adress angiven för " & h.Namn & ".", MsgBoxStyle.Critical, "Fel")

                End If
            End If
        Catch ex As Exception
            MsgBox("Ett fel uppstod när e-post skulle skickas.", MsgBoxStyle.Critical, "Fel")

        End Try


    End Sub
    ''' <summary>
    ''' Stores the chosen owner in curräg and clears ListView1 before redrawing. With no owner
    ''' selected, Button8 stays disabled and the list stays empty.
    ''' </summary>
    Private Sub ComboBox1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox1.SelectedIndexChanged
        Dim fa As Fastägare = Me.ComboBox1.SelectedItem
        curräg = fa
        Button8.Enabled = False
        ListView1.Items.Clear()
        If fa IsNot Nothing Then
            Button8.Enabled = True

            ' Kontoplan redraws with Nothing, Kategorier takes no argument, and the other captions
            ' pass the selected owner.
            If Me.Text = "Kontoplan" Then
                Call Visakontoplan(Nothing)

            ElseIf Me.Text = "Bokföringskonton" Then
                Call Visabokfkonto(fa)
            ElseIf Me.Text = "Kategorier" Then
                Call visakat()
            ElseIf Me.Text = "Tilläggskoder" Then
                Call visakoder(Nothing, fa)
            ElseIf Me.Text = "Bokföringsserier" Then
                Call Visabokfserie(fa)


            End If

        End If

    End Sub
    ''' <summary>
    ''' Resets both buttons and their Tag to 0 on every node click, then enables them only for a
    ''' node whose Tag is a positive id. Any later reader of Button3.Tag or Button4.Tag then gets
    ''' that id or 0.
    ''' </summary>
    Private Sub AdvTree1_NodeMouseDown(sender As Object, e As DevComponents.AdvTree.TreeNodeMouseEventArgs) Handles AdvTree1.NodeMouseDown
        Dim anod As DevComponents.AdvTree.Node = Nothing
        Button3.Enabled = False
        Button4.Enabled = False
        Button3.Tag = 0
        Button4.Tag = 0
        Try
            anod = e.Node

        Catch ex As Exception
            anod = Nothing
        End Try
        Dim id As Long
        Try
            ' A missing node or a Tag that cannot convert to Long throws here and falls back to 0.
            id = anod.Tag
        Catch ex As Exception
            id = 0
        End Try

        ' Zero and negative ids leave both buttons disabled with Tag 0.
        If id > 0 Then
            Button3.Enabled = True
            Button4.Enabled = True
            Button3.Tag = id
            Button4.Tag = id
        End If


    End Sub

End Class
