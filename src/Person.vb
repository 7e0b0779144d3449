''' <summary>
''' Models a character standing in a room, with its position, facing, posture, combat mode and hit
''' points. Move steps the integer mPos along the waypoints queued in mPath. MoveToward instead
''' walks the fractional mPosX/mPosY straight at a point and checks each step with CanMoveTo.
''' CanMoveTo consults the current RoomInfo's floor bounds, its furniture overlap and the door found
''' by GetCloserDoor. Passing a door that has another side relocates the person and replaces
''' mRoomInfo, so later checks use the new room. GetFacing, AimPrecision and FireGun derive
''' direction, hit quality and damage from the same positions.
''' </summary>
Public Class Person

Public enum Action
    acStanding
    acWalking
    acCrouching
End Enum
''' <summary>
''' Directions run around the compass in order, so neighbouring values are neighbouring directions
''' and a difference taken modulo 8 counts the compass steps between two facings.
''' </summary>
Public enum Facing
    South
    SW
    West
    NW
    North
    NE
    East
    SE
End Enum
Public enum Mode
    Normal
    Waiting
    Down
    Aiming
    Firing
End Enum

''' <summary>
''' How far the body extends on each side of the position when CanMoveTo tests floor edges and
''' furniture; gWalkSteps and gCrouchSteps are the unit steps taken per MoveToward call.
''' </summary>
Public Const gGuardSize = 5
Public Const gWalkSteps As Integer = 3
Public Const gCrouchSteps = 1

''' <summary>
''' mPos is the rounded integer position used for doors and combat; MoveToward accumulates
''' fractional movement in mPosX/mPosY and rewrites mPos from them after each step.
''' </summary>
Public mPos As Point = New Point()
Public mPosX As Double
Public mPosY As Double
Public mFacing As Facing = Facing.South
Public mAction As Action = Action.acStanding
Public mStep As Integer = 0
Public mMode As Mode = Mode.Normal
Public mModeCountdown As Integer = 0
Public mDest As Collection = New Collection
''' <summary>
''' Waypoints for Move, read as Points from index 1 (Collection is 1-based) and removed from the
''' front as each is reached.
''' </summary>
Public mPath As Collection = New Collection
Public mRoomInfo As RoomInfo
Public mNextTo As Furniture = Nothing
Public mSeen As Boolean = False
Public mAimFocus As Integer = 0
''' <summary>
''' Starts equal to the base damage of a full-precision shot; FireGun subtracts damage, and zero or
''' below switches the person to Mode.Down.
''' </summary>
Public mHP As Integer = 20
Public mCorpseFound As Boolean = False

Public Sub New(ByVal pos As Point, ByVal facing As Car.Direction, _
  ByVal roomInfo As RoomInfo)
    MyBase.New
    mPos = pos
    mFacing = facing
    mRoomInfo = roomInfo
    mPosX = pos.X
    mPosY = pos.Y
End Sub

Public Sub SetPath(ByVal path As Collection)
    mPath = path
End Sub

''' <summary>
''' Moves one unit on each axis that still differs, so off-axis waypoints are approached diagonally;
''' e.g. from (0,0) toward (2,5) the three steps reach (1,1), (2,2), then (2,3).
''' </summary>
Public Sub Move()
    Dim i As Integer = 1
    Dim dest As Point
    Do While i <= gWalkSteps
        ' An empty path ends the call and turns walking back into standing; crouching is left as
        ' it is.
        If mPath.Count = 0 Then
            If mAction = Action.acWalking Then _
              mAction = Action.acStanding
            Exit Sub
        Else
            If mAction = Action.acStanding Then mAction = Action.acWalking
        End If
        dest = CType(mPath.Item(1), Point)
        If dest.X < mPos.X Then
            mPos.X -= 1
            If dest.Y < mPos.Y Then
                mPos.Y -= 1
                mFacing = Facing.NW
            ElseIf dest.Y > mPos.Y Then
                mPos.Y += 1
                mFacing = Facing.SW
            Else
                mFacing = Facing.West
            End If
        ElseIf dest.X > mPos.X Then
            mPos.X += 1
            If dest.Y < mPos.Y Then
                mPos.Y -= 1
                mFacing = Facing.NE
            ElseIf dest.Y > mPos.Y Then
                mPos.Y += 1
                mFacing = Facing.SE
            Else
                mFacing = Facing.East
            End If
        Else
            If dest.Y < mPos.Y Then
                mPos.Y -= 1
                mFacing = Facing.North
            ElseIf dest.Y > mPos.Y Then
                mPos.Y += 1
                mFacing = Facing.South
            End If
        End If
        ' A waypoint is dropped only when reached exactly, and the next iteration then heads for
        ' the following one within the same call.
        If dest.X = mPos.X And dest.Y = mPos.Y Then _
          mPath.Remove(1)
        i += 1
    Loop
    ' The animation frame cycles 0..3 once per call, not per unit step, and is skipped when the
    ' path ran out mid-call through the early Exit Sub.
    If mAction = Action.acCrouching Or mAction = Action.acWalking Then _
      mStep = (mStep + 1) Mod 4
End Sub

''' <summary>
''' Only the first edge crossed, in the order left, right, top, bottom, is tested; crossing it
''' succeeds only through the door under mPos when cracked and facing east, west, south or north
''' respectively, and that door is returned through d, otherwise d comes back Nothing.
''' </summary>
Public Function CanMoveTo(ByVal x As Double, ByVal y As Double, _
  ByRef d As Door) As Boolean
    Dim bOk As Boolean = False
    ' The door is chosen from the current position, not from the (x, y) being tested.
    d = GetCloserDoor()
    ' Example: with mFloorRect.Left = 100 and gGuardSize 5, x = 104 takes this branch because 99 <
    ' 100.
    If x - gGuardSize < mRoomInfo.mFloorRect.Left Then
        If Not d Is Nothing AndAlso (d.mCrack And _
          d.mFacing = Car.Direction.dirEast) Then
            bOk = True
        Else
            d = Nothing
        End If
    ElseIf x + gGuardSize > mRoomInfo.mFloorRect.Right Then
        If Not d Is Nothing AndAlso (d.mCrack And _
          d.mFacing = Car.Direction.dirWest) Then
            bOk = True
        Else
            d = Nothing
        End If
    ElseIf y - gGuardSize < mRoomInfo.mFloorRect.Top Then
        If Not d Is Nothing AndAlso (d.mCrack And _
          d.mFacing = Car.Direction.dirSouth) Then
            bOk = True
        Else
            d = Nothing
        End If
    ElseIf y + gGuardSize > mRoomInfo.mFloorRect.Bottom Then
        If Not d Is Nothing AndAlso (d.mCrack And _
          d.mFacing = Car.Direction.dirNorth) Then
            bOk = True
        Else
            d = Nothing
        End If
    Else
        ' Inside the floor no door is reported; the move succeeds only if mRoomInfo.Overlap finds
        ' nothing at the rounded coordinates.
        d = Nothing
        bOk = Not mRoomInfo.Overlap(CInt(x), CInt(y), gGuardSize)
    End If
    Return bOk
