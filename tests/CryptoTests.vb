Imports System.IO

Public Class CryptoTests
    ''' <summary>
    ''' Shows the main window and runs the Crypto menu handler; Assert.Single requires exactly one
    ''' MDI child, and the cast requires that child to be the coded message.
    ''' </summary>
    Private Shared Function OpenCodedMessage(ByVal ca As CovertAction) As CodedMessage
        ca.Show()
        CallMember(ca, "CryptoToolStripMenuItem_Click", ca, EventArgs.Empty)
        Return CType(Assert.Single(ca.MdiChildren), CodedMessage)
    End Function

    ''' <summary>
    ''' Sends one character through the form's private KeyPress handler.
    ''' </summary>
    Private Shared Sub Press(ByVal cm As CodedMessage, ByVal key As Char)
        CallMember(cm, "CodedMessage_KeyPress", cm, New KeyPressEventArgs(key))
    End Sub

    <Fact>
    Public Sub RightGuessForEveryCodedLetterIsDone()
        Dim ca As CovertAction = NewMainWindow()
        Dim cm As CodedMessage = OpenCodedMessage(ca)
        ' mCode holds each coded capital's plain letter by position, so coded C is looked up at
        ' code(2).
        Dim code() As Char = CType(GetField(cm, "mCode"), Char())
        Dim letters As Collection = CType(GetField(cm, "mMsgLetters"), Collection)
        Dim pressed As String = ""
        For Each ml As MessageLetter In letters
            Dim coded As Char = ml.CodedLetter.Text.Chars(0)
            ' Each distinct coded letter is handled once: its lower-case form is pressed, then its
            ' right plain letter from mCode.
            If Char.IsLetter(coded) And Not pressed.Contains(coded) Then
                pressed &= coded
                Press(cm, Char.ToLower(coded))
                Press(cm, code(AscW(coded) - AscW("A"c)))
            End If
        Next
        ' With every guess right the label reads Done! and the time timer has stopped.
        Assert.Equal("Done!", cm.GuessPct.Text)
        Assert.False(cm.TimeTimer.Enabled)
        ca.Close()
    End Sub

    <Fact>
    Public Sub WrongGuessLeavesTheMessageUnfinished()
        Dim ca As CovertAction = NewMainWindow()
        Dim cm As CodedMessage = OpenCodedMessage(ca)
        Dim code() As Char = CType(GetField(cm, "mCode"), Char())
        Dim letters As Collection = CType(GetField(cm, "mMsgLetters"), Collection)
        Dim first As Char = CType(letters(1), MessageLetter).CodedLetter.Text.Chars(0)
        For Each ml As MessageLetter In letters
            Dim coded As Char = ml.CodedLetter.Text.Chars(0)
            If Char.IsLetter(coded) Then
                ' plain starts as the right letter; for the first coded letter the existing shift
                ' moves it one place on and wraps Z to A, so Q becomes R and Z becomes A.
                Dim plain As Char = code(AscW(coded) - AscW("A"c))
                ' The first coded letter always gets a wrong plain letter.
                If coded = first Then plain = ChrW(AscW("A"c) + (AscW(plain) - AscW("A"c) + 1) Mod 26)
                Press(cm, coded)
                Press(cm, plain)
            End If
        Next
        ' One wrong guess keeps the label in its Guess: form and leaves the timer running.
        Assert.StartsWith("Guess: ", cm.GuessPct.Text)
        Assert.True(cm.TimeTimer.Enabled)
        ca.Close()
    End Sub

    ''' <summary>
    ''' Hands each letter, as a character message, to the focused control the way the message loop
    ''' does: first to be preprocessed, where dialog chars and mnemonics are taken, then to the
    ''' control itself.
    ''' </summary>
    Private Shared Sub TypeKeys(ByVal cm As CodedMessage, ByVal keys As String)
        Const WM_CHAR As Integer = &H102
        ' ActiveControl is read again for each key, so each character goes to whichever control
        ' has focus at that moment.
        For Each key As Char In keys
            Dim m As Message = Message.Create(cm.ActiveControl.Handle, WM_CHAR, New IntPtr(AscW(key)), IntPtr.Zero)
            ' Only a message that preprocessing did not mark as processed reaches the control's
            ' WndProc, so a character taken as a mnemonic there never gets to the control.
            If cm.ActiveControl.PreProcessControlMessage(m) <> PreProcessControlState.MessageProcessed Then
                CallMember(cm.ActiveControl, "WndProc", m)
            End If
        Next
    End Sub

    <Fact>
    Public Sub MenuMnemonicLettersReachTheCodedMessageAndEveryGuessShows()
        Dim ca As CovertAction = NewMainWindow()
        Dim cm As CodedMessage = OpenCodedMessage(ca)
        Dim lfList() As LetterFrequency = CType(GetField(cm, "mLFList"), LetterFrequency())
        ' F, H and W are the main menus' mnemonics.
        TypeKeys(cm, "whfw")
        Assert.Equal("H", lfList(AscW("W"c) - AscW("A"c)).Guess.Text)
        Assert.Equal("W", lfList(AscW("F"c) - AscW("A"c)).Guess.Text)
        For i As Integer = 1 To 25
            If i Mod 7 <> 0 Then Assert.True(lfList(i).Left >= lfList(i - 1).Right, "letter " & i & " overlaps")
        Next
        ca.Close()
    End Sub

    ''' <summary>
    ''' Reads a plot written from text, its lines separated by "|", and checks that the file is let go.
    ''' </summary>
    Private Shared Function ReadPlot(ByVal p As Plot, ByVal text As String) As Boolean
        ' Each | becomes vbLf, so the plot is written with LF line ends.
        Dim fn As String = Path.GetTempFileName()
        File.WriteAllText(fn, text.Replace("|", vbLf))
        ' Assigning to the function name sets the result while the cleanup below still runs.
        ReadPlot = p.OpenFile(fn)
        ' Opening with FileShare.None throws if the file is still open elsewhere, which fails the
        ' test when OpenFile leaves its file open.
        File.Open(fn, FileMode.Open, FileAccess.ReadWrite, FileShare.None).Close()
        File.Delete(fn)
    End Function

    <Fact>
    Public Sub ShippedPlotReads()
        Dim p As New Plot
        ' The shipped plot is read from the Plot folder under the test's base directory, with
        ' mErrorMsg as the failure message.
        Assert.True(p.OpenFile(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Plot", "Smuggling.txt")), p.mErrorMsg)
        Assert.Equal(4, p.mCrimeRoles.Count)
        Assert.Equal(5, p.mEvents.Count)
    End Sub

    ''' <summary>
    ''' Each case is a plot with one fault, its lines separated by "|".
    ''' </summary>
    <Theory>
    <InlineData("[CIA Briefing]|b|[Roles]|Boss,enemy,new,mastermind|[Events]|E,message,Boss,Boss|t|", "relation must be")>
    <InlineData("[CIA Briefing]|b|[Roles]|Boss,main,new,chief|[Events]|E,message,Boss,Boss|t|", "rank must be")>
    <InlineData("[CIA Briefing]|b|[Roles]|Boss,main,Other,agent|[Events]|E,message,Boss,Boss|t|", "city must be")>
    <InlineData("[CIA Briefing]|b|[Roles]|Boss,main,new,agent|[Events]|E,message,Spy,Boss|t|", "sender must be")>
    <InlineData("[CIA Briefing]|b|[Roles]|Boss,main,new,agent|[Events]|E,message,Boss,Spy|t|", "receiver must be")>
    <InlineData("[CIA Briefing]|b|[Roles]|Boss,main,new,agent|[Events]|E,news,Boss,Boss|t|", "news must be 'NONE'")>
    <InlineData("[CIA Briefing]|b|[Roles]|Boss,main,new,agent|[Events]|E,message,Boss,Boss,F|t|", "dependencies must contain")>
    <InlineData("[CIA Briefing]|b|[Roles]|Boss,main,new,agent|[Events]|E,message,Boss,Boss|t|F,message,Boss,Boss|t|", "separated by an empty line")>
    <InlineData("[CIA Briefing]|b||Boss,main,new,agent", "after the CIA briefing")>
    <InlineData("[CIA Briefing]|b", "after the CIA briefing")>
    <InlineData("[CIA Briefing]|b|[Roles]|Boss,main,new,agent||[Events]", "after the roles")>
    <InlineData("[CIA Briefing]|b|[Roles]|Boss,main,new,agent", "after the roles")>
    <InlineData("[CIA Briefing]|b|[Roles]", "roles must contain")>
    <InlineData("[CIA Briefing]|b|[Roles]|Boss,main,new,agent|[Events]", "at least the event name")>
    <InlineData("Briefing|b", "first line must be")>
    Public Sub BrokenPlotGivesTheParsersMessage(ByVal text As String, ByVal message As String)
        Dim p As New Plot
        ' Each case must fail to read and leave the given text in mErrorMsg; for example a role
        ' rank of chief must produce rank must be.
        Assert.False(ReadPlot(p, text))
        Assert.Contains(message, p.mErrorMsg)
    End Sub

    <Fact>
    Public Sub EventWithObjectsAndNoDependenciesReads()
        Dim p As New Plot
        ' After the receiver come the dependencies, left empty here, and then the objects; an
        ' empty dependency field must read without error.
        Assert.True(ReadPlot(p, "[CIA Briefing]|b|[Roles]|Boss,main,new,agent|[Events]|E,message,Boss,Boss,,case|t|"), p.mErrorMsg)
    End Sub
End Class
