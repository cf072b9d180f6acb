''' <summary>
''' Declares the class frmEFAdress; this body adds no members of its own.
''' </summary>
Public Class frmEFAdress

End Class
