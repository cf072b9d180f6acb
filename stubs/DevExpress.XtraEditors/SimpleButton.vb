' Stand-in for DevExpress.XtraEditors.SimpleButton (assembly DevExpress.XtraEditors), a WinForms Button.
' The program's code only declares SimpleButton fields (055 frm_inställningar.Konstruktor.vb, Skapa.vb); its other
' DevExpress Imports name no type it uses, so nothing else is written.
Namespace DevExpress.XtraEditors
    Public Class SimpleButton
        Inherits System.Windows.Forms.Button
    End Class
End Namespace
