Imports System.Reflection

''' <summary>
''' Reads, writes and calls the private members that the program's own handlers use, and starts the
''' main window in the folder that holds the program's data.
''' </summary>
Friend Module Reach
    Private Const Flags As BindingFlags = BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public

    Public Function GetField(ByVal target As Object, ByVal name As String) As Object
        Return target.GetType().GetField(name, Flags).GetValue(target)
    End Function

    Public Sub SetField(ByVal target As Object, ByVal name As String, ByVal value As Object)
        target.GetType().GetField(name, Flags).SetValue(target, value)
    End Sub

    Public Function CallMember(ByVal target As Object, ByVal name As String, ByVal ParamArray args() As Object) As Object
        Return target.GetType().GetMethod(name, Flags).Invoke(target, args)
    End Function

    Public Function NewMainWindow() As CovertAction
        Environment.CurrentDirectory = AppDomain.CurrentDomain.BaseDirectory
        Return New CovertAction()
    End Function
End Module
