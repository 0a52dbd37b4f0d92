Namespace My
    Partial Friend Class MyApplication
        ' The start: frmMain is the main form, and its own Load does the rest.
        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = Global.DK4MOD_World_Map_Designer.frmMain
        End Sub
    End Class
End Namespace
