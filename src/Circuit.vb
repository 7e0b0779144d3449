''' <summary>
''' Runs a timed wiring puzzle on a Windows Forms surface: a 7-by-5 grid of chips passes power from
''' ten fixed left-hand inputs, chip column by chip column, through randomly crossed wires, to ten
''' alarm or phone boxes on the right. Init builds the wiring, the input pattern, the alarm/phone
''' split and the fixed last chip column, then computes power. Each click swaps the held chip into
''' the grid, recomputes power from that column rightwards, redraws and checks for an alarm or new
''' taps. A non-empty Message text marks the game as over and stops both clicks and the countdown,
''' while PowerTimer keeps pulsing the powered wires.
''' </summary>
Public Class Circuit

    Enum Direction
        dirLine
        dirDown
        dirUp
    End Enum

    Dim mChipGrid(6, 4) As ChipSlot ' what chips are where
    ''' <summary>
    ''' Routing between chip column i and i+1 for each of ten rows, where row 2k is the top pin of
    ''' chip row k and 2k+1 its bottom pin; a dirDown row is always followed by a dirUp row, so the
    ''' two swap their power.
    ''' </summary>
    Dim mWireDir(5, 9) As Direction
    ''' <summary>
    ''' Column 0 holds the left inputs, odd column c the outputs of chip column (c-1)\2, the next
    ''' even column that power after routing, and column 13 the final outputs feeding the boxes.
    ''' </summary>
    Dim mWirePower(13, 9) As Boolean ' what wires have power
    Dim mCovertAction As CovertAction = Nothing
    Dim mWireOnAlarm(9) As Boolean ' which wires still touch the alarm
    ''' <summary>
    ''' mPowerColorValue steps by 51 between &amp;HFF and &amp;H33 (255, 204, 153, 102, 51 and
    ''' back), so it lands exactly on both ends where the sign flips; blue stays 255, so wires fade
    ''' from white to blue.
    ''' </summary>
    Dim mPowerColorInc As Integer = -51
    Dim mPowerColorValue As Integer = &HFF
    Dim mPowerColor As Color = Color.White
    Dim mChipInHand As ChipSlot   ' Chip to put down to swap with current mChipGrid chip when a click event happens
    ''' <summary>
    ''' Highest number of phone wires ever found unpowered; a click only plays the phone sound when
    ''' it beats this.
    ''' </summary>
    Dim mPhoneTapped As Integer = 0
    ''' <summary>
    ''' Counted in tenths of a displayed second: AdjustCountdown shows mTimeLeft \ 10 seconds, and
    ''' each running PowerTimer tick takes one off.
    ''' </summary>
    Dim mTimeLeft As Integer = 6000

    Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
        ' Nothing is drawn until Init has filled the grid.
        If mChipGrid(0, 0) Is Nothing Then Return
        Dim r As Rectangle = e.ClipRectangle
        Dim g As Graphics = e.Graphics
        For i As Integer = 0 To 6
            Dim fn As String
            For j As Integer = 0 To 4
                If mChipGrid(i, j).mHidden Then
                    fn = "ChipHidden"
                Else
                    fn = "Chip" & mChipGrid(i, j).mType
                End If
                ' Chips sit on a 64-pixel pitch from (82, 31); Circuit_MouseClick uses the same
                ' origin and pitch to find the clicked chip.
                Dim x As Integer = 82 + i * 64
                Dim y As Integer = 31 + j * 64
                DrawChip(g, fn, x, y, mChipGrid(i, j).mFixed)
            Next
        Next

        DrawAlarmsAndPhones(g)
        DrawWires(g, True)
    End Sub

    ''' <summary>
    ''' Picks the box image for output row j: alarm or phone by mWireOnAlarm, on or off by the power
    ''' in column 13.
    ''' </summary>
    Function AlarmOrPhoneFilename(ByVal j As Integer) As String
        If mWireOnAlarm(j) Then
            If mWirePower(13, j) Then
                Return "AlarmOn"
            Else
                Return "AlarmOff"
            End If
        Else
            If mWirePower(13, j) Then
                Return "PhoneOn"
            Else
                Return "PhoneOff"
            End If
        End If
    End Function

    Sub DrawAlarmsAndPhones(ByVal g As Graphics)
        Dim fn As String
        For j As Integer = 0 To 9 Step 2
            ' draw 5 alarm/phone boxes on right hand side
            fn = AlarmOrPhoneFilename(j)
            ' Even rows go to the inner boxes at x 530 and odd rows to the outer ones at 578, each
            ' offset down to meet its wire end.
            DrawChip(g, fn, 530, (j * 32) + 14, False)
            fn = AlarmOrPhoneFilename(j + 1)
            DrawChip(g, fn, 578, (j * 32) + 47, False)
        Next
    End Sub

    ''' <summary>
    ''' With drawGroundWires False only powered wires are drawn, over what is already on screen,
    ''' which lets RedrawPower repaint the pulsing colour alone.
    ''' </summary>
    Sub DrawWires(ByRef g As Graphics, ByVal drawGroundWires As Boolean)
        Dim gr As New Pen(Color.LightGreen)
        Dim po As New Pen(mPowerColor)
        gr.Width = 2.0
        po.Width = 2.0

        If drawGroundWires Then DrawLeftSideGround(g, gr)
        DrawLeftSidePower(g, po)

        For i As Integer = 0 To 5
            For j As Integer = 0 To 4
                Dim x As Integer = 112 + i * 64
                Dim y As Integer = 42 + j * 64
                Dim p As Pen
                Dim d As Direction
                If drawGroundWires Or mWirePower(i * 2 + 1, j * 2) Then
                    If mWirePower(i * 2 + 1, j * 2) Then p = po Else p = gr
                    ' An even row going down reaches the bottom pin of the same chip (close) and
                    ' going up reaches the bottom pin of the chip above (far); odd rows are the
                    ' mirror case.
                    d = mWireDir(i, j * 2)
                    If d = Direction.dirLine Then
                        g.DrawLine(p, x, y, x + 32, y)
                    ElseIf d = Direction.dirDown Then
                        DrawWireDownClose(g, p, x, y)
                    Else
                        DrawWireUpFar(g, p, x, y)
                    End If
                End If
                If drawGroundWires Or mWirePower(i * 2 + 1, j * 2 + 1) Then
                    If mWirePower(i * 2 + 1, j * 2 + 1) Then p = po Else p = gr
                    y = 58 + j * 64
                    d = mWireDir(i, j * 2 + 1)
                    If d = Direction.dirLine Then
                        g.DrawLine(p, x, y, x + 32, y)
                    ElseIf d = Direction.dirDown Then
                        DrawWireDownFar(g, p, x, y)
                    Else
                        DrawWireUpClose(g, p, x, y)
                    End If
                End If
            Next
        Next

        For j As Integer = 0 To 4
            ' Outputs of the fixed last column: top wires stop at the inner boxes, bottom wires
            ' run 80 pixels to the outer boxes.
            Dim x As Integer = 496
            Dim y As Integer = 42 + j * 64
            Dim p As Pen
            If drawGroundWires Or mWirePower(13, j * 2) Then
                If mWirePower(13, j * 2) Then p = po Else p = gr
                g.DrawLine(p, x, y, x + 32, y)
            End If
            If drawGroundWires Or mWirePower(13, j * 2 + 1) Then
                If mWirePower(13, j * 2 + 1) Then p = po Else p = gr
                y = 58 + j * 64
                g.DrawLine(p, x, y, x + 80, y)
            End If
        Next
        gr.Dispose()
        po.Dispose()

    End Sub

    Sub DrawLeftSideGround(ByVal g As Graphics, ByVal p As Pen)
        DrawLeftSide(g, p, False)
    End Sub

    Sub DrawLeftSidePower(ByVal g As Graphics, ByVal p As Pen)
        DrawLeftSide(g, p, True)
    End Sub

    ''' <summary>
    ''' Draws the input wires on the left that carry power when powered is True, the others when it
    ''' is False.
    ''' </summary>
    Private Sub DrawLeftSide(ByVal g As Graphics, ByVal p As Pen, ByVal powered As Boolean)
        For j As Integer = 0 To 9
            ' Row j sits at the top (42) or bottom (58) pin of chip row j \ 2; e.g. j = 5 gives 42
            ' + 128 + 16 = 186.
            Dim y As Integer = 42 + 64 * (j \ 2) + 16 * (j Mod 2)
            If mWirePower(0, j) = powered Then g.DrawLine(p, 0, y, 80, y)
        Next
    End Sub

    ''' <summary>
    ''' Close wires go to the other row of the same chip, far wires to the nearest row of the next
    ''' chip.
    ''' </summary>
    Sub DrawWireDownClose(ByVal g As Graphics, ByVal p As Pen, ByVal x As Integer, ByVal y As Integer)
        g.DrawLine(p, x, y, x + 32, y + 16)
    End Sub

    Sub DrawWireDownFar(ByVal g As Graphics, ByVal p As Pen, ByVal x As Integer, ByVal y As Integer)
        g.DrawLine(p, x, y, x + 32, y + 48)
    End Sub

    Sub DrawWireUpClose(ByVal g As Graphics, ByVal p As Pen, ByVal x As Integer, ByVal y As Integer)
        g.DrawLine(p, x, y, x + 32, y - 16)
    End Sub

    Sub DrawWireUpFar(ByVal g As Graphics, ByVal p As Pen, ByVal x As Integer, ByVal y As Integer)
        g.DrawLine(p, x, y, x + 32, y - 48)
    End Sub

    Sub DrawChip(ByRef g As Graphics, ByVal fn As String, ByVal x As Integer, ByVal y As Integer, ByVal fixed As Boolean)
        ' Each chip image is loaded by name from the Graphic folder and released right after
        ' drawing.
        Dim Bmp As Image = Image.FromFile(CovertAction.LocalPath(CovertAction.exePath & "Graphic\" & fn & ".jpg"))
        g.DrawImage(Bmp, x, y)
        Bmp.Dispose()
        Dim rect As Rectangle
        ' Fixed chips get a dim grey frame; movable ones get three small pin marks per side, white
        ' on the left and cyan on the right.
        If fixed Then
            Dim thick As Pen = New Pen(Color.DimGray)
            thick.Width = 3
            rect = New Rectangle(x - 2, y - 2, 31, 41)
            g.DrawRectangle(thick, rect)
        Else
            rect = New Rectangle(x - 2, y, 2, 6)
            For i As Integer = 0 To 2
                rect.X = x - 2
                rect.Y = y + 8 + 8 * i
                g.FillRectangle(Brushes.White, rect)

                rect.X = x + 28
                g.FillRectangle(Brushes.Cyan, rect)
            Next
        End If
    End Sub

    Sub Init(ByVal ca As CovertAction, ByVal minutesLeft As Integer)
        mCovertAction = ca
        ' new game
        For i As Integer = 0 To 5
            For j As Integer = 0 To 9
                If j = 9 Then
                    mWireDir(i, j) = Direction.dirLine
                Else
                    mWireDir(i, j) = CType(CovertAction.gRand.Next(2), Direction)
                    If mWireDir(i, j) = Direction.dirDown Then
                        mWireDir(i, j + 1) = Direction.dirUp
                        j += 1
                    End If
                End If
            Next
        Next

        For i As Integer = 0 To 6
            For j As Integer = 0 To 4
                mChipGrid(i, j) = New ChipSlot
            Next
        Next

        ' Each input copies the one before unless the two before it match, giving T F F T T F F T
        ' T F, never three equal in a row.
        mWirePower(0, 0) = True
        mWirePower(0, 1) = False

        For i As Integer = 2 To 9
            If mWirePower(0, i - 2) = mWirePower(0, i - 1) Then
                mWirePower(0, i) = Not mWirePower(0, i - 1)
            Else
                mWirePower(0, i) = mWirePower(0, i - 1)
            End If
        Next

        ' Propagates through chip columns 0 to 5 only, ending at column 12, the inputs of the last
        ' column whose chips are chosen below.
        RecalculateWirePower(1, 12)

        For i As Integer = 0 To 9
            mWireOnAlarm(i) = True
        Next

        Dim wiresCut As Integer = 0

        ' Draws random rows until five distinct ones become phone lines; repeats of an already cut
        ' row are skipped.
        Do While wiresCut < 5
            Dim i As Integer = CovertAction.gRand.Next(10)
            If mWireOnAlarm(i) Then
                mWireOnAlarm(i) = False
                wiresCut += 1
            End If
        Loop

        ' The last column is always fixed and visible, so the player sees what feeds the boxes.
        For i As Integer = 0 To 4
            mChipGrid(6, i).mFixed = True
            mChipGrid(6, i).mHidden = False
        Next

        Dim thisOn As Boolean
        Dim thisOut As Boolean
        For i As Integer = 0 To 9 Step 2
            thisOn = mWirePower(12, i)
            thisOut = mWirePower(12, i + 1)
            ' At the start every alarm row must be unpowered and every phone row powered, so the
            ' fixed chip type is re-rolled among types 0 to 7 until both outputs match; a starting
            ' type above 7 is also rejected.
            Dim desiredTop As Boolean = Not mWireOnAlarm(i)
            Dim desiredBottom As Boolean = Not mWireOnAlarm(i + 1)
            Do While mChipGrid(6, i / 2).OutputTop(thisOn, thisOut) <> desiredTop Or _
                mChipGrid(6, i / 2).OutputBottom(thisOn, thisOut) <> desiredBottom Or _
                CInt(mChipGrid(6, i / 2).mType) > 7
                mChipGrid(6, i / 2).mType = CType(CovertAction.gRand.Next(8), ChipSlot.ChipType)
            Loop
            ' Set directly because the loop above already made these the chip's outputs.
            mWirePower(13, i) = desiredTop
            mWirePower(13, i + 1) = desiredBottom
        Next

        mChipInHand = New ChipSlot
        ' The cursor image shows the chip currently held.
        Me.Cursor = New Cursor(CovertAction.exePath & "Graphic\Chip" & mChipInHand.mType & ".cur")

        PowerTimer.Enabled = True
        ' E.g. 10 minutes gives 6000, shown as 10:00.
        mTimeLeft = minutesLeft * 600
        AdjustCountdown()
        Message.Text = ""
    End Sub

    Sub AdjustCountdown()
        ' E.g. 754 gives 75 seconds, shown as 01:15.
        Dim s As Integer = mTimeLeft \ 10

        Dim seconds As Integer = s Mod 60
        Dim minutes As Integer = s \ 60

        Countdown.Text = Format(minutes, "00") & ":" & Format(seconds, "00")
    End Sub

    ''' <summary>
    ''' Recomputes only from output column minColumn rightwards, so callers pass the first odd
    ''' column whose inputs may have changed; every later column depends on it.
    ''' </summary>
    Sub RecalculateWirePower(ByVal minColumn As Integer, ByVal maxColumn As Integer)

        For i As Integer = minColumn To maxColumn Step 2

            For j As Integer = 0 To 9 Step 2

                ' i is odd, so (i - 1) / 2 is exact: column 5 is chip column 2.
                Dim chipX As Integer = (i - 1) / 2
                Dim chipY As Integer = j / 2
                mWirePower(i, j) = mChipGrid(chipX, chipY).OutputTop(mWirePower(i - 1, j), mWirePower(i - 1, j + 1))
                mWirePower(i, j + 1) = mChipGrid(chipX, chipY).OutputBottom(mWirePower(i - 1, j), mWirePower(i - 1, j + 1))

                ' Column 13 feeds the boxes with no wiring after it; stopping here also keeps
                ' chipX 6 out of mWireDir, which has columns 0 to 5 only.
                If i >= 13 Then Continue For

                For k As Integer = 0 To 1
                    ' Because down/up rows come in pairs, each row of column i+1 is written once:
                    ' with row 3 down and row 4 up, row 3's power arrives on row 4 and row 4's on
                    ' row 3.
                    Dim d As Direction = mWireDir(chipX, j + k)
                    If d = Direction.dirLine Then
                        mWirePower(i + 1, j + k) = mWirePower(i, j + k)
                    ElseIf d = Direction.dirDown Then
                        mWirePower(i + 1, j + k + 1) = mWirePower(i, j + k)
                    ElseIf d = Direction.dirUp Then
                        mWirePower(i + 1, j + k - 1) = mWirePower(i, j + k)
                    End If
                Next
            Next
        Next
    End Sub

    Sub RedrawPower() ' call this whenever you want to flash the power to the alarms and phones
        ' Draws straight onto the control with a temporary Graphics, so only the powered wires are
        ' repainted each tick.
        Dim g As Graphics = Me.CreateGraphics
        DrawWires(g, False)
        g.Dispose()
    End Sub

    Private Sub PowerTimer_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles PowerTimer.Tick
        ' Pulses the powered wire colour every tick, even after the game has ended.
        mPowerColorValue += mPowerColorInc
        If mPowerColorValue = &H33 Or mPowerColorValue = &HFF Then
            mPowerColorInc = -mPowerColorInc
        End If
        mPowerColor = Color.FromArgb(255, mPowerColorValue, mPowerColorValue, 255)
        RedrawPower()
        ' The countdown only runs while the game is on; reaching zero sets the message, which ends
        ' it.
        If Message.Text.Length = 0 Then
            mTimeLeft -= 1
            AdjustCountdown()
            If mTimeLeft = 0 Then Message.Text = "No time left."
        End If
    End Sub

    Private Sub Circuit_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseClick
        If Message.Text.Length > 0 Then Return
        ' Maps the click to a chip: e.g. (150, 100) gives offsets 68 and 69, remainders 4 and 5,
        ' chip (1, 1); a remainder beyond 28 across or 38 down falls in a gap, and a negative one
        ' (VB Mod keeps the sign) is left of or above the grid.
        Dim x As Integer = e.X - 82
        Dim y As Integer = e.Y - 31
        Dim moduloX As Integer = x Mod 64
        Dim moduloY As Integer = y Mod 64
        Dim snapX As Integer = (x - moduloX) / 64
        Dim snapY As Integer = (y - moduloY) / 64
        If moduloX < 0 Or moduloX > 28 Or moduloY < 0 Or moduloY > 38 Or snapX < 0 Or snapX > 6 Or snapY < 0 Or snapY > 4 Then Return
        If mChipGrid(snapX, snapY).mFixed Then Return

        ' The held chip and the clicked one trade types, and the clicked slot stays revealed from
        ' now on.
        Dim swap As ChipSlot.ChipType = mChipInHand.mType
        mChipInHand.mType = mChipGrid(snapX, snapY).mType
        mChipGrid(snapX, snapY).mType = swap
        mChipGrid(snapX, snapY).mHidden = False
        Me.Cursor.Dispose()
        Me.Cursor = New Cursor(CovertAction.exePath & "Graphic\Chip" & mChipInHand.mType & ".cur")

        ' Only columns from the changed chip onwards can have new power.
        RecalculateWirePower(snapX * 2 + 1, 13)
        Dim fn As String
        If mChipGrid(snapX, snapY).mHidden Then
            fn = "ChipHidden"
        Else
            fn = "Chip" & mChipGrid(snapX, snapY).mType
        End If
        x = 82 + snapX * 64
        y = 31 + snapY * 64
        Dim g As Graphics = Me.CreateGraphics
        DrawChip(g, fn, x, y, mChipGrid(snapX, snapY).mFixed)

        DrawWires(g, True)
        DrawAlarmsAndPhones(g)
        g.Dispose()

        ' Any powered alarm wire ends the game with "Alarm!"; all five phone wires unpowered ends
        ' it with "Phone lines tapped.", and the phone sound plays only when the unpowered count
        ' beats the best so far.
        Dim alarmOn As Boolean = False
        Dim phoneTapped As Integer = 0
        For i As Integer = 0 To 9
            If mWireOnAlarm(i) Then
                If mWirePower(13, i) Then alarmOn = True
            ElseIf mWirePower(13, i) = False Then
                phoneTapped += 1
            End If
        Next
        If alarmOn Then
            fn = "ElectronicAlarm.wav"
            Message.Text = "Alarm!"
        ElseIf phoneTapped > mPhoneTapped Then
            fn = "ElectronicPhone.wav"
            mPhoneTapped = phoneTapped
            If mPhoneTapped = 5 Then
                Message.Text = "Phone lines tapped."
            End If
        Else
            fn = "ElectronicSwitch.wav"
        End If

        Dim p As New System.Media.SoundPlayer(CovertAction.exePath & "Sound\" & fn)
        p.Play()
    End Sub
End Class
