''' <summary>
''' Runs one house-intrusion scene as a window sized to the owning CovertAction form. The
''' constructor starts music, initializes House and then MainRoom, and enables a timer. Each tick
''' lets MainRoom advance and possibly end the scene, then advances House, and refreshes the health
''' bar, the action buttons and the alarm flashing from House.mAgent's state. Button handlers change
''' flags on the door or furniture the agent is next to, and the next tick shows those flags in the
''' buttons. Space and keypad 5 toggle crouching, and the shared helpers give squared distances
''' between points.
''' </summary>
Public Class Combat
    Private mCovertAction As CovertAction = Nothing

    Public Sub New(ByVal ca As CovertAction)
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        Dim caSize As System.Drawing.Size = ca.ClientSize
        ' The form is 20 pixels narrower and 60 shorter than the owner's client area, so an
        ' 800x600 client area gives 780x540; the manual start position keeps it at Top 0 and Left
        ' 0.
        Me.Size = New System.Drawing.Size(caSize.Width - 20, caSize.Height - 60)
        Me.Top = 0
        Me.Left = 0
        Me.StartPosition = FormStartPosition.Manual

        ' Add any initialization after the InitializeComponent() call.
        mCovertAction = ca
        mCovertAction.PlayMusic("Music\Combat")
        ' House must be initialized before MainRoom, which receives it, and before mAgent.mHP is
        ' read as the bar's maximum.
        House.Init(ca)
        MainRoom.Init(ca, House)
        AgentHP.Maximum = House.mAgent.mHP
        ' The timer is enabled last, so no tick runs before House and MainRoom are set up.
        Timer.Enabled = True
    End Sub

    Private Sub Timer_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer.Tick
        ' A True result ends the scene: the form closes and the rest of the tick, including
        ' House.TimerTick, is skipped.
        If MainRoom.TimerTick Then
            Me.Close()
            MsgBox("You quickly get out of the house.")
            Return
        End If
        House.TimerTick()

        With House.mAgent
            If (.mHP <= 0) Then
                ' The bar gets 0 rather than mHP, so a negative HP is never written to it.
                AgentHP.Value = 0
                Me.Close()
                MsgBox("You fall to the ground and lose conciousness.")
                Return
            End If

            AgentHP.Value = .mHP

            OpenDoor.Enabled = .CanOpenCloseDoor
            If OpenDoor.Enabled Then
                OpenDoor.BackColor = System.Drawing.Color.Maroon
            Else
                OpenDoor.BackColor = System.Drawing.Color.DimGray
            End If

            Dim f As Furniture = .mNextTo
            Dim s As String
            If f Is Nothing Then
                Search.Enabled = False
                Crack.Enabled = False
                Photo.Enabled = False
                Bug.Enabled = False
                Access.Enabled = False
                s = ""
            Else
                Search.Enabled = f.mCanSearch
                Crack.Enabled = f.CanCrack
                Photo.Enabled = f.CanPhoto
                ' Bug stays disabled once the room is bugged, which is the same test Bug_Click
                ' applies.
                Bug.Enabled = f.mCanBug And Not .mRoomInfo.mBugged
                Access.Enabled = f.mCanAccess
                s = f.mName
                If f.mPhoto Then
                    s = s & " (Photo done)"
                End If
            End If
            ' The bugged note is added even when no furniture is near, so the label can read only
            ' " (Room bugged)".
            If .mRoomInfo.mBugged Then
                s = s & " (Room bugged)"
            End If
            NextTo.Text = s
        End With

        If MainRoom.mAlarm Then
            ' The colors swap only on ticks when MainRoom's countdown is 0, so that countdown sets
            ' the flashing rate; with no alarm the color is reset on every tick.
            If MainRoom.mAlarmColorCountdown = 0 Then
                If Me.BackColor = Color.MidnightBlue Then
                    Me.BackColor = Color.Firebrick
                Else
                    Me.BackColor = Color.MidnightBlue
                End If
            End If
        Else
            Me.BackColor = Color.MidnightBlue
        End If

    End Sub

    Private Sub OpenDoor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OpenDoor.Click
        Dim d As Door = House.mAgent.GetCloserDoor
        If d Is Nothing Then
            Return
        End If
        ' The sound is chosen from the state before the toggle, so a door whose mCrack is True
        ' plays the closing sound.
        If d.mCrack Then
            Dim sp As New System.Media.SoundPlayer(CovertAction.exePath & "Sound\CombatCloseDoor.wav")
            sp.Play()
        Else
            Dim sp As New System.Media.SoundPlayer(CovertAction.exePath & "Sound\CombatOpenDoor.wav")
            sp.Play()
        End If
        d.mCrack = Not d.mCrack
        ' The linked door on the other side takes the same state, so both sides stay in step.
        If Not d.mOtherSide Is Nothing Then
            d.mOtherSide.mCrack = d.mCrack
        End If
    End Sub

    Private Sub Search_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Search.Click
        Dim f As Furniture = House.mAgent.mNextTo
        If f Is Nothing Then
            Return
        End If
        If Not f.mCanSearch Then
            Return
        End If
        ' A drawer that is searched or cracked is closed by one click that clears both flags;
        ' otherwise the click opens it for searching.
        If f.mSearch Or f.mCrack Then
            f.mSearch = False
            f.mCrack = False
            Dim sp As New System.Media.SoundPlayer(CovertAction.exePath & "Sound\CombatCloseDrawer.wav")
            sp.Play()
        Else
            f.mSearch = True
            Dim sp As New System.Media.SoundPlayer(CovertAction.exePath & "Sound\CombatOpenDrawer.wav")
            sp.Play()
        End If
    End Sub

    Private Sub Crack_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Crack.Click
        Dim f As Furniture = House.mAgent.mNextTo
        If f Is Nothing Then
            Return
        End If
        If Not f.CanCrack Then
            Return
        End If
        f.mCrack = True
        Dim sp As New System.Media.SoundPlayer(CovertAction.exePath & "Sound\CombatOpenSafe.wav")
        sp.Play()
    End Sub

    Private Sub Photo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Photo.Click
        Dim f As Furniture = House.mAgent.mNextTo
        If f Is Nothing Then
            Return
        End If
        If Not f.CanPhoto Then
            Return
        End If
        f.mPhoto = True
        Dim sp As New System.Media.SoundPlayer(CovertAction.exePath & "Sound\CombatTakePhoto.wav")
        sp.Play()
        ' The light gray flash lasts until a later tick sets the color again, which is at once
        ' when no alarm is on.
        Me.BackColor = Color.LightGray
        With House.mAgent
            For Each g As Person In House.mGuards
                ' The alarm sounds when any guard that is not Down is in the agent's room; Exit
                ' For raises it only once.
                If (Not (g.mMode = Person.Mode.Down)) And (g.mRoomInfo.Equals(.mRoomInfo)) Then
                    MainRoom.SoundTheAlarm(.mRoomInfo)
                    Exit For
                End If
            Next
        End With
    End Sub

    Private Sub Bug_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Bug.Click
        With House.mAgent
            Dim f As Furniture = .mNextTo
            If f Is Nothing Then
                Return
            End If
            If f.mCanBug And (Not .mRoomInfo.mBugged) Then
                .mRoomInfo.mBugged = True
                Dim sp As New System.Media.SoundPlayer(CovertAction.exePath & "Sound\CombatBug.wav")
                sp.Play()
            End If
        End With
    End Sub

    Private Sub Access_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Access.Click
        Dim f As Furniture = House.mAgent.mNextTo
        If f Is Nothing Then
            Return
        End If
        ' Accessing only plays a sound here and changes no state.
        If f.mCanAccess Then
            Dim sp As New System.Media.SoundPlayer(CovertAction.exePath & "Sound\CombatAccessComputer.wav")
            sp.Play()
        End If
    End Sub

    Private Sub Combat_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' Keypad 5 toggles between crouching and standing, and ProcessMouseMove then updates
        ' MainRoom for the new posture.
        If (e.KeyCode = System.Windows.Forms.Keys.NumPad5) Then
            With House.mAgent
                If .mAction = Person.Action.acCrouching Then
                    .mAction = Person.Action.acStanding
                Else
                    .mAction = Person.Action.acCrouching
                End If
                MainRoom.ProcessMouseMove()
            End With
        End If
    End Sub

    Private Sub Combat_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Me.KeyPress
        ' The space bar gives the same toggle as keypad 5 in Combat_KeyDown.
        If e.KeyChar = " "c Then
            With House.mAgent
                If .mAction = Person.Action.acCrouching Then
                    .mAction = Person.Action.acStanding
                Else
                    .mAction = Person.Action.acCrouching
                End If
                MainRoom.ProcessMouseMove()
            End With
        End If
    End Sub

    Public Shared Function Square(ByVal i As Integer) As Integer
        Return i * i
    End Function

    ''' <summary>
    ''' Returns the squared distance without a square root; for example, (0,0) and (3,4) give 9 + 16
    ''' = 25.
    ''' </summary>
    Public Shared Function Distance2(ByVal p1 As Drawing.Point, ByVal p2 As Drawing.Point) As Integer
        Return Square(p1.X - p2.X) + Square(p1.Y - p2.Y)
    End Function

End Class
