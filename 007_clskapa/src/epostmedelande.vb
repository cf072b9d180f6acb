''' <summary>
''' Holds the subject, body text and attachment collection for one e-mail message. All three are set
''' through the constructor and can be changed afterwards through the properties.
''' </summary>
Public Class epostmedelande
	Private mysubject As String = ""
	Private mymessage As String = ""
	Private myatt As Collection

	Public Sub New(ByVal subject As String, ByVal message As String, ByVal myatt As Collection)
		MyBase.New()
		Me.message = message
		Me.subject = subject
		' Here the parameter named myatt hides the field of the same name, so this stores the
		' caller's collection reference itself.
		Me.attachment = myatt
    End Sub

    Public Property subject() As String
        Get
            Return mysubject
        End Get
        Set(ByVal Value As String)
            mysubject = Value
        End Set
    End Property

    Public Property message() As String
        Get
            Return mymessage
        End Get
        Set(ByVal Value As String)
            mymessage = Value
        End Set
    End Property

    Public Property attachment() As Collection
        Get
            Return myatt
        End Get
        Set(ByVal Value As Collection)
            myatt = Value
        End Set
    End Property

End Class
