Option Strict Off
Option Explicit On


Imports ADODB
Imports System.IO.Directory
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports DevComponents.Editors

Imports DevComponents.DotNetBar.Controls
Imports cl_Help


Imports System.IO.Compression
Partial Public Class Class1

    Public Function Ralvidex_Fördelavidnystorlek(ByVal ho As hyresobjekt, ByVal gammalstorlek As Double, ByVal kod As Koder, ByRef hyraändrad As Boolean) As Boolean
        ' registrerar ett tillägg på alla avtal som har denna kod och som är aktuella just nu.
        ' beloppet fördelas efter storlek.
        Dim strsql As String = ""
        Dim rs As ADODB.Recordset
        Dim rs2 As ADODB.Recordset
        Dim nytid As Long
        Dim Total_Belopp As Double = 0, Belopp As Double = 0
        Dim c As Integer = 0, fromdatum As String = ""
        Dim nyfromdatum As String
        Dim egetfromdatum As String = ""
        Dim A As cl_skapa.avtal = Nothing
        Dim A22 As cl_skapa.avtal = Nothing
        Dim Total_Storlek As Double = 0
        Dim str As String = ""

        fromdatum = HämtaDatum(Now.ToShortDateString, "")
        If fromdatum = "" Then Return False

        'kolla avtalsraderna - ta fram avin som är innan dagens datum
        strsql = "SELECT * FROM Hyresomkostnader WHERE Fromdatum <= '" & fromdatum & "'" & _
                 " AND (Tomdatum >= '" & fromdatum & "' OR Tomdatum = '____-__-__');"
        rs = New ADODB.Recordset
        rs.Open(strsql, Conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
        If Not rs.EOF Then
            ' hämta tot hyra
            Total_Belopp = rs.Fields.Item("Belopp").Value
        End If
        rs.Close()
        rs = Nothing

        If Total_Belopp = 0 Then
            MsgBox("Hittar inget belopp för hyresomkostnad vid detta datum.", MsgBoxStyle.Critical, "Fel")
            Return False
        End If

        Total_Storlek = 0
        'Hitta de objekt som ska ha tillägg
        Dim lstAvtalInklEgetobjekt As New AvtalCollection
        strsql = "SELECT Avtal.[Avtals-ID], Avtal.Fromdatum, Avtal.Tomdatum, Tillägg.[Tilläggs-ID], Tillägg.Belopp, Tillägg.[Kod-ID], Tillägg.Fromdatum, Tillägg.Belopp, Tillägg.Tomdatum, Hyresobjekt.Storlek, Avtal.[Hyresobjekt-ID]"
        strsql = strsql & " FROM (Avtal INNER JOIN Tillägg ON Avtal.[Avtals-ID] = Tillägg.[Avtals-ID]) INNER JOIN Hyresobjekt ON Avtal.[Hyresobjekt-ID] = Hyresobjekt.[HyresObjekt-ID]"
        strsql = strsql & " WHERE (((Avtal.Fromdatum)<='" & fromdatum & "') AND ((Avtal.Tomdatum)>='" & fromdatum & "' Or (Avtal.Tomdatum)='____-__-__') AND ((Tillägg.[Kod-ID])=" & kod.KodID & ") AND ((Tillägg.Fromdatum)<='" & fromdatum & "') AND ((Tillägg.Tomdatum)>='" & fromdatum & "' Or (Tillägg.Tomdatum)='____-__-__'));"
        rs = New ADODB.Recordset
        rs.Open(strsql, Conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)

        Do While rs.EOF = False
            ' hitta avtalet
            A = avtcoll.GetObjektFromID(rs.Fields.Item("Avtals-ID").Value)
            If A IsNot Nothing Then
                If A.Hyresobjekt.HyresobjektID = ho.HyresobjektID Then
                    ' spara hyresobjektet + totala areayta
                    Total_Storlek = Total_Storlek + ho.Storlek
                    A22 = A
                Else
                    ' summera den totala areayta
                    Total_Storlek += rs.Fields.Item("Storlek").Value
                End If
                ' lägg till avtalet i listan
                lstAvtalInklEgetobjekt.Add(A)
            End If
            rs.MoveNext()
        Loop
        rs.Close()
        rs = Nothing

        nyfromdatum = ""
        c = 0
        nytid = 0
        str = ""
        If lstAvtalInklEgetobjekt.Count > 0 And Total_Belopp > 0 And Total_Storlek > 0 And A22 IsNot Nothing Then

            ' loopa igenom avtalen
            For Each A2 As avtal In lstAvtalInklEgetobjekt
                Belopp = 0
                nyfromdatum = ""
                ' antag att endast nya prylar ska få en förhöjning

                If A2.Hyresobjekt.Storlek > 0 Then
                    Belopp = Fix((Total_Belopp * (A2.Hyresobjekt.Storlek / Total_Storlek)) + 0.5)
                ElseIf A2.Hyresobjekt.Storlek = 0 Then
                    MsgBox("Det fanns ingen area angiven på objektet " + A2.Hyresobjekt.Namn + ". Ingen fördelning utfördes.", MsgBoxStyle.Exclamation, "Area saknas")
                End If
                If Belopp > 0 Then
                    ' hitta sista perioden för avtalet
                    strsql = "SELECT Avier.[From], Avier.Tom, Avier.[Avtals-ID], Avier.Backad"
                    strsql = strsql & " FROM Avier"
                    strsql = strsql & " WHERE (((Avier.[Avtals-ID])=" + CStr(A2.ID) + ") AND ((Avier.Backad)=0))"
                    ' hämta de nya
                    strsql = strsql & " ORDER BY Avier.[From] DESC;"
                    rs = New ADODB.Recordset
                    rs.Open(strsql, Conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                    If rs.EOF = False Then
                        ' Hämta nästa debiteringsdatum
                        nyfromdatum = CStr(rs.Fields.Item("Tom").Value)
                        Dim ddatum As Date = CDate(nyfromdatum)
                        ddatum = ddatum.AddDays(1)
                        nyfromdatum = ddatum.ToShortDateString
                    End If
                    rs.Close()
                    rs = Nothing

                    'Lägg till en tilläggs__rad__ och eventuellt även ett nytt tillägg
                    'slutet av detta möte. Om tillägget inte redan finns inbokat  måste ett sådant läggas upp.
                    'Därefter en rad i detta.
                    'Om det finns bokat samma objekt tidigare denna termin ska detta sluta löpa den dag vi skriver in ny höjning.
                    'Positiva tillägg ska aldrig kunna skrivas in tillbaka i tiden.
                    'Om detta påverkar en avi redan avsänd så måste differensen föras till nästa avi.
                    '---
                    'sätt defaultdatum
                    If nyfromdatum = "" Or nyfromdatum < fromdatum Then
                        nyfromdatum = fromdatum
                    End If
                    If A2 Is A22 Then egetfromdatum = nyfromdatum

                    If nyfromdatum <> "" Then
                        c = 0
                        strsql = "SELECT * FROM Tillägg WHERE [Avtals-ID] = " + CStr(A2.ID) + " ORDER BY Ordningstal DESC;"
                        rs = New ADODB.Recordset
                        rs.Open(strsql, Conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                        If rs.EOF = False Then
                            c = rs.Fields.Item("Ordningstal").Value
                        End If
                        rs.Close()
                        rs = Nothing

                        ' sök på de avier som kommer efter denna, dvs innehålla ovan kod men närmast ett datum efter
                        nytid = 0
                        strsql = "SELECT * FROM Tillägg WHERE [Avtals-ID] = " + CStr(A2.ID) + _
                                " AND ((Tillägg.[Kod-ID])=" & kod.KodID & ") AND " & _
                                "((Tillägg.Fromdatum)<='" & fromdatum & "') AND " & _
                                "((Tillägg.Tomdatum)>='" & fromdatum & "' Or " & _
                                "(Tillägg.Tomdatum)='____-__-__');"

                        rs = New ADODB.Recordset
                        rs.Open(strsql, Conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                        If rs.EOF = False Then
                            'Om detta finns oavsett debiterat eller ej, så slutar detta när nytt börjar gälla
                            If rs.Fields.Item("Fromdatum").Value = fromdatum Then
                                'Har inte debiterats förut, dvs highcharge - uppdatera beloppet
                                rs.Fields.Item("Belopp").Value = Belopp
                            Else
                                ' tillägg föreksom redan tidigare. avsluta det
                                ' Sätt bara till om det redan finns för denna avi
                                nytid = rs.Fields.Item("Tilläggs-ID").Value
                                str = CStr(rs.Fields.Item("Tomdatum").Value)
                                rs.Fields.Item("Tomdatum").Value = CDate(nyfromdatum).AddDays(-1).ToShortDateString
                            End If
                            rs.Update()
                        End If
                        rs.Close()
                        rs = Nothing

                        ' spara tillägget
                        If nytid > 0 Then
                            ' ett nytt tillägg har skapats. Spara detta 
                            strsql = "SELECT * FROM Tillägg;"
                            rs = New ADODB.Recordset
                            rs.Open(strsql, Conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)

                            rs.AddNew()

                            rs.Fields.Item("Avtals-ID").Value = A2.ID

                            rs.Fields.Item("Text").Value = kod.Namn
                            rs.Fields.Item("Textpåavi").Value = kod.Namn
                            rs.Fields.Item("Kod-ID").Value = kod.KodID
                            rs.Fields.Item("Konto").Value = kod.konto
                            rs.Fields.Item("Belopp").Value = Belopp
                            rs.Fields.Item("Fromdatum").Value = nyfromdatum
                            rs.Fields.Item("Tomdatum").Value = str
                            rs.Fields.Item("Momssats").Value = 0
                            rs.Fields.Item("Period").Value = A2.månader
                            rs.Fields.Item("årmånad").Value = 0
                            'sparar tillägg: sätt på sist
                            rs.Fields.Item("Ordningstal").Value = c + 1

                            rs.Fields.Item("SkapadNär").Value = Now.ToShortDateString & " " & Now.ToShortTimeString.ToString
                            rs.Fields.Item("SkapadAv").Value = 0
                            If progsetting.CurrentUser IsNot Nothing Then
                                rs.Fields.Item("SkapadAv").Value = progsetting.CurrentUser.ID
                            End If

                            rs.Update()
                            rs.Close()
                            rs = Nothing
                        End If
                    End If

                End If
            Next

            ' Nytt tillägg savat nu!

            'Nu är det klart, och kan börja fördela beloppet.
            nytid = 0
            Belopp = 0
            ' The object's own rent row changes from its own contract's first unbilled day.
            nyfromdatum = egetfromdatum

            strsql = "SELECT * FROM Avtalsrader WHERE [Avtals-ID] = " + CStr(A22.ID) + " AND Fromdatum <= '" + nyfromdatum + "' AND (Tomdatum >= '" + nyfromdatum + "' OR Tomdatum = '____-__-__') ORDER BY Fromdatum DESC;"
            rs = New ADODB.Recordset
            rs.Open(strsql, Conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
            If rs.EOF = False Then
                ' spara avtalsraden om nödvändigt
                ' ändra avtalsraden till ett nytt belopp

                '14800 -> 17000
                'ny storlek: 117
                'uträkning: 117*gammalt belopp/gammal storlek
                'avrunda (ny hyra)
                Belopp = CDbl(rs.Fields.Item("Belopp").Value / gammalstorlek) ' hyra per kvm
                If nyfromdatum = rs.Fields.Item("Fromdatum").Value Then
                    ' ändra beloppet direkt
                    rs.Fields.Item("Belopp").Value = Fix(Belopp * ho.Storlek + 0.5)
                Else
                    nytid = rs.Fields.Item("Avtalsrad-ID").Value
                    str = CStr(rs.Fields.Item("Tomdatum").Value)
                    rs.Fields.Item("Tomdatum").Value = CDate(nyfromdatum).AddDays(-1).ToShortDateString
                End If
                rs.Update()

                ' spara avtalsraden 
                If nytid > 0 Then
                    hyraändrad = True
                    ' spara raden i avtalsdata
                    ' spara det nya beloppet
                    strsql = "SELECT * FROM Avtalsrader ORDER BY [Avtalsrad-ID];"
                    rs2 = New ADODB.Recordset
                    rs2.Open(strsql, Conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)

                    rs2.AddNew()

                    rs2.Fields.Item("Avtals-ID").Value = A22.ID
                    rs2.Fields.Item("Belopp").Value = Fix(Belopp * ho.Storlek + 0.5)
                    ho.Hyra = rs2.Fields.Item("Belopp").Value
                    ho.Save(Conn, False, Nothing)
                    rs2.Fields.Item("Fromdatum").Value = nyfromdatum
                    rs2.Fields.Item("Tomdatum").Value = str
                    rs2.Fields.Item("Moms").Value = rs.Fields.Item("Moms").Value
                    rs2.Fields.Item("Momssats").Value = rs.Fields.Item("Momssats").Value

                    rs2.Fields.Item("Nytt-ID").Value = 0 ' en trigger finns som ser till att ändra detta fält
                    rs2.Fields.Item("LåstAv").Value = 0
                    rs2.Fields.Item("Momssats").Value = 0
                    rs2.Fields.Item("Textpåavi").Value = rs.Fields.Item("Textpåavi").Value

                    rs2.Fields.Item("SenastÄndradNär").Value = Now.ToShortDateString & " " & Now.ToShortTimeString.ToString
                    rs2.Fields.Item("SenastÄndradAv").Value = 0
                    If progsetting.CurrentUser IsNot Nothing Then
                        rs2.Fields.Item("SenastÄndradAv").Value = progsetting.CurrentUser.ID
                    End If
                    rs2.Fields.Item("SkapadNär").Value = Now.ToShortDateString & " " & Now.ToShortTimeString.ToString
                    rs2.Fields.Item("SkapadAv").Value = 0
                    If progsetting.CurrentUser IsNot Nothing Then
                        rs2.Fields.Item("SkapadAv").Value = progsetting.CurrentUser.ID
                    End If
                    rs2.Update()
                    rs2.MoveLast()
                    nytid = rs2.Fields.Item("Avtalsrad-ID").Value
                    rs2.Close()
                    rs2 = Nothing

                    ' Registrera på raden vilket nya nummer den har
                    ' så att andra koder kan använda sig av det nya raden
                    rs.Fields.Item("Nytt-ID").Value = nytid
                    rs.Update()
                End If
            End If
            rs.Close()
            rs = Nothing
            Return True
        Else
            ' ge varningsmeddelande
            If lstAvtalInklEgetobjekt.Count = 0 Then
                MsgBox("Det fanns inga avtal med detta tillägg. Ingen fördelning utfördes.", MsgBoxStyle.Exclamation, "Avtal saknas")
            End If
            If Total_Belopp = 0 Then
                MsgBox("Beloppet som skulle fördelas är 0 kr. Ingen fördelning utfördes.", MsgBoxStyle.Exclamation, "Fördelningsbelopp saknas")
            End If
            If Total_Storlek = 0 Then
                MsgBox("Det fanns inga total area att räkna ut fördelningen på. Ingen fördelning utfördes.", MsgBoxStyle.Exclamation, "Area saknas")
            End If
            Return False
        End If
        Return False
    End Function
End Class
