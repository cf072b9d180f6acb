' Runs the main form's start-up once, from the first tick of Timer1. After VisaAnvinformation
' passes, Starta checks the thread culture and opens the database. It then hides or shows menu
' items from progsetting flags and, on multi-user setups, adds missing user tables and columns
' before LäsUsers and loggain pick the current user. When LäsInDatabas succeeds, it runs one-off
' data passes over agreements, notices, vacancy bookings and expired applicants, then calls
' KollaAvtal, KollaServiceAvtal and Sätträttigheter and opens the start windows; when it fails,
' the user is either told to ask for owner rights or sent to frmSetting. All steps share
' Sqlstring, the connection objects and the form-level collections filled by the Läs routines.
Imports system.Math
imports system.DateTime
Imports Microsoft.VisualBasic
imports system.Data
imports System.Threading
Imports FN2.getfiles
Imports DevComponents.DotNetBar
Imports DevComponents.DotNetBar.Controls
Imports vb = Microsoft.VisualBasic


Partial Public Class DalrorioMDI
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' The whole start-up hangs off this tick, so the timer acts as a one-shot trigger for Starta.
    ''' </summary>
    Private Sub Timer1_Tick(sender As System.Object, e As System.EventArgs) Handles Timer1.Tick
        ' Turning the timer off first keeps the tick from firing again while Starta's message
        ' boxes and database work are still running.
        Timer1.Enabled = False
        ' A False result ends the application at once with End, so Starta never runs and no form
        ' closing events are raised.
        If Not VisaAnvinformation() Then
            End
        End If
        Starta()
    End Sub

    ''' <summary>The start after the licence check: database, users and log-in, loading, start-up cleanups, menus.</summary>
    Private Sub Starta()
        ' Svenskt språk
        Try
            ' Dates are turned into SQL text below with ToShortDateString and compared as strings.
            ' That relies on the sv-SE short date form yyyy-MM-dd; answering No closes the program
            ' before the database is opened. Any error from this check is ignored.
            If Threading.Thread.CurrentThread.CurrentCulture.ToString.ToUpper <> "SV-SE" Then
                If MsgBox("Enligt datorns inställningar så verkar Ni inte ha Svenska/Sverige som språkinställning." & NL & "Det måste Ni ha för att programmet skall kunna tolka datum och belopp rätt." & NL & "Fortsätter Ni så kan detta resultera i att informationen i databasen bli fel." & NL & NL & "Fortsätt ändå?.", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Språkinställning " & Threading.Thread.CurrentThread.CurrentCulture.ToString.ToUpper) = MsgBoxResult.No Then
                    ' Closing the main form ends the run, but Close does not stop this method, so
                    ' Exit Sub is still needed to skip the database opening below.
                    Me.Close()
                    Exit Sub
                End If
            End If
        Catch ex As Exception

        End Try
        ' ÖppnaDatabas runs in both modes; in SQL mode ÖppnaSQLDatabas runs before it. The shared
        ' dbsopen flag checked next decides whether anything else in Starta happens.
        If progsetting.SQL = False Then
            ÖppnaDatabas()
        Else
            ÖppnaSQLDatabas()
            ÖppnaDatabas()
        End If

        ' With dbsopen False the routine ends here, and the form keeps the menu state it had
        ' before Starta.
        If dbsopen Then

            ' Sqlstring is reused for every query in the rest of the routine and is rebuilt before
            ' each use.
            Dim Sqlstring As String = ""
            'Databas finns och är öppen
            Dim Minaobjekt As System.Windows.Forms.ToolStripButton
            ' Minaobjekt starts as But_Minaobjekt and is later pointed at But_Komihåg, so that it
            ' can serve as the sender for that button's click handler.
            Minaobjekt = But_Minaobjekt
            ' The Visa menu stays disabled and the toolbar hidden until loading has finished. Both
            ' come back only at the end of the successful path, or after the setup dialog when
            ' owners exist.
            Menu_Visa.Enabled = False
            ToolStrip1.Visible = False
            ' Stegversion is copied from the settings here and decides below which extra menus
            ' appear; later checks read progsetting.stegversion directly.
            Stegversion = progsetting.stegversion
            ' These key and numbered items are hidden first and shown again only in the
            ' Stegversion above 1 branch, so a level 1 install never sees them.
            MenuNycklar.Visible = False
            Visa_Nyckeltyper.Visible = False
            MenuNycklarSep.Visible = False
            MenuItem20.Visible = False
            MenuItem24.Visible = False

            ' The web menus start hidden and come back only through the intresseportal and
            ' harwebfelanmälan flags further down.
            Menu_Webintresse.Visible = False
            Menu_Webintresse_sep.Visible = False
            Menu_Webfelanmälan.Visible = False
            MenuItem23.Visible = False ' webfelanmälan
            ' Visa_motpart is hidden unless progsetting.company equals one of the two fixed names
            ' exactly; any other value keeps it hidden.
            Visa_motpart.Visible = False
            If progsetting.company = "Solneren AB" Or progsetting.company = "Företaget AB" Then
                Visa_motpart.Visible = True
            End If
            ' Menu_Stadsdel, Menu_Verksamhet and Menu_prioritering below are only ever made
            ' visible here, never hidden. For other company values they keep whatever visibility
            ' the form already gave them.
            If progsetting.company = "Stiftelsen Hotellhem i Stockholm" Or progsetting.company = "Företaget AB" Then
                Menu_Stadsdel.Visible = True
                Menu_Verksamhet.Visible = True
            End If
            If progsetting.company = "Stockholms Domkyrkoförsamling" Then
                Menu_prioritering.Visible = True
            End If
            If progsetting.intresseportal Then
                Menu_Webintresse.Visible = True
                Menu_Webintresse_sep.Visible = True
            End If
            If progsetting.harwebfelanmälan Then 'webfelanmälan
                Menu_Webfelanmälan.Visible = True
                MenuItem23.Visible = True
            End If
            ' Menu_serviceavtal is hidden for every install and shown again only when Stegversion
            ' is above 1.
            Menu_serviceavtal.Visible = False

            ' Visa_Område and Visa_externa are shown for every install; the brf branch below adds
            ' only the Sep_ext separator to that.
            Visa_Område.Visible = True
            Visa_externa.Visible = True

            ' The branches are checked in this order, so a brf install above level 1 takes the
            ' first branch and gets the full extended menu set. Only brf installs at level 1 or
            ' below reach the ElseIf.
            If Stegversion > 1 Then
                Menu_serviceavtal.Visible = True 'En ser kan vara en variant på Bevakade ärenden
                Sep_ext.Visible = True
                MenuItem20.Visible = True
                MenuItem24.Visible = True
                MenuNycklar.Visible = True
                Visa_Nyckeltyper.Visible = True
                MenuNycklarSep.Visible = True
                ' loggain has not run yet at this point, so CurrentUser holds whatever value it
                ' had before Starta. When it is Nothing, the key menus stay enabled here.
                If Not progsetting.CurrentUser Is Nothing Then
                    If Not progsetting.CurrentUser.rights.Nycklar Then
                        MenuNycklar.Enabled = False
                        Visa_Nyckeltyper.Enabled = False
                    End If
                End If
                Visa_Dokumenttyper.Visible = True
                Sep_Dokumenttyper.Visible = True
                LED_KÖ_SEP.Visible = True
                Visa_KÖ.Visible = True
                Visa_LO.Visible = True
                ' Above level 1, the caption of the reminder button is changed to cover demands as
                ' well.
                But_Påminnelse.Text = "Påm./Krav"
                Uppdelningytor.Visible = True
                Uppdelningytor_sep.Visible = True
            ElseIf progsetting.brf Then
                Visa_externa.Visible = True 'Ifall inte Stegversion 2 
                Sep_ext.Visible = True
            End If
            ' TF and Sep_TF start hidden and are shown together only when progsetting.hartf is
            ' set.
            TF.Visible = False
            Sep_TF.Visible = False
            If progsetting.hartf Then
                TF.Visible = True
                Sep_TF.Visible = True
            End If

            ' Menu_dfmobil and its separator, like BRF_Historik below, are only made visible here;
            ' without their flag they keep the form's prior state.
            If progsetting.harmobilaenheter Then
                Menu_dfmobil.Visible = True

                sep_dfmobil.Visible = True
            End If
            If progsetting.brf Then
                BRF_Historik.Visible = True
                Menu_Historiksep.Visible = True
            End If

            ' The schema steps run only when more than one user is configured. Each statement sits
            ' in its own Try, so a failure such as a table or column that already exists is
            ' swallowed and the next step still runs. Running them on every start therefore leaves
            ' a complete schema unchanged.
            If progsetting.antalanvändare > 1 Then 'Sql > 1
                ' A live sqlconnobj selects the SqlClient path; otherwise the same steps go
                ' through ADODB on connobj and conn.
                If Not sqlconnobj Is Nothing Then
                    Dim mySqlCommand As System.Data.SqlClient.SqlCommand
                    Try
                        ' Copies FFDatum into anståndsdatum only where anståndsdatum is still
                        ' NULL, so rows that already hold a date keep it and a repeat run changes
                        ' nothing.
                        mySqlCommand = New System.Data.SqlClient.SqlCommand("UPDATE Avier SET anståndsdatum = [FFDatum] WHERE (anståndsdatum IS NULL)", sqlconnobj)
                        Dim cards As Integer = mySqlCommand.ExecuteNonQuery()
                        mySqlCommand = Nothing
                    Catch ex As Exception
                        ' The message is only kept in a local, so the step fails silently and the
                        ' start continues.
                        Dim Mymsg As String = ex.Message
                        mySqlCommand = Nothing
                    End Try
                    Try
                        ' The IDENTITY (1, 1) column numbers users from 1 upward. This CREATE
                        ' fails on every start after the first because the table then exists.
                        mySqlCommand = New System.Data.SqlClient.SqlCommand("CREATE TABLE Användare ([Användar-ID] int IDENTITY (1, 1), [Namn] NVARCHAR(25), [User] NVARCHAR(25), [Password] NVARCHAR(25), Admin smallint DEFAULT 0, [Roll-ID] int DEFAULT 0, inloggad smallint DEFAULT 0)", sqlconnobj)
                        Dim cards As Integer = mySqlCommand.ExecuteNonQuery()
                        mySqlCommand = Nothing
                    Catch ex As Exception
                        Dim Mymsg As String = ex.Message
                        mySqlCommand = Nothing
                    End Try
                    Try
                        ' The ALTER and its UPDATE share one Try. When the column already exists
                        ' the ALTER throws and the UPDATE is skipped, so existing rows are
                        ' back-filled only on the start that adds the column.
                        mySqlCommand = New System.Data.SqlClient.SqlCommand("ALTER TABLE Användare ADD epost nvarchar(100)", sqlconnobj)
                        Dim cards As Integer = mySqlCommand.ExecuteNonQuery()
                        mySqlCommand = New System.Data.SqlClient.SqlCommand("UPDATE Användare SET epost = '' WHERE (epost IS NULL)", sqlconnobj)
                        cards = mySqlCommand.ExecuteNonQuery
                        mySqlCommand = Nothing
                    Catch ex As Exception
                        Dim Mymsg As String = ex.Message
                        mySqlCommand = Nothing
                    End Try
                    Try
                        ' A column added with a DEFAULT gives that default to new rows only; the
                        ' UPDATE that follows sets the existing rows, which SQL Server leaves
                        ' NULL, to 0.
                        mySqlCommand = New System.Data.SqlClient.SqlCommand("ALTER TABLE Användare ADD utloggningstid smallint DEFAULT 0", sqlconnobj)
                        Dim cards As Integer = mySqlCommand.ExecuteNonQuery()
                        mySqlCommand = New System.Data.SqlClient.SqlCommand("UPDATE Användare SET utloggningstid = 0 WHERE (utloggningstid IS NULL)", sqlconnobj)
                        cards = mySqlCommand.ExecuteNonQuery
                        mySqlCommand = Nothing
                    Catch ex As Exception
                        Dim Mymsg As String = ex.Message
                        mySqlCommand = Nothing
                    End Try
                    Try
                        ' Meddelande holds the text shown to a user at log-in and Meddelandefrån
                        ' holds the sender's user ID; both are cleared again after display further
                        ' down.
                        mySqlCommand = New System.Data.SqlClient.SqlCommand("ALTER TABLE Användare ADD Meddelande ntext", sqlconnobj)
                        Dim cards As Integer = mySqlCommand.ExecuteNonQuery()
                        mySqlCommand = New System.Data.SqlClient.SqlCommand("UPDATE Användare SET Meddelande = '' WHERE (Meddelande IS NULL)", sqlconnobj)
                        cards = mySqlCommand.ExecuteNonQuery
                        mySqlCommand = Nothing
                    Catch ex As Exception
                        Dim Mymsg As String = ex.Message
                        mySqlCommand = Nothing
                    End Try
                    Try
                        mySqlCommand = New System.Data.SqlClient.SqlCommand("ALTER TABLE Användare ADD Meddelandefrån int DEFAULT 0", sqlconnobj)
                        Dim cards As Integer = mySqlCommand.ExecuteNonQuery()
                        mySqlCommand = New System.Data.SqlClient.SqlCommand("UPDATE Användare SET Meddelandefrån = 0 WHERE (Meddelandefrån IS NULL)", sqlconnobj)
                        cards = mySqlCommand.ExecuteNonQuery
                        mySqlCommand = Nothing
                    Catch ex As Exception
                        Dim Mymsg As String = ex.Message
                        mySqlCommand = Nothing
                    End Try
                    Try
                        ' inloggad is already part of the CREATE TABLE above, so on a table made
                        ' by that statement this ALTER fails and only older tables get the column
                        ' here.
                        mySqlCommand = New System.Data.SqlClient.SqlCommand("ALTER TABLE Användare ADD inloggad smallint DEFAULT 0", sqlconnobj)
                        Dim cards As Integer = mySqlCommand.ExecuteNonQuery()
                        mySqlCommand = New System.Data.SqlClient.SqlCommand("UPDATE Användare SET inloggad = 0 WHERE (inloggad IS NULL)", sqlconnobj)
                        cards = mySqlCommand.ExecuteNonQuery
                        mySqlCommand = Nothing
                    Catch ex As Exception
                        Dim Mymsg As String = ex.Message
                        mySqlCommand = Nothing
                    End Try
                    Try
                        mySqlCommand = New System.Data.SqlClient.SqlCommand("ALTER TABLE Användare ADD [baraläs] smallint DEFAULT 0", sqlconnobj)
                        Dim cards As Integer = mySqlCommand.ExecuteNonQuery()
                        mySqlCommand = New System.Data.SqlClient.SqlCommand("UPDATE Användare SET baraläs = 0 WHERE (baraläs IS NULL)", sqlconnobj)
                        cards = mySqlCommand.ExecuteNonQuery
                        mySqlCommand = Nothing
                    Catch ex As Exception
                        Dim Mymsg As String = ex.Message
                        mySqlCommand = Nothing
                    End Try
                    ' On a table made by the CREATE above, Admin already exists. The first ALTER
                    ' then throws, and the Roll-ID column and both UPDATEs in this block do not
                    ' run; they take effect only on tables that lack Admin.
                    Try
                        mySqlCommand = New System.Data.SqlClient.SqlCommand("ALTER TABLE Användare ADD Admin smallint DEFAULT 0", sqlconnobj)
                        Dim cards As Integer = mySqlCommand.ExecuteNonQuery()
                        mySqlCommand = New System.Data.SqlClient.SqlCommand("ALTER TABLE Användare ADD [Roll-ID] int DEFAULT 0", sqlconnobj)
                        cards = mySqlCommand.ExecuteNonQuery
                        mySqlCommand = New System.Data.SqlClient.SqlCommand("UPDATE Användare SET inloggad = 0 WHERE (inloggad IS NULL)", sqlconnobj)
                        cards = mySqlCommand.ExecuteNonQuery
                        mySqlCommand = New System.Data.SqlClient.SqlCommand("UPDATE Användare SET [Roll-ID] = 0 WHERE ([Roll-ID] IS NULL)", sqlconnobj)
                        cards = mySqlCommand.ExecuteNonQuery
                        mySqlCommand = Nothing
                    Catch ex As Exception
                        Dim Mymsg As String = ex.Message
                        mySqlCommand = Nothing
                    End Try
                    Try
                        ' AnvÅtkomst links a user to a property owner with an access level, and
                        ' AnvRights below links a user to a named area with an access level. Both
                        ' tables are created once, and the CREATE fails silently on later starts.
                        mySqlCommand = New System.Data.SqlClient.SqlCommand("CREATE TABLE AnvÅtkomst ([Användar-ID] int DEFAULT 0, [Fastighetsägare-ID] int DEFAULT 0, [Åtkomst] smallint DEFAULT 0)", sqlconnobj)
                        Dim cards As Integer = mySqlCommand.ExecuteNonQuery()
                        mySqlCommand = Nothing
                    Catch ex As Exception
                        Dim Mymsg As String = ex.Message
                        mySqlCommand = Nothing
                    End Try
                    Try
                        mySqlCommand = New System.Data.SqlClient.SqlCommand("CREATE TABLE AnvRights ([Användar-ID] int DEFAULT 0, [Område] NVARCHAR(100), [Åtkomst] smallint DEFAULT 0)", sqlconnobj)
                        Dim cards As Integer = mySqlCommand.ExecuteNonQuery()
                        mySqlCommand = Nothing
                    Catch ex As Exception
                        Dim Mymsg As String = ex.Message
                    End Try

                Else ' MDB

                    ' The ADODB path repeats the SQL Server steps in the same order with one Try
                    ' per step, sending some statements through connobj and others through conn.
                    Try
                        connobj.Execute("UPDATE Avier SET anståndsdatum = [FFDatum] WHERE (anståndsdatum IS NULL)")
                    Catch ex As Exception
                        Dim Mymsg As String = ex.Message
                    End Try
                    Try
                        conn.Execute("CREATE TABLE Användare ([Användar-ID] int IDENTITY (1, 1), [Namn] NVARCHAR(25), [User] NVARCHAR(25), [Password] NVARCHAR(25), Admin smallint DEFAULT 0, [Roll-ID] int DEFAULT 0, inloggad smallint DEFAULT 0)")
                    Catch ex As Exception
                        Dim Mymsg As String = ex.Message
                    End Try
                    Try
                        connobj.Execute("ALTER TABLE Användare ADD epost nvarchar(100)")
                        connobj.Execute("UPDATE Användare SET epost = '' WHERE (epost IS NULL)")
                    Catch ex As Exception
                        Dim Mymsg As String = ex.Message
                    End Try
                    Try
                        connobj.Execute("ALTER TABLE Användare ADD utloggningstid smallint DEFAULT 0")
                        connobj.Execute("UPDATE Användare SET utloggningstid = 0 WHERE (utloggningstid IS NULL)")
                    Catch ex As Exception
                        Dim Mymsg As String = ex.Message
                    End Try
                    Try
                        connobj.Execute("ALTER TABLE Användare ADD Meddelande ntext")
                        connobj.Execute("UPDATE Användare SET Meddelande = '' WHERE (Meddelande IS NULL)")
                    Catch ex As Exception
                        Dim Mymsg As String = ex.Message
                    End Try
                    Try
                        connobj.Execute("ALTER TABLE Användare ADD Meddelandefrån int DEFAULT 0")
                        connobj.Execute("UPDATE Användare SET Meddelandefrån = 0 WHERE (Meddelandefrån IS NULL)")
                    Catch ex As Exception
                        Dim Mymsg As String = ex.Message
                    End Try
                    Try
                        conn.Execute("ALTER TABLE Användare ADD COLUMN inloggad smallint DEFAULT 0")
                        conn.Execute("UPDATE Användare SET inloggad = 0 WHERE (inloggad IS NULL)")
                    Catch ex As Exception
                        Dim Mymsg As String = ex.Message
                    End Try
                    Try
                        conn.Execute("ALTER TABLE Användare ADD COLUMN baraläs smallint DEFAULT 0")
                        conn.Execute("UPDATE Användare SET baraläs = 0 WHERE (baraläs IS NULL)")
                    Catch ex As Exception
                        Dim Mymsg As String = ex.Message
                    End Try
                    Try
                        conn.Execute("ALTER TABLE Användare ADD COLUMN Admin smallint DEFAULT 0")
                        conn.Execute("ALTER TABLE Användare ADD COLUMN [Roll-ID] int DEFAULT 0")
                        conn.Execute("UPDATE Användare SET inloggad = 0 WHERE (inloggad IS NULL)")
                        conn.Execute("UPDATE Användare SET [Roll-ID] = 0 WHERE ([Roll-ID] IS NULL)")
                    Catch ex As Exception
                        Dim Mymsg As String = ex.Message
                    End Try
                    Try
                        conn.Execute("CREATE TABLE AnvÅtkomst ([Användar-ID] int DEFAULT 0, [Fastighetsägare-ID] int DEFAULT 0, [Åtkomst] smallint DEFAULT 0)")
                    Catch ex As Exception
                        Dim Mymsg As String = ex.Message
                    End Try
                    Try
                        conn.Execute("CREATE TABLE AnvRights ([Användar-ID] int DEFAULT 0, [Område] NVARCHAR(100), [Åtkomst] smallint DEFAULT 0)")
                    Catch ex As Exception
                        Dim Mymsg As String = ex.Message
                    End Try
                End If
                ' LäsUsers fills Database_Usercol. When the collection ends up empty, log-in is
                ' skipped entirely and CurrentUser keeps its prior value, which may be Nothing.
                LäsUsers()

                If Database_Usercol.Count > 0 Then

                    ' When loggain returns Nothing, the form is closed and the start stops here.
                    progsetting.CurrentUser = loggain() ' Sätter CurrentUser som rättigheter kickas in i 
                    If progsetting.CurrentUser Is Nothing Then
                        Me.Close()
                        Exit Sub
                    Else
                        Dim alert As Boolean = False
                        Try
                        Catch ex As Exception
                        End Try
                        ' A user without the Databas right cannot fetch a database or restore a
                        ' backup. Both items are only ever disabled here, never enabled.
                        If Not progsetting.CurrentUser.rights.Databas Then
                            Getdatabase.Enabled = False
                            Återställenbackup.Enabled = False
                        End If
                        ' UserTimer is started for read-only users and for users with a log-out
                        ' time above 0. Otherwise it stays as it was, although showing a message
                        ' below also starts it.
                        If progsetting.CurrentUser.baraläs Then
                            UserTimer.Enabled = True
                        ElseIf progsetting.CurrentUser.utloggningstid > 0 Then
                            UserTimer.Enabled = True
                        End If
                        ' The Nothing check comes first, so the text comparison is never made on a
                        ' missing value; a non-empty message is then shown once in a box.
                        If Not progsetting.CurrentUser.Meddelande Is Nothing Then
                            If progsetting.CurrentUser.Meddelande <> "" Then 'Hämta Meddelande till inloggad
                                Dim Mymsg As String = ""
                                Dim MyTitle As String = "Meddelande"
                                Mymsg = progsetting.CurrentUser.meddelande
                                ' A Meddelandefrån above 0 is a sender's user ID, which is looked
                                ' up in Database_Usercol for the title. If the lookup throws, the
                                ' title stays "Meddelande".
                                If progsetting.CurrentUser.Meddelandefrån > 0 Then ' Hämta namn
                                    Try
                                        MyTitle = "från " & Database_Usercol.GetObjektFromID(progsetting.CurrentUser.Meddelandefrån).Namn
                                    Catch ex As Exception

                                    End Try
                                End If
                                MsgBox(Mymsg, MsgBoxStyle.Information, MyTitle)
                                UserTimer.Enabled = True
                            End If
                        End If
                        ' The stored message and sender are cleared for the current user whether
                        ' or not anything was shown, so each message appears at one log-in only.
                        ' The SQL branch swallows errors, but the ADODB branch below has no Try,
                        ' so a failure there stops Starta.
                        If Not sqlconnobj Is Nothing Then

                            Try
                                Dim mySqlCommand As New System.Data.SqlClient.SqlCommand("UPDATE Användare SET Meddelande = '' WHERE ([Användar-ID] = " & progsetting.CurrentUser.ID & ")", sqlconnobj)
                                Dim cards As Integer = mySqlCommand.ExecuteNonQuery()
                                mySqlCommand = Nothing
                                mySqlCommand = New System.Data.SqlClient.SqlCommand("UPDATE Användare SET Meddelandefrån = 0 WHERE ([Användar-ID] = " & progsetting.CurrentUser.ID & ")", sqlconnobj)
                                cards = mySqlCommand.ExecuteNonQuery()
                                mySqlCommand = Nothing
                            Catch ex As Exception
                                Dim Mymsg As String = ex.Message
                            End Try
                        Else
                            Sqlstring = "SELECT * FROM Användare WHERE [Användar-ID] = " & progsetting.CurrentUser.ID & ";"
                            Dim Rs As New ADODB.Recordset
                            ' Open modes 2 and 3 are adOpenDynamic and adLockOptimistic. The edit
                            ' to the single matching row is written back by Update.
                            Rs.Open(Sqlstring, connobj, 2, 3)
                            If Not Rs.EOF Then
                                Rs.Fields("Meddelande").Value = ""
                                Rs.Fields("Meddelandefrån").Value = 0
                                Rs.Update()
                            End If
                            Rs.Close()
                            Rs = Nothing
                        End If
                    End If
                End If
            End If

            ' LäsInDatabas decides between the normal start and the setup path in the Else branch
            ' near the end.
            If LäsInDatabas() Then
                Dim Rs As ADODB.Recordset
                Dim AviradRs As ADODB.Recordset

                Dim allaok As Boolean = True
                ' ta bort urgamla externerfrån sökande
                Try
                    ' Finds cancelled agreements (Uppsagt = -1) whose end date has passed and that
                    ' still appear as Avtals-ID2 in Samaviserat. The date test compares yyyy-MM-dd
                    ' text, which sorts in the same order as the dates.
                    Sqlstring = "SELECT Avtal.[Avtals-ID], Avtal.Uppsagt, Avtal.Tomdatum, Samaviserat.[Avtals-ID1]"
                    Sqlstring = Sqlstring + " FROM Avtal LEFT JOIN Samaviserat ON Avtal.[Avtals-ID] = Samaviserat.[Avtals-ID2]"
                    Sqlstring = Sqlstring + " WHERE (((Avtal.Uppsagt)=-1) AND ((Avtal.Tomdatum)<'" & Now.ToShortDateString & "') AND ((Samaviserat.[Avtals-ID1]) Is Not Null));"
                    Dim Urgamla As New ADODB.Recordset
                    Urgamla.Open(Sqlstring, connobj, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)

                    ' Each pair found is looked up again in Samaviserat and that link row is
                    ' deleted, removing the connection between the two agreement IDs.
                    While Not Urgamla.EOF
                        Sqlstring = "SELECT * FROM Samaviserat WHERE [Avtals-ID2] = " & Urgamla.Fields("Avtals-ID").Value & " AND [Avtals-ID1] = " & Urgamla.Fields("Avtals-ID1").Value & ";"
                        Dim Slaskrs As New ADODB.Recordset
                        Slaskrs.Open(Sqlstring, connobj, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                        If Not Slaskrs.EOF Then
                            Slaskrs.Delete(ADODB.AffectEnum.adAffectCurrent)
                        End If
                        Slaskrs.Close()
                        Slaskrs = Nothing
                        Urgamla.MoveNext()
                    End While
                    Urgamla.Close()
                    Urgamla = Nothing
                Catch ex As Exception


                End Try ' ta bort externerfrån sökande
                ' The marking pass runs only when no Avirader row has momsad 25 yet, so it happens
                ' once per database. As soon as any row is marked, later starts skip all three
                ' passes below.
                Try ' Skriv in moms
                    Dim funnits As Boolean = False
                    Dim oldavi As Long = 0
                    Sqlstring = "SELECT * FROM Avirader WHERE momsad = 25;"
                    AviradRs = New ADODB.Recordset
                    AviradRs.Open(Sqlstring, connobj, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)

                    If AviradRs.EOF Then
                        ' Takes every agreement row with a Momssats above 0, with its category's
                        ' account joined in, ordered by agreement and then by row.
                        Sqlstring = "SELECT Avtal.[Avtals-ID], Avtal.Avisätt, Avtalsrader.[Avtalsrad-ID], Avtalsrader.Fromdatum, Avtalsrader.Tomdatum, Avtalsrader.Belopp, Avtalsrader.Moms, Avtalsrader.Momssats, Kategorier.Konto"
                        Sqlstring = Sqlstring + " FROM (Hyresobjekt INNER JOIN Kategorier ON Hyresobjekt.[Kategori-ID] = Kategorier.[Kategori-ID]) INNER JOIN (Avtalsrader INNER JOIN Avtal ON Avtalsrader.[Avtals-ID] = Avtal.[Avtals-ID]) ON Hyresobjekt.[HyresObjekt-ID] = Avtal.[Hyresobjekt-ID]"
                        Sqlstring = Sqlstring + " WHERE(((Avtalsrader.Momssats) > 0))"
                        Sqlstring = Sqlstring + " ORDER BY Avtal.[Avtals-ID], Avtalsrader.[Avtalsrad-ID];"
                        Rs = New ADODB.Recordset
                        Rs.Open(Sqlstring, connobj, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                        While Not Rs.EOF
                            funnits = True
                            Try
                                ' Candidate notice rows belong to the same agreement and are not
                                ' yet marked. They have a non-empty Konto2 and a positive Belopp2,
                                ' carry no payment, credit, undo or repayment flag, and their
                                ' notice starts on or after the row's Fromdatum.
                                Sqlstring = "SELECT Avier.[Avtals-ID], Avirader.[Avi-ID], Avirader.[Avirad-ID], Avier.[From], Avier.Tom, Avirader.Belopp2, Avirader.betalning, Avirader.kreditering, Avirader.ångrad, Avirader.återbetald, Avirader.Konto2, Avirader.momsad"
                                Sqlstring = Sqlstring + " FROM Avier INNER JOIN Avirader ON Avier.[Avi-ID] = Avirader.[Avi-ID]"
                                ' When the end date equals the marker text, only the start is
                                ' bounded. Otherwise the notice's Tom must also fall on or before
                                ' the row's Tomdatum, again compared as yyyy-MM-dd text.
                                If Rs.Fields("Tomdatum").Value <> "____-__-__" Then
                                    Sqlstring = Sqlstring + " WHERE (((Avier.[Avtals-ID])=" & Rs.Fields("Avtals-ID").Value & ") AND Avirader.momsad = 0 AND Avirader.Konto2 <> '' AND ((Avirader.Belopp2)>0) AND ((Avier.[From])>='" & Rs.Fields("Fromdatum").Value & "') AND ((Avier.Tom)<='" & Rs.Fields("Tomdatum").Value & "') AND ((Avirader.betalning)=0) AND ((Avirader.kreditering)=0) AND ((Avirader.ångrad)=0) AND ((Avirader.återbetald)=0))"
                                Else
                                    Sqlstring = Sqlstring + " WHERE (((Avier.[Avtals-ID])=" & Rs.Fields("Avtals-ID").Value & ") AND Avirader.momsad = 0 AND Avirader.Konto2 <> '' AND ((Avirader.Belopp2)>0) AND ((Avier.[From])>='" & Rs.Fields("Fromdatum").Value & "') AND ((Avirader.betalning)=0) AND ((Avirader.kreditering)=0) AND ((Avirader.ångrad)=0) AND ((Avirader.återbetald)=0))"
                                End If
                                Sqlstring = Sqlstring + " ORDER BY Avirader.[Avi-ID], Avirader.[Avirad-ID];"
                                AviradRs = New ADODB.Recordset
                                AviradRs.Open(Sqlstring, connobj, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)

                                While Not AviradRs.EOF
                                    ' Only the first row of each notice is checked: funnits is
                                    ' True for the first candidate, is then cleared, and is set
                                    ' again only when Avi-ID changes. Example: with rows Avi 7/rad
                                    ' 70, Avi 7/rad 71 and Avi 8/rad 80, rad 70 is checked, rad 71
                                    ' is skipped and rad 80 is checked.
                                    If AviradRs.Fields("Avi-ID").Value <> oldavi Then funnits = True
                                    If funnits Then
                                        oldavi = AviradRs.Fields("Avi-ID").Value
                                        'Kolla Avtal
                                        'montly
                                        If Rs.Fields("Avisätt").Value = "Månadsvis" Then
                                            ' The expected amount per notice is Belopp divided by
                                            ' the number of notices per year, rounded half up by
                                            ' Fix(x + 0.5). Monthly example: Belopp 10000 gives
                                            ' 833.33 + 0.5 = 833.83, and Fix gives 833; Belopp
                                            ' 10002 gives 833.5 + 0.5, which is 834. A row is
                                            ' marked 25 only on an exact match.
                                            If AviradRs.Fields("Belopp2").Value = Fix(Rs.Fields("Belopp").Value / 12 + 0.5) Then
                                                connobj.Execute("UPDATE Avirader SET [momsad] = 25 WHERE ([Avirad-ID] = " & AviradRs.Fields("Avirad-ID").Value & ")")
                                            End If
                                        ElseIf Rs.Fields("Avisätt").Value = "Kvartalsvis" Then
                                            If AviradRs.Fields("Belopp2").Value = Fix(Rs.Fields("Belopp").Value / 4 + 0.5) Then
                                                connobj.Execute("UPDATE Avirader SET [momsad] = 25 WHERE ([Avirad-ID] = " & AviradRs.Fields("Avirad-ID").Value & ")")
                                            End If
                                        ElseIf Rs.Fields("Avisätt").Value = "Halvårsvis" Then
                                            If AviradRs.Fields("Belopp2").Value = Fix(Rs.Fields("Belopp").Value / 2 + 0.5) Then
                                                connobj.Execute("UPDATE Avirader SET [momsad] = 25 WHERE ([Avirad-ID] = " & AviradRs.Fields("Avirad-ID").Value & ")")
                                            End If
                                        ElseIf Rs.Fields("Avisätt").Value = "Årsvis" Then
                                            ' For a yearly notice, Belopp2 must equal Belopp
                                            ' itself, with no division or rounding.
                                            If AviradRs.Fields("Belopp2").Value = Rs.Fields("Belopp").Value Then
                                                connobj.Execute("UPDATE Avirader SET [momsad] = 25 WHERE ([Avirad-ID] = " & AviradRs.Fields("Avirad-ID").Value & ")")
                                            End If
                                        End If
                                        funnits = False
                                    End If
                                    AviradRs.MoveNext()
                                End While
                                ' An error for one agreement row is swallowed by the inner Catch,
                                ' and the loop moves on to the next row.
                                AviradRs.Close()
                                AviradRs = Nothing
                            Catch ex As Exception

                            End Try
                            Rs.MoveNext()
                        End While
                        Rs.Close()
                        Rs = Nothing
                        'Tillägg
                        Sqlstring = "SELECT Avtal.[Avtals-ID], Avtal.Avisätt, Tillägg.[Tilläggs-ID], Tillägg.årmånad, Tillägg.Engångsbelopp, Tillägg.Momssats, Tillägg.Fromdatum, Tillägg.Tomdatum, Tillägg.Konto, Tillägg.Belopp"
                        ' The same marking is done for additions with a Momssats above 0, using
                        ' each addition's own Fromdatum and Tomdatum. Unlike the pass above, every
                        ' candidate row of a notice is checked, not only the first.
                        Sqlstring = Sqlstring + " FROM Avtal INNER JOIN Tillägg ON Avtal.[Avtals-ID] = Tillägg.[Avtals-ID]"
                        Sqlstring = Sqlstring + " WHERE(((Tillägg.Momssats) > 0))"
                        Sqlstring = Sqlstring + " ORDER BY Avtal.[Avtals-ID], Tillägg.[Tilläggs-ID];"
                        Rs = New ADODB.Recordset
                        Rs.Open(Sqlstring, connobj, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                        While Not Rs.EOF
                            funnits = True
                            Try
                                Sqlstring = "SELECT Avier.[Avtals-ID], Avirader.[Avi-ID], Avirader.[Avirad-ID], Avier.[From], Avier.Tom, Avirader.Belopp2, Avirader.betalning, Avirader.kreditering, Avirader.ångrad, Avirader.återbetald, Avirader.Konto2, Avirader.momsad"
                                Sqlstring = Sqlstring + " FROM Avier INNER JOIN Avirader ON Avier.[Avi-ID] = Avirader.[Avi-ID]"
                                If Rs.Fields("Tomdatum").Value <> "____-__-__" Then
                                    Sqlstring = Sqlstring + " WHERE (((Avier.[Avtals-ID])=" & Rs.Fields("Avtals-ID").Value & ") AND Avirader.momsad = 0 AND Avirader.Konto2 <> '' AND ((Avirader.Belopp2)>0) AND ((Avier.[From])>='" & Rs.Fields("Fromdatum").Value & "') AND ((Avier.Tom)<='" & Rs.Fields("Tomdatum").Value & "') AND ((Avirader.betalning)=0) AND ((Avirader.kreditering)=0) AND ((Avirader.ångrad)=0) AND ((Avirader.återbetald)=0))"
                                Else
                                    Sqlstring = Sqlstring + " WHERE (((Avier.[Avtals-ID])=" & Rs.Fields("Avtals-ID").Value & ") AND Avirader.momsad = 0 AND Avirader.Konto2 <> '' AND ((Avirader.Belopp2)>0) AND ((Avier.[From])>='" & Rs.Fields("Fromdatum").Value & "') AND ((Avirader.betalning)=0) AND ((Avirader.kreditering)=0) AND ((Avirader.ångrad)=0) AND ((Avirader.återbetald)=0))"
                                End If
                                Sqlstring = Sqlstring + " ORDER BY Avirader.[Avi-ID], Avirader.[Avirad-ID];"
                                AviradRs = New ADODB.Recordset
                                AviradRs.Open(Sqlstring, connobj, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)

                                While Not AviradRs.EOF
                                    If Rs.Fields("årmånad").Value = 0 Then 'Engångsbelopp 
                                        If Rs.Fields("Avisätt").Value = "Månadsvis" Then
                                            If AviradRs.Fields("Belopp2").Value = Fix(Rs.Fields("Belopp").Value / 12 + 0.5) Then
                                                connobj.Execute("UPDATE Avirader SET [momsad] = 25 WHERE ([Avirad-ID] = " & AviradRs.Fields("Avirad-ID").Value & ")")
                                            End If
                                        ElseIf Rs.Fields("Avisätt").Value = "Kvartalsvis" Then
                                            If AviradRs.Fields("Belopp2").Value = Fix(Rs.Fields("Belopp").Value / 4 + 0.5) Then
                                                connobj.Execute("UPDATE Avirader SET [momsad] = 25 WHERE ([Avirad-ID] = " & AviradRs.Fields("Avirad-ID").Value & ")")
                                            End If
                                        ElseIf Rs.Fields("Avisätt").Value = "Halvårsvis" Then
                                            If AviradRs.Fields("Belopp2").Value = Fix(Rs.Fields("Belopp").Value / 2 + 0.5) Then
                                                connobj.Execute("UPDATE Avirader SET [momsad] = 25 WHERE ([Avirad-ID] = " & AviradRs.Fields("Avirad-ID").Value & ")")
                                            End If
                                        ElseIf Rs.Fields("Avisätt").Value = "Årsvis" Then
                                            If AviradRs.Fields("Belopp2").Value = Rs.Fields("Belopp").Value Then
                                                connobj.Execute("UPDATE Avirader SET [momsad] = 25 WHERE ([Avirad-ID] = " & AviradRs.Fields("Avirad-ID").Value & ")")
                                            End If
                                        End If
                                    Else
                                        ' For an addition with a non-zero årmånad, the notice row
                                        ' must equal Belopp exactly, without division or rounding.
                                        If AviradRs.Fields("Belopp2").Value = Rs.Fields("Belopp").Value Then
                                            connobj.Execute("UPDATE Avirader SET [momsad] = 25 WHERE ([Avirad-ID] = " & AviradRs.Fields("Avirad-ID").Value & ")")
                                        End If
                                    End If
                                    AviradRs.MoveNext()
                                End While
                                AviradRs.Close()
                                AviradRs = Nothing
                            Catch ex As Exception

                            End Try

                            Rs.MoveNext()
                        End While
                        Rs.Close()
                        Rs = Nothing
                        'Hyreshöjning
                        Dim mtal As cl_skapa.avtal = Nothing
                        Dim Slask As Double = 0


                        ' The index helper is given the connection and the settings before LäsKPI
                        ' is called once; Räknauttillägg is then called for each agreement in the
                        ' loop below.
                        Dim Slaskindex As New cyvovel.Class1
                        Slaskindex.conn = connobj
                        Slaskindex.progsettings = progsetting
                        Slaskindex.LäsKPI()
                        ' One row is read per Indexuppräkning of each agreement. The period bounds
                        ' used below are the agreement's own Fromdatum and Tomdatum, not the index
                        ' row's From and Tom.
                        Sqlstring = "SELECT Avtal.[Avtals-ID], Avtal.Avisätt, Avtal.Fromdatum, Avtal.Tomdatum, Indexuppräkning.Basår, Indexuppräkning.Skillnad, Indexuppräkning.Bashyra, Indexuppräkning.[From], Indexuppräkning.Tom, Indexuppräkning.Tillårochmånad, Indexuppräkning.Procent, Indexuppräkning.fårsänkas"
                        Sqlstring = Sqlstring + " FROM Avtal INNER JOIN Indexuppräkning ON Avtal.[Avtals-ID] = Indexuppräkning.[Avtals-ID]"
                        Sqlstring = Sqlstring + " ORDER BY Avtal.[Avtals-ID];"
                        Rs = New ADODB.Recordset
                        Rs.Open(Sqlstring, connobj, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                        While Not Rs.EOF
                            ' The agreement is taken from the loaded Database_avtalcoll. When it
                            ' is not found there, the row is skipped and no notice rows are marked
                            ' for it.
                            mtal = Database_avtalcoll.GetObjektFromID(CLng(Rs.Fields("Avtals-ID").Value))
                            funnits = True
                            Try
                                If Not mtal Is Nothing Then
                                    ' Slask is the amount Räknauttillägg returns for the
                                    ' agreement's index and its tillår value. It takes the place
                                    ' of Belopp in the same per-period division and rounding as
                                    ' above.
                                    Slask = Slaskindex.Räknauttillägg(mtal.index, mtal.index.tillår)
                                    Sqlstring = "SELECT Avier.[Avtals-ID], Avirader.[Avi-ID], Avirader.[Avirad-ID], Avier.[From], Avier.Tom, Avirader.Belopp2, Avirader.betalning, Avirader.kreditering, Avirader.ångrad, Avirader.återbetald, Avirader.Konto2, Avirader.momsad"
                                    Sqlstring = Sqlstring + " FROM Avier INNER JOIN Avirader ON Avier.[Avi-ID] = Avirader.[Avi-ID]"
                                    If Rs.Fields("Tomdatum").Value <> "____-__-__" Then
                                        Sqlstring = Sqlstring + " WHERE (((Avier.[Avtals-ID])=" & Rs.Fields("Avtals-ID").Value & ") AND Avirader.momsad = 0 AND Avirader.Konto2 <> '' AND ((Avirader.Belopp2)>0) AND ((Avier.[From])>='" & Rs.Fields("Fromdatum").Value & "') AND ((Avier.Tom)<='" & Rs.Fields("Tomdatum").Value & "') AND ((Avirader.betalning)=0) AND ((Avirader.kreditering)=0) AND ((Avirader.ångrad)=0) AND ((Avirader.återbetald)=0))"
                                    Else
                                        Sqlstring = Sqlstring + " WHERE (((Avier.[Avtals-ID])=" & Rs.Fields("Avtals-ID").Value & ") AND Avirader.momsad = 0 AND Avirader.Konto2 <> '' AND ((Avirader.Belopp2)>0) AND ((Avier.[From])>='" & Rs.Fields("Fromdatum").Value & "') AND ((Avirader.betalning)=0) AND ((Avirader.kreditering)=0) AND ((Avirader.ångrad)=0) AND ((Avirader.återbetald)=0))"
                                    End If
                                    Sqlstring = Sqlstring + " ORDER BY Avirader.[Avi-ID], Avirader.[Avirad-ID];"
                                    AviradRs = New ADODB.Recordset
                                    AviradRs.Open(Sqlstring, connobj, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                                    While Not AviradRs.EOF
                                        If Rs.Fields("Avisätt").Value = "Månadsvis" Then
                                            ' Example: a monthly agreement with Slask 1200 gives
                                            ' Fix(100 + 0.5) = 100, so only notice rows of exactly
                                            ' 100 are marked.
                                            If AviradRs.Fields("Belopp2").Value = Fix((Slask / 12) + 0.5) Then
                                                connobj.Execute("UPDATE Avirader SET [momsad] = 25 WHERE ([Avirad-ID] = " & AviradRs.Fields("Avirad-ID").Value & ")")
                                            End If
                                        ElseIf Rs.Fields("Avisätt").Value = "Kvartalsvis" Then
                                            If AviradRs.Fields("Belopp2").Value = Fix((Slask / 4) + 0.5) Then
                                                connobj.Execute("UPDATE Avirader SET [momsad] = 25 WHERE ([Avirad-ID] = " & AviradRs.Fields("Avirad-ID").Value & ")")
                                            End If
                                        ElseIf Rs.Fields("Avisätt").Value = "Halvårsvis" Then
                                            If AviradRs.Fields("Belopp2").Value = Fix((Slask / 2) + 0.5) Then
                                                connobj.Execute("UPDATE Avirader SET [momsad] = 25 WHERE ([Avirad-ID] = " & AviradRs.Fields("Avirad-ID").Value & ")")
                                            End If
                                        ElseIf Rs.Fields("Avisätt").Value = "Årsvis" Then
                                            ' For a yearly notice, Belopp2 is compared with Slask
                                            ' directly, with no rounding.
                                            If AviradRs.Fields("Belopp2").Value = Slask Then
                                                connobj.Execute("UPDATE Avirader SET [momsad] = 25 WHERE ([Avirad-ID] = " & AviradRs.Fields("Avirad-ID").Value & ")")
                                            End If
                                        End If
                                        AviradRs.MoveNext()
                                    End While
                                    AviradRs.Close()
                                    AviradRs = Nothing
                                Else
                                    mtal = Nothing
                                End If
                            Catch ex As Exception

                            End Try

                            Rs.MoveNext()
                        End While
                        Rs.Close()
                        Rs = Nothing
                    End If
                Catch ex As Exception
                    ' An error outside the inner Try blocks, such as failing to open one of the
                    ' outer recordsets, ends the remaining passes and is shown in a message box;
                    ' the start then continues.
                    MsgBox(ex.Message)
                End Try
                ' Vacancy is booked only above level 1 and with bokaouthyrt set, whereas the menu
                ' for it further down needs bokaouthyrt alone.
                If progsetting.stegversion > 1 And progsetting.bokaouthyrt Then

                    For Each Fastägare As cl_skapa.Fastägare In Database_ägarecoll
                        ' The period key is the first of the current month: ToShortDateString
                        ' gives yyyy-MM-dd, its first 8 characters keep yyyy-MM-, and 01 is
                        ' appended. An existing Outhyrt row for this owner and period means the
                        ' month is already booked, so later starts in the same month add nothing.
                        Sqlstring = "SELECT * FROM Outhyrt WHERE Period = '" & Now.ToShortDateString.Substring(0, 8) & "01' AND [Fastighetsägare-ID] = " & Fastägare.ID & ";"
                        Rs = New ADODB.Recordset
                        Rs.Open(Sqlstring, connobj, 2, 3)
                        If Rs.EOF Then
                            ' A new period row starts unbooked (Bokförd 0) and records its
                            ' creator, which is 0 when no user is logged in, plus the creation
                            ' time as date and time text.
                            Rs.AddNew()
                            Rs.Fields("Fastighetsägare-ID").value = Fastägare.ID
                            Rs.Fields("Period").value = Now.ToShortDateString.Substring(0, 8) & "01"
                            Rs.Fields("Bokförd").value = 0
                            Rs.Fields("SkapadAv").value = 0
                            If Not progsetting.CurrentUser Is Nothing Then
                                Rs.Fields("SkapadAv").value = progsetting.CurrentUser.ID
                            End If
                            Rs.Fields("SkapadNär").value = Now.ToShortDateString & " " & Now.ToShortTimeString
                            Rs.Update()
                            ' The period's vacancy, which the vacancy journal books (Outhyrtreskontra): each of the
                            ' owner's rental objects with no current agreement, with a month of its yearly rent.
                            For Each ho As cl_skapa.hyresobjekt In Database_hocoll
                                If ho.nuvarandeavtal Is Nothing And ho.Fastighet.Ägare.ID = Fastägare.ID Then
                                    Dim cmd As New ADODB.Command
                                    cmd.ActiveConnection = connobj
                                    cmd.CommandText = "INSERT INTO Outhyrtreskontra ([Period], [Belopp], [Hyresobjekt-ID]) VALUES (?, ?, ?)"
                                    ' The parameters bind to the ? markers by position, so they
                                    ' must be appended in the column order Period, Belopp,
                                    ' Hyresobjekt-ID.
                                    cmd.Parameters.Append(cmd.CreateParameter("Period", ADODB.DataTypeEnum.adVarWChar, , 25, Now.ToShortDateString.Substring(0, 8) & "01"))
                                    ' The amount is stored unrounded as a double; for example, a
                                    ' yearly rent of 10000 is stored as 833.333…
                                    cmd.Parameters.Append(cmd.CreateParameter("Belopp", ADODB.DataTypeEnum.adDouble, , , ho.Hyra / 12))
                                    cmd.Parameters.Append(cmd.CreateParameter("id", ADODB.DataTypeEnum.adInteger, , , ho.HyresobjektID))
                                    cmd.Execute()
                                End If
                            Next
                        End If
                        Rs.Close()
                        Rs = Nothing
                    Next

                End If
                ' Applicants whose end date has passed are deleted; rows with the no-end-date
                ' marker are kept, and when any went the applicants loaded above are read again. This step has
                ' no Try, so an error here ends the routine before the menus below are set.
                Sqlstring = "SELECT * FROM Sökande WHERE Tom < '" & Now.ToShortDateString & "' AND Tom <> '____-__-__';"

                Rs = New ADODB.Recordset
                ' Modes 2 and 3 give a dynamic cursor with optimistic locking, so rows can be
                ' deleted through the recordset. This query goes through conn rather than connobj.
                Rs.Open(Sqlstring, conn, 2, 3)
                ' Whether anything will be deleted is noted before the loop, because once the loop
                ' ends EOF is always True.
                Dim sökandeRaderade As Boolean = Not Rs.EOF
                While Not Rs.EOF
                    ' Each row is deleted in place, and then the cursor moves on.
                    Rs.Delete(ADODB.AffectEnum.adAffectCurrent)
                    Rs.MoveNext()
                End While
                Rs.Close()
                Rs = Nothing
                If sökandeRaderade Then LäsSökande()


                ' These checks and the rights setup run only after all the data passes above.
                ' Sätträttigheter receives CurrentUser even when it is Nothing, as happens when no
                ' users exist.
                KollaAvtal()
                KollaServiceAvtal()
                Sätträttigheter(progsetting.CurrentUser)
                Menu_Visa.Enabled = True


                ToolStrip1.Visible = True
                If progsetting.stegversion = 1 Then
                    If progsetting.harocr Then

                    End If
                    If progsetting.harautogiro Then

                    End If
                Else

                End If
                ' With a logged-in user, the Avisering button is only ever disabled here, so an
                ' earlier Enabled state is kept when mykanejavisera is False. Without a user, the
                ' button follows mykanejavisera directly.
                If Not progsetting.CurrentUser Is Nothing Then
                    If mykanejavisera Then But_Avisering.Enabled = False

                Else
                    But_Avisering.Enabled = Not mykanejavisera
                End If
                ' Calling the click handler directly opens the Minaobjekt window at start, with
                ' But_Minaobjekt as the sender; its grid is then sized to the window.
                But_Minaobjekt_Click(But_Minaobjekt, New System.EventArgs)
                If Not mina_obj Is Nothing Then
                    ' The grid gets the space between the panel and the splitter, and the window
                    ' width less 16; each size is set only when it is positive. Example: a
                    ' splitter Top of 400 and a panel height of 120 give a grid height of 280.
                    If mina_obj.Splitter1.Top - mina_obj.Panel1.Height > 0 Then
                        mina_obj.Grid1.Height = mina_obj.Splitter1.Top - mina_obj.Panel1.Height
                    End If
                    If mina_obj.Width - 16 > 0 Then
                        mina_obj.Grid1.Width = mina_obj.Width - 16
                    End If
                End If
                If progsetting.visakomihåg Then
                    ' Minaobjekt now holds But_Komihåg, so the Komihåg handler gets that button as
                    ' its sender.
                    Minaobjekt = But_Komihåg
                    But_Komihåg_Click(Minaobjekt, New System.EventArgs)
                End If
                ' The Skapa/Utföra window, when its "Visa alltid detta fönster vid start" is ticked.
                If CBool(GetSetting("Dalrorio", "Tools", "Visa", "False")) Then
                    toolwindow = New Tools
                    ' mainfrm is set before Show, so the window has its main form from the moment
                    ' it appears.
                    toolwindow.mainfrm = Me
                    toolwindow.Show()
                End If

                ' When NewKPICalc is set the user is asked, and UppdateraKPItal runs only on Yes;
                ' the setup path below asks the same question.
                If NewKPICalc Then
                    If MsgBox("I denna version av dinafastigheter är tabellen för KPI-tal förändrad." & NL & "KPI-talen används för uträkning av index och måste uppdateras." & NL & NL & "Vill Ni gör detta nu?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, "Uppdatera KPI-tal") = MsgBoxResult.Yes Then
                        UppdateraKPItal()
                    End If

                End If
                TF_Rumsdelar.Enabled = progsetting.användrumsdelar

                ' The deposit journals start hidden. With egenkontoplan they appear if any owner
                ' has använddeposition; otherwise only the global flag counts. The loop has no
                ' early exit, and once shown the items stay shown.
                VisaDepJournaler.Visible = False
                Dep_Sep.Visible = False
                If progsetting.egenkontoplan Then
                    For Each ägare As cl_skapa.Fastägare In Database_ägarecoll
                        If ägare.använddeposition Then
                            VisaDepJournaler.Visible = True
                            Dep_Sep.Visible = True
                        End If
                    Next
                Else
                    If progsetting.använddeposition Then
                        VisaDepJournaler.Visible = True
                        Dep_Sep.Visible = True
                    End If
                End If
                ' Visa_Outhyrt follows bokaouthyrt alone, while the monthly booking above also
                ' needs a level above 1.
                Visa_Outhyrt.Visible = False
                sep_outhyrt.Visible = False
                If progsetting.bokaouthyrt Then
                    Visa_Outhyrt.Visible = True
                    sep_outhyrt.Visible = True
                End If
                ' brf installs rename the two create buttons and show the brf journal items;
                ' nothing here hides those items for other installs.
                If progsetting.brf Then
                    But_SkapaHyresobjekt.Text = "Objekt"
                    But_SkapaHyresgäst.Text = "Boende"
                    Visabrfjournalersep.Visible = True
                    VIsaINFjournaler.Visible = True
                    VIsaYTFjournaler.Visible = True
                End If
            Else
                ' Reached when LäsInDatabas fails. With users configured, the owners are counted
                ' over the whole table; any owners there mean the load found none this user may
                ' see. The user is then told to ask for rights, and Starta ends with the menus
                ' still off.
                If progsetting.antalanvändare > 0 Then

                    Sqlstring = "SELECT Count(Fastighetsägare.[Fastighetsägare-ID]) AS [AntalförFastighetsägare-ID] FROM Fastighetsägare;"
                    Dim Rs As ADODB.Recordset

                    Rs = New ADODB.Recordset
                    Rs.Open(Sqlstring, connobj, 2, 3)
                    If Not Rs.EOF Then
                        ' An error while reading the count is swallowed, and the start falls
                        ' through to the setup dialog; the recordset is closed after the Try
                        ' either way.
                        Try
                            If Rs.Fields("AntalförFastighetsägare-ID").Value > 0 Then
                                MsgBox("Det verkar som om Ni inte har tillgång till några ägare i databasen." & NL & _
                                "Be den som är administratör i dinafastigheter, att ge Er rättigheter" & NL & "till de ägare Ni skall ha tillgång till.", MsgBoxStyle.Exclamation, "Ej tillgång")
                                Rs.Close()
                                Rs = Nothing
                                Exit Sub
                            End If
                        Catch ex As Exception

                        End Try

                    End If
                    Rs.Close()
                    Rs = Nothing
                End If ' antal > 0
                ' With no owners, or with a single-user setup, the settings form is opened modally
                ' on the loaded lists so the first data can be entered.
                Dim aform As New frmSetting
                aform.Database_kategorier = Database_kategorier
                aform.Database_typer = Database_typer
                aform.Database_upps = Database_upps
                aform.Database_förl = Database_förl
                ' An empty BokfKto is made when none is loaded, so the form is never handed
                ' Nothing for the accounts.
                If Database_bokfkonton Is Nothing Then Database_bokfkonton = New cl_skapa.BokfKto("", "", "", "", "", "", "")
                aform.Database_bokfkonton = Database_bokfkonton
                ' The four Visa calls with Nothing fill the form's lists before ShowDialog blocks
                ' until the form is closed.
                aform.VisaKategorier(Nothing)
                aform.VisaTyper(Nothing)
                aform.VisaFörl(Nothing)
                aform.VisaUpps(Nothing)
                aform.ShowDialog()
                ' The main form is enabled only if the owner collection holds at least one owner
                ' after the dialog; otherwise the Visa menu and toolbar stay off. Unlike the
                ' normal path, this path calls neither KollaAvtal, KollaServiceAvtal nor
                ' Sätträttigheter.
                If Database_ägarecoll.Count > 0 Then
                    But_Minaobjekt_Click(But_Minaobjekt, New System.EventArgs)
                    ' On this path, the Minaobjekt button is also marked as checked after its
                    ' handler has run.
                    But_Minaobjekt.Checked = True
                    Menu_Visa.Enabled = True
                    ToolStrip1.Visible = True


                    If Not progsetting.CurrentUser Is Nothing Then
                        If mykanejavisera Then But_Avisering.Enabled = False

                    Else
                        But_Avisering.Enabled = Not mykanejavisera
                    End If
                    If NewKPICalc Then
                        If MsgBox("I denna version av dinafastigheter är tabellen för KPI-tal förändrad." & NL & "KPI-talen används för uträkning av index och måste uppdateras." & NL & NL & "Vill Ni gör detta nu?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, "Uppdatera KPI-tal") = MsgBoxResult.Yes Then
                            UppdateraKPItal()
                        End If

                    End If
                    VisaDepJournaler.Visible = False
                    Dep_Sep.Visible = False
                    If progsetting.egenkontoplan Then
                        For Each Ägare As cl_skapa.Fastägare In Database_ägarecoll
                            If Ägare.använddeposition Then
                                VisaDepJournaler.Visible = True
                                Dep_Sep.Visible = True
                            End If
                        Next
                    Else
                        If progsetting.använddeposition Then
                            VisaDepJournaler.Visible = True
                            Dep_Sep.Visible = True
                        End If
                    End If
                    If progsetting.brf Then
                        But_SkapaHyresobjekt.Text = "Objekt"
                        But_SkapaHyresgäst.Text = "Boende"
                        Visabrfjournalersep.Visible = True
                        VIsaINFjournaler.Visible = True
                        VIsaYTFjournaler.Visible = True 'Måste  köra stegversion 2 på båda....
                    End If
                    ' Above level 1, both the first Settings row and progsetting.mo_visaalla are
                    ' switched off, keeping the stored and in-memory values equal. With no
                    ' Settings row, neither one changes.
                    If progsetting.stegversion > 1 Then
                        Sqlstring = "SELECT * FROM Settings;"
                        Dim brs As ADODB.Recordset

                        brs = New ADODB.Recordset
                        brs.Open(Sqlstring, connobj, 2, 3)
                        If Not brs.EOF Then
                            brs.Fields("mo_visaalla").Value = 0
                            progsetting.mo_visaalla = False
                            brs.Update()
                        End If
                        brs.Close()
                        brs = Nothing
                    End If
                End If
                ' The user has already closed the dialog by this point; Close and clearing the
                ' reference end this routine's use of it.
                aform.Close()
                aform = Nothing
            End If ' Läs in databas ok

        End If

    End Sub
End Class
