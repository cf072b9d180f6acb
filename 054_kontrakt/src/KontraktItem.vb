Public Class KontraktItem
    Public Class ContractListItem
        ' A kontrakt (was ListViewItem): frmVäljKontrakt and SkrivKontrakt read the list's entries as kontrakt.
        Inherits kontrakt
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
            ' The plug-in's document is written to a file the contract is made from, as a template file of the folder is.
            namn = iMyKontraktdata.Kontraktnamn
            beskrivning = iMyKontraktdata.KontraktBeskrivning
            fil = System.IO.Path.Combine(System.IO.Path.GetTempPath(), namn)
            iMyKontraktdata.GetKontrakt().Save(fil)
        End Sub
    End Class
End Class
