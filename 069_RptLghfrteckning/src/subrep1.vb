' The pledge sub-report rep_maklarbild.Detail_Format fills (Pantbrev + Externakontakter: nr, From, Tom, lender's
' Namn and Orgnummer). It was missing (055_Dalrorio's subrep1 is another, an avi sub-report) and is written from
' that caller, in the layout of its sibling subrep.
Public Class subrep1
    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub
End Class
