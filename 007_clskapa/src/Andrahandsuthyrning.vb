''' <summary>
''' Holds one sublet record as plain get/set wrappers around private fields: the subtenant as a
''' hyresgäst, the linked avtal, from and tom values kept as strings, and a free-text note. No
''' property validates or converts what it stores.
''' </summary>
Public Class Andrahandsuthyrning
    Private myhg As hyresgäst
    Private myfrom As String
    Private mytom As String
    Private myanteckning As String
    Private myavtal As avtal


    Sub New()

        ' VB names are case-insensitive, so Myfrom is the myfrom field. Only from and tom start as
        ' empty strings; anteckning and both object references stay Nothing until set.
        Myfrom = ""
        mytom = ""

    End Sub

    Public Property andrahandhyresgäst() As hyresgäst
        Get
            Return Me.myhg
        End Get
        Set(ByVal Value As hyresgäst)
            Me.myhg = Value
        End Set
    End Property
    Public Property avtal() As avtal
        Get
            Return Me.myavtal
        End Get
        Set(ByVal Value As avtal)
            Me.myavtal = Value
        End Set
    End Property
    Public Property [from]() As String
        Get
            Return Me.myfrom
        End Get
        Set(ByVal Value As String)
            Me.myfrom = Value
        End Set
    End Property
    Public Property tom() As String
        Get
            Return Me.mytom
        End Get
        Set(ByVal Value As String)
            Me.mytom = Value
        End Set
    End Property
    Public Property anteckning() As String
        Get
            Return Me.myanteckning
        End Get
        Set(ByVal Value As String)
            Me.myanteckning = Value
        End Set
    End Property
End Class
