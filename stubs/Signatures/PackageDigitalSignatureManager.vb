' Stand-in for the package digital signature classes of WindowsBase, which the System.IO.Packaging
' NuGet package leaves out and Mono does not implement: it signs package parts with an XML signature
' stored in the package as ECMA-376 Part 2 describes.
Imports System.Security.Cryptography
Imports System.Security.Cryptography.X509Certificates
Imports System.Security.Cryptography.Xml
Imports System.Xml

Namespace System.IO.Packaging
    Public Enum CertificateEmbeddingOption
        InSignaturePart = 1
    End Enum

    ''' <summary>
    ''' Empty here, whereas the PackageDigitalSignature that WindowsBase returns from Sign exposes
    ''' the signer certificate, the signed parts and the signing time.
    ''' </summary>
    Public Class PackageDigitalSignature
    End Class

    Public Class PackageDigitalSignatureManager
        Private Const SignatureNamespace As String = "http://schemas.openxmlformats.org/package/2006/digital-signature"
        Private Const RelationshipType As String = "http://schemas.openxmlformats.org/package/2006/relationships/digital-signature/"
        Private ReadOnly _package As Package

        Public Sub New(ByVal package As Package)
            _package = package
        End Sub

        ''' <summary>
        ''' Left at 0, which matches no member here, so no certificate is embedded unless
        ''' InSignaturePart is set; in WindowsBase 0 is InCertificatePart, which stores the
        ''' certificate in a part of its own.
        ''' </summary>
        Public Property CertificateOption As CertificateEmbeddingOption

        Public Function Sign(ByVal parts As IEnumerable(Of Uri), ByVal certificate As X509Certificate) As PackageDigitalSignature
            Dim document As New XmlDocument With {.PreserveWhitespace = True}
            Dim packageObject As XmlElement = document.CreateElement("Object", SignedXml.XmlDsigNamespaceUrl)
            Dim manifest As XmlElement = Append(packageObject, "Manifest")
            For Each partUri As Uri In parts
                Dim part As PackagePart = _package.GetPart(partUri)
                Dim reference As XmlElement = Append(manifest, "Reference")
                reference.SetAttribute("URI", part.Uri.OriginalString & "?ContentType=" & part.ContentType)
                Append(reference, "DigestMethod").SetAttribute("Algorithm", SignedXml.XmlDsigSHA1Url)
                Using stream As Stream = part.GetStream(FileMode.Open, FileAccess.Read), sha As SHA1 = SHA1.Create()
                    Append(reference, "DigestValue").InnerText = Convert.ToBase64String(sha.ComputeHash(stream))
                End Using
            Next
            Dim signatureProperty As XmlElement = Append(Append(packageObject, "SignatureProperties"), "SignatureProperty")
            signatureProperty.SetAttribute("Id", "idSignatureTime")
            signatureProperty.SetAttribute("Target", "#idPackageSignature")
            Dim time As XmlNode = signatureProperty.AppendChild(document.CreateElement("mdssi", "SignatureTime", SignatureNamespace))
            time.AppendChild(document.CreateElement("mdssi", "Format", SignatureNamespace)).InnerText = "YYYY-MM-DDThh:mm:ssTZD"
            time.AppendChild(document.CreateElement("mdssi", "Value", SignatureNamespace)).InnerText = DateTime.UtcNow.ToString("yyyy-MM-ddTHH:mm:ssZ")

            Dim signer As New SignedXml(document)
            signer.SigningKey = CType(certificate, X509Certificate2).PrivateKey
            signer.Signature.Id = "idPackageSignature"
            signer.AddObject(New DataObject With {.Id = "idPackageObject", .Data = packageObject.ChildNodes})
            signer.AddReference(New Reference("#idPackageObject") With {.Type = "http://www.w3.org/2000/09/xmldsig#Object"})
            If CertificateOption = CertificateEmbeddingOption.InSignaturePart Then
                signer.KeyInfo.AddClause(New KeyInfoX509Data(certificate))
            End If
            signer.ComputeSignature()
            document.AppendChild(document.ImportNode(signer.GetXml(), True))

            ' The origin part, reached from the package's relationships, leads to each signature part.
            Dim originUri As New Uri("/_xmlsignatures/origin.sigs", UriKind.Relative)
            Dim origin As PackagePart
            If _package.PartExists(originUri) Then
                origin = _package.GetPart(originUri)
            Else
                origin = _package.CreatePart(originUri, "application/vnd.openxmlformats-package.digital-signature-origin")
                _package.CreateRelationship(originUri, TargetMode.Internal, RelationshipType & "origin")
            End If
            Dim signatureUri As New Uri("/_xmlsignatures/sig" & Guid.NewGuid().ToString("N") & ".xml", UriKind.Relative)
            Dim signaturePart As PackagePart = _package.CreatePart(signatureUri, "application/vnd.openxmlformats-package.digital-signature-xmlsignature+xml")
            origin.CreateRelationship(signatureUri, TargetMode.Internal, RelationshipType & "signature")
            Using stream As Stream = signaturePart.GetStream(FileMode.Create)
                document.Save(stream)
            End Using
            Return New PackageDigitalSignature
        End Function

        Private Shared Function Append(ByVal parent As XmlElement, ByVal name As String) As XmlElement
            Return CType(parent.AppendChild(parent.OwnerDocument.CreateElement(name, SignedXml.XmlDsigNamespaceUrl)), XmlElement)
        End Function
    End Class
End Namespace
