Namespace My
    Partial Friend Class MyApplication
        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = Global.PPM_File_Conv.Form1
        End Sub
    End Class
End Namespace
