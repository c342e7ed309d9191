''' <summary>
''' Lets the user choose two text files, each path going into its own text box, then ends the dialog
''' with OK or Cancel; the form is only hidden, so its text boxes keep their contents.
''' </summary>
Public Class Form2

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim lFileBrowser As New OpenFileDialog
        With lFileBrowser
            .Filter = "Textdateien|*.txt"
        End With
        ' The path is written only on OK, so cancelling the file dialog leaves the previous text
        ' unchanged.
        If lFileBrowser.ShowDialog = Windows.Forms.DialogResult.OK Then
            TextBox1.Text = lFileBrowser.FileName
        End If
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Dim lFileBrowser As New OpenFileDialog
        With lFileBrowser
            .Filter = "Textdateien|*.txt"
        End With
        If lFileBrowser.ShowDialog = Windows.Forms.DialogResult.OK Then
            TextBox2.Text = lFileBrowser.FileName
        End If
    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        ' The value set here is what ShowDialog returns to the caller.
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Hide()
    End Sub

    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Hide()
    End Sub

    Private Sub TextBox1_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox1.GotFocus, TextBox2.GotFocus
        ' Serves both text boxes, using sender to find which one got focus; selecting everything
        ' lets a typed path replace the old one.
        CType(sender, TextBox).SelectAll()
    End Sub
End Class
