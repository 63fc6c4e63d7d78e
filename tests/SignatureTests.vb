''' <summary>
''' A HOME of the tests' own, whose Mono certificate store holds the test certificate made by
''' stubs/make-test-certificate. This process reads its store from there too.
''' </summary>
Public Class CleDeTest
    ''' <summary>
    ''' The tests use their own HOME, so the test certificate stays apart from the account's real
    ''' store.
    ''' </summary>
    Public ReadOnly Home As String = NouveauDossier()

    Public Sub New()
        ' The script is given the subject text Recettes Test, which SignXmlFile later matches as a
        ' substring of the subject.
        Dim info As New ProcessStartInfo("sh", """" & Racine() & "stubs/make-test-certificate"" ""Recettes Test""")
        info.UseShellExecute = False
        info.EnvironmentVariables("HOME") = Home
        info.EnvironmentVariables("XDG_CONFIG_HOME") = Home & ".config"
        ' Waiting here means the store is complete before any test opens it.
        Process.Start(info).WaitForExit()
        Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", Home & ".config")
    End Sub
End Class

Public Class SignatureTests
    Implements IClassFixture(Of CleDeTest)

    Private Const Xades As String = "http://uri.etsi.org/01903/v1.3.2#"
    Private ReadOnly cle As CleDeTest
    Private ReadOnly dossier As String = NouveauDossier()

    Public Sub New(ByVal cleDeTest As CleDeTest)
        cle = cleDeTest
    End Sub

    Private Function Propriete(ByVal document As XmlDocument, ByVal nom As String) As String
        Return document.GetElementsByTagName(nom, Xades)(0).InnerText
    End Function

    <Fact>
    Public Sub SignedConversionLandsVerifiedInTheDestinationFolder()
        ' Mono's File.Move ignores MONO_IOMAP, so this run keeps C:\Helios\ as part of file names.
        Dim export As String = NouveauDossier()
        File.Copy(Racine() & "exemple/signe/RecetteAl", export & "RecetteAl")
        ' IO mapping is turned off and the test HOME is passed, so the child process finds the
        ' certificate. The signed file is awaited in signes/.
        Dim fichier As String = Convertit(dossier, export, export, dossier & "signes/", iomap:=False, home:=cle.Home)
        Assert.Matches("/signes/RECETTES-COMMUNE-BUDGET01-Bord-14-Du-\d{8}-\d{6}\.xml$", fichier)
        Dim document As New XmlDocument()
        document.PreserveWhitespace = True
        document.Load(fichier)
        Dim signe As New SignedXml(document)
        signe.LoadXml(document.GetElementsByTagName("Signature", SignedXml.XmlDsigNamespaceUrl)(0))
        ' Without a certificate argument, CheckSignature uses the KeyInfo carried in the
        ' signature, which SignXmlFile adds.
        Assert.True(signe.CheckSignature())
        ' There are two references: the whole document under the enveloped transform, and the
        ' Object holding the XAdES properties.
        Assert.Equal(2, signe.SignedInfo.References.Count)
        Assert.Equal("ID1", signe.Signature.Id)
        Assert.Equal({"Ordonnateur", "Paris", "75001"}, {Propriete(document, "ClaimedRole"), Propriete(document, "City"), Propriete(document, "PostalCode")})
        Assert.Equal("1", document.SelectSingleNode("//InfoDematerialisee/@V").Value)
    End Sub

    <Fact>
    Public Sub NoMatchingCertificateSignsNothing()
        ' A failed certificate lookup returns before the source is loaded, so no target file is
        ' created.
        File.WriteAllText(dossier & "pes.xml", "<PES_Aller/>")
        Assert.False(Signature.SignXmlFile(dossier & "pes.xml", dossier & "signe.xml", "Personne Inconnue"))
        Assert.False(File.Exists(dossier & "signe.xml"))
    End Sub

    <Fact>
    Public Sub FileAlteredAfterSigningDoesNotVerify()
        ' SignXmlFile stores the certificate on startRct.Recettes, so a window must exist first.
        ' The shared fields it reads are set by hand.
        startRct.Recettes = New PesRecettes()
        startRct.IdSignature = "ID7"
        startRct.Role = "Ordonnateur"
        startRct.Ville = "Lyon"
        startRct.CodPost = "69001"
        File.WriteAllText(dossier & "pes.xml", "<PES_Aller><IdPost V=""075000"" /></PES_Aller>")
        Assert.True(Signature.SignXmlFile(dossier & "pes.xml", dossier & "signe.xml", "Recettes Test"))
        Assert.NotNull(startRct.Recettes.certificat)
        Assert.True(Signature.VerifyXmlFile(dossier & "signe.xml", "Recettes Test"))
        Dim signe As String = File.ReadAllText(dossier & "signe.xml")
        ' One edit changes the signed document and the other changes the signed Object. Each must
        ' fail, which shows that both references are checked.
        For Each modifie As String In {signe.Replace("075000", "075001"), signe.Replace("Lyon", "Nice")}
            File.WriteAllText(dossier & "modifie.xml", modifie)
            Assert.False(Signature.VerifyXmlFile(dossier & "modifie.xml", "Recettes Test"))
        Next
        startRct.Recettes.Dispose()
    End Sub
End Class
