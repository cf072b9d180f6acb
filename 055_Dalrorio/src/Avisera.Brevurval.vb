' Form logic for letter mailings and for a shared invoicing lock. The lock is a comma-separated
' queue of user IDs held in the single Avilåst field of Settings, and ÄrAvinLåst joins, waits on,
' or leaves that queue. VisaBrevAvtalsObjekt builds TreeView2 once, as owners, then properties,
' then rental objects, and stores an agreement ID in the Tag of each rental-object node.
' Visabrevurval reads those tags, or the checked board members in ListView8, copies the template
' in valdmall for each one, and has ContractDocumentFiller fill in the copy. Results are listed in
' ListView7 and the letters are opened in one Word instance for optional printing. The tree must
' be built before tree-mode letters can find any checked agreements, and the code relies on
' connobj, progsetting and the Database_* collections being set up.
Option Explicit On 
Imports VB = Microsoft.VisualBasic
Imports System.Data.OleDb
Imports ADODB
Imports GrapeCity.ActiveReports.Export.Pdf.Section
Imports cl_skapa
Imports GrapeCity.ActiveReports.SectionReportModel
Imports DevExpress.XtraEditors
Partial Public Class Avisera
    Inherits System.Windows.Forms.Form

    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents ListView1 As System.Windows.Forms.ListView
    Friend WithEvents Button1 As System.Windows.Forms.Button

#Region "Inmatningsvariabler"
    Dim myaviformat As dffuncs.Aviformat
    ''' <summary>
    ''' Owner passed to ReplaceText only when letters go to board members; tree-mode letters pass
    ''' Nothing for the owner.
    ''' </summary>
    Public currägare As Fastägare

    Public Property Aviseringsformat() As dffuncs.Aviformat
        Get
            Aviseringsformat = myaviformat
        End Get
        Set(ByVal NewVal As dffuncs.Aviformat)
            myaviformat = NewVal
        End Set
    End Property
