' Fills a rental contract Excel template with tenant, rental object and address data, saves it as
' the next free brevN.xls in the Dokument folder, and can print it. It then closes Excel and
' records the saved file as a new row in the Dokument table. SkrivZENLARELLokalExcel works from a
' signed contract, while SkrivZENLARELLokalExcelFörslag builds a proposal from a tenant and a
' rental object with no contract. Both return True when the row is stored. On an exception inside
' the Try block they close the workbook unsaved, quit Excel and return False.
Option Strict Off
Option Explicit On
Imports ADODB
Imports cl_skapa
Partial Public Class ContractDocumentFiller
	
	
	Public Function SkrivZENLARELLokalExcel(ByVal avt As cl_skapa.avtal, ByVal mall As String, ByVal skrivut As Boolean) As Boolean
		Dim kat As String = ""
		Dim radb As String = ControlChars.NewLine
		' The base folder depends on the storage mode. It is joined directly to "Dokument\", so
		' kat must already end with a path separator.
		If progsetting.SQL Then
			kat = progsetting.huvudkatalog
		Else
			kat = progsetting.databaspath
		End If
		
		Dim sqlStr As String = "" 
		Dim dokrs As ADODB.Recordset = Nothing
		
		Dim xlapp As Microsoft.Office.Interop.Excel.Application
		xlapp = New Microsoft.Office.Interop.Excel.Application
		Dim filnr As Integer = 0
		
		Dim wb As Microsoft.Office.Interop.Excel.Workbook
		Dim ws As Microsoft.Office.Interop.Excel.Worksheet
		Dim doknamn As String
		
		Dim missing As Object = Nothing
		Dim rng As Microsoft.Office.Interop.Excel.Range
		
		' The template is opened before the Try block, so an exception while opening it is not
		' caught here and reaches the caller.
		wb = xlapp.Workbooks.Open(mall)
		ws = wb.Worksheets(1)
		
		Try
			
			rng = ws.Range("A9")
			' Only the first tenant and the first contract row are used. An empty tenant or row
			' list throws, and the function then returns False.
			rng.Value2 = avt.Hyresgäster(0).Namn
			
			rng = ws.Range("L9")
			rng.Value2 = avt.Hyresgäster(0).Personnummer
			
			rng = ws.Range("L11")
			rng.Value2 = avt.Rader(0).Belopp
			
			rng = ws.Range("M11")
			rng.Value2 = avt.Hyresobjekt.Storlek
			
			rng = ws.Range("A11")
			rng.Value2 = avt.Hyresobjekt.Namn
			
			rng = ws.Range("A18")
			rng.Value2 = avt.From
			
			rng = ws.Range("L18")
			rng.Value2 = avt.Hyresobjekt.Fastighet.Namn
			
			rng = ws.Range("A20")
			rng.Value2 = avt.Hyresobjekt.Adress.Adress
			
			rng = ws.Range("L20")
			rng.Value2 = avt.Hyresobjekt.Adress.Postnr
			
			rng = ws.Range("J20")
			rng.Value2 = avt.Hyresobjekt.Adress.Ort
			
			'löper igenom för att hitta nästa lediga filnr för brev.
			filnr = 1
			
			doknamn = "brev" & filnr & ".xls"
			
			' The loop counts up from 1 until a file name is free. For example, if brev1.xls and
			' brev2.xls exist, filnr ends at 3 and brev3.xls is written.
			Do While System.IO.File.Exists(kat & "Dokument\brev" & filnr & ".xls")
				filnr = filnr + 1
			Loop

			ws.SaveAs(kat & "Dokument\brev" & filnr & ".xls")
			
			Dim pd As New System.Windows.Forms.PrintDialog
			
			' Printing needs both skrivut and a confirmed print dialog. The chosen printer name is
			' passed to Excel as ActivePrinter.
			If skrivut AndAlso pd.ShowDialog = Windows.Forms.DialogResult.OK Then
				
				If MsgBox("Har Er skrivare duplex funktionalitet?" & radb & "(Skriva på båda sidorna)", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Duplex") = MsgBoxResult.Yes Then
					ws.PrintOutEx(ActivePrinter:=pd.PrinterSettings.PrinterName)
				Else
					' Without duplex, page 1 is printed alone. The message box pauses while the
					' user turns the paper over. Page 2 is then printed onward, because the To
					' argument is left out.
					ws.PrintOutEx(1,1,,,pd.PrinterSettings.PrinterName)
					MsgBox("Sidan 1 är nu utskriven, vänd på pappret för att skriva ut Allmänna villkor på baksidan." & radb & radb & "Klicka på OK när du vill fortsätta.", MsgBoxStyle.Information, "Skriv ut")
					ws.PrintOutEx(2,,,,pd.PrinterSettings.PrinterName)
				End If
				
			End If
			
			ws = Nothing
			wb.Close()
			
			' Clearing wb and xlapp after closing stops the Catch block from closing or quitting
			' them again if the database step below fails. In that case the file is already saved
			' but the function still returns False.
			wb = Nothing
			xlapp.Quit()
			xlapp = Nothing
			
			sqlStr = "SELECT * FROM Dokument;"
			dokrs = New ADODB.Recordset
			' The whole table is opened with a dynamic cursor and optimistic locking, so AddNew
			' and Update can append a row. Me.connobj must already be open.
			dokrs.Open(sqlStr, Me.connobj, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
			
			dokrs.AddNew()
			' Contracts are stored as type -100 and proposals as -99, which tells the two kinds of
			' row apart.
			dokrs.Fields("Dokumenttyp-ID").Value = -100
			dokrs.Fields("Beskrivning").Value = "Lokalkontrakt"
			dokrs.Fields("mallnamn").Value = "Lokalkontrakt"
			dokrs.Fields("filnamn").Value = "brev" & filnr & ".xls"
			dokrs.Fields("filpath").Value = kat & "Dokument\brev" & filnr & ".xls"
			dokrs.Fields("Avtals-ID").Value = avt.ID
			dokrs.Fields("Hyresgäst-ID").Value = avt.Hyresgäster(0).HyresgästID
			' A contract row links to the contract and the tenant and stores 0 for the rental
			' object. The proposal row does the reverse for the contract ID.
			dokrs.Fields("Hyresobjekt-ID").Value = 0
			dokrs.Fields("visa").Value = -1
			dokrs.Fields("Låstav").Value = 0
			dokrs.Update()
			
			dokrs.Close()
			dokrs = Nothing
			
			SkrivZENLARELLokalExcel = True
			
		Catch ex As System.Exception
			' The workbook is closed with False so the half-filled template is not saved.
			If wb IsNot Nothing Then wb.Close(False)
			If xlapp IsNot Nothing Then xlapp.Quit()
			SkrivZENLARELLokalExcel = False
		End Try
		
	End Function
	
	''' <summary>
	''' Follows the same steps and cell layout as the contract version. Here the rent comes from the
	''' rental object's Hyra and the tenant is passed in directly.
	''' </summary>
	Public Function SkrivZENLARELLokalExcelFörslag(ByVal ho As cl_skapa.hyresobjekt, ByVal hg As cl_skapa.hyresgäst, ByVal mall As String, ByVal skrivut As Boolean) As Boolean
		Dim kat As String = ""
		Dim radb As String = ControlChars.NewLine
		If progsetting.SQL Then
			kat = progsetting.huvudkatalog
		Else
			kat = progsetting.databaspath
		End If
		
		Dim sqlStr As String = "" 
		Dim dokrs As ADODB.Recordset = Nothing
		
		Dim xlapp As Microsoft.Office.Interop.Excel.Application
		xlapp = New Microsoft.Office.Interop.Excel.Application
		Dim filnr As Integer = 0
		
		Dim wb As Microsoft.Office.Interop.Excel.Workbook
		Dim ws As Microsoft.Office.Interop.Excel.Worksheet
		Dim doknamn As String
		
		Dim missing As Object = Nothing
		Dim rng As Microsoft.Office.Interop.Excel.Range
		
		wb = xlapp.Workbooks.Open(mall)
		ws = wb.Worksheets(1)
		
		Try
			
			rng = ws.Range("A9")
			rng.Value2 = hg.Namn
			
			rng = ws.Range("L9")
			rng.Value2 = hg.Personnummer
			
			rng = ws.Range("L11")
			rng.Value2 = ho.Hyra
			
			rng = ws.Range("M11")
			rng.Value2 = ho.Storlek
			
			rng = ws.Range("A11")
			rng.Value2 = ho.Namn
			
			rng = ws.Range("A18")
			' A18 holds the start date in the contract version and is left blank here.
			rng.Value2 = ""
			
			rng = ws.Range("L18")
			rng.Value2 = ho.Fastighet.Namn
			
			rng = ws.Range("A20")
			rng.Value2 = ho.Adress.Adress
			
			rng = ws.Range("L20")
			rng.Value2 = ho.Adress.Postnr
			
			rng = ws.Range("J20")
			rng.Value2 = ho.Adress.Ort
			
			'löper igenom för att hitta nästa lediga filnr för brev.
			filnr = 1
			
			doknamn = "brev" & filnr & ".xls"
			
			Do While System.IO.File.Exists(kat & "Dokument\brev" & filnr & ".xls")
				filnr = filnr + 1
			Loop

			ws.SaveAs(kat & "Dokument\brev" & filnr & ".xls")
			
			Dim pd As New System.Windows.Forms.PrintDialog
			
			' The print dialog here is not gated by skrivut.
			If pd.ShowDialog = Windows.Forms.DialogResult.OK Then
				
				If MsgBox("Har Er skrivare duplex funktionalitet?" & radb & "(Skriva på båda sidorna)", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Duplex") = MsgBoxResult.Yes Then
					ws.PrintOutEx(ActivePrinter:=pd.PrinterSettings.PrinterName)
				Else
					ws.PrintOutEx(1,1,,,pd.PrinterSettings.PrinterName)
					MsgBox("Sidan 1 är nu utskriven, vänd på pappret för att skriva ut Allmänna villkor på baksidan." & radb & radb & "Klicka på OK när du vill fortsätta.", MsgBoxStyle.Information, "Skriv ut")
					ws.PrintOutEx(2,,,,pd.PrinterSettings.PrinterName)
				End If
				
			End If
			
			ws = Nothing
			wb.Close()
			
			wb = Nothing
			xlapp.Quit()
			xlapp = Nothing
			
			sqlStr = "SELECT * FROM Dokument;"
			dokrs = New ADODB.Recordset
			dokrs.Open(sqlStr, Me.connobj, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
			
			dokrs.AddNew()
			' The proposal row stores the rental object ID and 0 for the contract ID, so it can be
			' found without a contract.
			dokrs.Fields("Dokumenttyp-ID").Value = -99
			dokrs.Fields("Beskrivning").Value = "Förslag Lokalkontrakt"
			dokrs.Fields("mallnamn").Value = "Förslag Lokalkontrakt"
			dokrs.Fields("filnamn").Value = "brev" & filnr & ".xls"
			dokrs.Fields("filpath").Value = kat & "Dokument\brev" & filnr & ".xls"
			dokrs.Fields("Avtals-ID").Value = 0
			dokrs.Fields("Hyresgäst-ID").Value = hg.HyresgästID
			dokrs.Fields("Hyresobjekt-ID").Value = ho.HyresobjektID
			dokrs.Fields("visa").Value = -1
			dokrs.Fields("Låstav").Value = 0
			dokrs.Update()
			
			dokrs.Close()
			dokrs = Nothing
			
			SkrivZENLARELLokalExcelFörslag = True
			
		Catch ex As System.Exception
			If wb IsNot Nothing Then wb.Close(False)
			If xlapp IsNot Nothing Then xlapp.Quit()
			SkrivZENLARELLokalExcelFörslag = False
		End Try
		
	End Function
End Class
