' Wraps a label and a text box as one control that lays them out by a chosen side, filters or
' validates input, and flags bad input with a drawn balloon. Layout lives in the LabelPosition
' setter, which Padding, LabelText and OnResize all re-run after changing sizes. Validity is kept
' in one flag: TextChanged sets it from the regex when IsValidated is on, Leave sets it from the
' required rule, and both invalidate the parent form. The Paint handler reads that flag and, while
' it is false, draws the error message beside the control straight onto the parent form's surface.
Imports System.Windows.Forms
Imports System.Drawing
Imports System.ComponentModel
Imports System.Drawing.Drawing2D
Imports System.Text.RegularExpressions

Public Class SuperTextBox

    ''' <summary>
    ''' Side of the text box on which the label sits; the LabelPosition setter has one layout case
    ''' for each value.
    ''' </summary>
    Public Enum Position
        Top
        Bottom
        Left
        Right
    End Enum

    Private _blinknumber As Integer = 1
    ''' <summary>
    ''' Gap in pixels between label and text box, set to 10 by the constructor and used by every
    ''' layout case and by the minimum widths in OnResize.
    ''' </summary>
    Private _Padding As Integer 'default

    Public Sub New()
        MyBase.New()
        InitializeComponent()
        _Padding = 10
    End Sub

    Property MultiLine() As Boolean
        Get
            Return Me.textbox.Multiline
        End Get
        Set(ByVal Value As Boolean)
            Me.textbox.Multiline = Value
        End Set
    End Property

    Private _isnumericfield As Boolean = False
    ''' <summary>
    ''' When true, the KeyPress handler drops typed characters that are neither digits nor control
    ''' characters; text assigned through TextBoxText does not pass through that filter.
    ''' </summary>
    Property IsNumeric() As Boolean
        Get
            Return Me._isnumericfield
        End Get
        Set(ByVal Value As Boolean)
            Me._isnumericfield = Value
        End Set
    End Property

    Private _ispasswordfield As Boolean = False
    Property IsPasswordField() As Boolean
        Get
            Return _ispasswordfield
        End Get
        Set(ByVal Value As Boolean)
            ' Nothing converts to the null character, which turns masking off; true masks every
            ' character with an asterisk.
            If Value Then
                Me.textbox.PasswordChar = "*"
            Else
                Me.textbox.PasswordChar = Nothing
            End If
            _ispasswordfield = Value
        End Set
    End Property

    Property CharacterCasing() As CharacterCasing
        Get
            Return Me.textbox.CharacterCasing
        End Get
        Set(ByVal Value As CharacterCasing)
            Me.textbox.CharacterCasing = Value
        End Set
    End Property

    Property IsReadOnly() As Boolean
        Get
            Return Me.textbox.ReadOnly
        End Get
        Set(ByVal Value As Boolean)
            Me.textbox.ReadOnly = Value
            ' Only switching read-only on forces the normal window colors, so the read-only box
            ' keeps the look of an editable one; switching it off leaves the colors as they are.
            If Value Then
                Me.textbox.BackColor = SystemColors.Window
                Me.textbox.ForeColor = SystemColors.WindowText
            End If
        End Set
    End Property

    Private _isrequired As Boolean
    ''' <summary>
    ''' Starts true so no balloon is painted before any check runs; only the TextChanged and Leave
    ''' handlers change it.
    ''' </summary>
    Private _isvalid As Boolean = True
    Private _requireFlag As Boolean = False

    <Description("Returns a boolean value indicating whether the data entered is valid.")> ReadOnly Property IsValid() As Boolean
        Get
            Return Me._isvalid
        End Get
    End Property


    'Formatting properties
    'Validation properties
    Private _regexerrormsg As String
    <Description("Gets or Sets a string message to display if data is invalid")> Property RegexErrorMsg() As String
        Get
            Return Me._regexerrormsg
        End Get
        Set(ByVal Value As String)
            Me._regexerrormsg = Value
        End Set
    End Property
    <Description("Gets or sets a boolean value indicating if this field cannot be empty.")> Property IsRequired() As Boolean
        Get
            Return Me._isrequired
        End Get
        Set(ByVal Value As Boolean)
            Me._isrequired = Value
        End Set
    End Property

    Property LabelColor() As Color
        Get
            Return Me.label.ForeColor
        End Get
        Set(ByVal Value As Color)
            Me.label.ForeColor = Value
        End Set
    End Property

    <Description("Defines amount of space in pixels between the textbox and the label")> Property Padding() As Integer

        Get
            Return Me._Padding
        End Get
        Set(ByVal Value As Integer)
            Me._Padding = Value

            ' Re-running the LabelPosition setter with the current value lays the children out
            ' again with the new gap.
            Me.LabelPosition = Me._labelposition
        End Set
    End Property 'default to 10

    Private _labelposition As Position = Position.Left

    <DefaultValue(Position.Left)> Property LabelPosition() As Position
        Get
            Return Me._labelposition
        End Get
        Set(ByVal Value As Position)
            ' Each case places both children and then resizes the control to their combined
            ' extent, so the control is fitted to the children rather than the reverse.
            Me.SuspendLayout()
            Me._labelposition = Value
            Select Case (Me._labelposition)

                Case Position.Left
                    Me.label.Location = New System.Drawing.Point(0, 0)
                    Me.label.TextAlign = ContentAlignment.MiddleLeft
                    ' Example: Width 200, label width 76 and padding 10 put the text box at x 86
                    ' with width 114, and the control width comes back to 114 + 76 + 10 = 200.
                    Me.textbox.Location = New System.Drawing.Point(Me.label.Width + _Padding, 0)
                    Me.textbox.Size = New System.Drawing.Size(Me.Width - Me.textbox.Location.X, Me.Height)
                    Me.Size = New System.Drawing.Size(Me.textbox.Width + Me.label.Width + _Padding, Me.textbox.Height)
                Case Position.Right
                    Me.textbox.Location = New System.Drawing.Point(0, 0)
                    ' The textbox fills the space left of the label. Example: Width 200, label 76,
                    ' padding 10 gives width 114, and the label then starts at 124.
                    Me.textbox.Size = New System.Drawing.Size(Me.Width - Me.label.Width - _Padding, Me.Height)
                    Me.label.Location = New System.Drawing.Point(Me.textbox.Width + _Padding, 0)
                    Me.label.TextAlign = ContentAlignment.MiddleLeft
                    Me.Size = New System.Drawing.Size(Me.textbox.Width + Me.label.Width + _Padding, Me.textbox.Height)
                Case Position.Top
                    Me.label.Location = New System.Drawing.Point(0, 0)
                    Me.label.TextAlign = ContentAlignment.BottomLeft
                    Me.textbox.Location = New System.Drawing.Point(0, Me.label.Height + _Padding)
                    ' The text box takes the label's height here. Example: label height 13 and
                    ' padding 10 place the text box at y 23.
                    Me.textbox.Size = New System.Drawing.Size(Me.Width, Me.label.Height)
                    Me.Size = New System.Drawing.Size(Me.textbox.Width, Me.label.Height + Me.textbox.Height + _Padding)
                Case Position.Bottom
                    Me.textbox.Location = New System.Drawing.Point(0, 0)
                    ' The textbox fills the height above the label, and the label is placed below it.
                    Me.textbox.Size = New System.Drawing.Size(Me.Width, Me.Height - Me.label.Height - _Padding)
                    Me.label.Location = New System.Drawing.Point(0, Me.textbox.Height + _Padding)
                    Me.label.TextAlign = ContentAlignment.TopLeft
                    Me.Size = New System.Drawing.Size(Me.textbox.Width, Me.label.Height + Me.textbox.Height + _Padding)

            End Select
            Me.ResumeLayout(True)
        End Set
    End Property
    'Data Members --------------------------------------------------------------------

    Private _isvalidated As Boolean

    ''' <summary>
    ''' Turns on regex checking in TextChanged; RegexString must be set before text changes while
    ''' this is true, since it goes straight to Regex.IsMatch as the pattern.
    ''' </summary>
    Property IsValidated() As Boolean
        Get
            Return Me._isvalidated
        End Get
        Set(ByVal Value As Boolean)
            Me._isvalidated = Value
        End Set
    End Property

    Private _regexstring As String
    ''' <summary>
    ''' Regex.IsMatch looks for the pattern anywhere in the text, so a pattern without ^ and $
    ''' anchors accepts any text that merely contains a match.
    ''' </summary>
    <Description("Gets or sets a value determining the regular expression to apply against data entered in this control.")> Property RegexString() As String
        Get
            Return Me._regexstring
        End Get
        Set(ByVal Value As String)
            Me._regexstring = Value
        End Set
    End Property

    Property LabelText() As String
        Get
            Return Me.label.Text
        End Get
        Set(ByVal Value As String)
            Me.label.Text = Value

            'Updating the label size changes the desired textbox location.
            Me.OnResize(Nothing)
        End Set
    End Property

    Property TextBoxText() As String
        Get
            Return Me.textbox.Text
        End Get
        Set(ByVal Value As String)
            Me.textbox.Text = Value
        End Set
    End Property

    Private Sub textbox_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles textbox.KeyPress

        If _isnumericfield Then
            ' Control characters such as Backspace still pass, so editing keys keep working in a
            ' numeric field.
            If Not Char.IsDigit(e.KeyChar) AndAlso Not Char.IsControl(e.KeyChar) Then
                'Handled is set to true so that the except keystrokes wont be entered into the textblock.
                e.Handled = True

            End If
        End If
    End Sub

    Private Sub textbox_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles textbox.TextChanged

        If Me.IsValidated Then

            ' A failed match shows the text in the ActiveCaption color and marks the control
            ' invalid; a match restores the normal text color and validity.
            If Not Regex.IsMatch(Me.textbox.Text, Me._regexstring) Then
                Me.textbox.ForeColor = SystemColors.ActiveCaption
                Me._isvalid = False
            Else
                Me.textbox.ForeColor = SystemColors.ControlText
                Me._isvalid = True
            End If
            ' Repainting the form with its controls draws or clears the balloon.
            If Me.ParentForm IsNot Nothing Then Me.ParentForm.Invalidate(True)
        End If
    End Sub

    Private Sub textbox_Leave(ByVal sender As Object, ByVal e As EventArgs) Handles textbox.Leave
        ' Leaving the field checks the required rule. A validated field otherwise keeps the regex
        ' result from TextChanged.
        If Me._isrequired AndAlso Me.textbox.TextLength = 0 Then
            Me._isvalid = False
        ElseIf Not Me._isvalidated Then
            Me._isvalid = True
        End If
        Me.ParentForm.Invalidate(True)
    End Sub

    ''' <summary>
    ''' Enforces a minimum size before re-running the layout: stacked positions need the label, text
    ''' box and gap in height and the label width, side positions need the label height and the
    ''' label width plus gap. Example: Left with label width 76 and padding 10 grows any width below
    ''' 86 to 86.
    ''' </summary>
    Protected Overrides Sub OnResize(ByVal e As System.EventArgs)
        Me.SuspendLayout()

        If Me._labelposition = Position.Top OrElse Me._labelposition = Position.Bottom Then
            If (Me.Height < Me.label.Height + Me.textbox.Height + _Padding) Then
                Me.Height = Me.label.Height + Me.textbox.Height + _Padding
            End If
            If (Me.Width < Me.label.Width) Then
                Me.Width = Me.label.Width
            End If
        Else
            If (Me.Height < Me.label.Height) Then
                Me.Height = Me.label.Height
            End If
            If (Me.Width < Me.label.Width + _Padding) Then
                Me.Width = Me.label.Width + _Padding
            End If
        End If
        Me.LabelPosition = Me._labelposition

        Me.ResumeLayout(False)
    End Sub

    ''' <summary>
    ''' In single-line mode Enter moves focus to the next tab stop on the form, wrapping at the end,
    ''' and returns true so the text box never receives the key; every other key, and multiline
    ''' mode, goes to the base handling.
    ''' </summary>
    Protected Overrides Function ProcessCmdKey(ByRef msg As Message, ByVal keyData As System.Windows.Forms.Keys) As Boolean
        If Not Me.MultiLine Then
            Dim ky As System.Windows.Forms.Keys = CType(msg.WParam.ToInt32(), Keys)
            ' &H100 is the Windows WM_KEYDOWN message, and its WParam holds the virtual key code
            ' compared with Keys.Enter.
            If msg.Msg = &H100 AndAlso ky = Keys.Enter Then
                Me.ParentForm.SelectNextControl(Me, True, True, False, True)
                Return True
            End If
            Return MyBase.ProcessCmdKey(msg, keyData)

        Else
            Return MyBase.ProcessCmdKey(msg, keyData)
        End If

    End Function

    Private _isreviewmode As Boolean = False
    ''' <summary>
    ''' Draws on the parent form's window rather than on this control, so the balloon can sit
    ''' outside the control's bounds, to its right.
    ''' </summary>
    Private Sub SuperTextBox_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        If Not _isvalid Then
            Dim g As Graphics = Graphics.FromHwnd(Me.ParentForm.Handle)
            g.SmoothingMode = SmoothingMode.HighQuality

            ' Moves the origin, in form coordinates, to 25 pixels right of the control's right
            ' edge at its vertical middle; the whole balloon is built around that point.
            g.TranslateTransform(Me.Location.X + Me.Width + 25, Me.Location.Y + (Me.Height / 2))

            Dim CornerRadius As Single = 5.0F

            ' The MeasureString method handles the carraige returns for us
            Dim MeasureFormat As New StringFormat(StringFormatFlags.LineLimit)
            ' The layout area is what is left of the form to the right of and below the control,
            ' less 50 pixels each way, so long messages wrap within it.
            Dim textSize As SizeF = g.MeasureString(Me.RegexErrorMsg, Me.Font, New SizeF(Me.ParentForm.Width - Me.Location.X - Me.Width - 50, Me.ParentForm.Height - Me.Location.Y - Me.Height - 50), MeasureFormat)

            ' The path traces a rounded rectangle of the text size plus twice the radius, starting
            ' at the top left corner and going clockwise.
            Dim Path As New GraphicsPath()

            ' top left corner
            Path.AddArc(0.0F, 0.0F, CornerRadius * 2, CornerRadius * 2, 180, 90)
            Path.AddLine(CornerRadius, 0, textSize.Width, 0)

            ' top right corner
            Path.AddArc(textSize.Width, 0.0F, CornerRadius * 2, CornerRadius * 2, 270, 90)
            Path.AddLine(textSize.Width + CornerRadius * 2, CornerRadius, textSize.Width + CornerRadius * 2, textSize.Height + CornerRadius)

            ' bottom right corner
            Path.AddArc(textSize.Width, textSize.Height, CornerRadius * 2, CornerRadius * 2, 0, 90)
            Path.AddLine(textSize.Width, textSize.Height + CornerRadius * 2, CornerRadius, textSize.Height + CornerRadius * 2)

            ' bottom left corner
            Path.AddArc(0.0F, textSize.Height, CornerRadius * 2, CornerRadius * 2, 90, 90)
            Path.AddLine(0, textSize.Height, 0, CornerRadius)

            ' Flatten turns the arcs into line segments before the pointer line is appended.
            Path.Flatten()

            ' The pointer runs from the balloon's top left corner back toward the control, 25
            ' pixels left and 10 up.
            Path.AddLine(0, 0, -25, -10)
            'Shadow

            g.FillPath(Brushes.Black, Path)

            ' ------- back fill --------
            g.TranslateTransform(-5, -5)
            ' Filling black first and red after shifting 5 pixels up and left leaves a black edge
            ' showing 5 pixels down and right as a shadow.
            g.FillPath(Brushes.Red, Path)

            ' -----------front-drawing------
            g.DrawString(Me.RegexErrorMsg, Me.Font, Brushes.White, New RectangleF(CornerRadius, CornerRadius, textSize.Width, textSize.Height))

            ' The Graphics, path and format are created anew on each paint, so each is disposed
            ' here.
            Path.Dispose()
            MeasureFormat.Dispose()
            g.Dispose()
        End If
    End Sub
End Class
