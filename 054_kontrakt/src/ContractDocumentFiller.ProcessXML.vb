' Reads a contract-field XML file with a forward-only XmlTextReader and turns it into a
' cl_skapa.avtal object. ProcessXML first finds the template name on the first node that carries a
' TemplateName attribute. It then treats each later node's Key and Value attributes as one field,
' mapping them onto the result through a separate block for each recognised template. Every node
' is applied in document order onto the same object, so a later key overwrites what an earlier one
' set. Unknown templates leave the object as freshly constructed, and any read or conversion error
' reaches the caller.
Partial Public Class ContractDocumentFiller

    ''' <summary>
    ''' Takes a path or URL accepted by XmlTextReader's constructor and returns the filled avtal.
    ''' The object is created before the Try, so it is still returned when no template or field
    ''' matches.
    ''' </summary>
    Public Function ProcessXML(file As String) As cl_skapa.avtal

        Dim start As New cl_skapa.avtal
        ' Declared outside the Try and set to Nothing so the Finally block can tell whether the
        ' reader was ever opened before closing it.
        Dim xmlr As Xml.XmlTextReader = Nothing

        Try
            ' KeyData and ValueData hold the current node's attributes. templateName stays empty
            ' until a node with a TemplateName attribute is met, and from then on it selects the
            ' mapping block for every later node.
            Dim KeyData As String = ""
            Dim ValueData As String = ""
            Dim currentData As String = ""
            Dim templateName As String = ""

            ' Opening the reader can throw, for example when the file cannot be found, and that
            ' exception goes to the caller.
            xmlr = New Xml.XmlTextReader(file)
            ' Clearing the resolver stops the reader from fetching external DTDs or entities that
            ' the file refers to.
            xmlr.XmlResolver = Nothing
            ' Whitespace-only nodes are skipped, so each Read lands on markup rather than on
            ' indentation between elements.
            xmlr.WhitespaceHandling = Xml.WhitespaceHandling.None
            ' This first node is consumed before the loop, and the loop reads again before looking
            ' at attributes, so the node read here is never checked for TemplateName or Key.
            xmlr.Read()

            'Loop trough Xml Document
            Do While Not xmlr.EOF

                'Read current object
                xmlr.Read()

                ' GetAttribute returns Nothing when the attribute is absent, and VB string
                ' comparison treats Nothing as equal to "". templateName is therefore retried on
                ' each node until one actually has a TemplateName attribute. The node that sets it
                ' is used only for the template, not for fields.
                If templateName = "" Then
                    'Set Template
                    templateName = xmlr.GetAttribute("TemplateName")
                Else

                    'Read the values after setting template
                    KeyData = xmlr.GetAttribute("Key")
                    ValueData = xmlr.GetAttribute("Value")

                    ' Only nodes with both attributes count as fields. This also skips end tags
                    ' and the final Read at end of file, where GetAttribute yields Nothing. An
                    ' empty Value still passes here, so the per-key checks below decide whether
                    ' empty values are used.
                    If KeyData IsNot Nothing And ValueData IsNot Nothing Then

                        ' Each template block compares KeyData against that template's own key
                        ' names, and a key not listed for the active template is ignored. Nr is
                        ' copied even when its value is empty, unlike the other keys.
                        If templateName = "Nr10A" Then
                            If KeyData = "Nr" Then
                                start.Nr = ValueData
                            End If
                            ' Alt1from sets From and resets Tom to a blank date placeholder. Order
                            ' matters: Alt1from followed by Alt2tom keeps From from the first and
                            ' Tom from the second, while Alt2tom followed by Alt1from puts the
                            ' placeholder back into Tom.
                            If KeyData = "Alt1from" And ValueData <> "" Then
                                start.From = ValueData
                                start.Tom = "____-__-__"
                            End If
                            If KeyData = "Alt2from" And ValueData <> "" Then
                                start.From = ValueData
                            End If
                            If KeyData = "Alt2tom" And ValueData <> "" Then
                                start.Tom = ValueData
                            End If
                            If KeyData = "Uppsagnantman" And ValueData <> "" Then
                                ' CInt turns the text into an integer, so Value "3" yields
                                ' Upps("", 3, 0L). Non-numeric text makes CInt throw, which ends
                                ' the whole read.
                                Dim uppp As New cl_skapa.Upps("", CInt(ValueData), 0L)
                                start.Upps = uppp
                            End If
                            If KeyData = "Forlangnantman" And ValueData <> "" Then
                                ' The extension value is converted the same way, so Value "3"
                                ' yields Förl("", 3, 0L).
                                Dim uppp As New cl_skapa.Förl("", CInt(ValueData), 0L)
                                start.Förl = uppp
                            End If
                            ' Any non-empty value marks the payment method. If both pg and bg
                            ' carry values, whichever node comes later wins.
                            If KeyData = "pg" And ValueData <> "" Then
                                start.Betsätt = "pg"
                            End If
                            If KeyData = "bg" And ValueData <> "" Then
                                start.Betsätt = "bg"
                            End If
                            If KeyData = "Hyrakronor" And ValueData <> "" Then
                                ' CDbl parses using the current culture's number format, so the
                                ' expected decimal separator depends on the machine's settings.
                                ' Unparsable text throws.
                                start.Hyra = CDbl(ValueData)
                            End If
                        ElseIf templateName = "Nr3" Then
                            If KeyData = "Nr" Then
                                start.Nr = ValueData
                            End If
                            ' Nr3 uses its own key names for the same fields, and it fills Hyra
                            ' from Avgiftkr instead of Hyrakronor.
                            If KeyData = "Avtalfrom" And ValueData <> "" Then
                                start.From = ValueData
                                start.Tom = "____-__-__"
                            End If
                            If KeyData = "Avtaltom" And ValueData <> "" Then
                                start.Tom = ValueData
                            End If
                            If KeyData = "Antman" And ValueData <> "" Then
                                Dim uppp As New cl_skapa.Upps("", CInt(ValueData), 0L)
                                start.Upps = uppp
                            End If
                            If KeyData = "Forlangtman" And ValueData <> "" Then
                                Dim uppp As New cl_skapa.Förl("", CInt(ValueData), 0L)
                                start.Förl = uppp
                            End If
                            If KeyData = "Avgiftkr" And ValueData <> "" Then
                                start.Hyra = CDbl(ValueData)
                            End If
                            ' Unlike the pg and bg keys of the other templates, these keys set
                            ' Betsätt only when the value is exactly "1". A value such as "0"
                            ' leaves any earlier choice in place.
                            If KeyData = "X_pg" And ValueData <> "" Then
                                If ValueData = "1" Then
                                    start.Betsätt = "pg"
                                End If
                            End If
                            If KeyData = "X_bg" And ValueData <> "" Then
                                If ValueData = "1" Then
                                    start.Betsätt = "bg"
                                End If
                            End If
                            ' Any non-empty value picks the notice setting, passing 3 for
                            ' X_Kvartal and 1 for X_Manad. The value itself is not checked for
                            ' "1", and if both keys carry values the later node wins.
                            If KeyData = "X_Kvartal" And ValueData <> "" Then
                                start.Avisätt = New cl_skapa.Avisätt("", 3)
                            End If
                            If KeyData = "X_Manad" And ValueData <> "" Then
                                start.Avisätt = New cl_skapa.Avisätt("", 1)
                            End If
                        ElseIf templateName = "Nr10S" Then
                            ' Nr10S maps exactly the same keys as Nr10A.
                            If KeyData = "Nr" Then
                                start.Nr = ValueData
                            End If
                            If KeyData = "Alt1from" And ValueData <> "" Then
                                start.From = ValueData
                                start.Tom = "____-__-__"
                            End If
                            If KeyData = "Alt2from" And ValueData <> "" Then
                                start.From = ValueData
                            End If
                            If KeyData = "Alt2tom" And ValueData <> "" Then
                                start.Tom = ValueData
                            End If
                            If KeyData = "Uppsagnantman" And ValueData <> "" Then
                                Dim uppp As New cl_skapa.Upps("", CInt(ValueData), 0L)
                                start.Upps = uppp
                            End If
                            If KeyData = "Forlangnantman" And ValueData <> "" Then
                                Dim uppp As New cl_skapa.Förl("", CInt(ValueData), 0L)
                                start.Förl = uppp
                            End If
                            If KeyData = "pg" And ValueData <> "" Then
                                start.Betsätt = "pg"
                            End If
                            If KeyData = "bg" And ValueData <> "" Then
                                start.Betsätt = "bg"
                            End If
                            If KeyData = "Hyrakronor" And ValueData <> "" Then
                                start.Hyra = CDbl(ValueData)
                            End If
                        ElseIf templateName = "Nr12A" Then
                            If KeyData = "Nr" Then
                                start.Nr = ValueData
                            End If
                            ' Nr12A takes the period from Kontraktfrom and Kontrakttom and has no
                            ' keys for the notice setting.
                            If KeyData = "Kontraktfrom" And ValueData <> "" Then
                                start.From = ValueData
                                start.Tom = "____-__-__"
                            End If
                            If KeyData = "Kontrakttom" And ValueData <> "" Then
                                start.Tom = ValueData
                            End If
                            If KeyData = "Uppsagnantman" And ValueData <> "" Then
                                Dim uppp As New cl_skapa.Upps("", CInt(ValueData), 0L)
                                start.Upps = uppp
                            End If
                            If KeyData = "Forlangnantman" And ValueData <> "" Then
                                Dim uppp As New cl_skapa.Förl("", CInt(ValueData), 0L)
                                start.Förl = uppp
                            End If
                            If KeyData = "pg" And ValueData <> "" Then
                                start.Betsätt = "pg"
                            End If
                            If KeyData = "bg" And ValueData <> "" Then
                                start.Betsätt = "bg"
                            End If
                            If KeyData = "Hyrakronor" And ValueData <> "" Then
                                start.Hyra = CDbl(ValueData)
                            End If
                        ElseIf templateName = "Nr12B" Then
                            If KeyData = "Nr" Then
                                start.Nr = ValueData
                            End If
                            If KeyData = "Kontraktfrom" And ValueData <> "" Then
                                start.From = ValueData
                                start.Tom = "____-__-__"
                            End If
                            If KeyData = "Kontrakttom" And ValueData <> "" Then
                                start.Tom = ValueData
                            End If
                            If KeyData = "Antman" And ValueData <> "" Then
                                Dim uppp As New cl_skapa.Upps("", CInt(ValueData), 0L)
                                start.Upps = uppp
                            End If
                            ' Nr12B reads its extension value from Forlangnantar rather than
                            ' Forlangnantman.
                            If KeyData = "Forlangnantar" And ValueData <> "" Then
                                Dim uppp As New cl_skapa.Förl("", CInt(ValueData), 0L)
                                start.Förl = uppp
                            End If
                            If KeyData = "pg" And ValueData <> "" Then
                                start.Betsätt = "pg"
                            End If
                            If KeyData = "bg" And ValueData <> "" Then
                                start.Betsätt = "bg"
                            End If
                            If KeyData = "X_Kvartal" And ValueData <> "" Then
                                start.Avisätt = New cl_skapa.Avisätt("", 3)
                            End If
                            If KeyData = "X_Manad" And ValueData <> "" Then
                                start.Avisätt = New cl_skapa.Avisätt("", 1)
                            End If
                            If KeyData = "Hyrakronor" And ValueData <> "" Then
                                start.Hyra = CDbl(ValueData)
                            End If
                        ElseIf templateName = "Nr12C" Then
                            If KeyData = "Nr" Then
                                start.Nr = ValueData
                            End If
                            ' In Nr12C, Hyrestidfrom2 writes From plus the Tom placeholder, while
                            ' Hyrestidfrom1 and Hyrestidtom1 write only From and Tom. Whichever of
                            ' these keys comes last in the file decides each field.
                            If KeyData = "Hyrestidfrom2" And ValueData <> "" Then
                                start.From = ValueData
                                start.Tom = "____-__-__"
                            End If
                            If KeyData = "Hyrestidfrom1" And ValueData <> "" Then
                                start.From = ValueData
                            End If
                            If KeyData = "Hyrestidtom1" And ValueData <> "" Then
                                start.Tom = ValueData
                            End If
                            If KeyData = "Uppsagning1" And ValueData <> "" Then
                                Dim uppp As New cl_skapa.Upps("", CInt(ValueData), 0L)
                                start.Upps = uppp
                            End If
                            ' Uppsagning1 and Uppsagning2 both replace Upps, so when both carry
                            ' values the later node's number is kept.
                            If KeyData = "Uppsagning2" And ValueData <> "" Then
                                Dim uppp As New cl_skapa.Upps("", CInt(ValueData), 0L)
                                start.Upps = uppp
                            End If
                            If KeyData = "Forlangning1" And ValueData <> "" Then
                                Dim uppp As New cl_skapa.Förl("", CInt(ValueData), 0L)
                                start.Förl = uppp
                            End If
                            If KeyData = "pg" And ValueData <> "" Then
                                start.Betsätt = "pg"
                            End If
                            If KeyData = "bg" And ValueData <> "" Then
                                start.Betsätt = "bg"
                            End If
                            If KeyData = "X_Kvartal" And ValueData <> "" Then
                                start.Avisätt = New cl_skapa.Avisätt("", 3)
                            End If
                            If KeyData = "X_Manad" And ValueData <> "" Then
                                start.Avisätt = New cl_skapa.Avisätt("", 1)
                            End If
                            If KeyData = "Hyrakronor" And ValueData <> "" Then
                                start.Hyra = CDbl(ValueData)
                            End If
                        ElseIf templateName = "Nr14" Then
                            ' Nr14 matches Nr12B, except that its extension key is Forlangtman, as
                            ' in Nr3.
                            If KeyData = "Nr" Then
                                start.Nr = ValueData
                            End If
                            If KeyData = "Kontraktfrom" And ValueData <> "" Then
                                start.From = ValueData
                                start.Tom = "____-__-__"
                            End If
                            If KeyData = "Kontrakttom" And ValueData <> "" Then
                                start.Tom = ValueData
                            End If
                            If KeyData = "Antman" And ValueData <> "" Then
                                Dim uppp As New cl_skapa.Upps("", CInt(ValueData), 0L)
                                start.Upps = uppp
                            End If
                            If KeyData = "Forlangtman" And ValueData <> "" Then
                                Dim uppp As New cl_skapa.Förl("", CInt(ValueData), 0L)
                                start.Förl = uppp
                            End If
                            If KeyData = "pg" And ValueData <> "" Then
                                start.Betsätt = "pg"
                            End If
                            If KeyData = "bg" And ValueData <> "" Then
                                start.Betsätt = "bg"
                            End If
                            If KeyData = "X_Kvartal" And ValueData <> "" Then
                                start.Avisätt = New cl_skapa.Avisätt("", 3)
                            End If
                            If KeyData = "X_Manad" And ValueData <> "" Then
                                start.Avisätt = New cl_skapa.Avisätt("", 1)
                            End If
                            If KeyData = "Hyrakronor" And ValueData <> "" Then
                                start.Hyra = CDbl(ValueData)
                            End If
                        Else
                        End If
                    End If

                End If

            Loop

            'Close XmlReader Connection
            xmlr.Close()

        Catch ex As System.Exception

            ' The exception is passed on to the caller after the Finally block runs, so a partly
            ' filled object is never returned on failure.
            Throw ex

        Finally

            ' Closes the reader on the error path as well. On the normal path it has already been
            ' closed after the loop.
            If xmlr IsNot Nothing Then
                xmlr.Close()
            End If

        End Try

        ' For an unrecognised or missing template, this is the object exactly as avtal's
        ' constructor built it, with none of the fields above assigned.
        Return start

    End Function

End Class
