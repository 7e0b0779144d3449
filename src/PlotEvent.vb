''' <summary>
''' Parses one event from a comma-separated definition line and a separate text line, checking roles
''' and dependencies against the collections passed in. The fields are name, type, sender and
''' receiver, then optional dependencies, sender objects and receiver objects. The first failure
''' sets mErrorMsg and returns, leaving later fields unset, so callers check mErrorMsg first.
''' </summary>
Public Class PlotEvent
Enum eventType
    etMessage
    etMeeting
    etNews
    etNone
End Enum
Public mEvent As String
Public mType As eventType
Public mSender As String
Public mReceiver As String
Public mDependencies() As String
Public mSenderObjects As String
Public mReceiverObjects As String
Public mText As String
Public mErrorMsg As String = ""

Public Sub New(ByVal line As String, ByVal line2 As String, _
    ByRef crimeRoles As Collection, ByRef events As Collection)
    ' Fields are not trimmed, so a space after a comma becomes part of the looked-up name; fields
    ' past the seventh are ignored.
    Dim Parts() As String = If(line, "").Split(",")
    Dim s As String
    Dim i As Integer
    If Parts.Length < 4 Then
        mErrorMsg = line & _
          ": The events must contain at least the event name, type, sender and receiver."
        Return
    End If
    mEvent = Parts(0)
    s = Parts(1).ToUpper()
    If s = "MESSAGE" Then
        mType = eventType.etMessage
    ElseIf s = "MEETING" Then
        mType = eventType.etMeeting
    ElseIf s = "NEWS" Then
        mType = eventType.etNews
    Else
        mErrorMsg = line & ": The event type must be message, meeting or news."
        Return
    End If
    If Not crimeRoles.Contains(Parts(2)) Then
        mErrorMsg = line & _
          ": The sender must be equal to a defined role."
        Return
    Else
        mSender = Parts(2)
    End If
    ' News has no receiver: the fourth field must be NONE in any letter case and is stored as
    ' written.
    If mType = eventType.etNews Then
        If Parts(3).ToUpper() <> "NONE" Then
            mErrorMsg = line & ": The receiver of a news must be 'NONE'."
            Return
        End If
    ElseIf Not crimeRoles.Contains(Parts(3)) Then
        mErrorMsg = line & _
          ": The receiver must be equal to a defined role."
        Return
    End If
    mReceiver = Parts(3)
    ' An empty fifth field leaves mDependencies Nothing; e.g. 'E1+E0' splits into two names that
    ' must both already be event keys.
    If Parts.Length > 4 AndAlso Parts(4).Length > 0 Then
        mDependencies = Parts(4).Split("+")
        For i = 0 To mDependencies.Length - 1
            If Not events.Contains(mDependencies(i)) Then
                mErrorMsg = line & _
                  ": The dependencies must contain previous event(s) separated by '+'."
                Return
            End If
        Next i
    End If
    If Parts.Length > 5 Then
        mSenderObjects = Parts(5)
    End If
    If Parts.Length > 6 Then
        mReceiverObjects = Parts(6)
    End If
    mText = line2
End Sub
End Class
