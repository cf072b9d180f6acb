Partial Class Avisera
    Inherits System.Windows.Forms.Form

    Friend WithEvents Avt_förl As System.Windows.Forms.MenuItem
    Friend WithEvents Avt_hyresgäst As System.Windows.Forms.MenuItem
    Friend WithEvents ImageList5 As System.Windows.Forms.ImageList
    Friend WithEvents Avt_avisätt As System.Windows.Forms.MenuItem
    Friend WithEvents Avt_betsätt As System.Windows.Forms.MenuItem
    Friend WithEvents Ägare_Pg As System.Windows.Forms.MenuItem
    Friend WithEvents Ägare_Bg As System.Windows.Forms.MenuItem
    Friend WithEvents Ägare_Www As System.Windows.Forms.MenuItem
    Friend WithEvents Ägare_Mobil As System.Windows.Forms.MenuItem
    Friend WithEvents Fast_Kst As System.Windows.Forms.MenuItem
    Friend WithEvents Fast_Bg As System.Windows.Forms.MenuItem
    Friend WithEvents Fast_Pg As System.Windows.Forms.MenuItem
    Friend WithEvents Fast_Anteckning As System.Windows.Forms.MenuItem
    Friend WithEvents HO_Lghnr As System.Windows.Forms.MenuItem
    Friend WithEvents HO_Anteckning As System.Windows.Forms.MenuItem
    Friend WithEvents Avt_Aviadress As System.Windows.Forms.MenuItem
    Friend WithEvents Avt_Uppsagt As System.Windows.Forms.MenuItem
    Friend WithEvents Avt_Aviadress1 As System.Windows.Forms.MenuItem
    Friend WithEvents Avt_Aviadress2 As System.Windows.Forms.MenuItem
    Friend WithEvents Avt_Aviadress3 As System.Windows.Forms.MenuItem
    Friend WithEvents Avt_Aviadress4 As System.Windows.Forms.MenuItem
    Friend WithEvents Avt_Aviadress5 As System.Windows.Forms.MenuItem
    Friend WithEvents Label55 As System.Windows.Forms.Label
    Friend WithEvents HO_Gata As System.Windows.Forms.MenuItem
    Friend WithEvents HO_Postnr As System.Windows.Forms.MenuItem
    Friend WithEvents HO_Ort As System.Windows.Forms.MenuItem
    Friend WithEvents ListView8 As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader20 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader30 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader31 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader32 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader33 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader34 As System.Windows.Forms.ColumnHeader

End Class
