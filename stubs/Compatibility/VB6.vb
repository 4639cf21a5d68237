' Stand-in for the VB6 compatibility library (Microsoft.VisualBasic.Compatibility.VB6), which is
' not to be had here: the drive, folder and file list boxes and GetItemString, as the program uses them.
Imports System.IO
Imports System.Windows.Forms

Public Module Support
    Public Function GetItemString(ByVal list As ListBox, ByVal index As Integer) As String
        Return list.GetItemText(list.Items(index))
    End Function

    Public Function GetItemString(ByVal list As ComboBox, ByVal index As Integer) As String
        Return list.GetItemText(list.Items(index))
    End Function
End Module

' Lists the machine's drives, each as its root without the trailing separator ("c:", or "/").
Public Class DriveListBox
    Inherits ComboBox

    Public Sub New()
        For Each drive As String In Environment.GetLogicalDrives()
            Dim root As String = Path.GetPathRoot(drive).TrimEnd("\"c).ToLower()
            If Not Items.Contains(root) Then Items.Add(root)
        Next
        SelectedItem = Path.GetPathRoot(Environment.CurrentDirectory).TrimEnd("\"c).ToLower()
    End Sub
End Class

' Lists the folders above Path and the folders inside it; double-clicking one opens it.
Public Class DirListBox
    Inherits ListBox

    Private _path As String

    Public Sub New()
        Path = Environment.CurrentDirectory
    End Sub

    Public Property Path() As String
        Get
            Return _path
        End Get
        Set(ByVal value As String)
            _path = IO.Path.GetFullPath(value)
            Items.Clear()
            Dim above As New List(Of String)
            Dim folder As DirectoryInfo = New DirectoryInfo(_path)
            Do While folder IsNot Nothing
                above.Insert(0, folder.FullName)
                folder = folder.Parent
            Loop
            Items.AddRange(above.ToArray())
            Dim inside As String() = Directory.GetDirectories(_path)
            Array.Sort(inside, StringComparer.OrdinalIgnoreCase)
            Items.AddRange(inside)
        End Set
    End Property

    Protected Overrides Sub OnDoubleClick(ByVal e As EventArgs)
        If SelectedIndex >= 0 Then Path = CStr(SelectedItem)
        MyBase.OnDoubleClick(e)
    End Sub
End Class

' Lists the names of the files in Path that match one of Pattern's ';'-separated patterns.
Public Class FileListBox
    Inherits ListBox

    Private _path As String = Environment.CurrentDirectory
    Private _pattern As String = "*.*"

    Public Property Path() As String
        Get
            Return _path
        End Get
        Set(ByVal value As String)
            _path = value
            Refill()
        End Set
    End Property

    Public Property Pattern() As String
        Get
            Return _pattern
        End Get
        Set(ByVal value As String)
            _pattern = value
            Refill()
        End Set
    End Property

    Private Sub Refill()
        Items.Clear()
        Dim names As New List(Of String)
        Dim patterns As String() = _pattern.ToLower().Split(";"c)
        For Each file As String In Directory.GetFiles(_path)
            Dim name As String = IO.Path.GetFileName(file)
            For Each one As String In patterns
                If name.ToLower() Like one.Trim() Then
                    names.Add(name)
                    Exit For
                End If
            Next
        Next
        names.Sort(StringComparer.OrdinalIgnoreCase)
        Items.AddRange(names.ToArray())
    End Sub
End Class