End Function

''' <summary>
''' True when the direction to target is within two compass steps of mFacing. Example: facing South
''' (0) with the target NE (5) gives (5 + 8) Mod 8 = 5, folded to 8 - 5 = 3, so False; a target SW
''' gives 1, so True.
''' </summary>
Public Function LookingInDirection(ByVal target As Person) As Boolean
    Dim f As Facing = GetFacing(target)
    Dim d As Integer = Math.Abs((CInt(f) - CInt(mFacing) + 8) Mod 8)
    If d > 4 Then d = 8 - d
    Return d <= 2
End Function

Public Function GetFacing(ByVal target As Person) As Facing
    Return GetFacing(target.mPos.X - mPos.X, target.mPos.Y - mPos.Y)
End Function

''' <summary>
''' The dominant axis gives a cardinal direction when it exceeds twice the other, otherwise the
''' diagonal matching the signs. Example: (10, 3) is East since 10 &gt; 6, (10, 6) is SE. Equal
''' magnitudes fall to the vertical branch, and (0, 0) yields NW.
''' </summary>
Public Function GetFacing(ByVal dx As Integer, ByVal dy As Integer) _
  As Facing
    If Math.Abs(dx) > Math.Abs(dy) Then
        If dx > 0 Then
            If Math.Abs(dx) > 2 * Math.Abs(dy) Then
                Return Facing.East
            ElseIf dy > 0 Then
                Return Facing.SE
            Else
                Return Facing.NE
            End If
        Else
            If Math.Abs(dx) > 2 * Math.Abs(dy) Then
                Return Facing.West
            ElseIf dy > 0 Then
                Return Facing.SW
            Else
                Return Facing.NW
            End If
        End If
    Else
        If dy > 0 Then
            If Math.Abs(dy) > 2 * Math.Abs(dx) Then
                Return Facing.South
            ElseIf dx > 0 Then
                Return Facing.SE
            Else
                Return Facing.SW
            End If
        Else
            If Math.Abs(dy) > 2 * Math.Abs(dx) Then
                Return Facing.North
            ElseIf dx > 0 Then
                Return Facing.NE
            Else
                Return Facing.NW
            End If
        End If
    End If