#End Region

    ''' <summary>
    ''' Returns True when the current user is first in the queue, claims an empty queue, or closes
    ''' the wait dialog with anything other than Cancel. It returns False only after Cancel, once
    ''' the user's ID has been taken out of the queue again.
    ''' </summary>
    Private Function ÄrAvinLåst() As Boolean
        Dim strSQL As String = ""
        Dim myrs As ADODB.Recordset
        Dim test5 As String = ""

        ' Only the first Settings row is read and written, so the table is treated as holding a
        ' single settings record.
        strSQL = "SELECT Avilåst FROM Settings;"

        myrs = New ADODB.Recordset
        ' A dynamic cursor with optimistic locking lets the same recordset write Avilåst back in
        ' place with Update.
        myrs.Open(strSQL, connobj, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)

        If Not myrs.EOF Then
            ' A DBNull field leaves test5 empty, which the code treats as an unlocked queue.
            If Not myrs.Fields("Avilåst").Value Is System.DBNull.Value Then test5 = myrs.Fields("Avilåst").Value
        Else
            test5 = ""
        End If
        myrs.Close()
        myrs = Nothing
        ' The list is normalized so every ID ends with a comma: "5" becomes "5,", and a lone ","
        ' counts as empty.
        If test5 = "," Then test5 = ""
        If test5.Length > 0 Then
            If Not test5.Substring(test5.Length - 1, 1) = "," Then
                test5 = test5 & ","
            End If
        End If
        If test5 <> "" Then
            'Tar reda pa om det är samme användaren som ställt den låst
            Try
                ' The holder is the ID at the start of the list. This compares as many leading
                ' characters as the current ID and its comma have. For example, list "5,7," and user 5 give "5,"
                ' on both sides, so the function returns True without queueing. If the list is
                ' shorter than the ID and its comma, Substring throws and the empty catch sends the user down
                ' the queue path.
                If Not test5.Substring(0, progsetting.CurrentUser.ID.ToString.Length + 1) = progsetting.CurrentUser.ID & "," Then
                    'det är inteken själv som har ställt spärren.
                Else
                    'det är en själv som har ställt avin låst.
                    Return True
                End If
            Catch ex As Exception

            End Try

            'Inte samme användare, kanske är en nere och kan ha glömt bort att sätta fri
            'låten användare som inte är den som äger låset sätta fri om varningen kvitteras
            Dim sf As New frmAviWait
            Dim antalindex As Integer = 0
            Dim oneuids() As String
            Dim one As ListViewItem
            Dim musdnamn As String
            ' Joins the back of the queue, for example "7," with user 5 becomes "7,5,".
            test5 = test5 & CStr(progsetting.CurrentUser.ID) & ","

            strSQL = "SELECT Avilåst FROM Settings;"

            myrs = New ADODB.Recordset
            myrs.Open(strSQL, connobj, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
            myrs.Fields("Avilåst").Value = test5
            myrs.Update()
            myrs.Close()
            myrs = Nothing


            ' The trailing comma leaves an empty last element, which the Trim check below skips.
            oneuids = test5.Split(",")
            sf.conn = connobj
            sf.BackColor = progsetting.col1
            sf.Button1.BackColor = progsetting.col2
            For Each soneuid In oneuids
                If Not soneuid.Trim = "" Then
                    antalindex = antalindex + 1

                    one = sf.ListView1.Items.Add("#" & CStr(antalindex))
                    ' Each ID is converted with CLng and looked up in Database_Usercol to show the
                    ' user's name.
                    musdnamn = Database_Usercol.GetObjektFromID(CLng(soneuid)).Namn
                    one.SubItems.Add(musdnamn)
                    ' The first entry is the current holder and is shown as "Aviserar"; every
                    ' later entry is shown as waiting.
                    If antalindex = 1 Then
                        one.SubItems.Add("Aviserar")
                    Else
                        one.SubItems.Add("Väntar...")
                    End If
                End If
            Next
            ' The timer is enabled before the modal ShowDialog call, so it is running while the
            ' dialog is open.
            sf.Timer1.Enabled = True
            If sf.ShowDialog = System.Windows.Forms.DialogResult.Cancel Then

                strSQL = "SELECT Avilåst FROM Settings;"

                myrs = New ADODB.Recordset
                myrs.Open(strSQL, connobj, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                test5 = myrs.Fields("Avilåst").Value

                ' Prefixing a comma lets the first ID match too, and the extra comma offsets the
                ' leading comma of the pattern, so posi is the ID's index in test5. Example:
                ' "7,5," and user 5 give ",7,5,", where ",5," is found at 2, and Remove(2, 2)
                ' leaves "7,".
                Dim posi As Integer = ("," & test5).IndexOf("," & CStr(progsetting.CurrentUser.ID.ToString.Trim & ","))
                If posi >= 0 Then test5 = test5.Remove(posi, progsetting.CurrentUser.ID.ToString.Trim.Length + 1)


                myrs.Fields("Avilåst").Value = test5
                myrs.Update()
                myrs.Close()
                myrs = Nothing

                Return False
            Else
                Return True
            End If

        End If
        ' An empty queue is claimed outright by writing only the current ID. With no current user
        ' nothing is written, but the function still returns True.
        If Not progsetting.CurrentUser Is Nothing Then
            test5 = CStr(progsetting.CurrentUser.ID) & ","
            strSQL = "SELECT Avilåst FROM Settings;"

            myrs = New ADODB.Recordset
            myrs.Open(strSQL, connobj, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
            myrs.Fields("Avilåst").Value = test5
            myrs.Update()
            myrs.Close()
            myrs = Nothing
        End If
        Return True
    End Function

#Region "Gör en brevlista på det som är avbockat och som saknas en avi i systemet."
    ''' <summary>
    ''' Creates one letter per chosen recipient from the template at valdmall.path. Each row in
    ''' ListView7 gets a name, an object, an address and a status of "JA" or "Nej/NEJ - Fel". At the
    ''' end the user is asked whether to print everything opened in Word.
    ''' </summary>
    Public Sub Visabrevurval()
        Dim FinnsSql As String = ""
        Dim rs3 As ADODB.Recordset
        Dim newFileName As String = ""
        Dim lvIt As ListViewItem
        Dim minavtal As avtal
        Dim ClsDate As New kontrakt.ContractDocumentFiller
        Dim exists As Boolean
        Dim myi As Integer = 0
        Dim myseltag As Long = 0
        Dim messageresp As System.Windows.Forms.DialogResult = Windows.Forms.DialogResult.Cancel
        Dim continueresp As System.Windows.Forms.DialogResult = Windows.Forms.DialogResult.Cancel
        Dim wrdApp As Object 'introduces a variable of type Object

        ' Word is late-bound through COM, so every call on wrdApp is resolved at run time. The
        ' Finally block below quits this instance whatever happens inside the Try.
        wrdApp = CreateObject("Word.Application")
        Try

        ListView7.Items.Clear()
        Me.Cursor = Cursors.WaitCursor

        ClsDate.progsetting = progsetting
        ClsDate.Conn = connobj

        ' A visible ListView8 selects board-member mode; otherwise the checked agreement nodes in
        ' TreeView2 are used.
        If ListView8.Visible = True Then

            For Each onestyrr As ListViewItem In ListView8.CheckedItems
                Dim mystyr As cl_skapa.styrelsemedlem
                Dim myhyresgäst As cl_skapa.hyresgäst
                mystyr = onestyrr.Tag
                ' ärhyresgäst links a board member to a tenant record and may be Nothing for
                ' members who do not rent.
                myhyresgäst = mystyr.ärhyresgäst
                minavtal = Nothing
                If Not myhyresgäst Is Nothing Then
                    'Leta upp hyresgäsen i avtal
                    For Each ectavtal As cl_skapa.avtal In Database_avtalcoll
                        ' The first agreement whose tenant list contains this tenant is used, and
                        ' the search stops there.
                        If ectavtal.Hyresgäster.Contains(myhyresgäst) Then
                            minavtal = ectavtal
                            Exit For
                        End If
                    Next
                End If
                lvIt = ListView7.Items.Add(mystyr.namn)

                If Not minavtal Is Nothing Then
                    lvIt.SubItems.Add(minavtal.Hyresobjekt.Namn & ", " & minavtal.Hyresobjekt.Typ.Namn)
                    lvIt.SubItems.Add(minavtal.Hyresobjekt.Adress.Adress)
                Else
                    lvIt.SubItems.Add("")
                    lvIt.SubItems.Add("")
                End If
                ' minavtal is only ever set when a tenant exists, so this branch runs exactly for
                ' members who are not tenants. It builds a hyresgäst with ID 0 from the member's
                ' own name, e-mail, phone and address so that ReplaceText has tenant fields to
                ' fill.
                If myhyresgäst Is Nothing And minavtal Is Nothing Then
                    myhyresgäst = New cl_skapa.hyresgäst(mystyr.namn)
                    myhyresgäst.HyresgästID = 0
                    myhyresgäst.epost = mystyr.epost
                    myhyresgäst.Hemtelefon = mystyr.telefon
                    myhyresgäst.Adress = New HG_Adress(mystyr.adress, mystyr.postnr, mystyr.ort, Nothing)
                    myseltag = mystyr.ägareid
                End If
                ' The member's role is written onto the tenant object itself, which for real
                ' tenants is the object shared from the agreement collection.
                myhyresgäst.uppgift = mystyr.roll

                '--------------------------------------------------------------------------------
                'Gör en kopia på denna fil och lägger i dokument katalogen
                newFileName = progsetting.databaspath & "Dokument\" & "Brev.doc"
                ' Finds a free file name. myi is never reset between recipients, so numbers
                ' already tried are skipped. For example, if Brev.doc and Brev1.doc exist, the
                ' first letter gets Brev2.doc and the next one starts checking at Brev3.doc.
                While System.IO.File.Exists(newFileName)
                    myi = myi + 1
                    newFileName = progsetting.databaspath & "Dokument\" & "Brev" & CStr(myi) & ".doc"
                End While
                'Kopierar filen
                System.IO.File.Copy(valdmall.path, newFileName)

                'Sköt ersättningen.
                exists = ClsDate.ReplaceText(newFileName, minavtal, myhyresgäst, Nothing, Nothing, currägare, False)

                ' ReplaceText received the tenant, the owner in currägare, and the agreement if
                ' one was found. Only when it reports True is the copy opened in Word. Member
                ' letters are not recorded in Dokument.
                If exists = True Then
                    Try
                        wrdApp.Documents.Open(newFileName)
                        lvIt.SubItems.Add("JA")
                    Catch ex As Exception
                        lvIt.SubItems.Add("Nej - Fel")
                    End Try

                Else
                    lvIt.SubItems.Add("NEJ - Fel")
                    ' A failed fill removes the copied file, so no unfilled template is left in
                    ' the Dokument folder.
                    If System.IO.File.Exists(newFileName) Then
                        System.IO.File.Delete(newFileName)
                    End If
                End If

            Next
        Else
            ' Walks exactly three levels (owner, property, rental object). Owner and property tags
            ' ("Ä", "F") and fourth-level "S" co-invoicing nodes are never tested.
            For Each onefast As TreeNode In TreeView2.Nodes
                If onefast.GetNodeCount(True) > 0 Then
                    For Each onehotree As TreeNode In onefast.Nodes
                        For Each myavtalnode As TreeNode In onehotree.Nodes
                            ' Rental-object tags hold an agreement ID as text, or "0" for unlet
                            ' objects, which the check for values above 0 skips.
                            If myavtalnode.Checked = True And Not myavtalnode.Tag Is Nothing Then
                                'Den är avbockad och har ett avtalässigid som tag.
                                If CLng(myavtalnode.Tag) > 0 Then
                                    '------------------------------Avtalet har hyresgäst att aviseras.
                                    minavtal = Database_avtalcoll.GetObjektFromID(CLng(myavtalnode.Tag))

                                    ' Only the first tenant of the agreement is shown and
                                    ' recorded.
                                    lvIt = ListView7.Items.Add(minavtal.Hyresgäster(0).Namn)
                                    lvIt.SubItems.Add(minavtal.Hyresobjekt.Namn & ", " & minavtal.Hyresobjekt.Typ.Namn)
                                    lvIt.SubItems.Add(minavtal.Hyresobjekt.Adress.Adress)

                                    '--------------------------------------------------------------------------------
                                    'Gör en kopia på denna fil och lägger i dokument katalogen
                                    newFileName = progsetting.databaspath & "Dokument\" & "Brev.doc"
                                    While System.IO.File.Exists(newFileName)
                                        myi = myi + 1
                                        newFileName = progsetting.databaspath & "Dokument\" & "Brev" & CStr(myi) & ".doc"
                                    End While
                                    'Kopierar filen
                                    System.IO.File.Copy(valdmall.path, newFileName)

                                    'Sköt ersättningen.
                                    exists = ClsDate.ReplaceText(newFileName, minavtal, Nothing, Nothing, Nothing, Nothing, False)

                                    If exists = True Then
                                        Try

                                            ' The whole Dokument table is opened only to append
                                            ' one row through AddNew.
                                            FinnsSql = "SELECT * FROM Dokument;"
                                            rs3 = New ADODB.Recordset
                                            rs3.Open(FinnsSql, connobj, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)

                                            rs3.AddNew()
                                            ' Tree-mode letters are stored as document type 1,
                                            ' with the template description added after "Brev - ".
                                            ' The file name goes into both filnamn and filpath,
                                            ' and the object ID is stored as 0.
                                            rs3.Fields("Dokumenttyp-ID").Value = 1
                                            rs3.Fields("Beskrivning").Value = "Brev - " & valdmall.beskrivning
                                            rs3.Fields("mallnamn").Value = ""
                                            rs3.Fields("filnamn").Value = newFileName
                                            rs3.Fields("filpath").Value = newFileName
                                            rs3.Fields("Avtals-ID").Value = minavtal.ID
                                            rs3.Fields("Hyresgäst-ID").Value = minavtal.Hyresgäster(0).HyresgästID
                                            rs3.Fields("Hyresobjekt-ID").Value = 0
                                            ' -1 is the Access and VB value for True.
                                            rs3.Fields("visa").Value = -1
                                            rs3.Fields("Låstav").Value = 0

                                            rs3.Update()
                                            rs3.Close()
                                            rs3 = Nothing

                                            ' The Dokument row is saved before Word opens the
                                            ' file. If opening fails, the row stays and the status
                                            ' still reads "Nej - Fel".
                                            wrdApp.Documents.Open(newFileName)
                                            lvIt.SubItems.Add("JA")
                                        Catch ex As Exception
                                            lvIt.SubItems.Add("Nej - Fel")
                                        End Try

                                    Else
                                        lvIt.SubItems.Add("NEJ - Fel")
                                        If System.IO.File.Exists(newFileName) Then
                                            System.IO.File.Delete(newFileName)
                                        End If
                                    End If


                                    '-----------------------
                                End If
                            End If
                        Next

                    Next
                End If
            Next
        End If
        ''''''''''''''''''''''''''''''''''''''''''
        If MsgBox("Vill Ni skriva ut dokumenten?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Skriv ut dokument") = MsgBoxResult.Yes Then
            ' Word's Documents collection is 1-based, so this loop prints indexes 1 through Count,
            ' covering every document open in this Word instance.
            Dim antal As Integer = CInt(wrdApp.Documents.Count)
            myi = 1
            While myi <= antal
                wrdApp.documents(myi).printout()
                myi = myi + 1
            End While
        End If

        Finally
        ' Runs after success or after an exception, so Word is closed and the wait cursor is reset
        ' either way.
        wrdApp.quit()
        wrdApp = Nothing
        Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Fills TreeView2 once with owners, their properties, and each property's rental objects. Each
    ''' rental-object line is labeled with its tenant, invoicing method and last invoiced period,
    ''' and its agreement ID is stored for Visabrevurval.
    ''' </summary>
    Public Sub VisaBrevAvtalsObjekt()
        '4
        'Avtal, med Avtalsnummer från Hyresobjekt och innehavare
        'endast Aktuella och kommande hyresobjekt.
        'endast Aktuella och kommande avtal.
        Dim strSQL As String = ""
        Dim rs As ADODB.Recordset
        Dim testdate As String = ""
        Dim Class1 As New cl_skapa.Class1
        testdate = Date.Now.ToShortDateString
        '#4341
        TreeView2.Visible = True
        Dim lvIt As System.Windows.Forms.ListViewItem

        Dim samhyresobjekt As cl_skapa.hyresobjekt
        Dim myhyresobjektid As Long
        Dim föregåendeid As Long

        Dim myavtalobjekt As cl_skapa.avtal
        Dim myhotree As TreeNode
        Dim myhotree2 As TreeNode
        Dim ectfast As Fastighet
        Dim myhotree3 As TreeNode
        Dim aobj As cl_skapa.hyresobjekt
        Dim myhotree4 As TreeNode
        ' When stegversion is 1 the method exits at once, so no tree is built.
        If progsetting.stegversion = 1 Then
            Exit Sub
        End If
        ' A tree that already has nodes is left as it is, so new or changed agreements only appear
        ' once the nodes have been cleared.
        If TreeView2.Nodes.Count > 0 Then
        Else
            TreeView2.Nodes.Clear()
            TreeView2.Visible = True
            Me.Cursor = Cursors.WaitCursor
            For Each ectägare As cl_skapa.Fastägare In Database_ägarecoll
                myhotree = TreeView2.Nodes.Add(ectägare.Namn)
                ' Owner nodes are tagged "Ä" and property nodes "F", which letter generation
                ' ignores because it reads only the third level.
                myhotree.Tag = "Ä"
                myhotree.Checked = False

                '-------------------------------------------------FASTIGHETER
                For Each ectfast In Database_fastcoll
                    If ectfast.Ägare.ID = ectägare.ID Then
                        myhotree2 = myhotree.Nodes.Add(ectfast.Nr & ", " & ectfast.Namn)
                        myhotree2.Tag = "F"
                        myhotree2.Checked = False
                        '---------------------------------------------------HYRESOBJEKT
                        For Each aobj In ectfast.hocoll
                            If Not föregåendeid = aobj.HyresobjektID Then
                                myavtalobjekt = Nothing
                                myhotree3 = myhotree2.Nodes.Add(aobj.Namn & ", " & aobj.Kategori.Namn & ", " & aobj.Typ.Namn)
                                myhotree3.Checked = False
                                ' The current agreement takes priority, then the first upcoming
                                ' one; if neither exists the tag is "0". For example, an object
                                ' with no current agreement and an upcoming agreement 42 gets Tag
                                ' "42".
                                If Not aobj.nuvarandeavtal Is Nothing Then

                                    myavtalobjekt = aobj.nuvarandeavtal
                                    myhotree3.Tag = CStr(myavtalobjekt.ID)

                                ElseIf aobj.kommandeavtal.Count > 0 Then
                                    myavtalobjekt = aobj.kommandeavtal(0)
                                    myhotree3.Tag = CStr(myavtalobjekt.ID)
                                Else
                                    myhotree3.Tag = "0"
                                End If
                                If Not myavtalobjekt Is Nothing Then
                                    myhotree3.Text = myhotree3.Text & " [" & myavtalobjekt.Hyresgäster(0).Namn & "]"
                                    myhotree3.Text = myhotree3.Text & " [" & myavtalobjekt.Avisätt.Namn & "]"
                                    myhyresobjektid = myavtalobjekt.ID
                                    'Uppdaterar med senaste aviserade perioden.
                                    strSQL = "SELECT Avier.[Avtals-ID], Max(Avier.Tom) AS MaxförFrom, Avier.Backad"
                                    strSQL = strSQL & " FROM Avier GROUP BY Avier.[Avtals-ID], Avier.Backad"
                                    strSQL = strSQL & " HAVING (((Avier.[Avtals-ID])=" & myavtalobjekt.ID & ") AND ((Avier.Backad)=0));"

                                    rs = New ADODB.Recordset
                                    rs.Open(strSQL, connobj, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                                    If Not rs.EOF Then
                                        If Not rs.Fields("MaxförFrom").Value Is System.DBNull.Value Then
                                            If IsDate(rs.Fields("MaxförFrom").Value) Then
                                                myhotree3.Text = myhotree3.Text & " " & Class1.GörOmDatum(rs.Fields("MaxförFrom").Value, cl_skapa.Class1.Datumformat.ÅrMånadsdatum)
                                            Else
                                                myhotree3.Text = myhotree3.Text & " " & "Ej aviserad tidigare"
                                            End If
                                        Else
                                            myhotree3.Text = myhotree3.Text & " " & "Ej aviserad tidigare"
                                        End If
                                    Else
                                        myhotree3.Text = myhotree3.Text & " " & "Ej aviserad tidigare"
                                    End If
                                    rs.Close()
                                    rs = Nothing

                                    ' When stegversion is above 3, co-invoiced agreements are
                                    ' looked up through Samaviserat. Only the first matching row
                                    ' becomes a child node, tagged "S" plus the rental object's
                                    ' ID.
                                    If progsetting.stegversion > 3 Then
                                        strSQL = "SELECT Samaviserat.[Avtals-ID1], Avtal.[Avtals-ID], Avtal.[Hyresobjekt-ID]"
                                        strSQL = strSQL & " FROM Samaviserat INNER JOIN Avtal ON Samaviserat.[Avtals-ID2] = Avtal.[Avtals-ID]"
                                        strSQL = strSQL & " WHERE (((Samaviserat.[Avtals-ID1])=" & myavtalobjekt.ID & "));"

                                        rs = New ADODB.Recordset
                                        rs.Open(strSQL, connobj, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)

                                        If Not rs.EOF Then
                                            'Lägger till det samaviserade hyresobjektet i visningen.
                                            samhyresobjekt = Database_hocoll.GetObjektFromID(CLng(rs.Fields("Hyresobjekt-ID").Value))
                                            myhotree4 = myhotree3.Nodes.Add("Samaviseras med: " & samhyresobjekt.Namn & ", " & samhyresobjekt.Kategori.Namn & ", " & samhyresobjekt.Typ.Namn)
                                            myhotree4.Tag = "S" & samhyresobjekt.HyresobjektID.ToString
                                        Else
                                            myhotree3.Text = myhotree3.Text & " " & "Ej aviserad tidigare"
                                        End If
                                        rs.Close()
                                        rs = Nothing
                                    End If
                                Else
                                    ' Objects with no current or upcoming agreement are marked
                                    ' unlet and drawn in red.
                                    myhotree3.Text = myhotree3.Text & " " & "[Outhyrd] Ej aviserad tidigare"
                                    myhotree3.ForeColor = System.Drawing.Color.Red
                                    myhyresobjektid = 0
                                End If
                                ' When an object has both a current and an upcoming agreement, the
                                ' start date and first tenant of the upcoming one are appended.
                                If Not aobj.nuvarandeavtal Is Nothing Then
                                    '----------------------Rad ok och kan skapa nytt avtal
                                    If aobj.kommandeavtal.Count > 0 Then
                                        myhotree3.Text = myhotree3.Text & ", Fr.o.m " & aobj.kommandeavtal(0).From & ", " & aobj.kommandeavtal(0).Hyresgäster(0).Namn
                                    End If
                                End If
                            End If
                        Next
                    End If
                Next
                ' Each owner node is expanded once its properties and rental objects have been
                ' added.
                myhotree.Expand()
            Next

            Me.Cursor = Cursors.Default
            ' Scrolls to the first node only when the tree has any nodes at all, since indexing
            ' Nodes(0) on an empty tree would fail.
            If TreeView2.GetNodeCount(True) > 0 Then
                TreeView2.Nodes(0).EnsureVisible()
            End If
        End If

    End Sub
#End Region

End Class
