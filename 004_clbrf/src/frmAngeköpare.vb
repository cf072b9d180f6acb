''' <summary>
''' A buyer's part in a sale: the share bought (NumericUpDown1, at most what is left) and the
''' price (NumericUpDown2). CheckBox1 sends the buyer's notices by e-mail. Label2 shows the buyer.
''' </summary>
Public Class frmAngeköpare
End Class
