Imports System.IO
Imports System.Reflection
Imports System.Windows.Forms
Imports Microsoft.VisualBasic.Compatibility.VB6
Imports Xunit

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Public Class FormTests
    Private folder As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())

    ' Starts the main form, as the program does, in a folder holding a.pdf and a subfolder with
    ' b.PDF, c.xlsx and d.txt.
    Private Function OpenForm() As FrmSignOffline
        Directory.CreateDirectory(Path.Combine(folder, "sub"))
        For Each name As String In {"a.pdf", "sub/b.PDF", "sub/c.xlsx", "sub/d.txt"}
            File.WriteAllText(Path.Combine(folder, name), "")
        Next
        Environment.CurrentDirectory = folder
        Dim form As New FrmSignOffline
        form.Show()
        Return form
    End Function

    Private Shared Function Items(ByVal form As Form, ByVal name As String) As Object()
        Dim list As IEnumerable = CObj(form.Controls(name)).Items
        Return list.Cast(Of Object)().ToArray()
    End Function

    Private Shared Sub Click(ByVal form As Form, ByVal name As String)
        CType(form.Controls(name), Button).PerformClick()
    End Sub

    <Fact>
    Public Sub QueueAddsSelectedFileAndItsFolder()
        Using form As FrmSignOffline = OpenForm()
            Click(form, "Button1")
            Assert.Empty(Items(form, "LstName"))

            CType(form.Controls("fileListBox1"), FileListBox).SelectedItem = "a.pdf"
            Click(form, "Button1")
            Assert.Equal({"a.pdf"}, Items(form, "LstName"))
            Assert.Equal({folder}, Items(form, "CboPath"))
        End Using
    End Sub

    <Fact>
    Public Sub UnqueueRemovesSelectedRowFromBothLists()
        Using form As FrmSignOffline = OpenForm()
            Dim files As FileListBox = form.Controls("fileListBox1")
            Dim queued As ListBox = form.Controls("LstName")
            files.SelectedItem = "a.pdf"
            Click(form, "Button1")
            files.Path = Path.Combine(folder, "sub")
            files.SelectedItem = "c.xlsx"
            Click(form, "Button1")

            queued.SelectedIndex = -1
            Click(form, "Button2")
            Assert.Equal(2, Items(form, "LstName").Length)
            Assert.Equal(2, Items(form, "CboPath").Length)

            queued.SelectedIndex = 0
            Click(form, "Button2")
            Assert.Equal({"c.xlsx"}, Items(form, "LstName"))
            Assert.Equal({Path.Combine(folder, "sub")}, Items(form, "CboPath"))
        End Using
    End Sub

    <Fact>
    Public Sub DoubleClickedFolderShowsItsPdfAndExcelFiles()
        Using form As FrmSignOffline = OpenForm()
            Dim folders As DirListBox = form.Controls("dirListBox1")
            folders.SelectedItem = Path.Combine(folder, "sub")
            GetType(Control).GetMethod("OnDoubleClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(folders, {EventArgs.Empty})
            Assert.Equal({"b.PDF", "c.xlsx"}, Items(form, "fileListBox1"))
        End Using
    End Sub
End Class
