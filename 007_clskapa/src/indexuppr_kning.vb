''' <summary>
''' An index-linked rent increase on a contract or on one of its charges (Indexuppräkning table:
''' Typ, Basår, Basmånad, Bashyra, Skillnad, Procent, Avrunda, fårsänkas, From, Tom,
''' Tillårochmånad). avtal.index is the current one and avtal.kommandeindex the coming one.
''' </summary>
Public Class indexuppräkning
    Public Property Typ As Integer
    Public Property basår As String = ""
    Public Property basmånad As Integer
    Public Property bashyra As Double
    Public Property skillnad As Double
    Public Property procent As Double
    Public Property avrunda As Integer
    Public Property fårsänkas As Boolean = True
    Public Property from As String = ""
    Public Property tom As String = "____-__-__"
    Public Property tillår As String = ""
    Public Property avtal As avtal
    Public Property tillägg As tillägg
End Class
