Public Class KontraktItem
    Public Class ContractListItem
        Inherits ListViewItem
        ''' <summary>
        ''' The list shows the template's name instead of the default item text.
        ''' </summary>
        Public Overrides Function ToString() As String
            Return iKontraktdata.Kontraktnamn
        End Function
        Dim iMyKontraktdata As KontraktData.IKontraktData
        ReadOnly Property iKontraktdata() As KontraktData.IKontraktData
            Get
                Return iMyKontraktdata
            End Get
        End Property
        Public Sub New(ByVal atype As System.Type)
            ' The type must implement IKontraktData and have a public parameterless constructor,
            ' or creating the item throws.
            iMyKontraktdata = System.Activator.CreateInstance(atype)
        End Sub
    End Class
End Class
