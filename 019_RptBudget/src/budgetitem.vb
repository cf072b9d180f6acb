''' <summary>One budget line of BudgetReport: an owner's and property's sum for one category or add-on.</summary>
Public Class budgetitem
    Public ägid As Long
    Public fastid As Long
    Public Namn As String = ""
    Public Summa As Double
    Public Moms As Double
    Public outhyrt As Double
End Class
