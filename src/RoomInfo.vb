' Models one room of a building: it sizes a floor in 40 px cells inside a 40 px wall band, adds
' doors and furniture, and paints the room in full size and as a map miniature. Movement uses a
' grid of 10 px cells held in mDistMatrix. In that grid, negative values mark furniture, zero
' marks free cells not yet reached, and positive values give the step count from the current
' destination, which is 1. SetDestination floods this grid outward from the destination, and
' FillPath then walks downhill from a start point to build a guard's path. SetAsOffice keeps
' regenerating furniture until every door can reach the first door. CanSee tests a line of sight
' against each furniture rectangle's edges.
Partial Public Class RoomInfo

    Private mCovertAction As CovertAction
    Private mWallColor As Color
    Private mSkirtingColor As Color
    Public mRoomName As String
    Public mSize As Point 'dimensions (cells of 1m)
    Public mFloorRect As Rectangle 'coordinates
    Public mFloorBrush As Brush
    Public mBmpCache As BitmapCache
    Public mRoomIndex As Point 'ubication of room, (0,0) being bottom left
    Public mBugged As Boolean
    Public mVisited As Boolean
    Public mFurnitures As Collection
    Public mDoors As Collection

    ''' <summary>
    ''' Defaults to a 10 by 10 room so that mDistMatrix is allocated before any furniture is added.
    ''' </summary>
    Public Sub New()
        mFurnitures = New Collection
        mDoors = New Collection
        mWallColor = Color.AntiqueWhite
        mSkirtingColor = Color.White
        mFloorBrush = New SolidBrush(Color.FromArgb(167, 153, 144))
        SetSize(10, 10)
    End Sub

    Public Sub New(ByVal ca As CovertAction)
        Me.New()
        mCovertAction = ca
    End Sub

    ''' <summary>
    ''' The floor is w by h cells of 40 px inside a 40 px wall band, walked on a grid of 10 px
    ''' cells.
    ''' </summary>
    Public Sub SetSize(ByVal w As Integer, ByVal h As Integer)
        ' Worked example: with w = 6 the floor is 240 px wide, starting at x = 40, and mDistW =
        ' 23, giving 24 grid columns of 10 px each.
        mSize = New Point(w, h)
        mFloorRect = New Rectangle(40, 40, w * 40, h * 40)
        mDistW = w * 4 - 1
        mDistH = h * 4 - 1
        ReDim mDistMatrix(mDistW, mDistH)
    End Sub

    ''' <summary>
    ''' An open door shows the floor through its doorway.
    ''' </summary>
    Public Sub Paint(ByVal clipRect As Rectangle, ByVal g As Graphics)
        ' Drawing order matters: walls first, then floor and skirting, then doors, and furniture
        ' last so it sits on top.
        g.Clear(mWallColor)
        g.FillRectangle(mFloorBrush, mFloorRect)
        Dim p As New Pen(mSkirtingColor)
        p.Width = 4
        g.DrawRectangle(p, mFloorRect)
        p.Dispose()
        For Each d As Door In mDoors
            ' For a door with mCrack set, its taken-space rectangle is painted in the floor colour
            ' instead of drawing the door image.
            If d.mCrack Then
                g.FillRectangle(mFloorBrush, d.GetSpaceTakenRect())
            Else
                g.DrawImage(d.mImage, d.mPos)
            End If
        Next
        For Each f As Furniture In mFurnitures
            g.DrawImage(f.mImage, f.mPos)
        Next
    End Sub

    Public Sub SetSizeAndDoors(ByVal bmpCache As BitmapCache)

        ' gRand.Next(4) yields 0 to 3, so each side of the room is 6 to 9 cells long.
        SetSize(CovertAction.gRand.Next(4) + 6, CovertAction.gRand.Next(4) + 6)
        Dim d As Door

        ' Creates one door for each direction value from dirSouth through dirEast. Each door is
        ' centred on its wall and placed 30 px outside the floor edge, into the wall band.
        For k = Car.Direction.dirSouth To Car.Direction.dirEast
            d = New Door(mCovertAction, bmpCache)
            Dim pos As Point
            If k = Car.Direction.dirSouth Then
                ' Integer conversion of these Double results rounds them. For an 8-cell floor the
                ' centre is 40 + 160 = 200, minus half the image width.
                pos = New Point(mFloorRect.Left + mFloorRect.Width / 2 - d.mImage.Width / 2, mFloorRect.Top - 30)
            ElseIf k = Car.Direction.dirNorth Then
                pos = New Point(mFloorRect.Left + mFloorRect.Width / 2 - d.mImage.Width / 2, mFloorRect.Bottom + 30 - d.mImage.Height)
            ElseIf k = Car.Direction.dirEast Then
                pos = New Point(mFloorRect.Left - 30, mFloorRect.Top + mFloorRect.Height / 2 - d.mImage.Height / 2)
            Else
                pos = New Point(mFloorRect.Right + 30 - d.mImage.Height, mFloorRect.Top + mFloorRect.Height / 2 - d.mImage.Height / 2)
            End If
            d.SetSpecificPos(pos, k)
            mDoors.Add(d)
        Next

    End Sub

