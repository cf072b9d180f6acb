' Models properties (Fastighet) and their street addresses (Fastighetsadress), with a typed list
' wrapper for each, and persists them to the Fastigheter and FastighetsAdresser tables through
' ADODB recordsets. For each entity, Save chooses between updating and inserting by whether its ID
' is above zero. An insert reads the new key back from the last row of a key-ordered recordset and
' stores it on the object, so later Saves take the update path. Refresh and Unlock select the row
' by that same ID, so they only reach a row once the ID has been set by Save or by the caller. An
' address writes its Fastighet's ID as Fastighets-ID, so an address saved while its property is
' still unsaved gets Fastighets-ID 0.
Imports ADODB.Recordset

''' <summary>
''' Typed list of Fastighetsadress objects built on CollectionBase; every member forwards to the
''' inner List, so duplicates are kept and index errors come from List itself.
''' </summary>
Public Class FastAdrCollection
    Inherits CollectionBase

    Default Public Property Item(ByVal index As Integer) As Fastighetsadress
        Get
            Return CType(List.Item(index), Fastighetsadress)
        End Get
        Set(ByVal Value As Fastighetsadress)
            List.Item(index) = Value
        End Set
    End Property

    Public Function Add(ByVal value As Fastighetsadress) As Integer
        Return (List.Add(value))
    End Function

    Public Function IndexOf(ByVal value As Fastighetsadress) As Integer
        Return (List.IndexOf(value))
    End Function
    ''' <summary>
    ''' Linear scan that returns the first address whose AdressID equals id. When nothing matches,
    ''' the function result is never assigned, so the caller gets Nothing.
    ''' </summary>
    Function GetObjektFromID(id As Long) As Fastighetsadress

        Dim obj As Fastighetsadress

        ' For Each casts each stored element to Fastighetsadress as it goes.
        For Each obj In List

            If obj.AdressID = id Then
                GetObjektFromID = obj
                Exit For
            End If
        Next
    End Function
    Public Sub Insert(ByVal index As Integer, ByVal value As Fastighetsadress)

        List.Insert(index, value)

    End Sub

    Public Sub Remove(ByVal value As Fastighetsadress)

        List.Remove(value)

    End Sub

    Public Function Contains(ByVal value As Fastighetsadress) As Boolean

        Return (List.Contains(value))

    End Function


End Class

