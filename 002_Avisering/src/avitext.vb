''' <summary>
''' Declares Avitext as a class with no fields, properties or methods.
''' </summary>
Public Class Avitext
End Class
