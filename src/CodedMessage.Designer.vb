<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CodedMessage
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
        Me.components = New System.ComponentModel.Container
        Me.LetterTimer = New System.Windows.Forms.Timer(Me.components)
        Me.GuessPct = New System.Windows.Forms.Label
        Me.Time = New System.Windows.Forms.Label
        Me.TimeTimer = New System.Windows.Forms.Timer(Me.components)
        Me.SuspendLayout()
        '
        'LetterTimer
        '
        '
        'GuessPct
        '
        Me.GuessPct.AutoSize = True
        Me.GuessPct.ForeColor = System.Drawing.Color.Yellow
        Me.GuessPct.Location = New System.Drawing.Point(520, 23)
        Me.GuessPct.Name = "GuessPct"
        Me.GuessPct.Size = New System.Drawing.Size(60, 13)
        Me.GuessPct.TabIndex = 0
        Me.GuessPct.Text = "Guess: 0 %"
        Me.GuessPct.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Time
        '
        Me.Time.AutoSize = True
        Me.Time.Dock = System.Windows.Forms.DockStyle.Right
        Me.Time.ForeColor = System.Drawing.Color.Red
        Me.Time.Location = New System.Drawing.Point(486, 0)
        Me.Time.Name = "Time"
        Me.Time.Size = New System.Drawing.Size(106, 13)
        Me.Time.TabIndex = 1
        Me.Time.Text = "2006-01-01 12:00:00"
        '
        'TimeTimer
        '
        '
        'CodedMessage
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSize = True
        Me.BackColor = System.Drawing.Color.Black
        Me.ClientSize = New System.Drawing.Size(592, 374)
        Me.Controls.Add(Me.Time)
        Me.Controls.Add(Me.GuessPct)
        Me.KeyPreview = True
        Me.Name = "CodedMessage"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Coded Message"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents LetterTimer As System.Windows.Forms.Timer
    Friend WithEvents GuessPct As System.Windows.Forms.Label
    Friend WithEvents Time As System.Windows.Forms.Label
    Friend WithEvents TimeTimer As System.Windows.Forms.Timer
End Class
