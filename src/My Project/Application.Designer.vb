Namespace My
    Partial Friend Class MyApplication
        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = Global.Calibration_Sample.Form_Calibration_SAMPLE
        End Sub
    End Class
End Namespace
