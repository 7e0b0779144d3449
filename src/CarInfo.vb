''' <summary>
''' Values set by Init drive the panel labels and the detection bar.
''' </summary>
Public Class CarInfo
    Public mMaxSpeed As Integer = 60
    Public mSpeed As Integer = 0
    Public mHandling As Boolean = False
    Public mTracking As Boolean = False
    Public mConsValue As Integer = 0
    Public mColor As String = "Red"
    Public mConsText As String = "Low"
    Public mCovertAction As CovertAction

    Public Function RandomColor() As String
        Dim r As Integer = CovertAction.gRand.Next(6)
        If r = 0 Then Return "White"
        If r = 1 Then Return "Yellow"
        If r = 2 Then Return "Red"
        If r = 3 Then Return "Blue"
        If r = 4 Then Return "Gray"
        Return "Black"
    End Function

    Public Sub Copy(ByVal ci As CarInfo)
        mColor = ci.mColor
        mConsValue = ci.mConsValue
        mMaxSpeed = ci.mMaxSpeed
        mHandling = ci.mHandling
        mTracking = ci.mTracking
        mConsText = ci.mConsText
        ' Maximum is derived in Init and not recomputed here, so it must be copied; speed restarts
        ' at 40.
        Me.Detection.Maximum = ci.Detection.Maximum
        mCovertAction = ci.mCovertAction
        SetSpeed(40)
        AdjustGraphic()
        CarName.Text = ci.CarName.Text
    End Sub

    Public Sub Init(ByVal ca As CovertAction, ByVal suspect As Boolean, ByVal cn As String)
        mCovertAction = ca
        mColor = RandomColor()
        If suspect Then
            ' A suspect is always Moderate with max speed 80, since the extras below are skipped.
            mConsValue = 2
        Else
            mConsValue = CovertAction.gRand.Next(3)
        End If
        ' 40, 60 or 80 for values 0, 1 or 2, set before the extras add to the value.
        mMaxSpeed = 40 + mConsValue * 20
        ' Next(2) is drawn even for suspects, because And does not short-circuit.
        If CovertAction.gRand.Next(2) = 0 And Not suspect Then
            mHandling = True
            mConsValue += 1
        End If
        If CovertAction.gRand.Next(2) = 0 And Not suspect Then
            mTracking = True
            mConsValue += 1
        End If
        ' Higher conspicuousness gives a smaller bar maximum, e.g. value 1 with handling and
        ' tracking becomes 3, High, 8000.
        If mConsValue = 4 Then
            mConsText = "Extreme"
            Me.Detection.Maximum = 6000
        ElseIf mConsValue = 3 Then
            mConsText = "High"
            Me.Detection.Maximum = 8000
        ElseIf mConsValue = 2 Then
            mConsText = "Moderate"
            Me.Detection.Maximum = 10000
        Else
            Me.Detection.Maximum = 12000
            mConsText = "Low"
            ' Zero is raised to 1 at speed 60, so values end between 1 and 4.
            If mConsValue = 0 Then
                mConsValue = 1
                mMaxSpeed = 60
            End If
        End If
        SetSpeed(0)
        AdjustGraphic()
        CarName.Text = cn
    End Sub

    Public Sub AdjustGraphic()
        If mHandling Then
            Handling.Text = "Handling: Excellent"
        Else
            Handling.Text = "Handling: Fair"
        End If
        If mTracking Then
            Tracking.Text = "Tracking"
        Else
            Tracking.Text = "No tracking"
        End If
        Conspiciousity.Text = "Conspiciousity: " & mConsText
        Me.Detection.Value = 0
        ' Needs one file per colour and conspicuousness text, six colours by four levels.
        Me.BackgroundImage = Image.FromFile(CovertAction.LocalPath(CovertAction.exePath & "Graphic\" & mColor & "Car_" & mConsText & ".jpg"))
        ' Alpha 50 of 255 keeps label text readable over the background image.
        Speed.BackColor = Color.FromArgb(50, Color.Black)
        Handling.BackColor = Speed.BackColor
        Tracking.BackColor = Speed.BackColor
        Conspiciousity.BackColor = Speed.BackColor
        CarName.BackColor = Speed.BackColor
    End Sub

    Public Sub SetSpeed(ByVal sp As Integer)
        mSpeed = sp
        Speed.Text = "Speed: " & mSpeed & " / " & mMaxSpeed
    End Sub
End Class
