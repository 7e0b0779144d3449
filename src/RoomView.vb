''' <summary>
''' Shows the current room of a HouseView and runs its per-tick simulation. TimerTick moves the
''' guards, walks the agent toward the cursor while the button is held, works out which guards are
''' visible, updates aiming, and counts down the alarm before asking for a repaint. The mouse
''' handlers turn the cursor position into a MouseDownMeaning (walk, toggle stand/crouch, or aim at
''' a guard) that TimerTick and the click handler then act on. The alarm fields are shared between
''' guard behaviour and the player's shots, and raising or clearing the alarm gives every guard a
''' new destination. Init must run before any tick, or any paint that uses game state, because it
''' sets mHouse, the cursors and the bitmap cache.
''' </summary>
Public Class RoomView
    Private mCovertAction As CovertAction = Nothing
    Private mHouse As HouseView
    Public mGuardBmpCache As BitmapCache
    Private mOrigPos As Point
    Private mCursorPos As Point
    Public Enum MouseDownMeaning
        Walk
        StandCrouch
        Aim
        None
    End Enum
    ''' <summary>
    ''' MouseDown and ProcessMouseMove set this, and MouseUp clears it. WinForms raises MouseClick
    ''' before MouseUp, so the click handler still sees the value set at button-down.
    ''' </summary>
    Private mMouseDownMeaning As MouseDownMeaning = MouseDownMeaning.None
    ''' <summary>
    ''' Set only while the meaning is Aim, and cleared when the aim is dropped or the shot is fired.
    ''' </summary>
    Private mTarget As Person = Nothing

    Private mWalkCursor, mStandCrouchCursor As Cursor
    ''' <summary>
    ''' Six cursors, indexed 0 to 5, chosen by the agent's aim precision against mTarget.
    ''' </summary>
    Private mAimCursor(5) As Cursor

    Public mAlarm As Boolean = False
    ''' <summary>
    ''' Measured in ticks. SoundTheAlarm resets it to 300 on every call, and the alarm ends once it
    ''' reaches zero.
    ''' </summary>
    Public mAlarmCountdown As Integer
    Public mAlarmSoundCountdown As Integer

    ''' <summary>
    ''' Once the alarm is raised, AdjustAlarm cycles this through 5 down to 0 and back to 5 on each
    ''' tick.
    ''' </summary>
    Public mAlarmColorCountdown As Integer

    Public mAlarmRoom As RoomInfo = Nothing
    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' The MouseMove handler is attached here by hand, unlike the other mouse handlers, which
        ' use Handles.
        AddHandler Me.MouseMove, AddressOf RoomView_MouseMove
    End Sub
    Public Sub Init(ByVal ca As CovertAction, ByVal house As HouseView)
        mCovertAction = ca
        mHouse = house
        mGuardBmpCache = New BitmapCache(ca)
        mWalkCursor = New Cursor(CovertAction.exePath & "Graphic\CombatWalk.cur")
        mStandCrouchCursor = New Cursor(CovertAction.exePath & "Graphic\CombatStandCrouch.cur")
        For i As Integer = 0 To 5
            mAimCursor(i) = New Cursor(CovertAction.exePath & "Graphic\CombatAim" & i & ".cur")
        Next
        Me.Cursor = mWalkCursor
        ' The designer location is stored before SetCurrentRoom moves the control, so each room is
        ' centred against the same fixed 480 by 480 area.
        mOrigPos = Location
        SetCurrentRoom()
    End Sub
    Public Sub SetCurrentRoom()
        Dim ri As RoomInfo = mHouse.GetCurrentRoom
        ' The room size in tiles plus a one-tile border on each side, at 40 pixels per tile. For
        ' example, a 6 by 4 room gives 320 by 240 pixels, which is then offset by 80 to the right
        ' and 120 down.
        Size = New Size((ri.mSize.X + 2) * 40, (ri.mSize.Y + 2) * 40)
        Left = mOrigPos.X + (480 - Size.Width) / 2
        Top = mOrigPos.Y + (480 - Size.Height) / 2
        ' On the first visit only, the room is marked visited and the house map bitmap is redrawn.
        If Not ri.mVisited Then
            ri.mVisited = True
            mHouse.PaintOnBitmap()
        End If
    End Sub
    Public Sub DrawPerson(ByVal guard As Person, ByVal g As Graphics)
        Dim s As String
        Dim mode As Person.Mode = guard.mMode
        Dim facing As Person.Facing = guard.mFacing
        ' Picks the sprite name by priority: downed, then aiming, then firing, then the crouching
        ' or walking animation frame from mStep, and otherwise standing.
        If mode = Person.Mode.Down Then
            s = "AgentDown"
        ElseIf guard.mMode = Person.Mode.Aiming Then
            s = "AgentAiming"
        ElseIf guard.mMode = Person.Mode.Firing Then
            s = "AgentFiring"
        ElseIf guard.mAction = Person.Action.acCrouching Then
            s = "AgentCrouching" & guard.mStep
        ElseIf guard.mAction = Person.Action.acWalking Then
            s = "AgentWalk" & guard.mStep
        Else
            s = "AgentStanding"
        End If
        ' Odd facings use the diagonal "45" sprites and are rounded down to the even facing below,
        ' so facing / 2 picks the orientation. For example, facing 3 gives "…45" at index 1, and
        ' facing 2 gives the plain sprite at index 1.
        If (facing Mod 2) = 1 Then
            s &= "45"
            facing -= 1
        End If
        Dim bm As Image = mGuardBmpCache.GetBitmap("", s, facing / 2, True)
        ' Draws the sprite centred on the person's position.
        g.DrawImage(bm, guard.mPos.X - (bm.Width \ 2), guard.mPos.Y - (bm.Height \ 2))
    End Sub
    Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
        Dim g As Graphics = e.Graphics
        ' Without Init, as in the designer, mHouse is unset, so an empty RoomInfo is painted
        ' instead.
        If mCovertAction Is Nothing Then
            Dim ri As New RoomInfo
            ri.Paint(e.ClipRectangle, g)
        Else
            Dim ri As RoomInfo = mHouse.GetCurrentRoom
            ri.Paint(e.ClipRectangle, g)
            ' Downed guards are drawn in a first pass and upright guards in a second, so bodies
            ' lie underneath standing figures; the agent is drawn last, on top of everyone.
            For Each guard As Person In mHouse.mGuards
                If guard.mSeen And guard.mMode = Person.Mode.Down Then
                    DrawPerson(guard, g)
                End If
            Next guard
            For Each guard As Person In mHouse.mGuards
                If guard.mSeen And guard.mMode <> Person.Mode.Down Then
                    DrawPerson(guard, g)
                End If
            Next guard
            DrawPerson(mHouse.mAgent, g)
        End If
    End Sub
    Public Sub ResetGuardDest()
        For Each g As Person In mHouse.mGuards
            ' Downed guards are given no new destination.
            If g.mMode <> Person.Mode.Down Then
                mHouse.SetRandomDestination(g, mAlarm, mAlarmRoom)
            End If
        Next g
    End Sub
    Public Sub SoundTheAlarm(ByVal ri As RoomInfo)
        ' Only the first call starts the alarm music, the 50-tick sound countdown and the colour
        ' cycle. Later calls only redirect the guards, and only when the alarm moves to a
        ' different room.
        If Not mAlarm Then
            mCovertAction.PlayMusic("Music\Combat With Alarm")
            mAlarm = True
            mAlarmSoundCountdown = 50
            mAlarmColorCountdown = 5
            mAlarmRoom = ri
            ResetGuardDest()
        ElseIf Not mAlarmRoom.Equals(ri) Then
            mAlarmRoom = ri
            ResetGuardDest()
        End If
        ' Every call restarts the 300-tick timeout, so repeated triggers keep the alarm going.
        mAlarmCountdown = 300
    End Sub
    Public Sub AdjustAlarm()
        If mAlarm Then
            If mAlarmSoundCountdown > 0 Then
                ' Plays the siren when the countdown is at 50, 40, 30, 20 and 10, which is five
                ' plays in all.
                If (mAlarmSoundCountdown Mod 10 = 0) Then
                    Dim sp As New System.Media.SoundPlayer(CovertAction.exePath & "Sound\CombatAlarm.wav")
                    sp.Play()
                End If
                mAlarmSoundCountdown -= 1
            End If
            If mAlarmCountdown > 0 Then
                mAlarmCountdown -= 1
            Else
                ' When the timeout runs out, the alarm state is cleared, the normal combat music
                ' returns and the guards get fresh destinations with no alarm room.
                mAlarm = False
                mCovertAction.PlayMusic("Music\Combat")
                mAlarmRoom = Nothing
                ResetGuardDest()
            End If
            If mAlarmColorCountdown > 0 Then
                mAlarmColorCountdown -= 1
            Else
                mAlarmColorCountdown = 5
            End If
        End If
    End Sub
    Public Sub MoveGuards()
        Dim agent As Person = mHouse.mAgent
        ' mGuards is a 1-based collection. The loop bound is evaluated once, so after a removal
        ' the guard count is checked again and i is decremented so that the next guard is not
        ' skipped.
        For i As Integer = 1 To mHouse.mGuards.Count
            If i > mHouse.mGuards.Count Then Exit For
            Dim guard As Person = mHouse.mGuards.Item(i)
            If guard.mMode = Person.Mode.Down Then
                If guard.mSeen Then
                    ' A visible downed guard within 10 pixels of the agent is removed. Squared
                    ' distances are compared so that no square root is needed.
                    If Combat.Distance2(guard.mPos, agent.mPos) <= Combat.Square(10) Then
                        mHouse.mGuards.Remove(i)
                        i -= 1
                    End If
                End If
            Else
                ' A visible live guard that the agent reaches within 10 pixels is removed. If that
                ' guard was facing the agent, the agent loses HP equal to the guard's HP.
                If guard.mSeen AndAlso Combat.Distance2(guard.mPos, agent.mPos) <= Combat.Square(10) Then
                    If guard.LookingInDirection(agent) Then
                        agent.mHP -= guard.mHP
                    End If
                    mHouse.mGuards.Remove(i)
                    i -= 1
                End If
                ' A visible guard that is not already aiming starts aiming if the alarm is on or
                ' it faces the agent. This check comes before the firing check, so a firing guard
                ' that is seen starts aiming again. Its route is dropped, and Next(26) gives an
                ' aim time of 10 to 35 ticks.
                If guard.mSeen And (guard.mMode <> Person.Mode.Aiming) AndAlso (mAlarm Or guard.LookingInDirection(agent)) Then
                    guard.mDest.Clear()
                    guard.mPath.Clear()
                    guard.mMode = Person.Mode.Aiming
                    guard.mModeCountdown = 10 + CovertAction.gRand.Next(26)
                    guard.mAimFocus = 0
                    guard.mFacing = guard.GetFacing(agent)
                ElseIf guard.mMode = Person.Mode.Firing Then
                    If guard.mModeCountdown > 0 Then
                        guard.mModeCountdown -= 1
                    Else
                        guard.mMode = Person.Mode.Normal
                    End If
                ElseIf guard.mMode = Person.Mode.Aiming Then
                    If guard.mSeen Then
                        ' Once a guard has aimed for more than 10 ticks, the alarm is raised in
                        ' the agent's room.
                        If guard.mAimFocus > 10 Then
                            SoundTheAlarm(agent.mRoomInfo)
                        End If
                        If guard.mModeCountdown > 0 Then
                            guard.mModeCountdown -= 1
                            guard.mAimFocus += 1
                            guard.mFacing = guard.GetFacing(agent)
                        Else
                            ' When the aim time runs out, the guard shoots and holds the firing
                            ' pose for 3 ticks before returning to Normal.
                            guard.FireGun(agent)
                            guard.mMode = Person.Mode.Firing
                            guard.mModeCountdown = 3
                        End If
                    Else
                        ' An aiming guard that is no longer seen goes back to Normal.
                        guard.mMode = Person.Mode.Normal
                    End If
                ElseIf guard.mMode = Person.Mode.Normal Then
                    guard.Move()
                    ' An empty path means the guard has arrived, so it switches to Waiting. The
                    ' head of mDest is treated as a Door when more than one entry remains, or when
                    ' any entry remains during an alarm; otherwise it is treated as Furniture.
                    If guard.mPath.Count = 0 Then
                        guard.mMode = Person.Mode.Waiting
                        guard.mModeCountdown = 0
                        If guard.mDest.Count > 1 Or (mAlarm And guard.mDest.Count > 0) Then
                            Dim d As Door = guard.mDest(1)
                            ' The door is opened on both sides. The sound plays only if the
                            ' agent's room is on one side of it.
                            d.mCrack = True
                            d.mOtherSide.mCrack = True
                            If d.mRoomInfo.Equals(agent.mRoomInfo) Or d.mOtherSide.mRoomInfo.Equals(agent.mRoomInfo) Then
                                Dim sp As New System.Media.SoundPlayer(CovertAction.exePath & "Sound\CombatOpenDoor.wav")
                                sp.Play()

                            End If
                            ' Turns the door's facing around within 0 to 3; for example, a door
                            ' facing 1 makes the guard face 3. The guard then waits 10 to 39
                            ' ticks.
                            guard.mFacing = (d.mFacing + 2) Mod 4
                            guard.mModeCountdown = 10 + CovertAction.gRand.Next(30)
                        ElseIf guard.mDest.Count > 0 Then
                            Dim f As Furniture = guard.mDest(1)
                            If f.mCanSearch Then
                                f.mSearch = True
                            End If
                            If f.mCanCrack Then
                                f.mCrack = True
                            End If
                            guard.mFacing = (f.mFacing + 2) Mod 4
                            ' Searching furniture takes longer, from 50 to 149 ticks.
                            guard.mModeCountdown = 50 + CovertAction.gRand.Next(100)
                        End If
                    End If
                ElseIf guard.mMode = Person.Mode.Waiting Then
                    If guard.mModeCountdown > 0 Then
                        guard.mModeCountdown -= 1
                    Else
                        ' When the wait is over at a door, the door is closed on both sides and
                        ' the guard is moved to the other side's position and room before the door
                        ' is removed from mDest.
                        If guard.mDest.Count > 1 Or (mAlarm And guard.mDest.Count > 0) Then
                            Dim d As Door = guard.mDest(1)
                            d.mCrack = False
                            d.mOtherSide.mCrack = False
                            If d.mRoomInfo.Equals(agent.mRoomInfo) Or d.mOtherSide.mRoomInfo.Equals(agent.mRoomInfo) Then
                                Dim sp As New System.Media.SoundPlayer(CovertAction.exePath & "Sound\CombatCloseDoor.wav")
                                sp.Play()

                            End If
                            Dim p As Point = d.mOtherSide.GetPos()
                            guard.mPos.X = p.X
                            guard.mPos.Y = p.Y
                            guard.mRoomInfo = d.mOtherSide.mRoomInfo
                            guard.mDest.Remove(1)
                            ' In the new room, the guard paths to the next furniture entry if
                            ' there is one, and otherwise gets a random destination within the
                            ' room.
                            If guard.mDest.Count = 0 Then
                                guard.mRoomInfo.SetRandomDestination(guard)
                            Else
                                Dim f As Furniture = guard.mDest(1)
                                guard.mRoomInfo.SetPath(guard, f.GetPos(guard.mRoomInfo.mFloorRect))
                            End If
                            guard.mMode = Person.Mode.Normal
                            ' Entering a room that holds an undiscovered body raises the alarm and
                            ' marks that body as found. Only the first such body is handled on
                            ' this tick.
                            For Each g As Person In mHouse.mGuards
                                If g.mMode = Person.Mode.Down And Not g.mCorpseFound And g.mRoomInfo.Equals(guard.mRoomInfo) Then
                                    SoundTheAlarm(guard.mRoomInfo)
                                    g.mCorpseFound = True
                                    Exit For
                                End If
                            Next g
                        ElseIf guard.mDest.Count > 0 Then
                            Dim f As Furniture = guard.mDest(1)
                            If f.mCanSearch Then
                                f.mSearch = False
                            End If
                            If f.mCanCrack Then
                                f.mCrack = False
                            End If
                            ' Once the furniture is finished, its flags are cleared and it is
                            ' removed. The guard stays in Waiting with a zero countdown, so the
                            ' next tick moves on to the branches below.
                            guard.mDest.Remove(1)
                        ElseIf mAlarm Then
                            guard.mRoomInfo.SetRandomDestination(guard)
                            guard.mMode = Person.Mode.Normal
                        Else
                            ' With no destinations left and no alarm, the house picks the next
                            ' destination.
                            mHouse.SetRandomDestination(guard, mAlarm, mAlarmRoom)
                        End If
                    End If
                End If
            End If
        Next i
    End Sub
    Public Function TimerTick() As Boolean
        ' Guards move first, using the visibility flags from the previous tick.
        MoveGuards()
        Dim agent As Person = mHouse.mAgent
        ' The room is captured before the agent moves, and visibility below is computed against
        ' this room.
        Dim room As RoomInfo = agent.mRoomInfo
        Dim moved As Boolean = False
        If mMouseDownMeaning = MouseDownMeaning.Walk Then
            moved = agent.MoveToward(mCursorPos)
            ' Crossing into another room resizes and re-centres the view.
            If Not room.Equals(agent.mRoomInfo) Then
                SetCurrentRoom()
            End If
            agent.mRoomInfo.SetPersonNextToFurniture(agent)
        ElseIf mHouse.mAgent.mAction = Person.Action.acWalking Then
            ' The walking animation stops once the button is released.
            agent.mAction = Person.Action.acStanding
        End If
        For Each guard As Person In mHouse.mGuards
            guard.mSeen = False
            If guard.mRoomInfo.Equals(room) Then
                ' Downed guards in the room are always visible; upright ones are visible only if
                ' CanSee passes.
                If guard.mMode = Person.Mode.Down Then
                    guard.mSeen = True
                Else
                    guard.mSeen = room.CanSee(mHouse.mAgent, guard)
                End If
            End If
        Next guard
        If mMouseDownMeaning = MouseDownMeaning.Aim Then
            ' Aiming continues while the target stays visible and under the cursor, and the
            ' agent's focus rises by 2 each tick.
            If mTarget.mSeen And MouseOnPerson(mCursorPos, mTarget) Then
                agent.mFacing = agent.GetFacing(mTarget)
                agent.mAimFocus += 2
                ' Precision is scaled by five and clamped to 0 to 5 to pick one of the six
                ' cursors; for example, 0.4 selects cursor 2.
                Dim n As Integer = agent.AimPrecision(mTarget) * 5
                If n < 0 Then
                    n = 0
                ElseIf n > 5 Then
                    n = 5
                End If
                Me.Cursor = mAimCursor(n)
            Else
                ' Losing the target or moving the cursor off it cancels the aim and returns the
                ' agent to Normal.
                mMouseDownMeaning = MouseDownMeaning.None
                mTarget = Nothing
                Me.Cursor = mWalkCursor
                agent.mMode = Person.Mode.Normal
            End If
        ElseIf agent.mMode = Person.Mode.Firing Then
            ' The agent's firing pose lasts 3 ticks, the same as a guard's.
            If agent.mModeCountdown > 0 Then
                agent.mModeCountdown -= 1
            Else
                agent.mMode = Person.Mode.Normal
            End If
        End If
        AdjustAlarm()
        Invalidate()
        ' Reports whether MoveToward moved the agent on this tick.
        Return moved
    End Function
    Private Sub RoomView_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseClick
        Dim agent As Person = mHouse.mAgent
        ' Clicking on the agent toggles between standing and crouching.
        If mMouseDownMeaning = MouseDownMeaning.StandCrouch Then
            If agent.mAction = Person.Action.acCrouching Then
                agent.mAction = Person.Action.acStanding
            Else
                agent.mAction = Person.Action.acCrouching
            End If
        ElseIf mMouseDownMeaning = MouseDownMeaning.Aim Then
            agent.FireGun(mTarget)
            mMouseDownMeaning = MouseDownMeaning.None
            agent.mMode = Person.Mode.Firing
            agent.mModeCountdown = 3
            ' Checked after the shot. A target that is now down is reported as a found body only
            ' if another live guard shares the agent's room. A shot that does not down the target
            ' always raises the alarm.
            If mTarget.mMode = Person.Mode.Down Then
                For Each p As Person In mHouse.mGuards
                    If p.mMode <> Person.Mode.Down And p.mRoomInfo.Equals(agent.mRoomInfo) Then
                        mTarget.mCorpseFound = True
                        SoundTheAlarm(agent.mRoomInfo)
                        Exit For
                    End If
                Next p
            Else
                SoundTheAlarm(agent.mRoomInfo)
            End If
            mTarget = Nothing
        End If
    End Sub
    Public Function MouseOnPerson(ByVal p As Point, ByVal pers As Person) As Boolean
        Dim d As Integer = Combat.Distance2(p, pers.mPos)
        ' A hit is anywhere within a 10-pixel radius of the person's centre.
        Return (d <= Combat.Square(10))
    End Function
    Private Sub RoomView_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseDown
        Dim loc As New Point(e.X, e.Y)
        ' While aiming, a press keeps the Aim meaning so that the following click fires.
        If mMouseDownMeaning = MouseDownMeaning.Aim Then Exit Sub
        If MouseOnPerson(loc, mHouse.mAgent) Then
            mMouseDownMeaning = MouseDownMeaning.StandCrouch
            Exit Sub
        End If
        mMouseDownMeaning = MouseDownMeaning.Walk
    End Sub

    Public Sub ProcessMouseMove()
        If mMouseDownMeaning = MouseDownMeaning.Aim Then Exit Sub
        Dim agent As Person = mHouse.mAgent
        For Each g As Person In mHouse.mGuards
            If g.mSeen And g.mMode <> Person.Mode.Down Then
                If MouseOnPerson(mCursorPos, g) Then
                    ' Hovering over a visible live guard starts aiming straight away, without a
                    ' click, and resets the agent's focus. The first guard that matches is used.
                    Me.Cursor = mAimCursor(0)
                    mMouseDownMeaning = MouseDownMeaning.Aim
                    agent.mMode = Person.Mode.Aiming
                    mTarget = g
                    agent.mAimFocus = 0
                    Exit Sub
                End If
            End If
        Next g
        If MouseOnPerson(mCursorPos, mHouse.mAgent) Then
            Me.Cursor = mStandCrouchCursor
            Exit Sub
        End If
        ' Otherwise the cursor shows walk, and the meaning is left unchanged.
        Me.Cursor = mWalkCursor
    End Sub

    Private Sub RoomView_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        ' The latest cursor position is stored so that TimerTick can walk the agent toward it.
        mCursorPos = New Point(e.X, e.Y)
        ProcessMouseMove()
    End Sub

    Private Sub RoomView_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseUp
        ' Any press ends when the button is released, including an aim that was never fired.
        mMouseDownMeaning = MouseDownMeaning.None
    End Sub
End Class
