' Plain data records for the notice and payment code: moms, the booking rows kontorad and
' konteringsrad, krav with its typed KravCollection, kreditering, inbetalning, interimsavi,
' hyresfri, and the SIE voucher classes. Most classes only store values behind properties or
' public fields. Assigning avi on kontorad or konteringsrad also copies ägare and ägarid from that
' notice's hyresobjekt.Fastighet.Ägare, so any owner set before that assignment is overwritten.
' KravCollection keeps krav objects in a CollectionBase list and looks them up by id.
' newverifikation.Fylltransrader builds transrader from sierader and shares each siepost object
' rather than copying it.
Imports cl_skapa
Imports VB = Microsoft.VisualBasic
Imports ADODB
Imports MaxTextBox
Imports System.Math
Imports System.Collections.ObjectModel
Imports cl_Help
''' <summary>
''' Carries a momssats together with a summa; neither property validates or rounds its value, and
''' both start at 0.
''' </summary>
Public Class moms
    Private mymomssats As Double
    Private mysumma As Double

    Public Property momssats() As Double
        Get
            Return mymomssats
        End Get
        Set(ByVal Value As Double)
            mymomssats = Value
        End Set
    End Property

    Public Property summa() As Double
        Get
            Return mysumma
        End Get
        Set(ByVal Value As Double)
            mysumma = Value
        End Set
    End Property

