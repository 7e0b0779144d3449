<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CarInfo
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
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
        Me.Speed = New System.Windows.Forms.Label
        Me.Handling = New System.Windows.Forms.Label
        Me.Tracking = New System.Windows.Forms.Label
        Me.Detection = New System.Windows.Forms.ProgressBar
        Me.Conspiciousity = New System.Windows.Forms.Label
        Me.CarName = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'Speed
        '
        Me.Speed.BackColor = System.Drawing.Color.Transparent
        Me.Speed.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Speed.ForeColor = System.Drawing.Color.White
        Me.Speed.Location = New System.Drawing.Point(0, 30)
        Me.Speed.Name = "Speed"
        Me.Speed.Size = New System.Drawing.Size(200, 23)
        Me.Speed.TabIndex = 0
        Me.Speed.Text = "Speed: 40 / 80"
        Me.Speed.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Handling
        '
        Me.Handling.BackColor = System.Drawing.Color.Transparent
        Me.Handling.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Handling.ForeColor = System.Drawing.Color.White
        Me.Handling.Location = New System.Drawing.Point(0, 53)
        Me.Handling.Name = "Handling"
        Me.Handling.Size = New System.Drawing.Size(200, 25)
        Me.Handling.TabIndex = 0
        Me.Handling.Text = "Handling: Excellent"
        Me.Handling.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Tracking
        '
        Me.Tracking.BackColor = System.Drawing.Color.Transparent
        Me.Tracking.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Tracking.ForeColor = System.Drawing.Color.White
        Me.Tracking.Location = New System.Drawing.Point(0, 78)
        Me.Tracking.Name = "Tracking"
        Me.Tracking.Size = New System.Drawing.Size(200, 25)
        Me.Tracking.TabIndex = 0
        Me.Tracking.Text = "No tracking"
        Me.Tracking.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Detection
        '
        Me.Detection.BackColor = System.Drawing.Color.Green
        Me.Detection.ForeColor = System.Drawing.Color.Red
        Me.Detection.Location = New System.Drawing.Point(0, 133)
        Me.Detection.Maximum = 12800
        Me.Detection.Name = "Detection"
        Me.Detection.Size = New System.Drawing.Size(200, 20)
        Me.Detection.TabIndex = 1
        Me.Detection.Value = 50
        '
        'Conspiciousity
        '
        Me.Conspiciousity.BackColor = System.Drawing.Color.Transparent
        Me.Conspiciousity.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Conspiciousity.ForeColor = System.Drawing.Color.White
        Me.Conspiciousity.Location = New System.Drawing.Point(0, 103)
        Me.Conspiciousity.Name = "Conspiciousity"
        Me.Conspiciousity.Size = New System.Drawing.Size(200, 35)
        Me.Conspiciousity.TabIndex = 0
        Me.Conspiciousity.Text = "Conspiciousity: Moderate"
        Me.Conspiciousity.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'CarName
        '
        Me.CarName.BackColor = System.Drawing.Color.Transparent
        Me.CarName.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CarName.ForeColor = System.Drawing.Color.White
        Me.CarName.Location = New System.Drawing.Point(0, 0)
        Me.CarName.Name = "CarName"
        Me.CarName.Size = New System.Drawing.Size(200, 30)
        Me.CarName.TabIndex = 0
        Me.CarName.Text = "Car 1"
        Me.CarName.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'CarInfo
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.Controls.Add(Me.Detection)
        Me.Controls.Add(Me.Conspiciousity)
        Me.Controls.Add(Me.Tracking)
        Me.Controls.Add(Me.Handling)
        Me.Controls.Add(Me.CarName)
        Me.Controls.Add(Me.Speed)
        Me.Name = "CarInfo"
        Me.Size = New System.Drawing.Size(200, 153)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Speed As System.Windows.Forms.Label
    Friend WithEvents Handling As System.Windows.Forms.Label
    Friend WithEvents Tracking As System.Windows.Forms.Label
    Friend WithEvents Detection As System.Windows.Forms.ProgressBar
    Friend WithEvents Conspiciousity As System.Windows.Forms.Label
    Friend WithEvents CarName As System.Windows.Forms.Label
End Class
