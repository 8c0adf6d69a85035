Imports System.Windows.Forms
Imports Xunit

' The forms share one display, so the tests run one at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Public Class Form1Tests

    <Fact>
    Public Sub Form1HoldsTwoRequiredFields()
        Using form As New WindowsApplication1.Form1()
            form.Show()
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
            SuperTextBoxTests.Leave(form.Controls("SuperTextBox1"), form.Controls("SuperTextBox2"))
            ' The Paint handler sets the form's Text when it draws the balloon.
            Assert.NotEqual("Form1", form.Text)
        End Using
    End Sub

End Class
