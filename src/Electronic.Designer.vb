<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Electronic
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
        Me.Circuit = New Covert_Action.Circuit
        Me.SuspendLayout()
        '
        'Circuit
        '
        Me.Circuit.Location = New System.Drawing.Point(0, 0)
        Me.Circuit.Name = "Circuit"
        Me.Circuit.Size = New System.Drawing.Size(640, 400)
        Me.Circuit.TabIndex = 0
        '
        'Electronic
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Black
        Me.ClientSize = New System.Drawing.Size(640, 400)
        Me.Controls.Add(Me.Circuit)
        Me.Name = "Electronic"
        Me.Text = "Electronics"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Circuit As Covert_Action.Circuit
End Class
