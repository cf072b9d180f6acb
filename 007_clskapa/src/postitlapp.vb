''' <summary>A reminder note (Komihåg table: Komihåg-ID, Beskrivning, Datum, skapadav).</summary>
Public Class postitlapp
    Public Property id As Long
    Public Property datum As String = ""
    Public Property beskrivning As String = ""
    Public Property skapadav As user
End Class
