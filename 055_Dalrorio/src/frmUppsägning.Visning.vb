' Fills the form's property and agreement pickers, handles closing and tracks panel navigation.
' VisaFastigheter queries the properties the current user may see and resolves each ID through the
' shared property collection into two combo boxes. It can also reselect a given property.
' VisaAvtalsObjekt lists each rental object in the shared collection that has a usable agreement
' in ListView4, tagging every row with a MittObjekt that holds the object and the agreement.
' CurrentPanel pushes the panel being left onto stegen before switching, and closing the form
' offers to delete objects created during the session.
Imports cl_skapa
Partial Public Class frmUppsägning
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Builds one of three queries. If the company setting matches one specific name and a user is
    ''' logged in, access is checked per property through AnvÅtkomstFastighet. If only a user is
    ''' logged in, access is checked per owner through AnvÅtkomst. With no user, every property is
    ''' listed. Rows qualify only when Åtkomst equals -1. Both combo boxes are cleared first, so
    ''' repeated calls don't duplicate entries.
    ''' </summary>
    Sub VisaFastigheter(Optional ByVal fast As Fastighet = Nothing)
        Dim strsql As String = ""
        ComboBox1.Items.Clear()
        ComboBox2.Items.Clear()
        If DalrorioMDI.progsetting.company = "Exempelbostäder AB" AndAlso DalrorioMDI.progsetting.CurrentUser IsNot Nothing Then
            strsql = "SELECT Fastigheter.[Fastighets-ID], Fastigheter.Fastighetsnummer, Fastigheter.Fastighetsnamn, Fastigheter.[Fastighetsägare-ID], AnvÅtkomstFastighet.[Användar-ID], AnvÅtkomstFastighet.Åtkomst"
            strsql = strsql & " FROM Fastigheter INNER JOIN AnvÅtkomstFastighet ON Fastigheter.[Fastighets-ID] = AnvÅtkomstFastighet.[Fastighets-ID]"
            strsql = strsql & " WHERE (((AnvÅtkomstFastighet.[Användar-ID])=" & DalrorioMDI.progsetting.CurrentUser.ID & ") AND ((AnvÅtkomstFastighet.Åtkomst)=-1))"
            strsql = strsql & " ORDER BY Fastigheter.Fastighetsnamn;"
        Else
            If DalrorioMDI.progsetting.CurrentUser IsNot Nothing Then
                strsql = "SELECT Fastigheter.[Fastighets-ID], Fastigheter.Fastighetsnummer, Fastigheter.Fastighetsnamn, Fastigheter.[Fastighetsägare-ID], AnvÅtkomst.[Användar-ID], AnvÅtkomst.Åtkomst"
                strsql = strsql & " FROM Fastigheter INNER JOIN AnvÅtkomst ON Fastigheter.[Fastighetsägare-ID] = AnvÅtkomst.[Fastighetsägare-ID]"
                strsql = strsql & " WHERE (((AnvÅtkomst.[Användar-ID])=" & DalrorioMDI.progsetting.CurrentUser.ID & ") AND ((AnvÅtkomst.Åtkomst)=-1))"
                strsql = strsql & " ORDER BY Fastigheter.Fastighetsnamn;"
            Else
                strsql = "SELECT Fastigheter.[Fastighets-ID], Fastigheter.Fastighetsnummer, Fastigheter.Fastighetsnamn, Fastigheter.[Fastighetsägare-ID]"
                strsql = strsql & " FROM Fastigheter ORDER BY Fastigheter.Fastighetsnamn;"
            End If

        End If

        Dim rs As New ADODB.Recordset
        rs.Open(strsql, DalrorioMDI.connobj, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
        Do While rs.EOF = False
            ' The same instance from the shared collection goes into both combo boxes, so the
            ' selection below can assign one object to both.
            ComboBox1.Items.Add(DalrorioMDI.Database_fastcoll.GetObjektFromID(CLng(rs.Fields("Fastighets-ID").Value)))
            ComboBox2.Items.Add(DalrorioMDI.Database_fastcoll.GetObjektFromID(CLng(rs.Fields("Fastighets-ID").Value)))

            rs.MoveNext()
        Loop
        rs.Close()
        rs = Nothing
        If fast IsNot Nothing Then
            ' Matching is by ID because the passed property may be a different instance. Only the
            ' first match is selected.
            For Each Fast2 As Fastighet In ComboBox1.Items
                If Fast2.ID = fast.ID Then
                    ComboBox1.SelectedItem = Fast2
                    ComboBox2.SelectedItem = Fast2
                    Exit For
                End If
            Next

        End If

    End Sub
    Sub VisaAvtalsObjekt(currho As cl_skapa.hyresobjekt)
        Dim strsql As String = ""
        Dim avtalrs As ADODB.Recordset
        Dim hgrs As ADODB.Recordset
        Dim curravtal As String = ""
        curravtal = Date.Now.ToShortDateString
        myconn = DalrorioMDI.connobj
        ListView4.Items.Clear()
        For Each currobjekt As cl_skapa.hyresobjekt In DalrorioMDI.Database_hocoll
            Dim currobjektavtal As cl_skapa.avtal = Nothing
            ' An object is considered only if it has a current agreement or at least one upcoming
            ' one. A current agreement that is not terminated wins. If it is terminated, the first
            ' upcoming agreement is used instead. With no upcoming agreement, the terminated one
            ' is kept only while its end date (Tom) is not before today. For example, a terminated
            ' agreement ending next month with nothing upcoming still gets a row.
            If Not currobjekt.nuvarandeavtal Is Nothing Or (currobjekt.nuvarandeavtal Is Nothing And currobjekt.kommandeavtal.Count > 0) Then
                If currobjekt.nuvarandeavtal IsNot Nothing Then
                    If currobjekt.nuvarandeavtal.Uppsagt = False Then
                        currobjektavtal = currobjekt.nuvarandeavtal
                    Else
                        If currobjekt.kommandeavtal.Count > 0 Then
                            currobjektavtal = currobjekt.kommandeavtal(0)
                        Else
                            If Not (currobjekt.nuvarandeavtal.Tom < Date.Now.ToShortDateString) Then
                                currobjektavtal = currobjekt.nuvarandeavtal
                            End If
                        End If
                    End If
                Else
                    currobjektavtal = currobjekt.kommandeavtal(0)
                End If

                If currobjektavtal IsNot Nothing Then
                    Dim curravt As New MittObjekt
                    curravt.AvtID = currobjektavtal.ID

                    Dim lvitm As ListViewItem = ListView4.Items.Add(currobjekt.Namn)
                    lvitm.SubItems.Add(currobjekt.Typ.Namn)
                    ' The tenant column shows only the first tenant of the chosen agreement.
                    lvitm.SubItems.Add(currobjektavtal.Hyresgäster(0).Namn)
                    curravt.HoID = currobjekt
                    curravt.avtal = currobjektavtal
                    lvitm.Tag = curravt
                End If
            End If
        Next
        If currho IsNot Nothing Then
            For Each lvit As ListViewItem In ListView4.Items
                ' Rows are matched to currho by HyresobjektID. The first match is selected,
                ' scrolled into view and enables Button_Nästa.
                If CType(lvit.Tag, MittObjekt).HoID.HyresobjektID = currho.HyresobjektID Then
                    lvit.Selected = True
                    lvit.EnsureVisible()
                    Button_Nästa.Enabled = True
                    Exit For
                End If
            Next
        End If

    End Sub

    ''' <summary>
    ''' Reads and writes MyCurrAvtal directly, with no other effect.
    ''' </summary>
    Property AktivtAvtal() As cl_skapa.avtal
        Get
            Return MyCurrAvtal
        End Get
        Set(ByVal value As cl_skapa.avtal)
            MyCurrAvtal = value
        End Set
    End Property
    ''' <summary>
    ''' Before closing, asks once about deleting all objects in Lokaluppdhocoll and separately about
    ''' deleting Sammanslagningsobjekt. Each deletion uses the shared connection and happens only on
    ''' a Yes answer.
    ''' </summary>
    Private Sub Button_Stäng_Click(sender As Object, e As EventArgs) Handles Button_Stäng.Click
        If Lokaluppdhocoll IsNot Nothing Then
            If Lokaluppdhocoll.Count > 0 Then
                If MsgBox("Skall objekten Ni skapade tas bort?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, "Ta bort") = MsgBoxResult.Yes Then
                    For Each currho As cl_skapa.hyresobjekt In Lokaluppdhocoll
                        If currho.Delete(DalrorioMDI.connobj) Then

                        End If
                    Next
                End If
            End If
        End If
        If Sammanslagningsobjekt IsNot Nothing Then
            If MsgBox("Skall objektet Ni skapade tas bort?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, "Ta bort") = MsgBoxResult.Yes Then
                If Sammanslagningsobjekt.Delete(DalrorioMDI.connobj) Then

                End If
            End If
        End If

        Me.Close()
    End Sub
    Property CurrentPanel As Panel
        Get
            Return currpanel
        End Get
        Set(ByVal value As Panel)
            ' The outgoing panel is pushed onto stegen only when one exists, differs from the new
            ' panel and the switch is not a backward step (tillbaka). Reassigning the same panel
            ' still reloads its properties through LoadPanelProperties.
            If currpanel IsNot Nothing AndAlso currpanel IsNot value AndAlso Not tillbaka Then stegen.Add(currpanel)
            currpanel = value
            LoadPanelProperties(currpanel)
        End Set
    End Property

    ''' <summary>
    ''' Setting StartPanel only stores the panel. It changes neither CurrentPanel nor stegen.
    ''' </summary>
    Property StartPanel As Panel
        Get
            Return MyStartPanel
        End Get
        Set(ByVal value As Panel)
            MyStartPanel = value
        End Set
    End Property
End Class
