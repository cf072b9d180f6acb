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
        Dim mån As New avimånad(New Date(Today.Year, Today.Month, 1).ToString("yyyy-MM-dd"), Today.ToString("yyyy-MM-dd"), Today.Month)
        mån.månad = StrConv(MonthName(Today.Month), VbStrConv.ProperCase)
        Dim a As avi
        Using f As New Avisera
            a = f.SkapaDepositionsavi(avt, New Date(Today.Year, Today.Month, 1), New Date(Today.Year, Today.Month, 1).AddMonths(1).AddDays(-1), mån, ns.LastAvinr(0))
        End Using
        If a Is Nothing Then Return Nothing
        Dim batch As New Avibatch
        batch.avier = New AviCollection
        batch.avier.Add(a)
        If Not ns.SkapaAvisering(batch, If(bokf, DalrorioMDI.Database_bokfkonton)) Then Return Nothing
        Return a
    End Function
End Class
