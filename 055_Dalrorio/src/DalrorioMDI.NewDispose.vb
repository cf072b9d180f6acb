Partial Public Class DalrorioMDI
    Inherits System.Windows.Forms.Form
#Region " Windows Form Designer generated code "
    Public Sub New()
        MyBase.New()

        ' These start values are assigned before InitializeComponent, so they are already set if
        ' any handler runs while the controls are being built.
        expfil = ""
        NL = ""
        firsttime = False

        'This call is required by the Windows Form Designer.
        System.Windows.Forms.Application.EnableVisualStyles()
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Managed components are released only on an explicit Dispose; when disposing is False the
        ' container is left alone.
        If disposing Then
            ' The container is Nothing if no container-based component was added or
            ' InitializeComponent never ran, so it is tested first.
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        ' The base form is disposed in both cases, so its window handle is released even when
        ' disposing is False.
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer

    ''' <summary>
    ''' This is Public while the other members are Friend, so code outside this assembly can reach
    ''' the main menu.
    ''' </summary>
    Public WithEvents MainMenu1 As System.Windows.Forms.MainMenu
#End Region

End Class
