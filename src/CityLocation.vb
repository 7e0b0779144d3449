''' <summary>
''' Holds a named place on a city map: label text with the side it is drawn on, a map position, a
''' separate building position, and a known flag that starts True.
''' </summary>
Public Class CityLocation
    Public mText As String
    Public mPosX As Integer
    Public mPosY As Integer
    Public mTextPos As TextPosition
    Public mBuildingX As Integer
    Public mBuildingY As Integer

    Public mKnown As Boolean = True
    Enum TextPosition
        tpRight
        tpLeft
        tpTop
        tpBottom
    End Enum

    Public Sub New(ByVal text As String, ByVal textPos As TextPosition, ByVal posX As Integer, ByVal posY As Integer, ByVal buildingX As Integer, ByVal buildingY As Integer)
        mText = text
        mTextPos = textPos
        mPosX = posX
        mPosY = posY
        mBuildingX = buildingX
        mBuildingY = buildingY
    End Sub
End Class
