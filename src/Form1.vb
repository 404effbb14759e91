''' <summary>
''' Swaps the main window for Form2 on a Button1 click, hiding itself.
''' </summary>
Public Class Form1

    Private Sub Button1_Click(sender As System.Object, e As System.EventArgs) Handles Button1.Click
        Form2.Show()
        Me.Hide()
    End Sub
End Class
