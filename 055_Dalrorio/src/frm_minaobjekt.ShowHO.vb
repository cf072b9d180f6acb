' Decides whether a rental object matches a search text by looking for that text inside the
' object's uppercased field values, with two flags narrowing which fields take part.
Imports System.Data.SqlClient
Imports cl_skapa

Partial Public Class frm_minaobjekt
    Inherits Form

#Region "Funktioner"

    ''' <summary>
    ''' Only the field values are uppercased, so searchstr must arrive in uppercase or any lowercase
    ''' letter in it never matches. When sökbarahg is True every branch fails and the result is
    ''' always False. When only sökbaraho is True, just Lghnr, Namn, type name and category name are
    ''' checked. An empty searchstr gives IndexOf 0, hence True. Example: searchstr "3" with Hyra
    ''' 5300 makes CStr give "5300", which matches.
    ''' </summary>
    Public Function ShowHO(ByVal ho As hyresobjekt, ByVal searchstr As String, ByVal sökbarahg As Boolean, ByVal sökbaraho As Boolean) As Boolean

        'Kontrollera vilken data i ho-raden som ska kontrolleras
        If ho.Lghnr.ToUpper.IndexOf(searchstr) >= 0 And sökbarahg = False Then
            'Lghnr
            Return True
        ElseIf ho.Namn.ToUpper.IndexOf(searchstr) >= 0 And sökbarahg = False Then
            'Namn
            Return True
        ElseIf ho.Våning.ToUpper.IndexOf(searchstr) >= 0 And sökbarahg = False And sökbaraho = False Then
            'Våning
            Return True
        ElseIf CStr(ho.Storlek).ToUpper.IndexOf(searchstr) >= 0 And sökbarahg = False And sökbaraho = False Then
            'Storlek
            Return True
        ElseIf CStr(ho.Hyra).ToUpper.IndexOf(searchstr) >= 0 And sökbarahg = False And sökbaraho = False Then
            'Hyra
            Return True
        ElseIf ho.Typ.Namn.ToUpper.IndexOf(searchstr) >= 0 And sökbarahg = False Then
            'Hyresobjektstyp
            Return True
        ElseIf ho.Kategori.Namn.ToUpper.IndexOf(searchstr) >= 0 And sökbarahg = False Then
            'Hyresobjektskategori
            Return True
        ElseIf ho.Adress.Adress.ToUpper.IndexOf(searchstr) >= 0 And sökbarahg = False And sökbaraho = False Then
            'Adress
            Return True
        ElseIf ho.Adress.Postnr.ToUpper.IndexOf(searchstr) >= 0 And sökbarahg = False And sökbaraho = False Then
            'postnr
            Return True
        ElseIf ho.Adress.Ort.ToUpper.IndexOf(searchstr) >= 0 And sökbarahg = False And sökbaraho = False Then
            'Ort
            Return True
        ElseIf ho.Adress.Kommun.ToUpper.IndexOf(searchstr) >= 0 And sökbarahg = False And sökbaraho = False Then
            'Kommun
            Return True
        Else
            'false
            Return False
        End If

    End Function
#End Region


End Class
