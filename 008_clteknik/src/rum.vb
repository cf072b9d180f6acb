''' <summary>
''' Holds a room's name, id and std number, plus two late-bound Visual Basic collections,
''' rumsdelcoll and utrcoll, that stay Nothing until assigned. ToString returns Namn, so lists show
''' the room by its name.
''' </summary>
Public Class rum
	Private mynamn As String = ""
	Private myid As Long
	Private myhogiastd As Long
	Public rumsdelcoll As Microsoft.VisualBasic.Collection = Nothing
	Public utrcoll As Microsoft.VisualBasic.Collection = Nothing
	Public Overrides Function ToString() As String
		ToString = Namn
	End Function
	Public Property Namn() As String
		Get
			Return mynamn
		End Get
		Set(ByVal Value As String)
			mynamn = Value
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
	Public Property std() As Long
		Get
			Return myhogiastd
		End Get
		Set(ByVal Value As Long)
			myhogiastd = Value
		End Set
	End Property
End Class
