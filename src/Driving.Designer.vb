<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Driving
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.City = New Covert_Action.CityView
        Me.SuspectInfo = New Covert_Action.CarInfo
        Me.Car1Info = New Covert_Action.CarInfo
        Me.Car2Info = New Covert_Action.CarInfo
        Me.Message = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'City
        '
        Me.City.Location = New System.Drawing.Point(0, 0)
        Me.City.Name = "City"
        Me.City.Size = New System.Drawing.Size(467, 400)
        Me.City.TabIndex = 0
        '
        'SuspectInfo
        '
        Me.SuspectInfo.Location = New System.Drawing.Point(470, 0)
        Me.SuspectInfo.Name = "SuspectInfo"
        Me.SuspectInfo.Size = New System.Drawing.Size(200, 153)
        Me.SuspectInfo.TabIndex = 1
        '
        'Car1Info
        '
        Me.Car1Info.Location = New System.Drawing.Point(470, 156)
        Me.Car1Info.Name = "Car1Info"
        Me.Car1Info.Size = New System.Drawing.Size(200, 153)
        Me.Car1Info.TabIndex = 2
        '
        'Car2Info
        '
        Me.Car2Info.Location = New System.Drawing.Point(470, 312)
        Me.Car2Info.Name = "Car2Info"
        Me.Car2Info.Size = New System.Drawing.Size(200, 153)
        Me.Car2Info.TabIndex = 3
        '
        'Message
        '
        Me.Message.ForeColor = System.Drawing.Color.White
        Me.Message.Location = New System.Drawing.Point(0, 403)
        Me.Message.Name = "Message"
        Me.Message.Size = New System.Drawing.Size(467, 62)
        Me.Message.TabIndex = 4
        Me.Message.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Driving
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Black
        Me.ClientSize = New System.Drawing.Size(670, 465)
        Me.Controls.Add(Me.Message)
        Me.Controls.Add(Me.Car2Info)
        Me.Controls.Add(Me.Car1Info)
        Me.Controls.Add(Me.SuspectInfo)
        Me.Controls.Add(Me.City)
        Me.Name = "Driving"
        Me.Text = "Driving"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents City As Covert_Action.CityView
    Friend WithEvents SuspectInfo As Covert_Action.CarInfo
    Friend WithEvents Car1Info As Covert_Action.CarInfo
    Friend WithEvents Car2Info As Covert_Action.CarInfo
    Friend WithEvents Message As System.Windows.Forms.Label
End Class
