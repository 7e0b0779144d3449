<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class LetterFrequency
    Inherits System.Windows.Forms.UserControl

#Region " Windows Form Designer generated code "

	'UserControl overrides dispose to clean up the component list.
	<System.Diagnostics.DebuggerNonUserCode()> _
	Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
		If disposing Then
			If Not (components Is Nothing) Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(disposing)
	End Sub


	Private components As System.ComponentModel.IContainer

	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.  
	'Do not modify it using the code editor.
	Friend WithEvents CodedLetter As System.Windows.Forms.Label
	Friend WithEvents Guess As System.Windows.Forms.Label
	Friend WithEvents Frequency As System.Windows.Forms.Label
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.CodedLetter = New System.Windows.Forms.Label()
		Me.Guess = New System.Windows.Forms.Label()
		Me.Frequency = New System.Windows.Forms.Label()
		Me.SuspendLayout()
		'
		'CodedLetter
		'
		Me.CodedLetter.AutoSize = True
		Me.CodedLetter.BackColor = System.Drawing.Color.Transparent
		Me.CodedLetter.ForeColor = System.Drawing.Color.Lime
		Me.CodedLetter.Location = New System.Drawing.Point(28, 4)
		Me.CodedLetter.Name = "CodedLetter"
		Me.CodedLetter.Size = New System.Drawing.Size(18, 13)
		Me.CodedLetter.TabIndex = 0
		Me.CodedLetter.Text = "W"
		'
		'Guess
		'
		Me.Guess.AutoSize = True
		Me.Guess.BackColor = System.Drawing.Color.Transparent
		Me.Guess.ForeColor = System.Drawing.Color.Cyan
		Me.Guess.Location = New System.Drawing.Point(4, 4)
		Me.Guess.Name = "Guess"
		Me.Guess.Size = New System.Drawing.Size(18, 13)
		Me.Guess.TabIndex = 1
		Me.Guess.Text = "W"
		'
		'Frequency
		'
		Me.Frequency.AutoSize = True
		Me.Frequency.ForeColor = System.Drawing.Color.Lime
		Me.Frequency.Location = New System.Drawing.Point(52, 4)
		Me.Frequency.Name = "Frequency"
		Me.Frequency.Size = New System.Drawing.Size(25, 13)
		Me.Frequency.TabIndex = 2
		Me.Frequency.Text = "999"
		'
		'LetterFrequency
		'
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.BackColor = System.Drawing.Color.Black
		Me.Controls.Add(Me.Frequency)
		Me.Controls.Add(Me.Guess)
		Me.Controls.Add(Me.CodedLetter)
		Me.Name = "LetterFrequency"
		Me.Size = New System.Drawing.Size(81, 19)
		Me.ResumeLayout(False)
		Me.PerformLayout()

	End Sub

#End Region

End Class
