''' <summary>
''' The program's text box control, placed on the forms as MaxTextBox.MaxBox. The forms and their
''' code use it as a text box (Text, MaxLength, Multiline, ReadOnly, TextChanged, Focus ...), so it
''' is the WinForms TextBox with nothing added.
''' </summary>
Public Class MaxBox
    Inherits TextBox
End Class
