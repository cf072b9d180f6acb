''' <summary>
''' Picks the date on which a contract's index clause ends (MonthCalendar1.SelectionStart). The
''' caller sets the allowed range and writes the end date on OK.
''' </summary>
Public Class frmTabortindex
    Public conn As ADODB.Connection
End Class
