<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CarSelection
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
        Me.OK_Button = New System.Windows.Forms.Button
        Me.brCar2 = New System.Windows.Forms.Button
        Me.blCar2 = New System.Windows.Forms.Button
        Me.trCar2 = New System.Windows.Forms.Button
        Me.tlCar2 = New System.Windows.Forms.Button
        Me.brCar1 = New System.Windows.Forms.Button
        Me.blCar1 = New System.Windows.Forms.Button
        Me.trCar1 = New System.Windows.Forms.Button
        Me.tlCar1 = New System.Windows.Forms.Button
        Me.brCarInfo = New CarInfo
        Me.blCarInfo = New CarInfo
        Me.trCarInfo = New CarInfo
        Me.tlCarInfo = New CarInfo
        Me.SuspendLayout()
        '
        'OK_Button
        '
        Me.OK_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.OK_Button.Enabled = False
        Me.OK_Button.Location = New System.Drawing.Point(172, 388)
        Me.OK_Button.Name = "OK_Button"
        Me.OK_Button.Size = New System.Drawing.Size(67, 23)
        Me.OK_Button.TabIndex = 0
        Me.OK_Button.Text = "OK"
        '
        'brCar2
        '
        Me.brCar2.Location = New System.Drawing.Point(333, 348)
        Me.brCar2.Name = "brCar2"
        Me.brCar2.Size = New System.Drawing.Size(75, 23)
        Me.brCar2.TabIndex = 8
        Me.brCar2.Text = "Car 2"
        Me.brCar2.UseVisualStyleBackColor = True
        '
        'blCar2
        '
        Me.blCar2.Location = New System.Drawing.Point(127, 348)
        Me.blCar2.Name = "blCar2"
        Me.blCar2.Size = New System.Drawing.Size(75, 23)
        Me.blCar2.TabIndex = 9
        Me.blCar2.Text = "Car 2"
        Me.blCar2.UseVisualStyleBackColor = True
        '
        'trCar2
        '
        Me.trCar2.Location = New System.Drawing.Point(333, 160)
        Me.trCar2.Name = "trCar2"
        Me.trCar2.Size = New System.Drawing.Size(75, 23)
        Me.trCar2.TabIndex = 6
        Me.trCar2.Text = "Car 2"
        Me.trCar2.UseVisualStyleBackColor = True
        '
        'tlCar2
        '
        Me.tlCar2.Location = New System.Drawing.Point(127, 160)
        Me.tlCar2.Name = "tlCar2"
        Me.tlCar2.Size = New System.Drawing.Size(75, 23)
        Me.tlCar2.TabIndex = 7
        Me.tlCar2.Text = "Car 2"
        Me.tlCar2.UseVisualStyleBackColor = True
        '
        'brCar1
        '
        Me.brCar1.Location = New System.Drawing.Point(208, 348)
        Me.brCar1.Name = "brCar1"
        Me.brCar1.Size = New System.Drawing.Size(75, 23)
        Me.brCar1.TabIndex = 11
        Me.brCar1.Text = "Car 1"
        Me.brCar1.UseVisualStyleBackColor = True
        '
        'blCar1
        '
        Me.blCar1.Location = New System.Drawing.Point(2, 348)
        Me.blCar1.Name = "blCar1"
        Me.blCar1.Size = New System.Drawing.Size(75, 23)
        Me.blCar1.TabIndex = 10
        Me.blCar1.Text = "Car 1"
        Me.blCar1.UseVisualStyleBackColor = True
        '
        'trCar1
        '
        Me.trCar1.Location = New System.Drawing.Point(208, 160)
        Me.trCar1.Name = "trCar1"
        Me.trCar1.Size = New System.Drawing.Size(75, 23)
        Me.trCar1.TabIndex = 13
        Me.trCar1.Text = "Car 1"
        Me.trCar1.UseVisualStyleBackColor = True
        '
        'tlCar1
        '
        Me.tlCar1.Location = New System.Drawing.Point(2, 160)
        Me.tlCar1.Name = "tlCar1"
        Me.tlCar1.Size = New System.Drawing.Size(75, 23)
        Me.tlCar1.TabIndex = 12
        Me.tlCar1.Text = "Car 1"
        Me.tlCar1.UseVisualStyleBackColor = True
        '
        'brCarInfo
        '
        Me.brCarInfo.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.brCarInfo.Location = New System.Drawing.Point(208, 189)
        Me.brCarInfo.Name = "brCarInfo"
        Me.brCarInfo.Size = New System.Drawing.Size(200, 153)
        Me.brCarInfo.TabIndex = 3
        '
        'blCarInfo
        '
        Me.blCarInfo.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.blCarInfo.Location = New System.Drawing.Point(2, 189)
        Me.blCarInfo.Name = "blCarInfo"
        Me.blCarInfo.Size = New System.Drawing.Size(200, 153)
        Me.blCarInfo.TabIndex = 2
        '
        'trCarInfo
        '
        Me.trCarInfo.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.trCarInfo.Location = New System.Drawing.Point(208, 1)
        Me.trCarInfo.Name = "trCarInfo"
        Me.trCarInfo.Size = New System.Drawing.Size(200, 153)
        Me.trCarInfo.TabIndex = 5
        '
        'tlCarInfo
        '
        Me.tlCarInfo.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.tlCarInfo.Location = New System.Drawing.Point(2, 1)
        Me.tlCarInfo.Name = "tlCarInfo"
        Me.tlCarInfo.Size = New System.Drawing.Size(200, 153)
        Me.tlCarInfo.TabIndex = 4
        '
        'CarSelection
        '
        Me.AcceptButton = Me.OK_Button
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.OK_Button
        Me.ClientSize = New System.Drawing.Size(410, 416)
        Me.ControlBox = False
        Me.Controls.Add(Me.OK_Button)
        Me.Controls.Add(Me.brCar2)
        Me.Controls.Add(Me.blCar2)
        Me.Controls.Add(Me.trCar2)
        Me.Controls.Add(Me.tlCar2)
        Me.Controls.Add(Me.brCar1)
        Me.Controls.Add(Me.blCar1)
        Me.Controls.Add(Me.trCar1)
        Me.Controls.Add(Me.tlCar1)
        Me.Controls.Add(Me.brCarInfo)
        Me.Controls.Add(Me.blCarInfo)
        Me.Controls.Add(Me.trCarInfo)
        Me.Controls.Add(Me.tlCarInfo)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "CarSelection"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Car Selection"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents brCar2 As System.Windows.Forms.Button
    Friend WithEvents blCar2 As System.Windows.Forms.Button
    Friend WithEvents trCar2 As System.Windows.Forms.Button
    Friend WithEvents tlCar2 As System.Windows.Forms.Button
    Friend WithEvents brCar1 As System.Windows.Forms.Button
    Friend WithEvents blCar1 As System.Windows.Forms.Button
    Friend WithEvents trCar1 As System.Windows.Forms.Button
    Friend WithEvents tlCar1 As System.Windows.Forms.Button
    Friend WithEvents brCarInfo As CarInfo
    Friend WithEvents blCarInfo As CarInfo
    Friend WithEvents trCarInfo As CarInfo
    Friend WithEvents tlCarInfo As CarInfo

End Class
