''' <summary>
''' A door in a room's wall; mCrack is True while it is open. mOtherSide is the paired door in the
''' neighbouring room, Nothing for a door out of the house.
''' </summary>
Public Class Door
    Inherits Furniture

    Public mOtherSide As Door = Nothing
    Public mRoomInfo As RoomInfo = Nothing

    Public Sub New(ByVal ca As CovertAction, ByVal bmpCache As BitmapCache)
        MyBase.New("Door", ca, False, False, False, False, False, bmpCache)
    End Sub

    Public Sub SetSpecificPos(ByVal pos As Point, ByVal facing As Car.Direction)
        mPos = pos
        SetFacing(facing)
    End Sub

    ''' <summary>
    ''' The door reaches 10 px into the floor; a person comes in 5 px inside its room, still within
    ''' the door's image.
    ''' </summary>
    Public Overloads Function GetPos() As Point
        Return GetFrontPos(-5)
    End Function

    Public Overrides Function GetPos(ByVal floorRect As Rectangle) As Point
        Return GetPos()
    End Function
End Class
