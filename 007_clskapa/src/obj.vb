''' <summary>
''' A selection value a report keeps for its selection (062 FaultReport declares one); callers use
''' no member of it.
''' </summary>
Public Class obj
End Class
