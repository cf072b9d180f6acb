Partial Class DalrorioMDI
    Inherits System.Windows.Forms.Form

    Friend WithEvents Visa_KPI As System.Windows.Forms.MenuItem
    Friend WithEvents FolderBrowserDialog1 As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents Menu_Lghregister As System.Windows.Forms.MenuItem
    Friend WithEvents Menu_Lghsep As System.Windows.Forms.MenuItem
    Friend WithEvents Menu_Historik As System.Windows.Forms.MenuItem
    Friend WithEvents Menu_Historiksep As System.Windows.Forms.MenuItem
    Friend WithEvents Uppdelningytor As System.Windows.Forms.MenuItem
    Friend WithEvents Uppdelningytor_sep As System.Windows.Forms.MenuItem
    Friend WithEvents MenuNycklar As System.Windows.Forms.MenuItem
    Friend WithEvents MenuNycklarSep As System.Windows.Forms.MenuItem
    Friend WithEvents Beställ_Aviblanketter As System.Windows.Forms.MenuItem
    Friend WithEvents Visa_Nyckeltyper As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem20 As System.Windows.Forms.MenuItem
    Friend WithEvents Menu_Skrivutavier As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem24 As System.Windows.Forms.MenuItem
    Friend WithEvents Visa_Område As System.Windows.Forms.MenuItem
    Friend WithEvents Visa_externa As System.Windows.Forms.MenuItem
    Friend WithEvents Sep_ext As System.Windows.Forms.MenuItem
    Friend WithEvents VIsaINFjournaler As System.Windows.Forms.MenuItem
    Friend WithEvents VIsaYTFjournaler As System.Windows.Forms.MenuItem
    Friend WithEvents Visabrfjournalersep As System.Windows.Forms.MenuItem

End Class
