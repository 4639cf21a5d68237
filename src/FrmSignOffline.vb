' Signs a batch of user-chosen files with a certificate picked from the current user's store.
' Button1 and Button2 add and remove entries in two lists that must stay index-aligned: LstName
' holds file names and CboPath holds their folders. CmdSign_Click resolves each entry's input and
' output paths and sends PDF names to SignHashed and names whose extension starts with XLS to
' AddSignature. AddSignature walks the package's relationship graph through AddSignableItems
' before signing. Each signed file moves to Lstsign and is removed from both lists.
Option Strict Off
Option Explicit On

Imports ClassLibrary1.Class1
Imports System.IO
Imports System.IO.Packaging
Imports System.Security.Cryptography
Imports System.Security.Cryptography.Pkcs
Imports System.Security.Cryptography.X509Certificates
Imports Microsoft.VisualBasic.Compatibility

Public Class FrmSignOffline

    ''' <summary>
    ''' Returns True only if the package was opened, signed and closed; any runtime error jumps to
    ''' ErrorHandler and yields False.
    ''' </summary>
    Public Function AddSignature(ByVal PathFileName As String, ByVal certificate As X509Certificate2, ByVal PathOutput As String) As Boolean
        Dim relationshipsToSign As New List(Of PackageRelationshipSelector)
        Dim partsToDigitallySign As New List(Of Uri)
        On Error GoTo ErrorHandler
        ' When the output path differs, the input is copied first, so the signature is written
        ' into the copy and the source file is left untouched.
        If PathOutput <> PathFileName Then
            FileCopy(PathFileName, PathOutput)
        End If

        Dim package As Package = Package.Open(PathOutput, FileMode.Open, FileAccess.ReadWrite)

        ' Only parts reachable from the package's officeDocument relationships are gathered for
        ' signing.
        For Each relationship As PackageRelationship In package.GetRelationshipsByType("http://schemas.openxmlformats.org/officeDocument/2006/relationships/officeDocument")
            AddSignableItems(relationship, partsToDigitallySign, relationshipsToSign)
        Next

        Dim signatureManager As PackageDigitalSignatureManager = New PackageDigitalSignatureManager(package)
        ' Set the signature option and sign
        signatureManager.CertificateOption = CertificateEmbeddingOption.InSignaturePart

        ' Signs every part URI collected by the recursive walk, with the certificate embedded in
        ' the signature part.
        signatureManager.Sign(partsToDigitallySign, certificate)

        package.Close()
        Return True
