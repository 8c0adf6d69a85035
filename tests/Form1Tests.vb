Imports System.Drawing
Imports System.Windows.Forms
Imports Xunit

' The forms share one display, so the tests run one at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Each test builds the designer-made Form1 and finds its two SuperTextBoxes by control name.
''' </summary>
Public Class Form1Tests

    <Fact>
    Public Sub Form1HoldsTwoRequiredFields()
        Using form As New WindowsApplication1.Form1()
            form.Show()
            ' Showing the form and pumping messages creates the window handles and runs pending
            ' layout before anything is inspected.
            Application.DoEvents()
            Dim first As SuperTextBox.SuperTextBox = form.Controls("SuperTextBox1")
            Dim second As SuperTextBox.SuperTextBox = form.Controls("SuperTextBox2")
            For Each box As SuperTextBox.SuperTextBox In New SuperTextBox.SuperTextBox() {first, second}
                Assert.True(box.IsRequired)
                Assert.Equal(SuperTextBox.SuperTextBox.Position.Left, box.LabelPosition)
                Assert.Equal("SuperTextBox", box.LabelText)
            Next
            Assert.StartsWith("This is a reuqired field", first.RegexErrorMsg)
            Assert.Equal("Your momma is big fat and ugly", second.RegexErrorMsg)
            ' Only the first field loses focus. The test expects that field to be invalid, while
            ' the second, which was never left, still counts as valid.
            SuperTextBoxTests.Leave(first, second)
            Assert.False(first.IsValid)
            Assert.True(second.IsValid)
        End Using
    End Sub

    <Fact>
    Public Sub LeavingAnEmptyRequiredFieldPaintsItsBalloon()
        Using form As New WindowsApplication1.Form1()
            form.Show()
            Application.DoEvents()
            Dim first As Control = form.Controls("SuperTextBox1")
            SuperTextBoxTests.Leave(first, form.Controls("SuperTextBox2"))
            ' The balloon is drawn on the screen in red beside the field, and the caption stays.
            Using pixel As New Bitmap(1, 1), g As Graphics = Graphics.FromImage(pixel)
                ' The sampled point is 22 pixels right of the field and 10 below its middle,
                ' converted from form coordinates to the screen. For example, Right=200, Top=10,
                ' Height=20 gives client point (222, 30).
                g.CopyFromScreen(form.PointToScreen(New Point(first.Right + 22, first.Top + first.Height \ 2 + 10)), Point.Empty, pixel.Size)
                Assert.Equal(Color.Red.ToArgb(), pixel.GetPixel(0, 0).ToArgb())
            End Using
            ' Drawing the balloon must not change the form's caption.
            Assert.Equal("Form1", form.Text)
        End Using
    End Sub

End Class
