' The selection control ApplicantReport shows; it was missing and is written from the provider's calls (katcoll, omrcoll,
' typcoll, GroupBox1 for the report, GroupBox2 for the interest-portal Excel list). Plainest layout: check lists.
Imports cl_skapa

Public Class Selkontroll
    Private myprog As cl_skapa.progsettings

    Public Property progsettings() As cl_skapa.progsettings
        Get
            Return myprog
        End Get
        Set(ByVal Value As cl_skapa.progsettings)
            myprog = Value
        End Set
    End Property

    ''' <summary>The checked categories; Nothing when none is checked (the report then takes every category).</summary>
    Public ReadOnly Property katcoll() As cl_skapa.KategoriCollection
        Get
            If CheckedListBox1.CheckedItems.Count = 0 Then Return Nothing
            Dim coll As New cl_skapa.KategoriCollection
            For Each kat As cl_skapa.Kategori In CheckedListBox1.CheckedItems
                coll.Add(kat)
            Next
            Return coll
        End Get
    End Property

    ''' <summary>The checked areas (none checked: no area filter).</summary>
    Public ReadOnly Property omrcoll() As cl_skapa.områdescoll
        Get
            Dim coll As New cl_skapa.områdescoll
            For Each omr As cl_skapa.område In CheckedListBox2.CheckedItems
                coll.Add(omr)
            Next
            Return coll
        End Get
    End Property

    ''' <summary>The checked rental-unit types (none checked: no type filter).</summary>
    Public ReadOnly Property typcoll() As cl_skapa.TypCollection
        Get
            Dim coll As New cl_skapa.TypCollection
            For Each typ As cl_skapa.Typ In CheckedListBox3.CheckedItems
                coll.Add(typ)
            Next
            Return coll
        End Get
    End Property

    Public Sub Populate(ByVal conn As ADODB.Connection, ByVal selektion As String)
        Dim rs As New ADODB.Recordset
        CheckedListBox1.Items.Clear()
        CheckedListBox2.Items.Clear()
        CheckedListBox3.Items.Clear()
        rs.Open("SELECT * FROM Kategorier ORDER BY KategoriNamn;", conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
        Do While Not rs.EOF
            CheckedListBox1.Items.Add(New cl_skapa.Kategori(rs.Fields("KategoriNamn").Value, rs.Fields("Kategori-ID").Value, ""))
            rs.MoveNext()
        Loop
        rs.Close()
        rs = New ADODB.Recordset
        rs.Open("SELECT * FROM Område ORDER BY Namn;", conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
        Do While Not rs.EOF
            Dim omr As New cl_skapa.område
            omr.Id = rs.Fields("Område-ID").Value
            omr.Namn = rs.Fields("Namn").Value
            CheckedListBox2.Items.Add(omr)
            rs.MoveNext()
        Loop
        rs.Close()
        rs = New ADODB.Recordset
        rs.Open("SELECT * FROM HyresobjektTyper ORDER BY TypNamn;", conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
        Do While Not rs.EOF
            CheckedListBox3.Items.Add(New cl_skapa.Typ(rs.Fields("TypNamn").Value, rs.Fields("HyresobjektTyp-ID").Value))
            rs.MoveNext()
        Loop
        rs.Close()
    End Sub
End Class
