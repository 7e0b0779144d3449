''' <summary>
''' Checks the electronics puzzle built by Electronic, which initialises its Circuit with 9. The
''' tests read the circuit's private wire-power, alarm, chip-grid and timer fields by name, click
''' chips through its mouse handler and call its drawing and recomputation methods. They then
''' compare the results with the power array. Power returns a clone of mWirePower, so a later
''' recomputation cannot alter a snapshot already taken.
''' </summary>
Public Class ElectronicsTests
    Private Shared Function Power(ByVal c As Circuit) As Boolean(,)
        Return CType(CType(GetField(c, "mWirePower"), Boolean(,)).Clone(), Boolean(,))
    End Function

    ''' <summary>
    ''' Slot (x, y) is clicked 10 px inside its top-left corner, taking the grid to start at (82,
    ''' 31) with 64 px cells; slot (1, 2) is clicked at (156, 169).
    ''' </summary>
    Private Shared Sub ClickChip(ByVal c As Circuit, ByVal x As Integer, ByVal y As Integer)
        CallMember(c, "Circuit_MouseClick", c, New MouseEventArgs(MouseButtons.Left, 1, 82 + x * 64 + 10, 31 + y * 64 + 10, 0))
    End Sub

    <Fact>
    Public Sub StartsWithEveryPhonePoweredAndEveryAlarmDark()
        Dim ca As CovertAction = NewMainWindow()
        Dim e As New Electronic(ca)
        Dim onAlarm() As Boolean = CType(GetField(e.Circuit, "mWireOnAlarm"), Boolean())
        Dim p As Boolean(,) = Power(e.Circuit)
        ' At column 13 each of the ten wires must be powered exactly when its mWireOnAlarm entry
        ' is False.
        For j As Integer = 0 To 9
            Assert.NotEqual(onAlarm(j), p(13, j))
        Next
        ' Init was given 9, and the countdown must start at 09:00.
        Assert.Equal("09:00", e.Circuit.Countdown.Text)
        e.Dispose()
        ca.Dispose()
    End Sub

    <Fact>
    Public Sub ClickSwapsTheChipInHandAndRecomputesTheBoxes()
        Dim ca As CovertAction = NewMainWindow()
        Dim e As New Electronic(ca)
        Dim grid As ChipSlot(,) = CType(GetField(e.Circuit, "mChipGrid"), ChipSlot(,))
        Dim hand As ChipSlot = CType(GetField(e.Circuit, "mChipInHand"), ChipSlot)
        Dim x As Integer = 0, y As Integer = 0
        ' Steps along row 0 to its first slot that is not fixed.
        Do While grid(x, y).mFixed
            x += 1
        Loop
        Dim before As ChipSlot.ChipType = grid(x, y).mType
        Dim inHand As ChipSlot.ChipType = hand.mType
        ' The click must swap the slot's chip with the chip in hand and leave the slot shown.
        ClickChip(e.Circuit, x, y)
        Assert.Equal(inHand, grid(x, y).mType)
        Assert.Equal(before, hand.mType)
        Assert.False(grid(x, y).mHidden)
        ' The boxes already show what a full recomputation gives.
        Dim afterClick As Boolean(,) = Power(e.Circuit)
        ' Recomputing with 1 and 13 must give the same array, so the click already brought every
        ' affected box up to date.
        CallMember(e.Circuit, "RecalculateWirePower", 1, 13)
        Assert.Equal(afterClick, Power(e.Circuit))
        e.Dispose()
        ca.Dispose()
    End Sub

    <Fact>
    Public Sub ClicksAfterTheClockRunsOutChangeNothing()
        Dim ca As CovertAction = NewMainWindow()
        Dim e As New Electronic(ca)
        ' With one unit of time left, a single tick runs the clock out.
        SetField(e.Circuit, "mTimeLeft", 1)
        CallMember(e.Circuit, "PowerTimer_Tick", e.Circuit, EventArgs.Empty)
        Assert.Equal("No time left.", e.Circuit.Message.Text)
        Dim grid As ChipSlot(,) = CType(GetField(e.Circuit, "mChipGrid"), ChipSlot(,))
        Dim types(5, 4) As ChipSlot.ChipType
        ' Every slot of the 6 by 5 grid is clicked after time is up, and no chip type may change.
        For x As Integer = 0 To 5
            For y As Integer = 0 To 4
                types(x, y) = grid(x, y).mType
                ClickChip(e.Circuit, x, y)
            Next
        Next
        For x As Integer = 0 To 5
            For y As Integer = 0 To 4
                Assert.Equal(types(x, y), grid(x, y).mType)
            Next
        Next
        e.Dispose()
        ca.Dispose()
    End Sub

    <Fact>
    Public Sub LeftSideWiresAreDrawnWithTheirPowerPen()
        Dim ca As CovertAction = NewMainWindow()
        Dim e As New Electronic(ca)
        ' A 640 by 400 bitmap cleared to black receives the wires drawn with True as the second
        ' argument.
        Dim b As New Bitmap(640, 400)
        Dim g As Graphics = Graphics.FromImage(b)
        g.Clear(Color.Black)
        CallMember(e.Circuit, "DrawWires", g, True)
        Dim p As Boolean(,) = Power(e.Circuit)
        For j As Integer = 0 To 9
            ' Wires are sampled at x = 40, in pairs 64 px apart with 16 px between the two of a
            ' pair, so wire 3 is read at y = 42 + 64 + 16 = 122; powered wires must be white and
            ' unpowered ones light green.
            Dim c As Color = b.GetPixel(40, 42 + 64 * (j \ 2) + 16 * (j Mod 2))
            Assert.Equal(If(p(0, j), Color.White.ToArgb(), Color.LightGreen.ToArgb()), c.ToArgb())
        Next
        e.Dispose()
        ca.Dispose()
    End Sub

    ''' <summary>
    ''' Each row: the chip type, then the top and bottom outputs for the inputs FF, FT, TF and TT.
    ''' </summary>
    <Theory>
    <InlineData(ChipSlot.ChipType.ctFlat, "FF FT TF TT")>
    <InlineData(ChipSlot.ChipType.ctFlatDownInvert, "FT FF TT TF")>
    <InlineData(ChipSlot.ChipType.ctFlatUpInvert, "TF TT FF FT")>
    <InlineData(ChipSlot.ChipType.ctFlat2Invert, "TT TF FT FF")>
    <InlineData(ChipSlot.ChipType.ctCross, "FF TF FT TT")>
    <InlineData(ChipSlot.ChipType.ctCrossDownInvert, "FT TT FF TF")>
    <InlineData(ChipSlot.ChipType.ctCrossUpInvert, "TF FF TT FT")>
    <InlineData(ChipSlot.ChipType.ctCross2Invert, "TT FT TF FF")>
    <InlineData(ChipSlot.ChipType.ctOrDown, "FF TT FF TT")>
    <InlineData(ChipSlot.ChipType.ctOrUp, "FF FF TT TT")>
    <InlineData(ChipSlot.ChipType.ctAndDown, "FF FT FT FT")>
    <InlineData(ChipSlot.ChipType.ctAndUp, "FF TF TF TF")>
    Public Sub ChipOutputs(ByVal type As ChipSlot.ChipType, ByVal outputs As String)
        Dim chip As New ChipSlot
        chip.mType = type
        Dim got As String = ""
        ' The four output pairs are built in the order of the data rows; for ctOrDown the inputs
        ' FT give TT.
        For Each inputs As String In {"FF", "FT", "TF", "TT"}
            Dim top As Boolean = inputs.Chars(0) = "T"c, bottom As Boolean = inputs.Chars(1) = "T"c
            got &= If(got = "", "", " ") & If(chip.OutputTop(top, bottom), "T", "F") & If(chip.OutputBottom(top, bottom), "T", "F")
        Next
        Assert.Equal(outputs, got)
    End Sub
End Class
