<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Combat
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Combat))
        Me.OpenDoor = New System.Windows.Forms.Button
        Me.Timer = New System.Windows.Forms.Timer(Me.components)
        Me.Search = New System.Windows.Forms.Button
        Me.Crack = New System.Windows.Forms.Button
        Me.Photo = New System.Windows.Forms.Button
        Me.Bug = New System.Windows.Forms.Button
        Me.Access = New System.Windows.Forms.Button
        Me.NextTo = New System.Windows.Forms.Label
        Me.AgentHP = New System.Windows.Forms.ProgressBar
        Me.House = New Covert_Action.HouseView
        Me.MainRoom = New Covert_Action.RoomView
        Me.Label1 = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'OpenDoor
        '
        Me.OpenDoor.BackColor = System.Drawing.Color.Maroon
        Me.OpenDoor.Enabled = False
        Me.OpenDoor.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OpenDoor.ForeColor = System.Drawing.Color.White
        Me.OpenDoor.Image = CType(resources.GetObject("OpenDoor.Image"), System.Drawing.Image)
        Me.OpenDoor.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.OpenDoor.Location = New System.Drawing.Point(486, 0)
        Me.OpenDoor.Name = "OpenDoor"
        Me.OpenDoor.Size = New System.Drawing.Size(44, 48)
        Me.OpenDoor.TabIndex = 2
        Me.OpenDoor.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.OpenDoor.UseVisualStyleBackColor = False
        '
        'Search
        '
        Me.Search.BackColor = System.Drawing.Color.MidnightBlue
        Me.Search.Enabled = False
        Me.Search.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Search.ForeColor = System.Drawing.Color.White
        Me.Search.Image = CType(resources.GetObject("Search.Image"), System.Drawing.Image)
        Me.Search.Location = New System.Drawing.Point(486, 54)
        Me.Search.Name = "Search"
        Me.Search.Size = New System.Drawing.Size(44, 48)
        Me.Search.TabIndex = 2
        Me.Search.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.Search.UseVisualStyleBackColor = False
        '
        'Crack
        '
        Me.Crack.BackColor = System.Drawing.Color.Black
        Me.Crack.Enabled = False
        Me.Crack.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Crack.ForeColor = System.Drawing.Color.White
        Me.Crack.Image = CType(resources.GetObject("Crack.Image"), System.Drawing.Image)
        Me.Crack.Location = New System.Drawing.Point(486, 108)
        Me.Crack.Name = "Crack"
        Me.Crack.Size = New System.Drawing.Size(44, 48)
        Me.Crack.TabIndex = 2
        Me.Crack.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.Crack.UseVisualStyleBackColor = False
        '
        'Photo
        '
        Me.Photo.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Photo.Enabled = False
        Me.Photo.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Photo.ForeColor = System.Drawing.Color.White
        Me.Photo.Image = CType(resources.GetObject("Photo.Image"), System.Drawing.Image)
        Me.Photo.Location = New System.Drawing.Point(486, 162)
        Me.Photo.Name = "Photo"
        Me.Photo.Size = New System.Drawing.Size(44, 48)
        Me.Photo.TabIndex = 2
        Me.Photo.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.Photo.UseVisualStyleBackColor = False
        '
        'Bug
        '
        Me.Bug.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Bug.Enabled = False
        Me.Bug.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Bug.ForeColor = System.Drawing.Color.White
        Me.Bug.Image = CType(resources.GetObject("Bug.Image"), System.Drawing.Image)
        Me.Bug.Location = New System.Drawing.Point(486, 216)
        Me.Bug.Name = "Bug"
        Me.Bug.Size = New System.Drawing.Size(44, 48)
        Me.Bug.TabIndex = 2
        Me.Bug.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.Bug.UseVisualStyleBackColor = False
        '
        'Access
        '
        Me.Access.BackColor = System.Drawing.Color.MidnightBlue
        Me.Access.Enabled = False
        Me.Access.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Access.ForeColor = System.Drawing.Color.White
        Me.Access.Image = CType(resources.GetObject("Access.Image"), System.Drawing.Image)
        Me.Access.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.Access.Location = New System.Drawing.Point(486, 270)
        Me.Access.Name = "Access"
        Me.Access.Size = New System.Drawing.Size(44, 48)
        Me.Access.TabIndex = 2
        Me.Access.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.Access.UseVisualStyleBackColor = False
        '
        'NextTo
        '
        Me.NextTo.AutoSize = True
        Me.NextTo.ForeColor = System.Drawing.Color.White
        Me.NextTo.Location = New System.Drawing.Point(536, 301)
        Me.NextTo.Name = "NextTo"
        Me.NextTo.Size = New System.Drawing.Size(132, 13)
        Me.NextTo.TabIndex = 3
        Me.NextTo.Text = "Desk (photo already done)"
        '
        'AgentHP
        '
        Me.AgentHP.BackColor = System.Drawing.Color.Firebrick
        Me.AgentHP.ForeColor = System.Drawing.Color.Green
        Me.AgentHP.Location = New System.Drawing.Point(531, 324)
        Me.AgentHP.Name = "AgentHP"
        Me.AgentHP.Size = New System.Drawing.Size(293, 13)
        Me.AgentHP.Style = System.Windows.Forms.ProgressBarStyle.Continuous
        Me.AgentHP.TabIndex = 4
        Me.AgentHP.Value = 50
        '
        'House
        '
        Me.House.Location = New System.Drawing.Point(536, 0)
        Me.House.Name = "House"
        Me.House.Size = New System.Drawing.Size(288, 288)
        Me.House.TabIndex = 1
        '
        'MainRoom
        '
        Me.MainRoom.Location = New System.Drawing.Point(0, 0)
        Me.MainRoom.Name = "MainRoom"
        Me.MainRoom.Size = New System.Drawing.Size(480, 480)
        Me.MainRoom.TabIndex = 0
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.White
        Me.Label1.Location = New System.Drawing.Point(486, 324)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(44, 13)
        Me.Label1.TabIndex = 3
        Me.Label1.Text = "Health"
        '
        'Combat
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.MidnightBlue
        Me.ClientSize = New System.Drawing.Size(841, 505)
        Me.Controls.Add(Me.AgentHP)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.NextTo)
        Me.Controls.Add(Me.Access)
        Me.Controls.Add(Me.Bug)
        Me.Controls.Add(Me.Photo)
        Me.Controls.Add(Me.Crack)
        Me.Controls.Add(Me.Search)
        Me.Controls.Add(Me.OpenDoor)
        Me.Controls.Add(Me.House)
        Me.Controls.Add(Me.MainRoom)
        Me.KeyPreview = True
        Me.Name = "Combat"
        Me.Text = "Combat"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents MainRoom As Covert_Action.RoomView
    Friend WithEvents House As Covert_Action.HouseView
    Friend WithEvents OpenDoor As System.Windows.Forms.Button
    Friend WithEvents Timer As System.Windows.Forms.Timer
    Friend WithEvents Search As System.Windows.Forms.Button
    Friend WithEvents Crack As System.Windows.Forms.Button
    Friend WithEvents Photo As System.Windows.Forms.Button
    Friend WithEvents Bug As System.Windows.Forms.Button
    Friend WithEvents Access As System.Windows.Forms.Button
    Friend WithEvents NextTo As System.Windows.Forms.Label
    Friend WithEvents AgentHP As System.Windows.Forms.ProgressBar
    Friend WithEvents Label1 As System.Windows.Forms.Label
End Class
