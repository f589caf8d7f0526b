' Answers the next modal dialog that the program opens on this thread (a message box or an input
' box): types Text into its text box, if given, then clicks the button whose text is Button.
Friend Class DialogAnswer
    Implements IDisposable

    Private WithEvents Poll As New Timer With {.Interval = 50, .Enabled = True}
    Private ReadOnly Button As String
    Private ReadOnly Text As String
    Public Caption As String

    ' Clicks the menu item, answers the dialog that it opens and returns the dialog's caption.
    Public Shared Function Click(ByVal Item As MenuItem, ByVal Button As String, Optional ByVal Text As String = Nothing) As String
        Using Answer As New DialogAnswer(Button, Text)
            Item.PerformClick()
            Return Answer.Caption
        End Using
    End Function

    Public Sub New(ByVal Button As String, Optional ByVal Text As String = Nothing)
        Me.Button = Button
        Me.Text = Text
    End Sub

    Private Sub Poll_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles Poll.Tick
        For Each Dialog As Form In Application.OpenForms
            If Dialog.Modal Then
                Caption = Dialog.Text
                Poll.Enabled = False
                For Each Child As Control In Dialog.Controls
                    If Text IsNot Nothing AndAlso TypeOf Child Is TextBox Then Child.Text = Text
                Next
                For Each Child As Control In Dialog.Controls
                    If TypeOf Child Is Button AndAlso Child.Text.Replace("&", "") = Button Then CType(Child, Button).PerformClick()
                Next
                Return
            End If
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Poll.Dispose()
    End Sub

End Class
