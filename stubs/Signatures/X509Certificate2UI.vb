' Stand-in for System.Security's X509Certificate2UI, whose SelectFromCollection throws
' NotImplementedException under Mono: a small modal window to pick one certificate.
Imports System.Security.Cryptography.X509Certificates
Imports System.Windows.Forms

Public Class X509Certificate2UI
    Public Shared Function SelectFromCollection(ByVal certificates As X509Certificate2Collection, ByVal title As String, ByVal message As String, ByVal selectionFlag As X509SelectionFlag) As X509Certificate2Collection
        Dim picked As New X509Certificate2Collection
        Using window As New Form, list As New ListView, label As New Label, ok As New Button, cancel As New Button
            window.Text = title
            window.ClientSize = New Drawing.Size(520, 260)
            window.StartPosition = FormStartPosition.CenterScreen
            label.Text = message
            label.SetBounds(10, 8, 500, 20)
            list.SetBounds(10, 30, 500, 180)
            list.View = View.Details
            list.FullRowSelect = True
            ' selectionFlag is never read, so at most one row can be picked even for
            ' MultiSelection, which the System.Security dialog honours.
            list.MultiSelect = False
            list.Columns.Add("Issued to", 170)
            list.Columns.Add("Issued by", 170)
            list.Columns.Add("Expires", 140)
            For Each certificate As X509Certificate2 In certificates
                list.Items.Add(New ListViewItem(New String() {certificate.GetNameInfo(X509NameType.SimpleName, False), certificate.GetNameInfo(X509NameType.SimpleName, True), certificate.NotAfter.ToShortDateString()}))
            Next
            ok.Text = "OK"
            ok.DialogResult = DialogResult.OK
            ok.SetBounds(340, 220, 80, 28)
            cancel.Text = "Cancel"
            cancel.DialogResult = DialogResult.Cancel
            cancel.SetBounds(430, 220, 80, 28)
            window.Controls.AddRange(New Control() {label, list, ok, cancel})
            window.AcceptButton = ok
            window.CancelButton = cancel
            If window.ShowDialog() = DialogResult.OK Then
                For Each index As Integer In list.SelectedIndices
                    picked.Add(certificates(index))
                Next
            End If
        End Using
        Return picked
    End Function
End Class
