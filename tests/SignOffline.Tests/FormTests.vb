Imports System.IO
Imports System.Reflection
Imports System.Security.Cryptography.X509Certificates
Imports System.Windows.Forms
Imports Microsoft.VisualBasic.Compatibility.VB6
Imports Xunit

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Public Class FormTests
    ''' <summary>
    ''' xUnit builds a new instance for each test, so each test works in its own random folder under
    ''' the temp path; OpenForm creates it.
    ''' </summary>
    Private folder As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())

    ' Starts the main form, as the program does, in a folder holding a.pdf and a subfolder with
    ' b.pdf, c.XLSX and d.txt.
    Private Function OpenForm() As FrmSignOffline
        Directory.CreateDirectory(Path.Combine(folder, "sub"))
        ' The upper-case extension of c.XLSX checks that matching ignores case, and d.txt is the
        ' file the form's list is expected to hide.
        For Each name As String In {"a.pdf", "sub/b.pdf", "sub/c.XLSX", "sub/d.txt"}
            File.WriteAllText(Path.Combine(folder, name), "")
        Next
        ' This must come before the form is built, because the folder and file lists take their
        ' starting folder from the current directory; since the setting is process-wide, the
        ' assembly turns off parallel test runs.
        Environment.CurrentDirectory = folder
        Dim form As New FrmSignOffline
        form.Show()
        Return form
    End Function

    Private Shared Function Items(ByVal form As Form, ByVal name As String) As Object()
        ' Late-bound so the same helper reads a ListBox or a ComboBox; copying to an array lets
        ' Assert.Equal compare the items in order.
        Dim list As IEnumerable = CObj(form.Controls(name)).Items
        Return list.Cast(Of Object)().ToArray()
    End Function

    Private Shared Sub Click(ByVal form As Form, ByVal name As String)
        CType(form.Controls(name), Button).PerformClick()
    End Sub

    ' Selects the file (none when name is Nothing) in the file list showing the folder, then presses '>>'.
    Private Shared Sub Queue(ByVal form As Form, ByVal folder As String, ByVal name As String)
        Dim files As FileListBox = form.Controls("fileListBox1")
        files.Path = folder
        files.SelectedItem = name
        Click(form, "Button1")
    End Sub

    <Fact>
    Public Sub QueueAddsSelectedFileAndItsFolder()
        Using form As FrmSignOffline = OpenForm()
            Queue(form, folder, Nothing)
            Assert.Empty(Items(form, "LstName"))

            Queue(form, folder, "a.pdf")
            Assert.Equal({"a.pdf"}, Items(form, "LstName"))
            ' CboPath holds the folder of each queued row, at the same index as its name in
            ' LstName.
            Assert.Equal({folder}, Items(form, "CboPath"))
        End Using
    End Sub

    <Fact>
    Public Sub UnqueueRemovesSelectedRowFromBothLists()
        Using form As FrmSignOffline = OpenForm()
            Dim queued As ListBox = form.Controls("LstName")
            Queue(form, folder, "a.pdf")
            Queue(form, Path.Combine(folder, "sub"), "c.XLSX")

            ' With no row selected, Button2 must leave both lists as they are.
            queued.SelectedIndex = -1
            Click(form, "Button2")
            Assert.Equal(2, Items(form, "LstName").Length)
            Assert.Equal(2, Items(form, "CboPath").Length)

            queued.SelectedIndex = 0
            Click(form, "Button2")
            ' Removing row 0 drops a.pdf and the folder at the same index, so the two lists stay
            ' in step.
            Assert.Equal({"c.XLSX"}, Items(form, "LstName"))
            Assert.Equal({Path.Combine(folder, "sub")}, Items(form, "CboPath"))
        End Using
    End Sub

    <Fact>
    Public Sub DoubleClickedFolderShowsItsPdfAndExcelFiles()
        Using form As FrmSignOffline = OpenForm()
            Dim folders As DirListBox = form.Controls("dirListBox1")
            folders.SelectedItem = Path.Combine(folder, "sub")
            ' OnDoubleClick is protected, so it is raised by reflection; the DirListBox override
            ' opens the selected folder, and the form is expected to show only its PDF and Excel
            ' files.
            GetType(Control).GetMethod("OnDoubleClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(folders, {EventArgs.Empty})
            Assert.Equal({"b.pdf", "c.XLSX"}, Items(form, "fileListBox1"))
        End Using
    End Sub

    ' Answers the open modal windows: No to the output-folder question, else picks the certificate
    ' at index, if the window lists certificates, and presses OK.
    Private Shared Sub Answer(ByVal index As Integer)
        ' Copied to an array first, because clicking a button closes its window and changes
        ' OpenForms; only modal windows are answered, so the main form, opened with Show, is left
        ' alone.
        For Each window As Form In Application.OpenForms.Cast(Of Form)().Where(Function(open) open.Modal).ToArray()
            For Each list As ListView In window.Controls.OfType(Of ListView)()
                ' index is the certificate's place in the store, so this relies on the picker
                ' listing the store's certificates in that order.
                list.Items(index).Selected = True
            Next
            Dim buttons As Button() = window.Controls.OfType(Of Button)().ToArray()
            Dim answer As Button = If(buttons.FirstOrDefault(Function(button) button.Text = "No"), buttons.FirstOrDefault(Function(button) button.Text = "OK"))
            If answer IsNot Nothing Then answer.PerformClick()
        Next
    End Sub

    ' Signs in place with the test certificate, added for the test to the store the program opens,
    ' its key imported with certmgr as stubs/install-cert.sh does: a second signing finds a file
    ' queued from another folder, and a file that fails stays queued with its folder.
    <Fact>
    Public Sub SignMovesSignedFilesAndKeepsFailedOnesWithTheirFolders()
        Process.Start(New ProcessStartInfo("certmgr", "-importKey -c -p test My """ & SigningTests.Pfx & """") With {.UseShellExecute = False}).WaitForExit()
        Dim certificate As X509Certificate2 = SigningTests.Certificate
        Dim store As New X509Store(StoreLocation.CurrentUser)
        store.Open(OpenFlags.ReadWrite)
        store.Add(certificate)
        Dim index As Integer = store.Certificates.IndexOf(certificate)
        ' A Windows Forms timer ticks on the UI thread, so it keeps answering the dialogs that
        ' CmdSign opens while their modal loops run.
        Dim timer As New Timer With {.Interval = 100}
        AddHandler timer.Tick, Sub() Answer(index)
        timer.Start()
        Try
            Using form As FrmSignOffline = OpenForm()
                Dim other As String = Path.Combine(folder, "sub")
                SigningTests.WritePdf(Path.Combine(folder, "a.pdf"))
                SigningTests.WritePdf(Path.Combine(other, "b.pdf"))
                File.WriteAllText(Path.Combine(other, "c.XLSX"), "not a package")
                Queue(form, folder, "a.pdf")
                Click(form, "CmdSign")
                Assert.Equal({"a.pdf"}, Items(form, "Lstsign"))

                Queue(form, other, "b.pdf")
                Queue(form, other, "c.XLSX")
                Click(form, "CmdSign")
                ' Lstsign shows only this run's signed file, while the failed one stays queued
                ' with its folder.
                Assert.Equal({"b.pdf"}, Items(form, "Lstsign"))
                Assert.Equal({"c.XLSX"}, Items(form, "LstName"))
                Assert.Equal({other}, Items(form, "CboPath"))
            End Using
        Finally
            ' Runs even when an assertion fails, so the timer stops clicking and the test
            ' certificate leaves the store.
            timer.Stop()
            store.Remove(certificate)
        End Try
    End Sub
End Class
