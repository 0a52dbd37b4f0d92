''' <summary>
''' Closes the about window as soon as its single button is clicked.
''' </summary>
Friend Class frmAbout

    Private Sub btn_Click(ByVal sender As System.Windows.Forms.Button, ByVal e As System.EventArgs) Handles btn.Click
        Me.Close()
    End Sub
End Class
