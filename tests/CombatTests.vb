''' <summary>
''' Exercises the combat house: walking people between doors, the door pairing between rooms, sight
''' lines past furniture and the alarm that sends guards. Most tests create a main window with
''' NewMainWindow and then build either bare RoomInfo objects or a whole Combat. They drive the
''' house by calling Move, MoveToward, TimerTick or MoveGuards a bounded number of times and then
''' dispose what they created. Private handlers and fields are reached by name through CallMember,
''' GetField and SetField.
''' </summary>
Public Class CombatTests
    ''' <summary>
    ''' Sizes the room and places its doors first, then furnishes it as an office from the same
    ''' bitmap cache.
    ''' </summary>
    Private Shared Function NewOffice(ByVal ca As CovertAction) As RoomInfo
        Dim cache As New BitmapCache(ca)
        Dim ri As New RoomInfo(ca)
        ri.SetSizeAndDoors(cache)
        ri.SetAsOffice(cache)
        Return ri
    End Function

    ''' <summary>
    ''' Returns the first door of the room that faces the given way, or Nothing when no door does.
    ''' </summary>
    Private Shared Function DoorFacing(ByVal ri As RoomInfo, ByVal facing As Car.Direction) As Door
        For Each d As Door In ri.mDoors
            If d.mFacing = facing Then Return d
        Next
        Return Nothing
    End Function

    <Fact>
    Public Sub GuardWalksFromTheFirstDoorToEveryOtherDoor()
        Dim ca As CovertAction = NewMainWindow()
        Dim ri As RoomInfo = NewOffice(ca)
        ' mDoors is a 1-based Collection, so item 1 is the first door; Door.GetPos puts the guard
        ' 5 px inside the room at that door.
        Dim first As Door = CType(ri.mDoors(1), Door)
        For Each d As Door In ri.mDoors
            Dim guard As New Person(first.GetPos(), Car.Direction.dirSouth, ri)
            ri.SetPath(guard, d.GetPos())
            ' The walk is capped at 1000 steps, so a path that never empties fails the distance
            ' check instead of hanging; Overlap must report nothing at each position the guard
            ' reaches.
            For i As Integer = 1 To 1000
                If guard.mPath.Count = 0 Then Exit For
                guard.Move()
                Assert.False(ri.Overlap(guard.mPos.X, guard.mPos.Y, 0))
            Next
            ' The guard has arrived when its Distance2 from the door's entry point is within
            ' Square(5); the door's facing names the failing door in the message.
            Assert.True(Combat.Distance2(guard.mPos, d.GetPos()) <= Combat.Square(5), d.mFacing.ToString())
        Next
        ca.Dispose()
    End Sub

    <Fact>
    Public Sub PersonPassesAnOpenDoorAndStopsAtAClosedOne()
        Dim ca As CovertAction = NewMainWindow()
        Dim cache As New BitmapCache(ca)
        Dim upper As New RoomInfo(ca), lower As New RoomInfo(ca)
        upper.SetSizeAndDoors(cache)
        lower.SetSizeAndDoors(cache)
        ' A door faces into its own room, so lower's south-facing door sits on its top wall and
        ' upper's north-facing door sits on its bottom wall, across the shared wall.
        Dim top As Door = DoorFacing(lower, Car.Direction.dirSouth)
        Dim bottom As Door = DoorFacing(upper, Car.Direction.dirNorth)
        top.mRoomInfo = lower
        bottom.mRoomInfo = upper
        top.mOtherSide = bottom
        bottom.mOtherSide = top
        Dim p As New Person(top.GetPos(), Car.Direction.dirNorth, lower)
        ' A target straight north at y = 0 pulls the person toward the top wall and the door in
        ' it.
        Dim north As New Point(top.GetPos().X, 0)
        ' While both doors are closed (mCrack False), ten steps must leave the person in lower and
        ' at least one guard size below the floor's top.
        For i As Integer = 1 To 10
            p.MoveToward(north)
        Next
        Assert.Same(lower, p.mRoomInfo)
        Assert.True(p.mPos.Y >= lower.mFloorRect.Top + Person.gGuardSize)
        ' Opening both sides lets the next single step carry the person into upper, where the
        ' paired door becomes the closer one.
        top.mCrack = True
        bottom.mCrack = True
        p.MoveToward(north)
        Assert.Same(upper, p.mRoomInfo)
        Assert.Same(bottom, p.GetCloserDoor())
        ca.Dispose()
    End Sub

    <Fact>
    Public Sub CrackAndPhotoFollowTheState()
        Dim ca As CovertAction = NewMainWindow()
        ' The flags are canBug, canAccess, canSearch, canCrack and high in that order, so this
        ' painting can be searched and cracked and is high.
        Dim painting As New Furniture("Painting", ca, False, False, True, True, True, New BitmapCache(ca))
        ' CanCrack is mCanCrack And Not mCrack, so it is True before cracking and False after;
        ' CanPhoto needs mSearch or mCrack and not mPhoto, so it turns on with the crack and off
        ' once photographed.
        Assert.True(painting.CanCrack())
        Assert.False(painting.CanPhoto())
        painting.mCrack = True
        Assert.False(painting.CanCrack())
        Assert.True(painting.CanPhoto())
        painting.mPhoto = True
        Assert.False(painting.CanPhoto())
        ca.Dispose()
    End Sub

    <Fact>
    Public Sub HighFurnitureBlocksTheViewAndLowDoesNot()
        Dim ca As CovertAction = NewMainWindow()
        Dim cache As New BitmapCache(ca)
        Dim ri As New RoomInfo(ca)
        ' The two people stand 200 px apart on the line y = 200.
        Dim a As New Person(New Point(100, 200), Car.Direction.dirSouth, ri)
        Dim b As New Person(New Point(300, 200), Car.Direction.dirSouth, ri)
        ' The desk's high flag is False, so placed near the line between them it must not block
        ' the view.
        Dim desk As New Furniture("Desk with laptop", ca, False, True, True, False, False, cache)
        desk.mPos = New Point(170, 180)
        ri.AddFurniture(desk)
        Assert.True(ri.CanSee(a, b))
        ' The bookcase is high, and once it is turned east and placed at (160, 120) the view
        ' between the two must be blocked.
        Dim bookcase As New Furniture("Bookcase", ca, False, False, True, False, True, cache)
        bookcase.mPos = New Point(160, 120)
        bookcase.SetFacing(Car.Direction.dirEast)
        ri.AddFurniture(bookcase)
        Assert.False(ri.CanSee(a, b))
        ca.Dispose()
    End Sub

    <Fact>
    Public Sub EveryRoomIsReachableAndInnerDoorsArePairedBothWays()
        Dim ca As CovertAction = NewMainWindow()
        Dim c As New Combat(ca)
        Dim agentRoom As RoomInfo = c.House.GetCurrentRoom()
        ' SetRoomDistanceFrom fills mRoomDist starting from the agent's room; the test takes any
        ' negative value left over as an unreachable room.
        c.House.SetRoomDistanceFrom(agentRoom)
        Dim rooms As Collection = CType(GetField(c.House, "mRooms"), Collection)
        Dim outside As Collection = CType(GetField(c.House, "mOutsideDoors"), Collection)
        ' There must be exactly one guard fewer than there are rooms.
        Assert.Equal(rooms.Count - 1, c.House.mGuards.Count)
        For Each ri As RoomInfo In rooms
            Assert.True(ri.mRoomDist >= 0)
            For Each d As Door In ri.mDoors
                Assert.Same(ri, d.mRoomInfo)
                ' A door without a partner must be one of the house's outside doors. An inner
                ' door's partner must point back at it and face the other way, with the four
                ' directions taken in turn so that adding 2 modulo 4 gives the opposite one.
                If d.mOtherSide Is Nothing Then
                    Assert.Contains(d, outside.Cast(Of Door))
                Else
                    Assert.Same(d, d.mOtherSide.mOtherSide)
                    Assert.Equal((d.mFacing + 2) Mod 4, CInt(d.mOtherSide.mFacing))
                End If
            Next
        Next
        c.Dispose()
        ca.Dispose()
    End Sub

    <Fact>
    Public Sub WalkingOutThroughAnOpenOutsideDoorEndsTheExercise()
        Dim ca As CovertAction = NewMainWindow()
        Dim c As New Combat(ca)
        ' The agent starts next to an outside door, which the Null check on mOtherSide confirms.
        Dim d As Door = c.House.mAgent.GetCloserDoor()
        Assert.Null(d.mOtherSide)
        CallMember(c, "OpenDoor_Click", c, EventArgs.Empty)
        Assert.True(d.mCrack)
        ' The cursor is held just outside the door.
        Dim outsidePoint As New Point(2 * (d.mPos.X + d.mImage.Width \ 2) - d.GetPos().X, 2 * (d.mPos.Y + d.mImage.Height \ 2) - d.GetPos().Y)
        ' outsidePoint mirrors the entry point through the image centre: for a south-facing door
        ' 20 px tall at mPos.Y = 100, the entry y is 115, the centre 110 and the mirrored y 105,
        ' on the far side from the room.
        SetField(c.MainRoom, "mCursorPos", outsidePoint)
        SetField(c.MainRoom, "mMouseDownMeaning", RoomView.MouseDownMeaning.Walk)
        Dim left As Boolean = False
        ' With the cursor held there and Walk set, TimerTick must report True within five ticks,
        ' after the agent has gone out through the open door.
        For i As Integer = 1 To 5
            If c.MainRoom.TimerTick() Then left = True : Exit For
        Next
        Assert.True(left)
        c.Dispose()
        ca.Dispose()
    End Sub

    <Fact>
    Public Sub GuardSentToAnotherRoomWalksThereThroughTheDoors()
        Dim ca As CovertAction = NewMainWindow()
        Dim c As New Combat(ca)
        Dim guard As Person = CType(c.House.mGuards(1), Person)
        Dim target As RoomInfo = c.House.GetCurrentRoom()
        ' The alarm is sounded in the agent's room, and the first guard is then followed for up to
        ' 5000 MoveGuards calls.
        c.MainRoom.SoundTheAlarm(target)
        Dim room As RoomInfo = guard.mRoomInfo
        For i As Integer = 1 To 5000
            If guard.mRoomInfo.Equals(target) Then Exit For
            c.MainRoom.MoveGuards()
            If Not guard.mRoomInfo.Equals(room) Then
                ' A guard changes room only to a neighbour, through a door.
                Assert.Equal(1, Math.Abs(room.mRoomIndex.X - guard.mRoomInfo.mRoomIndex.X) + Math.Abs(room.mRoomIndex.Y - guard.mRoomInfo.mRoomIndex.Y))
                ' mRoomIndex is a grid position, so the check above passes (2,1) to (2,2) and
                ' fails (2,1) to (3,2); room then tracks the latest room so that each change is
                ' measured from the one before it.
                room = guard.mRoomInfo
            End If
        Next
        Assert.Same(target, guard.mRoomInfo)
        c.Dispose()
        ca.Dispose()
    End Sub

    <Fact>
    Public Sub PhotoWithAGuardInTheRoomSendsTheGuardsThere()
        Dim ca As CovertAction = NewMainWindow()
        Dim c As New Combat(ca)
        Dim agent As Person = c.House.mAgent
        Dim room As RoomInfo = agent.mRoomInfo
        Dim witness As Person = CType(c.House.mGuards(1), Person)
        ' The first guard is moved to a random spot in the agent's room to act as a witness.
        witness.mRoomInfo = room
        witness.mPos = room.GetRandomPos()
        Dim painting As New Furniture("Painting", ca, False, False, True, True, True, c.House.mFurnBmpCache)
        ' Setting mSearch makes CanPhoto True, and the painting is set as the piece the agent is
        ' next to.
        painting.mSearch = True
        agent.mNextTo = painting
        CallMember(c, "Photo_Click", c, EventArgs.Empty)
        Assert.True(painting.mPhoto)
        Assert.True(c.MainRoom.mAlarm)
        Assert.Same(room, c.MainRoom.mAlarmRoom)
        ' Guards outside the alarm room must be on their way there: the last entry of each 1-based
        ' mDest is a door whose other side belongs to that room.
        For Each g As Person In c.House.mGuards
            If Not g.mRoomInfo.Equals(room) Then
                Dim last As Door = CType(g.mDest(g.mDest.Count), Door)
                Assert.Same(room, last.mOtherSide.mRoomInfo)
            End If
        Next
        c.Dispose()
        ca.Dispose()
    End Sub
End Class
