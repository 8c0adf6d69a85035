Imports SuperTextBox

Partial Public Class Form1

    ' Creates a new Form and initializes all it's components.
	Public Sub New()
		' Base Form must be constructed before InitializeComponent adds controls.
		MyBase.New()

		'This call is required by the Windows Form Designer.
		InitializeComponent()

		'Add any initialization after the InitializeComponent() call
	End Sub

End Class
