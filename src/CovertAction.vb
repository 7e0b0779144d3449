''' <summary>
''' The main MDI window, which opens each mini-game as a child form and keeps background music
''' playing. The constructor stores the working directory in exePath. RandomFile joins that with a
''' subfolder to pick a random file, and both the music code and the crypto menu use it.
''' PlayMusic(folder) starts a random WAV and arms NextSongTimer for that song's length, and each
''' tick starts the next song. The shared gRand makes every random pick here.
''' </summary>
Public Class CovertAction
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Ends with a backslash so a subfolder can be appended directly. Until the constructor runs it
    ''' is empty, so RandomFile would search a relative path.
    ''' </summary>
    Public Shared exePath As String = ""

    ' Define a global random number generator
    Public Shared gRand As New Random

    ''' <summary>
    ''' Paths are written with backslashes; this gives the same path with the separator of the
    ''' system the program runs on.
    ''' </summary>
    Public Shared Function LocalPath(ByVal path As String) As String
        Return path.Replace("\"c, System.IO.Path.DirectorySeparatorChar)
    End Function
    Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

        exePath = My.Computer.FileSystem.CurrentDirectory & "\"

        ' Must come after exePath is set, because the music folder is resolved against it.
        PlayMusic("Music\Travel")

    End Sub

    Private Sub ShowNewForm(ByVal sender As Object, ByVal e As System.EventArgs) Handles NewToolStripMenuItem.Click
    End Sub

    Private Sub OpenFile(ByVal sender As Object, ByVal e As System.EventArgs) Handles OpenToolStripMenuItem.Click, OpenToolStripButton.Click
    End Sub

    Private Sub SaveAsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveAsToolStripMenuItem.Click
        Dim saveFileDialog As New SaveFileDialog
        saveFileDialog.InitialDirectory = _
        My.Computer.FileSystem.SpecialDirectories.MyDocuments
        saveFileDialog.Filter = "Text Files (*.txt)|*.txt|All Files (*.*)|*.*"

        If (saveFileDialog.ShowDialog(Me) = DialogResult.OK) Then
            Dim fileName As String = saveFileDialog.FileName
        End If
    End Sub

    Private Sub ExitToolsStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExitToolStripMenuItem.Click
        Application.Exit()
    End Sub

    Private Sub CascadeToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CascadeToolStripMenuItem.Click
        Me.LayoutMdi(MdiLayout.Cascade)
    End Sub

    Private Sub TileVerticleToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TileVerticalToolStripMenuItem.Click
        Me.LayoutMdi(MdiLayout.TileVertical)
    End Sub

    Private Sub TileHorizontalToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TileHorizontalToolStripMenuItem.Click
        Me.LayoutMdi(MdiLayout.TileHorizontal)
    End Sub

    Private Sub ArrangeIconsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ArrangeIconsToolStripMenuItem.Click
        Me.LayoutMdi(MdiLayout.ArrangeIcons)
    End Sub

    Private Sub CloseAllToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CloseAllToolStripMenuItem.Click
        ' Close all child forms of the parent.
        For Each childForm As Form In Me.MdiChildren
            childForm.Close()
        Next
    End Sub
    ''' <summary>
    ''' Returns the full path of a random top-level file in exePath plus subFolder that matches
    ''' mask, or an empty string when none match. Random.Next(n) yields 0 to n-1, so with three
    ''' files the index is 0, 1 or 2.
    ''' </summary>
    Public Function RandomFile(ByVal subFolder As String, ByVal mask As String) As String
        Dim fldr As String
        Dim foundNames As System.Collections.ObjectModel.ReadOnlyCollection(Of String)

        fldr = exePath & subFolder

        foundNames = My.Computer.FileSystem.GetFiles(fldr, _
                       FileIO.SearchOption.SearchTopLevelOnly, mask)

        If foundNames.Count = 0 Then
            Return ""
        Else
            Return foundNames(gRand.Next(foundNames.Count))
        End If

    End Function

    ''' <summary>
    ''' Opens a random plot file, gathers the text of its coded-message events, and shows one of
    ''' them as a CodedMessage child window.
    ''' </summary>
    Private Sub CryptoToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CryptoToolStripMenuItem.Click
        Dim fn As String
        Dim p As Plot
        Dim c As PlotEvent
        Dim s As Collection
        Dim message As CodedMessage

        fn = RandomFile("Plot", "*.txt")

        p = New Plot

        If p.OpenFile(fn) = False Then
            MsgBox(p.mErrorMsg)
            Exit Sub
        End If

        ' Create collection of valid code messages
        s = New Collection()
        For Each c In p.mEvents
            ' If it is coded message event, add message to the collection
            If c.mType = PlotEvent.eventType.etMessage Then
                s.Add(New String(c.mText))
            End If
        Next

        ' A plot with no message events shows nothing.
        If s.Count = 0 Then
            Exit Sub
        Else
            ' The VB Collection is 1-based, so the 0-based random index is shifted by one. With
            ' four messages it picks item 1 to 4.
            message = New CodedMessage(s.Item(gRand.Next(s.Count) + 1), Me)
            ' Make the coded message a child of this form
            message.MdiParent = Me
            message.Show()
        End If
    End Sub
    ''' <summary>
    ''' Empty at start, so the first call with any non-empty folder begins playback.
    ''' </summary>
    Dim mMusicFolder As String = ""
    Private m_ChildFormNumber As Integer = 0

    Public Sub PlayMusic(ByVal folder As String)

        ' Asking again for the folder already in use leaves the current song running instead of
        ' restarting it.
        If mMusicFolder = folder Then Exit Sub

        mMusicFolder = folder

        PlayMusic()
    End Sub

    Public Sub PlayMusic()
        Dim fn As String = RandomFile(mMusicFolder, "*.wav")
        ' When no WAV is found the timer is not re-armed, so the song cycle stops until PlayMusic
        ' is called again.
        If fn = "" Then Exit Sub

        ' A PCM WAV file holds its bytes per second at offset 28 and its samples after a 44-byte
        ' header, which gives the song's length.
        Using song As New System.IO.BinaryReader(System.IO.File.OpenRead(fn))
            song.BaseStream.Position = 28
            ' Multiplying in Long before dividing keeps millisecond precision without Integer
            ' overflow. For example, a 1,764,044-byte file at 176,400 bytes per second gives
            ' 1,764,000 × 1000 / 176,400 = 10,000 ms. Math.Max keeps the interval at least 1,
            ' since a Timer rejects zero.
            NextSongTimer.Interval = Math.Max(1, CInt((song.BaseStream.Length - 44) * 1000L / song.ReadInt32()))
        End Using
        NextSongTimer.Enabled = True
        ' Background mode returns at once, so the timer, not this call, marks the end of the song.
        My.Computer.Audio.Play(fn, AudioPlayMode.Background)
    End Sub

    Private Sub NextSongTimer_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles NextSongTimer.Tick
        ' The current song has just finished

        NextSongTimer.Enabled = False

        ' Disabling first makes the timer one-shot. PlayMusic re-arms it with the next song's
        ' length.
        PlayMusic()

    End Sub
    ''' <summary>
    ''' Lets the user pick a plot file only to check that it parses, reporting success or the plot's
    ''' error message.
    ''' </summary>
    Private Sub SpecificPlotToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SpecificPlotToolStripMenuItem.Click
        Dim openFileDialog As New OpenFileDialog()

        openFileDialog.InitialDirectory = exePath & "Plot"
        openFileDialog.Filter = "Text Files (*.txt)|*.txt|All Files (*.*)|*.*"

        If (openFileDialog.ShowDialog(Me) = DialogResult.OK) Then
            Dim fileName As String = openFileDialog.FileName
            Dim p As Plot

            p = New Plot

            If p.OpenFile(fileName) = False Then
                MsgBox(p.mErrorMsg)
            Else
                MsgBox("Plot read successfully.")
            End If
        End If

    End Sub

    Private Sub ElectronicsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ElectronicsToolStripMenuItem.Click
        Dim c As New Electronic(Me)

        c.MdiParent = Me
        c.Show()

    End Sub
    Private Sub DrivingToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DrivingToolStripMenuItem.Click
        Dim s As Driving
        Dim c As CarSelection

        s = New Driving(Me)
        ' The car choice runs modally against the Driving form before that form is shown.
        ' ShowDialog blocks until it closes, and a modal form is not disposed on close, hence the
        ' Dispose call. Driving is shown however the dialog was closed.
        c = New CarSelection(Me, s)
        c.ShowDialog()
        c.Dispose()

        s.MdiParent = Me
        s.Show()
    End Sub
    Private Sub BreakAndEntryToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BreakAndEntryToolStripMenuItem.Click
        ' Combat opens as a child window of this form, like the other games.
        Dim c As New Combat(Me)

        c.MdiParent = Me
        c.Show()
    End Sub
End Class
