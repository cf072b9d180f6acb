''' <summary>
''' Holds a plain set of values for one dmr entry (ränta, minbelopp, kod, karensdagar and an använd
''' flag), each behind a get/set property with no checks, plus a public visatext field.
''' </summary>
Public Class dmr
    Dim myränta As Double
    Dim myminbelopp As Double
    Dim mykod As Koder
	Dim mykarensdagar As Integer
	Dim myanvänd As Boolean
	''' <summary>
	''' A public field rather than a property, and it starts as False until a caller sets it.
	''' </summary>
	Public visatext As Boolean = False
	Public Property ränta() As Double
		Get
			Return myränta
		End Get
		Set(ByVal Value As Double)
			myränta = Value
		End Set
	End Property
	Public Property använd() As Boolean
		Get
			Return myanvänd
		End Get
		Set(ByVal Value As Boolean)
			myanvänd = Value
		End Set
	End Property
	Public Property minbelopp() As Double
        Get
            Return myminbelopp
        End Get
        Set(ByVal Value As Double)
            myminbelopp = Value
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
    Public Property karensdagar() As Integer
        Get
            Return mykarensdagar
        End Get
        Set(ByVal Value As Integer)
            mykarensdagar = Value
        End Set
    End Property
End Class