End Function

' Returns if it stepped out of room
Public Function MoveToward(ByVal dest As Point) As Boolean
    ' Steps up to gWalkSteps times, or gCrouchSteps while crouching, stopping early on arrival or
    ' when blocked; the loop keeps going after a step has left the room.
    Dim bLeftRoom As Boolean = False
    Dim maxSteps As Integer = gWalkSteps
    Dim [step] As Integer
    If mAction = Action.acCrouching Then maxSteps = gCrouchSteps
    For [step] = 1 To maxSteps
        Dim dx As Double = dest.X - mPosX
        Dim dy As Double = dest.Y - mPosY
        ' Arrival means within one unit on both axes, so dest is reached to the nearest unit, not
        ' exactly.
        If Math.Abs(dx) < 1 And Math.Abs(dy) < 1 Then
            If mAction = Action.acWalking Then mAction = Action.acStanding
            Return bLeftRoom
        End If
        If mAction = Action.acStanding Then mAction = Action.acWalking
        mFacing = GetFacing(CInt(dx), CInt(dy))
        Dim x As Double
        Dim y As Double
        ' Dividing by the larger magnitude moves one unit on that axis and a proportional fraction
        ' on the other; e.g. dx = 6, dy = -3 moves x by 1 and y by -0.5.
        If Math.Abs(dx) > Math.Abs(dy) Then
            x = mPosX + dx / Math.Abs(dx)
            y = mPosY + dy / Math.Abs(dx)
        Else
            x = mPosX + dx / Math.Abs(dy)
            y = mPosY + dy / Math.Abs(dy)
        End If
        Dim nearDoor As Door = Nothing
        ' If the full step is blocked, a one-unit slide along y and then along x is tried, each
        ' only when more than one unit remains on that axis. Each CanMoveTo call overwrites
        ' nearDoor, so it holds the door from the last call made.
        If CanMoveTo(x, y, nearDoor) Then
            mPosX = x
            mPosY = y
        ElseIf Math.Abs(dy) > 1 AndAlso _
          CanMoveTo(mPosX, mPosY + Math.Abs(dy) / dy, nearDoor) Then
            mPosY += Math.Abs(dy) / dy
        ElseIf Math.Abs(dx) > 1 AndAlso _
          CanMoveTo(mPosX + Math.Abs(dx) / dx, mPosY, nearDoor) Then
            mPosX += Math.Abs(dx) / dx
        Else
            If mAction = Action.acWalking Then mAction = Action.acStanding
            Return bLeftRoom
        End If
        ' A door with another side moves the person to the linked door's position and makes its
        ' room current; a door without one only marks the room as left.
        If Not nearDoor Is Nothing Then
            If nearDoor.mOtherSide Is Nothing Then
                bLeftRoom = True
            Else
                Dim p As Point = nearDoor.mOtherSide.GetPos()
                mPosX = p.X
                mPosY = p.Y
                mRoomInfo = nearDoor.mOtherSide.mRoomInfo
            End If
        End If
        ' Rounding here keeps mPos, which doors and combat read, in step with the fractional
        ' position.
        mPos.X = CInt(mPosX)
        mPos.Y = CInt(mPosY)
    Next [step]
    If mAction = Action.acCrouching Or mAction = Action.acWalking Then _
      mStep = (mStep + 1) Mod 4
    Return bLeftRoom
