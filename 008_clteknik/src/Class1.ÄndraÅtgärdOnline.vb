' Pushes an edited action to the mobile-info SQL Server database. It opens the shared testconn
' field, checks that the configured customer exists, copies the action's code into the mobile code
' table if it is missing, and then updates the mobile action row whose Åtgärds-ID equals the
' action's id. A failed connection or an unknown customer shows a message and returns False before
' anything is written.
Imports System.Data.SqlClient

Partial Public Class Class1

#Region "Fält"
#End Region


#Region "Funktioner"


    Public Function ÄndraÅtgärdOnline(åtg As Åtg) As Boolean
        ÄndraÅtgärdOnline = False


        Dim strSQL_Online As String = ""
        Dim blnOk_Online As Boolean = False
        Dim lngHoID_online As Long = 0
        Dim lngFaID_online As Long = 0
        Dim intUtförd_online As Integer = 0
        Dim rsOnlineKund As SqlDataReader = Nothing
        Dim rsOnlineÅtgKod As SqlDataReader = Nothing
        ' A customer id of 0 returns False at once, before any connection is opened.
        If progsetting.mobilinfo_kundid = 0 Then Exit Function

        Dim connstr As String = "server=" & Mobilserver() & ";PersistSecurityInfo=True;MultipleActiveResultSets=True;Password=<PASSWORD>;User ID=garlalio;Initial Catalog=garlalio"
        testconn = New SqlClient.SqlConnection
        testconn.ConnectionString = connstr
        Try
            testconn.Open()
        Catch ex As Exception
            MsgBox("Det gick inte att skapa en koppling till databasen för Mobil info." & nl & "Åtgärden blev ej publicerad" & nl & nl & ex.Message.ToString, MsgBoxStyle.Critical, "Fel")
            Return False
        End Try

        ' With a rental unit, both its id and its property's id are sent. Otherwise only the
        ' property id is sent and Hyresobjekt-ID stays 0.
        If åtg.HO IsNot Nothing Then
            lngHoID_online = åtg.HO.HyresobjektID
            lngFaID_online = åtg.HO.Fastighet.ID
        Else
            lngFaID_online = åtg.FA.ID
        End If

        strSQL_Online = "SELECT * FROM Mobilinfo_Kunder WHERE KundID = " & progsetting.mobilinfo_kundid & ";"
        ' This reader stays open until the end of the method, next to the code reader.
        ' MultipleActiveResultSets in the connection string allows both to be open at once.
        rsOnlineKund = ÖppnaSQLTabell(testconn, strSQL_Online)

        If rsOnlineKund.HasRows = False Then
            MsgBox("Ni har angivit fel kundnummer eller så finns Ni inte upplagda som kund till garlalioer - Mobil ännu.", MsgBoxStyle.Critical, "Fel")
            testconn.Close()
            Return False
        End If

        strSQL_Online = "SELECT * FROM Mobilinfo_Åtgärdskoder WHERE [Kund-ID] = " & progsetting.mobilinfo_kundid & " AND [Kod-ID]=" & åtg.kod.id & ";"
        rsOnlineÅtgKod = ÖppnaSQLTabell(testconn, strSQL_Online)

        If rsOnlineÅtgKod.HasRows = False Then
            ' A missing code is inserted under this customer with ÖverKund-ID 0. Single quotes in
            ' the text are doubled so they survive inside the SQL literal.
            If UtförSQLUttryck("INSERT INTO Mobilinfo_Åtgärdskoder ([Kund-ID], [Kod-ID], Namn, Beskrivning, [ÖverKund-ID]) VALUES (" & progsetting.mobilinfo_kundid & ", " & åtg.kod.id & ", '" & Replace(åtg.kod.namn, "'", "''") & "', '" & Replace(åtg.kod.beskrivning, "'", "''") & "', 0)") = True Then
                blnOk_Online = True
            End If
        Else
            blnOk_Online = True
        End If

        rsOnlineÅtgKod.Close()
        rsOnlineÅtgKod.Dispose()

        Dim tempansvarig As String = ""

        ' Done is stored as -1 and not done as 0.
        If åtg.utförd = True Then
            intUtförd_online = -1
        End If


        ' The UPDATE runs in both branches, but Ansvarig is filled only in this one. In the Else
        ' branch it is written as an empty string.
        If blnOk_Online = True Then
            If åtg.användare IsNot Nothing Then
                tempansvarig = åtg.användare.Namn
            ElseIf åtg.Extern IsNot Nothing Then
                tempansvarig = åtg.Extern.Namn
            End If
            ' UtfördNär is always cleared to an empty string.
            If UtförSQLUttryck("UPDATE Mobilinfo_Åtgärder SET [Fastighets-ID]=" & lngFaID_online & ", [Hyresobjekt-ID]=" & lngHoID_online & ", Beskrivning='" & Replace(åtg.beskrivning, "'", "''") & "', Utförd=" & intUtförd_online & ", UtfördNär = '', Ansvarig = '" & Replace(tempansvarig, "'", "''") & "', [Kod-ID]=" & åtg.kod.id & ", Åtgärdskod='" & Replace(åtg.kod.namn, "'", "''") & "', Arbetskostnad=" & åtg.Arbetskostnad & ", Matrialkostnad=" & åtg.Materialkostnad & ", Resekostnad=" & åtg.Resekostnad & " WHERE [Åtgärds-ID]=" & åtg.id) = True Then
                blnOk_Online = True
            End If
        Else
            If UtförSQLUttryck("UPDATE Mobilinfo_Åtgärder SET [Fastighets-ID]=" & lngFaID_online & ", [Hyresobjekt-ID]=" & lngHoID_online & ", Beskrivning='" & Replace(åtg.beskrivning, "'", "''") & "', Utförd=" & intUtförd_online & ", UtfördNär = '', Ansvarig = '" & Replace(tempansvarig, "'", "''") & "', [Kod-ID]=" & åtg.kod.id & ", Åtgärdskod='" & Replace(åtg.kod.namn, "'", "''") & "', Arbetskostnad=" & åtg.Arbetskostnad & ", Matrialkostnad=" & åtg.Materialkostnad & ", Resekostnad=" & åtg.Resekostnad & " WHERE [Åtgärds-ID]=" & åtg.id) = True Then
                blnOk_Online = True
            End If
        End If

        rsOnlineKund.Close()
        rsOnlineKund.Dispose()
        ' The result is True when the code step succeeded or the Else branch's update succeeded.
        ' For example, an inserted code gives True even if the update fails.
        testconn.Close()
        ÄndraÅtgärdOnline = blnOk_Online

    End Function


#End Region

End Class
