' Checks the license string in lic against the machine identifier in comp, and at the same time
' builds a fresh progsetting that records which features and limits the license turns on.
' Kontrollera adds up the character codes of comp into a score, then handles only keys that start
' with "99-" by splitting lic on dashes. An optional fifth part, reduced by the score, is peeled
' into feature flags, and lic itself is then cut back to four parts. The third part gives a date
' and a user count. The fourth part, once the raw third-part number, the score and 1966 are taken
' off, picks a size tier and a second set of flags. Progress and failures go into ListView1 as
' rows at the top, and True is returned only from inside a matched tier.
Imports System
Imports System.Security.Cryptography
Imports ADODB
Imports System.Math
Imports cl_skapa

Partial Public Class Form1
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Returns True once a license tier has been written into progsetting, and False otherwise. A
    ''' lic without the "99-" prefix skips every branch, so the function runs off its end, which in
    ''' Visual Basic returns the Boolean default False. progsetting is replaced on every call and
    ''' lic may be shortened, so callers see both changes whether or not the check passes.
    ''' </summary>
    Function Kontrollera() As Boolean
        ' Starts as the number read from the third dash part. The subtractions below turn it into
        ' an eight-digit candidate that is split into year, month and day.
        Dim datum As Long
        ' Text form of datum, rebuilt with dashes so that CDate can test it.
        Dim dat As String
        Dim tal As String = vbNewLine
        ' Checksum of the machine identifier. It starts at zero and is subtracted from both
        ' encoded numbers, so the same key decodes to different values when comp gives a different
        ' sum.
        Dim score As Long
        ' Character index into the trimmed comp string.
        Dim loop1 As Integer
        ' Reused for every log row written to ListView1.
        Dim i As ListViewItem
        ' Number from the fourth dash part. Once the date and score are removed it selects the
        ' size tier and carries that tier's feature bits. The brackets are needed because CDate is
        ' a Visual Basic keyword.
        Dim [cdate] As Long
        'Kontrollera licens
        i = ListView1.Items.Insert(0, Now.ToShortDateString & " " & Now.ToShortTimeString)
        ' The first column holds the timestamp and this sub-item holds the message. Inserting at
        ' index 0 keeps the newest row at the top, a pattern every log line in this function
        ' follows.
        i.SubItems.Add("Kontrollerar licens")
        ' Repaints the list at once so this entry shows before the rest of the check runs.
        ListView1.Refresh()
        'Läs Datorns System ID
        For loop1 = 0 To comp.Trim.Length - 1
            ' Adds the character code of each character of the trimmed identifier, e.g. "AB" gives
            ' 65 + 66 = 131. Order does not matter, so identifiers with the same characters in
            ' another order share a score.
            score = score + Asc(comp.Trim.Substring(loop1, 1))
        Next
        ' A new settings object is made on every call, so flags from an earlier check never carry
        ' over into this one. The mask loop below only switches flags on, while each tier branch
        ' resets brf and SQL before its own bits can switch them back on.
        progsetting = New progsettings
        ' Only keys with the "99-" prefix are decoded. Any other key leaves progsetting at the
        ' defaults of a new progsettings.
        If lic.Substring(0, 3) = "99-" Then
            ' Any exception inside, such as a non-numeric part passed to CLng or a Substring
            ' beyond the text, ends in the catch at the bottom with the same message and False.
            Try
                ' Split on dashes. The prefix becomes part 0, so a four-part key looks like
                ' 99-a-b-c and a five-part key adds one more dash-separated part.
                Dim sistadel() As String = lic.Split("-")
                ' Declared here but not read in this function.
                Dim avstr As String = ""
                ' Extra feature mask read from the fifth part, index 4.
                Dim loth As Long

                ' A fifth part carries an additional mask. It is decoded first and then stripped,
                ' so the four-part handling below is the same for both key lengths.
                If sistadel.Length = 5 Then
                    ' CLng throws on non-numeric text, which the outer Try turns into a failed
                    ' check.
                    loth = CLng(sistadel(4))
                    ' The machine score comes off first, e.g. part 4 = 1411 with score 131 leaves
                    ' 1280 = &H400 + &H100, which sets intresseportal and hgportal.
                    loth = loth - score
                    ' Each pass removes the largest listed power of two that still fits, checked
                    ' from &H40000 downwards. A remainder that is negative or below &H8 reaches
                    ' the Else and ends the loop, so decoding always stops.
                    While loth <> 0
                        ' Values from &H2000 up to &H40000 are used up without setting anything.
                        ' Repeated passes also strip any multiple of &H40000.
                        If loth >= &H40000 Then
                            ' Nothing is recorded for this bit; it is only removed from the
                            ' remainder.
                            loth = loth - &H40000
                        ElseIf loth >= &H20000 Then
                            ' Consumed with no setting attached, like the higher bits.
                            loth = loth - &H20000
                        ElseIf loth >= &H10000 Then
                            ' Consumed with no setting attached.
                            loth = loth - &H10000
                        ElseIf loth >= &H8000 Then
                            ' Consumed with no setting attached.
                            loth = loth - &H8000
                        ElseIf loth >= &H4000 Then
                            ' Consumed with no setting attached.
                            loth = loth - &H4000
                        ElseIf loth >= &H2000 Then
                            ' Consumed with no setting attached; the first bit that sets anything
                            ' is &H1000 below.
                            loth = loth - &H2000
                        ElseIf loth >= &H1000 Then
                            ' Bit &H1000 sets koppling_vismaadministration. Every tier loop
                            ' further down can also set this flag from the fourth part.
                            progsetting.koppling_vismaadministration = True
                            loth = loth - &H1000
                        ElseIf loth >= &H800 Then
                            ' The object is created on first need, so that bit &H20, handled later
                            ' in this same descending loop, can append to the name given here.
                            If progsetting.kontraktslösning Is Nothing Then
                                progsetting.kontraktslösning = New cl_skapa.kontraktsolution
                            End If
                            ' Overwrites the name. With both &H800 and &H20 present, namn ends as
                            ' "/Fastighetsägarna/Tellato", because &H800 is always handled first.
                            progsetting.kontraktslösning.namn = "/Fastighetsägarna"
                            ' Removes the bit so the next pass looks at lower values.
                            loth = loth - &H800
                        ElseIf loth >= &H400 Then
                            ' Bit &H400 sets intresseportal.
                            progsetting.intresseportal = True
                            loth = loth - &H400
                        ElseIf loth >= &H200 Then
                            ' One bit switches on both harwebfelanmälan and webfelanmälan.
                            progsetting.harwebfelanmälan = True
                            progsetting.webfelanmälan = True
                            loth = loth - &H200
                        ElseIf loth >= &H100 Then
                            ' Bit &H100 sets hgportal.
                            progsetting.hgportal = True
                            loth = loth - &H100
                        ElseIf loth >= &H80 Then
                            ' Bit &H80 sets loggfunktion.
                            progsetting.loggfunktion = True
                            loth = loth - &H80
                        ElseIf loth >= &H40 Then
                            ' Bit &H40 sets koppling_vismabusiness.
                            progsetting.koppling_vismabusiness = True
                            loth = loth - &H40
                        ElseIf loth >= &H20 Then
                            ' If &H800 was absent, the object is created here, and the append
                            ' below starts from whatever namn a new kontraktsolution holds.
                            If progsetting.kontraktslösning Is Nothing Then
                                progsetting.kontraktslösning = New cl_skapa.kontraktsolution
                            End If
                            ' Appends rather than replaces, so it combines with the name set by
                            ' &H800.
                            progsetting.kontraktslösning.namn = progsetting.kontraktslösning.namn & "/Tellato"
                            loth = loth - &H20
                        ElseIf loth >= &H10 Then
                            ' Bit &H10 sets harmobilaenheter.
                            progsetting.harmobilaenheter = True
                            loth = loth - &H10
                        ElseIf loth >= &H8 Then
                            ' Bit &H8 ends decoding at once. Any lower bits still left in loth are
                            ' dropped, not looked at.
                            progsetting.harförvaltarportal = True
                            ' Zeroing together with Exit While makes this the last pass.
                            loth = 0
                            Exit While
                        Else
                            ' A remainder below &H8, or a negative one, is thrown away, which also
                            ' ends the loop.
                            loth = 0
                        End If
                    End While

                    ' Cuts the fifth part and its dash off lic itself, e.g. "99-a-b-c-1411"
                    ' becomes "99-a-b-c". Because lic is shared, any code reading it after this
                    ' call sees the four-part key.
                    lic = lic.Substring(0, lic.Length - sistadel(4).Length - 1)
                    ' Re-split so that the part count test below sees the shortened key.
                    sistadel = lic.Split("-")
                End If
                ' Exactly four parts are needed at this point. Any other count falls to the Else
                ' near the end, which logs the failure and returns False.
                If sistadel.Length = 4 Then
                    ' Takes the leading characters of part 3, as many as part 2 has minus one, and
                    ' parses them as a number. Text that is too short or not numeric throws into
                    ' the outer catch.
                    [cdate] = CLng(sistadel(3).Substring(0, sistadel(2).Length - 1))
                    ' Drops the last character of part 2 before parsing, e.g. "123456789" is read
                    ' as 12345678.
                    datum = CLng(sistadel(2).Substring(0, sistadel(2).Length - 1))
                    ' This must run before datum is changed on the next line, because it subtracts
                    ' the raw part-2 number together with score and 1966. Swapping the two lines
                    ' would change every tier result.
                    [cdate] = [cdate] - datum - score - 1966
                    ' Removes the score and one 19661966 step. What remains is the date number,
                    ' possibly with further 19661966 steps stacked on top to count users.
                    datum = datum - score - 19661966
                    Dim apptomax As Integer
                    ' A key without any extra step counts as one user.
                    apptomax = 1
                    ' Each 19661966 step above the 25000000 limit adds one user. E.g. 39902081
                    ' drops to 20240115 after one pass, which leaves apptomax at 2.
                    While datum >= 25000000
                        datum = datum - 19661966
                        apptomax = apptomax + 1
                    End While
                    ' The decoded count is stored before the date is tested, so a failed date
                    ' still leaves it in progsetting.
                    progsetting.antalanvändare = apptomax
                    ' A negative datum keeps its minus sign here, which pushes the digit positions
                    ' used next out of place.
                    dat = datum.ToString
                    ' Inserts dashes after the fourth and sixth digits, e.g. 20240115 becomes
                    ' "2024-01-15". A string shorter than eight characters throws here, outside
                    ' the inner Try, and the outer catch handles it.
                    dat = dat.ToString.Substring(0, 4) & "-" & dat.ToString.Substring(4, 2) & "-" & dat.ToString.Substring(6, 2)
                    Try
                        ' The parsed value is not used afterwards. The conversion only tests that
                        ' the text is a real date, and a failure ends the check.
                        Dim test As Date = CDate(dat)
                    Catch ex As Exception
                        i = ListView1.Items.Insert(0, Now.ToShortDateString & " " & Now.ToShortTimeString)
                        i.SubItems.Add("Produktid stämmer inte med Namn och företag.")
                        Return False
                    End Try
                    ' Tiers are tested from the highest threshold down, so the first match wins.
                    ' The thresholds are multiples of 1966, and each tier subtracts its own
                    ' threshold to leave the flag bits. Only this top tier has no upper bound, so
                    ' only here can the remainder reach &H800 or &H1000. A negative value matches
                    ' no branch and the function returns False.
                    If [cdate] >= 39320 Then
                        ' E.g. cdate 40472 leaves 1152 here.
                        [cdate] = [cdate] - 39320
                        ' Step version 2 with brf and SQL cleared. The flag bits may switch them
                        ' back on.
                        progsetting.stegversion = 2
                        progsetting.brf = False
                        progsetting.SQL = False
                        ' Object limit for the top tier.
                        progsetting.maxobjekt = 10000
                        ' Same descending peel as the mask above. Each pass takes off the largest
                        ' listed flag value that fits, e.g. 1152 = &H400 + &H80 sets SQL and
                        ' hartf. The loop ends once the remainder is zero.
                        While [cdate] <> 0
                            If [cdate] >= &H1000 Then
                                ' Same flag as bit &H1000 of the fifth-part mask, so either source
                                ' can turn it on.
                                progsetting.koppling_vismaadministration = True
                                [cdate] = [cdate] - &H1000
                            ElseIf [cdate] >= &H800 Then
                                ' A new kontraktsolution replaces any object built from the
                                ' fifth-part mask, so a name such as "/Fastighetsägarna" is lost.
                                progsetting.kontraktslösning = New cl_skapa.kontraktsolution
                                progsetting.kontraktslösning.namn = "Tellato"
                                ' The template path comes from the Visual Basic application
                                ' settings in the registry through GetSetting. It is an empty
                                ' string when no value is stored.
                                progsetting.kontraktslösning.mallpath = GetSetting("Dalrorio", "Kontrakt", "mallpath", "")
                                [cdate] = [cdate] - &H800
                            ElseIf [cdate] >= &H400 Then
                                ' Switches SQL back on after it was cleared a few lines above.
                                progsetting.SQL = True
                                [cdate] = [cdate] - &H400
                            ElseIf [cdate] >= &H200 Then
                                ' Switches brf back on after it was cleared.
                                progsetting.brf = True
                                [cdate] = [cdate] - &H200
                            ElseIf [cdate] >= &H100 Then
                                ' Handled after &H800 in the same loop, so when both bits are
                                ' present this Dokumera object replaces the Tellato one.
                                progsetting.kontraktslösning = New cl_skapa.kontraktsolution
                                progsetting.kontraktslösning.namn = "Dokumera"
                                progsetting.kontraktslösning.mallpath = GetSetting("Dalrorio", "Kontrakt", "mallpath", "")
                                [cdate] = [cdate] - &H100
                            ElseIf [cdate] >= &H80 Then
                                ' Bit &H80 sets hartf; it is the lowest bit this tier recognises.
                                progsetting.hartf = True
                                [cdate] = [cdate] - &H80
                            End If
                        End While
                        ' Returns straight away, and no lower tier is examined.
                        Return True
                    ElseIf [cdate] >= 37354 Then
                        ' Covers 37354 to 39319 with a 9000-object limit. The remainder is below
                        ' 1966, so the &H1000 and &H800 branches in this loop cannot fire.
                        [cdate] = [cdate] - 37354
                        progsetting.stegversion = 2
                        progsetting.brf = False
                        progsetting.SQL = False
                        ' One thousand fewer objects than the tier above.
                        progsetting.maxobjekt = 9000
                        ' E.g. cdate 37354 + &H200 = 37866 leaves 512, which turns brf on.
                        While [cdate] <> 0
                            If [cdate] >= &H1000 Then
                                progsetting.koppling_vismaadministration = True
                                [cdate] = [cdate] - &H1000
                            ElseIf [cdate] >= &H800 Then
                                progsetting.kontraktslösning = New cl_skapa.kontraktsolution
                                progsetting.kontraktslösning.namn = "Tellato"
                                progsetting.kontraktslösning.mallpath = GetSetting("Dalrorio", "Kontrakt", "mallpath", "")
                                [cdate] = [cdate] - &H800
                            ElseIf [cdate] >= &H400 Then
                                ' Reachable, since &H400 is below the 1966 ceiling of the
                                ' remainder.
                                progsetting.SQL = True
                                [cdate] = [cdate] - &H400
                            ElseIf [cdate] >= &H200 Then
                                progsetting.brf = True
                                [cdate] = [cdate] - &H200
                            ElseIf [cdate] >= &H100 Then
                                progsetting.kontraktslösning = New cl_skapa.kontraktsolution
                                progsetting.kontraktslösning.namn = "Dokumera"
                                progsetting.kontraktslösning.mallpath = GetSetting("Dalrorio", "Kontrakt", "mallpath", "")
                                [cdate] = [cdate] - &H100
                            ElseIf [cdate] >= &H80 Then
                                progsetting.hartf = True
                                [cdate] = [cdate] - &H80
                            End If
                        End While
                        ' Any match in this tier succeeds, even when the flag part is zero and the
                        ' loop never runs.
                        Return True
                    ElseIf [cdate] >= 35388 Then
                        ' Covers 35388 to 37353 with 8000 objects. E.g. 35644 leaves &H100, which
                        ' creates the Dokumera contract object.
                        [cdate] = [cdate] - 35388
                        progsetting.stegversion = 2
                        progsetting.brf = False
                        progsetting.SQL = False
                        ' Limit for this tier.
                        progsetting.maxobjekt = 8000
                        While [cdate] <> 0
                            If [cdate] >= &H1000 Then
                                progsetting.koppling_vismaadministration = True
                                [cdate] = [cdate] - &H1000
                            ElseIf [cdate] >= &H800 Then
                                progsetting.kontraktslösning = New cl_skapa.kontraktsolution
                                progsetting.kontraktslösning.namn = "Tellato"
                                progsetting.kontraktslösning.mallpath = GetSetting("Dalrorio", "Kontrakt", "mallpath", "")
                                [cdate] = [cdate] - &H800
                            ElseIf [cdate] >= &H400 Then
                                progsetting.SQL = True
                                [cdate] = [cdate] - &H400
                            ElseIf [cdate] >= &H200 Then
                                progsetting.brf = True
                                [cdate] = [cdate] - &H200
                            ElseIf [cdate] >= &H100 Then
                                ' With no &H800 possible here, this is the only way this tier
                                ' creates a contract object.
                                progsetting.kontraktslösning = New cl_skapa.kontraktsolution
                                progsetting.kontraktslösning.namn = "Dokumera"
                                ' Read from the registry each time the bit is handled.
                                progsetting.kontraktslösning.mallpath = GetSetting("Dalrorio", "Kontrakt", "mallpath", "")
                                [cdate] = [cdate] - &H100
                            ElseIf [cdate] >= &H80 Then
                                progsetting.hartf = True
                                [cdate] = [cdate] - &H80
                            End If
                        End While
                        ' Returns once the flag remainder has been used up.
                        Return True
                    ElseIf [cdate] >= 33422 Then
                        ' Covers 33422 to 35387 with 7000 objects. E.g. 33934 leaves &H200 and
                        ' turns brf on.
                        [cdate] = [cdate] - 33422
                        progsetting.stegversion = 2
                        progsetting.brf = False
                        progsetting.SQL = False
                        ' Limit for this tier.
                        progsetting.maxobjekt = 7000
                        While [cdate] <> 0
                            If [cdate] >= &H1000 Then
                                progsetting.koppling_vismaadministration = True
                                [cdate] = [cdate] - &H1000
                            ElseIf [cdate] >= &H800 Then
                                progsetting.kontraktslösning = New cl_skapa.kontraktsolution
                                progsetting.kontraktslösning.namn = "Tellato"
                                progsetting.kontraktslösning.mallpath = GetSetting("Dalrorio", "Kontrakt", "mallpath", "")
                                [cdate] = [cdate] - &H800
                            ElseIf [cdate] >= &H400 Then
                                progsetting.SQL = True
                                [cdate] = [cdate] - &H400
                            ElseIf [cdate] >= &H200 Then
                                ' Sets brf after the reset a few lines above.
                                progsetting.brf = True
                                [cdate] = [cdate] - &H200
                            ElseIf [cdate] >= &H100 Then
                                progsetting.kontraktslösning = New cl_skapa.kontraktsolution
                                progsetting.kontraktslösning.namn = "Dokumera"
                                progsetting.kontraktslösning.mallpath = GetSetting("Dalrorio", "Kontrakt", "mallpath", "")
                                [cdate] = [cdate] - &H100
                            ElseIf [cdate] >= &H80 Then
                                progsetting.hartf = True
                                [cdate] = [cdate] - &H80
                            End If
                        End While
                        ' Returns once the flag remainder has been used up.
                        Return True
                    ElseIf [cdate] >= 31456 Then
                        ' Covers 31456 to 33421 with 6000 objects. E.g. 32096 leaves 640 = &H200 +
                        ' &H80, setting brf and hartf in two passes.
                        [cdate] = [cdate] - 31456
                        progsetting.stegversion = 2
                        progsetting.brf = False
                        progsetting.SQL = False
                        ' Limit for this tier.
                        progsetting.maxobjekt = 6000
                        While [cdate] <> 0
                            If [cdate] >= &H1000 Then
                                progsetting.koppling_vismaadministration = True
                                [cdate] = [cdate] - &H1000
                            ElseIf [cdate] >= &H800 Then
                                progsetting.kontraktslösning = New cl_skapa.kontraktsolution
                                progsetting.kontraktslösning.namn = "Tellato"
                                progsetting.kontraktslösning.mallpath = GetSetting("Dalrorio", "Kontrakt", "mallpath", "")
                                [cdate] = [cdate] - &H800
                            ElseIf [cdate] >= &H400 Then
                                progsetting.SQL = True
                                [cdate] = [cdate] - &H400
                            ElseIf [cdate] >= &H200 Then
                                progsetting.brf = True
                                [cdate] = [cdate] - &H200
                            ElseIf [cdate] >= &H100 Then
                                progsetting.kontraktslösning = New cl_skapa.kontraktsolution
                                progsetting.kontraktslösning.namn = "Dokumera"
                                progsetting.kontraktslösning.mallpath = GetSetting("Dalrorio", "Kontrakt", "mallpath", "")
                                [cdate] = [cdate] - &H100
                            ElseIf [cdate] >= &H80 Then
                                ' Taken only after the higher bits have been removed, as the
                                ' ElseIf order requires.
                                progsetting.hartf = True
                                [cdate] = [cdate] - &H80
                            End If
                        End While
                        ' Returns once the flag remainder has been used up.
                        Return True
                    ElseIf [cdate] >= 29490 Then
                        ' Covers 29490 to 31455 with 5000 objects. Exactly 29490 leaves zero, so
                        ' the loop body never runs and only the tier defaults apply.
                        [cdate] = [cdate] - 29490
                        progsetting.stegversion = 2
                        progsetting.brf = False
                        progsetting.SQL = False
                        ' Limit for this tier.
                        progsetting.maxobjekt = 5000
                        ' Zero on entry skips the loop entirely.
                        While [cdate] <> 0
                            If [cdate] >= &H1000 Then
                                progsetting.koppling_vismaadministration = True
                                [cdate] = [cdate] - &H1000
                            ElseIf [cdate] >= &H800 Then
                                progsetting.kontraktslösning = New cl_skapa.kontraktsolution
                                progsetting.kontraktslösning.namn = "Tellato"
                                progsetting.kontraktslösning.mallpath = GetSetting("Dalrorio", "Kontrakt", "mallpath", "")
                                [cdate] = [cdate] - &H800
                            ElseIf [cdate] >= &H400 Then
                                progsetting.SQL = True
                                [cdate] = [cdate] - &H400
                            ElseIf [cdate] >= &H200 Then
                                progsetting.brf = True
                                [cdate] = [cdate] - &H200
                            ElseIf [cdate] >= &H100 Then
                                progsetting.kontraktslösning = New cl_skapa.kontraktsolution
                                progsetting.kontraktslösning.namn = "Dokumera"
                                progsetting.kontraktslösning.mallpath = GetSetting("Dalrorio", "Kontrakt", "mallpath", "")
                                [cdate] = [cdate] - &H100
                            ElseIf [cdate] >= &H80 Then
                                progsetting.hartf = True
                                [cdate] = [cdate] - &H80
                            End If
                        End While
                        ' Returns once the flag remainder has been used up.
                        Return True
                    ElseIf [cdate] >= 27524 Then
                        ' Covers 27524 to 29489 with 4000 objects. E.g. 28548 leaves &H400 and
                        ' switches SQL on.
                        [cdate] = [cdate] - 27524
                        progsetting.stegversion = 2
                        progsetting.brf = False
                        progsetting.SQL = False
                        ' Limit for this tier.
                        progsetting.maxobjekt = 4000
                        While [cdate] <> 0
                            If [cdate] >= &H1000 Then
                                progsetting.koppling_vismaadministration = True
                                [cdate] = [cdate] - &H1000
                            ElseIf [cdate] >= &H800 Then
                                progsetting.kontraktslösning = New cl_skapa.kontraktsolution
                                progsetting.kontraktslösning.namn = "Tellato"
                                progsetting.kontraktslösning.mallpath = GetSetting("Dalrorio", "Kontrakt", "mallpath", "")
                                [cdate] = [cdate] - &H800
                            ElseIf [cdate] >= &H400 Then
                                ' Overrides the SQL = False set at the start of this tier.
                                progsetting.SQL = True
                                [cdate] = [cdate] - &H400
                            ElseIf [cdate] >= &H200 Then
                                progsetting.brf = True
                                [cdate] = [cdate] - &H200
                            ElseIf [cdate] >= &H100 Then
                                progsetting.kontraktslösning = New cl_skapa.kontraktsolution
                                progsetting.kontraktslösning.namn = "Dokumera"
                                progsetting.kontraktslösning.mallpath = GetSetting("Dalrorio", "Kontrakt", "mallpath", "")
                                [cdate] = [cdate] - &H100
                            ElseIf [cdate] >= &H80 Then
                                progsetting.hartf = True
                                [cdate] = [cdate] - &H80
                            End If
                        End While
                        ' Returns once the flag remainder has been used up.
                        Return True
                    ElseIf [cdate] >= 25558 Then
                        ' Covers 25558 to 27523 with 3000 objects. E.g. 25558 + &H180 = 25942
                        ' gives Dokumera plus hartf.
                        [cdate] = [cdate] - 25558
                        progsetting.stegversion = 2
                        progsetting.brf = False
                        progsetting.SQL = False
                        ' Limit for this tier.
                        progsetting.maxobjekt = 3000
                        While [cdate] <> 0
                            If [cdate] >= &H1000 Then
                                progsetting.koppling_vismaadministration = True
                                [cdate] = [cdate] - &H1000
                            ElseIf [cdate] >= &H800 Then
                                progsetting.kontraktslösning = New cl_skapa.kontraktsolution
                                progsetting.kontraktslösning.namn = "Tellato"
                                progsetting.kontraktslösning.mallpath = GetSetting("Dalrorio", "Kontrakt", "mallpath", "")
                                [cdate] = [cdate] - &H800
                            ElseIf [cdate] >= &H400 Then
                                progsetting.SQL = True
                                [cdate] = [cdate] - &H400
                            ElseIf [cdate] >= &H200 Then
                                progsetting.brf = True
                                [cdate] = [cdate] - &H200
                            ElseIf [cdate] >= &H100 Then
                                ' Any earlier contract object, including one from the fifth-part
                                ' mask, is replaced.
                                progsetting.kontraktslösning = New cl_skapa.kontraktsolution
                                progsetting.kontraktslösning.namn = "Dokumera"
                                progsetting.kontraktslösning.mallpath = GetSetting("Dalrorio", "Kontrakt", "mallpath", "")
                                [cdate] = [cdate] - &H100
                            ElseIf [cdate] >= &H80 Then
                                progsetting.hartf = True
                                [cdate] = [cdate] - &H80
                            End If
                        End While
                        ' Returns once the flag remainder has been used up.
                        Return True
                    ElseIf [cdate] >= 23592 Then
                        ' Covers 23592 to 25557 with 2000 objects, with the same flag bits as the
                        ' tiers above.
                        [cdate] = [cdate] - 23592
                        progsetting.stegversion = 2
                        progsetting.brf = False
                        progsetting.SQL = False
                        ' Limit for this tier.
                        progsetting.maxobjekt = 2000
                        While [cdate] <> 0
                            If [cdate] >= &H1000 Then
                                progsetting.koppling_vismaadministration = True
                                [cdate] = [cdate] - &H1000
                            ElseIf [cdate] >= &H800 Then
                                progsetting.kontraktslösning = New cl_skapa.kontraktsolution
                                progsetting.kontraktslösning.namn = "Tellato"
                                progsetting.kontraktslösning.mallpath = GetSetting("Dalrorio", "Kontrakt", "mallpath", "")
                                [cdate] = [cdate] - &H800
                            ElseIf [cdate] >= &H400 Then
                                progsetting.SQL = True
                                [cdate] = [cdate] - &H400
                            ElseIf [cdate] >= &H200 Then
                                progsetting.brf = True
                                [cdate] = [cdate] - &H200
                            ElseIf [cdate] >= &H100 Then
                                ' Replaces any earlier contract object.
                                progsetting.kontraktslösning = New cl_skapa.kontraktsolution
                                progsetting.kontraktslösning.namn = "Dokumera"
                                progsetting.kontraktslösning.mallpath = GetSetting("Dalrorio", "Kontrakt", "mallpath", "")
                                [cdate] = [cdate] - &H100
                            ElseIf [cdate] >= &H80 Then
                                progsetting.hartf = True
                                [cdate] = [cdate] - &H80
                            End If
                        End While
                        ' Returns once the flag remainder has been used up.
                        Return True
                    ElseIf [cdate] >= 21626 Then
                        ' Covers 21626 to 23591 with 1000 objects. Unlike the neighbouring tiers,
                        ' this loop also understands &H40, &H20 and &H10, e.g. 21738 leaves 112 =
                        ' &H40 + &H20 + &H10.
                        [cdate] = [cdate] - 21626
                        progsetting.stegversion = 2
                        progsetting.brf = False
                        progsetting.SQL = False
                        ' Lowest object limit among the tiers numbered 21626 and above.
                        progsetting.maxobjekt = 1000
                        While [cdate] <> 0
                            If [cdate] >= &H1000 Then
                                progsetting.koppling_vismaadministration = True
                                [cdate] = [cdate] - &H1000
                            ElseIf [cdate] >= &H800 Then
                                progsetting.kontraktslösning = New cl_skapa.kontraktsolution
                                progsetting.kontraktslösning.namn = "Tellato"
                                progsetting.kontraktslösning.mallpath = GetSetting("Dalrorio", "Kontrakt", "mallpath", "")
                                [cdate] = [cdate] - &H800
                            ElseIf [cdate] >= &H400 Then
                                progsetting.SQL = True
                                [cdate] = [cdate] - &H400
                            ElseIf [cdate] >= &H200 Then
                                progsetting.brf = True
                                [cdate] = [cdate] - &H200
                            ElseIf [cdate] >= &H100 Then
                                progsetting.kontraktslösning = New cl_skapa.kontraktsolution
                                progsetting.kontraktslösning.namn = "Dokumera"
                                progsetting.kontraktslösning.mallpath = GetSetting("Dalrorio", "Kontrakt", "mallpath", "")
                                [cdate] = [cdate] - &H100
                            ElseIf [cdate] >= &H80 Then
                                progsetting.hartf = True
                                [cdate] = [cdate] - &H80
                            ElseIf [cdate] >= &H40 Then
                                ' Bit &H40 sets harautogiro, which only this tier and the plain
                                ' positive branch near the end recognise.
                                progsetting.harautogiro = True
                                [cdate] = [cdate] - &H40
                            ElseIf [cdate] >= &H20 Then
                                ' Bit &H20 sets harsamavisering.
                                progsetting.harsamavisering = True
                                [cdate] = [cdate] - &H20
                            ElseIf [cdate] >= &H10 Then
                                ' Bit &H10 sets harocr.
                                progsetting.harocr = True
                                [cdate] = [cdate] - &H10
                            End If
                        End While
                        ' Returns once the flag remainder has been used up.
                        Return True
                    ElseIf [cdate] >= 19660 Then
                        ' Covers 19660 to 21625. It is the only tier giving step version 3, with
                        ' 100000 objects. E.g. 20172 leaves &H200 for brf.
                        [cdate] = [cdate] - 19660
                        ' Every other nonzero tier uses step version 2 and the bottom two branches
                        ' use 1.
                        progsetting.stegversion = 3
                        progsetting.brf = False
                        ' Here maxobjekt is assigned before SQL, an order with no effect because
                        ' the flags are written only afterwards.
                        progsetting.maxobjekt = 100000
                        progsetting.SQL = False
                        ' Same flag set as the upper tiers, without the &H40 to &H10 bits.
                        While [cdate] <> 0
                            If [cdate] >= &H1000 Then
                                progsetting.koppling_vismaadministration = True
                                [cdate] = [cdate] - &H1000
                            ElseIf [cdate] >= &H800 Then
                                progsetting.kontraktslösning = New cl_skapa.kontraktsolution
                                progsetting.kontraktslösning.namn = "Tellato"
                                progsetting.kontraktslösning.mallpath = GetSetting("Dalrorio", "Kontrakt", "mallpath", "")
                                [cdate] = [cdate] - &H800
                            ElseIf [cdate] >= &H400 Then
                                progsetting.SQL = True
                                [cdate] = [cdate] - &H400
                            ElseIf [cdate] >= &H200 Then
                                progsetting.brf = True
                                [cdate] = [cdate] - &H200
                            ElseIf [cdate] >= &H100 Then
                                progsetting.kontraktslösning = New cl_skapa.kontraktsolution
                                progsetting.kontraktslösning.namn = "Dokumera"
                                progsetting.kontraktslösning.mallpath = GetSetting("Dalrorio", "Kontrakt", "mallpath", "")
                                [cdate] = [cdate] - &H100
                            ElseIf [cdate] >= &H80 Then
                                progsetting.hartf = True
                                [cdate] = [cdate] - &H80
                            End If
                        End While
                        ' Returns once the flag remainder has been used up.
                        Return True
                    ElseIf [cdate] >= 17694 Then
                        ' Covers 17694 to 19659 with 500 objects.
                        [cdate] = [cdate] - 17694
                        progsetting.stegversion = 2
                        progsetting.brf = False
                        progsetting.SQL = False
                        ' Limit for this tier.
                        progsetting.maxobjekt = 500
                        While [cdate] <> 0
                            If [cdate] >= &H1000 Then
                                progsetting.koppling_vismaadministration = True
                                [cdate] = [cdate] - &H1000
                            ElseIf [cdate] >= &H800 Then
                                progsetting.kontraktslösning = New cl_skapa.kontraktsolution
                                progsetting.kontraktslösning.namn = "Tellato"
                                progsetting.kontraktslösning.mallpath = GetSetting("Dalrorio", "Kontrakt", "mallpath", "")
                                [cdate] = [cdate] - &H800
                            ElseIf [cdate] >= &H400 Then
                                progsetting.SQL = True
                                [cdate] = [cdate] - &H400
                            ElseIf [cdate] >= &H200 Then
                                progsetting.brf = True
                                [cdate] = [cdate] - &H200
                            ElseIf [cdate] >= &H100 Then
                                progsetting.kontraktslösning = New cl_skapa.kontraktsolution
                                progsetting.kontraktslösning.namn = "Dokumera"
                                progsetting.kontraktslösning.mallpath = GetSetting("Dalrorio", "Kontrakt", "mallpath", "")
                                [cdate] = [cdate] - &H100
                            ElseIf [cdate] >= &H80 Then
                                ' Bit &H80 sets hartf.
                                progsetting.hartf = True
                                [cdate] = [cdate] - &H80
                            End If
                        End While
                        ' Returns once the flag remainder has been used up.
                        Return True
                    ElseIf [cdate] >= 15728 Then
                        ' Covers 15728 to 17693 with 450 objects. E.g. 16240 leaves &H200 and
                        ' turns brf on.
                        [cdate] = [cdate] - 15728
                        progsetting.stegversion = 2
                        progsetting.brf = False
                        ' Limit for this tier.
                        progsetting.maxobjekt = 450
                        progsetting.SQL = False
                        While [cdate] <> 0
                            If [cdate] >= &H1000 Then
                                progsetting.koppling_vismaadministration = True
                                [cdate] = [cdate] - &H1000
                            ElseIf [cdate] >= &H800 Then
                                progsetting.kontraktslösning = New cl_skapa.kontraktsolution
                                progsetting.kontraktslösning.namn = "Tellato"
                                progsetting.kontraktslösning.mallpath = GetSetting("Dalrorio", "Kontrakt", "mallpath", "")
                                [cdate] = [cdate] - &H800
                            ElseIf [cdate] >= &H400 Then
                                progsetting.SQL = True
                                [cdate] = [cdate] - &H400
                            ElseIf [cdate] >= &H200 Then
                                progsetting.brf = True
                                [cdate] = [cdate] - &H200
                            ElseIf [cdate] >= &H100 Then
                                progsetting.kontraktslösning = New cl_skapa.kontraktsolution
                                progsetting.kontraktslösning.namn = "Dokumera"
                                progsetting.kontraktslösning.mallpath = GetSetting("Dalrorio", "Kontrakt", "mallpath", "")
                                [cdate] = [cdate] - &H100
                            ElseIf [cdate] >= &H80 Then
                                progsetting.hartf = True
                                [cdate] = [cdate] - &H80
                            End If
                        End While
                        ' Returns once the flag remainder has been used up.
                        Return True
                    ElseIf [cdate] >= 13762 Then
                        ' Covers 13762 to 15727 with 400 objects.
                        [cdate] = [cdate] - 13762
                        progsetting.stegversion = 2
                        progsetting.brf = False
                        ' Limit for this tier.
                        progsetting.maxobjekt = 400
                        progsetting.SQL = False
                        While [cdate] <> 0
                            If [cdate] >= &H1000 Then
                                progsetting.koppling_vismaadministration = True
                                [cdate] = [cdate] - &H1000
                            ElseIf [cdate] >= &H800 Then
                                progsetting.kontraktslösning = New cl_skapa.kontraktsolution
                                progsetting.kontraktslösning.namn = "Tellato"
                                progsetting.kontraktslösning.mallpath = GetSetting("Dalrorio", "Kontrakt", "mallpath", "")
                                [cdate] = [cdate] - &H800
                            ElseIf [cdate] >= &H400 Then
                                progsetting.SQL = True
                                [cdate] = [cdate] - &H400
                            ElseIf [cdate] >= &H200 Then
                                progsetting.brf = True
                                [cdate] = [cdate] - &H200
                            ElseIf [cdate] >= &H100 Then
                                progsetting.kontraktslösning = New cl_skapa.kontraktsolution
                                progsetting.kontraktslösning.namn = "Dokumera"
                                progsetting.kontraktslösning.mallpath = GetSetting("Dalrorio", "Kontrakt", "mallpath", "")
                                [cdate] = [cdate] - &H100
                            ElseIf [cdate] >= &H80 Then
                                progsetting.hartf = True
                                [cdate] = [cdate] - &H80
                            End If
                        End While
                        ' Returns once the flag remainder has been used up.
                        Return True
                    ElseIf [cdate] >= 11796 Then
                        ' Covers 11796 to 13761 with 350 objects. E.g. 12948 leaves 1152, setting
                        ' SQL and hartf.
                        [cdate] = [cdate] - 11796
                        progsetting.stegversion = 2
                        progsetting.brf = False
                        ' Limit for this tier.
                        progsetting.maxobjekt = 350
                        progsetting.SQL = False
                        While [cdate] <> 0
                            If [cdate] >= &H1000 Then
                                progsetting.koppling_vismaadministration = True
                                [cdate] = [cdate] - &H1000
                            ElseIf [cdate] >= &H800 Then
                                progsetting.kontraktslösning = New cl_skapa.kontraktsolution
                                progsetting.kontraktslösning.namn = "Tellato"
                                progsetting.kontraktslösning.mallpath = GetSetting("Dalrorio", "Kontrakt", "mallpath", "")
                                [cdate] = [cdate] - &H800
                            ElseIf [cdate] >= &H400 Then
                                progsetting.SQL = True
                                [cdate] = [cdate] - &H400
                            ElseIf [cdate] >= &H200 Then
                                progsetting.brf = True
                                [cdate] = [cdate] - &H200
                            ElseIf [cdate] >= &H100 Then
                                progsetting.kontraktslösning = New cl_skapa.kontraktsolution
                                progsetting.kontraktslösning.namn = "Dokumera"
                                progsetting.kontraktslösning.mallpath = GetSetting("Dalrorio", "Kontrakt", "mallpath", "")
                                [cdate] = [cdate] - &H100
                            ElseIf [cdate] >= &H80 Then
                                progsetting.hartf = True
                                [cdate] = [cdate] - &H80
                            End If
                        End While
                        ' Returns once the flag remainder has been used up.
                        Return True
                    ElseIf [cdate] >= 9830 Then
                        ' Covers 9830 to 11795 with 250 objects.
                        [cdate] = [cdate] - 9830
                        progsetting.stegversion = 2
                        progsetting.brf = False
                        ' Limit for this tier.
                        progsetting.maxobjekt = 250
                        progsetting.SQL = False
                        While [cdate] <> 0
                            If [cdate] >= &H1000 Then
                                progsetting.koppling_vismaadministration = True
                                [cdate] = [cdate] - &H1000
                            ElseIf [cdate] >= &H800 Then
                                progsetting.kontraktslösning = New cl_skapa.kontraktsolution
                                progsetting.kontraktslösning.namn = "Tellato"
                                progsetting.kontraktslösning.mallpath = GetSetting("Dalrorio", "Kontrakt", "mallpath", "")
                                [cdate] = [cdate] - &H800
                            ElseIf [cdate] >= &H400 Then
                                progsetting.SQL = True
                                [cdate] = [cdate] - &H400
                            ElseIf [cdate] >= &H200 Then
                                progsetting.brf = True
                                [cdate] = [cdate] - &H200
                            ElseIf [cdate] >= &H100 Then
                                progsetting.kontraktslösning = New cl_skapa.kontraktsolution
                                progsetting.kontraktslösning.namn = "Dokumera"
                                progsetting.kontraktslösning.mallpath = GetSetting("Dalrorio", "Kontrakt", "mallpath", "")
                                [cdate] = [cdate] - &H100
                            ElseIf [cdate] >= &H80 Then
                                progsetting.hartf = True
                                [cdate] = [cdate] - &H80
                            End If
                        End While
                        ' Returns once the flag remainder has been used up.
                        Return True
                    ElseIf [cdate] >= 7864 Then
                        ' Covers 7864 to 9829 with 200 objects.
                        [cdate] = [cdate] - 7864
                        progsetting.stegversion = 2
                        progsetting.brf = False
                        ' Limit for this tier.
                        progsetting.maxobjekt = 200
                        progsetting.SQL = False
                        While [cdate] <> 0
                            If [cdate] >= &H1000 Then
                                progsetting.koppling_vismaadministration = True
                                [cdate] = [cdate] - &H1000
                            ElseIf [cdate] >= &H800 Then
                                progsetting.kontraktslösning = New cl_skapa.kontraktsolution
                                progsetting.kontraktslösning.namn = "Tellato"
                                progsetting.kontraktslösning.mallpath = GetSetting("Dalrorio", "Kontrakt", "mallpath", "")
                                [cdate] = [cdate] - &H800
                            ElseIf [cdate] >= &H400 Then
                                progsetting.SQL = True
                                [cdate] = [cdate] - &H400
                            ElseIf [cdate] >= &H200 Then
                                progsetting.brf = True
                                [cdate] = [cdate] - &H200
                            ElseIf [cdate] >= &H100 Then
                                progsetting.kontraktslösning = New cl_skapa.kontraktsolution
                                progsetting.kontraktslösning.namn = "Dokumera"
                                progsetting.kontraktslösning.mallpath = GetSetting("Dalrorio", "Kontrakt", "mallpath", "")
                                [cdate] = [cdate] - &H100
                            ElseIf [cdate] >= &H80 Then
                                progsetting.hartf = True
                                [cdate] = [cdate] - &H80
                            End If
                        End While
                        ' Returns once the flag remainder has been used up.
                        Return True
                    ElseIf [cdate] >= 5898 Then
                        ' Covers 5898 to 7863. It keeps step version 2 but, unlike its neighbours,
                        ' allows 100000 objects.
                        [cdate] = [cdate] - 5898
                        progsetting.stegversion = 2
                        progsetting.brf = False
                        ' Same limit as the step version 3 tier and the bottom two branches.
                        progsetting.maxobjekt = 100000
                        progsetting.SQL = False
                        While [cdate] <> 0
                            If [cdate] >= &H1000 Then
                                progsetting.koppling_vismaadministration = True
                                [cdate] = [cdate] - &H1000
                            ElseIf [cdate] >= &H800 Then
                                progsetting.kontraktslösning = New cl_skapa.kontraktsolution
                                progsetting.kontraktslösning.namn = "Tellato"
                                progsetting.kontraktslösning.mallpath = GetSetting("Dalrorio", "Kontrakt", "mallpath", "")
                                [cdate] = [cdate] - &H800
                            ElseIf [cdate] >= &H400 Then
                                progsetting.SQL = True
                                [cdate] = [cdate] - &H400
                            ElseIf [cdate] >= &H200 Then
                                progsetting.brf = True
                                [cdate] = [cdate] - &H200
                            ElseIf [cdate] >= &H100 Then
                                progsetting.kontraktslösning = New cl_skapa.kontraktsolution
                                progsetting.kontraktslösning.namn = "Dokumera"
                                progsetting.kontraktslösning.mallpath = GetSetting("Dalrorio", "Kontrakt", "mallpath", "")
                                [cdate] = [cdate] - &H100
                            ElseIf [cdate] >= &H80 Then
                                progsetting.hartf = True
                                [cdate] = [cdate] - &H80
                            End If
                        End While
                        ' Returns once the flag remainder has been used up.
                        Return True
                    ElseIf [cdate] >= 3932 Then
                        ' Covers 3932 to 5897 with 150 objects.
                        [cdate] = [cdate] - 3932
                        progsetting.stegversion = 2
                        progsetting.brf = False
                        ' Limit for this tier.
                        progsetting.maxobjekt = 150
                        progsetting.SQL = False
                        While [cdate] <> 0
                            If [cdate] >= &H1000 Then
                                progsetting.koppling_vismaadministration = True
                                [cdate] = [cdate] - &H1000
                            ElseIf [cdate] >= &H800 Then
                                progsetting.kontraktslösning = New cl_skapa.kontraktsolution
                                progsetting.kontraktslösning.namn = "Tellato"
                                progsetting.kontraktslösning.mallpath = GetSetting("Dalrorio", "Kontrakt", "mallpath", "")
                                [cdate] = [cdate] - &H800
                            ElseIf [cdate] >= &H400 Then
                                progsetting.SQL = True
                                [cdate] = [cdate] - &H400
                            ElseIf [cdate] >= &H200 Then
                                progsetting.brf = True
                                [cdate] = [cdate] - &H200
                            ElseIf [cdate] >= &H100 Then
                                progsetting.kontraktslösning = New cl_skapa.kontraktsolution
                                progsetting.kontraktslösning.namn = "Dokumera"
                                progsetting.kontraktslösning.mallpath = GetSetting("Dalrorio", "Kontrakt", "mallpath", "")
                                [cdate] = [cdate] - &H100
                            ElseIf [cdate] >= &H80 Then
                                progsetting.hartf = True
                                [cdate] = [cdate] - &H80
                            End If
                        End While
                        ' Returns once the flag remainder has been used up.
                        Return True
                    ElseIf [cdate] >= 1966 Then
                        'Okända storlek, psuedostorlek 300
                        [cdate] = [cdate] - 1966
                        ' Covers 1966 to 3931, so the remainder after the subtraction is 0 to
                        ' 1965.
                        progsetting.stegversion = 2
                        progsetting.brf = False
                        ' The value named in the comment above this tier.
                        progsetting.maxobjekt = 300
                        progsetting.SQL = False
                        While [cdate] <> 0
                            If [cdate] >= &H1000 Then
                                progsetting.koppling_vismaadministration = True
                                [cdate] = [cdate] - &H1000
                            ElseIf [cdate] >= &H800 Then
                                progsetting.kontraktslösning = New cl_skapa.kontraktsolution
                                progsetting.kontraktslösning.namn = "Tellato"
                                progsetting.kontraktslösning.mallpath = GetSetting("Dalrorio", "Kontrakt", "mallpath", "")
                                [cdate] = [cdate] - &H800
                            ElseIf [cdate] >= &H400 Then
                                progsetting.SQL = True
                                [cdate] = [cdate] - &H400
                            ElseIf [cdate] >= &H200 Then
                                progsetting.brf = True
                                [cdate] = [cdate] - &H200
                            ElseIf [cdate] >= &H100 Then
                                progsetting.kontraktslösning = New cl_skapa.kontraktsolution
                                progsetting.kontraktslösning.namn = "Dokumera"
                                progsetting.kontraktslösning.mallpath = GetSetting("Dalrorio", "Kontrakt", "mallpath", "")
                                [cdate] = [cdate] - &H100
                            ElseIf [cdate] >= &H80 Then
                                progsetting.hartf = True
                                [cdate] = [cdate] - &H80
                            End If
                        End While
                        ' Returns once the flag remainder has been used up.
                        Return True
                    ElseIf [cdate] > 0 Then
                        'Kommunal
                        progsetting.stegversion = 1
                        ' From 1 to 1965 nothing is subtracted, so cdate itself is the flag set,
                        ' and only &H400 or smaller can fit. E.g. 1200 = &H400 + &H80 + &H20 +
                        ' &H10 sets SQL, hartf, samavisering and ocr under step version 1.
                        progsetting.brf = False
                        ' The same large limit as the step version 3 tier.
                        progsetting.maxobjekt = 100000
                        progsetting.SQL = False
                        ' Like the 21626 tier, this loop also handles &H40, &H20 and &H10.
                        While [cdate] <> 0
                            If [cdate] >= &H1000 Then
                                progsetting.koppling_vismaadministration = True
                                [cdate] = [cdate] - &H1000
                            ElseIf [cdate] >= &H800 Then
                                progsetting.kontraktslösning = New cl_skapa.kontraktsolution
                                progsetting.kontraktslösning.namn = "Tellato"
                                progsetting.kontraktslösning.mallpath = GetSetting("Dalrorio", "Kontrakt", "mallpath", "")
                                [cdate] = [cdate] - &H800
                            ElseIf [cdate] >= &H400 Then
                                progsetting.SQL = True
                                [cdate] = [cdate] - &H400
                            ElseIf [cdate] >= &H200 Then
                                progsetting.brf = True
                                [cdate] = [cdate] - &H200
                            ElseIf [cdate] >= &H100 Then
                                progsetting.kontraktslösning = New cl_skapa.kontraktsolution
                                progsetting.kontraktslösning.namn = "Dokumera"
                                progsetting.kontraktslösning.mallpath = GetSetting("Dalrorio", "Kontrakt", "mallpath", "")
                                [cdate] = [cdate] - &H100
                            ElseIf [cdate] >= &H80 Then
                                progsetting.hartf = True
                                [cdate] = [cdate] - &H80
                            ElseIf [cdate] >= &H40 Then
                                ' Bit &H40 sets harautogiro.
                                progsetting.harautogiro = True
                                [cdate] = [cdate] - &H40
                            ElseIf [cdate] >= &H20 Then
                                ' Bit &H20 sets harsamavisering.
                                progsetting.harsamavisering = True
                                [cdate] = [cdate] - &H20
                            ElseIf [cdate] >= &H10 Then
                                ' Bit &H10 sets harocr.
                                progsetting.harocr = True
                                [cdate] = [cdate] - &H10
                            End If
                        End While
                        ' Returns once the flag remainder has been used up.
                        Return True
                    ElseIf [cdate] = 0 Then
                        'Standard
                        progsetting.stegversion = 1
                        ' Only step version, object limit and SQL are set here. brf keeps the
                        ' value of the new progsettings, and no flag loop runs.
                        progsetting.maxobjekt = 100000
                        progsetting.SQL = False
                        ' A zero remainder still counts as a valid license.
                        Return True
                    End If
                Else
                    ' Reached when the key does not have exactly four parts after the optional
                    ' fifth one is removed.
                    i = ListView1.Items.Insert(0, Now.ToShortDateString & " " & Now.ToShortTimeString)
                    i.SubItems.Add("Produktid stämmer inte med Namn och företag.")
                    ' The message is the same as for a bad date, so the log does not show which
                    ' test failed.
                    Return False
                End If
            Catch ex As Exception
                ' Conversion and substring errors anywhere in the decoding end here, with the same
                ' message as the other failures.
                i = ListView1.Items.Insert(0, Now.ToShortDateString & " " & Now.ToShortTimeString)
                i.SubItems.Add("Produktid stämmer inte med Namn och företag.")
                ' Any flags already written into progsetting before the exception stay there, even
                ' though the check fails.
                Return False
            End Try
        End If
    End Function

End Class
