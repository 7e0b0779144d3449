''' <summary>
''' Runs the car chase through its forms. StartChase opens a CarSelection over a new Driving form
''' and clicks two cars and OK, which leaves the Driving form with copied car panels and a running
''' CarTimer. The tests then set CityView and Car fields directly, call its methods, or send keys
''' through ProcessCmdKey, which ignores the chase keys while CarTimer is off.
''' </summary>
Public Class DrivingTests
    ''' <summary>
    ''' Chooses the top-left car as car 1 and the bottom-right car as car 2, as the player would.
    ''' </summary>
    Private Shared Function StartChase(ByVal ca As CovertAction, ByRef sel As CarSelection) As Driving
        Dim d As New Driving(ca)
        sel = New CarSelection(ca, d)
        sel.Show()
        sel.tlCar1.PerformClick()
        sel.brCar2.PerformClick()
        sel.OK_Button.PerformClick()
        Return d
    End Function

    ''' <summary>
    ''' Overload for tests that do not inspect the selection form.
    ''' </summary>
    Private Shared Function StartChase(ByVal ca As CovertAction) As Driving
        Dim sel As CarSelection = Nothing
        Return StartChase(ca, sel)
    End Function

    Private Shared Sub PressKey(ByVal d As Driving, ByVal key As Keys)
        ' ProcessCmdKey is protected, so it is called by name; an empty Message is enough because
        ' the chase keys are decided from keyData alone.
        CallMember(d, "ProcessCmdKey", New Message(), key)
    End Sub

    <Fact>
    Public Sub OkFillsThePanelsAndPutsAllCarsOnTheStartStreet()
        Dim ca As CovertAction = NewMainWindow()
        Dim sel As CarSelection = Nothing
        Dim d As Driving = StartChase(ca, sel)
        Assert.Equal(sel.tlCarInfo.mColor, d.Car1Info.mColor)
        Assert.Equal(sel.brCarInfo.mMaxSpeed, d.Car2Info.mMaxSpeed)
        Assert.Equal("Car 1", d.Car1Info.CarName.Text)
        Assert.Equal("Suspect", d.SuspectInfo.CarName.Text)
        Dim v As CityView = d.City
        ' Both player cars must start on the suspect's street at the same position and with the
        ' same heading.
        For Each c As Car In {v.mCar1, v.mCar2}
            Assert.Equal(v.mSuspectCar.mStreetX, c.mStreetX)
            Assert.Equal(v.mSuspectCar.mStreetY, c.mStreetY)
            Assert.Equal(v.mSuspectCar.mDir, c.mDir)
        Next
        Assert.True(v.CarTimer.Enabled)
        d.Dispose()
        ca.Dispose()
    End Sub

    <Fact>
    Public Sub SuspectTurnsTowardTheDestination()
        Dim ca As CovertAction = NewMainWindow()
        Dim d As Driving = StartChase(ca)
        Dim v As CityView = d.City
        ' Every block gets open streets east and south and a destination distance of 20, so only
        ' the entry lowered below stands out.
        For i As Integer = 0 To 25
            For j As Integer = 0 To 25
                v.mBuildingMatrix(i, j).mStreetE = True
                v.mBuildingMatrix(i, j).mStreetS = True
                v.mDestDist(i, j) = 20
            Next
        Next
        Dim s As Car = v.mSuspectCar
        s.mStreetX = 5
        s.mStreetY = 5
        s.mDir = Car.Direction.dirSouth
        ' Heading south, the left turn goes east.
        v.mDestDist(6, 5) = 3
        v.DetermineCarDirection(s)
        Assert.Equal(Car.Direction.dirEast, s.mDir)
        d.Dispose()
        ca.Dispose()
    End Sub

    <Fact>
    Public Sub ArrowsSignalTurnsAndOnlyGoodHandlingTurnsAround()
        Dim ca As CovertAction = NewMainWindow()
        Dim d As Driving = StartChase(ca)
        Dim c As Car = d.City.GetFocusCar()
        c.mDir = Car.Direction.dirNorth
        ' With the car heading north, Right and Left only set the flashing light and leave the
        ' heading alone.
        PressKey(d, Keys.Right)
        Assert.Equal(Car.FlashingLight.flRight, c.mFl)
        PressKey(d, Keys.Left)
        Assert.Equal(Car.FlashingLight.flLeft, c.mFl)
        ' Without good handling Down, a U-turn, is refused; with it the car turns south and
        ' mDistance goes from 20 to 44.
        c.mCarInfo.mHandling = False
        PressKey(d, Keys.Down)
        Assert.Equal(Car.Direction.dirNorth, c.mDir)
        c.mCarInfo.mHandling = True
        c.mDistance = 20
        PressKey(d, Keys.Down)
        Assert.Equal(Car.Direction.dirSouth, c.mDir)
        Assert.Equal(44.0, c.mDistance)
        d.Dispose()
        ca.Dispose()
    End Sub

    <Fact>
    Public Sub ArrestWorksOnlyNextToTheSuspect()
        Dim ca As CovertAction = NewMainWindow()
        Dim d As Driving = StartChase(ca)
        Dim v As CityView = d.City
        Dim s As Car = v.mSuspectCar
        Dim c As Car = v.GetFocusCar()
        ' Thirty short of the suspect, R changes nothing: the timer runs on and no message shows;
        ' level with it, R stops the chase with the arrest message.
        c.mDistance = s.mDistance - 30
        c.AdjustPosition()
        PressKey(d, Keys.R)
        Assert.True(v.CarTimer.Enabled)
        Assert.Equal("", d.Message.Text)
        c.mDistance = s.mDistance
        c.AdjustPosition()
        PressKey(d, Keys.R)
        Assert.False(v.CarTimer.Enabled)
        Assert.Equal("You drive the suspect off the road and make the arrest!", d.Message.Text)
        d.Dispose()
        ca.Dispose()
    End Sub

    <Fact>
    Public Sub FullDetectionInNormalModeStartsTheEscape()
        Dim ca As CovertAction = NewMainWindow()
        Dim d As Driving = StartChase(ca)
        Dim v As CityView = d.City
        SetField(v, "mMode", CityView.Mode.mNormal)
        Dim c As Car = v.mCar1
        ' Detection one below its maximum plus one sighting with True as the last argument must
        ' switch the private mode from normal to escape.
        c.mCarInfo.Detection.Value = c.mCarInfo.Detection.Maximum - 1
        v.AdjustVisibility(c, v.mSuspectCar, True)
        Assert.Equal(CityView.Mode.mEscape, GetField(v, "mMode"))
        d.Dispose()
        ca.Dispose()
    End Sub
End Class
