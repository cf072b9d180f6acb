Partial Public Class Skapa
    Inherits System.Windows.Forms.Form

End Class
