''' <summary>
''' Position is a street intersection (mStreetX, mStreetY) plus mDistance pixels travelled from it
''' along mDir, with intersections 64 pixels apart.
''' </summary>
Public Class Car
    Public mDir As Direction = Direction.dirSouth
    Public mStreetX As Integer = 2
    Public mStreetY As Integer = 2
    Public mDistance As Double = 32
    Public mFl As FlashingLight = FlashingLight.flNone
    Public mImage As Image
    Public mImageLeft As Image
    Public mImageRight As Image
    Public mImageFocus As Image
    Public mPosY As Integer
    Public mPosX As Integer
    Public mCarInfo As CarInfo
    Private mCovertAction As CovertAction = Nothing

    Public Enum FlashingLight
        flNone = 0
        flRight = 1
        flLeft = 3
    End Enum

    Public Enum Direction
        dirSouth = 0
        dirWest = 1
        dirNorth = 2
        dirEast = 3
    End Enum

    Public Sub New(ByVal ca As CovertAction, ByVal ci As CarInfo, ByVal streetX As Integer, ByVal streetY As Integer, ByVal dir As Direction, ByVal dist As Integer)
        mCovertAction = ca
        mCarInfo = ci
        mStreetX = streetX
        mStreetY = streetY
        mDir = dir
        mDistance = dist
        mImage = Image.FromFile(CovertAction.LocalPath(CovertAction.exePath & "Graphic\" & mCarInfo.mColor & "Car.jpg"))
        mImageRight = Image.FromFile(CovertAction.LocalPath(CovertAction.exePath & "Graphic\" & mCarInfo.mColor & "CarFlashRight.jpg"))
        ' The left-flash image is the right-flash image mirrored, so it is cloned and flipped
        ' before any Turn; all four images then share one orientation.
        mImageLeft = mImageRight.Clone
        mImageLeft.RotateFlip(RotateFlipType.RotateNoneFlipX)
        mImageFocus = Image.FromFile(CovertAction.LocalPath(CovertAction.exePath & "Graphic\" & mCarInfo.mColor & "CarFocus.jpg"))
        ' Image files face south, so other directions are rotated from that start.
        If mDir = Car.Direction.dirNorth Then
            Turn(RotateFlipType.Rotate180FlipNone)
        ElseIf mDir = Car.Direction.dirEast Then
            Turn(RotateFlipType.Rotate270FlipNone)
        ElseIf mDir = Car.Direction.dirWest Then
            Turn(RotateFlipType.Rotate90FlipNone)
        End If
        AdjustPosition()
    End Sub

    ''' <summary>
    ''' Rotations are relative to each image's current orientation, and all four images must get the
    ''' same one to stay aligned.
    ''' </summary>
    Public Sub Turn(ByVal rotate As RotateFlipType)
        mImage.RotateFlip(rotate)
        mImageRight.RotateFlip(rotate)
        mImageLeft.RotateFlip(rotate)
        mImageFocus.RotateFlip(rotate)
    End Sub

    ''' <summary>
    ''' Centres the image on the intersection, then shifts it by mDistance, e.g. streetX 2 and width
    ''' 20 give 5 + 128 - 10 = 123.
    ''' </summary>
    Public Sub AdjustPosition()
        mPosY = 5 + 64 * mStreetY - mImage.Height / 2
        mPosX = 5 + 64 * mStreetX - mImage.Width / 2
        If mDir = Direction.dirSouth Then
            mPosY += mDistance
        ElseIf mDir = Direction.dirNorth Then
            mPosY -= mDistance
        ElseIf mDir = Direction.dirEast Then
            mPosX += mDistance
        ElseIf mDir = Direction.dirWest Then
            mPosX -= mDistance
        End If
    End Sub

    Public Function GetClosestStreetX() As Integer
        ' Past 32 pixels, half a block, the next intersection ahead is closer, e.g. east at
        ' distance 40 from street 2 gives 3.
        If mDir = Direction.dirSouth Or mDir = Direction.dirNorth Or mDistance < 32 Then
            Return mStreetX
        ElseIf mDir = Direction.dirEast Then
            Return Me.mStreetX + 1
        ElseIf mDir = Direction.dirWest Then
            Return Me.mStreetX - 1
        End If
    End Function


    Public Function GetClosestStreetY() As Integer
        If mDir = Direction.dirEast Or mDir = Direction.dirWest Or mDistance < 32 Then
            Return mStreetY
        ElseIf mDir = Direction.dirSouth Then
            Return Me.mStreetY + 1
        ElseIf mDir = Direction.dirNorth Then
            Return Me.mStreetY - 1
        End If
    End Function

    ''' <summary>
    ''' The point sits a tenth of the image in from the front and centred across it.
    ''' </summary>
    Public Function GetArrestPoint() As Point
        If mDir = Direction.dirSouth Then
            Return New Point(mPosX + mImage.Width / 2, mPosY + mImage.Height * 9 / 10)
        ElseIf mDir = Direction.dirNorth Then
            Return New Point(mPosX + mImage.Width / 2, mPosY + mImage.Height * 1 / 10)
        ElseIf mDir = Direction.dirEast Then
            Return New Point(mPosX + mImage.Width * 9 / 10, mPosY + mImage.Height / 2)
        ElseIf mDir = Direction.dirWest Then
            Return New Point(mPosX + mImage.Width * 1 / 10, mPosY + mImage.Height / 2)
        End If
    End Function

End Class