End Function

Public Function CanOpenCloseDoor() As Boolean
    Return Not GetCloserDoor() Is Nothing
End Function

''' <summary>
''' Returns the first door whose image rectangle, edges included, contains mPos, or Nothing; list
''' order decides between overlapping doors.
''' </summary>
Public Function GetCloserDoor() As Door
    Dim d As Door = Nothing
    For Each candidate As Door In mRoomInfo.mDoors
        If candidate.mPos.X <= mPos.X And mPos.X <= candidate.mPos.X + candidate.mImage.Width And _
          candidate.mPos.Y <= mPos.Y And mPos.Y <= candidate.mPos.Y + candidate.mImage.Height Then
            d = candidate
            Exit For
        End If
    Next candidate
    Return d
End Function

''' <summary>
''' Offsets are 20 on straight facings and 15 on each axis for diagonals, giving a similar reach;
''' e.g. (100,100) facing NE gives (115,85).
''' </summary>
Public Function GetPosInFront() As Point
    Dim facingPos As Point = New Point(mPos.X, mPos.Y)
    Select Case mFacing
        Case Facing.East
            facingPos.X += 20
        Case Facing.West
            facingPos.X -= 20
        Case Facing.South
            facingPos.Y += 20
        Case Facing.North
            facingPos.Y -= 20
        Case Facing.SE
            facingPos.X += 15
            facingPos.Y += 15
        Case Facing.NE
            facingPos.X += 15
            facingPos.Y -= 15
        Case Facing.NW
            facingPos.X -= 15
            facingPos.Y -= 15
        Case Facing.SW
            facingPos.X -= 15
            facingPos.Y += 15
    End Select
    Return facingPos
End Function

''' <summary>
''' Range r is the rounded square root of Combat.Distance2; e.g. focus 3 at r = 60 gives 30 / 60 =
''' 0.5, and any r from 1 to 30 gives 1 after the cap.
''' </summary>
Public Function AimPrecision(ByVal target As Person) As Double
    Dim r As Integer = CInt(Math.Sqrt(Combat.Distance2(mPos, target.mPos)))
    Dim i As Double = (mAimFocus * 10) / r
    If i > 1 Then i = 1
    Return i
End Function

Public Sub FireGun(ByVal target As Person)
    ' Precision contributes up to 20 and gRand.Next(10) adds a random part; e.g. precision 0.5
    ' gives 10 plus that part.
    Dim dmg As Integer = CInt(AimPrecision(target) * 20) + gRand.Next(10)
    target.mHP -= dmg
    ' A downed target gets countdown -1 and is turned toward the direction from shooter to target;
    ' Play starts the sound without waiting for it to finish.
    If target.mHP <= 0 Then
        target.mMode = Mode.Down
        target.mModeCountdown = -1
        target.mFacing = GetFacing(target)
        Dim p As System.Media.SoundPlayer = _
          New System.Media.SoundPlayer(exePath & "Sound\CombatPistolKill.wav")
        p.Play()
    Else
        Dim p As System.Media.SoundPlayer = _
          New System.Media.SoundPlayer(exePath & "Sound\CombatFirePistol.wav")
        p.Play()
    End If
End Sub

End Class
