' Shows, for one action, what its rule requires: either new equipment to install or replace, or a
' room part (a sub-space for the FA case) that gets a new design, with the target's name and room.
' Callers should assign the utrustning and rumsdelar collections before setting åtgärd, because
' that setter looks up the target's name in them. Setting åtgärd also copies the action's rule
' into reg. When the target is missing, Button1 is disabled so only Button2 can close the form.
Partial Public Class frmföljregel
    Inherits System.Windows.Forms.Form

    Dim myprogsettings As cl_skapa.progsettings
    ''' <summary>
    ''' Read by the åtgärd setter when the rule has utrustningid &gt; 0 and the action has
    ''' equipment, so it must be set before åtgärd.
    ''' </summary>
    Public utrustning As UtrustningsColl = Nothing
    ''' <summary>
    ''' Read by the åtgärd setter when the rule has rumsdelid &gt; 0 and the action has a room part,
    ''' so it must be set before åtgärd.
    ''' </summary>
    Public rumsdelar As rumsdelcollection = Nothing
    Dim myåtgreg As cl_skapa.åtgregel
    Dim myåtg As Åtg
    Dim connobj As ADODB.Connection

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    Public Property Conn() As ADODB.Connection
        Get
            Return connobj
        End Get
        Set(ByVal Value As ADODB.Connection)
            connobj = Value

        End Set
    End Property

    Public Property progsetting() As cl_skapa.progsettings
        Get
            Return myprogsettings
        End Get
        Set(ByVal Value As cl_skapa.progsettings)
            ' Stores the settings, then applies col2 to the form and col1 to both buttons; Nothing
            ' is stored without changing any colours.
            myprogsettings = Value
            If Not myprogsettings Is Nothing Then
                Me.BackColor = myprogsettings.col2
                Me.Button1.BackColor = myprogsettings.col1
                Me.Button2.BackColor = myprogsettings.col1
            End If
        End Set
    End Property
    Public Property åtgärd() As Åtg
        Get
            Return myåtg
        End Get
        Set(ByVal Value As Åtg)
            myåtg = Value
            If Not myåtg Is Nothing Then
                ' Overwrites any earlier reg with the rule from the action's code.
                Me.reg = myåtg.kod.regel
                Me.Label1.Text = "Regeln för åtgärden '" & myåtg.kod.namn & "'"
                ' HO is tested before FA, so an action with both takes this branch; with neither,
                ' only Label1 and reg change.
                If Not myåtg.HO Is Nothing Then
                    ' A rule with both ids above zero is treated as an equipment rule; with
                    ' neither above zero, Label2 to Label4 keep their earlier text.
                    If myåtg.kod.regel.utrustningid > 0 Then
                        Me.Label2.Text = "säger att en ny utrustning skall installeras/ersättas."
                        Me.Label3.Text = "Utrustningen som skall installeras/ersättas är:"
                        If Not myåtg.utrustning Is Nothing Then
                            ' The name comes from the collection entry with the same id, not from
                            ' the action's own equipment object.
                            Me.Label4.Text = Me.utrustning.GetObjektFromID(myåtg.utrustning.id).Namn
                        Else
                            Me.Label4.Text = "Saknas på åtgärden!"
                            Me.Label5.Visible = True
                            ' Only a missing equipment target enlarges the form to 198 and moves
                            ' the buttons to 126 so Label5 shows; a missing room part only
                            ' disables Button1.
                            Me.Height = 198
                            Me.Button1.Top = 126
                            Me.Button2.Top = 126
                            Me.Button1.Enabled = False
                        End If
                    ElseIf myåtg.kod.regel.rumsdelid > 0 Then
                        Me.Label2.Text = "säger att en rumsdel skall få nytt utförande."
                        Me.Label3.Text = "Rumsdelen som skall få nytt utförande är:"
                        If Not myåtg.rumsdel Is Nothing Then
                            Me.Label4.Text = rumsdelar.GetObjektFromID(myåtg.rumsdel.id).Namn
                        Else
                            Me.Label4.Text = "Saknas på åtgärden!"
                            Me.Button1.Enabled = False
                        End If
                    End If
                    If Not myåtg.rum Is Nothing Then
                        ' Appended even after "Saknas på åtgärden!", giving for example "Saknas på
                        ' åtgärden! i Kök".
                        Me.Label4.Text &= " i " & myåtg.rum.Namn
                    End If
                ElseIf Not myåtg.FA Is Nothing Then
                    If myåtg.kod.regel.utrustningid > 0 Then
                        Me.Label2.Text = "säger att en ny utrustning skall installeras/ersättas."
                        Me.Label3.Text = "Utrustningen som skall installeras/ersättas är:"
                        If Not myåtg.utrustning Is Nothing Then
                            Me.Label4.Text = Me.utrustning.GetObjektFromID(myåtg.utrustning.id).Namn
                        Else
                            Me.Label4.Text = "Saknas på åtgärden!"
                            Me.Label5.Visible = True
                            Me.Height = 198
                            Me.Button1.Top = 126
                            Me.Button2.Top = 126
                            Me.Button1.Enabled = False
                        End If
                    ElseIf myåtg.kod.regel.rumsdelid > 0 Then
                        ' Same logic as the HO branch, but the wording says delutrymme instead of
                        ' rumsdel.
                        Me.Label2.Text = "säger att en delutrymme skall få nytt utförande."
                        Me.Label3.Text = "Delutrymmet som skall få nytt utförande är:"
                        If Not myåtg.rumsdel Is Nothing Then
                            Me.Label4.Text = rumsdelar.GetObjektFromID(myåtg.rumsdel.id).Namn
                        Else
                            Me.Label4.Text = "Saknas på åtgärden!"
                            Me.Button1.Enabled = False
                        End If
                    End If
                    If Not myåtg.rum Is Nothing Then
                        Me.Label4.Text &= " i " & myåtg.rum.Namn
                    End If
                End If

            End If
        End Set
    End Property

    Public Property reg() As cl_skapa.åtgregel
        'reg åtgregel
        Get
            Return myåtgreg
        End Get
        Set(ByVal Value As cl_skapa.åtgregel)
            myåtgreg = Value

        End Set
    End Property



    Private Sub frmföljregel_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Closes the form exactly as Button2 does; it is disabled when the action lacks its target.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Me.Close()
    End Sub
End Class
