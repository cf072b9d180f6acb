Imports cl_skapa

''' <summary>
''' The BRF dialogs the program opens: a buyer's share in a sale (Angeköpare) and the mortgage
''' deeds (pantbrev) on an apartment (Add_Pantbrev, Change_Pantbrev), plus the date from which a
''' fee can go on a contract's notices (GetBRFAviDatum). conn and progsettings must be set first.
''' </summary>
Public Class Class1
    Public conn As ADODB.Connection
    Public progsettings As progsettings

    ''' <summary>
    ''' Asks how large a share (at most andel) the tenant buys and at what price. Returns the buyer,
    ''' or Nothing on cancel or when nothing is left to buy.
    ''' </summary>
    Public Function Angeköpare(ByVal hg As hyresgäst, ByVal andel As Double) As köpare
        If andel <= 0 Then
            MsgBox("Hela den sålda andelen har redan köpare.", MsgBoxStyle.Information, "Köpare")
            Return Nothing
        End If
        Dim frm As New frmAngeköpare
        frm.BackColor = progsettings.col2
        frm.Button1.BackColor = progsettings.col1
        frm.Button2.BackColor = progsettings.col1
        frm.Label2.Text = hg.Namn
        frm.NumericUpDown1.Maximum = CDec(andel)
        frm.NumericUpDown1.Value = CDec(andel)
        frm.CheckBox1.Checked = hg.Skickaavipåepost
        If frm.ShowDialog() <> DialogResult.OK Then Return Nothing
        Dim k As New köpare
        k.hg = hg
        k.köperandel = CDbl(frm.NumericUpDown1.Value)
        k.köppris = CDbl(frm.NumericUpDown2.Value)
        k.Skickaavipåepost = frm.CheckBox1.Checked
        Return k
    End Function

    ''' <summary>
    ''' The contract's dates and the first day not yet covered by its notices: the day after the
    ''' latest Tom of its notices (Backad = 0), or with no notices the contract start, moved to the
    ''' 1st of the next month when it is not a 1st. Nothing when avt is Nothing.
    ''' </summary>
    Public Function GetBRFAviDatum(ByVal avt As avtal) As Avtalsdatum
        If avt Is Nothing Then Return Nothing
        Dim d As New Avtalsdatum
        d.avtal = avt
        d.AvtalFrom = avt.From
        d.AvtalTom = avt.Tom
        Dim cmd As New ADODB.Command
        cmd.ActiveConnection = conn
        cmd.CommandText = "SELECT Max(Tom) AS Sista FROM Avier WHERE [Avtals-ID] = ? AND Backad = 0;"
        cmd.Parameters.Append(cmd.CreateParameter("", ADODB.DataTypeEnum.adInteger, ADODB.ParameterDirectionEnum.adParamInput, 4, avt.ID))
        Dim rs As New ADODB.Recordset
        rs.Open(cmd, , ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
        Dim sista As Object = If(rs.EOF, DBNull.Value, rs.Fields("Sista").Value)
        rs.Close()
        If Not sista Is DBNull.Value AndAlso IsDate(sista) Then
            d.AviFrom = CDate(sista).AddDays(1).ToShortDateString
        ElseIf IsDate(avt.From) Then
            Dim från As Date = CDate(avt.From)
            If från.Day <> 1 Then från = New Date(från.Year, från.Month, 1).AddMonths(1)
            d.AviFrom = från.ToShortDateString
        End If
        Return d
    End Function

    ''' <summary>
    ''' Registers a new mortgage deed on the apartment ho and saves it. avtdat gives the first
    ''' notice date for a pledge fee (no fee can be added without it). Returns the saved deed, or
    ''' Nothing on cancel or when saving fails.
    ''' </summary>
    Public Function Add_Pantbrev(ByVal ho As hyresobjekt, ByVal extkontcoll As extkontaktColl, ByVal koder As KoderCollection, ByVal avtdat As Avtalsdatum) As pantbrev
        Dim pant As New pantbrev
        pant.hyresobjekt = ho
        pant.dokument = New Collection
        pant.tom = "____-__-__"
        If Not avtdat Is Nothing Then pant.avifrom = avtdat.AviFrom
        If Not progsettings.CurrentUser Is Nothing Then pant.skapadav = progsettings.CurrentUser.ID
        Return Visapantbrev(pant, extkontcoll, koder, "Ny pantsättning", Not avtdat Is Nothing)
    End Function

    ''' <summary>
    ''' Edits the deed pant and saves it. Returns the deed, or Nothing on cancel (pant is then left
    ''' as it was) or when saving fails.
    ''' </summary>
    Public Function Change_Pantbrev(ByVal pant As pantbrev, ByVal extkontcoll As extkontaktColl, ByVal koder As KoderCollection) As pantbrev
        If pant.dokument Is Nothing Then
            ' Save replaces the stored documents with this collection, so it starts from them.
            pant.dokument = New Collection
            Dim cmd As New ADODB.Command
            cmd.ActiveConnection = conn
            cmd.CommandText = "SELECT * FROM Pantdokument WHERE [Pantbrev-ID] = ?;"
            cmd.Parameters.Append(cmd.CreateParameter("", ADODB.DataTypeEnum.adInteger, ADODB.ParameterDirectionEnum.adParamInput, 4, pant.id))
            Dim rs As New ADODB.Recordset
            rs.Open(cmd, , ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
            While Not rs.EOF
                Dim pd As New pantdokument
                pd.pantbrevid = pant.id
                pd.dokument = rs.Fields("dokument").Value & ""
                pant.dokument.Add(pd)
                rs.MoveNext()
            End While
            rs.Close()
        End If
        Return Visapantbrev(pant, extkontcoll, koder, "Ändra pantsättning", True)
    End Function

    Private Function Visapantbrev(ByVal pant As pantbrev, ByVal extkontcoll As extkontaktColl, ByVal koder As KoderCollection, ByVal rubrik As String, ByVal kanhaavgift As Boolean) As pantbrev
        Dim frm As New frmPantbrev
        frm.Text = rubrik
        frm.BackColor = progsettings.col2
        frm.Button1.BackColor = progsettings.col1
        frm.Button2.BackColor = progsettings.col1
        frm.pant = pant
        frm.extkontcoll = extkontcoll
        frm.koder = koder
        frm.CheckBox2.Enabled = kanhaavgift
        If frm.ShowDialog() <> DialogResult.OK Then Return Nothing
        If pant.Save(conn) = False Then
            MsgBox("Pantsättningen kunde inte sparas.", MsgBoxStyle.Critical, "Fel")
            Return Nothing
        End If
        Return pant
    End Function
End Class
