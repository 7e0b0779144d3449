''' <summary>
''' Loads a plot script into a briefing string and keyed collections of roles and events, reporting
''' the first problem in mErrorMsg. The file is read strictly in order: a bracketed header, one
''' briefing line, a bracketed header, then role lines. Another bracketed header follows, then
''' events of two lines each, each followed by a blank line. Each role is built with the roles read
''' so far, and each event with the roles and earlier events, so references point backwards.
''' OpenFile returns True only when the events section finishes without error.
''' </summary>
Public Class Plot

Public mErrorMsg As String
Public mCiaBriefing As String
Public mCrimeRoles As Collection = New Collection
Public mEvents As Collection = New Collection

Public Function OpenFile(ByVal filename As String) As Boolean
    Dim bOk As Boolean = False
    Dim line As String
    mErrorMsg = ""

    Using file As System.IO.StreamReader = _
      New System.IO.StreamReader(filename)
        line = file.ReadLine()
        ' Headers are checked only by a leading '['. When line is Nothing, the message begins with
        ' the colon.
        If line Is Nothing OrElse line.Length = 0 OrElse line.Chars(0) <> "[" Then
            mErrorMsg = line & ": The first line must be '[CIA Briefing]'."
        Else
            mCiaBriefing = file.ReadLine()
            line = file.ReadLine()
            If line Is Nothing OrElse line.Length = 0 OrElse line.Chars(0) <> "[" Then
                mErrorMsg = line & _
                  ": The first line after the CIA briefing must be '[Roles,...]"
            Else
                line = file.ReadLine()
                ' The loop parses at least one role even if the line after the header is blank,
                ' which then fails in PlotRole for too few fields.
                Do
                    Dim role As PlotRole = New PlotRole(line, mCrimeRoles)
                    If role.mErrorMsg.Length > 0 Then
                        mErrorMsg = role.mErrorMsg
                        GoTo done
                    End If
                    ' Keyed by role name for later Contains lookups; a repeated name makes
                    ' Collection.Add throw instead of setting mErrorMsg.
                    mCrimeRoles.Add(role, role.mRole)
                    line = file.ReadLine()
                Loop While Not (line Is Nothing OrElse line.Length = 0 OrElse _
                  line.Chars(0) = "[")
                If line Is Nothing OrElse line.Length = 0 OrElse line.Chars(0) <> "[" Then
                    mErrorMsg = line & _
                      ": The first line after the roles must be '[Event,...]"
                Else
                    line = file.ReadLine()
                    Do
                        ' The second line is the event text, passed whole so it may contain
                        ' commas.
                        Dim line2 As String = file.ReadLine()
                        Dim curEvent As PlotEvent = New PlotEvent(line, line2, mCrimeRoles, mEvents)
                        If curEvent.mErrorMsg.Length > 0 Then
                            mErrorMsg = curEvent.mErrorMsg
                            GoTo done
                        End If
                        mEvents.Add(curEvent, curEvent.mEvent)
                        line = file.ReadLine()
                        If Not line Is Nothing AndAlso line.Length > 0 Then
                            mErrorMsg = line & _
                              ": Events must be separated by an empty line."
                            GoTo done
                        End If
                        ' After the required blank separator, a non-blank line starts another
                        ' event; a second blank line, a '[' line or end of file ends the section.
                        line = file.ReadLine()
                    Loop While Not (line Is Nothing OrElse line.Length = 0 OrElse _
                      line.Chars(0) = "[")
                    bOk = True
                End If
            End If
        End If
    End Using
' Error exits jump here from inside Using, which still closes the reader.
done:
    Return bOk
End Function
End Class
