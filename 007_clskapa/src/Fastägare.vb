' Holds one property owner's row from Fastighetsägare, and the owner's association and accounting
' settings, in memory, and moves them to and from the database through ADO recordsets opened with
' optimistic locking. Save writes the owner row, inserting it when ID is zero or below, and also
' writes the matching Dröjsmålsinställningar and Föreningsuppgifter rows. SaveEgna writes the
' owner's own Kontoplan, Bokföringskonton, Kategorier and Tilläggskoder, then re-points stored
' code IDs to the IDs those codes got. Savebrf and Refresh work on an existing owner only, so a
' new owner must go through Save first to get its ID. The save methods return False instead of
' throwing, and Refresh and Unlock swallow errors silently.
Option Strict Off
Option Explicit On

Imports ADODB


''' <summary>
''' Settings come in two forms: private backing fields wrapped in properties, and public fields at
''' the end of the class. The save methods read both kinds directly. Each method writes only the
''' columns it lists, so a value may be stored by one method and never by another.
''' </summary>
Public Class Fastägare
    ' Column pernvikkatalog of Fastighetsägare, read and set by DalrorioMDI's owner loaders.
    Public Property pernvikkatalog As String = ""
    ''' <summary>
    ''' Zero or negative means the owner has no row yet. Save then takes its insert path and
    ''' replaces this with the key the database generated.
    ''' </summary>
    Dim MyID As Long
    Dim MyNamn As String = ""
    Dim MyOrgnummer As String = ""

    Dim MyAdress As String = ""
    Dim MyPostnr As String = ""
    Dim MyOrt As String = ""
    ''' <summary>
    ''' Unlike most string fields this one starts as Nothing, so a new object carries Nothing until
    ''' Momsreg is set or Refresh loads it.
    ''' </summary>
    Dim MyMomsreg As String
    Dim MyPlusgiro As String = ""
    Dim MyBankgiro As String = ""
    ''' <summary>
    ''' Starts as Nothing. VB's string "=" treats Nothing as equal to "", so Save's bolag = "" test
    ''' is true for an object whose bolag was never set.
    ''' </summary>
    Dim mybolag As String
    Dim MyTelefon As String = ""
    Dim MyTelefax As String = ""
    Dim MyMobil As String = ""
    Dim myautokn As String = ""
    Dim MyEpost As String = ""
    Dim MyKostb As String = ""
    Dim Myanteckning As String = ""
    ''' <summary>
    ''' The save methods and Unlock write 0 straight into the LåstAv column. None of them reads this
    ''' value.
    ''' </summary>
    Dim mylockedby As Long
    Dim mywww As String = ""
    Dim myaj As Long
    Dim myij As Long
    Dim mylogga As String = ""
    Dim mybrf As Boolean = False

    Dim mystyrelse As System.Collections.ArrayList = Nothing


    Dim myinj As Long
    Dim myytj As Long


    Dim mykapitaltillskott As System.Collections.ArrayList = Nothing

    Dim myyttrefond As System.Collections.ArrayList = Nothing
    Dim mybrfjournaler As Boolean = False

    Dim myföreningskapad As String = ""
    Dim myföreningbeskrivning As String = ""
    ''' <summary>
    ''' Kept as text. For an association whose plan was never set, this default is the value Save
    ''' writes to Föreningsuppgifter.ekonomiskplan.
    ''' </summary>
    Dim myekplan As String = "9998-12-31"
    Dim myinrefondavstyp As Integer = 0 '0=överskottet i resultatet i procent,1=beräknat resultat avrundat uppåt till närmsta 100-tal
    ''' <summary>
    ''' Used together with inrefondavstyp. Savebrf stores it in Föreningsuppgifter, and Refresh
    ''' reads it back only when brf is True.
    ''' </summary>
    Dim myinrefondavsvärde As Double = 0

    ''' <summary>
    ''' Only the contact's ID is stored. Savebrf writes 0 when this is Nothing, and Refresh rebuilds
    ''' it as a new extkontakt carrying that ID and an empty name.
    ''' </summary>
    Dim myekförvaltare As extkontakt = Nothing
    Dim mytekförvaltare As extkontakt = Nothing

    ''' <summary>
    ''' Save writes this to Föreningsuppgifter.Totalinsats when brf is True. Refresh never reloads
    ''' it, so after a Refresh it keeps its earlier in-memory value.
    ''' </summary>
    Dim mytotinsats As Double = 0

    Dim myvisaifpåavin As Boolean = False
    ''' <summary>
    ''' Default text for visaIFtext. Refresh replaces it with the stored text when the owner is an
    ''' association and its Föreningsuppgifter row exists.
    ''' </summary>
    Dim myvisaIFtext As String = "Behållning i inre fond vid aviseringstillfälle"

    ''' <summary>
    ''' Leaves ID at 0, so the first Save inserts a new owner row.
    ''' </summary>
    Public Sub New()
    End Sub

    ''' <summary>
    ''' Sets ID and Namn through their properties. A positive aID makes Save, Refresh and Unlock
    ''' work on that existing row.
    ''' </summary>
    Public Sub New(ByVal aID As Long, ByVal aNamn As String)
        ID = aID
        Namn = aNamn
    End Sub

    ''' <summary>
    ''' Save stores this (not Savebrf) in Föreningsuppgifter.ekonomiskplan, and only when brf is
    ''' True. Refresh does not read it back.
    ''' </summary>
    Public Property ekonomiskplan() As String
        Get
            ekonomiskplan = myekplan
        End Get
        Set(ByVal Value As String)
            myekplan = Value
        End Set
    End Property
    ''' <summary>
    ''' Savebrf persists it and Refresh reloads it from Föreningsuppgifter. It is read back only
    ''' while brf is True.
    ''' </summary>
    Public Property visaIFpåavin() As Boolean
        Get
            visaIFpåavin = myvisaifpåavin
        End Get
        Set(ByVal Value As Boolean)
            myvisaifpåavin = Value
        End Set
    End Property

    Public Property visaIFtext() As String
        Get
            visaIFtext = myvisaIFtext
        End Get
        Set(ByVal Value As String)
            myvisaIFtext = Value
        End Set
    End Property
    ''' <summary>
    ''' Same persistence path as visaIFpåavin: Savebrf writes it and Refresh reads it, both in
    ''' Föreningsuppgifter.
    ''' </summary>
    Public Property brfjournaler() As Boolean
        Get
            brfjournaler = mybrfjournaler
        End Get
        Set(ByVal Value As Boolean)
            mybrfjournaler = Value
        End Set
    End Property

    Public Property totalinsats() As Double
        Get
            totalinsats = mytotinsats
        End Get
        Set(ByVal Value As Double)
            mytotinsats = Value
        End Set
    End Property
    ''' <summary>
    ''' After a Refresh this holds an extkontakt built from the stored ID only. A caller that needs
    ''' the contact's other details must load them elsewhere.
    ''' </summary>
    Public Property ekförvaltare() As extkontakt
        Get
            ekförvaltare = myekförvaltare
        End Get
        Set(ByVal Value As extkontakt)
            myekförvaltare = Value
        End Set
    End Property
    Public Property tekförvaltare() As extkontakt
        Get
            tekförvaltare = mytekförvaltare
        End Get
        Set(ByVal Value As extkontakt)
            mytekförvaltare = Value
        End Set
    End Property
    ''' <summary>
    ''' Savebrf writes this value and Refresh reads it back. The meaning of each value is given
    ''' where the backing field is declared.
    ''' </summary>
    Public Property inrefondavstyp() As Integer
        Get
            inrefondavstyp = myinrefondavstyp
        End Get
        Set(ByVal Value As Integer)
            myinrefondavstyp = Value
        End Set
    End Property
    Public Property inrefondavsvärde() As Double
        Get
            inrefondavsvärde = myinrefondavsvärde
        End Get
        Set(ByVal Value As Double)
            myinrefondavsvärde = Value
        End Set
    End Property
    Public Property föreningbeskrivning() As String
        Get
            föreningbeskrivning = myföreningbeskrivning
        End Get
        Set(ByVal Value As String)
            myföreningbeskrivning = Value
        End Set
    End Property
    Public Property föreningskapad() As String
        Get
            föreningskapad = myföreningskapad
        End Get
        Set(ByVal Value As String)
            myföreningskapad = Value
        End Set
    End Property
    Public Property www() As String
        Get
            www = mywww
        End Get
        Set(ByVal Value As String)
            mywww = Value
        End Set
    End Property
    ''' <summary>
    ''' Not read or written by any database method in this class. The list stays Nothing unless a
    ''' caller assigns one.
    ''' </summary>
    Public Property kapitaltillskott() As System.Collections.ArrayList
        Get
            kapitaltillskott = mykapitaltillskott
        End Get
        Set(ByVal Value As System.Collections.ArrayList)
            mykapitaltillskott = Value
        End Set
    End Property
    Public Property yttrefond() As System.Collections.ArrayList
        Get
            yttrefond = myyttrefond
        End Get
        Set(ByVal Value As System.Collections.ArrayList)
            myyttrefond = Value
        End Set
    End Property

    Public Property styrelse() As System.Collections.ArrayList
        Get
            styrelse = mystyrelse
        End Get
        Set(ByVal Value As System.Collections.ArrayList)
            mystyrelse = Value
        End Set
    End Property

    ''' <summary>
    ''' Kept in memory only. None of the save or load methods here touches a logotype column.
    ''' </summary>
    Public Property logotype() As String
        Get
            logotype = mylogga
        End Get
        Set(ByVal Value As String)
            mylogga = Value

        End Set
    End Property
    Public Property lockedby() As Long
        Get
            lockedby = mylockedby
        End Get
        Set(ByVal Value As Long)
            mylockedby = Value
        End Set
    End Property
    Public Property aj() As Long
        Get
            aj = myaj
        End Get
        Set(ByVal Value As Long)
            myaj = Value
        End Set
    End Property
    Public Property ij() As Long
        Get
            ij = myij
        End Get
        Set(ByVal Value As Long)

            myij = Value
        End Set
    End Property
    Public Property inj() As Long
        Get
            inj = myinj
        End Get
        Set(ByVal Value As Long)
            myinj = Value
        End Set
    End Property
    Public Property ytj() As Long
        Get
            ytj = myytj
        End Get
        Set(ByVal Value As Long)
            myytj = Value
        End Set
    End Property

    ''' <summary>
    ''' Refresh fills this from the KundnrAG column. Save, however, writes KundnrAG from the public
    ''' field AG_kundnummer.
    ''' </summary>
    Public Property kundnummerautogiro() As String
        Get
            kundnummerautogiro = myautokn
        End Get
        Set(ByVal Value As String)
            myautokn = Value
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
    ''' <summary>
    ''' When a new owner is inserted with this empty (or Nothing), Save sets it to the generated ID
    ''' as text and writes that to the Bolag column.
    ''' </summary>
    Public Property bolag() As String
        Get
            bolag = mybolag
        End Get
        Set(ByVal Value As String)
            mybolag = Value
        End Set
    End Property

    ''' <summary>
    ''' Decides whether Save writes, and Refresh reads, the owner's Föreningsuppgifter row. Refresh
    ''' sets it from the Brf column before it checks it.
    ''' </summary>
    Public Property brf() As Boolean
        Get
            brf = mybrf
        End Get
        Set(ByVal Value As Boolean)
            mybrf = Value
        End Set
    End Property
    ''' <summary>
    ''' Every SQL statement in this class puts this value into its WHERE or insert values. It must
    ''' therefore be set before any method other than Save is called.
    ''' </summary>
    Public Property ID() As Long
        Get
            ID = MyID
        End Get
        Set(ByVal Value As Long)
            MyID = Value
        End Set
    End Property
    ''' <summary>
    ''' ToString returns this value. The insert log entry also records it as the new value.
    ''' </summary>
    Public Property Namn() As String
        Get
            Namn = MyNamn
        End Get
        Set(ByVal Value As String)
            MyNamn = Value
        End Set
    End Property
    Public Property Kostb() As String
        Get
            Kostb = MyKostb
        End Get
        Set(ByVal Value As String)
            MyKostb = Value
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
    Public Property Momsreg() As String
        Get
            Momsreg = MyMomsreg
        End Get
        Set(ByVal Value As String)
            MyMomsreg = Value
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
    ''' <summary>
    ''' Before Save overwrites the stored value, it compares the two. A difference is logged when
    ''' logging is on.
    ''' </summary>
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
    Public Property Telefon() As String
        Get
            Telefon = MyTelefon
        End Get
        Set(ByVal Value As String)
            MyTelefon = Value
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
    ''' <summary>
    ''' Maps to the lower-case epost column in both Save and Refresh.
    ''' </summary>
    Public Property Epost() As String
        Get
            Epost = MyEpost
        End Get
        Set(ByVal Value As String)
            MyEpost = Value
        End Set
    End Property
    ''' <summary>
    ''' Upserts the owner. With ID &gt; 0 it rewrites the existing row and its dependent rows;
    ''' otherwise it inserts a new row and adopts the generated key. If logg is True, Bankgiro and
    ''' Plusgiro changes and the creation are recorded through Class1 with user. It returns True
    ''' when no exception occurred, including when no row matched ID.
    ''' </summary>
    Public Function Save(ByVal conn As ADODB.Connection, Optional ByVal logg As Boolean = False, Optional ByVal user As user = Nothing) As Boolean
        Dim sqlstr As String = ""
        ' rs2 is assigned only on some branches, so it may still be Nothing when the Catch block
        ' runs.
        Dim rs, rs2 As ADODB.Recordset
        Dim clog As New Class1
        Dim bg As String = ""
        Dim pg As String = ""
        ' The logger needs the connection before AddLogg can be called further down.
        clog.Conn = conn
        Try
            ' ID is the only thing that chooses between update and insert. A caller that wants a
            ' fresh row must leave ID at 0 or below.
            If ID > 0 Then

                ' ID is a Long, so it is concatenated without quotes. The query returns at most
                ' the one row with that key.
                sqlstr = "SELECT * FROM Fastighetsägare WHERE [Fastighetsägare-ID] = " & ID & ";"
                rs = New ADODB.Recordset
                ' With optimistic locking, the row is locked only while rs.Update runs. Every
                ' field assignment below stays in the recordset buffer until then.
                rs.Open(sqlstr, conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                ' If no owner has this ID, nothing is written, not even the dependent rows below,
                ' and the method still returns True.
                If rs.EOF = False Then

                    rs.Fields("Colligent_kundnummer").Value = Colligent_kundnummer
                    rs.Fields("oäktaförening").Value = oäktaförening
                    rs.Fields("nyckelkvittenstext").Value = nyckelkvittenstext
                    rs.Fields("ändraagffdatum").Value = ändraagffdatum
                    rs.Fields("Namn").Value = Namn
                    rs.Fields("Brf").Value = brf
                    rs.Fields("Orgnummer").Value = Orgnummer
                    rs.Fields("Momsreg").Value = Momsreg
                    rs.Fields("Adress").Value = Adress
                    rs.Fields("Postnr").Value = Postnr
                    rs.Fields("Ort").Value = Ort
                    rs.Fields("Telefon").Value = Telefon
                    rs.Fields("Telefax").Value = Telefax
                    rs.Fields("Mobil").Value = Mobil
                    rs.Fields("bgcinvoice_avtalsbgnummer").Value = bgcinvoice_avtalsbgnummer
                    rs.Fields("bgcinvoice_efpath").Value = bgcinvoice_efpath
                    rs.Fields("bgcinvoice_skrivut").Value = bgcinvoice_skrivut
                    rs.Fields("bgcinvoice_tamedhgutanbgnr").Value = bgcinvoice_tamedhgutanbgnr
                    rs.Fields("bgcinvoice_skickabrevsom").Value = bgcinvoice_skickabrevsom
                    rs.Fields("eposterbjudande").Value = eposterbjudande

                    ' The stored Bankgiro and Plusgiro are read before they are overwritten
                    ' further down. A NULL counts as "", so stored NULL and an in-memory "" give
                    ' no log entry.
                    If Not IsDBNull(rs.Fields("Bankgiro").Value) Then bg = rs.Fields("Bankgiro").Value
                    If Not IsDBNull(rs.Fields("Plusgiro").Value) Then pg = rs.Fields("Plusgiro").Value

                    ' Logs only on a real change. For example, stored "123-4567" and in-memory
                    ' "765-4321" gives a log entry with both values as old and new.
                    If logg = True And bg <> Bankgiro Then
                        clog.AddLogg("Ändrade Bankgiro", "Fastighetsägare", Me.ID, "Ändrade bankgiro", user, bg, Bankgiro)
                    End If
                    If logg = True And pg <> Plusgiro Then
                        clog.AddLogg("Ändrade Plusgiro", "Fastighetsägare", Me.ID, "Ändrade plusgiro", user, pg, Plusgiro)
                    End If

                    ' These assignments come after the comparisons on purpose. Moving them earlier
                    ' would make the logged old value equal the new one.
                    rs.Fields("momsredovisningsperiod").Value = momsredovisningsperiod
                    rs.Fields("Plusgiro").Value = Plusgiro
                    rs.Fields("Bankgiro").Value = Bankgiro
                    rs.Fields("epost").Value = Epost
                    rs.Fields("www").Value = www
                    rs.Fields("KundnrAG").Value = AG_kundnummer
                    rs.Fields("aviseringserie").Value = aviseringserie
                    rs.Fields("inbetalningsserie").Value = inbetalningsserie
                    rs.Fields("inrefondserie").Value = inrefondserie
                    rs.Fields("yttrefondserie").Value = yttrefondserie
                    rs.Fields("ejuthyrtserie").Value = ejuthyrtserie
                    ' Saving always clears the lock column on the owner row, whichever user held
                    ' it.
                    rs.Fields("Låstav").Value = 0

                    rs.Fields("depositionkod").Value = depositionskod
                    rs.Fields("använddeposition").Value = använddeposition
                    rs.Fields("skrivutdepositionskvitto").Value = skrivutdepositionskvitto

                    rs.Fields("fädokument_username").Value = fädokument_username
                    rs.Fields("fädokument_password").Value = fädokument_password
                    rs.Fields("fädokument_server").Value = fädokument_server
                    rs.Fields("fädok_apinyckel").Value = fädok_apinyckel


                    rs.Fields("calberiokatalog").Value = calberiokatalog
                    rs.Fields("VismaadministrationFöretag").Value = VismaadministrationFöretag
                    rs.Fields("har_boendeportal").Value = har_boendeportal

                    ' Dröjsmålsinställningar holds at most the one row this code uses per owner. A
                    ' non-Nothing dröj upserts it with Använd set True, and Nothing removes it.
                    ' That row is committed by rs2.Update right away, before the owner row itself
                    ' is updated.
                    If Not dröj Is Nothing Then
                        sqlstr = "SELECT * FROM Dröjsmålsinställningar WHERE [Fastighetsägare-ID]=" & ID & ";"
                        rs2 = New ADODB.Recordset
                        rs2.Open(sqlstr, conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                        If rs2.EOF Then
                            rs2.AddNew()
                            rs2.Fields("Fastighetsägare-ID").Value = ID
                            rs2.Fields("Använd").Value = True
                            rs2.Fields("Ränta").Value = dröj.ränta
                            rs2.Fields("Minbelopp").Value = dröj.minbelopp
                            ' A dröj without a code object is stored with Kod-ID 0.
                            If Not dröj.kod Is Nothing Then
                                rs2.Fields("Kod-ID").Value = dröj.kod.KodID
                            Else
                                rs2.Fields("Kod-ID").Value = 0
                            End If
                            rs2.Fields("Karens").Value = dröj.karensdagar
                            rs2.Fields("visatext").Value = dröj.visatext

                            rs2.Update()
                        Else
                            rs2.Fields("Använd").Value = True
                            rs2.Fields("Ränta").Value = dröj.ränta
                            rs2.Fields("Minbelopp").Value = dröj.minbelopp
                            If Not dröj.kod Is Nothing Then
                                rs2.Fields("Kod-ID").Value = dröj.kod.KodID
                            Else
                                rs2.Fields("Kod-ID").Value = 0
                            End If
                            rs2.Fields("Karens").Value = dröj.karensdagar
                            rs2.Fields("visatext").Value = dröj.visatext
                            rs2.Update()
                        End If
                        rs2.Close()
                    Else
                        ' With dröj set to Nothing, the stored settings are deleted. Only the row
                        ' the recordset is positioned on, the first returned, is removed.
                        sqlstr = "SELECT * FROM Dröjsmålsinställningar WHERE [Fastighetsägare-ID]=" & ID & ";"
                        rs2 = New ADODB.Recordset
                        rs2.Open(sqlstr, conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                        If rs2.EOF = False Then
                            rs2.Delete(AffectEnum.adAffectCurrent)
                        End If
                        rs2.Close()
                    End If
                    ' SaveEgna also writes this block of surplus and deficit settings, together
                    ' with the deposition settings, on its own.
                    rs.Fields("skrivkvittoomöverellerunderskott").Value = skrivkvittoomöverellerunderskott
                    rs.Fields("hanteraöverskott").Value = hanteraöverskott
                    rs.Fields("hanteraöverskottmax").Value = hanteraöverskottmax
                    rs.Fields("hanteraunderskott").Value = hanteraunderskott
                    rs.Fields("hanteraunderskottmax").Value = hanteraunderskottmax
                    rs.Fields("konteranbortunderskott").Value = konteranbortunderskott

                    rs.Fields("skapatilläggpåunderskott").Value = skapatilläggpåunderskott
                    rs.Fields("skapatilläggpåunderskottkod").Value = skapatilläggpåunderskottkod

                    ' For an association, upserts Föreningsuppgifter with the plan, description,
                    ' founding text and total. Savebrf covers the row's other columns but updates
                    ' only a row that already exists, so this is where the row gets created.
                    If brf = True Then
                        sqlstr = "SELECT * FROM Föreningsuppgifter WHERE [Fastighetsägare-ID]=" & ID & "" & ""
                        rs2 = New ADODB.Recordset
                        rs2.Open(sqlstr, conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                        If rs2.EOF = False Then
                            rs2.Fields("ekonomiskplan").Value = ekonomiskplan
                            rs2.Fields("beskrivning").Value = föreningbeskrivning
                            rs2.Fields("Bildades").Value = föreningskapad
                            rs2.Fields("Totalinsats").Value = totalinsats
                            rs2.Update()

                        Else
                            ' The new Föreningsuppgifter row is keyed by this owner's ID, which is
                            ' positive on this path.
                            rs2.AddNew()
                            rs2.Fields("Fastighetsägare-ID").Value = ID
                            rs2.Fields("ekonomiskplan").Value = ekonomiskplan
                            rs2.Fields("beskrivning").Value = föreningbeskrivning
                            rs2.Fields("Bildades").Value = föreningskapad
                            rs2.Fields("Totalinsats").Value = totalinsats
                            rs2.Update()

                        End If
                        rs2.Close()
                        rs2 = Nothing
                    End If

                    ' The owner row is committed last, so the dependent rows above are already
                    ' stored even if this update fails.
                    rs.Update()
                End If
                rs.Close()
                rs = Nothing
            Else
                ' Insert path. The recordset over the whole table serves only as the target of
                ' AddNew. This path writes fewer columns than the update path: dröj,
                ' momsredovisningsperiod, the deposition code and the surplus settings, for
                ' instance, are stored only by a later Save once ID is set.
                sqlstr = "SELECT * FROM Fastighetsägare;"
                rs = New ADODB.Recordset
                rs.Open(sqlstr, conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                rs.AddNew()
                rs.Fields("Namn").Value = Namn
                rs.Fields("oäktaförening").Value = oäktaförening
                rs.Fields("Brf").Value = brf
                rs.Fields("Orgnummer").Value = Orgnummer
                rs.Fields("Momsreg").Value = Momsreg
                rs.Fields("Adress").Value = Adress
                rs.Fields("Postnr").Value = Postnr
                rs.Fields("Ort").Value = Ort
                rs.Fields("Telefon").Value = Telefon
                rs.Fields("Telefax").Value = Telefax
                rs.Fields("Mobil").Value = Mobil
                rs.Fields("Plusgiro").Value = Plusgiro
                rs.Fields("Bankgiro").Value = Bankgiro
                rs.Fields("epost").Value = Epost
                rs.Fields("www").Value = www
                rs.Fields("eposterbjudande").Value = eposterbjudande
                rs.Fields("Colligent_kundnummer").Value = Colligent_kundnummer
                rs.Fields("KundnrAG").Value = AG_kundnummer
                rs.Fields("aviseringserie").Value = aviseringserie
                rs.Fields("inbetalningsserie").Value = inbetalningsserie
                rs.Fields("inrefondserie").Value = inrefondserie
                rs.Fields("yttrefondserie").Value = yttrefondserie
                rs.Fields("ejuthyrtserie").Value = ejuthyrtserie

                rs.Fields("skrivutdepositionskvitto").Value = skrivutdepositionskvitto
                rs.Fields("calberiokatalog").Value = calberiokatalog
                rs.Fields("VismaadministrationFöretag").Value = VismaadministrationFöretag

                rs.Fields("bgcinvoice_avtalsbgnummer").Value = bgcinvoice_avtalsbgnummer
                rs.Fields("bgcinvoice_efpath").Value = bgcinvoice_efpath
                rs.Fields("bgcinvoice_skrivut").Value = bgcinvoice_skrivut
                rs.Fields("bgcinvoice_tamedhgutanbgnr").Value = bgcinvoice_tamedhgutanbgnr
                rs.Fields("bgcinvoice_skickabrevsom").Value = bgcinvoice_skickabrevsom

                rs.Fields("har_boendeportal").Value = har_boendeportal


                ' SkapadAv defaults to 0 and is replaced by the creating user's ID when skapadav
                ' is set.
                rs.Fields("SkapadAv").Value = 0
                If Not skapadav Is Nothing Then rs.Fields("SkapadAv").Value = skapadav.ID
                rs.Fields("SkapadNär").Value = skapadnär
                rs.Fields("Låstav").Value = 0
                ' This first Update creates the row, which is where the generated
                ' Fastighetsägare-ID comes from.
                rs.Update()

                ' After Update the recordset stays on the new row. ID is taken from it
                ' so the log and the steps below use the generated value.
                ID = rs.Fields("Fastighetsägare-ID").Value

                ' Logged after the key is known, so the entry points at the new row. The old value
                ' is "" and the new value is the name.
                If logg = True Then
                    clog.AddLogg("Skapade Fastighetsägare", "Fastighetsägare", ID, "Skapade fastighetsägare", user, "", Namn)
                End If

                ' Example: the new row gets ID 57 and bolag is empty, so bolag becomes "57" and a
                ' second Update stores it in the Bolag column.
                If bolag = "" Then
                    bolag = rs.Fields("Fastighetsägare-ID").Value
                    rs.Fields("Bolag").Value = bolag
                    rs.Update()
                End If

                ' Same association upsert as on the update path, now using the freshly generated
                ' ID.
                If brf = True Then
                    sqlstr = "SELECT * FROM Föreningsuppgifter WHERE [Fastighetsägare-ID]=" & ID & "" & ""
                    rs2 = New ADODB.Recordset
                    rs2.Open(sqlstr, conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                    If rs2.EOF = False Then
                        rs2.Fields("ekonomiskplan").Value = ekonomiskplan
                        rs2.Fields("beskrivning").Value = föreningbeskrivning
                        rs2.Fields("Bildades").Value = föreningskapad
                        rs2.Fields("Totalinsats").Value = totalinsats
                        rs2.Update()
                    Else
                        rs2.AddNew()
                        rs2.Fields("Fastighetsägare-ID").Value = ID
                        rs2.Fields("ekonomiskplan").Value = ekonomiskplan
                        rs2.Fields("beskrivning").Value = föreningbeskrivning
                        rs2.Fields("Bildades").Value = föreningskapad
                        rs2.Fields("Totalinsats").Value = totalinsats
                        rs2.Update()
                    End If
                    rs2.Close()
                    rs2 = Nothing
                End If


                rs.Close()
                rs = Nothing


            End If
            ' Reached on both paths. True means only that nothing threw, not that a row was
            ' changed.
            Return True
        Catch ex As Exception
            ' This method starts no transaction. Rows committed before an exception stay written,
            ' and the caller sees only False.
            StängRecordset(rs)
            StängRecordset(rs2)
            Return False
        End Try
    End Function


    '2021-10-06
    Public Function SaveEgna(ByVal conn As ADODB.Connection, Optional ByVal logg As Boolean = False, Optional ByVal user As user = Nothing) As Boolean
        ' Writes the owner's own accounting data in a fixed order: the settings columns,
        ' Kontoplan, Dröjsmålsinställningar, Bokföringskonton, Kategorier and Tilläggskoder. It
        ' then re-points the stored delay, deficit and deposition code references. It only updates
        ' the owner row, never inserts it, so ID must belong to an existing owner. It mutates the
        ' in-memory collections, setting new IDs and ägid on them.
        Dim sqlstr As String = ""
        Dim kto As konto
        Dim rs, rs2 As ADODB.Recordset
        Dim clog As New Class1
        Dim bg As String = ""
        Dim pg As String = ""
        clog.Conn = conn
        ' max holds an entry's ID as it was before the entry is saved here. It is what the queries
        ' further down use to find rows still pointing at that ID.
        Dim max As Long
        Dim hyreskontrors As ADODB.Recordset
        Dim s As String
        Try

            '--------------------änsig kod nedan
            sqlstr = "SELECT * FROM Fastighetsägare WHERE [Fastighetsägare-ID] = " & ID & ";"
            rs = New ADODB.Recordset
            rs.Open(sqlstr, conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
            ' If no owner has this ID, the settings are skipped but the rest of the method still
            ' runs with that ID.
            If rs.EOF = False Then
                rs.Fields("skrivkvittoomöverellerunderskott").Value = skrivkvittoomöverellerunderskott
                rs.Fields("hanteraöverskott").Value = hanteraöverskott
                rs.Fields("hanteraöverskottmax").Value = hanteraöverskottmax
                rs.Fields("hanteraunderskott").Value = hanteraunderskott
                rs.Fields("hanteraunderskottmax").Value = hanteraunderskottmax
                rs.Fields("konteranbortunderskott").Value = konteranbortunderskott

                rs.Fields("skapatilläggpåunderskott").Value = skapatilläggpåunderskott
                rs.Fields("skapatilläggpåunderskottkod").Value = skapatilläggpåunderskottkod

                rs.Fields("använddeposition").Value = använddeposition
                rs.Fields("depositionkod").Value = depositionskod
                rs.Fields("skrivutdepositionskvitto").Value = skrivutdepositionskvitto

                rs.Update()
            End If
            rs.Close()
            rs = Nothing

            If Not kontoplan Is Nothing Then


                ' Each account is matched on Konto = kto.f for this owner. Single quotes are
                ' doubled so the value can sit inside the SQL string literal.
                For Each kto In kontoplan
                    sqlstr = "SELECT * FROM Kontoplan WHERE [Fastighetsägare-ID] = " & ID & " AND Konto = '" & Replace(kto.f, "'", "''") & "';"
                    rs = New ADODB.Recordset
                    rs.Open(sqlstr, conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)

                    ' For an existing account only kst, Text and the lock column change. kto.id is
                    ' left untouched in that case.
                    If rs.EOF = False Then
                        rs.Fields("Fastighetsägare-ID").Value = ID

                        rs.Fields("kst").Value = kto.kst
                        rs.Fields("Text").Value = kto.text
                        rs.Fields("LåstAv").Value = 0

                        rs.Update()
                    Else
                        rs.AddNew()
                        rs.Fields("Fastighetsägare-ID").Value = ID
                        rs.Fields("Konto").Value = kto.f
                        rs.Fields("kst").Value = kto.kst
                        rs.Fields("Text").Value = kto.text
                        rs.Fields("LåstAv").Value = 0

                        rs.Update()
                        ' After the insert, the generated Konto-ID is read from the row the cursor
                        ' is moved to, and the item is bound to this owner.
                        rs.MoveLast()
                        kto.id = rs.Fields("Konto-ID").Value
                        kto.ägid = ID
                    End If

                    rs.Close()
                    rs = Nothing
                Next kto
            End If

            ' Same upsert-or-delete of the delay settings as in Save. The Kod-ID written here is
            ' corrected further down, once the codes have their new IDs.
            If Not dröj Is Nothing Then
                sqlstr = "SELECT * FROM Dröjsmålsinställningar WHERE [Fastighetsägare-ID]=" & ID & ";"
                rs2 = New ADODB.Recordset
                rs2.Open(sqlstr, conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                If rs2.EOF Then
                    rs2.AddNew()
                    rs2.Fields("Fastighetsägare-ID").Value = ID
                    rs2.Fields("Använd").Value = True
                    rs2.Fields("Ränta").Value = dröj.ränta
                    rs2.Fields("Minbelopp").Value = dröj.minbelopp
                    rs2.Fields("Kod-ID").Value = 0
                    If Not dröj.kod Is Nothing Then rs2.Fields("Kod-ID").Value = dröj.kod.KodID
                    rs2.Fields("Karens").Value = dröj.karensdagar
                    rs2.Fields("visatext").Value = dröj.visatext

                    rs2.Update()
                Else
                    rs2.Fields("Använd").Value = True
                    rs2.Fields("Ränta").Value = dröj.ränta
                    rs2.Fields("Minbelopp").Value = dröj.minbelopp
                    rs2.Fields("Kod-ID").Value = 0
                    If Not dröj.kod Is Nothing Then rs2.Fields("Kod-ID").Value = dröj.kod.KodID
                    rs2.Fields("Karens").Value = dröj.karensdagar
                    rs2.Fields("visatext").Value = dröj.visatext
                    rs2.Update()
                End If
                rs2.Close()
            Else
                sqlstr = "SELECT * FROM Dröjsmålsinställningar WHERE [Fastighetsägare-ID]=" & ID & ";"
                rs2 = New ADODB.Recordset
                rs2.Open(sqlstr, conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                If rs2.EOF = False Then
                    rs2.Delete(AffectEnum.adAffectCurrent)
                End If
                rs2.Close()
            End If

            ' Bokföringskonton is upserted as a single row per owner, copying each property of
            ' bokföringskonton into the column of the same name.
            If Not bokföringskonton Is Nothing Then

                sqlstr = "SELECT * FROM Bokföringskonton WHERE [Fastighetsägare-ID] = " & ID & ";"
                rs = New ADODB.Recordset
                rs.Open(sqlstr, conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                If rs.EOF = False Then
                    rs.Fields("HF").Value = bokföringskonton.HF
                    rs.Fields("MO").Value = bokföringskonton.MO
                    rs.Fields("KA").Value = bokföringskonton.KA
                    rs.Fields("KR").Value = bokföringskonton.KR
                    rs.Fields("PG").Value = bokföringskonton.PG
                    rs.Fields("PGOCR").Value = bokföringskonton.pgocr
                    rs.Fields("BG").Value = bokföringskonton.BG
                    rs.Fields("BGOCR").Value = bokföringskonton.bgocr
                    rs.Fields("FK").Value = bokföringskonton.FK
                    rs.Fields("IJ").Value = bokföringskonton.IJ
                    rs.Fields("YJ").Value = bokföringskonton.YJ
                    rs.Fields("DP").Value = bokföringskonton.DP
                    rs.Fields("PK").Value = bokföringskonton.PK
                    rs.Fields("MOI").Value = bokföringskonton.MOI
                    ' INJ and YTJ are cleared inside their own Try. A failure on them, for example
                    ' when the columns are absent, is ignored and the row is still updated.
                    Try
                        rs.Fields("INJ").Value = ""
                        rs.Fields("YTJ").Value = ""
                    Catch ex As Exception
                    End Try

                    rs.Update()
                Else
                    rs.AddNew()
                    rs.Fields("Fastighetsägare-ID").Value = ID
                    rs.Fields("HF").Value = bokföringskonton.HF
                    rs.Fields("MO").Value = bokföringskonton.MO
                    rs.Fields("KA").Value = bokföringskonton.KA
                    rs.Fields("KR").Value = bokföringskonton.KR
                    rs.Fields("PG").Value = bokföringskonton.PG
                    rs.Fields("PGOCR").Value = bokföringskonton.pgocr
                    rs.Fields("BG").Value = bokföringskonton.BG
                    rs.Fields("BGOCR").Value = bokföringskonton.bgocr
                    rs.Fields("FK").Value = bokföringskonton.FK
                    rs.Fields("IJ").Value = bokföringskonton.IJ
                    rs.Fields("YJ").Value = bokföringskonton.YJ
                    rs.Fields("DP").Value = bokföringskonton.DP
                    rs.Fields("PK").Value = bokföringskonton.PK
                    rs.Fields("MOI").Value = bokföringskonton.MOI
                    Try
                        rs.Fields("INJ").Value = ""
                        rs.Fields("YTJ").Value = ""
                    Catch ex As Exception
                    End Try

                    rs.Update()
                End If
                rs.Close()
                rs = Nothing
            End If

            max = 0

            If Not kategorier Is Nothing Then
                Dim kat As Kategori
                ' A category with the same name already stored for this owner only gets its
                ' accounts and brf flag updated. Its KategoriID in memory is left as it was.
                For Each kat In kategorier
                    max = kat.KategoriID
                    ' Categories are matched by name, not by ID, so renaming a category in memory
                    ' makes it be inserted as a new row.
                    sqlstr = "SELECT * FROM Kategorier WHERE [Fastighetsägare-ID] = " & ID & " AND [KategoriNamn] = '" & Replace(kat.Namn, "'", "''") & "';"
                    rs = New ADODB.Recordset
                    rs.Open(sqlstr, conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                    If rs.EOF = False Then
                        rs.Fields("Konto").Value = kat.Konto
                        rs.Fields("brf").Value = kat.brf
                        rs.Fields("outhyrtkonto").Value = kat.outhyrtkonto_debet
                        rs.Fields("outhyrtkonto_kredit").Value = kat.outhyrtkonto_kredit
                        rs.Update()
                    Else
                        rs.AddNew()
                        rs.Fields("KategoriNamn").Value = kat.Namn
                        rs.Fields("Konto").Value = kat.Konto
                        rs.Fields("brf").Value = kat.brf
                        rs.Fields("outhyrtkonto").Value = kat.outhyrtkonto_debet
                        rs.Fields("outhyrtkonto_kredit").Value = kat.outhyrtkonto_kredit
                        rs.Fields("tamedpåintresseanmälan").Value = kat.tamedpåintresseanmälan
                        rs.Fields("Fastighetsägare-ID").Value = ID
                        rs.Fields("LåstAv").Value = 0
                        rs.Update()

                        ' The generated Kategori-ID is read from the new row, and rental objects
                        ' still pointing at the old ID are re-pointed to it.
                        rs.MoveLast()

                        s = "SELECT Fastigheter.[Fastighetsägare-ID], Hyresobjekt.[Kategori-ID], Hyresobjekt.[HyresObjekt-ID]"
                        s = s & " FROM Hyresobjekt INNER JOIN Fastigheter ON Hyresobjekt.[Fastighets-ID] = Fastigheter.[Fastighets-ID]"

                        ' Example: kat.KategoriID is 5 and the new row gets 83, so every
                        ' Hyresobjekt under this owner's Fastigheter with Kategori-ID 5 is set to
                        ' 83.
                        s = s & " WHERE (((Fastigheter.[Fastighetsägare-ID])=" & ID & ") AND ((Hyresobjekt.[Kategori-ID])=" & max & "));"
                        hyreskontrors = New ADODB.Recordset
                        hyreskontrors.Open(s, conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                        While hyreskontrors.EOF = False
                            'Ta fram all avtal för fastighetsägaren
                            s = "SELECT [Kategori-ID] FROM Hyresobjekt WHERE (((Hyresobjekt.[HyresObjekt-ID])=" & hyreskontrors.Fields("HyresObjekt-ID").Value & "));"

                            ' Each match is updated through its own single-row recordset, keyed by
                            ' HyresObjekt-ID, instead of through the joined recordset.
                            rs2 = New ADODB.Recordset
                            rs2.Open(s, conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                            If (rs2.EOF = False) Then


                                rs2.Fields("Kategori-ID").Value = rs.Fields("Kategori-ID").Value
                                rs2.Update()
                            End If
                            'såhär slut
                            rs2.Close()
                            rs2 = Nothing

                            hyreskontrors.MoveNext()
                        End While
                        hyreskontrors.Close()
                        hyreskontrors = Nothing

                    End If
                    rs.Close()
                    rs = Nothing
                Next kat
            End If


            If Not tilläggskoder Is Nothing Then


                Dim kod As Koder
                For Each kod In tilläggskoder
                    max = kod.KodID
                    ' Codes are matched by name within this owner. A match keeps its row and takes
                    ' that row's Kod-ID into kod.KodID.
                    sqlstr = "SELECT * FROM Tilläggskoder WHERE [Fastighetsägare-ID] = " & ID & " AND [Namn] = '" & Replace(kod.Namn, "'", "''") & "';"
                    rs = New ADODB.Recordset
                    rs.Open(sqlstr, conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                    If rs.EOF = False Then

                        rs.Fields("Konto").Value = kod.konto
                        rs.Fields("LåstAv").Value = 0

                        rs.Update()
                        kod.ägid = ID
                        ' kod.KodID is overwritten with the database ID on both branches. The name
                        ' lookups further down rely on every code in tilläggskoder carrying its ID
                        ' for this owner.
                        kod.KodID = rs.Fields("Kod-ID").Value
                    Else
                        rs.AddNew()
                        rs.Fields("Namn").Value = kod.Namn
                        rs.Fields("Konto").Value = kod.konto
                        rs.Fields("LåstAv").Value = 0
                        rs.Fields("Fastighetsägare-ID").Value = ID
                        rs.Update()
                        rs.MoveLast()

                        kod.ägid = ID
                        kod.KodID = rs.Fields("Kod-ID").Value

                        ' For a newly inserted code, every Tillägg reached through this owner's
                        ' Fastigheter, Hyresobjekt and Avtal that still uses the old Kod-ID is
                        ' moved to the new one.
                        s = "SELECT Fastighetsägare.[Fastighetsägare-ID], Tillägg.[Tilläggs-ID], Tillägg.[Kod-ID]"
                        s = s & " FROM (((Fastighetsägare INNER JOIN Fastigheter ON Fastighetsägare.[Fastighetsägare-ID] = Fastigheter.[Fastighetsägare-ID]) INNER JOIN Hyresobjekt ON Fastigheter.[Fastighets-ID] = Hyresobjekt.[Fastighets-ID]) INNER JOIN Avtal ON Hyresobjekt.[HyresObjekt-ID] = Avtal.[Hyresobjekt-ID]) INNER JOIN Tillägg ON Avtal.[Avtals-ID] = Tillägg.[Avtals-ID]"
                        s = s & " WHERE (((Fastighetsägare.[Fastighetsägare-ID])=" & ID & ") AND ((Tillägg.[Kod-ID])=" & max & "));"
                        hyreskontrors = New ADODB.Recordset
                        hyreskontrors.Open(s, conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                        While hyreskontrors.EOF = False
                            'Ta fram all avtal för fastighetsägaren
                            s = "SELECT [Kod-ID] FROM Tillägg WHERE (((Tillägg.[Tilläggs-ID])=" & hyreskontrors.Fields("Tilläggs-ID").Value & "));"

                            rs2 = New ADODB.Recordset
                            rs2.Open(s, conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                            If (rs2.EOF = False) Then


                                ' Each Tillägg row is updated on its own, by Tilläggs-ID, with the
                                ' Kod-ID of the row just inserted.
                                rs2.Fields("Kod-ID").Value = rs.Fields("Kod-ID").Value
                                rs2.Update()
                            End If
                            'såhär slut
                            rs2.Close()
                            rs2 = Nothing

                            hyreskontrors.MoveNext()
                        End While
                        hyreskontrors.Close()
                        hyreskontrors = Nothing



                    End If
                    rs.Close()
                    rs = Nothing
                Next kod
            End If

            Dim kodnamn As String = ""
            If Not dröj Is Nothing Then
                ' Reads the name of the code the stored delay row points at now. If that Kod-ID
                ' has no Tilläggskoder row, the join returns nothing and dröj.kod is kept unless a
                ' code in tilläggskoder has the same name as kodnamn.
                sqlstr = "SELECT Dröjsmålsinställningar.[Kod-ID], Tilläggskoder.Namn"
                sqlstr = sqlstr & " FROM Dröjsmålsinställningar INNER JOIN Tilläggskoder ON Dröjsmålsinställningar.[Kod-ID] = Tilläggskoder.[Kod-ID]"
                sqlstr = sqlstr & " WHERE Dröjsmålsinställningar.[Fastighetsägare-ID] = " & ID & ";"

                rs = New ADODB.Recordset
                rs.Open(sqlstr, conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                If rs.EOF = False Then
                    kodnamn = rs.Fields("Namn").Value
                End If
                rs.Close()
                rs = Nothing
                Dim tillk As Koder
                If Not tilläggskoder Is Nothing Then
                    ' Looks the name up among the codes just saved, so dröj.kod becomes the object
                    ' whose KodID is this owner's ID for that name.
                    For Each tillk In tilläggskoder
                        If tillk.Namn = kodnamn Then
                            dröj.kod = tillk
                            Exit For
                        End If

                    Next tillk
                End If

                ' The row was written further up, so normally only Kod-ID is rewritten here with
                ' the re-pointed code's ID.
                sqlstr = "SELECT * FROM Dröjsmålsinställningar WHERE [Fastighetsägare-ID]=" & ID & ";"
                rs2 = New ADODB.Recordset
                rs2.Open(sqlstr, conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                If rs2.EOF Then
                    rs2.AddNew()
                    rs2.Fields("Fastighetsägare-ID").Value = ID
                    rs2.Fields("Använd").Value = True
                    rs2.Fields("Ränta").Value = dröj.ränta
                    rs2.Fields("Minbelopp").Value = dröj.minbelopp
                    If Not dröj.kod Is Nothing Then
                        rs2.Fields("Kod-ID").Value = dröj.kod.KodID
                    Else
                        rs2.Fields("Kod-ID").Value = 0
                    End If
                    rs2.Fields("Karens").Value = dröj.karensdagar
                    rs2.Fields("visatext").Value = dröj.visatext

                    rs2.Update()
                Else
                    rs2.Fields("Kod-ID").Value = 0
                    If Not dröj.kod Is Nothing Then rs2.Fields("Kod-ID").Value = dröj.kod.KodID
                    rs2.Update()
                End If
                rs2.Close()
                rs2 = Nothing
            End If

            ' Same name-based re-pointing for the deficit code. Example: the field holds 12, whose
            ' row is named "Avgift", and the saved "Avgift" in tilläggskoder has KodID 40, so 40
            ' is stored.
            If Me.skapatilläggpåunderskottkod > 0 Then
                'sök skapatilläggkod.konto 
                kodnamn = ""
                sqlstr = "SELECT * FROM Tilläggskoder WHERE [Kod-ID] = " & Me.skapatilläggpåunderskottkod & ";"
                rs = New ADODB.Recordset
                rs.Open(sqlstr, conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                If rs.EOF = False Then
                    kodnamn = rs.Fields("Namn").Value
                End If
                rs.Close()
                rs = Nothing

                Dim tillk As Koder
                If Not tilläggskoder Is Nothing Then
                    For Each tillk In tilläggskoder
                        ' When no code has that name, the field keeps its old ID and that old
                        ' value is written back unchanged.
                        If tillk.Namn = kodnamn Then
                            Me.skapatilläggpåunderskottkod = tillk.KodID
                            Exit For
                        End If

                    Next tillk
                End If

                sqlstr = "SELECT * FROM Fastighetsägare WHERE [Fastighetsägare-ID] = " & ID & ";"
                rs = New ADODB.Recordset
                rs.Open(sqlstr, conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                If rs.EOF = False Then

                    rs.Fields("skapatilläggpåunderskottkod").Value = Me.skapatilläggpåunderskottkod

                    rs.Update()

                End If
                rs.Close()
                rs = Nothing
            End If
            ' Same re-pointing for the deposition code. The property depositionskod is stored in
            ' the column depositionkod.
            If Me.depositionskod > 0 Then
                'sök skapatilläggkod.konto 
                kodnamn = ""
                sqlstr = "SELECT Namn FROM Tilläggskoder WHERE [Kod-ID] = " & Me.depositionskod & ";"
                rs = New ADODB.Recordset
                rs.Open(sqlstr, conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                If rs.EOF = False Then
                    kodnamn = rs.Fields("Namn").Value
                End If
                rs.Close()
                rs = Nothing

                Dim tillk As Koder
                If Not tilläggskoder Is Nothing Then
                    For Each tillk In tilläggskoder
                        If tillk.Namn = kodnamn Then
                            Me.depositionskod = tillk.KodID
                            Exit For
                        End If

                    Next tillk
                End If

                sqlstr = "SELECT depositionkod FROM Fastighetsägare WHERE [Fastighetsägare-ID] = " & ID & ";"
                rs = New ADODB.Recordset
                rs.Open(sqlstr, conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                If rs.EOF = False Then

                    rs.Fields("depositionkod").Value = Me.depositionskod

                    rs.Update()

                End If
                rs.Close()
                rs = Nothing
            End If


            ' Reached only when every step ran. Steps already committed stay written if a later
            ' one throws, and the Catch then just returns False.
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Updates only the association columns of an existing Föreningsuppgifter row. With ID at 0 or
    ''' below, or no such row, nothing is written and the result is still True. For a new
    ''' association, Save has to create the row first.
    ''' </summary>
    Public Function Savebrf(ByVal conn As ADODB.Connection) As Boolean
        Dim sqlstr As String = ""
        Dim rs As ADODB.Recordset
        Try
            If ID > 0 Then
                sqlstr = "SELECT * FROM Föreningsuppgifter WHERE [Fastighetsägare-ID] = " & ID & ";"
                rs = New ADODB.Recordset
                rs.Open(sqlstr, conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                If rs.EOF = False Then
                    rs.Fields("beskrivning").Value = föreningbeskrivning
                    rs.Fields("Bildades").Value = föreningskapad
                    rs.Fields("inrefondavstyp").Value = inrefondavstyp
                    rs.Fields("brfjournaler").Value = brfjournaler
                    ' The fees are stored here, but Refresh does not read them back.
                    rs.Fields("överlåtelseavgift").Value = överlåtelseavgift
                    rs.Fields("pantsättningsavgift").Value = pantsättningsavgift
                    rs.Fields("visaIFpåavin").Value = visaIFpåavin
                    rs.Fields("visaIFtext").Value = visaIFtext
                    rs.Fields("inrefondavsvärde").Value = inrefondavsvärde
                    ' Both contact IDs are reset to 0 first, so a contact that is Nothing clears
                    ' the stored reference.
                    rs.Fields("ekförvaltare-ID").Value = 0
                    rs.Fields("tekförvaltare-ID").Value = 0
                    If Not ekförvaltare Is Nothing Then
                        rs.Fields("ekförvaltare-ID").Value = ekförvaltare.ID
                    End If
                    If Not tekförvaltare Is Nothing Then
                        rs.Fields("tekförvaltare-ID").Value = tekförvaltare.ID
                    End If
                    rs.Fields("infokupath").Value = infokupath
                    rs.Update()

                End If
                rs.Close()
                rs = Nothing
            End If
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Reloads the owner row and, for associations, the Föreningsuppgifter row. Any failure is
    ''' swallowed, which can leave the object partly refreshed.
    ''' </summary>
    Public Sub Refresh(ByVal conn As ADODB.Connection)
        Dim sqlstr As String = ""
        Dim rs As ADODB.Recordset
        Try
            sqlstr = "SELECT * FROM Fastighetsägare WHERE [Fastighetsägare-ID] = " & ID & ";"
            rs = New ADODB.Recordset
            rs.Open(sqlstr, conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
            If rs.EOF = False Then

                ' These columns are assigned without a NULL check. A NULL in any of them throws
                ' when converted, so Refresh stops there, with earlier fields already replaced and
                ' later ones not.
                Namn = rs.Fields("Namn").Value
                brf = rs.Fields("Brf").Value
                Orgnummer = rs.Fields("Orgnummer").Value
                Momsreg = rs.Fields("Momsreg").Value
                Adress = rs.Fields("Adress").Value
                Postnr = rs.Fields("Postnr").Value
                Ort = rs.Fields("Ort").Value
                Telefon = rs.Fields("Telefon").Value
                Telefax = rs.Fields("Telefax").Value
                Mobil = rs.Fields("Mobil").Value
                Plusgiro = rs.Fields("Plusgiro").Value
                Bankgiro = rs.Fields("Bankgiro").Value
                Epost = rs.Fields("epost").Value
                www = rs.Fields("www").Value
                kundnummerautogiro = rs.Fields("KundnrAG").Value
                ' These fields are reset before the optional reads below, so a NULL column leaves
                ' a default and not a value from an earlier load.
                bgcinvoice_avtalsbgnummer = ""
                bgcinvoice_avtalsorgnummer = ""
                bgcinvoice_efpath = ""
                bgcinvoice_skrivut = False
                bgcinvoice_tamedhgutanbgnr = False
                bgcinvoice_skrivutpdf = False
                bgcinvoice_skickabrevsom = 0
                fortnoxapinyckel = ""
                If Not IsDBNull(rs.Fields("fortnoxapinyckel").Value) Then fortnoxapinyckel = rs.Fields("fortnoxapinyckel").Value
                fortnoxtoken = ""
                If Not IsDBNull(rs.Fields("fortnoxtoken").Value) Then fortnoxtoken = rs.Fields("fortnoxtoken").Value

                If Not IsDBNull(rs.Fields("bgcinvoice_skrivutpdf").Value) Then bgcinvoice_skrivutpdf = rs.Fields("bgcinvoice_skrivutpdf").Value
                If Not IsDBNull(rs.Fields("bgcinvoice_avtalsorgnummer").Value) Then bgcinvoice_avtalsorgnummer = rs.Fields("bgcinvoice_avtalsorgnummer").Value
                If Not IsDBNull(rs.Fields("bgcinvoice_avtalsbgnummer").Value) Then bgcinvoice_avtalsbgnummer = rs.Fields("bgcinvoice_avtalsbgnummer").Value
                If Not IsDBNull(rs.Fields("bgcinvoice_efpath").Value) Then bgcinvoice_efpath = rs.Fields("bgcinvoice_efpath").Value
                If Not IsDBNull(rs.Fields("bgcinvoice_skrivut").Value) Then bgcinvoice_skrivut = rs.Fields("bgcinvoice_skrivut").Value
                If Not IsDBNull(rs.Fields("bgcinvoice_tamedhgutanbgnr").Value) Then bgcinvoice_tamedhgutanbgnr = rs.Fields("bgcinvoice_tamedhgutanbgnr").Value
                ' outhyrtserie is not reset first. A NULL column leaves whatever the field held
                ' before.
                If Not IsDBNull(rs.Fields("outhyrtserie").Value) Then outhyrtserie = rs.Fields("outhyrtserie").Value
                If Not IsDBNull(rs.Fields("bgcinvoice_skickabrevsom").Value) Then bgcinvoice_skickabrevsom = rs.Fields("bgcinvoice_skickabrevsom").Value
                If Not IsDBNull(rs.Fields("har_boendeportal").Value) Then har_boendeportal = rs.Fields("har_boendeportal").Value
                If Not IsDBNull(rs.Fields("boendeportal_användarnamn").Value) Then boendeportal_användarnamn = rs.Fields("boendeportal_användarnamn").Value
                If Not IsDBNull(rs.Fields("boendeportal_lösenord").Value) Then boendeportal_lösenord = rs.Fields("boendeportal_lösenord").Value

            End If
            rs.Close()
            rs = Nothing

            ' brf has just been loaded from the row, so the association data is read only for
            ' owners stored as associations.
            If brf = True Then
                sqlstr = "SELECT * FROM Föreningsuppgifter WHERE [Fastighetsägare-ID] = " & ID & ";"
                rs = New ADODB.Recordset
                rs.Open(sqlstr, conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                If rs.EOF = False Then
                    föreningbeskrivning = rs.Fields("beskrivning").Value
                    föreningskapad = rs.Fields("Bildades").Value
                    inrefondavstyp = rs.Fields("inrefondavstyp").Value
                    brfjournaler = rs.Fields("brfjournaler").Value
                    visaIFpåavin = rs.Fields("visaIFpåavin").Value
                    visaIFtext = rs.Fields("visaIFtext").Value
                    inrefondavsvärde = rs.Fields("inrefondavsvärde").Value
                    ' The contacts are rebuilt from their stored IDs with an empty name, as a new
                    ' object on each Refresh.
                    ekförvaltare = New extkontakt(rs.Fields("ekförvaltare-ID").Value, "")
                    tekförvaltare = New extkontakt(rs.Fields("tekförvaltare-ID").Value, "")
                End If
                rs.Close()
                rs = Nothing
            End If

        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' Clears the lock column on the owner row whatever its current value. Errors and a missing row
    ''' are ignored.
    ''' </summary>
    Public Sub Unlock(ByVal conn As ADODB.Connection)
        Dim sqlstr As String = ""
        Dim rs As ADODB.Recordset
        Try
            sqlstr = "SELECT * FROM Fastighetsägare WHERE [Fastighetsägare-ID] = " & ID & ";"
            rs = New ADODB.Recordset
            rs.Open(sqlstr, conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
            If rs.EOF = False Then

                rs.Fields("LåstAv").Value = 0
                rs.Update()

            End If
            rs.Close()
            rs = Nothing

        Catch ex As Exception

        End Try


    End Sub

    ''' <summary>
    ''' List and combo box controls that display items through ToString therefore show the owner's
    ''' name.
    ''' </summary>
    Public Overrides Function ToString() As String
        ToString = Namn
    End Function

    'Kontoplaneklasser
    Public fortnoxtoken As String = ""
    ''' <summary>
    ''' Refresh fills this field and fortnoxtoken from columns of the same name. None of the save
    ''' methods here writes them.
    ''' </summary>
    Public fortnoxapinyckel As String = ""
    Public mobilbesiktning_kundid As Long = 0
    Public mobilbesiktning_lösenord As String = ""
    Public publicera_mobilbesiktning As Boolean = False

    ''' <summary>
    ''' Save writes it on both the insert and update paths. Refresh does not load it.
    ''' </summary>
    Public Colligent_kundnummer As String = ""

    Public oäktaförening As Boolean = False
    Public ändraagffdatum As Boolean = False
    Public sidfot As sidfot = Nothing
    ''' <summary>
    ''' Written only by Save's update path, so a new owner stores it on its second Save.
    ''' </summary>
    Public momsredovisningsperiod As Integer = 0
    ''' <summary>
    ''' Savebrf stores it in Föreningsuppgifter, not in the owner row.
    ''' </summary>
    Public infokupath As String = ""
    Public calberiokatalog As String = ""
    ''' <summary>
    ''' Save writes aviseringserie, inbetalningsserie, inrefondserie, yttrefondserie and
    ''' ejuthyrtserie on both paths. Refresh reads only outhyrtserie, and depositionsserie is not
    ''' touched here.
    ''' </summary>
    Public aviseringserie As String = ""
    Public nyckelkvittenstext As String = ""
    Public inbetalningsserie As String = ""
    Public outhyrtserie As String = ""
    Public depositionsserie As String = ""
    Public inrefondserie As String = ""
    Public yttrefondserie As String = ""
    Public ejuthyrtserie As String = ""
    Public ärportalkund As Boolean = False
    ''' <summary>
    ''' Only its ID is used, written to SkapadAv when Save inserts a new owner.
    ''' </summary>
    Public skapadav As user
    Public skapadnär As String = ""
    ''' <summary>
    ''' SaveEgna walks this collection and sets id and ägid on accounts it inserts. Nothing skips
    ''' the step.
    ''' </summary>
    Public kontoplan As KontoColl
    ''' <summary>
    ''' Read by SaveEgna only. Nothing skips the category step, including re-pointing Hyresobjekt.
    ''' </summary>
    Public kategorier As KategoriCollection
    Public bokföringskonton As BokfKto
    ''' <summary>
    ''' SaveEgna overwrites each code's KodID and ägid, then uses this collection to map code names
    ''' to the new IDs. It should therefore hold the codes whose names the stored references use.
    ''' </summary>
    Public tilläggskoder As KoderCollection
    Public eposterbjudande As String = ""
    ''' <summary>
    ''' Written to the KundnrAG column by both paths of Save.
    ''' </summary>
    Public AG_kundnummer As String = ""
    Public visainteAGkonto As Integer = 0
    Public visaAGmedd As Integer = 0
    Public skrivejutAG As Integer = 0

    Public agpath As String = ""

    Public använddeposition As Boolean = False
    ''' <summary>
    ''' Kod-ID of a Tilläggskoder row, stored in the column depositionkod. When positive, SaveEgna
    ''' re-points it by name.
    ''' </summary>
    Public depositionskod As Long = 0
    Public skrivutdepositionskvitto As Boolean = False

    ''' <summary>
    ''' Written by Save's update path only. Refresh does not reload them.
    ''' </summary>
    Public fädokument_username As String = ""
    Public fädokument_password As String = ""
    Public fädokument_server As String = ""
    Public fädok_apinyckel As String = ""
    ''' <summary>
    ''' Nothing means no delay settings: Save's update path and SaveEgna then delete the stored row
    ''' instead of writing one.
    ''' </summary>
    Public dröj As dmr = Nothing

    Public mobilinfo_kundid As Long = 0
    Public mobilinfo_användarnamn As String = ""
    Public mobilinfo_lösenord As String = ""

    ''' <summary>
    ''' Savebrf writes both fees. The two code fields below are not stored by any method here.
    ''' </summary>
    Public överlåtelseavgift As Double = 0
    Public pantsättningsavgift As Double = 0
    Public överlåtelsekod As Long = 0
    Public pantsättningskod As Long = 0
    ''' <summary>
    ''' Save writes the flag on both paths. Refresh reads it together with the portal name and
    ''' password fields when they are not NULL.
    ''' </summary>
    Public har_boendeportal As Boolean = False
    Public boendeportal_användarnamn As String = ""
    Public boendeportal_lösenord As String = ""
    Public boendeportal_välkommen As String = ""

    ''' <summary>
    ''' Written by both paths of Save. Refresh does not read it.
    ''' </summary>
    Public VismaadministrationFöretag As String = ""
    ''' <summary>
    ''' This block of surplus and deficit settings is written by Save's update path and by SaveEgna,
    ''' not by Save's insert path.
    ''' </summary>
    Public skrivkvittoomöverellerunderskott As Integer = 0
    Public hanteraöverskott As Integer = 0
    Public hanteraöverskottmax As Double = 0
    Public hanteraunderskott As Integer = 0
    Public hanteraunderskottmax As Double = 0
    Public konteranbortunderskott As Integer = 0

    Public skapatilläggpåunderskott As Integer = 0
    ''' <summary>
    ''' Kod-ID in Tilläggskoder. When positive, SaveEgna re-points it by name to this owner's
    ''' matching code and writes it back to the owner row.
    ''' </summary>
    Public skapatilläggpåunderskottkod As Long = 0

    ''' <summary>
    ''' Save writes the agreement number, path, print flag, no-number flag and letter mode. Refresh
    ''' additionally reads avtalsorgnummer and skrivutpdf, which Save does not write. The
    ''' intermediator is kept in memory only.
    ''' </summary>
    Public bgcinvoice_avtalsbgnummer As String = ""
    Public bgcinvoice_intermediator As Intermediator = Nothing
    Public bgcinvoice_efpath As String = ""
    Public bgcinvoice_avtalsorgnummer As String = ""
    Public bgcinvoice_skrivut As Boolean = False
    Public bgcinvoice_tamedhgutanbgnr As Boolean = False
    Public bgcinvoice_skrivutpdf As Boolean = False
    Public bgcinvoice_skickabrevsom As Integer = 0
End Class
