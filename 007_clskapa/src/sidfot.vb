' Holds one owner's page footer: nine free-text lines plus name and address fields. ReplaceBGPG
' rewrites the nine lines in memory, swapping the owner's bankgiro and plusgiro numbers for those
' of the property behind a hyresobjekt. Save writes the nine lines to the SidFot row keyed by the
' owner's ID, updating that row or adding it. Calling ReplaceBGPG before Save stores the swapped
' numbers for the owner; calling Save first stores the lines as they were.
Imports cl_Help
Imports System.Data.SqlClient
Imports ADODB
Public Class sidfot

    ''' <summary>
    ''' Save's key. While it is Nothing, Save writes nothing.
    ''' </summary>
    Public ägare As Fastägare = Nothing
    Public namn As String = ""
    Public adress As String = ""
    Public postnr As String = ""
    Public ort As String  = ""
    Public fält_1 As String = ""
    Public fält_2 As String = ""
    Public fält_3 As String = ""
    Public fält_4 As String = ""
    Public fält_5 As String = ""
    Public fält_6 As String = ""
    Public fält_7 As String = ""
    Public fält_8 As String = ""
    Public fält_9 As String = ""

    ''' <summary>
    ''' ho, ho.Fastighet and its Ägare must be set, and the four giro values must not be Nothing.
    ''' And evaluates every operand, so IndexOf runs even when a value is empty. The &lt;&gt; ""
    ''' tests are what stop the swap, because IndexOf("") returns 0. String.Replace swaps every
    ''' occurrence in a line. For example, fält_3 = "Bankgiro 111-2222" with owner bankgiro
    ''' "111-2222" and property bankgiro "333-4444" becomes "Bankgiro 333-4444".
    ''' </summary>
    Public Sub ReplaceBGPG(ByVal ho As hyresobjekt)
        

        If fält_1.IndexOf(ho.Fastighet.Ägare.Bankgiro) > -1 And ho.Fastighet.Ägare.Bankgiro <> "" And ho.Fastighet.bankgiro <> "" Then
            fält_1 = fält_1.Replace(ho.Fastighet.Ägare.Bankgiro, ho.Fastighet.bankgiro)
        End If
        If fält_2.IndexOf(ho.Fastighet.Ägare.Bankgiro) > -1 And ho.Fastighet.Ägare.Bankgiro <> "" And ho.Fastighet.bankgiro <> "" Then
            fält_2 = fält_2.Replace(ho.Fastighet.Ägare.Bankgiro, ho.Fastighet.bankgiro)
        End If
        If fält_3.IndexOf(ho.Fastighet.Ägare.Bankgiro) > -1 And ho.Fastighet.Ägare.Bankgiro <> "" And ho.Fastighet.bankgiro <> "" Then
            fält_3 = fält_3.Replace(ho.Fastighet.Ägare.Bankgiro, ho.Fastighet.bankgiro)
        End If
        If fält_4.IndexOf(ho.Fastighet.Ägare.Bankgiro) > -1 And ho.Fastighet.Ägare.Bankgiro <> "" And ho.Fastighet.bankgiro <> "" Then
            fält_4 = fält_4.Replace(ho.Fastighet.Ägare.Bankgiro, ho.Fastighet.bankgiro)
        End If
        If fält_5.IndexOf(ho.Fastighet.Ägare.Bankgiro) > -1 And ho.Fastighet.Ägare.Bankgiro <> "" And ho.Fastighet.bankgiro <> "" Then
            fält_5 = fält_5.Replace(ho.Fastighet.Ägare.Bankgiro, ho.Fastighet.bankgiro)
        End If
        If fält_6.IndexOf(ho.Fastighet.Ägare.Bankgiro) > -1 And ho.Fastighet.Ägare.Bankgiro <> "" And ho.Fastighet.bankgiro <> "" Then
            fält_6 = fält_6.Replace(ho.Fastighet.Ägare.Bankgiro, ho.Fastighet.bankgiro)
        End If
        If fält_7.IndexOf(ho.Fastighet.Ägare.Bankgiro) > -1 And ho.Fastighet.Ägare.Bankgiro <> "" And ho.Fastighet.bankgiro <> "" Then
            fält_7 = fält_7.Replace(ho.Fastighet.Ägare.Bankgiro, ho.Fastighet.bankgiro)
        End If
        If fält_8.IndexOf(ho.Fastighet.Ägare.Bankgiro) > -1 And ho.Fastighet.Ägare.Bankgiro <> "" And ho.Fastighet.bankgiro <> "" Then
            fält_8 = fält_8.Replace(ho.Fastighet.Ägare.Bankgiro, ho.Fastighet.bankgiro)
        End If
        If fält_9.IndexOf(ho.Fastighet.Ägare.Bankgiro) > -1 And ho.Fastighet.Ägare.Bankgiro <> "" And ho.Fastighet.bankgiro <> "" Then
            fält_9 = fält_9.Replace(ho.Fastighet.Ägare.Bankgiro, ho.Fastighet.bankgiro)
        End If

        ' This pass runs after the bankgiro pass on the already rewritten lines. If a property
        ' bankgiro just inserted contains the owner's plusgiro text, that text is replaced too.
        If fält_1.IndexOf(ho.Fastighet.Ägare.Plusgiro) > -1 And ho.Fastighet.Ägare.Plusgiro <> "" And ho.Fastighet.plusgiro <> "" Then
            fält_1 = fält_1.Replace(ho.Fastighet.Ägare.Plusgiro, ho.Fastighet.plusgiro)
        End If
        If fält_2.IndexOf(ho.Fastighet.Ägare.Plusgiro) > -1 And ho.Fastighet.Ägare.Plusgiro <> "" And ho.Fastighet.plusgiro <> "" Then
            fält_2 = fält_2.Replace(ho.Fastighet.Ägare.Plusgiro, ho.Fastighet.plusgiro)
        End If
        If fält_3.IndexOf(ho.Fastighet.Ägare.Plusgiro) > -1 And ho.Fastighet.Ägare.Plusgiro <> "" And ho.Fastighet.plusgiro <> "" Then
            fält_3 = fält_3.Replace(ho.Fastighet.Ägare.Plusgiro, ho.Fastighet.plusgiro)
        End If
        If fält_4.IndexOf(ho.Fastighet.Ägare.Plusgiro) > -1 And ho.Fastighet.Ägare.Plusgiro <> "" And ho.Fastighet.plusgiro <> "" Then
            fält_4 = fält_4.Replace(ho.Fastighet.Ägare.Plusgiro, ho.Fastighet.plusgiro)
        End If
        If fält_5.IndexOf(ho.Fastighet.Ägare.Plusgiro) > -1 And ho.Fastighet.Ägare.Plusgiro <> "" And ho.Fastighet.plusgiro <> "" Then
            fält_5 = fält_5.Replace(ho.Fastighet.Ägare.Plusgiro, ho.Fastighet.plusgiro)
        End If
        If fält_6.IndexOf(ho.Fastighet.Ägare.Plusgiro) > -1 And ho.Fastighet.Ägare.Plusgiro <> "" And ho.Fastighet.plusgiro <> "" Then
            fält_6 = fält_6.Replace(ho.Fastighet.Ägare.Plusgiro, ho.Fastighet.plusgiro)
        End If
        If fält_7.IndexOf(ho.Fastighet.Ägare.Plusgiro) > -1 And ho.Fastighet.Ägare.Plusgiro <> "" And ho.Fastighet.plusgiro <> "" Then
            fält_7 = fält_7.Replace(ho.Fastighet.Ägare.Plusgiro, ho.Fastighet.plusgiro)
        End If
        If fält_8.IndexOf(ho.Fastighet.Ägare.Plusgiro) > -1 And ho.Fastighet.Ägare.Plusgiro <> "" And ho.Fastighet.plusgiro <> "" Then
            fält_8 = fält_8.Replace(ho.Fastighet.Ägare.Plusgiro, ho.Fastighet.plusgiro)
        End If
        If fält_9.IndexOf(ho.Fastighet.Ägare.Plusgiro) > -1 And ho.Fastighet.Ägare.Plusgiro <> "" And ho.Fastighet.plusgiro <> "" Then
            fält_9 = fält_9.Replace(ho.Fastighet.Ägare.Plusgiro, ho.Fastighet.plusgiro)
        End If
    End Sub

    ''' <summary>
    ''' Returns True once the row is written. With no ägare, control falls off the end and the
    ''' Boolean result is False.
    ''' </summary>
    Public Function Save(ByVal conn As ADODB.Connection) As Boolean
        If ägare IsNot Nothing Then
            Dim strsql As String = ""
            Dim rs As ADODB.Recordset = Nothing

            strsql = "SELECT * FROM SidFot WHERE [Fastighetsägare-ID]=" & ägare.ID & ";"
            rs = New ADODB.Recordset
            ' A dynamic cursor with optimistic locking lets the same recordset edit the found row
            ' or append a new one.
            rs.Open(strsql, conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)

            ' Only the nine fält columns are written. namn, adress, postnr and ort are never saved
            ' here.
            If rs.EOF = False Then
                rs.Fields("fält_1").Value = fält_1
                rs.Fields("fält_2").Value = fält_2
                rs.Fields("fält_3").Value = fält_3
                rs.Fields("fält_4").Value = fält_4
                rs.Fields("fält_5").Value = fält_5
                rs.Fields("fält_6").Value = fält_6
                rs.Fields("fält_7").Value = fält_7
                rs.Fields("fält_8").Value = fält_8
                rs.Fields("fält_9").Value = fält_9

                rs.Update()
            Else
                ' Setting Fastighetsägare-ID on the new row means the next Save for this owner
                ' finds it and takes the update branch.
                rs.AddNew()
                rs.Fields("Fastighetsägare-ID").Value = ägare.ID
                rs.Fields("fält_1").Value = fält_1
                rs.Fields("fält_2").Value = fält_2
                rs.Fields("fält_3").Value = fält_3
                rs.Fields("fält_4").Value = fält_4
                rs.Fields("fält_5").Value = fält_5
                rs.Fields("fält_6").Value = fält_6
                rs.Fields("fält_7").Value = fält_7
                rs.Fields("fält_8").Value = fält_8
                rs.Fields("fält_9").Value = fält_9
                rs.Update()
            End If
            rs.Close()
            rs = Nothing
            Return True
        End If

    End Function

   
End Class