''' <summary>
''' Same typed wrapper for Fastighet objects, with lookup by either the database ID or orgid.
''' </summary>
Public Class FastCollection
    Inherits CollectionBase

    Default Public Property Item(ByVal index As Integer) As Fastighet
        Get
            Return CType(List.Item(index), Fastighet)
        End Get
        Set(ByVal Value As Fastighet)
            List.Item(index) = Value
        End Set
    End Property

    Public Function Add(ByVal value As Fastighet) As Integer
        Return (List.Add(value))
    End Function

    Public Function IndexOf(ByVal value As Fastighet) As Integer
        Return (List.IndexOf(value))
    End Function
    ''' <summary>
    ''' Returns the first match or Nothing. Unsaved properties all have ID 0, so a lookup of 0
    ''' returns the first unsaved one in list order.
    ''' </summary>
    Function GetObjektFromID(id As Long) As Fastighet

        Dim obj As Fastighet

        For Each obj In List

            If obj.ID = id Then
                GetObjektFromID = obj
                Exit For
            End If
        Next
    End Function
    ''' <summary>
    ''' Same first-match scan keyed on the public orgid field, which defaults to 0 and is neither
    ''' written by Save nor read by Refresh.
    ''' </summary>
    Function GetObjektFromOrgID(id As Long) As Fastighet

        Dim obj As Fastighet

        For Each obj In List

            If obj.orgid = id Then
                GetObjektFromOrgID = obj
                Exit For
            End If
        Next
    End Function
    Public Sub Insert(ByVal index As Integer, ByVal value As Fastighet)

        List.Insert(index, value)

    End Sub

    Public Sub Remove(ByVal value As Fastighet)

        List.Remove(value)

    End Sub

    Public Function Contains(ByVal value As Fastighet) As Boolean

        Return (List.Contains(value))

    End Function


End Class
''' <summary>
''' One row of Fastigheter plus related in-memory collections; only the scalar fields are persisted,
''' by Save, and reloaded in part by Refresh.
''' </summary>
Public Class Fastighet
    Dim MyNr As String = ""
    Dim MyNamn As String = ""
    ''' <summary>
    ''' Both Save branches read Ägare.ID, so Save fails and returns False while this is Nothing;
    ''' Refresh creates a placeholder owner instead.
    ''' </summary>
    Dim MyÄgare As Fastägare
    Dim MyID As Long
    Dim MyKst As String = ""
    ''' <summary>
    ''' Addresses are neither loaded nor saved here; each Fastighetsadress saves itself.
    ''' </summary>
    Private myadrcol As FastAdrCollection

    Private Myanteckning As String
    ''' <summary>
    ''' harhiss and harhcpanpassning live only in memory; neither Save nor Refresh touches them.
    ''' </summary>
    Public harhiss As Boolean = False
    Public harhcpanpassning As Boolean = False
    Private myskapadav As Long
    Private myskapadnär As String = ""
    Private myområde As område
    Private myhocoll As HOCollection
    ''' <summary>
    ''' In-memory only. Save and Unlock set the Låstav column to 0 whatever this holds.
    ''' </summary>
    Private mylockedby As Long
    Private myrumcoll As Collection
    Private myutrcoll As Collection
    Private myplanåtgcoll As planåtgColl
    Private mybg As String = ""
    Private mypg As String
    ''' <summary>
    ''' ansvarig and ansvarigextern are written by both Save branches and reloaded by Refresh.
    ''' </summary>
    Public ansvarig As Long = 0
    Public ansvarigextern As Long = 0
    ''' <summary>
    ''' Key used by FastCollection.GetObjektFromOrgID.
    ''' </summary>
    Public orgid As Long = 0

    ''' <summary>
    ''' The five taxvärde fields are written by both Save branches but are not reloaded by Refresh.
    ''' </summary>
    Public taxvärde As Double = 0
    Public taxvärde_byggnad As Double = 0
    Public taxvärde_mark As Double = 0
    Public taxvärde_lokaler As Double = 0
    Public taxvärde_övrigt As Double = 0

    ''' <summary>
    ''' Leaves Ägare as Nothing and ID as 0, so a first Save would insert but fails at Ägare.ID.
    ''' </summary>
    Public Sub New()
    End Sub

    Public Sub New(aNr As String, aNamn As String, aÄgare As Fastägare)
        Nr = aNr
        Namn = aNamn
        Ägare = aÄgare
    End Sub
    ''' <summary>
    ''' Example: Nr "A1" with Namn "B" gives "A1, B"; with an empty Namn it gives just "A1".
    ''' </summary>
    Public Overrides Function ToString() As String

        If Namn <> "" Then
            ToString = Nr & ", " & Namn
        Else
            ToString = Nr
        End If

    End Function
    Public Property planeradeåtgärder As planåtgColl
        Get
            planeradeåtgärder = myplanåtgcoll
        End Get
        Set(value As planåtgColl)
            myplanåtgcoll = value

        End Set
    End Property
    Public Property område As område
        Get
            område = myområde
        End Get
        Set(value As område)
            myområde = value
        End Set
    End Property
    Public Property rumcoll As Collection
        Get
            rumcoll = myrumcoll
        End Get
        Set(value As Collection)
            myrumcoll = value
        End Set
    End Property
    Public Property utrcoll As Collection
        Get
            utrcoll = myutrcoll
        End Get
        Set(value As Collection)
            myutrcoll = value
        End Set
    End Property
    Public Property lockedby As Long
        Get
            lockedby = mylockedby
        End Get
        Set(value As Long)
            mylockedby = value
        End Set
    End Property


    Public Property hocoll As HOCollection
        Get
            hocoll = myhocoll
        End Get
        Set(value As HOCollection)
            myhocoll = value
        End Set
    End Property


    Public Property anteckning As String
        Get
            Return Myanteckning
        End Get
        Set(value As String)
            Myanteckning = value
        End Set
    End Property
    Public Property bankgiro As String
        Get
            Return mybg
        End Get
        Set(value As String)
            mybg = value
        End Set
    End Property
    Public Property plusgiro As String
        Get
            Return mypg
        End Get
        Set(value As String)
            mypg = value
        End Set
    End Property
    Public Property adresser As FastAdrCollection
        Get
            Return myadrcol
        End Get
        Set(value As FastAdrCollection)
            myadrcol = value
        End Set
    End Property
    Public Property ID As Long
        Get
            Return MyID
        End Get
        Set(value As Long)
            MyID = value
        End Set
    End Property
    Public Property Kst As String
        Get
            Return MyKst
        End Get
        Set(value As String)
            MyKst = value
        End Set
    End Property
    Public Property Nr As String
        Get
            Return MyNr
        End Get
        Set(value As String)
            MyNr = value
        End Set
    End Property
    Public Property Namn As String
        Get
            Return MyNamn
        End Get
        Set(value As String)
            MyNamn = value
        End Set
    End Property
    Public Property Ägare As Fastägare
        Get
            Return MyÄgare
        End Get
        Set(value As Fastägare)
            MyÄgare = value
        End Set
    End Property
    Public Property SkapadAv As Long
        Get
            Return myskapadav
        End Get
        Set(value As Long)
            myskapadav = value
        End Set
    End Property
    Public Property SkapadNär As String
        Get
            Return myskapadnär
        End Get
        Set(value As String)
            myskapadnär = value
        End Set
    End Property

    ''' <summary>
    ''' Persists this property. With ID above zero it updates the existing row; otherwise it inserts
    ''' and stores the generated key in ID. Returns True on success and False after any exception.
    ''' With logg True, changes to bankgiro and plusgiro are also recorded through Class1.AddLogg
    ''' for the given user.
    ''' </summary>
    Public Function Save(conn As ADODB.Connection, Optional logg As Boolean = False, Optional user As user = Nothing) As Boolean
        Dim str As String = ""
        Dim rs As ADODB.Recordset = Nothing
        ' Helper used only for the change log, sharing the caller's connection.
        Dim f As New Class1
        Dim bankgiro As String = ""
        Dim plusgiro As String = ""
        f.Conn = conn
        Try

            If ID > 0 Then

                str = "SELECT * FROM Fastigheter WHERE [Fastighets-ID] = " & ID & ";"

                rs = New ADODB.Recordset
                ' Opened with a cursor and lock mode that allow the in-place Update below.
                rs.Open(str, conn, 2, 3)

                ' If no row has this ID, nothing is written, yet Save still returns True.
                If Not rs.EOF Then
                    rs("Fastighetsägare-ID").Value = Ägare.ID
                    rs("Kst").Value = Kst
                    rs("Område-ID").Value = 0
                    If Me.område IsNot Nothing Then rs("Område-ID").Value = Me.område.Id
                    rs("Fastighetsnummer").Value = Nr
                    rs("Fastighetsnamn").Value = Namn
                    ' The stored values are read before they are overwritten further down, so the
                    ' log compares database against memory. A NULL counts as "".
                    If rs("Bankgiro").Value IsNot DBNull.Value Then bankgiro = rs("Bankgiro").Value
                    If rs("Plusgiro").Value IsNot DBNull.Value Then plusgiro = rs("Plusgiro").Value
                    ' Logs only when the values differ as strings. For example, stored "A" and
                    ' in-memory "B" log one entry with old "A" and new "B"; NULL against "" logs
                    ' nothing.
                    If logg = True And bankgiro <> Me.bankgiro Then f.AddLogg("Ändrade Bankgiro", "Fastighet", ID, "Ändrade bankgiro", user, bankgiro, Me.bankgiro)
                    If logg = True And plusgiro <> Me.plusgiro Then f.AddLogg("Ändrade Plusgiro", "Fastighet", ID, "Ändrade plusgiro", user, plusgiro, Me.plusgiro)
                    rs("taxvärde").Value = taxvärde
                    rs("taxvärde_byggnad").Value = taxvärde_byggnad
                    rs("taxvärde_mark").Value = taxvärde_mark
                    rs("taxvärde_lokaler").Value = taxvärde_lokaler
                    rs("taxvärde_övrigt").Value = taxvärde_övrigt

                    rs("Bankgiro").Value = Me.bankgiro
                    rs("Plusgiro").Value = Me.plusgiro

                    rs("ansvarig").Value = Me.ansvarig
                    rs("ansvarigextern").Value = Me.ansvarigextern

                    ' Every save clears the row's lock marker.
                    rs("Låstav").Value = 0
                    rs.Update()

                End If

                rs.Close()
                rs = Nothing

            Else

                ' The rows are ordered by key so that, after AddNew and Update, MoveLast lands on
                ' the newly inserted row.
                str = "SELECT * FROM Fastigheter ORDER BY [Fastighets-ID];"

                rs = New ADODB.Recordset
                rs.Open(str, conn, 2, 3)
                rs.AddNew()
                rs("Område-ID").Value = 0
                If Me.område IsNot Nothing Then rs("Område-ID").Value = Me.område.Id
                rs("Fastighetsnummer").Value = Nr
                rs("Fastighetsnamn").Value = Namn
                rs("Fastighetsägare-ID").Value = Ägare.ID
                ' Anteckningar, SkapadNär and Skapadav are written only when inserting; the update
                ' branch leaves them as stored.
                rs("Anteckningar").Value = Me.anteckning
                rs("Bankgiro").Value = Me.bankgiro
                rs("Plusgiro").Value = Me.plusgiro
                rs("Kst").Value = Me.Kst
                rs("ansvarig").Value = Me.ansvarig
                rs("ansvarigextern").Value = Me.ansvarigextern
                rs("taxvärde").Value = taxvärde
                rs("taxvärde_byggnad").Value = taxvärde_byggnad
                rs("taxvärde_mark").Value = taxvärde_mark
                rs("taxvärde_lokaler").Value = taxvärde_lokaler
                rs("taxvärde_övrigt").Value = taxvärde_övrigt

                rs("Låstav").Value = 0
                rs("SkapadNär").Value = Me.SkapadNär
                rs("Skapadav").Value = Me.SkapadAv
                rs.Update()


                rs.MoveLast()

                ' Setting ID here makes any later Save on this object take the update branch.
                ID = CLng(rs("Fastighets-ID").Value)
                ' uppdaterar KST om det är tomt och ersätter med fastighets-ID
                If Me.Kst.Trim = "" Then
                    ' Only the column changes. Me.Kst stays blank in memory until Refresh reads
                    ' the ID-valued Kst back.
                    rs("Kst").Value = ID

                End If
                ' Second Update commits the Kst change; with a non-blank Kst there is nothing new
                ' to write.
                rs.Update()
                rs.Close()
                rs = Nothing
            End If
            Return True
        Catch ex As Exception
            ' Any failure, including a Nothing Ägare, ends here. The recordset, possibly still
            ' Nothing, goes to StängRecordset and the caller sees False.
            StängRecordset(rs)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Reloads selected columns for the current ID. Område, the taxvärde fields, lockedby and the
    ''' collections keep their in-memory values. With no matching row, nothing changes.
    ''' </summary>
    Public Sub Refresh(ByVal conn As ADODB.Connection)

        Dim str As String = ""
        Dim rs As ADODB.Recordset = Nothing

        Try

            str = "SELECT * FROM Fastigheter WHERE [Fastighets-ID] = " & ID & ";"

            rs = New ADODB.Recordset
            rs.Open(str, conn, 2, 3)

            If Not rs.EOF Then
                Nr = rs("Fastighetsnummer").Value
                Namn = rs("Fastighetsnamn").Value
                ' A placeholder owner is created so the stored owner ID has an object to land in;
                ' only its ID is filled.
                If Me.Ägare Is Nothing Then Me.Ägare = New Fastägare(0, "")
                Ägare.ID = rs("Fastighetsägare-ID").Value
                ' Anteckning, bankgiro and plusgiro are reset to "" before the conditional reads,
                ' so NULL yields "" rather than the old value. Kst has no reset and keeps its
                ' previous value when the column is NULL.
                anteckning = ""
                If rs("Anteckningar").Value IsNot System.DBNull.Value Then anteckning = rs("Anteckningar").Value
                If rs("Kst").Value IsNot System.DBNull.Value Then Kst = rs("Kst").Value
                bankgiro = ""
                If rs("Bankgiro").Value IsNot System.DBNull.Value Then bankgiro = rs("Bankgiro").Value
                plusgiro = ""
                If rs("Plusgiro").Value IsNot System.DBNull.Value Then plusgiro = rs("Plusgiro").Value
                ansvarig = rs("ansvarig").Value
                ansvarigextern = rs("ansvarigextern").Value
            End If

            rs.Close()
            rs = Nothing

        Catch ex As Exception
            ' Errors are swallowed, so the caller cannot tell a failed reload, and fields assigned
            ' before the failure keep their new values.
            StängRecordset(rs)
        End Try

    End Sub
    ''' <summary>
    ''' Sets LåstAv to 0 for this ID; a missing row or any error is silently ignored.
    ''' </summary>
    Public Sub Unlock(ByVal conn As ADODB.Connection)

        Dim str As String = ""

        Try

            str = "SELECT * FROM Fastigheter WHERE [Fastighets-ID] = " & ID & ";"

            Dim rs As New ADODB.Recordset
            rs.Open(str, conn, 2, 3)

            If Not rs.EOF Then
                rs("LåstAv").Value = 0
                rs.Update()
            End If
            rs.Close()
            rs = Nothing

        Catch ex As Exception

        End Try

    End Sub

