''' <summary>
''' Stacks a coded letter above its guess in one narrow cell.
''' </summary>
Public Class MessageLetter

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

End Class
