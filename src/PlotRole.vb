''' <summary>
''' Parses one role line of exactly four comma-separated fields: role name, organisation relation,
''' city and rank. Relation and rank keywords are matched case-insensitively and mapped to the
''' enums. The first invalid field sets mErrorMsg and returns, leaving the remaining fields at their
''' defaults.
''' </summary>
Public Class PlotRole
Enum OrgRelation
    oreMain
    oreAlly
    oreAssociate
    oreDoubleAgent
    oreNone
End Enum
''' <summary>
''' Each rank carries a fixed numeric value; oraNone = 0 is what stays when parsing fails before the
''' rank.
''' </summary>
Enum OrgRank
    oraNone = 0
    oraOperative = 20
    oraTechnician = 25
    oraAgent = 30
    oraOrganizer = 35
    oraSpecialAgent = 40
    oraGroupLeader = 50
    oraMastermind = 200
End Enum
Public mRole As String = ""
Public mOrgRelation As OrgRelation = OrgRelation.oreNone
Public mCity As String = ""
Public mRank As OrgRank = OrgRank.oraNone
Public mErrorMsg As String = ""

Public Sub New(ByVal line As String, ByRef crimeRoles As Collection)
    Dim Parts() As String = If(line, "").Split(",")
    Dim s As String

    ' A Nothing line is treated as empty, giving one field and this error; a field cannot contain
    ' a comma.
    If Parts.Length <> 4 Then
        mErrorMsg = line & _
          ": The roles must contain the role, the organization relation, a city number and a rank, separated by commas."
        Return
    End If
    mRole = Parts(0)
    s = Parts(1).ToUpper()
    If s = "MAIN" Then
        mOrgRelation = OrgRelation.oreMain
    ElseIf s = "ALLY" Then
        mOrgRelation = OrgRelation.oreAlly
    ElseIf s = "ASSOCIATE" Then
        mOrgRelation = OrgRelation.oreAssociate
    ElseIf s = "DOUBLE AGENT" Then
        mOrgRelation = OrgRelation.oreDoubleAgent
    Else
        mErrorMsg = line & _
          ": The organization relation must be main, ally, associate or double agent."
        Return
    End If
    s = Parts(2).ToUpper()
    ' The city is 'new' or the name of an earlier role, meaning the same city as that role; mCity
    ' keeps the field as written. Example: after 'Boss,main,new,mastermind', the line
    ' 'Aide,ally,Boss,agent' is accepted.
    If s <> "NEW" And Not crimeRoles.Contains(s) Then
        mErrorMsg = line & _
          ": The city must be 'new' or equal to a previous role to have this role in the same city."
        Return
    End If
    mCity = Parts(2)
    s = Parts(3).ToUpper()
    If s = "OPERATIVE" Then
        mRank = OrgRank.oraOperative
    ElseIf s = "TECHNICIAN" Then
        mRank = OrgRank.oraTechnician
    ElseIf s = "AGENT" Then
        mRank = OrgRank.oraAgent
    ElseIf s = "ORGANIZER" Then
        mRank = OrgRank.oraOrganizer
    ElseIf s = "SPECIAL AGENT" Then
        mRank = OrgRank.oraSpecialAgent
    ElseIf s = "GROUP LEADER" Then
        mRank = OrgRank.oraGroupLeader
    ElseIf s = "MASTERMIND" Then
        mRank = OrgRank.oraMastermind
    Else
        mErrorMsg = line & _
          ": The rank must be operative, technician, agent, organizer, special agent, group leader or mastermind."
        Return
    End If
End Sub
End Class