End Class
''' <summary>
''' Booking row with two sides, each made of konto, belopp, kst, kostb and kontotext (suffix 1 and
''' 2), plus the notice, owner and journal it belongs to. Every String field starts as "" except
''' kontotext1 and kontotext2, which stay Nothing until set, so code that trims or compares them
''' must expect Nothing.
''' </summary>
Public Class kontorad
    Private mykonto1 As String = ""
    Private mybelopp1 As Double
    Private mykst1 As String = ""
    Private mykostb1 As String = ""
    Private mykontotext1 As String
    Private mykonto2 As String = ""
    Private mybelopp2 As Double
    Private mykst2 As String = ""
    Private mykostb2 As String = ""
    Private mykontotext2 As String
    Private mydatum As String = ""
    Private mynotering As String = ""
    Private myavi As Notice
    Private mybetsätt As betalningssätt
    Private myjournalfil As String = ""
    Private myångrad As Boolean
    Private myägare As Fastägare
    Private myägarid As Long
    Private myjournal As Long
    ''' <summary>
    ''' Public fields with fixed defaults: interim and krediterad start False, aviradid at 0 and
    ''' orgbetsätt empty; no member of this class reads them.
    ''' </summary>
    Public interim As Boolean = False
    Public aviradid As Long = 0
    Public krediterad As Boolean = False
    Public orgbetsätt As String = ""

    ''' <summary>
    ''' The setter dereferences Value.hyresobjekt.Fastighet.Ägare, so assigning Nothing, or a notice
    ''' without an object, property or owner, throws NullReferenceException after myavi has already
    ''' been replaced. Each assignment overwrites ägarid and ägare, so an owner set by hand must be
    ''' set after avi to survive.
    ''' </summary>
    Property avi() As Notice
        Get
            Return myavi
        End Get
        Set(ByVal Value As Notice)
            myavi = Value
            ägarid = myavi.hyresobjekt.Fastighet.Ägare.ID
            ägare = myavi.hyresobjekt.Fastighet.Ägare
        End Set
    End Property

    Property journal() As Long
        Get
            Return myjournal
        End Get
        Set(ByVal Value As Long)
            myjournal = Value
        End Set
    End Property


    Public Property ägare() As Fastägare
        Get
            Return myägare
        End Get
        Set(ByVal Value As Fastägare)
            myägare = Value
        End Set
    End Property
    ''' <summary>
    ''' Stored separately from ägare rather than read from it, so the two can disagree if either is
    ''' set by hand after avi.
    ''' </summary>
    Public Property ägarid() As Long
        Get
            Return myägarid
        End Get
        Set(ByVal Value As Long)
            myägarid = Value
        End Set
    End Property
    Property betsätt() As betalningssätt
        Get
            Return mybetsätt
        End Get
        Set(ByVal Value As betalningssätt)
            mybetsätt = Value
        End Set
    End Property
    Property notering() As String
        Get
            Return mynotering
        End Get
        Set(ByVal Value As String)
            mynotering = Value
        End Set
    End Property
    Property ångrad() As Boolean
        Get
            Return myångrad
        End Get
        Set(ByVal Value As Boolean)
            myångrad = Value
        End Set
    End Property
    Property journalfil() As String
        Get
            Return myjournalfil
        End Get
        Set(ByVal Value As String)
            myjournalfil = Value
        End Set
    End Property


    Property datum() As String
        Get
            Return mydatum
        End Get
        Set(ByVal Value As String)
            mydatum = Value
        End Set
    End Property

    Property konto1() As String
        Get
            Return mykonto1
        End Get
        Set(ByVal Value As String)
            mykonto1 = Value
        End Set
    End Property

    Property kontotext1() As String
        Get
            Return mykontotext1
        End Get
        Set(ByVal Value As String)
            mykontotext1 = Value
        End Set
    End Property

    Property kst1() As String
        Get
            Return mykst1
        End Get
        Set(ByVal Value As String)
            mykst1 = Value
        End Set
    End Property
    Property kostb1() As String
        Get
            Return mykostb1
        End Get
        Set(ByVal Value As String)
            mykostb1 = Value
        End Set
    End Property

    Property belopp1() As Double
        Get
            Return mybelopp1
        End Get
        Set(ByVal Value As Double)
            mybelopp1 = Value
        End Set
    End Property
    Property konto2() As String
        Get
            Return mykonto2
        End Get
        Set(ByVal Value As String)
            mykonto2 = Value
        End Set
    End Property

    Property kontotext2() As String
        Get
            Return mykontotext2
        End Get
        Set(ByVal Value As String)
            mykontotext2 = Value
        End Set
    End Property


    Property kst2() As String
        Get
            Return mykst2
        End Get
        Set(ByVal Value As String)
            mykst2 = Value
        End Set
    End Property


    Property kostb2() As String
        Get
            Return mykostb2
        End Get
        Set(ByVal Value As String)
            mykostb2 = Value
        End Set
    End Property

    Property belopp2() As Double
        Get
            Return mybelopp2
        End Get
        Set(ByVal Value As Double)
            mybelopp2 = Value
        End Set
    End Property

End Class
''' <summary>
''' myfil and myskapad have no initial value, so fil and skapad return Nothing until set, while text
''' starts as an empty string; borgen, borgenepost and borgensman start as False, empty and Nothing.
''' </summary>
Public Class krav

    Private myavi As Notice
    Private mykod As Koder
    Private myavgift As Double
    Private mytotalbelopp As Double
    Private myfil As String
    Private mytext As String = ""
    ''' <summary>
    ''' The key that KravCollection.GetObjektFromID matches on; nothing here keeps it unique.
    ''' </summary>
    Private myid As Long
    Private myskapad As String
    Public borgen As Boolean = False
    Public borgenepost As String = ""
    Public borgensman As hyresgäst

    Public Property kravavi() As Notice
        Get
            Return myavi
        End Get
        Set(ByVal Value As Notice)
            myavi = Value
        End Set
    End Property

    Public Property kod() As Koder
        Get
            Return mykod
        End Get
        Set(ByVal Value As Koder)
            mykod = Value
        End Set
    End Property

    Public Property id() As Long
        Get
            Return myid
        End Get
        Set(ByVal Value As Long)
            myid = Value
        End Set
    End Property
    Public Property avgift() As Double
        Get
            Return myavgift
        End Get
        Set(ByVal Value As Double)
            myavgift = Value
        End Set
    End Property

    
    Public Property totalbelopp() As Double
        Get
            Return mytotalbelopp
        End Get
        Set(ByVal Value As Double)
            mytotalbelopp = Value
        End Set
    End Property

   
    Public Property text() As String
        Get
            Return mytext
        End Get
        Set(ByVal Value As String)
            mytext = Value
        End Set
    End Property

    
    Public Property fil() As String
        Get
            Return myfil
        End Get
        Set(ByVal Value As String)
            myfil = Value
        End Set
    End Property

    Public Property skapad() As String
        Get
            Return myskapad
        End Get
        Set(ByVal Value As String)
            myskapad = Value
        End Set
    End Property

End Class
''' <summary>
''' Typed wrapper over CollectionBase in which every member forwards to the inner List. krav does
''' not override Equals, so IndexOf, Contains and Remove match by object reference, not by id: a
''' different krav object with the same id is not found.
''' </summary>
Public Class KravCollection
    Inherits CollectionBase
    

    ''' <summary>
    ''' CType casts the stored object back to krav; an index outside 0 to Count - 1 throws
    ''' ArgumentOutOfRangeException from the list.
    ''' </summary>
    Default Public Property Item(ByVal index As Int32) As krav
        Get
            Return CType(List(index), krav)
        End Get
        Set(ByVal value As krav)
            List(index) = value
        End Set
    End Property

    ''' <summary>
    ''' Returns the zero-based position of the new item, which equals the Count before the call.
    ''' </summary>
    Public Function Add(ByVal value As krav) As Int32
        Return (List.Add(value))
    End Function

    Public Function IndexOf(ByVal value As krav) As Int32
        Return (List.IndexOf(value))
    End Function

    ''' <summary>
    ''' Linear scan in list order that returns the first krav whose id equals the argument. With
    ''' duplicate ids the later matches are never reached: ids 4, 7, 7 and a lookup of 7 give the
    ''' item at index 1. When nothing matches, the function reaches its end and returns Nothing.
    ''' </summary>
    Public Function GetObjektFromID(ByVal id As Long) As krav
        Dim i As krav
        For Each i In List
            If i.id = id Then
                Return i
            End If
        Next
    End Function

    Public Sub Insert(ByVal index As Int32, ByVal value As krav)
        List.Insert(index, value)
    End Sub

    Public Sub Remove(ByVal value As krav)
        List.Remove(value)
    End Sub

    Public Function Contains(ByVal value As krav) As Boolean
        Return (List.Contains(value))
    End Function
End Class
''' <summary>
''' Credit against one notice. mynote has no initial value, so notering returns Nothing until set,
''' while datum and konto start empty.
''' </summary>
Public Class kreditering
    Private myavi As Notice
    Private mybelopp As Double
    Private mydatum As String = ""
    Private mybetsätt As betalningssätt
    Private mynote As String
    Private mykonto As String = ""
    Private mymoms As Double
    Property avi() As Notice
        Get
            Return myavi
        End Get
        Set(ByVal Value As Notice)
            myavi = Value
        End Set
    End Property

    Property belopp() As Double
        Get
            Return mybelopp
        End Get
        Set(ByVal Value As Double)
            mybelopp = Value
        End Set
    End Property

    Property moms() As Double
        Get
            Return mymoms
        End Get
        Set(ByVal Value As Double)
            mymoms = Value
        End Set
    End Property
    Property datum() As String
        Get
            Return mydatum
        End Get
        Set(ByVal Value As String)
            mydatum = Value
        End Set
    End Property
    Property konto() As String
        Get
            Return mykonto
        End Get
        Set(ByVal Value As String)
            mykonto = Value
        End Set
    End Property

    Property notering() As String
        Get
            Return mynote
        End Get
        Set(ByVal Value As String)
            mynote = Value
        End Set
    End Property

End Class
''' <summary>
''' Payment against one notice with amount, date, betsätt and notering; as in kreditering, notering
''' starts as Nothing while datum starts empty.
''' </summary>
Public Class inbetalning
    Private myavi As Notice
    Private mybelopp As Double
    Private mydatum As String = ""
    Private mybetsätt As betalningssätt
    Private mynote As String

    Property avi() As Notice
        Get
            Return myavi
        End Get
        Set(ByVal Value As Notice)
            myavi = Value
        End Set
    End Property

    Property belopp() As Double
        Get
            Return mybelopp
        End Get
        Set(ByVal Value As Double)
            mybelopp = Value
        End Set
    End Property

    Property datum() As String
        Get
            Return mydatum
        End Get
        Set(ByVal Value As String)
            mydatum = Value
        End Set
    End Property
    Property betsätt() As betalningssätt
        Get
            Return mybetsätt
        End Get
        Set(ByVal Value As betalningssätt)
            mybetsätt = Value
        End Set
    End Property

    Property notering() As String
        Get
            Return mynote
        End Get
        Set(ByVal Value As String)
            mynote = Value
        End Set
    End Property

End Class
''' <summary>
''' Public-field record pairing a notice with its moms and inbetalt amounts and its owner; both
''' amounts start at 0 and avi starts as Nothing.
''' </summary>
Public Class interimsavi
    Public avi As Notice = Nothing
    Public moms As Double = 0
    Public inbetalt As Double = 0
    Public ägare As Fastägare
End Class
''' <summary>
''' One-sided booking row: a single konto with kst, kostb and separate debet and kredit amounts,
''' whereas kontorad carries both sides in one object. kontotext stays Nothing until set while the
''' other strings start empty.
''' </summary>
Public Class konteringsrad
    Private mykonto As String = ""
    Private mydatum As String = ""
    Private mykst As String = ""
    Private mykostb As String = ""
    Private mydebet As Double
    Private mykredit As Double
    Private mynotering As String = ""
    Private mykontotext As String
    Private myavi As Notice
    Private myägare As cl_skapa.Fastägare
    Private myägarid As Long
    Private myjournal As Long
    Public interim As Boolean = False


    ''' <summary>
    ''' Same rule as kontorad.avi: a notice without hyresobjekt.Fastighet.Ägare, or Nothing, throws
    ''' NullReferenceException after myavi is set, and each assignment overwrites ägare and ägarid.
    ''' </summary>
    Property avi() As Notice
        Get
            Return myavi
        End Get
        Set(ByVal Value As Notice)
            myavi = Value
            ägarid = myavi.hyresobjekt.Fastighet.Ägare.ID
            ägare = myavi.hyresobjekt.Fastighet.Ägare

        End Set
    End Property
    Property journal() As Long
        Get
            Return myjournal
        End Get
        Set(ByVal Value As Long)
            myjournal = Value
        End Set
    End Property

    Public Property ägare() As cl_skapa.Fastägare
        Get
            Return myägare
        End Get
        Set(ByVal Value As cl_skapa.Fastägare)
            myägare = Value
        End Set
    End Property
    Public Property ägarid() As Long
        Get
            Return myägarid
        End Get
        Set(ByVal Value As Long)
            myägarid = Value
        End Set
    End Property

    Property konto() As String
        Get
            Return mykonto
        End Get
        Set(ByVal Value As String)
            mykonto = Value
        End Set
    End Property
    Property kontotext() As String
        Get
            Return mykontotext
        End Get
        Set(ByVal Value As String)
            mykontotext = Value
        End Set
    End Property
    Property datum() As String
        Get
            Return mydatum
        End Get
        Set(ByVal Value As String)
            mydatum = Value
        End Set
    End Property
    Property kst() As String
        Get
            Return mykst
        End Get
        Set(ByVal Value As String)
            mykst = Value
        End Set
    End Property
    Property kostb() As String
        Get
            Return mykostb
        End Get
        Set(ByVal Value As String)
            mykostb = Value
        End Set
    End Property

    Property debet() As Double
        Get
            Return mydebet
        End Get
        Set(ByVal Value As Double)
            mydebet = Value
        End Set
    End Property
    Property kredit() As Double
        Get
            Return mykredit
        End Get
        Set(ByVal Value As Double)
            mykredit = Value
        End Set
    End Property

    Property notering() As String
        Get
            Return mynotering
        End Get
        Set(ByVal Value As String)
            mynotering = Value
        End Set
    End Property

End Class
''' <summary>
''' Tied to one avtal, with a gratis flag, a belopp, a period text, an Integer återkommande and from
''' and tom texts. mytom has no initial value, so tom returns Nothing until set, while from and
''' period start empty; no property checks the values against each other.
''' </summary>
Public Class hyresfri
    Private myavt As avtal
    Private mygratis As Boolean
    Private mybelopp As Double
    Private myperiod As String = ""

    Private myåterkommande As Integer
    Private myfrom As String = ""
    Private mytom As String

    Property avtal() As avtal
        Get
            Return myavt
        End Get
        Set(ByVal Value As avtal)
            myavt = Value
        End Set
    End Property

    Property gratis() As Boolean
        Get
            Return mygratis
        End Get
        Set(ByVal Value As Boolean)
            mygratis = Value
        End Set
    End Property

    Property belopp() As Double
        Get
            Return mybelopp
        End Get
        Set(ByVal Value As Double)
            mybelopp = Value
        End Set
    End Property
    Property återkommande() As Integer
        Get
            Return myåterkommande
        End Get
        Set(ByVal Value As Integer)
            myåterkommande = Value
        End Set
    End Property
    Property tom() As String
        Get
            Return mytom
        End Get
        Set(ByVal Value As String)
            mytom = Value
        End Set
    End Property

    Property from() As String
        Get
            Return myfrom
        End Get
        Set(ByVal Value As String)
            myfrom = Value
        End Set
    End Property
    Property period() As String
        Get
            Return myperiod
        End Get
        Set(ByVal Value As String)
            myperiod = Value
        End Set
    End Property


End Class

''' <summary>
''' Voucher being assembled: date, serie, text and the totals sadebet and sakredit. Its rows are
''' held twice, as siepost entries in sierader and as newtransrad wrappers in transrader built from
''' them; kst is the flag passed to every wrapper.
''' </summary>
Public Class newverifikation
    Public kst As Boolean = False
    Public vald As Boolean = False
    Public verdatum As String = ""
    Public serie As String = ""
    Public sadebet As Double = 0
    Public sakredit As Double = 0
    Public vertexten As String = ""
    ''' <summary>
    ''' Untyped Microsoft.VisualBasic.Collection with 1-based indexes; it stays Nothing until
    ''' Fylltransrader runs.
    ''' </summary>
    Public transrader As Collection
    Public sierader As siepostCollection
    Public ägid As Long = 0
    ''' <summary>
    ''' Rebuilds transrader from scratch on every call, so calling it twice does not duplicate rows.
    ''' sierader must be set first, or the For Each throws NullReferenceException. Each row gets the
    ''' siepost by reference, so edits made through a row's sie also change the entry in sierader.
    ''' Three sierader entries give transrader items 1 to 3 in the same order.
    ''' </summary>
    Public Sub Fylltransrader()
        transrader = New Collection

        Dim myverp As siepost
        For Each myverp In sierader
            Dim mynewtransrad As New newtransrad
            ' Copied as a value, so changing Me.kst later leaves rows already built unchanged
            ' until Fylltransrader runs again.
            mynewtransrad.kst = Me.kst
            mynewtransrad.FN = myverp.FN
            mynewtransrad.sie = myverp

            transrader.Add(mynewtransrad)

        Next

    End Sub
End Class

''' <summary>
''' Row wrapper that Fylltransrader fills with the voucher's kst flag, the siepost's FN and the
''' siepost itself.
''' </summary>
Public Class newtransrad
    Public FN As String = ""
    Public kst As Boolean = False
    Public sie As siepost
End Class

Public Class newtransradcollection

End Class

''' <summary>
''' One row of the SIE table as a voucher row: account, cost centre (and its name FN), date and the
''' debit and credit amounts as text ("0" when none).
''' </summary>
Public Class siepost
    Public datum As String = ""
    Public konto As String = ""
    Public kst As String = ""
    Public FN As String = ""
    Public debet As String = "0"
    Public kredit As String = "0"
    Public notering As String = ""
End Class

''' <summary>
''' Generic System.Collections.ObjectModel.Collection of siepost, zero-based, unlike the 1-based
''' transrader that is built from it.
''' </summary>
Public Class siepostCollection
    Inherits Collection(Of siepost)
End Class

''' <summary>A notice whose PDF file is to be sent by e-mail.</summary>
Public Class Epostavier
    Public avi As Notice
    Public fil As String = ""
    Public typ As String = ""
End Class

''' <summary>The part of one payment that goes to a notice billed together with the paid one.</summary>
Public Class sambetalning
    Public avi As Notice
    Public belopp As Double
End Class

''' <summary>
''' One record of an autogiro file from Bankgirot (mandates, cancellations, changed payments), as the
''' payment import reads it: the fields as the file's text, and the tenant it concerns.
''' </summary>
Public Class agmedg
    Public hg As hyresgäst
    Public konto As String = ""
    Public medd As String = ""
    Public persnr As String = ""
    Public betnr As String = ""
    Public adress As String = ""
    ' Name and address lines of an internet-bank mandate (records 54 and 55, 055 frmBetalningar).
    Public adress1, adress2, adress3, adress4 As String
    Public postadress As String = ""
    Public postnr As String = ""
    Public bankgironr As String = ""
    Public clearingnr As String = ""
    Public meddelandetyp As String = ""
    Public information As String = ""
    Public transkod As String = ""
    Public betalningsdag As String = ""
    Public NYbetalningsdag As String = ""
    ''' <summary>
    ''' Kept as text like every other field here, so any arithmetic on it needs an explicit
    ''' conversion.
    ''' </summary>
    Public belopp As String = ""
    Public periodkod As String = ""
    Public betalningskod As String = ""
    Public kommentarskod As String = ""
End Class
