Partial Class frm_minaobjekt
    Inherits System.Windows.Forms.Form

    Friend WithEvents Button31 As System.Windows.Forms.Button
    Friend WithEvents Butt_2hand As System.Windows.Forms.Button
    Friend WithEvents Butt_Borgen As System.Windows.Forms.Button
    Friend WithEvents Skriv_Kontrakt As System.Windows.Forms.Button
    Friend WithEvents ComboBox5 As System.Windows.Forms.ComboBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Button32 As System.Windows.Forms.Button
    Friend WithEvents ColumnHeader24 As System.Windows.Forms.ColumnHeader
    Friend WithEvents Button33 As System.Windows.Forms.Button
    Friend WithEvents TillAvisering1 As System.Windows.Forms.Button
    Friend WithEvents Button34 As System.Windows.Forms.Button
    Friend WithEvents CheckBox5 As System.Windows.Forms.CheckBox
    Friend WithEvents Nyckelhantering As System.Windows.Forms.Button
    Friend WithEvents Brf As System.Windows.Forms.TabPage
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents Button37 As System.Windows.Forms.Button
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents Btn_Inrefond As System.Windows.Forms.Button
    Friend WithEvents Btn_Andelstal As System.Windows.Forms.Button
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents ListView11 As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader20 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader25 As System.Windows.Forms.ColumnHeader
    Friend WithEvents Button40 As System.Windows.Forms.Button
    Friend WithEvents Btn_Pantbrev As System.Windows.Forms.Button
    Friend WithEvents Butt_Överlåtelse As System.Windows.Forms.Button
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label27 As System.Windows.Forms.Label
    Friend WithEvents Btn_Ägarfördelning As System.Windows.Forms.Button
End Class
