Imports System.ComponentModel
Imports System.Drawing
Imports System.Reflection
Imports System.Windows.Forms
Imports Xunit

' Each test hosts SuperTextBoxes on a real Form, shown under the display, and drives the
' inner text box with the window messages a key press sends.
Public Class SuperTextBoxTests

    ''' <summary>
    ''' These are the Win32 message ids for a key going down and for the character it produces.
    ''' </summary>
    Private Const WM_KEYDOWN As Integer = &H100
    Private Const WM_CHAR As Integer = &H102

    ''' <summary>
    ''' Boxes are stacked 80 pixels apart from (10,10), so the third sits at (10,170). Tab order
    ''' follows argument order. The caller disposes the returned form, which also disposes the boxes
    ''' it holds.
    ''' </summary>
    Private Shared Function Host(ParamArray boxes() As SuperTextBox.SuperTextBox) As Form
        Dim form As New Form()
        For i As Integer = 0 To boxes.Length - 1
            boxes(i).Location = New Point(10, 10 + 80 * i)
            boxes(i).TabIndex = i
            form.Controls.Add(boxes(i))
        Next
        form.Show()
        Application.DoEvents()
        Return form
    End Function

    ''' <summary>
    ''' The child is looked up by the name "textbox". The cast is direct, so a child of another type
    ''' with that name would throw.
    ''' </summary>
    Friend Shared Function Inner(box As Control) As TextBox
        Return CType(box.Controls("textbox"), TextBox)
    End Function

    ''' <summary>
    ''' WndProc is protected, so it is reached through reflection. Invoke dispatches to the most
    ''' derived override, so the character goes through the same handling as a real key press,
    ''' without the message queue.
    ''' </summary>
    Friend Shared Sub Type(box As Control, text As String)
        Dim wndProc As MethodInfo = GetType(TextBox).GetMethod("WndProc", BindingFlags.NonPublic Or BindingFlags.Instance)
        For Each c As Char In text
            ' The character code travels as wParam. Reading Handle also forces the inner box's
            ' window to exist.
            wndProc.Invoke(Inner(box), New Object() {Message.Create(Inner(box).Handle, WM_CHAR, New IntPtr(AscW(c)), IntPtr.Zero)})
        Next
    End Sub

    ''' <summary>
    ''' PreProcessMessage is where dialog keys and shortcuts are handled before dispatch. Its result
    ''' tells whether something consumed Enter. Pumping afterwards lets any focus change settle.
    ''' </summary>
    Private Shared Function PressEnter(box As Control) As Boolean
        Dim msg As Message = Message.Create(Inner(box).Handle, WM_KEYDOWN, New IntPtr(Keys.Enter), IntPtr.Zero)
        Dim handled As Boolean = Inner(box).PreProcessMessage(msg)
        Application.DoEvents()
        Return handled
    End Function

    ''' <summary>
    ''' The source field's inner box is focused first, so the later move to the target really leaves
    ''' it and its leave handling runs.
    ''' </summary>
    Friend Shared Sub Leave(box As Control, toBox As Control)
        Inner(box).Focus()
        Application.DoEvents()
        Inner(toBox).Focus()
        Application.DoEvents()
    End Sub

    <Fact>
    Public Sub LabelledFieldShowsItsLabelAndText()
        Dim box As New SuperTextBox.SuperTextBox()
        Using form As Form = Host(box)
            box.LabelPosition = SuperTextBox.SuperTextBox.Position.Left
            box.LabelText = "Name"
            box.LabelColor = Color.Red
            box.TextBoxText = "ABC"
            Dim label As Control = box.Controls("label")
            Assert.Equal("Name", label.Text)
            Assert.Equal(Color.Red, label.ForeColor)
            Assert.Equal("ABC", Inner(box).Text)
            Dim before As Integer = Inner(box).Left
            box.LabelText = "A much longer name"
            ' A longer caption widens the label, so the inner box must move right to stay Padding
            ' away from it.
            Assert.True(Inner(box).Left > before)
            Assert.Equal(label.Width + box.Padding, Inner(box).Left)
        End Using
    End Sub

    <Fact>
    Public Sub LabelPlacementKeepsPaddingAsTheGap()
        Dim box As New SuperTextBox.SuperTextBox()
        Using form As Form = Host(box)
            Dim label As Control = box.Controls("label")
            ' A new control holds the position that the designer leaves out as the default.
            Assert.False(TypeDescriptor.GetProperties(box)("LabelPosition").ShouldSerializeValue(box))
            box.Padding = 7
            box.LabelPosition = SuperTextBox.SuperTextBox.Position.Left
            Assert.Equal(label.Right + 7, Inner(box).Left)
            box.Width = 300
            box.LabelPosition = SuperTextBox.SuperTextBox.Position.Right
            ' With the label on the right, the inner box starts at 0 and the label follows after
            ' the gap. Switching position must not change the 300-pixel width.
            Assert.Equal(0, Inner(box).Left)
            Assert.Equal(Inner(box).Right + 7, label.Left)
            Assert.Equal(300, box.Width)
            box.LabelPosition = SuperTextBox.SuperTextBox.Position.Top
            Assert.Equal(label.Bottom + 7, Inner(box).Top)
            box.MultiLine = True
            box.LabelPosition = SuperTextBox.SuperTextBox.Position.Bottom
            Assert.Equal(0, Inner(box).Top)
            Assert.Equal(Inner(box).Bottom + 7, label.Top)
            box.Height = 200
            Assert.Equal(200, box.Height)
            ' Shrinking to 1x1 is expected to be clamped to a size that still fits both parts. For
            ' example, a 13-pixel label, a 20-pixel box and padding 7 require a height of at least
            ' 40.
            box.Size = New Size(1, 1)
            Assert.True(box.Height >= label.Height + Inner(box).Height + 7)
            Assert.True(box.Width >= label.Width)
        End Using
    End Sub

    <Fact>
    Public Sub NumericFieldRefusesLetters()
        Dim box As New SuperTextBox.SuperTextBox()
        box.IsNumeric = True
        Using form As Form = Host(box)
            ' The letter is dropped and the digits kept. ChrW(8) is the backspace character, which
            ' removes the final "2".
            Type(box, "1a2")
            Assert.Equal("12", box.TextBoxText)
            Type(box, ChrW(8))
            Assert.Equal("1", box.TextBoxText)
        End Using
    End Sub

    <Fact>
    Public Sub PasswordFieldMasksText()
        Dim box As New SuperTextBox.SuperTextBox()
        box.IsPasswordField = True
        ' No form is needed, since the inner box exists as soon as the control is constructed.
        Assert.Equal("*"c, Inner(box).PasswordChar)
    End Sub

    <Fact>
    Public Sub CharacterCasingIsUpperUnlessSetLower()
        Dim box As New SuperTextBox.SuperTextBox()
        Using form As Form = Host(box)
            ' With no casing set, typed text becomes upper case. The field is cleared before
            ' switching to lower so the two checks do not mix.
            Type(box, "ab")
            Assert.Equal("AB", box.TextBoxText)
            box.TextBoxText = ""
            box.CharacterCasing = CharacterCasing.Lower
            Type(box, "CD")
            Assert.Equal("cd", box.TextBoxText)
        End Using
    End Sub

    <Fact>
    Public Sub ReadOnlyFieldKeepsWindowColours()
        Dim box As New SuperTextBox.SuperTextBox()
        box.IsReadOnly = True
        Assert.True(Inner(box).ReadOnly)
        ' A plain read-only TextBox defaults to the Control background, so these checks show the
        ' window colours are kept.
        Assert.Equal(SystemColors.Window, Inner(box).BackColor)
        Assert.Equal(SystemColors.WindowText, Inner(box).ForeColor)
    End Sub

    <Fact>
    Public Sub EnterMovesToTheNextFieldAndWraps()
        Dim first As New SuperTextBox.SuperTextBox()
        Dim second As New SuperTextBox.SuperTextBox()
        Using form As Form = Host(first, second)
            Inner(first).Focus()
            Assert.True(PressEnter(first))
            ' ActiveControl is the SuperTextBox container, not its inner box. From the last field
            ' in tab order, Enter wraps back to the first.
            Assert.Same(second, form.ActiveControl)
            Assert.True(PressEnter(second))
            Assert.Same(first, form.ActiveControl)
        End Using
    End Sub

    <Fact>
    Public Sub EnterStaysInAMultiLineField()
        Dim first As New SuperTextBox.SuperTextBox()
        Dim second As New SuperTextBox.SuperTextBox()
        first.MultiLine = True
        Using form As Form = Host(first, second)
            Dim clicked As Boolean = False
            Dim menu As New MenuStrip()
            Dim shortcut As New ToolStripMenuItem("Go", Nothing, Sub(sender, e) clicked = True)
            shortcut.ShortcutKeys = Keys.F2
            menu.Items.Add(shortcut)
            form.Controls.Add(menu)
            Inner(first).Focus()
            ' In a multi-line field Enter is not consumed, and focus stays in place.
            Assert.False(PressEnter(first))
            Assert.Same(first, form.ActiveControl)
            ' The form's shortcuts still work from a multi-line field.
            Assert.True(Inner(first).PreProcessMessage(Message.Create(Inner(first).Handle, WM_KEYDOWN, New IntPtr(Keys.F2), IntPtr.Zero)))
            Assert.True(clicked)
        End Using
    End Sub

    <Fact>
    Public Sub RegexValidationFollowsEachChange()
        Dim box As New SuperTextBox.SuperTextBox()
        Dim other As New SuperTextBox.SuperTextBox()
        box.IsValidated = True
        box.RegexString = "^[0-9]{3}$"
        Using form As Form = Host(box, other)
            ' "12" fails the pattern, which demands exactly three digits. While the text is
            ' invalid, the foreground is drawn in ActiveCaption.
            Type(box, "12")
            Assert.False(box.IsValid)
            Assert.Equal(SystemColors.ActiveCaption, Inner(box).ForeColor)
            Leave(box, other)
            Assert.False(box.IsValid)
            ' Typing appends to the text, giving "123". That matches, so the colour returns to
            ' ControlText without leaving the field.
            Type(box, "3")
            Assert.True(box.IsValid)
            Assert.Equal(SystemColors.ControlText, Inner(box).ForeColor)
        End Using
    End Sub

    <Fact>
    Public Sub RequiredFieldIsInvalidWhenLeftEmpty()
        Dim box As New SuperTextBox.SuperTextBox()
        Dim other As New SuperTextBox.SuperTextBox()
        box.IsRequired = True
        Using form As Form = Host(box, other)
            ' The required box is left while empty, then left again after "x" is typed, and
            ' validity follows each departure.
            Leave(box, other)
            Assert.False(box.IsValid)
            Type(box, "x")
            Leave(box, other)
            Assert.True(box.IsValid)
        End Using
    End Sub

End Class
