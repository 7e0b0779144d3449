<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CovertAction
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(CovertAction))
        Me.MenuStrip = New System.Windows.Forms.MenuStrip
        Me.FileMenu = New System.Windows.Forms.ToolStripMenuItem
        Me.NewToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.OpenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator
        Me.SaveToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.SaveAsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator
        Me.ExitToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.CIAToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.DataToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem
        Me.IntelligenceToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem
        Me.LocalScanToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem
        Me.InternationalScanToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem
        Me.ActiveWiretapToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem
        Me.AccuseDoubleAgentToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem
        Me.CheckWithSamToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem
        Me.CryptoBranchToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem
        Me.CodedMessagesToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem
        Me.CrimeChronologyToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem
        Me.PractiseToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.BreakAndEntryToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.DrivingToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.CryptoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ElectronicsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.SpecificPlotToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.WindowsMenu = New System.Windows.Forms.ToolStripMenuItem
        Me.CascadeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.TileVerticalToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.TileHorizontalToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.CloseAllToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ArrangeIconsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.HelpMenu = New System.Windows.Forms.ToolStripMenuItem
        Me.ContentsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.IndexToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.SearchToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator8 = New System.Windows.Forms.ToolStripSeparator
        Me.AboutToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStrip = New System.Windows.Forms.ToolStrip
        Me.OpenToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.SaveToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.ToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.NextSongTimer = New System.Windows.Forms.Timer(Me.components)
        Me.MenuStrip.SuspendLayout()
        Me.ToolStrip.SuspendLayout()
        Me.SuspendLayout()
        '
        'MenuStrip
        '
        Me.MenuStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FileMenu, Me.CIAToolStripMenuItem, Me.PractiseToolStripMenuItem, Me.WindowsMenu, Me.HelpMenu})
        Me.MenuStrip.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip.MdiWindowListItem = Me.WindowsMenu
        Me.MenuStrip.Name = "MenuStrip"
        Me.MenuStrip.Size = New System.Drawing.Size(676, 24)
        Me.MenuStrip.TabIndex = 5
        Me.MenuStrip.Text = "MenuStrip"
        '
        'FileMenu
        '
        Me.FileMenu.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.NewToolStripMenuItem, Me.OpenToolStripMenuItem, Me.ToolStripSeparator3, Me.SaveToolStripMenuItem, Me.SaveAsToolStripMenuItem, Me.ToolStripSeparator4, Me.ExitToolStripMenuItem})
        Me.FileMenu.ImageTransparentColor = System.Drawing.SystemColors.ActiveBorder
        Me.FileMenu.Name = "FileMenu"
        Me.FileMenu.Size = New System.Drawing.Size(35, 20)
        Me.FileMenu.Text = "&File"
        '
        'NewToolStripMenuItem
        '
        Me.NewToolStripMenuItem.ImageTransparentColor = System.Drawing.Color.Black
        Me.NewToolStripMenuItem.Name = "NewToolStripMenuItem"
        Me.NewToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.N), System.Windows.Forms.Keys)
        Me.NewToolStripMenuItem.Size = New System.Drawing.Size(139, 22)
        Me.NewToolStripMenuItem.Text = "&New"
        '
        'OpenToolStripMenuItem
        '
        Me.OpenToolStripMenuItem.Image = CType(resources.GetObject("OpenToolStripMenuItem.Image"), System.Drawing.Image)
        Me.OpenToolStripMenuItem.ImageTransparentColor = System.Drawing.Color.Black
        Me.OpenToolStripMenuItem.Name = "OpenToolStripMenuItem"
        Me.OpenToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.O), System.Windows.Forms.Keys)
        Me.OpenToolStripMenuItem.Size = New System.Drawing.Size(139, 22)
        Me.OpenToolStripMenuItem.Text = "&Open"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(136, 6)
        '
        'SaveToolStripMenuItem
        '
        Me.SaveToolStripMenuItem.Image = CType(resources.GetObject("SaveToolStripMenuItem.Image"), System.Drawing.Image)
        Me.SaveToolStripMenuItem.ImageTransparentColor = System.Drawing.Color.Black
        Me.SaveToolStripMenuItem.Name = "SaveToolStripMenuItem"
        Me.SaveToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.S), System.Windows.Forms.Keys)
        Me.SaveToolStripMenuItem.Size = New System.Drawing.Size(139, 22)
        Me.SaveToolStripMenuItem.Text = "&Save"
        '
        'SaveAsToolStripMenuItem
        '
        Me.SaveAsToolStripMenuItem.Name = "SaveAsToolStripMenuItem"
        Me.SaveAsToolStripMenuItem.Size = New System.Drawing.Size(139, 22)
        Me.SaveAsToolStripMenuItem.Text = "Save &As"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(136, 6)
        '
        'ExitToolStripMenuItem
        '
        Me.ExitToolStripMenuItem.Name = "ExitToolStripMenuItem"
        Me.ExitToolStripMenuItem.Size = New System.Drawing.Size(139, 22)
        Me.ExitToolStripMenuItem.Text = "E&xit"
        '
        'CIAToolStripMenuItem
        '
        Me.CIAToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.DataToolStripMenuItem1, Me.IntelligenceToolStripMenuItem1, Me.CryptoBranchToolStripMenuItem1})
        Me.CIAToolStripMenuItem.Name = "CIAToolStripMenuItem"
        Me.CIAToolStripMenuItem.Size = New System.Drawing.Size(36, 20)
        Me.CIAToolStripMenuItem.Text = "CIA"
        '
        'DataToolStripMenuItem1
        '
        Me.DataToolStripMenuItem1.Name = "DataToolStripMenuItem1"
        Me.DataToolStripMenuItem1.Size = New System.Drawing.Size(170, 22)
        Me.DataToolStripMenuItem1.Text = "Data Section"
        '
        'IntelligenceToolStripMenuItem1
        '
        Me.IntelligenceToolStripMenuItem1.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.LocalScanToolStripMenuItem1, Me.InternationalScanToolStripMenuItem1, Me.ActiveWiretapToolStripMenuItem1, Me.AccuseDoubleAgentToolStripMenuItem1, Me.CheckWithSamToolStripMenuItem1})
        Me.IntelligenceToolStripMenuItem1.Name = "IntelligenceToolStripMenuItem1"
        Me.IntelligenceToolStripMenuItem1.Size = New System.Drawing.Size(170, 22)
        Me.IntelligenceToolStripMenuItem1.Text = "Intelligence Section"
        '
        'LocalScanToolStripMenuItem1
        '
        Me.LocalScanToolStripMenuItem1.Name = "LocalScanToolStripMenuItem1"
        Me.LocalScanToolStripMenuItem1.Size = New System.Drawing.Size(181, 22)
        Me.LocalScanToolStripMenuItem1.Text = "Local Scan"
        '
        'InternationalScanToolStripMenuItem1
        '
        Me.InternationalScanToolStripMenuItem1.Name = "InternationalScanToolStripMenuItem1"
        Me.InternationalScanToolStripMenuItem1.Size = New System.Drawing.Size(181, 22)
        Me.InternationalScanToolStripMenuItem1.Text = "International Scan"
        '
        'ActiveWiretapToolStripMenuItem1
        '
        Me.ActiveWiretapToolStripMenuItem1.Name = "ActiveWiretapToolStripMenuItem1"
        Me.ActiveWiretapToolStripMenuItem1.Size = New System.Drawing.Size(181, 22)
        Me.ActiveWiretapToolStripMenuItem1.Text = "Active Wiretap"
        '
        'AccuseDoubleAgentToolStripMenuItem1
        '
        Me.AccuseDoubleAgentToolStripMenuItem1.Name = "AccuseDoubleAgentToolStripMenuItem1"
        Me.AccuseDoubleAgentToolStripMenuItem1.Size = New System.Drawing.Size(181, 22)
        Me.AccuseDoubleAgentToolStripMenuItem1.Text = "Accuse Double Agent"
        '
        'CheckWithSamToolStripMenuItem1
        '
        Me.CheckWithSamToolStripMenuItem1.Name = "CheckWithSamToolStripMenuItem1"
        Me.CheckWithSamToolStripMenuItem1.Size = New System.Drawing.Size(181, 22)
        Me.CheckWithSamToolStripMenuItem1.Text = "Check with Sam"
        '
        'CryptoBranchToolStripMenuItem1
        '
        Me.CryptoBranchToolStripMenuItem1.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CodedMessagesToolStripMenuItem1, Me.CrimeChronologyToolStripMenuItem1})
        Me.CryptoBranchToolStripMenuItem1.Name = "CryptoBranchToolStripMenuItem1"
        Me.CryptoBranchToolStripMenuItem1.Size = New System.Drawing.Size(170, 22)
        Me.CryptoBranchToolStripMenuItem1.Text = "Crypto Branch"
        '
        'CodedMessagesToolStripMenuItem1
        '
        Me.CodedMessagesToolStripMenuItem1.Name = "CodedMessagesToolStripMenuItem1"
        Me.CodedMessagesToolStripMenuItem1.Size = New System.Drawing.Size(159, 22)
        Me.CodedMessagesToolStripMenuItem1.Text = "Coded Messages"
        '
        'CrimeChronologyToolStripMenuItem1
        '
        Me.CrimeChronologyToolStripMenuItem1.Name = "CrimeChronologyToolStripMenuItem1"
        Me.CrimeChronologyToolStripMenuItem1.Size = New System.Drawing.Size(159, 22)
        Me.CrimeChronologyToolStripMenuItem1.Text = "Crime Chronology"
        '
        'PractiseToolStripMenuItem
        '
        Me.PractiseToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.BreakAndEntryToolStripMenuItem, Me.DrivingToolStripMenuItem, Me.CryptoToolStripMenuItem, Me.ElectronicsToolStripMenuItem, Me.ToolStripSeparator1, Me.SpecificPlotToolStripMenuItem})
        Me.PractiseToolStripMenuItem.Name = "PractiseToolStripMenuItem"
        Me.PractiseToolStripMenuItem.Size = New System.Drawing.Size(57, 20)
        Me.PractiseToolStripMenuItem.Text = "Practise"
        '
        'BreakAndEntryToolStripMenuItem
        '
        Me.BreakAndEntryToolStripMenuItem.Name = "BreakAndEntryToolStripMenuItem"
        Me.BreakAndEntryToolStripMenuItem.Size = New System.Drawing.Size(152, 22)
        Me.BreakAndEntryToolStripMenuItem.Text = "Combat"
        '
        'DrivingToolStripMenuItem
        '
        Me.DrivingToolStripMenuItem.Name = "DrivingToolStripMenuItem"
        Me.DrivingToolStripMenuItem.Size = New System.Drawing.Size(152, 22)
        Me.DrivingToolStripMenuItem.Text = "Driving"
        '
        'CryptoToolStripMenuItem
        '
        Me.CryptoToolStripMenuItem.Name = "CryptoToolStripMenuItem"
        Me.CryptoToolStripMenuItem.Size = New System.Drawing.Size(152, 22)
        Me.CryptoToolStripMenuItem.Text = "Crypto"
        '
        'ElectronicsToolStripMenuItem
        '
        Me.ElectronicsToolStripMenuItem.Name = "ElectronicsToolStripMenuItem"
        Me.ElectronicsToolStripMenuItem.Size = New System.Drawing.Size(152, 22)
        Me.ElectronicsToolStripMenuItem.Text = "Electronics"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(149, 6)
        '
        'SpecificPlotToolStripMenuItem
        '
        Me.SpecificPlotToolStripMenuItem.Name = "SpecificPlotToolStripMenuItem"
        Me.SpecificPlotToolStripMenuItem.Size = New System.Drawing.Size(152, 22)
        Me.SpecificPlotToolStripMenuItem.Text = "Specific Plot"
        '
        'WindowsMenu
        '
        Me.WindowsMenu.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CascadeToolStripMenuItem, Me.TileVerticalToolStripMenuItem, Me.TileHorizontalToolStripMenuItem, Me.CloseAllToolStripMenuItem, Me.ArrangeIconsToolStripMenuItem})
        Me.WindowsMenu.Name = "WindowsMenu"
        Me.WindowsMenu.Size = New System.Drawing.Size(63, 20)
        Me.WindowsMenu.Text = "&Windows"
        '
        'CascadeToolStripMenuItem
        '
        Me.CascadeToolStripMenuItem.Name = "CascadeToolStripMenuItem"
        Me.CascadeToolStripMenuItem.Size = New System.Drawing.Size(144, 22)
        Me.CascadeToolStripMenuItem.Text = "&Cascade"
        '
        'TileVerticalToolStripMenuItem
        '
        Me.TileVerticalToolStripMenuItem.Name = "TileVerticalToolStripMenuItem"
        Me.TileVerticalToolStripMenuItem.Size = New System.Drawing.Size(144, 22)
        Me.TileVerticalToolStripMenuItem.Text = "Tile &Vertical"
        '
        'TileHorizontalToolStripMenuItem
        '
        Me.TileHorizontalToolStripMenuItem.Name = "TileHorizontalToolStripMenuItem"
        Me.TileHorizontalToolStripMenuItem.Size = New System.Drawing.Size(144, 22)
        Me.TileHorizontalToolStripMenuItem.Text = "Tile &Horizontal"
        '
        'CloseAllToolStripMenuItem
        '
        Me.CloseAllToolStripMenuItem.Name = "CloseAllToolStripMenuItem"
        Me.CloseAllToolStripMenuItem.Size = New System.Drawing.Size(144, 22)
        Me.CloseAllToolStripMenuItem.Text = "C&lose All"
        '
        'ArrangeIconsToolStripMenuItem
        '
        Me.ArrangeIconsToolStripMenuItem.Name = "ArrangeIconsToolStripMenuItem"
        Me.ArrangeIconsToolStripMenuItem.Size = New System.Drawing.Size(144, 22)
        Me.ArrangeIconsToolStripMenuItem.Text = "&Arrange Icons"
        '
        'HelpMenu
        '
        Me.HelpMenu.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ContentsToolStripMenuItem, Me.IndexToolStripMenuItem, Me.SearchToolStripMenuItem, Me.ToolStripSeparator8, Me.AboutToolStripMenuItem})
        Me.HelpMenu.Name = "HelpMenu"
        Me.HelpMenu.Size = New System.Drawing.Size(41, 20)
        Me.HelpMenu.Text = "&Help"
        '
        'ContentsToolStripMenuItem
        '
        Me.ContentsToolStripMenuItem.Name = "ContentsToolStripMenuItem"
        Me.ContentsToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.F1), System.Windows.Forms.Keys)
        Me.ContentsToolStripMenuItem.Size = New System.Drawing.Size(159, 22)
        Me.ContentsToolStripMenuItem.Text = "&Contents"
        '
        'IndexToolStripMenuItem
        '
        Me.IndexToolStripMenuItem.Image = CType(resources.GetObject("IndexToolStripMenuItem.Image"), System.Drawing.Image)
        Me.IndexToolStripMenuItem.ImageTransparentColor = System.Drawing.Color.Black
        Me.IndexToolStripMenuItem.Name = "IndexToolStripMenuItem"
        Me.IndexToolStripMenuItem.Size = New System.Drawing.Size(159, 22)
        Me.IndexToolStripMenuItem.Text = "&Index"
        '
        'SearchToolStripMenuItem
        '
        Me.SearchToolStripMenuItem.Image = CType(resources.GetObject("SearchToolStripMenuItem.Image"), System.Drawing.Image)
        Me.SearchToolStripMenuItem.ImageTransparentColor = System.Drawing.Color.Black
        Me.SearchToolStripMenuItem.Name = "SearchToolStripMenuItem"
        Me.SearchToolStripMenuItem.Size = New System.Drawing.Size(159, 22)
        Me.SearchToolStripMenuItem.Text = "&Search"
        '
        'ToolStripSeparator8
        '
        Me.ToolStripSeparator8.Name = "ToolStripSeparator8"
        Me.ToolStripSeparator8.Size = New System.Drawing.Size(156, 6)
        '
        'AboutToolStripMenuItem
        '
        Me.AboutToolStripMenuItem.Name = "AboutToolStripMenuItem"
        Me.AboutToolStripMenuItem.Size = New System.Drawing.Size(159, 22)
        Me.AboutToolStripMenuItem.Text = "&About ..."
        '
        'ToolStrip
        '
        Me.ToolStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.OpenToolStripButton, Me.SaveToolStripButton})
        Me.ToolStrip.Location = New System.Drawing.Point(0, 24)
        Me.ToolStrip.Name = "ToolStrip"
        Me.ToolStrip.Size = New System.Drawing.Size(676, 25)
        Me.ToolStrip.TabIndex = 6
        Me.ToolStrip.Text = "ToolStrip"
        '
        'OpenToolStripButton
        '
        Me.OpenToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.OpenToolStripButton.Image = CType(resources.GetObject("OpenToolStripButton.Image"), System.Drawing.Image)
        Me.OpenToolStripButton.ImageTransparentColor = System.Drawing.Color.Black
        Me.OpenToolStripButton.Name = "OpenToolStripButton"
        Me.OpenToolStripButton.Size = New System.Drawing.Size(23, 22)
        Me.OpenToolStripButton.Text = "Open"
        '
        'SaveToolStripButton
        '
        Me.SaveToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.SaveToolStripButton.Image = CType(resources.GetObject("SaveToolStripButton.Image"), System.Drawing.Image)
        Me.SaveToolStripButton.ImageTransparentColor = System.Drawing.Color.Black
        Me.SaveToolStripButton.Name = "SaveToolStripButton"
        Me.SaveToolStripButton.Size = New System.Drawing.Size(23, 22)
        Me.SaveToolStripButton.Text = "Save"
        '
        'CovertAction
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(676, 520)
        Me.Controls.Add(Me.ToolStrip)
        Me.Controls.Add(Me.MenuStrip)
        Me.IsMdiContainer = True
        Me.MainMenuStrip = Me.MenuStrip
        Me.Name = "CovertAction"
        Me.Text = "Windows Covert Action"
        Me.MenuStrip.ResumeLayout(False)
        Me.MenuStrip.PerformLayout()
        Me.ToolStrip.ResumeLayout(False)
        Me.ToolStrip.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ContentsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents HelpMenu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents IndexToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SearchToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator8 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents AboutToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ArrangeIconsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CloseAllToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents WindowsMenu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CascadeToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TileVerticalToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TileHorizontalToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolTip As System.Windows.Forms.ToolTip
    Friend WithEvents ToolStrip As System.Windows.Forms.ToolStrip
    Friend WithEvents OpenToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents SaveToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ExitToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SaveAsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents NewToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FileMenu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OpenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents SaveToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuStrip As System.Windows.Forms.MenuStrip
    Friend WithEvents PractiseToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BreakAndEntryToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DrivingToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CryptoToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ElectronicsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CIAToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DataToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents IntelligenceToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LocalScanToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents InternationalScanToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ActiveWiretapToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AccuseDoubleAgentToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CryptoBranchToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CheckWithSamToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CodedMessagesToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CrimeChronologyToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents NextSongTimer As System.Windows.Forms.Timer
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents SpecificPlotToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
End Class
