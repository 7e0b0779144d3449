Public Class BitmapCache
    Private mCovertAction As CovertAction = Nothing
    Private mList As New Collection

    Public Sub New(ByVal ca As CovertAction)
        mCovertAction = ca
    End Sub

    Public Function GetBitmap(ByVal folder As String, ByVal name As String, ByVal facing As Car.Direction, ByVal transparent As Boolean) As Bitmap
        ' Each direction is cached apart; folder and transparent are not in the key, so a key
        ' keeps whatever the first call built.
        Dim key As String = facing & name
        If mList.Contains(key) Then
            ' The same Bitmap is shared by all callers, so changing it affects every user.
            Return mList.Item(key)
        Else
            GetBitmap = CType(System.Drawing.Image.FromFile(CovertAction.LocalPath(CovertAction.exePath & "Graphic\" & folder & name & ".bmp")), Bitmap)
            ' The top-left pixel is taken as the background colour.
            If transparent Then GetBitmap.MakeTransparent(GetBitmap.GetPixel(0, 0))
            If facing = Car.Direction.dirWest Then
                GetBitmap.RotateFlip(RotateFlipType.Rotate90FlipNone)
            ElseIf facing = Car.Direction.dirNorth Then
                GetBitmap.RotateFlip(RotateFlipType.Rotate180FlipNone)
            ElseIf facing = Car.Direction.dirEast Then
                GetBitmap.RotateFlip(RotateFlipType.Rotate270FlipNone)
            End If
            mList.Add(GetBitmap, key)
        End If
    End Function
End Class