#Region "distante matrix"

    Public mRoomDist As Integer
    Private mDistMatrix(,) As Integer
    Private mDistW, mDistH As Integer

    ''' <summary>
    ''' Zeroes every cell, including furniture marks, so it suits a full rebuild before furniture is
    ''' added again.
    ''' </summary>
    Public Sub ClearDistMatrix()

        For i = 0 To mDistW
            For j = 0 To mDistH
                mDistMatrix(i, j) = 0
            Next
        Next

    End Sub

    Public Sub AddFurniture(ByVal furn As Furniture)

        mFurnitures.Add(furn)
        ' Marks every grid cell whose centre lies within the furniture rectangle grown by 5 px on
        ' each side. For example, with floor left 40 and rect left 100 and right 140, ti =
        ' ceil(50/10) = 5 (centre 95) and bi = floor(100/10) = 10 (centre 145).
        Dim rect As Rectangle = furn.GetSpaceTakenRect()

        'set that cell as occupied
        Dim ti, tj, bi, bj As Integer
        'top
        ti = CInt(Math.Ceiling((rect.Left - mFloorRect.Left - 5 - 5) / 10)) 'round up
        'bottom
        bi = CInt(Math.Floor((rect.Right - mFloorRect.Left - 5 + 5) / 10)) 'round down
        'left
        tj = CInt(Math.Ceiling((rect.Top - mFloorRect.Top - 5 - 5) / 10)) 'round up
        'right
        bj = CInt(Math.Floor((rect.Bottom - mFloorRect.Top - 5 + 5) / 10)) 'round down
        ' The indices are clamped to the grid so furniture touching the walls cannot index outside
        ' the matrix.
        If ti < 0 Then ti = 0
        If bi > mDistW Then bi = mDistW
        If tj < 0 Then tj = 0
        If bj > mDistH Then bj = mDistH
        For i = ti To bi
            For j = tj To bj
                ' Each cell stores the negative of the new collection count. Values stay below
                ' zero, so the flood fill and ValidDestination treat the cells as blocked.
                mDistMatrix(i, j) = -mFurnitures.Count
            Next
        Next

    End Sub

