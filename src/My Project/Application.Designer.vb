Namespace My
    Partial Friend Class MyApplication
        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = Global.SDR_Sharp_to_SDR__.Form1
        End Sub
    End Class
End Namespace
