Imports System.Data.sqlclient
Imports Outlook = Microsoft.Office.Interop.Outlook
Imports System.Math
Imports System.Windows.Forms
Imports System.Drawing.Printing
Imports ADODB.DataTypeEnum
Imports System.Drawing
Imports System.Drawing.Drawing2D


Partial Public Class DalrorioMDI
    Inherits System.Windows.Forms.Form

#Region "Windows Form Designer generated code"


#End Region

End Class
