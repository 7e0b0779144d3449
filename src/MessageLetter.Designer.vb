<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MessageLetter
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
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.CodedLetter = New System.Windows.Forms.Label()
        Me.Guess = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'CodedLetter
        '
        Me.CodedLetter.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.CodedLetter.BackColor = System.Drawing.Color.Transparent
        Me.CodedLetter.ForeColor = System.Drawing.Color.Lime
        Me.CodedLetter.Location = New System.Drawing.Point(0, 0)
        Me.CodedLetter.Name = "CodedLetter"
        Me.CodedLetter.Size = New System.Drawing.Size(18, 13)
        Me.CodedLetter.TabIndex = 0
        Me.CodedLetter.Text = "W"
        Me.CodedLetter.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Guess
        '
        Me.Guess.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.Guess.BackColor = System.Drawing.Color.Transparent
        Me.Guess.ForeColor = System.Drawing.Color.Cyan
        Me.Guess.Location = New System.Drawing.Point(0, 13)
        Me.Guess.Name = "Guess"
        Me.Guess.Size = New System.Drawing.Size(18, 13)
        Me.Guess.TabIndex = 0
        Me.Guess.Text = "W"
        Me.Guess.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'MessageLetter
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Black
        Me.Controls.Add(Me.Guess)
        Me.Controls.Add(Me.CodedLetter)
        Me.Name = "MessageLetter"
        Me.Size = New System.Drawing.Size(14, 24)
        Me.ResumeLayout(False)

    End Sub

#End Region

End Class
