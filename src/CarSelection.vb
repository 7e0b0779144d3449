''' <summary>
''' Lets the user pick two of the four CarInfo panels as Car 1 and Car 2, then passes the pair to
''' the Driving object when OK is clicked. Every panel button routes through SetCar1 or SetCar2,
''' which keep the two choices distinct and update the panels' labels. The constructor runs Init on
''' each panel before any selection can be made. OK fills any unset slot with a default panel before
''' calling SetCars.
''' </summary>
Public Class CarSelection
    Private mCovertAction As CovertAction = Nothing
    Private mDriving As Driving = Nothing
    ''' <summary>
    ''' The two chosen panels. SetCar1 and SetCar2 never let both hold the same panel, so picking
    ''' one panel for both roles leaves only the latest role set.
    ''' </summary>
    Private mCarInfo1 As CarInfo = Nothing
    Private mCarInfo2 As CarInfo = Nothing

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click

        ' Unset slots fall back to tlCarInfo for Car 1 and trCarInfo for Car 2.
        If mCarInfo1 Is Nothing Then SetCar1(Me.tlCarInfo)
        If mCarInfo2 Is Nothing Then SetCar2(Me.trCarInfo)
        ' This check is repeated because SetCar2(trCarInfo) clears Car 1 when Car 1 was already
        ' trCarInfo. For example, Car 1 = tr and Car 2 unset: Car 2 takes tr, Car 1 is emptied,
        ' and this line then gives Car 1 tl.
        If mCarInfo1 Is Nothing Then SetCar1(Me.tlCarInfo)

        mDriving.SetCars(mCarInfo1, mCarInfo2)
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Public Sub New(ByVal ca As CovertAction, ByVal dr As Driving)

        ' This call is required by the Windows Form Designer.
        Me.InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        mCovertAction = ca
        mDriving = dr

        Me.tlCarInfo.Init(ca, False, "")
        Me.trCarInfo.Init(ca, False, "")
        Me.blCarInfo.Init(ca, False, "")
        Me.brCarInfo.Init(ca, False, "")

    End Sub

    Sub SetCar1(ByVal c As CarInfo)
        ' Blanks the label of the panel that is losing the Car 1 role.
        If Not (mCarInfo1 Is Nothing) Then mCarInfo1.CarName.Text = ""
        mCarInfo1 = c
        c.CarName.Text = "Car 1"
        ' If this panel was Car 2, Car 2 is emptied; its label was already overwritten with "Car
        ' 1" above.
        If c.Equals(mCarInfo2) Then mCarInfo2 = Nothing
        ' OK is enabled only while the other role is also filled.
        Me.OK_Button.Enabled = Not (mCarInfo2 Is Nothing)
    End Sub

    Sub SetCar2(ByVal c As CarInfo)
        If Not (mCarInfo2 Is Nothing) Then mCarInfo2.CarName.Text = ""
        mCarInfo2 = c
        c.CarName.Text = "Car 2"
        ' Mirror of SetCar1: taking Car 1's panel empties Car 1.
        If c.Equals(mCarInfo1) Then mCarInfo1 = Nothing
        Me.OK_Button.Enabled = Not (mCarInfo1 Is Nothing)
    End Sub

    Private Sub tlCar1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tlCar1.Click
        SetCar1(Me.tlCarInfo)
    End Sub

    Private Sub tlCar2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tlCar2.Click
        SetCar2(Me.tlCarInfo)
    End Sub

    Private Sub trCar1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles trCar1.Click
        SetCar1(Me.trCarInfo)
    End Sub

    Private Sub trCar2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles trCar2.Click
        SetCar2(Me.trCarInfo)
    End Sub

    Private Sub blCar1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles blCar1.Click
        SetCar1(Me.blCarInfo)
    End Sub

    Private Sub blCar2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles blCar2.Click
        SetCar2(Me.blCarInfo)
    End Sub

    Private Sub brCar1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles brCar1.Click
        SetCar1(Me.brCarInfo)
    End Sub

    Private Sub brCar2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles brCar2.Click
        SetCar2(Me.brCarInfo)
    End Sub
End Class
