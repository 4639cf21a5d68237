Imports System.IO
Imports System.Security.Cryptography.Pkcs
Imports System.Security.Cryptography.X509Certificates
Imports iTextSharp.text.pdf

Public Class Class1
    ' Room reserved in the PDF for the detached PKCS#7 signature.
    Private Const ContentsSize As Integer = 16384

    ' Signs the PDF at source with the certificate's private key and writes it to output, which may be
    ' source itself. Returns False when the file cannot be signed.
    Public Shared Function SignHashed(ByVal certificate As X509Certificate2, ByVal source As String, ByVal output As String) As Boolean
        Try
            Dim reader As New PdfReader(File.ReadAllBytes(source))
            ' Written to output only once signed, so that a failure leaves a file signed in place as it was;
            ' appended, so that signatures the file already holds stay valid.
            Using stream As New MemoryStream
                Dim stamper As PdfStamper = PdfStamper.CreateSignature(reader, stream, Chr(0), Nothing, True)
                Dim appearance As PdfSignatureAppearance = stamper.SignatureAppearance
                Dim chain As Org.BouncyCastle.X509.X509Certificate() = {New Org.BouncyCastle.X509.X509CertificateParser().ReadCertificate(certificate.RawData)}
                appearance.SetCrypto(Nothing, chain, Nothing, Nothing)
                Dim dictionary As New PdfSignature(PdfName.AdobePpklite, PdfName.AdbePkcs7Detached)
                dictionary.Date = New PdfDate(appearance.SignDate)
                appearance.CryptoDictionary = dictionary
                Dim exclusions As New System.util.NullValueDictionary(Of PdfName, Integer)
                exclusions(PdfName.Contents) = ContentsSize * 2 + 2
                appearance.PreClose(exclusions)

                Dim signed As New MemoryStream
                Dim range As Stream = appearance.RangeStream
                Dim buffer(8191) As Byte
                Dim count As Integer = range.Read(buffer, 0, buffer.Length)
                Do While count > 0
                    signed.Write(buffer, 0, count)
                    count = range.Read(buffer, 0, buffer.Length)
                Loop
                Dim cms As New SignedCms(New ContentInfo(signed.ToArray()), True)
                cms.ComputeSignature(New CmsSigner(certificate))
                Dim contents(ContentsSize - 1) As Byte
                Dim pkcs7 As Byte() = cms.Encode()
                Array.Copy(pkcs7, contents, pkcs7.Length)
                Dim update As New PdfDictionary
                update.Put(PdfName.Contents, New PdfString(contents).SetHexWriting(True))
                appearance.Close(update)
                File.WriteAllBytes(output, stream.ToArray())
            End Using
            Return True
        Catch
            Return False
        End Try
    End Function
End Class
