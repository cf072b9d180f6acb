' Three methods each fill the first worksheet of an Excel template with data from a contract (avt)
' and a notice (avi), save it under the next unused numbered file name in the Dokument folder, and
' print it when skrivut is True. They then quit Excel and append a row to the Dokument table that
' points at the saved file. The base folder is progsetting.huvudkatalog when progsetting.SQL is
' True, otherwise progsetting.databaspath. Each method returns True on success and False when an
' exception is caught inside its Try. Because the file is saved before the row is inserted, a
' failed insert leaves the file on disk with no table row.
Imports System.IO

Imports Microsoft.Office.Interop
Imports ADODB
Imports DocumentFormat.OpenXml.Packaging
Imports DocumentFormat.OpenXml.Wordprocessing
Imports DocumentFormat.OpenXml
Imports GrapeCity.ActiveReports
Imports System.Drawing.Printing
Imports GrapeCity.ActiveReports.Export.Pdf

Partial Public Class ContractDocumentFiller


    ''' <summary>
    ''' Writes the first tenant's name, personnummer and home phone, the rental object's address,
    ''' postal code, name and type, and the notice's rest and ffdatum into fixed cells of the
    ''' Vald-vik template, then stores it as a brevN.xls letter. avt.Hyresgäster must hold at least
    ''' one entry, since index 0 is read here and again for the table row.
    ''' </summary>
    Public Function SkrivAldatroValdExcel(avt As cl_skapa.avtal, avi As Avisering.avi, skrivut As Boolean) As Boolean
        Dim exStr As String = ""
        ' Paths are built by appending "Mallar\..." and "Dokument\..." straight onto this string,
        ' so it must already end with a backslash.
        If progsetting.SQL = True Then
            exStr = progsetting.huvudkatalog
        Else
            exStr = progsetting.databaspath
        End If
        Dim sqlstr As String = ""
        Dim rs As ADODB.Recordset = Nothing
        Dim skapaexcel As Excel.Application = New Excel.Application
        Dim i As Integer = 0

        ' The template is opened before the Try, so a missing or unreadable file throws to the
        ' caller, and the cleanup in the Catch does not run.
        Dim exWb As Excel.Workbook = skapaexcel.Workbooks.Open(exStr + "Mallar\Medd till soc Vald-vik.xls")

        Dim exWs As Excel.Worksheet = exWb.Worksheets.Item(1)
        Try
            Dim rngDiarieplan As Excel.Range
            rngDiarieplan = exWs.Range("A27")
            rngDiarieplan.Value2 = avt.Hyresgäster(0).Namn
            rngDiarieplan = exWs.Range("f27")
            rngDiarieplan.Value2 = avt.Hyresgäster(0).Personnummer


            rngDiarieplan = exWs.Range("A30")
            rngDiarieplan.Value2 = avt.Hyresobjekt.Adress.Adress
            rngDiarieplan = exWs.Range("F30")
            rngDiarieplan.Value2 = avt.Hyresobjekt.Namn
            rngDiarieplan = exWs.Range("A32")
            rngDiarieplan.Value2 = avt.Hyresobjekt.Adress.Postnr
            rngDiarieplan = exWs.Range("F32")
            rngDiarieplan.Value2 = avt.Hyresgäster(0).Hemtelefon
            rngDiarieplan = exWs.Range("A37")
            rngDiarieplan.Value2 = avt.Hyresobjekt.Typ.Namn
            rngDiarieplan = exWs.Range("C37")
            rngDiarieplan.Value2 = avi.rest
            rngDiarieplan = exWs.Range("F37")
            rngDiarieplan.Value2 = avi.ffdatum

            i = 1
            Dim filnamn As String = "brev" & i & ".xls"
            ' Probes brev1.xls, brev2.xls and so on until one is missing; for example, if brev1
            ' and brev2 exist, i ends at 3 and the letter is saved as brev3.xls. The same i is
            ' later written to the filnamn and filpath columns, so the table row matches the saved
            ' file.
            While System.IO.File.Exists(exStr & "Dokument\brev" & i & ".xls") = True
                i = i + 1
            End While
            ' SaveAs writes the workbook to the new path, so later closing affects that copy and
            ' the template in Mallar is left as it was.
            exWs.SaveAs(exStr + "Dokument\brev" & i & ".xls")


            If skrivut = True Then
                ' Printing runs after the save, so a print error is caught with the file already
                ' written but no Dokument row added.
                exWs.PrintOutEx()
            End If
            ' Excel is shut down before the database work begins; if the insert then fails, exWb
            ' and skapaexcel are already Nothing and the Catch skips them.
            exWs = Nothing
            exWb.Close()
            exWb = Nothing
            skapaexcel.Quit()
            skapaexcel = Nothing
            sqlstr = "SELECT * FROM Dokument;"
            rs = New ADODB.Recordset
            ' A dynamic cursor with optimistic locking opened over the whole table is what allows
            ' AddNew and Update to append the row.
            rs.Open(sqlstr, connobj, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
            rs.AddNew()
            rs.Fields("Dokumenttyp-ID").Value = 1
            rs.Fields("Beskrivning").Value = "Meddelande till socialnämnden"
            rs.Fields("mallnamn").Value = "Brev"
            rs.Fields("filnamn").Value = "brev" & i & ".xls"
            rs.Fields("filpath").Value = exStr & "Dokument\brev" & i & ".xls"
            rs.Fields("Avtals-ID").Value = avt.ID
            ' The row is linked to the contract and its first tenant, while Hyresobjekt-ID is
            ' always stored as 0.
            rs.Fields("Hyresgäst-ID").Value = avt.Hyresgäster(0).HyresgästID
            rs.Fields("Hyresobjekt-ID").Value = 0
            rs.Fields("visa").Value = -1
            rs.Fields("Låstav").Value = 0
            rs.Update()
            rs.Close()
            rs = Nothing
            Return True
        Catch ex As Exception
            ' Close(False) discards unsaved edits so Excel does not prompt, and Quit ends the
            ' instance created at the start of this call.
            If exWb IsNot Nothing Then exWb.Close(False)
            If skapaexcel IsNot Nothing Then skapaexcel.Quit()
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Same as SkrivAldatroValdExcel, with the same cells and brev name series, but from the
    ''' Västervik template.
    ''' </summary>
    Public Function SkrivAldatroVästExcel(avt As cl_skapa.avtal, avi As Avisering.avi, skrivut As Boolean) As Boolean
        Dim exStr As String = ""
        If progsetting.SQL = True Then
            exStr = progsetting.huvudkatalog
        Else
            exStr = progsetting.databaspath
        End If
        Dim sqlstr As String = ""
        Dim rs As ADODB.Recordset = Nothing
        Dim skapaexcel As Excel.Application = New Excel.Application
        Dim i As Integer = 0

        ' Apart from this template path, every step matches SkrivAldatroValdExcel, so changes to
        ' cell positions or table columns must be made in both methods.
        Dim exWb As Excel.Workbook = skapaexcel.Workbooks.Open(exStr + "Mallar\Medd till soc Västervik.xls")

        Dim exWs As Excel.Worksheet = exWb.Worksheets.Item(1)
        Try
            Dim rngDiarieplan As Excel.Range
            rngDiarieplan = exWs.Range("A27")
            rngDiarieplan.Value2 = avt.Hyresgäster(0).Namn
            rngDiarieplan = exWs.Range("f27")
            rngDiarieplan.Value2 = avt.Hyresgäster(0).Personnummer


            rngDiarieplan = exWs.Range("A30")
            rngDiarieplan.Value2 = avt.Hyresobjekt.Adress.Adress
            rngDiarieplan = exWs.Range("F30")
            rngDiarieplan.Value2 = avt.Hyresobjekt.Namn
            rngDiarieplan = exWs.Range("A32")
            rngDiarieplan.Value2 = avt.Hyresobjekt.Adress.Postnr
            rngDiarieplan = exWs.Range("F32")
            rngDiarieplan.Value2 = avt.Hyresgäster(0).Hemtelefon
            rngDiarieplan = exWs.Range("A37")
            rngDiarieplan.Value2 = avt.Hyresobjekt.Typ.Namn
            rngDiarieplan = exWs.Range("C37")
            rngDiarieplan.Value2 = avi.rest
            rngDiarieplan = exWs.Range("F37")
            rngDiarieplan.Value2 = avi.ffdatum

            i = 1
            Dim filnamn As String = "brev" & i & ".xls"
            ' Shares the brev numbering with SkrivAldatroValdExcel, so letters from either method
            ' take the next free number in one series.
            While System.IO.File.Exists(exStr & "Dokument\brev" & i & ".xls") = True
                i = i + 1
            End While
            exWs.SaveAs(exStr + "Dokument\brev" & i & ".xls")


            If skrivut = True Then
                exWs.PrintOutEx()
            End If
            exWs = Nothing
            exWb.Close()
            exWb = Nothing
            skapaexcel.Quit()
            skapaexcel = Nothing
            sqlstr = "SELECT * FROM Dokument;"
            rs = New ADODB.Recordset
            rs.Open(sqlstr, connobj, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
            rs.AddNew()
            rs.Fields("Dokumenttyp-ID").Value = 1
            rs.Fields("Beskrivning").Value = "Meddelande till socialnämnden"
            rs.Fields("mallnamn").Value = "Brev"
            rs.Fields("filnamn").Value = "brev" & i & ".xls"
            rs.Fields("filpath").Value = exStr & "Dokument\brev" & i & ".xls"
            rs.Fields("Avtals-ID").Value = avt.ID
            rs.Fields("Hyresgäst-ID").Value = avt.Hyresgäster(0).HyresgästID
            rs.Fields("Hyresobjekt-ID").Value = 0
            rs.Fields("visa").Value = -1
            rs.Fields("Låstav").Value = 0
            rs.Update()
            rs.Close()
            rs = Nothing

            Return True
        Catch ex As Exception
            If exWb IsNot Nothing Then exWb.Close(False)
            If skapaexcel IsNot Nothing Then skapaexcel.Quit()
            Return False
        End Try

    End Function
    ''' <summary>
    ''' Fills the template for termination due to unpaid rent with the first tenant's name, the
    ''' rental object's address, and the notice's rest, from and tom. It saves the file in its own
    ''' upps_brev series and records it with a different Beskrivning. The rest of the flow matches
    ''' the two methods above.
    ''' </summary>
    Public Function SkrivCyvevexExcel(avt As cl_skapa.avtal, avi As Avisering.avi, skrivut As Boolean) As Boolean
        Dim exStr As String = ""
        If progsetting.SQL = True Then
            exStr = progsetting.huvudkatalog
        Else
            exStr = progsetting.databaspath
        End If
        Dim sqlstr As String = ""
        Dim rs As ADODB.Recordset = Nothing
        Dim skapaexcel As Excel.Application = New Excel.Application
        Dim i As Integer = 0

        Dim exWb As Excel.Workbook = skapaexcel.Workbooks.Open(exStr + "Mallar\uppsägning pga obetald hyra.xls")

        Dim exWs As Excel.Worksheet = exWb.Worksheets.Item(1)
        Try
            Dim rngDiarieplan As Excel.Range

            rngDiarieplan = exWs.Range("B8")
            rngDiarieplan.Value2 = avt.Hyresgäster(0).Namn
            rngDiarieplan = exWs.Range("B15")
            rngDiarieplan.Value2 = avt.Hyresobjekt.Adress.Adress
            rngDiarieplan = exWs.Range("B16")
            ' Postal code and town are joined with one space into the single cell B16.
            rngDiarieplan.Value2 = avt.Hyresobjekt.Adress.Postnr & " " & avt.Hyresobjekt.Adress.Ort
            rngDiarieplan = exWs.Range("H12")
            rngDiarieplan.Value2 = avi.rest
            rngDiarieplan = exWs.Range("D13")
            rngDiarieplan.Value2 = avi.from
            rngDiarieplan = exWs.Range("G13")
            rngDiarieplan.Value2 = avi.tom
            i = 1
            Dim filnamn As String = "upps_brev" & i & ".xls"
            ' Numbered apart from the brev files, so upps_brev1.xls can exist alongside brev1.xls.
            While System.IO.File.Exists(exStr & "Dokument\upps_brev" & i & ".xls") = True
                i = i + 1
            End While
            exWs.SaveAs(exStr + "Dokument\upps_brev" & i & ".xls")

            If skrivut = True Then
                exWs.PrintOutEx()
            End If
            exWs = Nothing
            exWb.Close()
            exWb = Nothing
            skapaexcel.Quit()
            skapaexcel = Nothing
            sqlstr = "SELECT * FROM Dokument;"
            rs = New ADODB.Recordset
            rs.Open(sqlstr, connobj, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
            rs.AddNew()
            rs.Fields("Dokumenttyp-ID").Value = 1
            ' The description text is the only column value that separates these rows from the
            ' brev letters, since Dokumenttyp-ID and mallnamn are the same.
            rs.Fields("Beskrivning").Value = "Uppsägningsbrev pga obetald hyra"
            rs.Fields("mallnamn").Value = "Brev"
            rs.Fields("filnamn").Value = "upps_brev" & i & ".xls"
            rs.Fields("filpath").Value = exStr & "Dokument\upps_brev" & i & ".xls"
            rs.Fields("Avtals-ID").Value = avt.ID
            rs.Fields("Hyresgäst-ID").Value = avt.Hyresgäster(0).HyresgästID
            rs.Fields("Hyresobjekt-ID").Value = 0
            rs.Fields("visa").Value = -1
            rs.Fields("Låstav").Value = 0

            rs.Update()
            rs.Close()
            rs = Nothing
            Return True
        Catch ex As Exception
            ' Reached for any exception raised inside the Try; the method then reports failure
            ' through its return value instead of rethrowing.
            If exWb IsNot Nothing Then exWb.Close(False)
            If skapaexcel IsNot Nothing Then skapaexcel.Quit()
            Return False
        End Try

    End Function

End Class
