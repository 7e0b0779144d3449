Public Class Driving
    Private mCovertAction As CovertAction = Nothing

    Public Sub New(ByVal ca As CovertAction)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        mCovertAction = ca
    End Sub

    ''' <summary>
    ''' Called by CarSelection's OK with the two chosen cars; the chase starts at once.
    ''' </summary>
    Public Sub SetCars(ByVal car1 As CarInfo, ByVal car2 As CarInfo)
        Car1Info.Copy(car1)
        Car2Info.Copy(car2)
        SuspectInfo.Init(mCovertAction, True, "Suspect")
        City.Init(mCovertAction, Me, SuspectInfo, Car1Info, Car2Info)
    End Sub

    Public Sub SetMessage(ByVal text As String)
        Message.Text = text
    End Sub

    ''' <summary>
    ''' The arrow keys signal the next turn of the focused car; A, B, R and S accelerate, brake,
    ''' arrest and switch cars. Keys count only while the chase runs.
    ''' </summary>
    Protected Overrides Function ProcessCmdKey(ByRef msg As System.Windows.Forms.Message, ByVal keyData As System.Windows.Forms.Keys) As Boolean
        If Not City.CarTimer.Enabled Then Return MyBase.ProcessCmdKey(msg, keyData)
        If keyData = Keys.Up Then
            City.Go(Car.Direction.dirNorth)
        ElseIf keyData = Keys.Down Then
            City.Go(Car.Direction.dirSouth)
        ElseIf keyData = Keys.Left Then
            City.Go(Car.Direction.dirWest)
        ElseIf keyData = Keys.Right Then
            City.Go(Car.Direction.dirEast)
        ElseIf keyData = Keys.A Then
            City.Accelerate()
        ElseIf keyData = Keys.B Then
            City.Brake()
        ElseIf keyData = Keys.R Then
            City.Arrest()
        ElseIf keyData = Keys.S Then
            City.SwitchCars()
        Else
            Return MyBase.ProcessCmdKey(msg, keyData)
        End If
        Return True
    End Function
End Class
