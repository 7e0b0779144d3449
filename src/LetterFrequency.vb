''' <summary>
''' Shows a guess, its coded letter and a count side by side.
''' </summary>
Public Class LetterFrequency

	<System.Diagnostics.DebuggerNonUserCode()> _
	Public Sub New()
		MyBase.New()

		'This call is required by the Windows Form Designer.
		InitializeComponent()

		'Add any initialization after the InitializeComponent() call

	End Sub

End Class
