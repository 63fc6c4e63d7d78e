''' <summary>
''' Signs the PES file with an enveloped XML-DSig signature, and verifies it. The certificate is
''' looked up in the current user's personal store, through which the USB key is seen.
''' </summary>
Public Module Signature
    Private Const XadesNs As String = "http://uri.etsi.org/01903/v1.3.2#"

    ''' <summary>
    ''' Returns the first certificate with a private key whose subject name holds texte, or
    ''' Nothing when the key is not connected.
    ''' </summary>
    Private Function CertificatConnecte(ByVal texte As String) As X509Certificate2
        Dim store As New X509Store(StoreName.My, StoreLocation.CurrentUser)
        store.Open(OpenFlags.ReadOnly)
        Try
            For Each cert As X509Certificate2 In store.Certificates
                If cert.HasPrivateKey And cert.Subject.Contains(texte) Then Return cert
            Next
        Finally
            store.Close()
        End Try
        Return Nothing
    End Function

    Private Function Ajoute(ByVal parent As XmlElement, ByVal nom As String) As XmlElement
        Return parent.AppendChild(parent.OwnerDocument.CreateElement("xad", nom, XadesNs))
    End Function

    ''' <summary>
    ''' Signs source into target. The signature has the Id startRct.IdSignature, carries the
    ''' certificate, and signs an Object holding the signer's role, city and postal code. Returns
    ''' False when no certificate matches texte.
    ''' </summary>
    Public Function SignXmlFile(ByVal source As String, ByVal target As String, ByVal texte As String) As Boolean
        Dim cert As X509Certificate2 = CertificatConnecte(texte)
        If cert Is Nothing Then Return False
        startRct.Recettes.certificat = cert

        Dim doc As New XmlDocument()
        doc.PreserveWhitespace = True
        doc.Load(source)
        Dim signe As New SignedXml(doc)
        signe.SigningKey = cert.PrivateKey
        signe.Signature.Id = startRct.IdSignature
        Dim document As New Reference("")
        document.AddTransform(New XmlDsigEnvelopedSignatureTransform())
        signe.AddReference(document)

        Dim proprietes As New XmlDocument()
        Dim qualifiantes As XmlElement = proprietes.AppendChild(proprietes.CreateElement("xad", "QualifyingProperties", XadesNs))
        qualifiantes.SetAttribute("Target", "#" & startRct.IdSignature)
        Dim signees As XmlElement = Ajoute(Ajoute(qualifiantes, "SignedProperties"), "SignedSignatureProperties")
        Dim lieu As XmlElement = Ajoute(signees, "SignatureProductionPlace")
        Ajoute(lieu, "City").InnerText = startRct.Ville
        Ajoute(lieu, "PostalCode").InnerText = startRct.CodPost
        Ajoute(Ajoute(Ajoute(signees, "SignerRole"), "ClaimedRoles"), "ClaimedRole").InnerText = startRct.Role
        ' Mono resolves a reference to the Object's own Id only, so the Object itself is signed.
        Dim objet As New System.Security.Cryptography.Xml.DataObject()
        objet.Id = startRct.IdSignature & "-XAdES"
        objet.Data = proprietes.ChildNodes
        signe.AddObject(objet)
        signe.AddReference(New Reference("#" & objet.Id))

        signe.KeyInfo = New KeyInfo()
        signe.KeyInfo.AddClause(New KeyInfoX509Data(cert))
        signe.ComputeSignature()
        doc.DocumentElement.AppendChild(doc.ImportNode(signe.GetXml(), True))
        doc.Save(target)
        Return True
    End Function

    ''' <summary>
    ''' Returns whether the file's signature, with all its references, checks against the
    ''' certificate found for texte. False when there is no signature or no certificate.
    ''' </summary>
    Public Function VerifyXmlFile(ByVal file As String, ByVal texte As String) As Boolean
        Dim cert As X509Certificate2 = CertificatConnecte(texte)
        If cert Is Nothing Then Return False
        Dim doc As New XmlDocument()
        doc.PreserveWhitespace = True
        doc.Load(file)
        Dim signatures As XmlNodeList = doc.GetElementsByTagName("Signature", SignedXml.XmlDsigNamespaceUrl)
        If signatures.Count = 0 Then Return False
        Dim signe As New SignedXml(doc)
        signe.LoadXml(signatures(0))
        Return signe.CheckSignature(cert, True)
    End Function
End Module