#End Region

    Public Sub SetAsOffice(ByVal bmpCache As BitmapCache)

        mBmpCache = bmpCache
        Dim i, ii As Integer
        Dim furn As Furniture

        ' Each pass rebuilds the furniture from scratch on the existing doors. The pass repeats
        ' until CanNavigateBetweenDoors finds every door reachable.
        Do
            mFurnitures = New Collection
            'choose furniture and place it in room, making sure not blocking doors or walkways

            mWallColor = Color.AntiqueWhite
            mSkirtingColor = Color.White
            mRoomName = "Office"
            mFloorBrush = New SolidBrush(Color.FromArgb(167, 153, 144))
            ' Old obstacle marks must be wiped here, or furniture from a rejected pass would still
            ' block cells.
            ClearDistMatrix()


            ''''''''''''''furniture general to office
            'phones
            For i = 1 To CovertAction.gRand.Next(2) + 1
                furn = New Furniture("Phone", mCovertAction, True, False, False, False, True, bmpCache)
                ' A piece is added, and its cells marked, only when SetRandomPos returns True.
                ' Unplaced pieces are simply dropped.
                If furn.SetRandomPos(-30, mSize, mFloorRect, mFurnitures, mDoors) Then
                    AddFurniture(furn)
                End If
            Next

            'paintings
            For i = 1 To CovertAction.gRand.Next(6) + 1
                furn = New Furniture("Painting", mCovertAction, False, False, True, True, True, bmpCache)
                If furn.SetRandomPos(-30, mSize, mFloorRect, mFurnitures, mDoors) Then
                    AddFurniture(furn)
                End If
            Next

            'bookcases
            For i = 1 To (mSize.X + mSize.Y) / 4
                furn = New Furniture("Bookcase", mCovertAction, False, False, True, False, True, bmpCache)
                If furn.SetRandomPos(-30, mSize, mFloorRect, mFurnitures, mDoors) Then
                    AddFurniture(furn)
                End If
            Next

            'desk
            Dim half As Integer
            ' half is half the shorter floor side in pixels. It bounds the random first argument
            ' given to SetRandomPos for desks and plants.
            If mFloorRect.Width < mFloorRect.Height Then
                half = (mFloorRect.Width) / 2
            Else
                half = (mFloorRect.Height) / 2
            End If
            ' For example, 6 by 6 cells gives 36 / 15 = 2.4, so 2 desks, and 9 by 9 gives 81 / 15
            ' = 5.4, so 5.
            For i = 1 To mSize.X * mSize.Y / 15
                furn = New Furniture("Desk with laptop", mCovertAction, False, True, True, False, False, bmpCache)
                If furn.SetRandomPos(CovertAction.gRand.Next(half - furn.mImage.Height), mSize, mFloorRect, mFurnitures, mDoors) Then
                    AddFurniture(furn)
                End If
            Next

            For i = 1 To mSize.X * mSize.Y / 15
                furn = New Furniture("Plant", mCovertAction, True, False, False, False, False, bmpCache)
                If furn.SetRandomPos(CovertAction.gRand.Next(half - furn.mImage.Height), mSize, mFloorRect, mFurnitures, mDoors) Then
                    AddFurniture(furn)
                End If
            Next

        Loop Until CanNavigateBetweenDoors()

    End Sub

