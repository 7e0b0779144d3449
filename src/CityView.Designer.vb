<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CityView
    Inherits System.Windows.Forms.UserControl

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

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.CarTimer = New System.Windows.Forms.Timer(Me.components)
        Me.SuspendLayout()
        '
        'CarTimer
        '
        '
        'CityView
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoScroll = True
        Me.AutoScrollMinSize = New System.Drawing.Size(1610, 1610)
        Me.BackColor = System.Drawing.Color.DimGray
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MinimumSize = New System.Drawing.Size(467, 400)
        Me.Name = "CityView"
        Me.Size = New System.Drawing.Size(451, 384)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents CarTimer As System.Windows.Forms.Timer

End Class
