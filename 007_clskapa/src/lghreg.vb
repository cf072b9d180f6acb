''' <summary>
''' A rental object's entry in the national apartment register (Lghregister table); hyresobjekt.Lghreg
''' holds it. No member is read by the callers yet.
''' </summary>
Public Class lghreg
End Class