ErrorHandler:
        ' Close the package if it was opened, so that the file is not left locked.
        If Not package Is Nothing Then package.Close()
        Return False
    End Function

    Private Sub CmdExit_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CmdExit.Click
        End
    End Sub

    Private Sub CmdSign_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CmdSign.Click
        Dim success As Boolean
        Dim certificate As X509Certificate2

        Dim i As Integer
        Dim Count As Integer
        Dim TotalFile As Integer
        Dim OutputFolder As String
        Dim PathOutput As String
        Dim PathFileName As String

        OutputFolder = ""
        PathOutput = ""

        If LstName.Items.Count = 0 Then Exit Sub
        If MsgBox("Bạn có muốn chọn thư mục chứa file đã ký không?", MsgBoxStyle.YesNo, "Thông báo") = MsgBoxResult.Yes Then
            FrmOutput.TxtPath.Text = dirListBox1.Path
            FrmOutput.ShowDialog()
            OutputFolder = FrmOutput.TxtPath.Text
            Label3.Text = "Danh sách file đã ký" & vbCrLf & " ( Đường dẫn lưu file: " & OutputFolder & ")"
        End If
        If Microsoft.VisualBasic.Right(Trim(OutputFolder), 1) = "\" Then
            OutputFolder = Microsoft.VisualBasic.Left(OutputFolder, Len(OutputFolder) - 1)
        Else
            OutputFolder = Trim(OutputFolder)
        End If
        Count = 0
        TotalFile = LstName.Items.Count()

        certificate = GetCertificate()
        If certificate Is Nothing Then
            MsgBox("Hãy chọn chứng thư số để thực hiện ký ", MsgBoxStyle.Information, "Thông báo")
            Exit Sub
        End If
        Lstsign.Items.Clear()
        For i = LstName.Items.Count - 1 To 0 Step -1
            success = False
            ' For example, folder "C:\" gives "C:\a.xlsx", and folder "C:\Docs" gives
            ' "C:\Docs\a.xlsx".
            If Microsoft.VisualBasic.Right(Trim(VB6.GetItemString(CboPath, i)), 1) = "\" Then
                PathFileName = Trim(VB6.GetItemString(CboPath, i)) + Trim(VB6.GetItemString(LstName, i))
            Else
                PathFileName = Trim(VB6.GetItemString(CboPath, i)) + "\" + Trim(VB6.GetItemString(LstName, i))
            End If
            If OutputFolder <> "" Then
                PathOutput = OutputFolder + "\" + Trim(VB6.GetItemString(LstName, i))
            Else
                PathOutput = PathFileName
            End If
            If UCase(Microsoft.VisualBasic.Right(Trim(VB6.GetItemString(LstName, i)), 3)) = "PDF" Then
                success = SignHashed(certificate, PathFileName, PathOutput)
            ElseIf UCase(Microsoft.VisualBasic.Left(Microsoft.VisualBasic.Right(Trim(VB6.GetItemString(LstName, i)), 4), 3)) = "XLS" Then
                success = AddSignature(PathFileName, certificate, PathOutput)
            End If
            If success = True Then
                ' Insert at 0 combined with the backward loop keeps Lstsign in the original list
                ' order.
                Lstsign.Items.Insert(0, Trim(VB6.GetItemString(LstName, i)))
                LstName.Items.RemoveAt(i)
                CboPath.Items.RemoveAt(i)
                Count = Count + 1
            End If
        Next
        MsgBox("Ký thành công : " & Count & " file" & vbCrLf & "Tổng số file : " & TotalFile & " file", MsgBoxStyle.Information, "Thông báo")
    End Sub
    ''' <summary>
    ''' Performs a depth-first walk from one relationship, appending each internal target part's URI
    ''' once and then descending into that part's own relationships.
    ''' </summary>
    Private Sub AddSignableItems(ByVal relationship As PackageRelationship, ByVal partsToSign As List(Of Uri), ByVal relationshipsToSign As List(Of PackageRelationshipSelector))
        ' Add a Signature Origin relationship for this relationship
        Dim selector = New PackageRelationshipSelector(relationship.SourceUri, PackageRelationshipSelectorType.Id, relationship.Id)
        relationshipsToSign.Add(selector)

        ' External targets have no part inside the package, so they are not resolved or signed.
        If relationship.TargetMode = TargetMode.Internal Then
            Dim partToSign As PackagePart = relationship.Package.GetPart(PackUriHelper.ResolvePartUri(relationship.SourceUri, relationship.TargetUri))

            ' The Contains check stops the walk from revisiting a part that several relationships
            ' point to, which also ends recursion on cyclic references.
            If Not partsToSign.Contains(partToSign.Uri) Then
                partsToSign.Add(partToSign.Uri)

                ' Recursively find all the signable parts and relationships 
                For Each partRelationship As PackageRelationship In partToSign.GetRelationships()
                    AddSignableItems(partRelationship, partsToSign, relationshipsToSign)
                Next
            End If
        End If
    End Sub
    ''' <summary>
    ''' Returns the single certificate the user selects in the dialog, or Nothing if the user makes
    ''' no selection.
    ''' </summary>
    Public Shared Function GetCertificate() As X509Certificate2
        Dim store As New X509Store(StoreLocation.CurrentUser)
        store.Open(OpenFlags.ReadOnly)

        ' Display a collection and allow the user to select a signing certificate.
        Dim certificates As X509CertificateCollection = X509Certificate2UI.SelectFromCollection(store.Certificates, "Danh sách chữ ký số.", "Hãy chọn một chữ ký số.", X509SelectionFlag.SingleSelection)
        If certificates.Count > 0 Then
            Return certificates(0)
        End If
        Return Nothing
    End Function

    Private Sub driveListBox1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles driveListBox1.SelectedIndexChanged
        ' Update the contents of the directory path display.
        dirListBox1.Path = Microsoft.VisualBasic.Left(driveListBox1.SelectedItem.ToString, 2)
        fileListBox1.Path = dirListBox1.Path
    End Sub

    Private Sub dirListBox1_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dirListBox1.DoubleClick
        fileListBox1.Path = dirListBox1.Path
    End Sub

    Private Sub dirListBox1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dirListBox1.SelectedIndexChanged
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' Adding to both lists at once keeps each name aligned with its folder's index.
        If fileListBox1.Text <> "" Then
            LstName.Items.Add(fileListBox1.Text)
            CboPath.Items.Add(fileListBox1.Path)
        End If
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        ' SelectedIndex is -1 when nothing is selected, so this runs only for a real selection and
        ' removes the same index from both aligned lists.
        If LstName.SelectedIndex + 1 > 0 Then
            CboPath.Items.RemoveAt(LstName.SelectedIndex)
            LstName.Items.RemoveAt(LstName.SelectedIndex)
        End If
    End Sub
End Class
