''' <summary>
''' Lets the user pick an output folder and then closes the form, leaving the chosen path in
''' TxtPath. Exiting clears the path first, so an empty TxtPath distinguishes exit from signing.
''' </summary>
Public Class FrmOutput
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        FolderBrowserDialog1.ShowDialog()

        Dim P As String
        P = FolderBrowserDialog1.SelectedPath
        ' An empty selection leaves any earlier path in TxtPath unchanged.
        If P <> "" Then
            TxtPath.Text = P
        End If
    End Sub

    Private Sub CmdExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdExit.Click
        TxtPath.Text = ""
        Me.Close()
    End Sub

    Private Sub CmdSign_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdSign.Click
        ' A path of only spaces counts as empty, so the form stays open until a real folder is
        ' chosen.
        If Trim(TxtPath.Text) = "" Then
            MsgBox("Hãy chọn thư mục để chứa file đã ký", MsgBoxStyle.Critical, "Thông báo")
        Else
            Me.Close()
        End If
    End Sub
End Class
