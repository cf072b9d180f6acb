' Declares a class with no members or behaviour of its own.
Imports System.Windows.Forms

Public Class RichtextBoxEx

End Class
