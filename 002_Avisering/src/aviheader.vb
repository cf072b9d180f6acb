''' <summary>
''' Declares Aviheader as a class with no fields, properties or methods.
''' </summary>
Public Class Aviheader
End Class
