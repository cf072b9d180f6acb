''' <summary>
''' A plain list of a register (Class1.VisaKategorier, VisaTyper); the chosen category is kept
''' in ChoosenKategori when the list closes with OK.
''' </summary>
Partial Public Class Lista

    ''' <summary>
    ''' Set only by Button1. It is Nothing when no row was selected or when the selected row holds a
    ''' Typ.
    ''' </summary>
    Public ChoosenKategori As Kategori

    ''' <summary>
    ''' NULL columns become empty strings, so the constructors below never receive DBNull.
    ''' </summary>
    Private Shared Function Tx(ByVal v As Object) As String
        If v Is Nothing OrElse v Is DBNull.Value Then Return ""
        Return CStr(v)
    End Function

    Public Sub VisaKategorier(ByVal conn As ADODB.Connection)
        ListView1.Items.Clear()
        Dim rs As New ADODB.Recordset
        rs.Open("SELECT * FROM Kategorier ORDER BY KategoriNamn;", conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
        Do While rs.EOF = False
            ' Only the name, key and account are loaded here; the other Kategori properties stay
            ' at their defaults.
            Dim k As New Kategori(Tx(rs.Fields("KategoriNamn").Value), rs.Fields("Kategori-ID").Value, Tx(rs.Fields("Konto").Value))
            ListView1.Items.Add(k.Namn).Tag = k
            rs.MoveNext()
        Loop
        rs.Close()
    End Sub

    Public Sub VisaTyper(ByVal conn As ADODB.Connection)
        ListView1.Items.Clear()
        Dim rs As New ADODB.Recordset
        rs.Open("SELECT * FROM HyresobjektTyper ORDER BY TypNamn;", conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
        Do While rs.EOF = False
            ' Rows in this list carry a Typ, so OK on this list leaves ChoosenKategori as Nothing.
            Dim t As New Typ(Tx(rs.Fields("TypNamn").Value), rs.Fields("HyresobjektTyp-ID").Value)
            ListView1.Items.Add(t.Namn).Tag = t
            rs.MoveNext()
        Loop
        rs.Close()
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        ' Cleared first, so a choice from an earlier opening cannot survive an OK with nothing
        ' selected.
        ChoosenKategori = Nothing
        If ListView1.SelectedItems.Count > 0 AndAlso TypeOf ListView1.SelectedItems(0).Tag Is Kategori Then
            ChoosenKategori = ListView1.SelectedItems(0).Tag
        End If
    End Sub
End Class
