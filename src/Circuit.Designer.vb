<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Circuit
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.PowerTimer = New System.Windows.Forms.Timer(Me.components)
        Me.Countdown = New System.Windows.Forms.Label
        Me.Message = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'Countdown
        '
        Me.Countdown.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Countdown.AutoSize = True
        Me.Countdown.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Countdown.ForeColor = System.Drawing.Color.White
        Me.Countdown.Location = New System.Drawing.Point(550, 363)
        Me.Countdown.Name = "Countdown"
        Me.Countdown.Size = New System.Drawing.Size(55, 24)
        Me.Countdown.TabIndex = 0
        Me.Countdown.Text = "09:00"
        '
        'Message
        '
        Me.Message.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.Message.AutoSize = True
        Me.Message.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Message.ForeColor = System.Drawing.Color.White
        Me.Message.Location = New System.Drawing.Point(265, 363)
        Me.Message.Name = "Message"
        Me.Message.Size = New System.Drawing.Size(87, 24)
        Me.Message.TabIndex = 1
        Me.Message.Text = "Message"
        Me.Message.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Circuit
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Transparent
        Me.Controls.Add(Me.Message)
        Me.Controls.Add(Me.Countdown)
        Me.Name = "Circuit"
        Me.Size = New System.Drawing.Size(640, 400)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents PowerTimer As System.Windows.Forms.Timer
    Friend WithEvents Countdown As System.Windows.Forms.Label
    Friend WithEvents Message As System.Windows.Forms.Label

End Class
