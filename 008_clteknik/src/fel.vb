Imports ADODB
''' <summary>
''' One fault report (a row in Felanmälningar). felid 0 means not saved yet. Either hyresobjekt or
''' fast tells what the report is about; fastho is the unit a property report came from on the web.
''' </summary>
Public Class fel
    Public felid As Long = 0
    Public löpnr As Long = 0
    Public orgid As Long = 0
    Public hyresobjekt As cl_skapa.hyresobjekt = Nothing
    Public fast As cl_skapa.Fastighet = Nothing
    Public fastho As cl_skapa.hyresobjekt = Nothing
    Public hyresgäst As cl_skapa.hyresgäst = Nothing
    Public Ansvarig_Extern As cl_skapa.extkontakt = Nothing
    Public Ansvarig_User As cl_skapa.user = Nothing
    Public beskrivning As String = ""
    Public namn As String = ""
    Public telefon As String = ""
    Public mobil As String = ""
    Public epost As String = ""
    Public skapad As String = ""
    Public datum As String = ""
    Public utförd As String = ""
    Public avslutad As Boolean = False
    Public användnyckel As Boolean = False
    Public villhaepost As Boolean = False
    Public extracheckbox As Boolean = False
    Public extracheckboxtext As String = ""
    ''' <summary>Path of a file (the report as PDF) sent along when the report is mailed.</summary>
    Public attachment As String = ""
    Public skapadimobil As Boolean = False
    Public uppdateradimobil As Boolean = False
    Public frånmobilid As Long = 0
    Public bilder As BildCollection = Nothing
    Public åtgärder As ÅtgColl = Nothing

    Public Overrides Function ToString() As String
        Return löpnr & " " & beskrivning
    End Function

    ''' <summary>
    ''' Writes the report: a new row when felid is 0 (its Löpnr is then the new Fel-ID, as Add_Fel
    ''' does), else the row with this felid. Only one responsible column carries an id; an external
    ''' contact wins. Returns False when the write fails.
    ''' </summary>
    Public Function Save(ByVal conn As ADODB.Connection) As Boolean
        Dim rs As New ADODB.Recordset
        Try
            If felid = 0 Then
                rs.Open("SELECT * FROM Felanmälningar;", conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                rs.AddNew()
                If Not hyresobjekt Is Nothing Then rs.Fields("Hyresobjekt-ID").Value = hyresobjekt.HyresobjektID
                If Not fast Is Nothing Then rs.Fields("Fastighets-ID").Value = fast.ID
                rs.Fields("Skapad").Value = skapad
            Else
                rs.Open("SELECT * FROM Felanmälningar WHERE [Fel-ID] = " & felid & ";", conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                If rs.EOF Then
                    rs.Close()
                    Return False
                End If
            End If
            rs.Fields("Beskrivning").Value = beskrivning
            rs.Fields("Namn").Value = namn
            rs.Fields("Telefon").Value = telefon
            rs.Fields("Mobil").Value = mobil
            rs.Fields("epost").Value = epost
            rs.Fields("Användnyckel").Value = användnyckel
            rs.Fields("Avslutad").Value = avslutad
            rs.Fields("Utförd").Value = utförd
            rs.Fields("villhaepost").Value = villhaepost
            rs.Fields("extracheckbox").Value = extracheckbox
            rs.Fields("extracheckboxtext").Value = extracheckboxtext
            rs.Fields("Låstav").Value = 0
            rs.Fields("Ansvarig_Extern").Value = 0
            rs.Fields("Ansvarig_Användare").Value = 0
            If Not Ansvarig_Extern Is Nothing Then
                rs.Fields("Ansvarig_Extern").Value = Ansvarig_Extern.ID
            ElseIf Not Ansvarig_User Is Nothing Then
                rs.Fields("Ansvarig_Användare").Value = Ansvarig_User.ID
            End If
            rs.Update()
            If felid = 0 Then
                felid = conn.Execute("SELECT @@IDENTITY").Fields(0).Value
                If löpnr = 0 Then löpnr = felid
                rs.Fields("Löpnr").Value = löpnr
                rs.Update()
            End If
            rs.Close()
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Reads the stored values of this report (by felid) back into it. The unit or property is
    ''' replaced by a bare object with the stored id only when it differs from the one held.
    ''' </summary>
    Public Sub Refresh(ByVal conn As ADODB.Connection)
        Dim rs As New ADODB.Recordset
        rs.Open("SELECT * FROM Felanmälningar WHERE [Fel-ID] = " & felid & ";", conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
        If Not rs.EOF Then
            beskrivning = Text(rs.Fields("Beskrivning").Value)
            namn = Text(rs.Fields("Namn").Value)
            telefon = Text(rs.Fields("Telefon").Value)
            mobil = Text(rs.Fields("Mobil").Value)
            epost = Text(rs.Fields("epost").Value)
            skapad = Text(rs.Fields("Skapad").Value)
            utförd = Text(rs.Fields("Utförd").Value)
            användnyckel = Flag(rs.Fields("Användnyckel").Value)
            avslutad = Flag(rs.Fields("Avslutad").Value)
            extracheckboxtext = Text(rs.Fields("extracheckboxtext").Value)
            extracheckbox = Flag(rs.Fields("extracheckbox").Value)
            If Not IsDBNull(rs.Fields("Löpnr").Value) Then löpnr = Val(rs.Fields("Löpnr").Value)
            Dim hoid As Long = Num(rs.Fields("Hyresobjekt-ID").Value)
            If hoid > 0 AndAlso (hyresobjekt Is Nothing OrElse hyresobjekt.HyresobjektID <> hoid) Then
                hyresobjekt = New cl_skapa.hyresobjekt("")
                hyresobjekt.HyresobjektID = hoid
            End If
            Dim faid As Long = Num(rs.Fields("Fastighets-ID").Value)
            If hoid = 0 AndAlso faid > 0 AndAlso (fast Is Nothing OrElse fast.ID <> faid) Then
                fast = New cl_skapa.Fastighet("", "", Nothing)
                fast.ID = faid
            End If
        End If
        rs.Close()
    End Sub

    Private Shared Function Text(ByVal v As Object) As String
        If IsDBNull(v) OrElse v Is Nothing Then Return ""
        Return CStr(v)
    End Function
    Private Shared Function Num(ByVal v As Object) As Long
        If IsDBNull(v) OrElse v Is Nothing Then Return 0
        Return CLng(v)
    End Function
    Private Shared Function Flag(ByVal v As Object) As Boolean
        If IsDBNull(v) OrElse v Is Nothing Then Return False
        Return CLng(v) <> 0
    End Function
End Class