End Class
''' <summary>
''' One row of FastighetsAdresser, linked to its property through the Fastighet reference.
''' </summary>
Public Class Fastighetsadress
    Dim MyAdressID As Long
    Dim MyAdress As String = ""
    Dim MyFastighet As Fastighet
    Dim MyPostnr As String = ""
    Dim MyOrt As String = ""
    Dim MyKommun As String
    Dim MyVisafastighet As Boolean
    Private mylockedby As Long
    Public harhiss As Boolean = False
    ''' <summary>
    ''' Adress, Postnr and Ort are trimmed, Kommun is stored as given, and AdressID starts at 0, so
    ''' the first Save inserts.
    ''' </summary>
    Public Sub New(aAdress As String, aPostnr As String, aOrt As String, Optional aKommun As String = "", Optional avisafastighet As Boolean = False)
        Adress = aAdress.Trim
        Postnr = aPostnr.Trim
        Ort = aOrt.Trim
        Kommun = ""
        If aKommun IsNot DBNull.Value Then
            Kommun = aKommun
        End If
        ' Set only here; it chooses between the two ToString formats.
        MyVisafastighet = avisafastighet
    End Sub
    Public Property lockedby As Long
        Get
            lockedby = mylockedby
        End Get
        Set(value As Long)
            mylockedby = value
        End Set
    End Property
    ''' <summary>
    ''' Example: Adress "X", Postnr "1", Ort "Y" gives "X, 1 Y"; with an empty Postnr it gives just
    ''' "X". When MyVisafastighet is True, the property's Nr and Namn come first.
    ''' </summary>
    Public Overrides Function ToString() As String
        If MyVisafastighet = False Then
            If Postnr = "" Then
                ToString = Adress
            Else
                ToString = Adress & ", " & Postnr & " " & Ort
            End If
        Else
            ' Needs Fastighet to be set; with Nothing this line throws.
            ToString = Fastighet.Nr & ", " & Fastighet.Namn & ", " & Adress & ", " & Postnr & " " & Ort
        End If

    End Function


    Public Property AdressID As Long
        Get
            Return MyAdressID
        End Get
        Set(value As Long)
            MyAdressID = value
        End Set
    End Property

    Public Property Adress As String
        Get
            Return MyAdress
        End Get
        Set(value As String)
            MyAdress = value
        End Set
    End Property
    Public Property Postnr As String
        Get
            Return MyPostnr
        End Get
        Set(value As String)
            MyPostnr = value
        End Set
    End Property
    Public Property Ort As String
        Get
            Return MyOrt
        End Get
        Set(value As String)
            MyOrt = value
        End Set
    End Property
    Public Property Kommun As String
        Get
            Kommun = MyKommun
        End Get
        Set(value As String)
            MyKommun = value
        End Set
    End Property
    Public Property Fastighet As Fastighet
        Get
            Return MyFastighet
        End Get
        Set(value As Fastighet)
            MyFastighet = value
        End Set
    End Property

    ''' <summary>
    ''' Updates the row when AdressID is above zero, otherwise inserts and reads back the new key.
    ''' Returns False after any exception, including a Nothing Fastighet.
    ''' </summary>
    Public Function Save(ByVal conn As ADODB.Connection) As Boolean
        Dim str As String = ""
        Dim rs As ADODB.Recordset = Nothing
        Try
            If AdressID > 0 Then
                str = "SELECT * FROM FastighetsAdresser WHERE [Adress-ID] = " & AdressID & ";"
                rs = New ADODB.Recordset
                rs.Open(str, conn, 2, 3)
                ' Fastighet.ID is copied as it stands, so it is 0 if the property has not been
                ' saved yet.
                rs("Fastighets-ID").Value = Fastighet.ID
                rs("Gata").Value = Adress
                rs("Postnr").Value = Postnr
                rs("Ort").Value = Ort
                rs("Kommun").Value = Kommun
                ' harhiss is persisted to the hiss column and reloaded by Refresh.
                rs("hiss").Value = harhiss
                rs.Update()
                rs.Close()
                rs = Nothing
            Else
                str = "SELECT * FROM FastighetsAdresser ORDER BY [Adress-ID];"
                rs = New ADODB.Recordset
                rs.Open(str, conn, 2, 3)
                rs.AddNew()
                rs("Fastighets-ID").Value = Fastighet.ID
                rs("Gata").Value = Adress
                rs("Postnr").Value = Postnr
                rs("Ort").Value = Ort
                rs("Kommun").Value = Kommun
                rs("hiss").Value = harhiss
                rs.Update()
                ' The new Adress-ID is read from the last row. The recordset is in key order, so
                ' the inserted row sorts last.
                rs.MoveLast()
                AdressID = rs("Adress-ID").Value
                rs.Close()
                rs = Nothing

            End If

            Return True
        Catch ex As Exception
            StängRecordset(rs)
            Return False
        End Try

    End Function
    ''' <summary>
    ''' Reloads street, postal code, town, municipality and hiss for the current AdressID; the
    ''' Fastighet link is not reloaded. Errors are ignored.
    ''' </summary>
    Public Sub Refresh(ByVal conn As ADODB.Connection)

        Dim str As String = ""

        Try

            str = "SELECT * FROM FastighetsAdresser WHERE [Adress-ID] = " & AdressID & ";"

            Dim rs As New ADODB.Recordset
            rs.Open(str, conn, 2, 3)

            If Not rs.EOF Then
                Adress = rs("Gata").Value
                Postnr = rs("Postnr").Value
                Ort = rs("Ort").Value
                Kommun = rs("Kommun").Value
                harhiss = rs("hiss").Value
                ' Only the in-memory lock marker is cleared; the LåstAv column is left unchanged.
                lockedby = 0

            End If

            rs.Close()
            rs = Nothing

        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' Clears LåstAv for this address row; a missing row or any error is ignored.
    ''' </summary>
    Public Sub Unlock(ByVal conn As ADODB.Connection)

        Dim str As String = ""

        Try

            str = "SELECT * FROM FastighetsAdresser WHERE [Adress-ID] = " & AdressID & ";"

            Dim rs As New ADODB.Recordset
            rs.Open(str, conn, 2, 3)

            If Not rs.EOF Then
                rs("LåstAv").Value = 0
                rs.Update()
            End If
            rs.Close()
            rs = Nothing

        Catch ex As Exception

        End Try

    End Sub

End Class
