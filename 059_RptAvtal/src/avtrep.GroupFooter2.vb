' Formats a group footer: it sorts the collected debit items by text, writes the group's sum,
' let-out amount, VAT and total, then lists each debit item with its amounts and column totals.
' Each item is also merged by text into the running collection debcolläg. The group figures are
' added to the ägsum, ägmoms and ägoutsum totals. debcoll is then replaced with an empty
' collection so the next group starts fresh.
Partial Public Class avtrep
    Inherits GrapeCity.ActiveReports.SectionReport

    Private Sub GroupFooter2_Format(ByVal sender As Object, ByVal e As System.EventArgs) Handles GroupFooter2.Format
        Dim crlf As String = Chr(13) + Chr(10)
        Dim sortera As Boolean
        Dim ömtext As String = ""
        Dim ömoutsum, ömsum, totsum As Double
        Dim ommoms, omoms, omoutsum As Double
        ' Bubble sort by Text. Collection indexes start at 1, so q stops at Count-1 to compare
        ' neighbours q and q+1. Passes repeat until one makes no swap; an empty or one-item
        ' collection ends after a single pass.
        Do
            sortera = True
            For q = 1 To debcoll.Count - 1
                If CType(debcoll(q), debitem).Text > CType(debcoll(q + 1), debitem).Text Then
                    ömtext = CType(debcoll(q), debitem).Text : omoms = CType(debcoll(q), debitem).Vat : ömoutsum = CType(debcoll(q), debitem).outhyrt : ömsum = CType(debcoll(q), debitem).Sum
                    CType(debcoll(q), debitem).Text = CType(debcoll(q + 1), debitem).Text : CType(debcoll(q), debitem).Vat = CType(debcoll(q + 1), debitem).Vat : CType(debcoll(q), debitem).outhyrt = CType(debcoll(q + 1), debitem).outhyrt : CType(debcoll(q), debitem).Sum = CType(debcoll(q + 1), debitem).Sum
                    CType(debcoll(q + 1), debitem).Text = ömtext : CType(debcoll(q + 1), debitem).Vat = omoms : CType(debcoll(q + 1), debitem).outhyrt = ömoutsum : CType(debcoll(q + 1), debitem).Sum = ömsum : sortera = False
                    Byt(CType(debcoll(q), debitem).Code, CType(debcoll(q + 1), debitem).Code)
                End If
            Next
        Loop Until sortera = True
        TextBox13.Text = "Summa fastighet:" & crlf
        TextBox12.Text = Format(fastsum, "##,##0") & " kr" & crlf
        If fastoutsum > 0 Then
            TextBox13.Text = TextBox13.Text & "Outhyrt fastighet:" & crlf
            TextBox12.Text = TextBox12.Text & Format(fastoutsum, "##,##0") & " kr" & crlf
        End If
        ' Fix(x + 0.5) rounds half up for non-negative values, e.g. 1234.5 becomes 1235 and
        ' 1234.49 becomes 1234. The rounded value also feeds the total and ägmoms.
        fastmoms = Fix(fastmoms + 0.5)
        If fastmoms > 0 Then
            TextBox13.Text = TextBox13.Text & "Summa moms fastighet:" & crlf
            TextBox12.Text = TextBox12.Text & Format(fastmoms, "##,##0") & " kr" & crlf
        End If
        ' The blank line is added to both boxes so labels and amounts stay aligned line for line.
        TextBox13.Text = TextBox13.Text & crlf
        TextBox12.Text = TextBox12.Text & crlf
        TextBox13.Text = TextBox13.Text & "Totalt fastighet:"
        TextBox12.Text = TextBox12.Text & Format(fastmoms + fastsum + fastoutsum, "##,##0") & " kr"
        Dim deb As debitem
        For Each deb In debcoll
            TextBox18.Text = TextBox18.Text & deb.Text & crlf
            TextBox15.Text = TextBox15.Text & Format(deb.Sum, "##,##0") & " kr" & crlf
            totsum = totsum + deb.Sum
            TextBox16.Text = TextBox16.Text & Format(deb.Vat, "##,##0") & " kr" & crlf
            ommoms = ommoms + deb.Vat
            TextBox17.Text = TextBox17.Text & Format(deb.outhyrt, "##,##0") & " kr" & crlf
            omoutsum = omoutsum + deb.outhyrt
            ' sortera is reused here as a flag meaning "an item with this text already exists in
            ' debcolläg".
            sortera = False
            If debcolläg.Count > 0 Then
                Dim läggtill As debitem
                ' Only the first item with matching text receives the amounts.
                For Each läggtill In debcolläg
                    If läggtill.Text = deb.Text Then
                        sortera = True
                        läggtill.Sum = läggtill.Sum + deb.Sum
                        läggtill.outhyrt = läggtill.outhyrt + deb.outhyrt
                        läggtill.Vat = läggtill.Vat + deb.Vat
                        Exit For
                    End If
                Next
            End If
            If sortera = False Then
                ' A new item is stored so that later merges change this copy, not deb.
                Dim lägerr As New debitem
                lägerr.Code = deb.Code
                lägerr.Vat = deb.Vat
                lägerr.outhyrt = deb.outhyrt
                lägerr.Sum = deb.Sum
                lägerr.Text = deb.Text
                debcolläg.Add(lägerr)
            End If
        Next
        ' Each row ended with a two-character line break, which is trimmed here; empty boxes are
        ' skipped so Substring never gets a negative length.
        If TextBox18.Text <> "" Then TextBox18.Text = TextBox18.Text.Substring(0, TextBox18.Text.Length - 2)
        If TextBox15.Text <> "" Then TextBox15.Text = TextBox15.Text.Substring(0, TextBox15.Text.Length - 2)
        If TextBox16.Text <> "" Then TextBox16.Text = TextBox16.Text.Substring(0, TextBox16.Text.Length - 2)
        If TextBox17.Text <> "" Then TextBox17.Text = TextBox17.Text.Substring(0, TextBox17.Text.Length - 2)
        TextBox10.Text = Format(totsum, "##,##0") & " kr"
        TextBox19.Text = Format(ommoms, "##,##0") & " kr"
        TextBox20.Text = Format(omoutsum, "##,##0") & " kr"
        ägsum = ägsum + fastsum
        ägmoms = ägmoms + fastmoms
        ägoutsum = ägoutsum + fastoutsum
        ' The items stay reachable through debcolläg after this reset.
        debcoll = New Collection
    End Sub

    ''' <summary>
    ''' Swaps two values through ByRef parameters.
    ''' </summary>
    Private Shared Sub Byt(Of T)(ByRef a As T, ByRef b As T)
        Dim c As T = a : a = b : b = c
    End Sub

End Class
