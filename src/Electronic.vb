Public Class Electronic
    Private mCovertAction As CovertAction = Nothing

    Public Sub New(ByVal ca As CovertAction)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        mCovertAction = ca
        Circuit.Init(ca, 9)
    End Sub

End Class
