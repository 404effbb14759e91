''' <summary>
''' Secondary window that opens its links through explorer, places itself over Form1 when loaded,
''' and on a double-click of the form or Label1 closes itself and brings Form1 back to the front.
''' </summary>
Public Class Form2

    Private Sub LinkLabel1_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        ' Handing the target to explorer lets Windows open it with the handler registered for its
        ' scheme.
        Shell("explorer http://www.mtasa.com ")
    End Sub

    Private Sub LinkLabel2_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles LinkLabel2.LinkClicked
        Shell("explorer mailto:author@mail.example")
    End Sub


    Private Sub Form2_MouseDoubleClick(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseDoubleClick
        Me.Close()
        Me.Dispose()
        Form1.Show()
        Form1.BringToFront()
    End Sub

    Private Sub Form2_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        ' Load runs before the form is first shown, so copying these values places it where Form1
        ' currently sits.
        Me.StartPosition = Form1.StartPosition
        Me.Location = Form1.Location
        Me.DesktopLocation = Form1.DesktopLocation
    End Sub

    ''' <summary>
    ''' Repeats the form's double-click handler, because a double-click on the label does not reach
    ''' the form's own handler.
    ''' </summary>
    Private Sub Label1_DoubleClick(sender As System.Object, e As System.EventArgs) Handles Label1.DoubleClick
        Me.Close()
        Me.Dispose()
        Form1.Show()
        Form1.BringToFront()
    End Sub
End Class
