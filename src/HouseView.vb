''' <summary>
''' Generates a grid of rooms, links the facing doors of neighbouring rooms, places the agent at a
''' random outside door and one guard in each of the other rooms, then draws a miniature map with
''' guard and agent markers. Init must run first, because it fills the room grid, the column and row
''' size arrays, and the cached background bitmap that OnPaint reads. Guard routes come from a
''' breadth-first distance labelling of rooms, which each guard then follows downhill, door by door.
''' OnPaint redraws that cached bitmap and adds markers at the current positions.
''' </summary>
Public Class HouseView

    Private mCovertAction As CovertAction = Nothing

    Public mGuards As New Collection
    Public mAgent As Person

    ''' <summary>
    ''' Indexes 0 to 5 exist, but only the first cols or rows entries are filled. The loops over the
    ''' full range skip empty cells, and unused size entries stay 0.
    ''' </summary>
    Private mRoomRowSize(5) As Integer
    Private mRoomColSize(5) As Integer
    Private mRoomInfo(5, 5) As RoomInfo
    Private mRooms As New Collection
    Private mOutsideDoors As New Collection
    Private mOrigPos As Point

    Public mFurnBmpCache As BitmapCache

    Private mCtx As BufferedGraphicsContext
    Private mGraphic As BufferedGraphics

    ''' <summary>
    ''' Side length in pixels of both the off-screen buffer and the cached map bitmap.
    ''' </summary>
    Private Const mSize = 300

    Private mRoomBmp As Bitmap

    ''' <summary>
    ''' Builds a house of 2 to 4 by 2 to 4 offices. Facing doors of neighbouring rooms are joined,
    ''' and the agent comes in through one of the outside doors.
    ''' </summary>
    Public Sub Init(ByVal ca As CovertAction)
        mCovertAction = ca
        mFurnBmpCache = New BitmapCache(ca)

        mCtx = BufferedGraphicsManager.Current
        mCtx.MaximumBuffer = New Size(mSize + 1, mSize + 1)
        mGraphic = mCtx.Allocate(Me.CreateGraphics, New Rectangle(0, 0, mSize, mSize))

        Dim cols As Integer = 2 + CovertAction.gRand.Next(3)
        Dim rows As Integer = 2 + CovertAction.gRand.Next(3)
        For ix As Integer = 0 To cols - 1
            For iy As Integer = 0 To rows - 1
                Dim ri As New RoomInfo(ca)
                ri.mRoomIndex = New Point(ix, iy)
                ri.SetSizeAndDoors(mFurnBmpCache)
                ri.SetAsOffice(mFurnBmpCache)
                mRoomInfo(ix, iy) = ri
                mRooms.Add(ri)
                ' A column is as wide as its widest room and a row as tall as its tallest, so the
                ' miniatures line up on a grid.
                mRoomColSize(ix) = Math.Max(mRoomColSize(ix), ri.mSize.X)
                mRoomRowSize(iy) = Math.Max(mRoomRowSize(iy), ri.mSize.Y)
            Next
        Next

        For Each ri As RoomInfo In mRooms
            For Each d As Door In ri.mDoors
                d.mRoomInfo = ri
                Dim p As Point = ri.mRoomIndex
                ' The neighbour lies opposite the facing, so a south-facing door leads to the row
                ' above (Y minus one) and an east-facing door to the column on the left.
                If d.mFacing = Car.Direction.dirSouth Then
                    p.Y -= 1
                ElseIf d.mFacing = Car.Direction.dirNorth Then
                    p.Y += 1
                ElseIf d.mFacing = Car.Direction.dirEast Then
                    p.X -= 1
                Else
                    p.X += 1
                End If
                ' A door whose neighbour falls outside the grid has no mOtherSide and becomes a
                ' possible entrance.
                If p.X >= 0 And p.X < cols And p.Y >= 0 And p.Y < rows Then
                    For Each od As Door In mRoomInfo(p.X, p.Y).mDoors
                        ' (facing + 2) Mod 4 picks the opposite direction. For example, facing
                        ' value 1 matches a door with value 3 in the neighbouring room.
                        If od.mFacing = (d.mFacing + 2) Mod 4 Then d.mOtherSide = od
                    Next
                Else
                    mOutsideDoors.Add(d)
                End If
            Next
        Next

        ' Collection indexes start at 1, so 1 + Next(Count) selects an item from 1 to Count.
        Dim entry As Door = mOutsideDoors(1 + CovertAction.gRand.Next(mOutsideDoors.Count))
        mAgent = New Person(entry.GetPos(), entry.mFacing, entry.mRoomInfo)
        For Each ri As RoomInfo In mRooms
            If Not ri.Equals(mAgent.mRoomInfo) Then
                Dim g As New Person(ri.GetRandomPos(), Car.Direction.dirSouth, ri)
                mGuards.Add(g)
                SetRandomDestination(g, False, Nothing)
            End If
        Next

        PaintOnBitmap()
    End Sub

    Public Function GetCurrentRoom() As RoomInfo
        Return mAgent.mRoomInfo
    End Function

    ''' <summary>
    ''' Breadth-first labelling: it stamps every room in the current frontier with dist, gathers
    ''' their still-unlabelled neighbours through linked doors, and recurses with dist + 1 until the
    ''' frontier is empty. A room reached from two frontier rooms may be added twice, which only
    ''' stamps it twice.
    ''' </summary>
    Public Sub SetRoomDistance(ByVal rl As Collection, ByVal dist As Integer)
        If rl.Count = 0 Then Exit Sub
        Dim ri As RoomInfo, d As Door, ori As RoomInfo
        For Each ri In rl
            ri.mRoomDist = dist
        Next
        Dim newroomlist As New Collection
        Dim orig As RoomInfo
        For Each orig In rl
            For Each d In orig.mDoors
                If d.mOtherSide IsNot Nothing Then
                    ori = d.mOtherSide.mRoomInfo
                    If ori.mRoomDist < 0 Then
                        newroomlist.Add(ori)
                    End If
                End If
            Next
        Next
        SetRoomDistance(newroomlist, dist + 1)
    End Sub

    ''' <summary>
    ''' Every room is reset to -1 first, because SetRoomDistance treats a negative distance as
    ''' unvisited. Rooms left at -1 are unreachable from ri.
    ''' </summary>
    Public Sub SetRoomDistanceFrom(ByVal ri As RoomInfo)
        Dim ix As Integer, iy As Integer
        For iy = 0 To 5
            For ix = 0 To 5
                If mRoomInfo(ix, iy) IsNot Nothing Then
                    mRoomInfo(ix, iy).mRoomDist = -1
                End If
            Next
        Next
        Dim l As New Collection
        l.Add(ri)
        SetRoomDistance(l, 0)
    End Sub

    ''' <summary>
    ''' The target room is the alarm room when alarm is set. Otherwise there is a one-in-two chance
    ''' of the guard's own room, else any room.
    ''' </summary>
    Public Sub SetRandomDestination(ByVal g As Person, ByVal alarm As Boolean, ByVal alarmRoom As RoomInfo)
        g.mDest.Clear()
        g.mPath.Clear()
        Dim ri As RoomInfo
        If alarm Then
            ri = alarmRoom
        Else
            If CovertAction.gRand.Next(2) = 0 Then
                ri = g.mRoomInfo
            Else
                ri = mRooms(1 + CovertAction.gRand.Next(mRooms.Count))
            End If
        End If
        If Not ri.Equals(g.mRoomInfo) Then
            SetRoomDistanceFrom(ri)
            Dim nextDoor As Door
            Dim newri As RoomInfo
            Dim orig As RoomInfo
            orig = g.mRoomInfo
            ' Walks from the guard's room, each time taking the first door whose far room is
            ' closer to the target, and queues each door until it reaches distance 0. In a 2x2
            ' grid with the target in a corner, the opposite corner has distance 2 and needs two
            ' doors.
            Do While orig.mRoomDist > 0
                For Each nextDoor In orig.mDoors
                    If nextDoor.mOtherSide IsNot Nothing Then
                        newri = nextDoor.mOtherSide.mRoomInfo
                        If newri.mRoomDist < orig.mRoomDist Then
                            g.mDest.Add(nextDoor)
                            orig = newri
                            Exit For
                        End If
                    End If
                Next
            Loop
        End If
        ' Tries up to 10 random furniture pieces whose position the room accepts. If all of them
        ' fail, the whole choice starts again, possibly with a different room.
        If Not alarm Then
            Dim fn As Furniture
            Dim i As Integer = 0
            Do
                i += 1
                If i > 10 Then
                    SetRandomDestination(g, alarm, alarmRoom)
                    Exit Sub
                End If
                fn = ri.mFurnitures(1 + CovertAction.gRand.Next(ri.mFurnitures.Count))
            Loop While Not ri.ValidDestination(fn.GetPos(ri.mFloorRect))
            g.mDest.Add(fn)
        End If
        ' The queue is empty only for an alarm in the guard's own room. In that case the room
        ' chooses a local destination itself.
        If g.mDest.Count = 0 Then
            g.mRoomInfo.SetRandomDestination(g)
        Else
            Dim fn As Furniture = CType(g.mDest(1), Furniture)
            g.mRoomInfo.SetPath(g, fn.GetPos(ri.mFloorRect))
        End If
        ' Any new route returns the guard to normal mode.
        g.mMode = Person.Mode.Normal
    End Sub

    ''' <summary>
    ''' Each room unit takes 4 pixels, with 2 units of padding and a 4-pixel gap. A column 5 units
    ''' wide therefore advances x by (5 + 2) * 4 + 4 = 32.
    ''' </summary>
    Public Sub PaintOnBitmap()
        Dim g As Graphics = mGraphic.Graphics
        g.Clear(Color.Black)
        Dim x As Integer = 2, y As Integer, ix As Integer, iy As Integer, rect As RectangleF
        For ix = 0 To 5
            y = 2
            For iy = 0 To 5
                Dim ri As RoomInfo = mRoomInfo(ix, iy)
                If ri IsNot Nothing Then ri.PaintMiniature(g, x, y)
                y += (mRoomRowSize(iy) + 2) * 4 + 4
            Next
            x += (mRoomColSize(ix) + 2) * 4 + 4
        Next
        rect = New RectangleF(0, 0, mSize, mSize)
        ' The map is cached so that each paint copies one image instead of redrawing every room.
        mRoomBmp = CityView.CopyRect(mGraphic.Graphics, rect)
    End Sub

    Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
        Dim pt As Point, g As Graphics, ix As Integer, iy As Integer
        g = e.Graphics
        ' Before Init there is nothing to draw.
        If mCovertAction Is Nothing Then
            g.Clear(Color.Black)
            Exit Sub
        End If
        g.DrawImage(mRoomBmp, 0, 0)
        ' Recomputes the agent room's offset with the same step formula as PaintOnBitmap. Dividing
        ' positions by 10 scales room coordinates to map pixels.
        Dim x As Integer = 2
        For ix = 0 To mAgent.mRoomInfo.mRoomIndex.X - 1
            x += (mRoomColSize(ix) + 2) * 4 + 4
        Next
        Dim y As Integer = 2
        For iy = 0 To mAgent.mRoomInfo.mRoomIndex.Y - 1
            y += (mRoomRowSize(iy) + 2) * 4 + 4
        Next
        pt = New Point(x + mAgent.mPos.X \ 10, y + mAgent.mPos.Y \ 10)
        x = 2
        Dim vis As Boolean
        For ix = 0 To 5
            y = 2
            For iy = 0 To 5
                Dim ri As RoomInfo = mRoomInfo(ix, iy)
                If ri IsNot Nothing Then
                    For Each gd As Person In mGuards
                        If gd.mRoomInfo.Equals(ri) And (Not gd.mMode = Person.Mode.Down) Then
                            Dim p As Point = New Point(x + gd.mPos.X \ 10, y + gd.mPos.Y \ 10)
                            ' Guards that are down are never drawn. A guard in a bugged room is
                            ' always shown. A guard in another room is shown only within the
                            ' Combat.Distance2 threshold of the agent, and an unbugged guard in
                            ' the agent's own room stays hidden.
                            vis = gd.mRoomInfo.mBugged
                            If Not vis And Not gd.mRoomInfo.Equals(mAgent.mRoomInfo) Then
                                vis = Combat.Distance2(pt, p) <= Combat.Square(10 * 10)
                            End If
                            If vis Then
                                g.FillRectangle(Brushes.Yellow, p.X, p.Y, 2, 2)
                            End If
                        End If
                    Next
                End If
                y += (mRoomRowSize(iy) + 2) * 4 + 4
            Next
            x += (mRoomColSize(ix) + 2) * 4 + 4
        Next
        ' The agent is drawn last so that its marker stays on top of guard markers.
        g.FillRectangle(Brushes.Red, pt.X, pt.Y, 2, 2)
    End Sub

    Public Sub TimerTick()
        Invalidate()
    End Sub
End Class
