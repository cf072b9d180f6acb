''' <summary>
''' A field of the web interest form (Intressefält table: Fält-ID, Label, Typ, DDVal, Gruppering,
''' Sortering, Krav, Synlig, Låst).
''' </summary>
Public Class intressefält
    Public Property id As String = ""
    Public Property label As String = ""
    Public Property typ As String = ""
    Public Property ddval As String = ""
    Public Property grupp As String = ""
    Public Property sort As String = ""
    Public Property krav As Boolean
    Public Property synlig As Boolean
    Public Property låst As Boolean
End Class
