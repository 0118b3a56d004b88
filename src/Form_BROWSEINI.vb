''' <summary>
''' Lets the user type or browse to an ini file; OK with non-blank text stores its absolute path in
''' strIniFilePath, and closing copies the check box into UseFileFlg, so callers read both fields
''' after ShowDialog returns.
''' </summary>
Public Class Form_BROWSEINI

    'カメラの ini ファイルのフルパス名
    Public strIniFilePath As String = ""
    '画像ファイルを使用するフラグ
    Public UseFileFlg As Boolean

    Private Sub ButtonBrowse_Click(sender As Object, e As EventArgs) Handles ButtonBrowse.Click
        Dim openDialog As New OpenFileDialog()
        openDialog.Filter = "ini ファイル (*.ini)|*.ini|すべてのファイル (*.*)|*.*"
        If openDialog.ShowDialog(Me) = DialogResult.OK Then
            TextBoxIniFile.Text = openDialog.FileName
        End If
    End Sub

    ' An empty path means no camera was chosen, and the dialog then does not return OK.
    Private Sub ButtonOK_Click(sender As Object, e As EventArgs) Handles ButtonOK.Click
        If TextBoxIniFile.Text.Trim().Length > 0 Then
            strIniFilePath = IO.Path.GetFullPath(TextBoxIniFile.Text.Trim())
            Me.DialogResult = DialogResult.OK
        Else
            Me.DialogResult = DialogResult.Cancel
        End If
    End Sub

    Private Sub Form_BROWSEINI_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' Runs on every close, Cancel and the close box included, so UseFileFlg is set whatever
        ' the dialog result.
        UseFileFlg = CheckBoxUseFile.Checked
    End Sub
End Class
