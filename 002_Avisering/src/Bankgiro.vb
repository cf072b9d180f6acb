' Declares the Bankgiro class with no fields, properties or methods of its own.
Imports cl_skapa
Imports GrapeCity.ActiveReports.Document
Public Class Bankgiro
End Class