#Region "Distance matrix"

    Public Function Index2Coord(ByVal i As Integer, ByVal offSet As Integer) As Integer

        ' Returns the pixel centre of grid cell i. For example, i = 3 with offset 40 gives 75.
        Return offSet + 5 + 10 * i

    End Function

    Public Function Coord2Index(ByVal x As Integer, ByVal offSet As Integer) As Integer

        ' Inverse of Index2Coord. The Double quotient is rounded to the nearest integer on return,
        ' so any point within about 5 px of a cell centre maps to that cell.
        Return (x - offSet - 5) / 10

    End Function

    Public Function Coord2Index(ByVal p As Point) As Point

        Return New Point(Coord2Index(p.X, mFloorRect.Left), Coord2Index(p.Y, mFloorRect.Top))

    End Function

    Public Function Overlap(ByVal x As Integer, ByVal y As Integer, ByVal gSize As Integer) As Boolean

        Return Not OverlapWith(x, y, gSize) Is Nothing

    End Function

    Public Function OverlapWith(ByVal x As Integer, ByVal y As Integer, ByVal gSize As Integer) As Furniture

        ' Builds a square of half-size gSize around (x, y) and returns the first furniture whose
        ' taken space intersects it, or Nothing.
        Dim s1 As Rectangle = New Rectangle(x - gSize, y - gSize, 2 * gSize, 2 * gSize)
        Dim s2 As Rectangle

        For Each f As Furniture In mFurnitures
            s2 = f.GetSpaceTakenRect()
            If s1.IntersectsWith(s2) Then Return f
        Next
        Return Nothing

    End Function

    Public Function LineOfSightBlocked(ByVal p1 As Person, ByVal p2 As Person, ByVal f As Furniture, ByVal pct As Double, ByVal dist As Integer) As Boolean

        ' High furniture always blocks, and so does any furniture when both persons are crouching.
        ' When only one person crouches, furniture blocks only if the squared distance exceeds
        ' Combat.Square(80) and the crossing lies in that person's third of the line. For example,
        ' if p1 crouches and the crossing is at pct 0.2, the sight line is blocked.
        If f.mHigh Or (p1.mAction = Person.Action.acCrouching And p2.mAction = Person.Action.acCrouching) Then
            Return True
        ElseIf p1.mAction = Person.Action.acCrouching And dist > Combat.Square(80) And pct <= 1 / 3 Then
            Return True
        ElseIf p2.mAction = Person.Action.acCrouching And dist > Combat.Square(80) And pct >= 2 / 3 Then
            Return True
        Else
            Return False
        End If

    End Function

    Public Function IntersectHPct(ByVal p1 As Person, ByVal p2 As Person, ByVal y As Integer) As Double

        If (p1.mPos.Y <= y And y <= p2.mPos.Y) Or (p2.mPos.Y <= y And y <= p1.mPos.Y) Then
            ' Returns the fraction along p1 to p2 where the line meets height y. For example, Y
            ' going 0 to 100 with y = 25 gives 0.25. It returns -1 when y lies outside the
            ' segment. Callers must avoid equal Y values, which would divide by zero.
            Return (y - p1.mPos.Y) / (p2.mPos.Y - p1.mPos.Y)
        Else
            Return -1
        End If

    End Function

    Public Function IntersectVPct(ByVal p1 As Person, ByVal p2 As Person, ByVal x As Integer) As Double

        If (p1.mPos.X <= x And x <= p2.mPos.X) Or (p2.mPos.X <= x And x <= p1.mPos.X) Then
            ' Same as IntersectHPct but on X. CanSee calls it only when the X values differ.
            Return (x - p1.mPos.X) / (p2.mPos.X - p1.mPos.X)
        Else
            Return -1
        End If

    End Function

    Public Function CanSee(ByVal p1 As Person, ByVal p2 As Person) As Boolean
        'check if there's a furniture on the line of sight

        Dim deltaX As Integer = p2.mPos.X - p1.mPos.X
        Dim deltaY As Integer = p2.mPos.Y - p1.mPos.Y
        ' Squared distance, so the comparison in LineOfSightBlocked needs no square root.
        Dim dist As Integer = Combat.Square(deltaX) + Combat.Square(deltaY) 'optimization purposes
        Dim f As Furniture
        Dim r As Rectangle
        Dim pct As Double
        Dim x, y As Integer
        For i = 1 To mFurnitures.Count
            f = mFurnitures.Item(i)
            r = f.GetSpaceTakenRect()
            ' Horizontal rectangle edges are tested only when the line is not horizontal, because
            ' IntersectHPct would otherwise divide by zero.
            If p1.mPos.Y <> p2.mPos.Y Then
                pct = IntersectHPct(p1, p2, r.Top)
                If 0 <= pct And pct <= 1 Then
                    ' x is the crossing point on the top edge. The furniture counts only if x
                    ' falls within the edge's horizontal span.
                    x = deltaX * pct + p1.mPos.X
                    If r.Left <= x And x <= r.Right Then
                        If LineOfSightBlocked(p1, p2, f, pct, dist) Then Return False
                    End If
                End If
                pct = IntersectHPct(p1, p2, r.Bottom)
                If 0 <= pct And pct <= 1 Then
                    x = deltaX * pct + p1.mPos.X
                    If r.Left <= x And x <= r.Right Then
                        If LineOfSightBlocked(p1, p2, f, pct, dist) Then Return False
                    End If
                End If
            End If
            ' Tests the vertical edges the same way, using the Y value at the crossing.
            If p1.mPos.X <> p2.mPos.X Then
                pct = IntersectVPct(p1, p2, r.Left)
                If 0 <= pct And pct <= 1 Then
                    y = deltaY * pct + p1.mPos.Y
                    If r.Top <= y And y <= r.Bottom Then
                        If LineOfSightBlocked(p1, p2, f, pct, dist) Then Return False
                    End If
                End If
                pct = IntersectVPct(p1, p2, r.Right)
                If 0 <= pct And pct <= 1 Then
                    y = deltaY * pct + p1.mPos.Y
                    If r.Top <= y And y <= r.Bottom Then
                        If LineOfSightBlocked(p1, p2, f, pct, dist) Then Return False
                    End If
                End If
            End If
        Next
        ' No furniture edge blocked the segment.
        Return True

    End Function

    Public Sub InitializeDistMatrix()
        'adjust matrix for overlaps
        Dim x, y As Integer

        For i = 0 To mDistW
            x = Index2Coord(i, mFloorRect.Left)
            For j = 0 To mDistH
                y = Index2Coord(j, mFloorRect.Top)
                ' Grid cell centres whose 10 px square touches furniture become -1, and all others
                ' become 0. This rebuilds the marks without the per-piece values that AddFurniture
                ' writes.
                If Overlap(x, y, 5) Then mDistMatrix(i, j) = -1 Else mDistMatrix(i, j) = 0
            Next j
        Next i

    End Sub

    Public Sub ResetDistMatrix()

        For i As Integer = 0 To mDistW
            For j As Integer = 0 To mDistH
                ' Only distance values are cleared, so furniture marks survive between
                ' destinations.
                If mDistMatrix(i, j) > 0 Then mDistMatrix(i, j) = 0
            Next
        Next

    End Sub

    ''' <summary>
    ''' Breadth-first flood fill, one recursion per wave. Each free (zero) 4-neighbour of a frontier
    ''' cell gets the frontier value plus 1 and joins the next wave. A cell set earlier in the same
    ''' wave is no longer zero, so it is not queued twice. Recursion depth equals the longest path
    ''' length.
    ''' </summary>
    Public Sub AdjustMatrix(ByRef points As Collection)

        Dim d As Integer
        Dim current As Point
        Dim newPoints As New Collection

        For Each current In points
            d = mDistMatrix(current.X, current.Y)
            If current.X > 0 AndAlso mDistMatrix(current.X - 1, current.Y) = 0 Then
                mDistMatrix(current.X - 1, current.Y) = d + 1
                newPoints.Add(New Point(current.X - 1, current.Y))
            End If
            If current.Y > 0 AndAlso mDistMatrix(current.X, current.Y - 1) = 0 Then
                mDistMatrix(current.X, current.Y - 1) = d + 1
                newPoints.Add(New Point(current.X, current.Y - 1))
            End If
            If current.X < mDistW AndAlso mDistMatrix(current.X + 1, current.Y) = 0 Then
                mDistMatrix(current.X + 1, current.Y) = d + 1
                newPoints.Add(New Point(current.X + 1, current.Y))
            End If
            If current.Y < mDistH AndAlso mDistMatrix(current.X, current.Y + 1) = 0 Then
                mDistMatrix(current.X, current.Y + 1) = d + 1
                newPoints.Add(New Point(current.X, current.Y + 1))
            End If
        Next

        If newPoints.Count > 0 Then
            AdjustMatrix(newPoints)
        End If

    End Sub

    Public Sub SetDestination(ByVal dest As Point) 'dest in coordinates, not indeces
        'entry point for the rest of the app

        'reset matrix
        ResetDistMatrix()
        'convert to index
        Dim ptT As Point = Coord2Index(dest)
        Dim points As New Collection
        points.Add(ptT)
        'set original point
        mDistMatrix(ptT.X, ptT.Y) = 1
        'call adjust matrix
        AdjustMatrix(points)

    End Sub

    Public Function ValidDestination(ByVal dest As Point) As Boolean
        'dest is in coords

        Dim ptT As Point = Coord2Index(dest)

        If ptT.X >= 0 And ptT.X <= mDistW And ptT.Y >= 0 And ptT.Y <= mDistH Then
            ' A target is valid when it is inside the grid and not a furniture cell. Unreached
            ' cells still count as valid.
            Return mDistMatrix(ptT.X, ptT.Y) >= 0
        Else
            Return False
        End If

    End Function

    Public Sub FillPath(ByVal result As Collection, ByVal orig As Point)
        'orig is coordinates, not index

        'convert origin
        Dim i As Integer = Coord2Index(orig.X, mFloorRect.Left)
        Dim j As Integer = Coord2Index(orig.Y, mFloorRect.Top)
        FillPath(result, i, j)

    End Sub

    ''' <summary>
    ''' Greedy descent: among the up to 8 neighbours, it picks the smallest positive value lower
    ''' than the current one. Diagonal steps are allowed, so from a cell of 5 a diagonal neighbour
    ''' of 3 beats an orthogonal 4. Each chosen cell centre is appended until value 1 is reached.
    ''' </summary>
    Public Sub FillPath(ByVal result As Collection, ByVal i As Integer, ByVal j As Integer)

        'search neighbours
        Dim minP As Point
        Dim minD As Integer
        Dim k, l As Integer

        minP = New Point(i, j)
        ' If the start cell is 0 or negative, no positive neighbour can be smaller, so the path
        ' stays empty.
        minD = mDistMatrix(i, j)
        For k = i - 1 To i + 1
            If k >= 0 And k <= mDistW Then
                For l = j - 1 To j + 1
                    If l >= 0 And l <= mDistH Then
                        If mDistMatrix(k, l) < minD And mDistMatrix(k, l) > 0 Then
                            minP = New Point(k, l)
                            minD = mDistMatrix(k, l)
                        End If
                    End If
                Next
            End If
        Next

        ' There is no lower neighbour, so the walk stops here without reaching the destination.
        If minP.X = i And minP.Y = j Then 'local minimum
            Exit Sub
        Else
            result.Add(New Point(Index2Coord(minP.X, mFloorRect.Left), Index2Coord(minP.Y, mFloorRect.Top)))
            If minD > 1 Then
                FillPath(result, minP.X, minP.Y)
            End If
        End If

    End Sub

#End Region

    Public Function CanNavigateBetweenDoors() As Boolean

        ' A room with no doors counts as navigable.
        If mDoors.Count = 0 Then Return True
        Dim first As Door = mDoors.Item(1)
        ' Floods the grid from the first door. Every door, including the first, must then sit on a
        ' positive (reached) cell.
        SetDestination(first.GetPos())
        Dim i, j As Integer
        For Each d As Door In mDoors
            With d.GetPos()
                i = Coord2Index(.X, mFloorRect.Left)
                j = Coord2Index(.Y, mFloorRect.Top)
            End With
            If mDistMatrix(i, j) <= 0 Then Return False
        Next

        Return True

    End Function

    ''' <summary>
    ''' Draws the room at one tenth scale, so each 40 px cell becomes 4 px. Door and furniture pixel
    ''' positions are divided by 10 the same way.
    ''' </summary>
    Public Sub PaintMiniature(ByVal g As Graphics, ByVal xOffset As Integer, ByVal yOffset As Integer)
        Dim x, y As Integer

        'paint border
        If Not mVisited Then
            ' An unvisited room is a solid block. Only doors whose mOtherSide is Nothing are shown
            ' on it.
            g.FillRectangle(Brushes.SlateBlue, xOffset - 2, yOffset - 2, mSize.X * 4 + 13, mSize.Y * 4 + 13)
            For Each d As Door In mDoors
                If d.mOtherSide Is Nothing Then
                    x = xOffset + CInt(d.mPos.X / 10)
                    y = yOffset + CInt(d.mPos.Y / 10)
                    ' Door icons are nudged by facing so they sit on the miniature wall line.
                    If d.mFacing = Car.Direction.dirNorth Then
                        y = y + 4
                    ElseIf d.mFacing = Car.Direction.dirWest Then
                        x = x + 4
                    ElseIf d.mFacing = Car.Direction.dirSouth Then
                        y = y - 1
                    Else
                        x = x - 1
                    End If
                    g.DrawImage(d.mMiniImage, x, y)
                End If
            Next
        Else
            ' A visited room gets two nested 2 px wall outlines, a floor fill, every door and
            ' every furniture miniature.
            Dim p As New Pen(mWallColor)
            p.Width = 2
            g.DrawRectangle(p, xOffset + 1, yOffset + 1, mSize.X * 4 + 8, mSize.Y * 4 + 8)
            g.DrawRectangle(p, xOffset + 2, yOffset + 2, mSize.X * 4 + 6, mSize.Y * 4 + 6)
            p.Dispose()
            g.FillRectangle(mFloorBrush, xOffset + 3, yOffset + 3, mSize.X * 4 + 4, mSize.Y * 4 + 4)
            'doors
            For Each d As Door In mDoors
                x = xOffset + CInt(d.mPos.X / 10)
                y = yOffset + CInt(d.mPos.Y / 10)
                If d.mFacing = Car.Direction.dirNorth Then
                    y = y + 4
                ElseIf d.mFacing = Car.Direction.dirWest Then
                    x = x + 4
                ElseIf d.mFacing = Car.Direction.dirSouth Then
                    y = y - 1
                Else
                    x = x - 1
                End If
                g.DrawImage(d.mMiniImage, x, y)
            Next
            'furniture
            For Each furn As Furniture In mFurnitures
                g.DrawImage(furn.mMiniImage, xOffset + CInt(furn.mPos.X / 10), yOffset + CInt(furn.mPos.Y / 10))
            Next
        End If

    End Sub

    Public Sub SetPath(ByVal guard As Person, ByVal dest As Point)

        ' The flood must run from dest before FillPath, which reads the distances it leaves. The
        ' path runs from the guard's next cell to the destination cell centre and excludes the
        ' guard's own cell.
        SetDestination(dest)

        Dim path As New Collection
        FillPath(path, guard.mPos)
        guard.SetPath(path)

    End Sub

    Public Sub SetRandomDestination(ByVal guard As Person)

        SetPath(guard, GetRandomPos())

    End Sub

    Public Function GetRandomPos() As Point
        'returns coordinates, not index

        'find destination
        Dim dest As Point
        Do
            ' Keeps drawing random cells until one is not furniture. The result is a cell centre
            ' in pixels.
            dest = New Point(CovertAction.gRand.Next(mDistW + 1), CovertAction.gRand.Next(mDistH + 1))
        Loop While mDistMatrix(dest.X, dest.Y) < 0

        Return New Point(Index2Coord(dest.X, mFloorRect.Left), Index2Coord(dest.Y, mFloorRect.Top))

    End Function

    Public Sub SetPersonNextToFurniture(ByVal pe As Person)

        Dim posFront As Point = pe.GetPosInFront()
        Dim i As Integer = Coord2Index(posFront.X, mFloorRect.Left)
        Dim j As Integer = Coord2Index(posFront.Y, mFloorRect.Top)

        For Each f As Furniture In mFurnitures
            ' Compares a 10 px square around the point in front of the person with each furniture
            ' image's bounds. The first match becomes mNextTo, and with no match mNextTo is
            ' cleared.
            If f.mPos.X < posFront.X + 5 And posFront.X - 5 < f.mPos.X + f.mImage.Width And _
               f.mPos.Y < posFront.Y + 5 And posFront.Y - 5 < f.mPos.Y + f.mImage.Height Then
                pe.mNextTo = f
                Exit Sub
            End If
        Next
        pe.mNextTo = Nothing

    End Sub

End Class
