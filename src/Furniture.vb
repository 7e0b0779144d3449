''' <summary>
''' A piece of furniture in a room. Its image faces south and is turned by BitmapCache to mFacing,
''' the way the piece faces into the room; mPos is the image's top-left in room coordinates.
''' </summary>
Public Class Furniture
    Protected mCovertAction As CovertAction = Nothing
    Protected mBmpCache As BitmapCache
    Public mName As String
    Public mImage As Bitmap
    Public mMiniImage As Bitmap
    Public mPos As Point
    Public mFacing As Car.Direction = Car.Direction.dirSouth
    Public mCanBug As Boolean
    Public mCanAccess As Boolean
    Public mCanSearch As Boolean
    Public mCanCrack As Boolean
    Public mHigh As Boolean
    Public mSearch As Boolean = False
    Public mCrack As Boolean = False
    Public mPhoto As Boolean = False

    Public Sub New(ByVal name As String, ByVal ca As CovertAction, ByVal canBug As Boolean, ByVal canAccess As Boolean, ByVal canSearch As Boolean, ByVal canCrack As Boolean, ByVal high As Boolean, ByVal bmpCache As BitmapCache)
        mName = name
        mCovertAction = ca
        mCanBug = canBug
        mCanAccess = canAccess
        mCanSearch = canSearch
        mCanCrack = canCrack
        mHigh = high
        mBmpCache = bmpCache
        SetFacing(Car.Direction.dirSouth)
    End Sub

    ''' <summary>
    ''' The map shows the piece at a tenth of its size.
    ''' </summary>
    Public Sub SetFacing(ByVal facing As Car.Direction)
        mFacing = facing
        mImage = mBmpCache.GetBitmap("", mName, facing, True)
        mMiniImage = New Bitmap(mImage, Math.Max(1, mImage.Width \ 10), Math.Max(1, mImage.Height \ 10))
    End Sub

    Public Function CanCrack() As Boolean
        Return mCanCrack And Not mCrack
    End Function

    Public Function CanPhoto() As Boolean
        Return (mSearch Or mCrack) And Not mPhoto
    End Function

    Public Function GetSpaceTakenRect() As Rectangle
        Return New Rectangle(mPos, mImage.Size)
    End Function

    ''' <summary>
    ''' The point on the image's centre line, dist px in front of the edge it faces with (a
    ''' negative dist lies inside the image).
    ''' </summary>
    Protected Function GetFrontPos(ByVal dist As Integer) As Point
        Dim p As New Point(mPos.X + mImage.Width \ 2, mPos.Y + mImage.Height \ 2)
        If mFacing = Car.Direction.dirSouth Then
            p.Y = mPos.Y + mImage.Height + dist
        ElseIf mFacing = Car.Direction.dirNorth Then
            p.Y = mPos.Y - dist
        ElseIf mFacing = Car.Direction.dirEast Then
            p.X = mPos.X + mImage.Width + dist
        Else
            p.X = mPos.X - dist
        End If
        Return p
    End Function

    ''' <summary>
    ''' The floor point 15 px in front of the piece, where a person stands to use it.
    ''' </summary>
    Public Overridable Function GetPos(ByVal floorRect As Rectangle) As Point
        Dim p As Point = GetFrontPos(15)
        p.X = Math.Max(floorRect.Left + 5, Math.Min(floorRect.Right - 5, p.X))
        p.Y = Math.Max(floorRect.Top + 5, Math.Min(floorRect.Bottom - 5, p.Y))
        Return p
    End Function

    ''' <summary>
    ''' Puts the piece against a random wall, offset pixels from it into the room (a negative
    ''' offset reaches into the wall band), on the 10 px grid along the wall. It keeps 20 px away
    ''' from every door and overlaps no furniture; False after 20 failed tries.
    ''' </summary>
    Public Function SetRandomPos(ByVal offset As Integer, ByVal size As Point, ByVal floorRect As Rectangle, ByVal furnitures As Collection, ByVal doors As Collection) As Boolean
        For i As Integer = 1 To 20
            SetFacing(CType(CovertAction.gRand.Next(4), Car.Direction))
            Dim x As Integer = Math.Min(floorRect.Left + CovertAction.gRand.Next(size.X * 4) * 10, floorRect.Right - mImage.Width)
            Dim y As Integer = Math.Min(floorRect.Top + CovertAction.gRand.Next(size.Y * 4) * 10, floorRect.Bottom - mImage.Height)
            If mFacing = Car.Direction.dirSouth Then
                mPos = New Point(x, floorRect.Top + offset)
            ElseIf mFacing = Car.Direction.dirNorth Then
                mPos = New Point(x, floorRect.Bottom - offset - mImage.Height)
            ElseIf mFacing = Car.Direction.dirEast Then
                mPos = New Point(floorRect.Left + offset, y)
            Else
                mPos = New Point(floorRect.Right - offset - mImage.Width, y)
            End If
            Dim free As Boolean = True
            For Each f As Furniture In furnitures
                If f.GetSpaceTakenRect().IntersectsWith(GetSpaceTakenRect()) Then free = False
            Next
            For Each d As Door In doors
                If Rectangle.Inflate(d.GetSpaceTakenRect(), 20, 20).IntersectsWith(GetSpaceTakenRect()) Then free = False
            Next
            If free Then Return True
        Next
        Return False
    End Function
End Class
