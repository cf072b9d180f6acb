''' <summary>One chart year's total cost of planned actions (PlannedActionsCostReport, Graftabell).</summary>
Public Class årskostnad
    Public år As String = ""
    Public kostnad As Double
End Class

''' <summary>The total cost of one action code over the chart years (PlannedActionsCostReport, Graftabell1).</summary>
Public Class åtgkost
    Public åtgärd As Long
    Public namn As String = ""
    Public kostnad As Double
End Class

Public Class ÅrskostColl
    Inherits System.Collections.ObjectModel.Collection(Of årskostnad)
End Class

Public Class åtgkostcoll
    Inherits System.Collections.ObjectModel.Collection(Of åtgkost)
End Class
