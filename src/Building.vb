Public Class Building
    Public mImageIndex As Integer = -1
    Public mStreetE As Boolean = True
    Public mStreetS As Boolean = True

    Public Sub New(ByVal i As Integer, ByVal j As Integer, ByVal imageCount As Integer)
        ' And does not short-circuit, so Next(6) is drawn even at the edge; edge buildings never
        ' get that street.
        mStreetE = i > 0 And CovertAction.gRand.Next(6) > 0
        mStreetS = j > 0 And CovertAction.gRand.Next(6) > 0
        mImageIndex = CovertAction.gRand.Next(imageCount)
    End Sub
End Class
