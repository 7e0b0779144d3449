''' <summary>
''' Models a Boolean element with two inputs and two outputs whose wiring is chosen by mType.
''' OutputTop and OutputBottom each compute one output from the same input pair and share no state
''' beyond the fields. The constructor picks a random type using the shared CovertAction.gRand
''' generator and may mark the slot fixed or hidden.
''' </summary>
Public Class ChipSlot

    ''' <summary>
    ''' The first eight values pass the inputs straight or crossed, optionally inverting either
    ''' output. ctOrUp and ctOrDown copy one input to both outputs, and ctAndUp and ctAndDown put
    ''' the OR of both inputs on one output and False on the other.
    ''' </summary>
    Enum ChipType
        ctFlat
        ctFlatDownInvert
        ctFlatUpInvert
        ctFlat2Invert
        ctCross
        ctCrossDownInvert
        ctCrossUpInvert
        ctCross2Invert
        ctOrDown
        ctOrUp
        ctAndDown
        ctAndUp
    End Enum

    Public mType As ChipType = ChipType.ctFlat
    Public mHidden As Boolean = False
    Public mFixed As Boolean = False

    ''' <summary>
    ''' Example: ctCrossUpInvert with inputTop True and inputBottom False gives OutputTop = Not
    ''' False = True and OutputBottom = inputTop = True.
    ''' </summary>
    Public Function OutputTop(ByVal inputTop As Boolean, ByVal inputBottom As Boolean) As Boolean

        If mType = ChipType.ctFlat Or _
        mType = ChipType.ctFlatDownInvert Or _
        mType = ChipType.ctOrUp Then
            OutputTop = inputTop
        ElseIf mType = ChipType.ctFlatUpInvert Or _
        mType = ChipType.ctFlat2Invert Then
            OutputTop = Not (inputTop)

        ElseIf mType = ChipType.ctCross Or _
        mType = ChipType.ctCrossDownInvert Or _
        mType = ChipType.ctOrDown Then
            OutputTop = inputBottom
        ElseIf mType = ChipType.ctCrossUpInvert Or _
        mType = ChipType.ctCross2Invert Then
            OutputTop = Not (inputBottom)

        ElseIf mType = ChipType.ctAndDown Then
            OutputTop = False

        ElseIf mType = ChipType.ctAndUp Then
            OutputTop = inputBottom Or inputTop

        End If

    End Function

    Public Function OutputBottom(ByVal inputTop As Boolean, ByVal inputBottom As Boolean) As Boolean

        If mType = ChipType.ctFlat Or _
        mType = ChipType.ctFlatUpInvert Or _
        mType = ChipType.ctOrDown Then
            OutputBottom = inputBottom
        ElseIf mType = ChipType.ctFlatDownInvert Or _
        mType = ChipType.ctFlat2Invert Then
            OutputBottom = Not (inputBottom)

        ElseIf mType = ChipType.ctCross Or _
        mType = ChipType.ctCrossUpInvert Or _
        mType = ChipType.ctOrUp Then
            OutputBottom = inputTop
        ElseIf mType = ChipType.ctCrossDownInvert Or _
        mType = ChipType.ctCross2Invert Then
            OutputBottom = Not (inputTop)

        ElseIf mType = ChipType.ctAndUp Then
            OutputBottom = False

        ElseIf mType = ChipType.ctAndDown Then
            OutputBottom = inputBottom Or inputTop

        End If

    End Function

    Public Sub New()
        ' Next(12) yields 0 to 11, covering all twelve enum values.
        mType = CType(CovertAction.gRand.Next(12), ChipType)
        ' One slot in six becomes fixed and is redrawn from the first eight (flat or cross) types
        ' only. Fixed slots are never hidden.
        If CovertAction.gRand.Next(6) = 0 Then
            mFixed = True
            mType = CType(CovertAction.gRand.Next(8), ChipType)

        ElseIf CovertAction.gRand.Next(2) = 0 Then
            mHidden = True
        End If

    End Sub

End Class
