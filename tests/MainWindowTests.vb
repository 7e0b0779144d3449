<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Public Class MainWindowTests
    <Fact>
    Public Sub MainWindowStartsTravelMusicAndClosesAllChildren()
        ' Creating the window must choose the Travel music folder and start the song timer.
        Dim ca As CovertAction = NewMainWindow()
        Assert.NotNull(ca.OpenToolStripButton.Image)
        Assert.Equal("Music\Travel", GetField(ca, "mMusicFolder"))
        Assert.True(ca.NextSongTimer.Enabled)
        ca.Show()
        ' Two plain forms become MDI children of the shown window, and Close All must leave none.
        For i As Integer = 1 To 2
            Dim child As New Form
            child.MdiParent = ca
            child.Show()
        Next
        Assert.Equal(2, ca.MdiChildren.Length)
        ca.CloseAllToolStripMenuItem.PerformClick()
        Assert.Empty(ca.MdiChildren)
        ca.Close()
    End Sub

    <Fact>
    Public Sub SongTimerLastsTheSongAndRestartsWhenItEnds()
        Dim ca As CovertAction = NewMainWindow()
        ca.PlayMusic("Music\Combat")
        ' The placeholder song is 2 s long.
        Assert.Equal(2000, ca.NextSongTimer.Interval)
        ' A tick at the song's end must leave the timer running for the next song.
        CallMember(ca, "NextSongTimer_Tick", ca, EventArgs.Empty)
        Assert.True(ca.NextSongTimer.Enabled)
        ca.Dispose()
    End Sub
End Class
