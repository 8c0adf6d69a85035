Partial Class SuperTextBox
    Inherits System.Windows.Forms.UserControl

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not components Is Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub
    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer
    Friend WithEvents textbox As System.Windows.Forms.TextBox
    Friend WithEvents label As System.Windows.Forms.Label

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        textbox = New System.Windows.Forms.TextBox
        label = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'textbox
        '
        Me.textbox.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.textbox.Location = New System.Drawing.Point(80, 0)
        Me.textbox.Name = "textbox"
        Me.textbox.Size = New System.Drawing.Size(112, 20)
        Me.textbox.TabIndex = 1
        Me.textbox.Text = ""
        '
        'label
        '
        Me.label.Anchor = (CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles))
        Me.label.AutoSize = True
        Me.label.BackColor = System.Drawing.SystemColors.Control
        Me.label.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.label.Location = New System.Drawing.Point(0, 0)
        Me.label.Name = "label"
        Me.label.Size = New System.Drawing.Size(76, 16)
        Me.label.TabIndex = 2
        Me.label.Text = "SuperTextBox"
        Me.label.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'SuperTextBox
        '
        Me.Controls.Add(Me.label)
        Me.Controls.Add(Me.textbox)
        Me.Name = "SuperTextBox"
        Me.Size = New System.Drawing.Size(200, 24)
        Me.ResumeLayout(False)

    End Sub

End Class
