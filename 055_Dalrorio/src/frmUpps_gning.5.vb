' The wizard's start, Tillbaka, the contract list's choice and the tab order of a step.
Partial Public Class frmUppsägning
    Inherits System.Windows.Forms.Form

    ''' <summary>The steps shown before the current one, for Tillbaka.</summary>
    Private stegen As New List(Of Panel)

    Private Sub frmUppsägning_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        If myconn Is Nothing Then myconn = DalrorioMDI.connobj
        If currpanel Is Nothing Then CurrentPanel = If(MyStartPanel, Panel_Avt)
    End Sub

    ''' <summary>True while Tillbaka goes back, so the step left is not remembered.</summary>
    Private tillbaka As Boolean

    Private Sub Button_Tillbaka_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button_Tillbaka.Click
        If stegen.Count = 0 Then Exit Sub
        Dim pan As Panel = stegen(stegen.Count - 1)
        stegen.RemoveAt(stegen.Count - 1)
        tillbaka = True
        CurrentPanel = pan
        tillbaka = False
    End Sub

    ''' <summary>The chosen row of the contract list becomes the object and contract to terminate.</summary>
    Private Sub ListView4_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListView4.SelectedIndexChanged
        If ListView4.SelectedItems.Count = 0 Then Exit Sub
        Dim valt As MittObjekt = CType(ListView4.SelectedItems(0).Tag, MittObjekt)
        AktivtObjekt = valt.HoID
        AktivtAvtal = valt.avtal
        oldtom = AktivtAvtal.Tom
        Button_Nästa.Enabled = True
    End Sub

    ''' <summary>Tab order of a step: its controls in the order they stand, then Nästa and Tillbaka.</summary>
    Private Sub SättTabIndex(ByVal pan As Panel)
        Dim i As Integer = 0
        For Each ctl As Control In pan.Controls
            ctl.TabIndex = i
            i += 1
        Next
        Button_Nästa.TabIndex = i
        Button_Tillbaka.TabIndex = i + 1
    End Sub
End Class
