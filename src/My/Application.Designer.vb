Namespace My

    ' Starts the program with the Start form as its main form; Sub Main comes from the compiler.
    Partial Friend Class MyApplication

        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = Global.WhereIs.Start
        End Sub

    End Class

End Namespace
