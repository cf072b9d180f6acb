' Checks the licence string lic against the trimmed name in comp and, when they agree, rebuilds
' progsetting with the features and limits the licence encodes. A checksum of comp's character
' codes is subtracted from every numeric part, so the same licence decodes to different numbers
' under a different name. An optional fifth dash segment is read as a sum of feature flags and
' then cut off lic. After that, the third segment yields the user count and a date check, and the
' fourth yields a tier (object limit and step version) plus more flags. The function rewrites lic
' and progsetting as shared state, and it reports a bad licence with a message box and False.
Imports ADODB
Imports System.Object
Imports System.Math
Imports System.Char

Partial Public Class Form1
    Inherits System.Windows.Forms.Form


#Region "Kontrollera"
    ''' <summary>
    ''' Returns True once a tier has been decoded. Returns False after the error message when a
    ''' number cannot be parsed, the segment count is wrong or the date check fails. Also returns
    ''' False, with no message, when lic lacks the "99-" prefix or the fourth-segment remainder is
    ''' negative, because those paths reach End Function without a Return.
    ''' </summary>
    Public Function Kontrollera() As Boolean
        Dim kontrolltal As Long
        Dim i As Integer
        Dim produkttal As Long
        ' enm holds the third segment's number and ens the fourth's, each with its last character
        ' dropped. enm is reduced to a user count and a date; ens is reduced to a tier and flags.
        Dim enm As Long
        Dim delimit As String = vbNewLine
        Dim ens As Long
        Dim newUser As ListViewItem


        ' Logs a timestamped row at the top of ListView2 and refreshes the control so the row is
        ' painted before the check runs.
        newUser = ListView2.Items.Insert(0, Now.ToShortDateString & " " & Now.ToShortTimeString)
        newUser.SubItems.Add("Kontrollerar licens")
        ListView2.Refresh()

        ' The checksum is the sum of the character codes of the trimmed comp, and it is subtracted
        ' from every encoded number below. Example: comp "AB" gives 65 + 66 = 131.
        For i = 0 To comp.Trim.Length() - 1
            kontrolltal = kontrolltal + (Asc(comp.Trim.Substring(i, 1)))
        Next
        ' Only the paths that show the error message set the cursor back to Default in this
        ' function.
        Me.Cursor = Cursors.WaitCursor

        ' A fresh settings object per call, so flags decoded on an earlier call never carry over.
        ' Within a call, flags are only set, except that every tier branch resets brf and SQL
        ' before its own flag loop.
        progsetting = New cl_skapa.progsettings
        ' Only licences beginning "99-" are decoded. Any other lic skips the whole block, and the
        ' function returns False without a message.
        If lic.Substring(0, 3) = "99-" Then


            ' A failed string-to-number conversion or an out-of-range Substring in this block
            ' lands in the Catch at the end. That Catch shows the same error as a wrong segment
            ' count.
            Try
                ' Segment 0 is the "99" prefix. The code below reads segments 2 and 3 and, when
                ' present, segment 4.
                Dim uppdelad() As String = lic.Split("-")
                Dim restlic As String = ""
                Dim tmplic As Long = 0
                If uppdelad.Length = 5 Then
                    ' Implicit conversion of the segment text to Long. Text that is not a whole
                    ' number throws into the outer Catch.
                    tmplic = uppdelad(4)
                    tmplic -= kontrolltal
                    ' The loop descends greedily over powers of two from 262144 down to 8, peeling
                    ' off one flag per pass. For values below 524288 this reads the binary
                    ' expansion from the top bit. Example: a fifth segment equal to kontrolltal +
                    ' 4360 leaves 4096 + 256 + 8, which sets the 4096 flag, hgportal and
                    ' harförvaltarportal.
                    Do Until tmplic = 0
                        ' Bits 262144 through 8192 are consumed without setting anything. A value
                        ' of 524288 or more has 262144 removed once per pass until it drops below
                        ' that.
                        If tmplic >= 262144 Then
                            tmplic -= 262144
                        ElseIf tmplic >= 131072 Then
                            tmplic -= 131072
                        ElseIf tmplic >= 65536 Then
                            tmplic -= 65536
                        ElseIf tmplic >= 32768 Then
                            tmplic -= 32768
                        ElseIf tmplic >= 16384 Then
                            tmplic -= 16384
                        ElseIf tmplic >= 8192 Then
                            tmplic -= 8192
                        ElseIf tmplic >= 4096 Then
                            ' The same 4096 value in the fourth-segment tiers sets this flag too,
                            ' so either place can turn it on.
                            progsetting.koppling_vismaadministration = True
                            tmplic -= 4096
                        ElseIf tmplic >= 2048 Then
                            ' Creates the contract solution only if none exists, then overwrites
                            ' its name. Because 2048 is handled before 32, the 32 bit's text is
                            ' later appended after this one.
                            If progsetting.kontraktslösning Is Nothing Then progsetting.kontraktslösning = New cl_skapa.kontraktsolution
                            progsetting.kontraktslösning.namn = "/Fastighetsägarna"
                            tmplic -= 2048
                        ElseIf tmplic >= 1024 Then
                            progsetting.intresseportal = True
                            tmplic -= 1024
                        ElseIf tmplic >= 512 Then
                            ' The 512 bit sets both harwebfelanmälan and webfelanmälan.
                            progsetting.harwebfelanmälan = True
                            progsetting.webfelanmälan = True
                            tmplic -= 512
                        ElseIf tmplic >= 256 Then
                            progsetting.hgportal = True
                            tmplic -= 256
                        ElseIf tmplic >= 128 Then
                            progsetting.loggfunktion = True
                            tmplic -= 128
                        ElseIf tmplic >= 64 Then
                            progsetting.koppling_vismabusiness = True
                            tmplic -= 64
                        ElseIf tmplic >= 32 Then
                            If progsetting.kontraktslösning Is Nothing Then progsetting.kontraktslösning = New cl_skapa.kontraktsolution
                            ' Appends rather than replaces. On its own, this bit gives a name that
                            ' starts with the slash.
                            progsetting.kontraktslösning.namn = progsetting.kontraktslösning.namn & "/Tellato"
                            tmplic -= 32
                        ElseIf tmplic >= 16 Then
                            progsetting.harmobilaenheter = True
                            tmplic -= 16
                        ElseIf tmplic >= 8 Then
                            ' The 8 bit ends the loop at once, so bits 4, 2 and 1 are never read.
                            ' The Else catches any remainder below 8, including a negative one
                            ' when the segment is smaller than kontrolltal.
                            progsetting.harförvaltarportal = True
                            tmplic = 0
                            Exit Do
                        Else
                            tmplic = 0
                            Exit Do
                        End If
                    Loop
                    ' Cuts the fifth segment and its dash off the shared lic: "99-A-123X-456Y-789"
                    ' becomes "99-A-123X-456Y". The re-split lets the four-segment branch below
                    ' run on the shortened key. A later call then sees no fifth segment and
                    ' decodes none of these flags.
                    lic = lic.Substring(0, lic.Length - uppdelad(4).Length - 1)
                    uppdelad = lic.Split("-")
                End If

                ' Exactly four segments are needed here. Segments 2 and 3 each end in one extra
                ' character that is dropped before conversion to Long, so "123X" yields 123.
                If uppdelad.Length = 4 Then
                    'Brf-versioner
                    'Hyresgästversioner
                    ens = uppdelad(3).Substring(0, uppdelad(3).Length - 1)
                    enm = uppdelad(2).Substring(0, uppdelad(2).Length - 1)
                    ' The fourth number must contain the third number, the checksum and 1966 on
                    ' top of a tier base and flags. What is left selects the branch below.
                    ens = ens - enm - kontrolltal - 1966

                    ' Removing the checksum and 19661966 leaves a value whose count of further
                    ' 19661966 steps is the user count and whose rest must read as yyyyMMdd.
                    enm = enm - kontrolltal - 19661966
                    Dim anvandare As Integer = 1
                    ' Each extra 19661966 step adds one user. A remainder of R + 19661966, with R
                    ' below 25000000, gives anvandare 2 and leaves R. A negative enm skips the
                    ' loop and later fails the date check.
                    Do Until enm < 25000000
                        enm = enm - 19661966
                        anvandare = anvandare + 1
                    Loop
                    ' The user count is stored before the date check, so it is already set if that
                    ' check fails.
                    progsetting.antalanvändare = anvandare
                    Dim s As String = enm.ToString
                    ' Inserts dashes after digits 4 and 6 to form yyyy-MM-dd. A value with fewer
                    ' than eight digits makes Substring throw, and the outer Catch turns that into
                    ' the error message.
                    s = s.ToString.Substring(0, 4) & "-" & s.ToString.Substring(4, 2) & "-" & s.ToString.Substring(6, 2)
                    Try
                        ' The implicit String-to-Date conversion only checks that the text is a
                        ' valid date under the current culture. dt is not read afterwards.
                        Dim dt As DateTime = s
                    Catch ex As Exception
                        Me.Cursor = Cursors.Default
                        MsgBox("Produktid stämmer inte med Namn och företag." & delimit & delimit & _
                                "Kontrollera att Ni angivit korrekta uppgifter.", MsgBoxStyle.Critical, "Fel produktid")
                        Return False
                    End Try


                    ' Tier bases run down in steps of 1966 from 39320 to 1966. The first base not
                    ' above ens wins and returns True, so a remainder larger than 1965 is read
                    ' against a higher tier. Example: ens 6062 matches the 5898 tier and leaves
                    ' 164, which sets hartf and drops the final 36.
                    If ens >= 39320 Then

                        'Kolla HKPCN om inte condo-version(äldre)
                        ens -= 39320
                        ' Each tier first fixes stegversion and maxobjekt and clears brf and SQL,
                        ' so only its flag loop can turn brf and SQL back on. This tier allows
                        ' 10000 objects.
                        progsetting.stegversion = 2
                        progsetting.brf = False
                        progsetting.SQL = False
                        progsetting.maxobjekt = 10000
                        ' The same flag steps recur in every tier: 4096 flag, 2048 contract
                        ' solution, 1024 SQL, 512 brf, 256 other contract solution, 128 hartf. Two
                        ' tiers also read 64, 32 and 16. Example: a remainder of 1664 = 1024 + 512
                        ' + 128 sets SQL, brf and hartf.
                        Do Until ens = 0
                            If ens >= 4096 Then
                                progsetting.koppling_vismaadministration = True
                                ens -= 4096
                            ElseIf ens >= 2048 Then
                                ' Replaces any contract solution, including one created from the
                                ' fifth segment, so that segment's name text is lost. Since 2048
                                ' is taken before 256, a remainder holding both ends up with the
                                ' 256 solution.
                                progsetting.kontraktslösning = New cl_skapa.kontraktsolution
                                progsetting.kontraktslösning.namn = "Tellato"
                                ' The template path comes from the Dalrorio/Kontrakt/mallpath
                                ' setting and is empty when the setting is unset.
                                progsetting.kontraktslösning.mallpath = GetSetting("Dalrorio", "Kontrakt", "mallpath", "")
                                ens -= 2048
                            ElseIf ens >= 1024 Then
                                ' Re-enables SQL after the reset at the start of the tier.
                                progsetting.SQL = True
                                ens -= 1024
                            ElseIf ens >= 512 Then
                                progsetting.brf = True
                                ens -= 512
                            ElseIf ens >= 256 Then
                                progsetting.kontraktslösning = New cl_skapa.kontraktsolution
                                progsetting.kontraktslösning.namn = "Dokumera"
                                progsetting.kontraktslösning.mallpath = GetSetting("Dalrorio", "Kontrakt", "mallpath", "")
                                ens -= 256
                            ElseIf ens >= 128 Then
                                progsetting.hartf = True
                                ens -= 128
                            Else
                                ' A remainder from 1 to 127 is left undecoded, and the tier still
                                ' returns True.
                                Exit Do
                            End If
                        Loop
                        ' Returning here keeps the lower tiers from being tested. Every tier ends
                        ' the same way.
                        Return True
                    End If

                    ' Base 37354 with a 9000-object limit. Example: ens 37354 + 2048 = 39402 lands
                    ' in the 39320 tier instead, leaving 82, which sets nothing.
                    If ens >= 37354 Then
                        ' Version 2
                        'Kolla HKPCN
                        ens -= 37354
                        progsetting.stegversion = 2
                        progsetting.brf = False
                        progsetting.SQL = False
                        progsetting.maxobjekt = 9000
                        Do Until ens = 0
                            If ens >= 4096 Then
                                progsetting.koppling_vismaadministration = True
                                ens -= 4096

                            ElseIf ens >= 2048 Then
                                progsetting.kontraktslösning = New cl_skapa.kontraktsolution
                                progsetting.kontraktslösning.namn = "Tellato"
                                progsetting.kontraktslösning.mallpath = GetSetting("Dalrorio", "Kontrakt", "mallpath", "")
                                ens -= 2048

                            ElseIf ens >= 1024 Then
                                progsetting.SQL = True
                                ens -= 1024
                            ElseIf ens >= 512 Then
                                progsetting.brf = True
                                ens -= 512
                            ElseIf ens >= 256 Then
                                progsetting.kontraktslösning = New cl_skapa.kontraktsolution
                                progsetting.kontraktslösning.namn = "Dokumera"
                                progsetting.kontraktslösning.mallpath = GetSetting("Dalrorio", "Kontrakt", "mallpath", "")
                                ens -= 256

                            ElseIf ens >= 128 Then
                                progsetting.hartf = True
                                ens -= 128


                            Else
                                Exit Do
                            End If
                        Loop
                        Return True

                    End If
                    ' Base 35388 with an 8000-object limit. Example: ens 35388 + 128 = 35516 stays
                    ' below the next base and sets only hartf.
                    If ens >= 35388 Then
                        ' Version 2
                        'Kolla HKPCN
                        ens -= 35388
                        progsetting.stegversion = 2
                        progsetting.brf = False
                        progsetting.SQL = False
                        progsetting.maxobjekt = 8000
                        Do Until ens = 0
                            If ens >= 4096 Then
                                progsetting.koppling_vismaadministration = True
                                ens -= 4096

                            ElseIf ens >= 2048 Then
                                progsetting.kontraktslösning = New cl_skapa.kontraktsolution
                                progsetting.kontraktslösning.namn = "Tellato"
                                progsetting.kontraktslösning.mallpath = GetSetting("Dalrorio", "Kontrakt", "mallpath", "")
                                ens -= 2048

                            ElseIf ens >= 1024 Then
                                progsetting.SQL = True
                                ens -= 1024
                            ElseIf ens >= 512 Then
                                progsetting.brf = True
                                ens -= 512
                            ElseIf ens >= 256 Then
                                progsetting.kontraktslösning = New cl_skapa.kontraktsolution
                                progsetting.kontraktslösning.namn = "Dokumera"
                                progsetting.kontraktslösning.mallpath = GetSetting("Dalrorio", "Kontrakt", "mallpath", "")
                                ens -= 256

                            ElseIf ens >= 128 Then
                                progsetting.hartf = True
                                ens -= 128


                            Else
                                Exit Do
                            End If
                        Loop
                        Return True

                    End If
                    ' Base 33422 with a 7000-object limit. Example: ens 33422 + 1024 = 34446 sets
                    ' SQL and leaves brf cleared.
                    If ens >= 33422 Then
                        ' Version 2
                        'Kolla HKPCN
                        ens -= 33422
                        progsetting.stegversion = 2
                        progsetting.brf = False
                        progsetting.SQL = False
                        progsetting.maxobjekt = 7000
                        Do Until ens = 0
                            If ens >= 4096 Then
                                progsetting.koppling_vismaadministration = True
                                ens -= 4096

                            ElseIf ens >= 2048 Then
                                progsetting.kontraktslösning = New cl_skapa.kontraktsolution
                                progsetting.kontraktslösning.namn = "Tellato"
                                progsetting.kontraktslösning.mallpath = GetSetting("Dalrorio", "Kontrakt", "mallpath", "")

                                ens -= 2048

                            ElseIf ens >= 1024 Then
                                progsetting.SQL = True
                                ens -= 1024
                            ElseIf ens >= 512 Then
                                progsetting.brf = True
                                ens -= 512
                            ElseIf ens >= 256 Then
                                progsetting.kontraktslösning = New cl_skapa.kontraktsolution
                                progsetting.kontraktslösning.namn = "Dokumera"
                                progsetting.kontraktslösning.mallpath = GetSetting("Dalrorio", "Kontrakt", "mallpath", "")
                                ens -= 256

                            ElseIf ens >= 128 Then
                                progsetting.hartf = True
                                ens -= 128


                            Else
                                Exit Do
                            End If
                        Loop
                        Return True

                    End If
                    ' Base 31456 with a 6000-object limit. Example: ens 31456 + 512 = 31968 sets
                    ' brf only.
                    If ens >= 31456 Then
                        ' Version 2
                        'Kolla HKPCN
                        ens -= 31456
                        progsetting.stegversion = 2
                        progsetting.brf = False
                        progsetting.SQL = False
                        progsetting.maxobjekt = 6000
                        Do Until ens = 0
                            If ens >= 4096 Then
                                progsetting.koppling_vismaadministration = True
                                ens -= 4096

                            ElseIf ens >= 2048 Then
                                progsetting.kontraktslösning = New cl_skapa.kontraktsolution
                                progsetting.kontraktslösning.namn = "Tellato"
                                progsetting.kontraktslösning.mallpath = GetSetting("Dalrorio", "Kontrakt", "mallpath", "")
                                ens -= 2048

                            ElseIf ens >= 1024 Then
                                progsetting.SQL = True
                                ens -= 1024
                            ElseIf ens >= 512 Then
                                progsetting.brf = True
                                ens -= 512
                            ElseIf ens >= 256 Then
                                progsetting.kontraktslösning = New cl_skapa.kontraktsolution
                                progsetting.kontraktslösning.namn = "Dokumera"
                                progsetting.kontraktslösning.mallpath = GetSetting("Dalrorio", "Kontrakt", "mallpath", "")
                                ens -= 256

                            ElseIf ens >= 128 Then
                                progsetting.hartf = True
                                ens -= 128


                            Else
                                Exit Do
                            End If
                        Loop
                        Return True

                    End If
                    ' Base 29490 with a 5000-object limit. Example: ens 29490 + 256 = 29746
                    ' creates the 256 contract solution with the mallpath setting.
                    If ens >= 29490 Then
                        ' Version 2
                        'Kolla HKPCN
                        ens -= 29490
                        progsetting.stegversion = 2
                        progsetting.brf = False
                        progsetting.SQL = False
                        progsetting.maxobjekt = 5000
                        Do Until ens = 0
                            If ens >= 4096 Then
                                progsetting.koppling_vismaadministration = True
                                ens -= 4096

                            ElseIf ens >= 2048 Then
                                progsetting.kontraktslösning = New cl_skapa.kontraktsolution
                                progsetting.kontraktslösning.namn = "Tellato"
                                progsetting.kontraktslösning.mallpath = GetSetting("Dalrorio", "Kontrakt", "mallpath", "")
                                ens -= 2048

                            ElseIf ens >= 1024 Then
                                progsetting.SQL = True
                                ens -= 1024
                            ElseIf ens >= 512 Then
                                progsetting.brf = True
                                ens -= 512
                            ElseIf ens >= 256 Then
                                progsetting.kontraktslösning = New cl_skapa.kontraktsolution
                                progsetting.kontraktslösning.namn = "Dokumera"
                                progsetting.kontraktslösning.mallpath = GetSetting("Dalrorio", "Kontrakt", "mallpath", "")
                                ens -= 256

                            ElseIf ens >= 128 Then
                                progsetting.hartf = True
                                ens -= 128


                            Else
                                Exit Do
                            End If
                        Loop
                        Return True

                    End If
                    ' Base 27524 with a 4000-object limit. Example: ens 27524 + 1664 = 29188 stays
                    ' below 29490 and sets SQL, brf and hartf.
                    If ens >= 27524 Then
                        ' Version 2
                        'Kolla HKPCN
                        ens -= 27524
                        progsetting.stegversion = 2
                        progsetting.brf = False
                        progsetting.SQL = False
                        progsetting.maxobjekt = 4000
                        Do Until ens = 0
                            If ens >= 4096 Then
                                progsetting.koppling_vismaadministration = True
                                ens -= 4096

                            ElseIf ens >= 2048 Then
                                progsetting.kontraktslösning = New cl_skapa.kontraktsolution
                                progsetting.kontraktslösning.namn = "Tellato"
                                progsetting.kontraktslösning.mallpath = GetSetting("Dalrorio", "Kontrakt", "mallpath", "")
                                ens -= 2048

                            ElseIf ens >= 1024 Then
                                progsetting.SQL = True
                                ens -= 1024
                            ElseIf ens >= 512 Then
                                progsetting.brf = True
                                ens -= 512
                            ElseIf ens >= 256 Then
                                progsetting.kontraktslösning = New cl_skapa.kontraktsolution
                                progsetting.kontraktslösning.namn = "Dokumera"
                                progsetting.kontraktslösning.mallpath = GetSetting("Dalrorio", "Kontrakt", "mallpath", "")
                                ens -= 256

                            ElseIf ens >= 128 Then
                                progsetting.hartf = True
                                ens -= 128


                            Else
                                Exit Do
                            End If
                        Loop
                        Return True

                    End If
                    ' Base 25558. Example: ens 25558 + 2048 = 27606 reaches the 27524 tier above
                    ' instead, leaving 82 and setting nothing.
                    If ens >= 25558 Then
                        ' Version 2.1 3000 objekt
                        'Kolla HKPCN
                        ens -= 25558
                        progsetting.stegversion = 2
                        progsetting.brf = False
                        progsetting.SQL = False
                        progsetting.maxobjekt = 3000
                        Do Until ens = 0
                            If ens >= 4096 Then
                                progsetting.koppling_vismaadministration = True
                                ens -= 4096

                            ElseIf ens >= 2048 Then
                                progsetting.kontraktslösning = New cl_skapa.kontraktsolution
                                progsetting.kontraktslösning.namn = "Tellato"
                                progsetting.kontraktslösning.mallpath = GetSetting("Dalrorio", "Kontrakt", "mallpath", "")
                                ens -= 2048

                            ElseIf ens >= 1024 Then
                                progsetting.SQL = True
                                ens -= 1024
                            ElseIf ens >= 512 Then
                                progsetting.brf = True
                                ens -= 512
                            ElseIf ens >= 256 Then
                                progsetting.kontraktslösning = New cl_skapa.kontraktsolution
                                progsetting.kontraktslösning.namn = "Dokumera"
                                progsetting.kontraktslösning.mallpath = GetSetting("Dalrorio", "Kontrakt", "mallpath", "")
                                ens -= 256

                            ElseIf ens >= 128 Then
                                progsetting.hartf = True
                                ens -= 128


                            Else
                                Exit Do
                            End If
                        Loop
                        Return True

                    End If

                    ' Base 23592 with a 2000-object limit. Example: ens 23592 + 384 = 23976 sets
                    ' the 256 contract solution and hartf.
                    If ens >= 23592 Then
                        'Version 2
                        'Kolla HKPCN
                        ens -= 23592
                        progsetting.stegversion = 2
                        progsetting.brf = False
                        progsetting.SQL = False
                        progsetting.maxobjekt = 2000
                        Do Until ens = 0
                            If ens >= 4096 Then
                                progsetting.koppling_vismaadministration = True
                                ens -= 4096

                            ElseIf ens >= 2048 Then
                                progsetting.kontraktslösning = New cl_skapa.kontraktsolution
                                progsetting.kontraktslösning.namn = "Tellato"
                                progsetting.kontraktslösning.mallpath = GetSetting("Dalrorio", "Kontrakt", "mallpath", "")
                                ens -= 2048

                            ElseIf ens >= 1024 Then
                                progsetting.SQL = True
                                ens -= 1024
                            ElseIf ens >= 512 Then
                                progsetting.brf = True
                                ens -= 512
                            ElseIf ens >= 256 Then
                                progsetting.kontraktslösning = New cl_skapa.kontraktsolution
                                progsetting.kontraktslösning.namn = "Dokumera"
                                progsetting.kontraktslösning.mallpath = GetSetting("Dalrorio", "Kontrakt", "mallpath", "")
                                ens -= 256

                            ElseIf ens >= 128 Then
                                progsetting.hartf = True
                                ens -= 128


                            Else
                                Exit Do
                            End If
                        Loop
                        Return True

                    End If

                    ' Base 21626 with a 1000-object limit. Unlike the tiers above, its loop also
                    ' reads 64 harautogiro, 32 harsamavisering and 16 harocr. Example: ens 21626 +
                    ' 80 sets harautogiro and harocr.
                    If ens >= 21626 Then
                        ' Version 1-liknande

                        'Kolla HKPCN
                        ens -= 21626
                        progsetting.stegversion = 2
                        progsetting.brf = False
                        progsetting.SQL = False
                        progsetting.maxobjekt = 1000
                        Do Until ens = 0
                            If ens >= 4096 Then
                                progsetting.koppling_vismaadministration = True
                                ens -= 4096

                            ElseIf ens >= 2048 Then
                                progsetting.kontraktslösning = New cl_skapa.kontraktsolution
                                progsetting.kontraktslösning.namn = "Tellato"
                                progsetting.kontraktslösning.mallpath = GetSetting("Dalrorio", "Kontrakt", "mallpath", "")
                                ens -= 2048

                            ElseIf ens >= 1024 Then
                                progsetting.SQL = True
                                ens -= 1024
                            ElseIf ens >= 512 Then
                                progsetting.brf = True
                                ens -= 512
                            ElseIf ens >= 256 Then
                                progsetting.kontraktslösning = New cl_skapa.kontraktsolution
                                progsetting.kontraktslösning.namn = "Dokumera"
                                progsetting.kontraktslösning.mallpath = GetSetting("Dalrorio", "Kontrakt", "mallpath", "")
                                ens -= 256

                            ElseIf ens >= 128 Then
                                progsetting.hartf = True
                                ens -= 128


                            ElseIf ens >= 64 Then
                                progsetting.harautogiro = True
                                ens -= 64
                            ElseIf ens >= 32 Then
                                progsetting.harsamavisering = True
                                ens -= 32
                            ElseIf ens >= 16 Then
                                progsetting.harocr = True
                                ens -= 16
                            Else
                                Exit Do
                            End If
                        Loop
                        Return True

                    End If
                    ' Base 19660, the only tier that sets stegversion 3, with a 100000-object
                    ' limit and no 64, 32 or 16 flags. Example: ens 19660 + 1920 = 21580 sets SQL,
                    ' brf, the 256 solution and hartf.
                    If ens >= 19660 Then
                        ' Version 1-liknande
                        'Kolla återstående HKPCN
                        ens -= 19660
                        progsetting.stegversion = 3
                        progsetting.brf = False
                        progsetting.maxobjekt = 100000
                        progsetting.SQL = False
                        Do Until ens = 0
                            If ens >= 4096 Then
                                progsetting.koppling_vismaadministration = True
                                ens -= 4096

                            ElseIf ens >= 2048 Then
                                progsetting.kontraktslösning = New cl_skapa.kontraktsolution
                                progsetting.kontraktslösning.namn = "Tellato"
                                progsetting.kontraktslösning.mallpath = GetSetting("Dalrorio", "Kontrakt", "mallpath", "")
                                ens -= 2048

                            ElseIf ens >= 1024 Then
                                progsetting.SQL = True
                                ens -= 1024
                            ElseIf ens >= 512 Then
                                progsetting.brf = True
                                ens -= 512
                            ElseIf ens >= 256 Then
                                progsetting.kontraktslösning = New cl_skapa.kontraktsolution
                                progsetting.kontraktslösning.namn = "Dokumera"
                                progsetting.kontraktslösning.mallpath = GetSetting("Dalrorio", "Kontrakt", "mallpath", "")
                                ens -= 256

                            ElseIf ens >= 128 Then
                                progsetting.hartf = True
                                ens -= 128


                            Else
                                Exit Do
                            End If
                        Loop
                        Return True

                    End If
                    ' Base 17694 with a 500-object limit. Example: ens 17694 + 640 = 18334 sets
                    ' brf and hartf.
                    If ens >= 17694 Then
                        ' Version 1-liknande
                        'Kolla HKPCN
                        ens -= 17694
                        progsetting.stegversion = 2
                        progsetting.brf = False
                        progsetting.SQL = False
                        progsetting.maxobjekt = 500
                        Do Until ens = 0
                            If ens >= 4096 Then
                                progsetting.koppling_vismaadministration = True
                                ens -= 4096

                            ElseIf ens >= 2048 Then
                                progsetting.kontraktslösning = New cl_skapa.kontraktsolution
                                progsetting.kontraktslösning.namn = "Tellato"
                                progsetting.kontraktslösning.mallpath = GetSetting("Dalrorio", "Kontrakt", "mallpath", "")
                                ens -= 2048

                            ElseIf ens >= 1024 Then
                                progsetting.SQL = True
                                ens -= 1024
                            ElseIf ens >= 512 Then
                                progsetting.brf = True
                                ens -= 512
                            ElseIf ens >= 256 Then
                                progsetting.kontraktslösning = New cl_skapa.kontraktsolution
                                progsetting.kontraktslösning.namn = "Dokumera"
                                progsetting.kontraktslösning.mallpath = GetSetting("Dalrorio", "Kontrakt", "mallpath", "")
                                ens -= 256

                            ElseIf ens >= 128 Then
                                progsetting.hartf = True
                                ens -= 128


                            Else
                                Exit Do
                            End If
                        Loop
                        Return True

                    End If
                    ' Base 15728 with a 450-object limit. Example: ens 15728 + 1280 = 17008 sets
                    ' SQL and the 256 contract solution.
                    If ens >= 15728 Then
                        ' Version 1-liknande
                        'Kolla HKPCN
                        ens -= 15728
                        progsetting.stegversion = 2
                        progsetting.brf = False
                        progsetting.maxobjekt = 450
                        progsetting.SQL = False
                        Do Until ens = 0
                            If ens >= 4096 Then
                                progsetting.koppling_vismaadministration = True
                                ens -= 4096

                            ElseIf ens >= 2048 Then
                                progsetting.kontraktslösning = New cl_skapa.kontraktsolution
                                progsetting.kontraktslösning.namn = "Tellato"
                                progsetting.kontraktslösning.mallpath = GetSetting("Dalrorio", "Kontrakt", "mallpath", "")
                                ens -= 2048

                            ElseIf ens >= 1024 Then
                                progsetting.SQL = True
                                ens -= 1024
                            ElseIf ens >= 512 Then
                                progsetting.brf = True
                                ens -= 512
                            ElseIf ens >= 256 Then
                                progsetting.kontraktslösning = New cl_skapa.kontraktsolution
                                progsetting.kontraktslösning.namn = "Dokumera"
                                progsetting.kontraktslösning.mallpath = GetSetting("Dalrorio", "Kontrakt", "mallpath", "")
                                ens -= 256

                            ElseIf ens >= 128 Then
                                progsetting.hartf = True
                                ens -= 128


                            Else
                                Exit Do
                            End If
                        Loop
                        Return True

                    End If
                    ' Base 13762 with a 400-object limit. Example: ens 13762 + 896 = 14658 sets
                    ' brf, the 256 solution and hartf.
                    If ens >= 13762 Then
                        ' Version 1-liknande
                        'Kolla HKPCN
                        ens -= 13762
                        progsetting.stegversion = 2
                        progsetting.brf = False
                        progsetting.maxobjekt = 400
                        progsetting.SQL = False
                        Do Until ens = 0
                            If ens >= 4096 Then
                                progsetting.koppling_vismaadministration = True
                                ens -= 4096

                            ElseIf ens >= 2048 Then
                                progsetting.kontraktslösning = New cl_skapa.kontraktsolution
                                progsetting.kontraktslösning.namn = "Tellato"
                                progsetting.kontraktslösning.mallpath = GetSetting("Dalrorio", "Kontrakt", "mallpath", "")
                                ens -= 2048

                            ElseIf ens >= 1024 Then
                                progsetting.SQL = True
                                ens -= 1024
                            ElseIf ens >= 512 Then
                                progsetting.brf = True
                                ens -= 512
                            ElseIf ens >= 256 Then
                                progsetting.kontraktslösning = New cl_skapa.kontraktsolution
                                progsetting.kontraktslösning.namn = "Dokumera"
                                progsetting.kontraktslösning.mallpath = GetSetting("Dalrorio", "Kontrakt", "mallpath", "")
                                ens -= 256

                            ElseIf ens >= 128 Then
                                progsetting.hartf = True
                                ens -= 128


                            Else
                                Exit Do
                            End If
                        Loop
                        Return True

                    End If
                    ' Base 11796 with a 350-object limit. Example: ens 11796 + 1000 = 12796 sets
                    ' brf, the 256 solution and hartf, and leaves 104 unread.
                    If ens >= 11796 Then
                        ' Version 1-liknande
                        'Kolla HKPCN
                        ens -= 11796
                        progsetting.stegversion = 2
                        progsetting.brf = False
                        progsetting.maxobjekt = 350
                        progsetting.SQL = False
                        Do Until ens = 0
                            If ens >= 4096 Then
                                progsetting.koppling_vismaadministration = True
                                ens -= 4096

                            ElseIf ens >= 2048 Then
                                progsetting.kontraktslösning = New cl_skapa.kontraktsolution
                                progsetting.kontraktslösning.namn = "Tellato"
                                progsetting.kontraktslösning.mallpath = GetSetting("Dalrorio", "Kontrakt", "mallpath", "")
                                ens -= 2048

                            ElseIf ens >= 1024 Then
                                progsetting.SQL = True
                                ens -= 1024
                            ElseIf ens >= 512 Then
                                progsetting.brf = True
                                ens -= 512
                            ElseIf ens >= 256 Then
                                progsetting.kontraktslösning = New cl_skapa.kontraktsolution
                                progsetting.kontraktslösning.namn = "Dokumera"
                                progsetting.kontraktslösning.mallpath = GetSetting("Dalrorio", "Kontrakt", "mallpath", "")
                                ens -= 256

                            ElseIf ens >= 128 Then
                                progsetting.hartf = True
                                ens -= 128


                            Else
                                Exit Do
                            End If
                        Loop
                        Return True

                    End If
                    ' Base 9830 with a 250-object limit. Example: ens 9830 + 100 = 9930 decodes no
                    ' flag but still returns True.
                    If ens >= 9830 Then
                        ' Version 1-liknande
                        'Kolla HKPCN
                        ens -= 9830
                        progsetting.stegversion = 2
                        progsetting.brf = False
                        progsetting.maxobjekt = 250
                        progsetting.SQL = False
                        Do Until ens = 0
                            If ens >= 4096 Then
                                progsetting.koppling_vismaadministration = True
                                ens -= 4096

                            ElseIf ens >= 2048 Then
                                progsetting.kontraktslösning = New cl_skapa.kontraktsolution
                                progsetting.kontraktslösning.namn = "Tellato"
                                progsetting.kontraktslösning.mallpath = GetSetting("Dalrorio", "Kontrakt", "mallpath", "")
                                ens -= 2048

                            ElseIf ens >= 1024 Then
                                progsetting.SQL = True
                                ens -= 1024
                            ElseIf ens >= 512 Then
                                progsetting.brf = True
                                ens -= 512
                            ElseIf ens >= 256 Then
                                progsetting.kontraktslösning = New cl_skapa.kontraktsolution
                                progsetting.kontraktslösning.namn = "Dokumera"
                                progsetting.kontraktslösning.mallpath = GetSetting("Dalrorio", "Kontrakt", "mallpath", "")
                                ens -= 256

                            ElseIf ens >= 128 Then
                                progsetting.hartf = True
                                ens -= 128


                            Else
                                Exit Do
                            End If
                        Loop
                        Return True

                    End If
                    ' Base 7864 with a 200-object limit. Example: ens 7864 + 1152 = 9016 sets SQL
                    ' and hartf.
                    If ens >= 7864 Then
                        ' Version 1-liknande
                        'Kolla HKPCN
                        ens -= 7864
                        progsetting.stegversion = 2
                        progsetting.brf = False
                        progsetting.maxobjekt = 200
                        progsetting.SQL = False
                        Do Until ens = 0
                            If ens >= 4096 Then
                                progsetting.koppling_vismaadministration = True
                                ens -= 4096

                            ElseIf ens >= 2048 Then
                                progsetting.kontraktslösning = New cl_skapa.kontraktsolution
                                progsetting.kontraktslösning.namn = "Tellato"
                                progsetting.kontraktslösning.mallpath = GetSetting("Dalrorio", "Kontrakt", "mallpath", "")
                                ens -= 2048

                            ElseIf ens >= 1024 Then
                                progsetting.SQL = True
                                ens -= 1024
                            ElseIf ens >= 512 Then
                                progsetting.brf = True
                                ens -= 512
                            ElseIf ens >= 256 Then
                                progsetting.kontraktslösning = New cl_skapa.kontraktsolution
                                progsetting.kontraktslösning.namn = "Dokumera"
                                progsetting.kontraktslösning.mallpath = GetSetting("Dalrorio", "Kontrakt", "mallpath", "")
                                ens -= 256
                            ElseIf ens >= 128 Then
                                progsetting.hartf = True
                                ens -= 128

                            Else
                                Exit Do
                            End If
                        Loop
                        Return True

                    End If
                    ' Base 5898 with a 100000-object limit. Example: ens 5898 + 4096 = 9994 is
                    ' caught by the 9830 tier above, leaving 164, which sets hartf.
                    If ens >= 5898 Then
                        ' Version 1-liknande 100000 objekt
                        'Kolla HKPCN
                        ens -= 5898
                        progsetting.stegversion = 2
                        progsetting.brf = False
                        progsetting.maxobjekt = 100000
                        progsetting.SQL = False
                        Do Until ens = 0
                            If ens >= 4096 Then
                                progsetting.koppling_vismaadministration = True
                                ens -= 4096

                            ElseIf ens >= 2048 Then
                                progsetting.kontraktslösning = New cl_skapa.kontraktsolution
                                progsetting.kontraktslösning.namn = "Tellato"
                                progsetting.kontraktslösning.mallpath = GetSetting("Dalrorio", "Kontrakt", "mallpath", "")
                                ens -= 2048

                            ElseIf ens >= 1024 Then
                                progsetting.SQL = True
                                ens -= 1024
                            ElseIf ens >= 512 Then
                                progsetting.brf = True
                                ens -= 512
                            ElseIf ens >= 256 Then
                                progsetting.kontraktslösning = New cl_skapa.kontraktsolution
                                progsetting.kontraktslösning.namn = "Dokumera"
                                progsetting.kontraktslösning.mallpath = GetSetting("Dalrorio", "Kontrakt", "mallpath", "")
                                ens -= 256

                            ElseIf ens >= 128 Then
                                progsetting.hartf = True
                                ens -= 128


                            Else
                                Exit Do
                            End If
                        Loop
                        Return True

                    End If
                    ' Base 3932 with a 150-object limit, lower than the 300 of the base-1966 tier
                    ' below. Example: ens 3932 + 768 = 4700 sets brf and the 256 solution.
                    If ens >= 3932 Then
                        ' Version 1-liknande
                        'Kolla HKPCN
                        ens -= 3932
                        progsetting.stegversion = 2
                        progsetting.brf = False
                        progsetting.maxobjekt = 150
                        progsetting.SQL = False
                        Do Until ens = 0
                            If ens >= 4096 Then
                                progsetting.koppling_vismaadministration = True
                                ens -= 4096

                            ElseIf ens >= 2048 Then
                                progsetting.kontraktslösning = New cl_skapa.kontraktsolution
                                progsetting.kontraktslösning.namn = "Tellato"
                                progsetting.kontraktslösning.mallpath = GetSetting("Dalrorio", "Kontrakt", "mallpath", "")
                                ens -= 2048

                            ElseIf ens >= 1024 Then
                                progsetting.SQL = True
                                ens -= 1024
                            ElseIf ens >= 512 Then
                                progsetting.brf = True
                                ens -= 512
                            ElseIf ens >= 256 Then
                                progsetting.kontraktslösning = New cl_skapa.kontraktsolution
                                progsetting.kontraktslösning.namn = "Dokumera"
                                progsetting.kontraktslösning.mallpath = GetSetting("Dalrorio", "Kontrakt", "mallpath", "")
                                ens -= 256

                            ElseIf ens >= 128 Then
                                progsetting.hartf = True
                                ens -= 128


                            Else
                                Exit Do
                            End If
                        Loop
                        Return True

                    End If
                    ' Base 1966 with a 300-object limit. Example: ens 1966 + 1536 = 3502 stays
                    ' below 3932 and sets SQL and brf.
                    If ens >= 1966 Then
                        ' Version 1-liknande
                        'Kolla HKPCN
                        ens -= 1966
                        progsetting.stegversion = 2
                        progsetting.brf = False
                        progsetting.maxobjekt = 300
                        progsetting.SQL = False
                        Do Until ens = 0
                            If ens >= 4096 Then
                                progsetting.koppling_vismaadministration = True
                                ens -= 4096

                            ElseIf ens >= 2048 Then
                                progsetting.kontraktslösning = New cl_skapa.kontraktsolution
                                progsetting.kontraktslösning.namn = "Tellato"
                                progsetting.kontraktslösning.mallpath = GetSetting("Dalrorio", "Kontrakt", "mallpath", "")
                                ens -= 2048

                            ElseIf ens >= 1024 Then
                                progsetting.SQL = True
                                ens -= 1024
                            ElseIf ens >= 512 Then
                                progsetting.brf = True
                                ens -= 512
                            ElseIf ens >= 256 Then
                                progsetting.kontraktslösning = New cl_skapa.kontraktsolution
                                progsetting.kontraktslösning.namn = "Dokumera"
                                progsetting.kontraktslösning.mallpath = GetSetting("Dalrorio", "Kontrakt", "mallpath", "")
                                ens -= 256

                            ElseIf ens >= 128 Then
                                progsetting.hartf = True
                                ens -= 128


                            Else
                                Exit Do
                            End If
                        Loop
                        Return True

                    End If
                    ' An ens from 1 to 1965 selects stegversion 1 without subtracting a base, so
                    ' the whole value is read as flags, including 64, 32 and 16. Example: 48 sets
                    ' harsamavisering and harocr. A negative ens matches neither this case nor the
                    ' zero case, and the function returns False without a message.
                    If ens > 0 Then
                        ' Version 1
                        'Kolla HKPCN
                        progsetting.stegversion = 1
                        progsetting.brf = False
                        progsetting.maxobjekt = 100000
                        progsetting.SQL = False
                        Do Until ens = 0
                            If ens >= 4096 Then
                                progsetting.koppling_vismaadministration = True
                                ens -= 4096
                            ElseIf ens >= 2048 Then
                                progsetting.kontraktslösning = New cl_skapa.kontraktsolution
                                progsetting.kontraktslösning.namn = "Tellato"
                                progsetting.kontraktslösning.mallpath = GetSetting("Dalrorio", "Kontrakt", "mallpath", "")
                                ens -= 2048
                            ElseIf ens >= 1024 Then
                                ' In this range only 1024 and 512 can be present among the higher
                                ' steps, since ens is below 1966.
                                progsetting.SQL = True
                                ens -= 1024
                            ElseIf ens >= 512 Then
                                progsetting.brf = True
                                ens -= 512
                            ElseIf ens >= 256 Then
                                progsetting.kontraktslösning = New cl_skapa.kontraktsolution
                                progsetting.kontraktslösning.namn = "Dokumera"
                                progsetting.kontraktslösning.mallpath = GetSetting("Dalrorio", "Kontrakt", "mallpath", "")
                                ens -= 256

                            ElseIf ens >= 128 Then
                                progsetting.hartf = True
                                ens -= 128


                            ElseIf ens >= 64 Then
                                progsetting.harautogiro = True
                                ens -= 64
                            ElseIf ens >= 32 Then
                                progsetting.harsamavisering = True
                                ens -= 32
                            ElseIf ens >= 16 Then
                                progsetting.harocr = True
                                ens -= 16
                            Else
                                Exit Do
                            End If
                        Loop
                        Return True

                    ElseIf ens = 0 Then
                        ' Gratisversion
                        progsetting.stegversion = 1
                        ' A zero remainder gives stegversion 1 with no fourth-segment flags.
                        ' Unlike every other tier, brf is left as the fresh settings object holds
                        ' it, and flags from a fifth segment still stand.
                        progsetting.maxobjekt = 100000
                        progsetting.SQL = False
                        Return True

                    End If
                Else
                    ' Reached when lic splits into a count other than four, either as given or
                    ' after the fifth segment was cut off.
                    Me.Cursor = Cursors.Default
                    MsgBox("Produktid stämmer inte med Namn och företag." & delimit & delimit & _
                            "Kontrollera att Ni angivit korrekta uppgifter.", MsgBoxStyle.Critical, "Fel produktid")
                    Return False
                End If
            Catch
                ' Handles every failure in the block that the inner date Catch does not, such as
                ' non-numeric segments or a too-short enm. The user sees the same message either
                ' way.
                Me.Cursor = Cursors.Default
                MsgBox("Produktid stämmer inte med Namn och företag." & delimit & delimit & _
                        "Kontrollera att Ni angivit korrekta uppgifter.", MsgBoxStyle.Critical, "Fel produktid")
                Return False
            End Try

        End If

    End Function
#End Region


End Class
