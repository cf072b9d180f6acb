Imports Avisering
Imports cl_skapa

''' <summary>
''' Notice helpers that the slips, the notice wizard, Skapa, frmForDep and the object screens share:
''' the notice page formats, the notice address, the next notice date, and a deposit notice made at once.
''' </summary>
Public Class dffuncs
    Public Enum Aviformat
        sidamedettinbetalningskort
        sidamed3inbetalningskort
        sidamed3inbetalningskortplusförsättsblad
    End Enum

    Public bokf As BokfKto

    Public Function GetAviadress(ByVal avt As avtal) As String
        Dim ns As New Avisering.Class1
        ns.conn = DalrorioMDI.connobj
        Return ns.GetAviadress(avt)
    End Function

    Public Function LastAviDate(ByVal avtid As Long) As String
        Return API.LastAviDate(avtid)
    End Function

    ''' <summary>
    ''' Makes the deposit notice of the agreement for this month (due today) and saves it with its rows;
    ''' Nothing when the agreement has no deposit to notice.
    ''' </summary>
    Public Function SkapaDepositionsAviNU(ByVal avt As avtal) As avi
        Dim ns As New Avisering.Class1
        ns.conn = DalrorioMDI.connobj
        ns.progsetting = DalrorioMDI.progsetting
        ' What the notice wizard hands the engine before SkapaAvisering (Avisera's Nästa).
        ns.kontoplan = DalrorioMDI.Database_kontoplan
        ns.ägarcoll = DalrorioMDI.Database_ägarecoll
        Dim mån As New avimånad(New Date(Today.Year, Today.Month, 1).ToString("yyyy-MM-dd"), Today.ToString("yyyy-MM-dd"), Today.Month)
        mån.månad = StrConv(MonthName(Today.Month), VbStrConv.ProperCase)
        Dim a As avi
        Using f As New Avisera
            a = f.SkapaDepositionsavi(avt, New Date(Today.Year, Today.Month, 1), New Date(Today.Year, Today.Month, 1).AddMonths(1).AddDays(-1), mån, ns.LastAvinr(0))
        End Using
        If a Is Nothing Then Return Nothing
        ' The slip, as the wizard writes and prints it (Avier\<year>\<period>\avi<nr>.pdf, kept in Avier.fil).
        Dim slip As New BGAvi With {.progsetting = DalrorioMDI.progsetting, .avi = a}
        slip.Run()
        Dim mapp As String = DalrorioMDI.progsetting.databaspath & "Avier\" & CDate(a.from).Year & "\" & a.period & "\"
        IO.Directory.CreateDirectory(mapp)
        a.fil = mapp & "avi" & a.nr & ".pdf"
        Call New GrapeCity.ActiveReports.Export.Pdf.Section.PdfExport().Export(slip.Document, a.fil)
        Call GrapeCity.ActiveReports.PrintExtension.Print(slip.Document, True, True)
        Dim batch As New Avibatch
        batch.avier = New AviCollection
        batch.avier.Add(a)
        Dim sparad As Boolean = ns.SkapaAvisering(batch, If(bokf, DalrorioMDI.Database_bokfkonton))
        ' The deposit row marked as noticed (-1) by SkapaDepositionsavi gets the notice's ID, as backing the notice out
        ' expects; when the notice is not saved the row is left for a new notice.
        Dim cmd As New ADODB.Command
        cmd.ActiveConnection = DalrorioMDI.connobj
        cmd.CommandText = "UPDATE Deposition SET [Avi-ID] = ? WHERE [Avtals-ID] = ? AND [Avi-ID] = -1"
        cmd.Parameters.Append(cmd.CreateParameter("avi", ADODB.DataTypeEnum.adInteger, , , If(sparad, a.id, 0)))
        cmd.Parameters.Append(cmd.CreateParameter("avt", ADODB.DataTypeEnum.adInteger, , , avt.ID))
        cmd.Execute()
        If Not sparad Then Return Nothing
        Return a
    End Function
End Class
