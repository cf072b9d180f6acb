''' <summary>
''' Holds one Boolean permission flag per action, each behind its own get/set property. Because
''' Boolean fields default to False, a new instance grants nothing until each flag is set.
''' Inställningar, Nycklar, Databas and ChangeRegister map to myinst, mynycklar, mydbs and mychreg;
''' the rest follow the field comments. No property reads or changes another, so SkapaKontrakt and
''' SkapaKontraktförslag, for example, are independent. Nothing here enforces a right; a flag only
''' takes effect where other code reads it.
''' </summary>
Public Class rights

    Dim mychhofaow As Boolean 'change ho/fa/ow
    Dim mychavt As Boolean 'Change avtal 
	Dim mychhg As Boolean 'Change hg 
	Dim myutavi As Boolean 'Utföra avisering 
	Dim myutinb As Boolean 'Utföra inbetalningar 
	Dim myuthyrf As Boolean 'Utföra hyresföröndringar 
	Dim myanvtf As Boolean 'Använda TF 
	Dim mychkon As Boolean 'Skapa kontrakt
    Dim mychkonf As Boolean 'Skapaförslag kontrakt
    Dim mychreg As Boolean
    Dim myinst As Boolean
    Dim mynycklar As Boolean
    Dim mydbs As Boolean

    Public Property Inställningar() As Boolean
        Get
            Inställningar = myinst
        End Get
        Set(ByVal Value As Boolean)
            myinst = Value
        End Set
    End Property

    Public Property Nycklar() As Boolean
        Get
            Nycklar = mynycklar
        End Get
        Set(ByVal Value As Boolean)
            mynycklar = Value
        End Set
    End Property

    Public Property Databas() As Boolean
        Get
            Databas = mydbs
        End Get
        Set(ByVal Value As Boolean)
            mydbs = Value
        End Set
    End Property

    Public Property ChangeRegister() As Boolean
        Get
            ChangeRegister = mychreg
        End Get
        Set(ByVal Value As Boolean)
            mychreg = Value
        End Set
    End Property

    Public Property SkapaKontrakt() As Boolean
        Get
            SkapaKontrakt = mychkon
        End Get
        Set(ByVal Value As Boolean)
            mychkon = Value
        End Set
    End Property

    Public Property SkapaKontraktförslag() As Boolean
        Get
            SkapaKontraktförslag = mychkonf
        End Get
        Set(ByVal Value As Boolean)
            mychkonf = Value
        End Set
    End Property
	

	Public Property ChangeHOFAOW() As Boolean
		Get
			ChangeHOFAOW = mychhofaow
		End Get
		Set(ByVal Value As Boolean)
			mychhofaow = Value
		End Set
	End Property

	Public Property ChangeAvtal() As Boolean
		Get
			ChangeAvtal = mychavt
		End Get
		Set(ByVal Value As Boolean)
			mychavt = Value
		End Set
	End Property

	Public Property ChangeHG() As Boolean
		Get
			ChangeHG = mychhg
		End Get
		Set(ByVal Value As Boolean)
			mychhg = Value
		End Set
	End Property

	Public Property UtföraAvisering() As Boolean
		Get
			UtföraAvisering = myutavi
		End Get
		Set(ByVal Value As Boolean)
			myutavi = Value
		End Set
	End Property

	Public Property UtföraInbetalningar() As Boolean
		Get
			UtföraInbetalningar = myutinb
		End Get
		Set(ByVal Value As Boolean)
			myutinb = Value
		End Set
	End Property

	Public Property UtföraHyresförändringar() As Boolean
		Get
			UtföraHyresförändringar = myuthyrf
		End Get
		Set(ByVal Value As Boolean)
			myuthyrf = Value
		End Set
	End Property

	Public Property AnvändaTF() As Boolean
		Get
			AnvändaTF = myanvtf
		End Get
		Set(ByVal Value As Boolean)
			myanvtf = Value
		End Set
	End Property
End Class
