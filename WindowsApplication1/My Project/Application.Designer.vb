Namespace My

    Partial Friend Class MyApplication

        ' Form1 is the form the program opens with.
        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = Global.WindowsApplication1.Form1
        End Sub

    End Class

End Namespace
