' Wraps report types in ListViewItems, each holding the report object it created and showing that
' report's name as its text.
Imports Rapporter.RapportData
Imports ADODB

Public Class RapportItem
    Inherits ListViewItem

    Private iMyRapportdata As IRapportData
    Public ReadOnly Property iRapportdata() As IRapportData
        Get
            Return iMyRapportdata
        End Get
    End Property


    Public Sub New(ByVal atype As Type)
        MyBase.New()
        ' atype needs a public parameterless constructor and must implement IRapportData, or this
        ' line throws.
        iMyRapportdata = CType(Activator.CreateInstance(atype), IRapportData)
        Me.Text = iMyRapportdata.Rapportnamn
    End Sub

End Class
