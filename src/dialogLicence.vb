Public Class dialogLicence

    ' OK is enabled only when the image library has a licence.
    Private Sub dialogLicence_Load(sender As Object, e As EventArgs) Handles Me.Load
        Dim licensed As Boolean = FVIL._SetUp.IsLicenseInstalled()
        If licensed Then
            LabelLicence.Text = "A licence for the image library is installed."
        Else
            LabelLicence.Text = "No licence for the image library is installed."
        End If
        OK_Button.Enabled = licensed
    End Sub
End Class
