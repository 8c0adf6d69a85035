Imports SuperTextBox

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

	' Form overrides dispose to clean up the component list.
	Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
		If disposing Then
			If Not (components Is Nothing) Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(disposing)
	End Sub

	' Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer

	Friend WithEvents SuperTextBox1 As SuperTextBox.SuperTextBox
	Friend WithEvents SuperTextBox2 As SuperTextBox.SuperTextBox
	' NOTE: The following procedure is required by the Windows Form Designer
	' This procedure must not be modified.
	Private Sub InitializeComponent()
        Me.SuperTextBox1 = New SuperTextBox.SuperTextBox
        Me.SuperTextBox2 = New SuperTextBox.SuperTextBox
        Me.SuspendLayout()
        '
        'SuperTextBox1
        '
        Me.SuperTextBox1.BackColor = System.Drawing.SystemColors.Control
        Me.SuperTextBox1.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.SuperTextBox1.IsNumeric = False
        Me.SuperTextBox1.IsPasswordField = False
        Me.SuperTextBox1.IsReadOnly = False
        Me.SuperTextBox1.IsRequired = True
        Me.SuperTextBox1.IsValidated = False
        Me.SuperTextBox1.LabelColor = System.Drawing.SystemColors.ControlDarkDark
        Me.SuperTextBox1.LabelPosition = SuperTextBox.SuperTextBox.Position.Left
        Me.SuperTextBox1.LabelText = "SuperTextBox"
        Me.SuperTextBox1.Location = New System.Drawing.Point(24, 40)
        Me.SuperTextBox1.MultiLine = False
        Me.SuperTextBox1.Name = "SuperTextBox1"
        Me.SuperTextBox1.Padding = 10
        Me.SuperTextBox1.RegexErrorMsg = "This is a reuqired field and I hope you understand you must go back and fill in t" & _
        "his field before submitting this report. You will not get very far. Please go bac" & _
        "k and do something about this."
        Me.SuperTextBox1.RegexString = Nothing
        Me.SuperTextBox1.Size = New System.Drawing.Size(216, 46)
        Me.SuperTextBox1.TabIndex = 0
        Me.SuperTextBox1.TextBoxText = ""
        '
        'SuperTextBox2
        '
        Me.SuperTextBox2.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.SuperTextBox2.IsNumeric = False
        Me.SuperTextBox2.IsPasswordField = False
        Me.SuperTextBox2.IsReadOnly = False
        Me.SuperTextBox2.IsRequired = True
        Me.SuperTextBox2.IsValidated = False
        Me.SuperTextBox2.LabelColor = System.Drawing.SystemColors.ControlDarkDark
        Me.SuperTextBox2.LabelPosition = SuperTextBox.SuperTextBox.Position.Left
        Me.SuperTextBox2.LabelText = "SuperTextBox"
        Me.SuperTextBox2.Location = New System.Drawing.Point(24, 128)
        Me.SuperTextBox2.MultiLine = False
        Me.SuperTextBox2.Name = "SuperTextBox2"
        Me.SuperTextBox2.Padding = 10
        Me.SuperTextBox2.RegexErrorMsg = "Your momma is big fat and ugly"
        Me.SuperTextBox2.RegexString = Nothing
        Me.SuperTextBox2.Size = New System.Drawing.Size(216, 46)
        Me.SuperTextBox2.TabIndex = 1
        Me.SuperTextBox2.TextBoxText = ""
        '
        'Form1
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(504, 318)
        Me.Controls.Add(Me.SuperTextBox2)
        Me.Controls.Add(Me.SuperTextBox1)
        Me.Name = "Form1"
        Me.Text = "Form1"
        Me.ResumeLayout(False)

    End Sub

#End Region

End Class
