''' <summary>
''' Two-key code-breaking screen. The first letter key selects a coded letter, and the next letter
''' or space key becomes the guess for it. mCode maps each coded letter's offset from "A" to its
''' plain letter.
''' </summary>
Public Class CodedMessage
    Private mLFList() As LetterFrequency
    Private mMsgLetters As Collection
    Private mMsg As String
    Private mCode() As Char
    Private mSelectedLetter As LetterFrequency
    Private mShownTime As Date
    Private mCovertAction As CovertAction

    Public Sub New(ByVal message As String, ByVal ca As CovertAction)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        mMsg = message
        mCovertAction = ca

        ' Shuffle the plain letters; a plain letter is coded as the letter at its index in mCode.
        mCode = "ABCDEFGHIJKLMNOPQRSTUVWXYZ".ToCharArray()
        For i As Integer = 25 To 1 Step -1
            Dim k As Integer = CovertAction.gRand.Next(i + 1)
            Dim c As Char = mCode(i)
            mCode(i) = mCode(k)
            mCode(k) = c
        Next

        ReDim mLFList(25)
        For i As Integer = 0 To 25
            mLFList(i) = New LetterFrequency
            mLFList(i).CodedLetter.Text = ChrW(AscW("A"c) + i)
            mLFList(i).Guess.Text = " "
            mLFList(i).Frequency.Text = "0"
        Next

        ' The message is laid out word by word, wrapping before a word that would pass the right
        ' edge.
        mMsgLetters = New Collection
        Dim x As Integer = 8
        Dim y As Integer = 40
        For Each word As String In mMsg.ToUpper().Split(" "c)
            If x + word.Length * 14 > ClientSize.Width - 8 Then
                x = 8
                y += 30
            End If
            For Each ch As Char In word & " "
                Dim ml As New MessageLetter
                If ch >= "A"c And ch <= "Z"c Then
                    Dim lf As LetterFrequency = mLFList(Array.IndexOf(mCode, ch))
                    lf.Frequency.Text = CInt(lf.Frequency.Text) + 1
                    ml.CodedLetter.Text = lf.CodedLetter.Text
                Else
                    ml.CodedLetter.Text = ch
                End If
                ml.Guess.Text = " "
                ml.Location = New Point(x, y)
                Controls.Add(ml)
                mMsgLetters.Add(ml)
                x += 14
            Next
        Next

        ' The 26 letter counts sit below the message, seven to a row.
        For i As Integer = 0 To 25
            mLFList(i).Location = New Point(8 + (i Mod 7) * mLFList(i).Width, y + 50 + (i \ 7) * 22)
            Controls.Add(mLFList(i))
        Next

        mShownTime = Now
        Time.Text = mShownTime
        TimeTimer.Enabled = True
    End Sub

    ' Every letter is a key for this window, never a menu mnemonic of the main window.
    Protected Overrides Function ProcessDialogChar(ByVal charCode As Char) As Boolean
        Return False
    End Function

    Private Sub CodedMessage_KeyPress( _
            ByVal sender As Object, _
            ByVal e As System.Windows.Forms.KeyPressEventArgs) _
            Handles MyBase.KeyPress
        ' The coded message is displayed.  Initially all letters are coded.  This 
        ' routine allows the user to simply press any key on the keyboard.  If that
        ' key matches a coded letter, the decryption is shown.  If the decryption is
        ' correct, the background of that coded letter changes, the decryption is made
        ' firm throughout the message, and the timer stops.  The background of the 
        ' letters frequencies changes to green.  We track and compute the letter as
        ' decrypted and compute the # percent the message is decrypted.
        '
        ' If a coded letter has not been selected, we take the first letter pressed.
        ' If that letter is coded, we display it and it's frequency.
        ' If this letter has already been selected, we decrypt every coded letter into it's
        ' equivalent decryption under the currently selected letter.  This is so a user
        ' can press another letter to change his mind on a decryption. As 
        ' long as the key is not the same letter, we change the decryption.  
        ' Only coded letters will be displayed as an option.
        Dim lKey As Char = Char.ToUpper(e.KeyChar)
        ' After ToUpper, "A" to "Z" map to 0 to 25, so "c" gives 2. Any other key falls outside
        ' that range and is ignored.
        Dim lMsgIndex As Integer = AscW(lKey) - AscW("A"c)
        Dim lNewGuess As Double
        Dim lGoodGuesses As Integer = 0
        Dim lGuesses As Integer = 0
        Dim lBadGuesses As Integer = 0
        Dim lMsgLetter As MessageLetter
        Dim lCodedChar As Char
        Dim lCorrectGuesses As Integer = 0

        If mSelectedLetter Is Nothing Then
            ' If currently no character is selected, a coded letter was pressed.
            If (lMsgIndex >= 0 And lMsgIndex <= 25) Then
                ' This is a coded Character Pressed
                mSelectedLetter = mLFList(lMsgIndex)
                ' Change the underline color to Red
                mSelectedLetter.CodedLetter.ForeColor = Color.Red
                ' Start the Timer
                Me.LetterTimer.Enabled = True

                ' Play the coded letter sound
                Dim lCrpytoLetterSound As New System.Media.SoundPlayer(CovertAction.exePath & "Sound\CryptoLetter.WAV")
                lCrpytoLetterSound.Play()
            End If
            ' Returning here keeps the selecting key from also being taken as a guess.
            Return
        End If

        ' We check the guess of all other letters
        If (lMsgIndex >= 0 And lMsgIndex <= 25) Or e.KeyChar = " "c Then
            ' A decrypted character was ppressed

            ' First we stop the letter flashing.
            LetterTimer.Enabled = False
            ' Space writes " ", which is the unguessed marker, so pressing space clears a guess.
            mSelectedLetter.Guess.Text = lKey
            ' Decode the Message
            For Each lMsgLetter In mMsgLetters
                ' Cells are matched by their coded text, so every occurrence of that cipher letter
                ' takes the same guess.
                If lMsgLetter.CodedLetter.Text = mSelectedLetter.CodedLetter.Text Then
                    lMsgLetter.Guess.Text = lKey
                End If
            Next

            ' Turn the ForeColor back to Green
            mSelectedLetter.CodedLetter.ForeColor = Color.Lime

            ' Zero the Selected Letter 
            mSelectedLetter = Nothing

            ' Now figure out the guess percent
            For Each lMsgLetter In mMsgLetters
                ' Only cells whose coded text starts with "A" to "Z" are counted, so spaces and
                ' punctuation never affect the percentage.
                lCodedChar = lMsgLetter.CodedLetter.Text.Chars(0)
                If (lCodedChar >= "A"c And lCodedChar <= "Z"c) Then
                    lGuesses += 1
                    If lMsgLetter.Guess.Text <> " " Then
                        ' This counts filled cells whether they are right or wrong. Correctness is
                        ' tracked separately for the finish test.
                        lCorrectGuesses += 1
                        If lMsgLetter.Guess.Text.Chars(0) = mCode(AscW(lCodedChar) - AscW("A"c)) Then
                            lGoodGuesses += 1
                        Else
                            lBadGuesses += 1
                        End If
                    End If
                End If
            Next lMsgLetter

            ' For example, 37 of 40 filled gives 0.925, which CInt shows as 92 %.
            lNewGuess = lCorrectGuesses / lGuesses

            ' The test is strictly above 0.9, so 36 of 40 does not finish. One wrong cell blocks
            ' finishing at any share.
            If lBadGuesses = 0 And lNewGuess > 0.9 Then
                ' Crypto is done
                GuessPct.Text = "Done!"
                ' Stop the clock
                Me.TimeTimer.Enabled = False

                ' Since this is the fast method of decryption, we expose the rest of the 
                ' decrypted letters.
                For lLetterIndex As Integer = 0 To 25
                    mLFList(lLetterIndex).Guess.Text = mCode(lLetterIndex)
                Next

                ' Unveil the rest of the letters
                For Each lMsgLetter In mMsgLetters
                    lCodedChar = lMsgLetter.CodedLetter.Text.Chars(0)
                    If (lCodedChar >= "A"c And lCodedChar <= "Z"c) Then
                        ' Only blank cells are filled, because the filled ones were already
                        ' checked to be correct.
                        If lMsgLetter.Guess.Text = " " Then
                            lMsgLetter.Guess.Text = mCode(AscW(lCodedChar) - AscW("A"c))
                        End If
                    End If
                Next

                Dim lCrpytoDoneSound As New System.Media.SoundPlayer(CovertAction.exePath & "Sound\CryptoDone.WAV")
                lCrpytoDoneSound.Play()
            Else
                ' Still more to go
                GuessPct.Text = "Guess: " & CInt(lNewGuess * 100) & " %"
                Dim lCrpytoCodeSound As New System.Media.SoundPlayer(CovertAction.exePath & "Sound\CryptoCode.WAV")
                lCrpytoCodeSound.Play()
            End If
        End If
    End Sub

    Private Sub LetterTimer_Tick( _
            ByVal sender As Object, _
            ByVal e As System.EventArgs) _
            Handles LetterTimer.Tick
        ' This Timer flashes the Cypto Codes coded letter's ForeColor to  show the 
        ' selected letter 
        If Not mSelectedLetter Is Nothing Then
            If mSelectedLetter.CodedLetter.ForeColor = Color.Red Then
                mSelectedLetter.CodedLetter.ForeColor = Color.Lime
            Else
                mSelectedLetter.CodedLetter.ForeColor = Color.Red
            End If
        End If
    End Sub

    Private Sub TimeTimer_Tick( _
        ByVal sender As Object, _
        ByVal e As System.EventArgs) Handles TimeTimer.Tick
        ' The shown clock moves one second per tick rather than reading the system time.
        mShownTime = mShownTime.AddSeconds(1)
        Time.Text = mShownTime
    End Sub

End Class
