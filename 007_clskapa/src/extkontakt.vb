''' <summary>
''' Holds one row of the Externakontakter table in memory and moves it to and from the database over
''' an ADODB connection. The constructor sets ID and Namn, and the other columns are filled through
''' the properties or by Refresh. ID decides what each database method does. Save inserts a new row
''' when ID is zero or less and then stores the Kontakt-ID it reads back into ID, so later Save,
''' Refresh and Unlock calls address that row by ID. Save and Unlock both write 0 to the lock
''' column.
''' </summary>
Public Class extkontakt
    Private MyID As Long = 0
    Private MyNamn As String = ""
    Private MyOrgnummer As String = ""
    Private MyAdress As String = ""
    Private MyPostnr As String = ""
    Private MyOrt As String = ""
    Private MyPlusgiro As String = ""
    Private MyBankgiro As String = ""
    Private Myskapadnär As String = ""
    Private MyTelefonvx As String = ""
    Private MyTelefondirekt As String = ""
    Private MyTelefax As String = ""
    Private MyMobil As String = ""
    Private MyEpost As String = ""
    Private Mykontaktperson As String = ""
    Private Myanteckning As String = ""
    ''' <summary>
    ''' Backs låstav; Save never writes this value to the database and always stores the literal 0
    ''' in the Låstav column instead.
    ''' </summary>
    Private mylockedby As Long = 0
    ''' <summary>
    ''' Backs skapadav, which, like skapadnär, reaches the table only when Save inserts a new row.
    ''' </summary>
    Private myskapadav As Long = 0
    Private mylångivare As Boolean = False
    Private myleverantör As Boolean = False
    Private myförvaltare As Boolean = False
    Private myannan As Boolean = False
    ''' <summary>
    ''' Public field read by extkontaktColl.GetObjektFromOrgID; Save and Refresh neither read nor
    ''' write it, so it exists only in memory.
    ''' </summary>
    Public orgid As Long = 0

    ''' <summary>
    ''' An ID of 0 marks a contact not yet stored, so the first Save inserts it; a positive ID makes
    ''' Save update the existing row with that Kontakt-ID.
    ''' </summary>
    Sub New(ByVal aID As Long, ByVal aNamn As String)
        ID = aID
        Namn = aNamn
    End Sub

    ''' <summary>
    ''' Returns the name, so anything that shows this object through ToString shows the contact's
    ''' Namn.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return Namn
    End Function

    Public Property låstav() As Long
        Get
            låstav = mylockedby
        End Get
        Set(ByVal Value As Long)
            mylockedby = Value
        End Set
    End Property

    Public Property skapadav() As Long
        Get
            skapadav = myskapadav
        End Get
        Set(ByVal Value As Long)
            myskapadav = Value
        End Set
    End Property

    Public Property kontaktperson() As String
        Get
            kontaktperson = Mykontaktperson
        End Get
        Set(ByVal Value As String)
            Mykontaktperson = Value
        End Set
    End Property

    Public Property anteckning() As String
        Get
            anteckning = Myanteckning
        End Get
        Set(ByVal Value As String)
            Myanteckning = Value
        End Set
    End Property

    Public Property skapadnär() As String
        Get
            skapadnär = Myskapadnär
        End Get
        Set(ByVal Value As String)
            Myskapadnär = Value
        End Set
    End Property

    Public Property långivare() As Boolean
        Get
            långivare = mylångivare
        End Get
        Set(ByVal Value As Boolean)
            mylångivare = Value
        End Set
    End Property

    Public Property annan() As Boolean
        Get
            annan = myannan
        End Get
        Set(ByVal Value As Boolean)
            myannan = Value
        End Set
    End Property

    Public Property förvaltare() As Boolean
        Get
            förvaltare = myförvaltare
        End Get
        Set(ByVal Value As Boolean)
            myförvaltare = Value
        End Set
    End Property

    Public Property leverantör() As Boolean
        Get
            leverantör = myleverantör
        End Get
        Set(ByVal Value As Boolean)
            myleverantör = Value
        End Set
    End Property

    Public Property ID() As Long
        Get
            ID = MyID
        End Get
        Set(ByVal Value As Long)
            MyID = Value
        End Set
    End Property

    Public Property Namn() As String
        Get
            Namn = MyNamn
        End Get
        Set(ByVal Value As String)
            MyNamn = Value
        End Set
    End Property

    Public Property Orgnummer() As String
        Get
            Orgnummer = MyOrgnummer
        End Get
        Set(ByVal Value As String)
            MyOrgnummer = Value
        End Set
    End Property

    Public Property Adress() As String
        Get
            Adress = MyAdress
        End Get
        Set(ByVal Value As String)
            MyAdress = Value
        End Set
    End Property

    Public Property Postnr() As String
        Get
            Postnr = MyPostnr
        End Get
        Set(ByVal Value As String)
            MyPostnr = Value
        End Set
    End Property

    Public Property Ort() As String
        Get
            Ort = MyOrt
        End Get
        Set(ByVal Value As String)
            MyOrt = Value
        End Set
    End Property

    Public Property Plusgiro() As String
        Get
            Plusgiro = MyPlusgiro
        End Get
        Set(ByVal Value As String)
            MyPlusgiro = Value
        End Set
    End Property

    Public Property Bankgiro() As String
        Get
            Bankgiro = MyBankgiro
        End Get
        Set(ByVal Value As String)
            MyBankgiro = Value
        End Set
    End Property

    Public Property Mobil() As String
        Get
            Mobil = MyMobil
        End Get
        Set(ByVal Value As String)
            MyMobil = Value
        End Set
    End Property

    Public Property Telefonvx() As String
        Get
            Telefonvx = MyTelefonvx
        End Get
        Set(ByVal Value As String)
            MyTelefonvx = Value
        End Set
    End Property

    Public Property Telefondirekt() As String
        Get
            Telefondirekt = MyTelefondirekt
        End Get
        Set(ByVal Value As String)
            MyTelefondirekt = Value
        End Set
    End Property

    Public Property Telefax() As String
        Get
            Telefax = MyTelefax
        End Get
        Set(ByVal Value As String)
            MyTelefax = Value
        End Set
    End Property

    Public Property Epost() As String
        Get
            Epost = MyEpost
        End Get
        Set(ByVal Value As String)
            MyEpost = Value
        End Set
    End Property

    Public Function Save(ByVal conn As ADODB.Connection) As Boolean
        Dim sSQL As String = ""
        Dim rs As ADODB.Recordset = Nothing
        Try
            ' Positive ID means the row is updated in place; for ID 42 the query becomes SELECT *
            ' FROM Externakontakter WHERE [Kontakt-ID] = 42; and only that row is opened for
            ' editing.
            If ID > 0 Then
                sSQL = "SELECT * FROM Externakontakter WHERE [Kontakt-ID] = " & ID & ";"
                rs = New ADODB.Recordset
                ' A dynamic cursor with optimistic locking gives an editable recordset whose
                ' changes are written back by Update.
                rs.Open(sSQL, conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                ' If no row has this ID, nothing is written and the method still returns True.
                If rs.EOF = False Then
                    ' Each field name must match a column of the table, otherwise the Fields
                    ' indexer raises and Save returns False through the Catch block.
                    rs.Fields("Namn").Value = Namn
                    rs.Fields("förvaltare").Value = förvaltare
                    rs.Fields("kontaktperson").Value = kontaktperson
                    rs.Fields("långivare").Value = långivare
                    rs.Fields("leverantör").Value = leverantör
                    rs.Fields("Orgnummer").Value = Orgnummer
                    rs.Fields("Adress").Value = Adress
                    rs.Fields("Postnr").Value = Postnr
                    rs.Fields("Ort").Value = Ort
                    rs.Fields("Telefonvx").Value = Telefonvx
                    rs.Fields("Telefondirekt").Value = Telefondirekt
                    rs.Fields("Telefax").Value = Telefax
                    rs.Fields("Mobil").Value = Mobil
                    rs.Fields("Plusgiro").Value = Plusgiro
                    rs.Fields("Bankgiro").Value = Bankgiro
                    rs.Fields("epost").Value = Epost
                    rs.Fields("Anteckningar").Value = anteckning
                    ' The lock column is set to 0 whatever låstav holds, so the row is left
                    ' unlocked after a save.
                    rs.Fields("Låstav").Value = 0
                    rs.Update()
                End If
                ' The recordset is closed on both the found and not-found paths before Save
                ' reports success.
                rs.Close()
                rs = Nothing
            Else
                ' ID of zero or less appends a new row; SkapadNär and SkapadAv are written only on
                ' this path, so later saves leave the creation data untouched.
                sSQL = "SELECT * FROM Externakontakter ORDER BY [Kontakt-ID];"
                rs = New ADODB.Recordset
                rs.Open(sSQL, conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                ' AddNew starts a blank row in the recordset; the assignments below fill it and
                ' Update writes it to the table.
                rs.AddNew()
                rs.Fields("Namn").Value = Namn
                rs.Fields("förvaltare").Value = förvaltare
                rs.Fields("kontaktperson").Value = kontaktperson
                rs.Fields("långivare").Value = långivare
                rs.Fields("leverantör").Value = leverantör
                rs.Fields("Orgnummer").Value = Orgnummer
                rs.Fields("Adress").Value = Adress
                rs.Fields("Postnr").Value = Postnr
                rs.Fields("Ort").Value = Ort
                rs.Fields("Telefonvx").Value = Telefonvx
                rs.Fields("Telefondirekt").Value = Telefondirekt
                rs.Fields("Telefax").Value = Telefax
                rs.Fields("Mobil").Value = Mobil
                rs.Fields("Plusgiro").Value = Plusgiro
                rs.Fields("Bankgiro").Value = Bankgiro
                rs.Fields("epost").Value = Epost
                rs.Fields("Anteckningar").Value = anteckning
                rs.Fields("SkapadNär").Value = skapadnär
                rs.Fields("SkapadAv").Value = skapadav
                rs.Fields("Låstav").Value = 0
                rs.Update()
                ' After Update, the Kontakt-ID of the last row in Kontakt-ID order is taken as
                ' this object's ID; if that value is 57, ID becomes 57 and the next Save takes the
                ' update branch.
                rs.MoveLast()
                ID = rs.Fields("Kontakt-ID").Value
                rs.Close()
                rs = Nothing
            End If
            Save = True
        Catch ex As Exception
            StängRecordset(rs)
            rs = Nothing
            Save = False
        End Try
    End Function

    ''' <summary>
    ''' Reloads properties from the row whose Kontakt-ID equals ID, in this order: Namn,
    ''' kontaktperson, the långivare and leverantör flags, Orgnummer, address, phone numbers, giro
    ''' numbers and e-mail. If no row matches, the properties keep their current values. An error
    ''' while assigning a column, for example a database NULL assigned to a String property, is
    ''' swallowed, and the fields already copied before it keep their new values.
    ''' </summary>
    Public Sub Refresh(ByVal conn As ADODB.Connection)
        Dim sSQL As String = ""
        Dim rs As ADODB.Recordset
        Try
            sSQL = "SELECT * FROM Externakontakter WHERE [Kontakt-ID] = " & ID & ";"
            rs = New ADODB.Recordset
            rs.Open(sSQL, conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
            If rs.EOF = False Then
                Namn = rs.Fields("Namn").Value
                kontaktperson = rs.Fields("kontaktperson").Value
                långivare = rs.Fields("långivare").Value
                leverantör = rs.Fields("leverantör").Value
                Orgnummer = rs.Fields("Orgnummer").Value
                Adress = rs.Fields("Adress").Value
                Postnr = rs.Fields("Postnr").Value
                Ort = rs.Fields("Ort").Value
                Telefonvx = rs.Fields("Telefonvx").Value
                Telefondirekt = rs.Fields("Telefondirekt").Value
                Telefax = rs.Fields("Telefax").Value
                Mobil = rs.Fields("Mobil").Value
                Plusgiro = rs.Fields("Plusgiro").Value
                Bankgiro = rs.Fields("Bankgiro").Value
                Epost = rs.Fields("epost").Value
            End If
            rs.Close()
            rs = Nothing
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Writes 0 to the LåstAv column of the row with this ID, the same value Save stores; the
    ''' låstav property is not changed, and a missing row or any error is ignored.
    ''' </summary>
    Public Sub Unlock(ByVal conn As ADODB.Connection)
        Dim sSQL As String = ""
        Dim rs As ADODB.Recordset
        Try
            sSQL = "SELECT * FROM Externakontakter WHERE [Kontakt-ID] = " & ID & ";"
            rs = New ADODB.Recordset
            rs.Open(sSQL, conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
            If rs.EOF = False Then
                rs.Fields("LåstAv").Value = 0
                rs.Update()
            End If
            rs.Close()
            rs = Nothing
        Catch ex As Exception
        End Try
    End Sub

End Class
