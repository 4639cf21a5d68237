Imports System.IO
Imports System.IO.Packaging
Imports System.Security.Cryptography
Imports System.Security.Cryptography.X509Certificates
Imports System.Security.Cryptography.Xml
Imports System.Xml
Imports ClassLibrary1
Imports iTextSharp.text.pdf
Imports Xunit

Public Class SigningTests
    ''' <summary>
    ''' Shared with FormTests, which imports the same file into the certificate store; the PFX is
    ''' read, with password test, from the Data folder beside the test assembly.
    ''' </summary>
    Friend Shared ReadOnly Pfx As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Data", "test.pfx")
    Friend Shared ReadOnly Certificate As New X509Certificate2(Pfx, "test")
    ''' <summary>
    ''' A fresh temp folder for each test, since xUnit builds a new instance for each one.
    ''' </summary>
    Private folder As String = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())).FullName

    ' Writes a small one-page PDF.
    Friend Shared Sub WritePdf(ByVal name As String)
        Using stream As FileStream = File.Create(name)
            Dim document As New iTextSharp.text.Document
            ' The writer has to be attached before Open; Close then writes out the finished page.
            PdfWriter.GetInstance(document, stream)
            document.Open()
            document.Add(New iTextSharp.text.Paragraph("a"))
            document.Close()
        End Using
    End Sub

    <Fact>
    Public Sub SignHashedWritesSignatureThatVerifies()
        Dim source As String = Path.Combine(folder, "a.pdf")
        WritePdf(source)
        Dim output As String = Path.Combine(folder, "b.pdf")

        Assert.True(Class1.SignHashed(Certificate, source, output))
        ' Reading the output back with iTextSharp checks that the signature SignHashed wrote into
        ' the PDF can be found and verified.
        Dim fields As AcroFields = New PdfReader(output).AcroFields
        ' Single also asserts that the file holds exactly one signature field.
        Dim signature As PdfPkcs7 = fields.VerifySignature(fields.GetSignatureNames().Single())
        ' Verify recomputes the digest over the signed byte ranges and checks it against the
        ' PKCS#7 data.
        Assert.True(signature.Verify())
        ' Checks that the signer is the test certificate, identified by its subject CN.
        Assert.Equal("SignOffline Tests", PdfPkcs7.GetSubjectFields(signature.SigningCertificate).GetField("CN"))
    End Sub

    <Fact>
    Public Sub SignHashedRefusesFileThatIsNotPdf()
        Dim source As String = Path.Combine(folder, "a.pdf")
        File.WriteAllText(source, "not a PDF")
        ' SignHashed catches the parse failure and reports it as False instead of throwing.
        Assert.False(Class1.SignHashed(Certificate, source, Path.Combine(folder, "b.pdf")))
    End Sub

    <Fact>
    Public Sub AddSignatureSignsWorkbookParts()
        Dim source As String = Path.Combine(folder, "a.xlsx")
        ' A minimal workbook package: a workbook part reached from the package relationship and
        ' one worksheet reached from the workbook.
        Using package As Package = Package.Open(source, FileMode.Create)
            Dim workbook As PackagePart = package.CreatePart(New Uri("/xl/workbook.xml", UriKind.Relative), "application/vnd.openxmlformats-officedocument.spreadsheetml.sheet.main+xml")
            package.CreateRelationship(workbook.Uri, TargetMode.Internal, "http://schemas.openxmlformats.org/officeDocument/2006/relationships/officeDocument")
            Dim sheet As PackagePart = package.CreatePart(New Uri("/xl/worksheets/sheet1.xml", UriKind.Relative), "application/vnd.openxmlformats-officedocument.spreadsheetml.worksheet+xml")
            ' The relative target resolves against /xl/workbook.xml, and rId1 must match the r:id
            ' in the workbook XML below.
            workbook.CreateRelationship(New Uri("worksheets/sheet1.xml", UriKind.Relative), TargetMode.Internal, "http://schemas.openxmlformats.org/officeDocument/2006/relationships/worksheet", "rId1")
            Using writer As New StreamWriter(workbook.GetStream())
                writer.Write("<workbook xmlns=""http://schemas.openxmlformats.org/spreadsheetml/2006/main"" xmlns:r=""http://schemas.openxmlformats.org/officeDocument/2006/relationships""><sheets><sheet name=""Sheet1"" sheetId=""1"" r:id=""rId1""/></sheets></workbook>")
            End Using
            Using writer As New StreamWriter(sheet.GetStream())
                writer.Write("<worksheet xmlns=""http://schemas.openxmlformats.org/spreadsheetml/2006/main""><sheetData/></worksheet>")
            End Using
        End Using
        ' Kept to prove that AddSignature leaves the source untouched when it writes to another
        ' file.
        Dim before As Byte() = File.ReadAllBytes(source)
        Dim output As String = Path.Combine(folder, "b.xlsx")

        Assert.True(New FrmSignOffline().AddSignature(source, Certificate, output))
        Assert.Equal(before, File.ReadAllBytes(source))
        Using package As Package = Package.Open(output, FileMode.Open, FileAccess.Read)
            ' Follows the chain a reader of the package would: from the package relationship to
            ' the origin part, then through its relationship to the signature part; ResolvePartUri
            ' turns a target relative to the origin part into a part name.
            Dim origin As PackageRelationship = package.GetRelationshipsByType("http://schemas.openxmlformats.org/package/2006/relationships/digital-signature/origin").Single()
            Dim originPart As PackagePart = package.GetPart(origin.TargetUri)
            Dim signatureUri As Uri = originPart.GetRelationshipsByType("http://schemas.openxmlformats.org/package/2006/relationships/digital-signature/signature").Single().TargetUri
            Dim signaturePart As PackagePart = package.GetPart(PackUriHelper.ResolvePartUri(originPart.Uri, signatureUri))
            Assert.Equal("application/vnd.openxmlformats-package.digital-signature-xmlsignature+xml", signaturePart.ContentType)
            Dim document As New XmlDocument With {.PreserveWhitespace = True}
            document.Load(signaturePart.GetStream())
            Dim signed As New SignedXml(document)
            signed.LoadXml(document.DocumentElement)
            ' True verifies only the signature value against the certificate's key, without
            ' building or checking a certificate chain.
            Assert.True(signed.CheckSignature(Certificate, True))

            Dim digests As New Dictionary(Of String, String)
            ' Matched by local name so the query needs no namespace manager; each reference URI is
            ' the part name followed by ?ContentType=, which the split removes.
            For Each reference As XmlElement In document.SelectNodes("//*[local-name()='Manifest']/*")
                digests.Add(reference.GetAttribute("URI").Split("?"c)(0), reference("DigestValue", SignedXml.XmlDsigNamespaceUrl).InnerText)
            Next
            ' Exactly the two parts, in name order, were signed.
            Assert.Equal({"/xl/workbook.xml", "/xl/worksheets/sheet1.xml"}, digests.Keys.OrderBy(Function(name) name))
            For Each name As String In digests.Keys
                ' Recomputing SHA-1 over each part's stored bytes must give the digest recorded in
                ' the manifest.
                Using part As Stream = package.GetPart(New Uri(name, UriKind.Relative)).GetStream(FileMode.Open, FileAccess.Read), sha As SHA1 = SHA1.Create()
                    Assert.Equal(Convert.ToBase64String(sha.ComputeHash(part)), digests(name))
                End Using
            Next
        End Using
    End Sub

    <Fact>
    Public Sub AddSignatureRefusesFileThatIsNotPackage()
        Dim source As String = Path.Combine(folder, "a.xlsx")
        File.WriteAllText(source, "not a package")
        ' A text file cannot be opened as a package, so AddSignature must return False.
        Assert.False(New FrmSignOffline().AddSignature(source, Certificate, Path.Combine(folder, "b.xlsx")))
    End Sub
End Class
