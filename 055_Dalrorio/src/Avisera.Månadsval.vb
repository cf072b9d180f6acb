' Drives the month-picking and back-navigation steps of the notice wizard and builds deposit
' notices. The Back button maps each wizard panel to the one before it and turns itself off once
' the start panel is reached; the list and tree check handlers decide when Next is enabled. The
' month and quarter boxes all feed Kollamånader, which rebuilds the chosen months on the shared
' MyAviBatch and allows at most three; changing the year clears the choice. SorteraomAviobjekten
' tests each object's contract rows against those months, and SkapaDepositionsavi turns an open
' deposit row into a one-row notice and marks that row as used.
Imports System.DateTime
Imports ADODB
Imports cl_skapa
Imports Avisering
Imports System.Drawing.Printing

Partial Public Class Avisera
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    Friend WithEvents Panel_För As System.Windows.Forms.Panel
    Friend WithEvents Panel_För2 As System.Windows.Forms.Panel
    Friend WithEvents Panel_Jou As System.Windows.Forms.Panel
    Friend WithEvents Panel_Jou1 As System.Windows.Forms.Panel
    Friend WithEvents Panel_Jou2 As System.Windows.Forms.Panel
    Friend WithEvents Panel_Jou3 As System.Windows.Forms.Panel
    Friend WithEvents Panel_Jou4 As System.Windows.Forms.Panel
    Friend WithEvents Panel_Out1 As System.Windows.Forms.Panel
    Friend WithEvents Panel_Out2 As System.Windows.Forms.Panel
    Friend WithEvents Panel_Avi11 As System.Windows.Forms.Panel
    Friend WithEvents Button_Tillbaka As Button
    Friend WithEvents Panel_Avi1 As System.Windows.Forms.Panel
    Friend WithEvents Panel_Avi2 As System.Windows.Forms.Panel
    ''' <summary>
    ''' M1 to M12 are read by Kollamånader in order, so M1 gives January and M12 gives December;
    ''' each checkbox adds one avimånad entry when it is ticked.
    ''' </summary>
    Friend WithEvents M1 As System.Windows.Forms.CheckBox
    Friend WithEvents M5 As System.Windows.Forms.CheckBox
    Friend WithEvents M6 As System.Windows.Forms.CheckBox
    Friend WithEvents M11 As System.Windows.Forms.CheckBox
    Friend WithEvents M9 As System.Windows.Forms.CheckBox
    Friend WithEvents M2 As System.Windows.Forms.CheckBox
    Friend WithEvents M12 As System.Windows.Forms.CheckBox
    Friend WithEvents M10 As System.Windows.Forms.CheckBox
    Friend WithEvents M3 As System.Windows.Forms.CheckBox
    Friend WithEvents M7 As System.Windows.Forms.CheckBox
    Friend WithEvents M8 As System.Windows.Forms.CheckBox
    Friend WithEvents M4 As System.Windows.Forms.CheckBox
    ''' <summary>
    ''' Q1 to Q4 are the quarter shortcuts: ticking one checks its three months, clears every other
    ''' month and quarter, then calls Kollamånader once.
    ''' </summary>
    Friend WithEvents Q3 As System.Windows.Forms.CheckBox
    Friend WithEvents Q2 As System.Windows.Forms.CheckBox
    Friend WithEvents Q4 As System.Windows.Forms.CheckBox
    Friend WithEvents Q1 As System.Windows.Forms.CheckBox
    ''' <summary>
    ''' The year text is joined into date strings and passed to CInt and CDate in Kollamånader, so
    ''' it has to be a plain year such as 2024.
    ''' </summary>
    Friend WithEvents AviÅr As System.Windows.Forms.ComboBox
    Friend WithEvents Panel_Avi3 As System.Windows.Forms.Panel
    ''' <summary>
    ''' Månad1 to Månad3 each switch their own Avitext box and AddText button on or off.
    ''' </summary>
    Friend WithEvents Månad1 As System.Windows.Forms.CheckBox
    Friend WithEvents Månad2 As System.Windows.Forms.CheckBox
    Friend WithEvents Månad3 As System.Windows.Forms.CheckBox
    Friend WithEvents Avitext1 As System.Windows.Forms.RichTextBox
    Friend WithEvents Avitext2 As System.Windows.Forms.RichTextBox
    Friend WithEvents Avitext3 As System.Windows.Forms.RichTextBox
    Friend WithEvents AddText1 As Button
    Friend WithEvents AddText2 As Button
    Friend WithEvents AddText3 As Button
    Friend WithEvents Panel_Avi As System.Windows.Forms.Panel
    Friend WithEvents Panel_Avi5 As System.Windows.Forms.Panel
    Friend WithEvents Panel_Avi4 As System.Windows.Forms.Panel
    Friend WithEvents Panel_Dröj As System.Windows.Forms.Panel
    Friend WithEvents Panel_Dröj1 As System.Windows.Forms.Panel
    Friend WithEvents Panel_Inb As System.Windows.Forms.Panel
    Friend WithEvents Panel_Inb2 As System.Windows.Forms.Panel
    Friend WithEvents Panel_Inb3 As System.Windows.Forms.Panel
    Friend WithEvents Panel_Inb1 As System.Windows.Forms.Panel

#End Region

    Private Sub Button_Tillbaka_Click(sender As Object, e As EventArgs) Handles Button_Tillbaka.Click
        ' Each branch maps the current panel to its predecessor, and at most one branch runs per
        ' click. The Panel_Avi2 test that also checks StartPanel must come before the plain
        ' Panel_Avi2 branch. Without that order, a reprint started from Panel_Aviom would go back
        ' into the normal notice path.
        If CurrentPanel Is Panel_Jou2 Then : CurrentPanel = Panel_Jou1
        ElseIf CurrentPanel Is Panel_Out1 Then : CurrentPanel = Panel_Jou1
        ElseIf CurrentPanel Is Panel_Out2 Then : CurrentPanel = Panel_Out1
        ElseIf CurrentPanel Is Panel_Jou4 Then : CurrentPanel = Panel_Jou1
        ElseIf CurrentPanel Is Panel_Jou3 Then : CurrentPanel = Panel_Jou2
        ElseIf CurrentPanel Is Panel_Jou1 Then : CurrentPanel = Panel_Jou
        ElseIf CurrentPanel Is Panel_Avi5 Then : CurrentPanel = Panel_Avi4
        ElseIf CurrentPanel Is Panel_Avi4 Then : CurrentPanel = Panel_Avi3
        ElseIf CurrentPanel Is Panel_Avi3 Then
            ' stegversion 1 uses the Panel_Avi1/Panel_Avi2 chain; any other value goes through
            ' Panel_Avi11 and Panel_Avi, so Back has to match the route Next took.
            If DalrorioMDI.progsetting.stegversion = 1 Then : CurrentPanel = Panel_Avi2
            Else : CurrentPanel = Panel_Avi11
            End If
        ElseIf CurrentPanel Is Panel_Avi11 Then : CurrentPanel = Panel_Avi2
        ElseIf CurrentPanel Is Panel_Aviom5 Then : CurrentPanel = Panel_Avi2
        ElseIf CurrentPanel Is Panel_Avi2 And StartPanel Is Panel_Aviom Then : CurrentPanel = Panel_Aviom1
        ElseIf CurrentPanel Is Panel_Aviom1 Then : CurrentPanel = Panel_Aviom
        ElseIf CurrentPanel Is Panel_Avi2 Then
            If DalrorioMDI.progsetting.stegversion = 1 Then : CurrentPanel = Panel_Avi1
            Else : CurrentPanel = Panel_Avi
            End If
        ElseIf CurrentPanel Is Panel_Brev4 Then : CurrentPanel = Panel_Brev3
        ElseIf CurrentPanel Is Panel_Brev3 Then : CurrentPanel = Panel_Brev1
        ElseIf CurrentPanel Is Panel_Brev2 Then : CurrentPanel = Panel_Brev1
        ElseIf CurrentPanel Is Panel_Brev1 Then : CurrentPanel = Panel_Brev
        ElseIf CurrentPanel Is Panel_För1 Then : CurrentPanel = Panel_För
        ElseIf CurrentPanel Is Panel_För2 Then : CurrentPanel = Panel_För1
        ElseIf CurrentPanel Is Panel_Dröj1 Then : CurrentPanel = Panel_Dröj
        ElseIf CurrentPanel Is Panel_Inb3 Then : CurrentPanel = Panel_Inb2
        ElseIf CurrentPanel Is Panel_Inb2 Then : CurrentPanel = Panel_Inb1
        ElseIf CurrentPanel Is Panel_Inb1 Then : CurrentPanel = Panel_Inb
        End If
        ' Back is disabled only after the step has landed on StartPanel. A panel with no branch
        ' above stays where it is, and the button stays enabled.
        If CurrentPanel Is StartPanel Then Button_Tillbaka.Enabled = False
    End Sub

    Private Sub Button_Stäng_Click(sender As Object, e As EventArgs) Handles Button_Stäng.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' ItemCheck fires before the item's Checked state changes, so the new state is read from
    ''' e.NewValue and the changing item is skipped in the loop. Next stays enabled only while
    ''' at least one item will be checked after this change, and only on the list's step (Panel_Avi1's
    ''' ListView2, the reprint's Panel_Aviom1 ListView13).
    ''' </summary>
    Private Sub ListView2_ItemCheck(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemCheckEventArgs) Handles ListView2.ItemCheck, ListView13.ItemCheck
        If CurrentPanel Is Panel_Avi1 Or CurrentPanel Is Panel_Aviom1 Then
            If e.NewValue = CheckState.Checked Then
                Button_Nästa.Enabled = True
            Else
                Button_Nästa.Enabled = False
                For Each item2 As ListViewItem In CType(sender, ListView).Items
                    If item2.Checked = True And e.Index <> item2.Index Then
                        Button_Nästa.Enabled = True
                        Exit For
                    End If
                Next
            End If
        End If
    End Sub

    ''' <summary>
    ''' The reprint's object tree (Panel_Aviom1: owner, property, object, joint object): ticking a node ticks (or
    ''' clears) everything under it, as the letter tree does; Nästa while an object is ticked.
    ''' </summary>
    Private Sub TreeView3_AfterCheck(ByVal sender As Object, ByVal e As TreeViewEventArgs) Handles TreeView3.AfterCheck
        ' Setting Checked in code raises AfterCheck again for each child. The tick therefore
        ' spreads through every level below the node, not just its direct children.
        For Each nod As TreeNode In e.Node.Nodes
            nod.Checked = e.Node.Checked
        Next
        ' Looks three levels down (root, child, grandchild) and enables Next when any node at that
        ' third level is ticked. For example, ticking only an owner node enables Next once the
        ' cascade has ticked the objects below it.
        If CurrentPanel Is Panel_Aviom1 Then Button_Nästa.Enabled = TreeView3.Nodes.Cast(Of TreeNode).Any(Function(ä) ä.Nodes.Cast(Of TreeNode).Any(Function(f) f.Nodes.Cast(Of TreeNode).Any(Function(h) h.Checked)))
    End Sub

    ''' <summary>
    ''' The last year accepted by AviÅr_SelectedIndexChanged. Re-selecting the same year leaves the
    ''' current month choice untouched.
    ''' </summary>
    Private myÅrAttAvisera As String

    ''' <summary>
    ''' Rebuilds the month list from scratch on every call, reading all twelve boxes rather than
    ''' only ch, so calls from a quarter and from a single month give the same result. ch is the box
    ''' the user just clicked; it is unticked again if the limit is exceeded, and it may be Nothing.
    ''' </summary>
    Public Sub Kollamånader(ch As CheckBox)
        Dim avmån As AvimånadColl, Dt As DateTime
        Dim månad As avimånad

        avmån = New AvimånadColl
        ' MyAviBatch is created on first use. månader is cleared before the checks, so it is set
        ' again only when one to three months are valid.
        If MyAviBatch Is Nothing Then MyAviBatch = New Avibatch
        MyAviBatch.månader = Nothing
        If M1.Checked Then
            ' The second date string is always the last day of the month before the one being
            ' billed. January therefore reaches back to 31 December of the previous year, for
            ' example 2024 gives 2023-12-31. SorteraomAviobjekten adds one day to that value to
            ' get the month start.
            månad = New avimånad(AviÅr.Text & "-01-01", CInt(AviÅr.Text) - 1 & "-12-31", 1)
            månad.månad = "Januari"
            avmån.Add(månad)
        End If
        If M2.Checked Then
            månad = New avimånad(AviÅr.Text & "-02-01", AviÅr.Text & "-01-31", 2)
            månad.månad = "Februari"
            avmån.Add(månad)
        End If
        If M3.Checked Then
            ' February's last day depends on leap years, so it is worked out as the day before 1
            ' March. For example, 2024-03-01 minus one day gives 2024-02-29, and 2023 gives
            ' 2023-02-28.
            Dt = CDate(AviÅr.Text & "-03-01")
            Dt = DateAdd(DateInterval.Day, -1, Dt)
            månad = New avimånad(AviÅr.Text & "-03-01", Dt.ToShortDateString, 3)
            månad.månad = "Mars"
            avmån.Add(månad)
        End If
        If M4.Checked Then
            månad = New avimånad(AviÅr.Text & "-04-01", AviÅr.Text & "-03-31", 4)
            månad.månad = "April"
            avmån.Add(månad)
        End If
        If M5.Checked Then
            månad = New avimånad(AviÅr.Text & "-05-01", AviÅr.Text & "-04-30", 5)
            månad.månad = "Maj"
            avmån.Add(månad)
        End If
        If M6.Checked Then
            månad = New avimånad(AviÅr.Text & "-06-01", AviÅr.Text & "-05-31", 6)
            månad.månad = "Juni"
            avmån.Add(månad)
        End If
        If M7.Checked Then
            månad = New avimånad(AviÅr.Text & "-07-01", AviÅr.Text & "-06-30", 7)
            månad.månad = "Juli"
            avmån.Add(månad)
        End If
        If M8.Checked Then
            månad = New avimånad(AviÅr.Text & "-08-01", AviÅr.Text & "-07-31", 8)
            månad.månad = "Augusti"
            avmån.Add(månad)
        End If
        If M9.Checked Then
            månad = New avimånad(AviÅr.Text & "-09-01", AviÅr.Text & "-08-31", 9)
            månad.månad = "September"
            avmån.Add(månad)
        End If
        If M10.Checked Then
            månad = New avimånad(AviÅr.Text & "-10-01", AviÅr.Text & "-09-30", 10)
            månad.månad = "Oktober"
            avmån.Add(månad)
        End If
        If M11.Checked Then
            månad = New avimånad(AviÅr.Text & "-11-01", AviÅr.Text & "-10-31", 11)
            månad.månad = "November"
            avmån.Add(månad)
        End If
        If M12.Checked Then
            månad = New avimånad(AviÅr.Text & "-12-01", AviÅr.Text & "-11-30", 12)
            månad.månad = "December"
            avmån.Add(månad)
        End If
        Button_Nästa.Enabled = False
        ' A fourth ticked month shows a warning and unticks ch. Next stays disabled and månader
        ' stays Nothing, so the user has to reduce the choice before going on.
        If avmån.Count > 3 Then
            MsgBox("Ni kan bara avisera 3 månader i taget.", MsgBoxStyle.Exclamation, "Fel")
            If ch IsNot Nothing Then If ch.Checked = True Then ch.Checked = False
        Else
            ' With no month ticked, Next stays disabled and månader stays Nothing.
            If avmån.Count > 0 Then
                Button_Nästa.Enabled = True
                MyAviBatch.månader = avmån
            End If
        End If
    End Sub

    Private Sub M1_Click(sender As Object, e As EventArgs) Handles M1.Click
        Kollamånader(M1)
    End Sub

    Private Sub Q1_Click(sender As Object, e As EventArgs) Handles Q1.Click
        ' Only ticking a quarter acts. Unticking it leaves its three months ticked. Setting
        ' Checked in code does not raise the month boxes' Click handlers, which is why
        ' Kollamånader is called explicitly at the end.
        If Q1.Checked = True Then
            M4.Checked = False
            M5.Checked = False
            M6.Checked = False
            M7.Checked = False
            M8.Checked = False
            M9.Checked = False
            M10.Checked = False
            M11.Checked = False
            M12.Checked = False
            M1.Checked = True
            M2.Checked = True
            M3.Checked = True
            Q2.Checked = False
            Q3.Checked = False
            Q4.Checked = False
            Kollamånader(Q1)
        End If
    End Sub

    Private Sub Q2_Click(sender As Object, e As System.EventArgs) Handles Q2.Click
        If Q2.Checked = True Then
            M1.Checked = False
            M2.Checked = False
            M3.Checked = False
            M7.Checked = False
            M8.Checked = False
            M9.Checked = False
            M10.Checked = False
            M11.Checked = False
            M12.Checked = False
            M4.Checked = True
            M5.Checked = True
            M6.Checked = True
            Q1.Checked = False
            Q3.Checked = False
            Q4.Checked = False
            Kollamånader(Q2)
        End If
    End Sub

    Private Sub Q3_Click(sender As Object, e As EventArgs) Handles Q3.Click
        If Q3.Checked = True Then
            M1.Checked = False
            M2.Checked = False
            M3.Checked = False
            M4.Checked = False
            M5.Checked = False
            M6.Checked = False
            M10.Checked = False
            M11.Checked = False
            M12.Checked = False
            M7.Checked = True
            M8.Checked = True
            M9.Checked = True

            Q1.Checked = False
            Q2.Checked = False
            Q4.Checked = False
            Kollamånader(Q3)
        End If
    End Sub

    Private Sub Q4_Click(sender As Object, e As EventArgs) Handles Q4.Click
        If Q4.Checked = True Then
            M1.Checked = False
            M2.Checked = False
            M3.Checked = False
            M4.Checked = False
            M5.Checked = False
            M6.Checked = False
            M7.Checked = False
            M8.Checked = False
            M9.Checked = False
            M10.Checked = True
            M11.Checked = True
            M12.Checked = True
            Q1.Checked = False
            Q2.Checked = False
            Q3.Checked = False
            Kollamånader(Q4)
        End If
    End Sub

    Private Sub M10_Click(sender As Object, e As EventArgs) Handles M10.Click
        Kollamånader(M10)
    End Sub

    Private Sub M11_Click(sender As Object, e As EventArgs) Handles M11.Click
        Kollamånader(M11)
    End Sub

    Private Sub M12_Click(sender As Object, e As EventArgs) Handles M12.Click
        Kollamånader(M12)
    End Sub

    Private Sub M2_Click(sender As Object, e As EventArgs) Handles M2.Click
        Kollamånader(M2)
    End Sub

    Private Sub M3_Click(sender As Object, e As EventArgs) Handles M3.Click
        Kollamånader(M3)
    End Sub

    Private Sub M4_Click(sender As Object, e As EventArgs) Handles M4.Click
        Kollamånader(M4)
    End Sub

    Private Sub M5_Click(sender As Object, e As EventArgs) Handles M5.Click
        Kollamånader(M5)
    End Sub

    Private Sub M6_Click(sender As Object, e As EventArgs) Handles M6.Click
        Kollamånader(M6)
    End Sub

    Private Sub M7_Click(sender As Object, e As EventArgs) Handles M7.Click
        Kollamånader(M7)
    End Sub

    Private Sub M8_Click(sender As Object, e As EventArgs) Handles M8.Click
        Kollamånader(M8)
    End Sub

    Private Sub M9_Click(sender As Object, e As EventArgs) Handles M9.Click
        Kollamånader(M9)
    End Sub

    Private Sub AviÅr_Click(sender As Object, e As EventArgs) Handles AviÅr.Click
    End Sub

    Private Sub AviÅr_SelectedIndexChanged(sender As Object, e As EventArgs) Handles AviÅr.SelectedIndexChanged
        ' The guard stops the clearing below when the event fires without the year actually
        ' changing.
        If AviÅr.Text = myÅrAttAvisera Then Exit Sub
        myÅrAttAvisera = AviÅr.Text
        M1.Checked = False
        M2.Checked = False
        M3.Checked = False
        M4.Checked = False
        M5.Checked = False
        M6.Checked = False
        M7.Checked = False
        M8.Checked = False
        M9.Checked = False
        M10.Checked = False
        M11.Checked = False
        M12.Checked = False
        Q4.Checked = False
        Q3.Checked = False
        Q2.Checked = False
        Q1.Checked = False
        ' The months are re-checked only on the month step. There every box is now clear, so Next
        ' is disabled and MyAviBatch.månader becomes Nothing.
        If CurrentPanel Is Panel_Avi2 Then Kollamånader(Nothing)
    End Sub

    Private Sub Månad1_Click(sender As Object, e As EventArgs) Handles Månad1.Click
        ' The message box and its add button are usable only while their month is ticked.
        If Månad1.Checked = True Then
            Avitext1.Enabled = True
            AddText1.Enabled = True
        Else
            Avitext1.Enabled = False
            AddText1.Enabled = False
        End If
    End Sub

    Private Sub Månad2_Click(sender As Object, e As EventArgs) Handles Månad2.Click
        If Månad2.Checked = True Then
            Avitext2.Enabled = True
            AddText2.Enabled = True
        Else
            Avitext2.Enabled = False
            AddText2.Enabled = False
        End If
    End Sub

    Private Sub Månad3_Click(sender As Object, e As EventArgs) Handles Månad3.Click
        If Månad3.Checked = True Then
            Avitext3.Enabled = True
            AddText3.Enabled = True
        Else
            Avitext3.Enabled = False
            AddText3.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Shared between Kollamånader, which fills månader, and the later steps that read it, such as
    ''' SorteraomAviobjekten.
    ''' </summary>
    Private MyAviBatch As Avibatch

    ''' <summary>
    ''' The timer is switched off first so the calculation runs once per time the timer is enabled.
    ''' stegversion chooses between the two calculation routines, as it chooses the panel route in
    ''' Back.
    ''' </summary>
    Private Sub Timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick
        Timer1.Enabled = False
        If DalrorioMDI.progsetting.stegversion = 1 Then BeräknaAvier() Else BeräknaAvtalsAvier()
    End Sub

    ''' <summary>
    ''' The objects that SorteraomAviobjekten walks through. It is filled outside the code shown
    ''' here.
    ''' </summary>
    Dim aviho As HOCollection
    ''' <summary>
    ''' Only sort = 1 does any work. For each object in aviho and each selected month, it
    ''' collects the object into aviho1 if it has a contract and contract rows overlapping that
    ''' month and the contract resolves with a non-Nothing solrania.
    ''' </summary>
    Private Sub SorteraomAviobjekten(sort As Integer)
        Dim str As String = "", rs As Recordset, TomDat As Long = 0L, aviho1 As HOCollection, aviho2 As HOCollection,
            AvTa As avtal, FF As Date, tom As Date

        aviho1 = New HOCollection
        aviho2 = New HOCollection
        If sort = 1 Then
            For Each df As hyresobjekt In aviho
                For Each minavimånad As Avisering.avimånad In MyAviBatch.månader
                    ' ffdatum is the last day of the previous month, so adding one day gives the
                    ' month start, and adding a month minus a day gives its end. For example,
                    ' February 2024 stores 2024-01-31, so FF becomes 2024-02-01 and tom becomes
                    ' 2024-02-29.
                    FF = minavimånad.ffdatum
                    FF = FF.AddDays(1)
                    tom = FF.AddMonths(1)
                    tom = tom.AddDays(-1)

                    str = "SELECT Hyresobjekt.[HyresObjekt-ID], Avtal.[Avtals-ID], Avtal.Månader, " &
                    "Avtal.Aviadress, Avtal.Avisätt, Avtal.[Hyresgäst-ID], " &
                    "Avtalsrader.Fromdatum, Avtalsrader.Tomdatum, Avtalsrader.Belopp, " &
                    "Avtalsrader.Moms, Avtalsrader.Momssats, Avtalsrader.Textpåavi, Avtal.bgpg, " &
                    "Hyresgäster.Namn, FastighetsAdresser.Gata, FastighetsAdresser.Postnr, FastighetsAdresser.Ort, " &
                    "Fastigheter.Kst, Fastighetsägare.Bolag"
                    str += " FROM ((((((Hyresobjekt INNER JOIN Avtal ON Hyresobjekt.[HyresObjekt-ID] = Avtal.[Hyresobjekt-ID]) " &
                            "LEFT JOIN Hyresgäster ON Avtal.[Hyresgäst-ID] = Hyresgäster.[Hyresgäst-ID]) " &
                            "INNER JOIN Fastigheter ON Hyresobjekt.[Fastighets-ID] = Fastigheter.[Fastighets-ID]) " &
                            "INNER JOIN Fastighetsägare ON Fastigheter.[Fastighetsägare-ID] = Fastighetsägare.[Fastighetsägare-ID]) " &
                            "LEFT JOIN FastighetsAdresser ON Hyresobjekt.[Adress-ID] = FastighetsAdresser.[Adress-ID]) " &
                            "INNER JOIN Kategorier ON Hyresobjekt.[Kategori-ID] = Kategorier.[Kategori-ID]) " &
                            "INNER JOIN Avtalsrader ON Avtal.[Avtals-ID] = Avtalsrader.[Avtals-ID]"
                    ' A contract row and its contract both qualify when they overlap FF..tom: they
                    ' start on or before the month end, and they end on or after the month start
                    ' or carry the open-ended marker '____-__-__'.
                    str += " WHERE (((Hyresobjekt.[HyresObjekt-ID])=" & df.HyresobjektID & ")" &
                    " AND ((Avtalsrader.Fromdatum)<='" & tom.ToShortDateString & "')" &
                    " AND ((Avtalsrader.Tomdatum)>='" & FF.ToShortDateString & "' Or (Avtalsrader.Tomdatum)='____-__-__')" &
                    " AND ((Avtal.Fromdatum)<='" & tom.ToShortDateString & "')" &
                    " AND ((Avtal.Tomdatum)>='" & FF.ToShortDateString & "' Or (Avtal.Tomdatum)='____-__-__'))"
                    str += " ORDER BY Hyresobjekt.[HyresObjekt-ID], Avtal.[Avtals-ID], Avtalsrader.Fromdatum;"
                    rs = New Recordset
                    rs.Open(str, DalrorioMDI.connobj, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)

                    ' Add is called once for every matching row in every chosen month. The same
                    ' object can therefore be passed to aviho1 several times.
                    Do While rs.EOF = False

                        AvTa = DalrorioMDI.Database_avtalcoll.GetObjektFromID(CLng(rs.Fields("Avtals-ID").Value))
                        If AvTa IsNot Nothing Then
                            If AvTa.solrania IsNot Nothing Then aviho1.Add(df)
                        End If

                        rs.MoveNext()
                    Loop
                    rs.Close()
                    rs = Nothing
                Next
            Next
        ElseIf sort = 2 Then
        ElseIf sort = 3 Then
        ElseIf sort = 4 Then
        End If
    End Sub

    ''' <summary>
    ''' Returns Nothing when the contract has no deposit row that has no notice yet (Avi-ID 0) and
    ''' is marked for the notice (tamedpåavi -1), or when any step throws. Only the first matching
    ''' row is used. nr is the running notice number before this notice; it is raised by one here,
    ''' and that raised value is not passed back to the caller.
    ''' </summary>
    Function SkapaDepositionsavi(avt As avtal, fr As Date, tm As Date, mån As avimånad, ByVal nr As String) As avi
        Dim SQLstr As String
        Dim rs, rs1 As Recordset
        Dim Avi As avi = Nothing
        Dim OCRNR As String = ""
        Dim OCRstr As String = ""
        Dim cl As New Avisering.Class1

        cl.conn = DalrorioMDI.connobj
        cl.progsetting = DalrorioMDI.progsetting
        OCRNR = nr
        Try
            ' tamedpåavi = -1 is how Access-style databases store a true Yes/No value. Avi-ID = 0
            ' means the deposit has not yet been put on a notice.
            SQLstr = "SELECT * FROM Deposition WHERE [Avtals-ID] = " & avt.ID & " AND [Avi-ID] = 0 AND tamedpåavi = -1;"
            rs1 = New Recordset
            rs1.Open(SQLstr, DalrorioMDI.connobj, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
            If rs1.EOF = False Then
                Avi = New avi
                Avi.samaviseradmedavi = Nothing
                Avi.avtal = avt
                Avi.from = fr.ToShortDateString
                Avi.tom = tm.ToShortDateString
                ' The notice period is cut short to the contract's end when the contract ends
                ' before tm, unless the contract is open-ended.
                If avt.Tom < tm.ToShortDateString And avt.Tom <> "____-__-__" Then Avi.tom = avt.Tom
                OCRNR = CStr(Val(OCRNR) + 1)

                ' The notice number is the raised counter, then the two-digit year, then the month
                ' padded to two digits. For example, nr "41" with fr 2024-03-01 gives "42" & "24"
                ' & "03" = "422403".
                If fr.Month.ToString.Length = 1 Then Avi.nr = OCRNR & fr.Year.ToString.Substring(2, 2) & "0" & fr.Month.ToString Else Avi.nr = OCRNR & fr.Year.ToString.Substring(2, 2) & fr.Month.ToString
                Avi.ocr = ""

                ' An OCR reference is built from the notice number only for the bgocr, pgocr and
                ' ag payment methods; for any other method ocr stays empty.
                If Avi.avtal.Betsätt = "bgocr" Or Avi.avtal.Betsätt = "pgocr" Or Avi.avtal.Betsätt = "ag" Then
                    OCRstr = cl.SkapaOCRnr(Avi.nr)
                    Avi.ocr = OCRstr
                End If
                Avi.Betsätt = Avi.avtal.Betsätt
                Avi.depositionsavi = True
                Dim AvirC As aviradColl = New aviradColl
                ' The notice is addressed to the contract's first tenant, so the contract needs at
                ' least one tenant. Otherwise the Catch below reports the failure.
                Dim hg As hyresgäst = avt.Hyresgäster(0)
                Dim ho As hyresobjekt = avt.Hyresobjekt
                Dim Fastäg As Fastägare = ho.Fastighet.Ägare
                ho.Fastighet = ho.Fastighet
                ' The address comes from the rented object, not from the tenant record. The
                ' object's extra text is appended only when it is non-blank.
                Avi.Adress = New HG_Adress(ho.Adress.Adress, ho.Adress.Postnr, ho.Adress.Ort, hg)
                If ho.extra.Trim <> "" Then Avi.Adress.Adress &= " " & ho.extra
                Avi.hyresgäst = avt.Hyresgäster(0)
                Avi.hyresobjekt = ho
                Avi.period = mån.månad
                Avi.ffdatum = mån.ffdatum
                ' The grace date starts equal to the due date.
                Avi.anståndsdatum = mån.ffdatum
                If Avi.Betsätt.ToUpper = "AG" Then
                    If Avi.hyresobjekt.Fastighet.Ägare.ändraagffdatum = True Then
                        If CDate(Avi.ffdatum).DayOfWeek = System.DayOfWeek.Saturday Then
                        ElseIf CDate(Avi.ffdatum).DayOfWeek = System.DayOfWeek.Sunday Then
                        End If
                    End If
                End If
                Avi.avimeddelande = mån.avitext

                Dim r1 = New avirad()
                r1.aviseringsrad = True
                r1.aviid = 0
                r1.ordning = 0
                r1.tillid = 0
                r1.deposition = True
                r1.hoid = avt.Hyresobjekt.HyresobjektID
                ' The only notice row carries the deposit amount with VAT rate 0.
                r1.belopp = CDbl(rs1.Fields("Belopp").Value)
                r1.momssats = 0
                If r1.momssats > 0.0 Then r1.moms = 0.0
                r1.text = "Deposition"
                ' The ledger account comes from the owner's own deposit code when the
                ' owner-specific chart of accounts is on, and from the program-wide deposit code
                ' otherwise. If no code row is found, the account is left empty.
                If DalrorioMDI.progsetting.egenkontoplan = True Then
                    SQLstr = "SELECT * FROM Tilläggskoder WHERE [Kod-ID] = " & avt.Hyresobjekt.Fastighet.Ägare.depositionskod & " AND [Fastighetsägare-ID] = " & avt.Hyresobjekt.Fastighet.Ägare.ID & ";"
                    rs = New Recordset
                    rs.Open(SQLstr, DalrorioMDI.connobj, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                    If rs.EOF = False Then
                        r1.konto = CStr(rs.Fields("Konto").Value)
                    Else
                        r1.konto = ""
                    End If
                    rs.Close()
                    rs = Nothing
                Else
                    SQLstr = "SELECT * FROM Tilläggskoder WHERE [Kod-ID] = " & DalrorioMDI.progsetting.depositionkod & ";"
                    rs = New Recordset
                    rs.Open(SQLstr, DalrorioMDI.connobj, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                    If rs.EOF = False Then
                        r1.konto = CStr(rs.Fields("Konto").Value)
                    Else
                        r1.konto = ""
                    End If
                    rs.Close()
                    rs = Nothing
                End If

                r1.from = fr
                r1.tom = tm
                r1.månad = mån.månad
                AvirC.Add(r1)
                Avi.avirader = AvirC
                ' Writing -1 into Avi-ID takes the row out of the Avi-ID = 0 filter, so a later
                ' call will not build a second notice for the same deposit.
                rs1.Fields("Avi-ID").Value = -1
                rs1.Update()
            End If
            rs1.Close()
            rs1 = Nothing
        Catch ex As Exception
            ' Closes the deposit recordset when it was left open, then names the tenant and object
            ' in the error message. The function then returns Nothing, so the caller skips this
            ' deposit.
            If rs1 IsNot Nothing AndAlso rs1.State = ObjectStateEnum.adStateOpen Then rs1.Close()
            MsgBox("Avi för deposition avseende " & avt.Hyresgäster(0).Namn & " och objekt " & avt.Hyresobjekt.Namn & ", " & avt.Hyresobjekt.Typ.Namn & " gick inte att skapa.", MsgBoxStyle.Critical, "Fel")
            Avi = Nothing
        End Try
        Return Avi
    End Function

End Class
