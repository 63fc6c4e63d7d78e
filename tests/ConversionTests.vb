''' <summary>
''' Runs the built program end to end and checks the PES file it writes. ExempleConverti converts
''' the sample export once and is shared with ConversionTests as a class fixture. It keeps the file
''' path, the parsed root and the list of open files taken when the file appeared.
''' PiecesParticulieres does the same with a hand-written RecetteAl that covers less common piece
''' records. The assertions compare lists from Valeurs, so the expected arrays fix both the order of
''' elements and which optional elements are absent. Each conversion gets fresh work and export
''' folders, so no run sees another run's output.
''' </summary>
Public Class ExempleConverti
    Public ReadOnly Fichier As String
    Public ReadOnly Pes As XElement
    Public ReadOnly Ouverts As String

    Public Sub New()
        Dim travail As String = NouveauDossier()
        Dim export As String = NouveauDossier()
        ' Only the two export files are copied. The documents folder is exemple/ itself, so
        ' attachment archives are read where they are.
        File.Copy(Racine() & "exemple/RecetteAl", export & "RecetteAl")
        File.Copy(Racine() & "exemple/RECETTEPJ", export & "RECETTEPJ")
        ' The output is awaited in the C:/Helios folder inside the work folder, which is the
        ' program's working directory.
        Fichier = Convertit(travail, export, Racine() & "exemple/", travail & "C:/Helios")
        ' The value is copied at once, because the next Convertit call overwrites the shared
        ' FichiersOuverts.
        Ouverts = FichiersOuverts
        Pes = XDocument.Load(Fichier).Root
    End Sub
End Class

Public Class ConversionTests
    Implements IClassFixture(Of ExempleConverti)

    Private ReadOnly converti As ExempleConverti
    Private ReadOnly pieces As XElement()

    Public Sub New(ByVal exemple As ExempleConverti)
        converti = exemple
        ' This gathers the pieces of every bordereau in document order: 101 and 102 from bordereau
        ' 12, then 201 from bordereau 13.
        pieces = exemple.Pes...<Piece>.ToArray()
    End Sub

    <Fact>
    Public Sub ConvertsTheExampleIntoAPesAllerFile()
        Dim pes As XElement = converti.Pes
        ' The file name carries budget 01, bordereau 12 and an eight-digit date with a six-digit
        ' time. The C:/Helios part checks the folder it landed in.
        Assert.Matches("/C:/Helios/RECETTES-COMMUNE-BUDGET01-Bord-12-Du-\d{8}-\d{6}\.xml$", converti.Fichier)
        Assert.Equal("1 place de la Mairie", pes.<Enveloppe>.<Emetteur>.<Adresse>.@V)
        Assert.Equal({"DteStr=2026-12-15", "IdPost=075000", "IdColl=21750001200019", "CodCol=123", "CodBud=01", "LibelleColBud=COMMUNE DE TEST"},
                     Valeurs(pes.<EnTetePES>.Elements()))
        Dim bordereaux As XElement() = pes.<PES_RecetteAller>.<Bordereau>.ToArray()
        Assert.Equal(2, bordereaux.Length)
        Assert.Equal({"Exer=2026", "IdBord=12", "DteBordEm=2026-12-15", "TypBord=01", "NbrPce=2", "MtCumulAnnuel=1230", "MtBordHt=230", "MtBordTVA=30"},
                     Valeurs(bordereaux(0).<BlocBordereau>.Elements()))
        Assert.Equal("13", bordereaux(1).<BlocBordereau>.<IdBord>.@V)

        Assert.Equal({"101", "102", "201"}, pieces.Select(Function(p) p.<BlocPiece>.<IdPce>.@V))
        ' Piece 102 has two lines and the other pieces have one each.
        Assert.Equal({1, 2, 1}, pieces.Select(Function(p) p.<LigneDePiece>.Count()))
        ' An element with children and no V attribute shows as Name=, as PJRef= does here.
        Assert.Equal({"IdPce=101", "TypPce=01", "NatPce=01", "IdRol=1001", "ObjPce=Cantine décembre", "PJRef="},
                     Valeurs(pieces(0).<BlocPiece>.Elements()))
        Assert.Equal({"Support=01", "IdUnique=PJ0001", "NomPJ=facture.pdf"}, Valeurs(pieces(0).<BlocPiece>.<PJRef>.Elements()))

        Dim lignes As XElement() = pieces(1).<LigneDePiece>.ToArray()
        Assert.Equal({"IdLigne=1", "CodProdLoc=7083", "Nature=752", "Fonction=020", "TxTva=20", "Majo=0", "TvaIntraCom=0", "MtHT=150", "MtTVA=30"},
                     Valeurs(lignes(0).<BlocLignePiece>.<InfoLignePiece>.Elements()))
        Assert.Equal({"NatPceOrig=01", "ExerRat=2025", "IdPceOrig=88", "IdLigneOrig=1"}, Valeurs(lignes(0).<BlocLignePiece>.<RattachPiece>.Elements()))
        Assert.Equal({"IdMarche=MARCHE-2026-01", "IdRegie=R01"}, Valeurs(lignes(0).<BlocLignePiece>.<LiensIdent>.Elements()))
        ' The second line's BlocLignePiece holds only InfoLignePiece, so optional blocks are left
        ' out rather than written empty.
        Assert.Equal({"InfoLignePiece="}, Valeurs(lignes(1).<BlocLignePiece>.Elements()))
        Assert.Equal("2", lignes(1).<BlocLignePiece>.<InfoLignePiece>.<IdLigne>.@V)

        ' RefTiers= means the element has no V attribute, while the second line of piece 102
        ' carries CLI002.
        Assert.Equal({"RefTiers=", "CatTiers=01", "NatJur=01", "TypTiers=01", "Civilite=M.", "Nom=DUPONT", "Prenom=Jean"},
                     Valeurs(pieces(0).<LigneDePiece>.<Tiers>.<InfoTiers>.Elements()))
        Assert.Equal({"IdTiers=42750001200011", "NatIdTiers=01", "RefTiers=CLI002", "CatTiers=20", "NatJur=03", "TypTiers=01", "Nom=SARL EXEMPLE", "ComplNom=Service comptable"},
                     Valeurs(lignes(1).<Tiers>.<InfoTiers>.Elements()))
        Assert.Equal({"TypAdr=1", "Adr1=5 avenue du Port", "Adr2=Bâtiment B", "CP=13002", "Ville=MARSEILLE", "CodRes=1"},
                     Valeurs(lignes(0).<Tiers>.<Adresse>.Elements()))

        Dim pj As XElement() = pes.<PES_PJ>.<PJ>.ToArray()
        Assert.Equal("1", pes.<PES_PJ>.<EnTetePES_PJ>.<IdVer>.@V)
        ' Attachments come out in order, and each keeps its own type and description.
        Assert.Equal({"Contenu=", "IdUnique=PJ0001", "NomPJ=facture.pdf", "TypePJ=002", "Description=Facture de cantine"}, Valeurs(pj(0).Elements()))
        Assert.Equal({"Contenu=", "IdUnique=PJ0002", "NomPJ=releve.txt", "TypePJ=006", "Description=Relevé des droits de place"}, Valeurs(pj(1).Elements()))
        Assert.Equal("application/pdf", pj(0).<Contenu>.<Fichier>.@MIMEType)
        Dim archive As Byte() = File.ReadAllBytes(Racine() & "exemple/titre/archives2026/gz/PJ0001facture.pdf.gz")
        ' Contenu holds the .gz archive itself in base64, not its unpacked content.
        Assert.Equal(Convert.ToBase64String(archive), pj(0).<Contenu>.<Fichier>.Value)
        ' Once its file is written, the program no longer holds the export or the attachments list.
        Assert.DoesNotContain("RecetteAl", converti.Ouverts)
        Assert.DoesNotContain("RECETTEPJ", converti.Ouverts)
    End Sub

    <Fact>
    Public Sub UnreadableAttachmentIsReportedAndTheNextOnesAreKept()
        Dim travail As String = NouveauDossier()
        Dim export As String = NouveauDossier()
        File.Copy(Racine() & "exemple/RecetteAl", export & "RecetteAl")
        ' PJ0009 has no archive in the sample folder, so reading it fails, yet the record after it
        ' must still give PJ0002.
        File.WriteAllLines(export & "RECETTEPJ", {"101|12|PJ0009|absente.pdf|Sans archive|absente.pdf|N|",
                                                  "201|13|PJ0002|releve.txt|Relevé des droits de place|releve.txt|N|006"})
        Dim pes As XElement = XDocument.Load(Convertit(travail, export, Racine() & "exemple/", travail & "C:/Helios")).Root
        Assert.Equal({"PJ0002"}, pes.<PES_PJ>.<PJ>.<IdUnique>.Select(Function(e) e.@V))
        ' Distinct is used because Convertit may find the same error window on more than one poll
        ' before it closes.
        Assert.Equal({"Erreur pièce jointe"}, MessagesFermes.Distinct())
    End Sub

    <Fact>
    Public Sub FileCodeThreeBecomesItem03()
        Dim bordereau As XElement = converti.Pes.<PES_RecetteAller>.<Bordereau>(1)
        ' Code 3 in the export is written 03 in the bordereau type, in the type and nature of
        ' piece 201, and in the legal nature of the tiers of piece 102.
        Assert.Equal("03", bordereau.<BlocBordereau>.<TypBord>.@V)
        Assert.Equal({"03", "03"}, {pieces(2).<BlocPiece>.<TypPce>.@V, pieces(2).<BlocPiece>.<NatPce>.@V})
        Assert.Equal("03", pieces(1).<LigneDePiece>.<Tiers>.<InfoTiers>.<NatJur>.@V)
    End Sub

    <Fact>
    Public Sub ZeroVatLeavesOutTheVatElements()
        ' Bordereau 13 has zero VAT, so MtBordTVA is missing. Piece 101's line likewise lacks
        ' TxTva and MtTVA; compare it with the line checked at 266.
        Assert.Empty(converti.Pes.<PES_RecetteAller>.<Bordereau>(1).<BlocBordereau>.<MtBordTVA>)
        Assert.Equal({"IdLigne=1", "CodProdLoc=7066", "Nature=7067", "Fonction=251", "Majo=0", "TvaIntraCom=0", "MtHT=40"},
                     Valeurs(pieces(0).<LigneDePiece>.<BlocLignePiece>.<InfoLignePiece>.Elements()))
    End Sub

    <Fact>
    Public Sub DirectDebitRecordIsOptional()
        Assert.Equal({"NatPrel=01", "PerPrel=02", "DtePrel=2027-01-05", "MtPrel=40"},
                     Valeurs(pieces(0).<LigneDePiece>.<BlocLignePiece>.<InfoPrelevement>.Elements()))
        Assert.Equal("DUPONT", pieces(0).<LigneDePiece>.<Tiers>.<InfoTiers>.<Nom>.@V)
        ' Piece 102 has no direct debit and a single rattachment, but a Tiers on each of its two
        ' lines.
        Assert.Empty(pieces(1)...<InfoPrelevement>)
        Assert.Single(pieces(1)...<RattachPiece>)
        Assert.Equal(2, pieces(1)...<Tiers>.Count())
    End Sub
End Class

Public Class PiecesParticulieres
    Public ReadOnly Pieces As XElement()

    Public Sub New()
        Dim travail As String = NouveauDossier()
        Dim export As String = NouveauDossier()
        ' The line-level records 0006 to 0014 are reused, and a copy follows each piece record
        ' 0005.
        Dim ligne As String() = {"0006|1|7066|7067||||0|0|0|10|0", "0011||||", "0012|||||", "0013||||01|1||NOM|", "0014|1|1 rue A|||75001|PARIS|0||"}
        ' The record for piece 301 has 15 fields: nature 18, edition 02, the invoice number, a 0
        ' contract, a commitment and a service. The record for 302 stops at 10 fields.
        File.WriteAllLines(export & "RecetteAl", {"0001|2|C|B|1|FAUX|||||||Adr", "0002|2026-01-05|075000|123|01|LIB|21750001200019|", "0003|2",
                                                  "0004|2026|1|2026-01-05|1|2|20|0|20",
                                                  "0005|301|1|18|Objet dix-huit|77||||02|F-1|0|ENG-1|SRV|Service"}.
                                                  Concat(ligne).Concat({"0005|302|1|2|Objet court|78||||02"}).Concat(ligne))
        ' No RECETTEPJ is written, and the export folder also serves as the documents folder.
        Pieces = XDocument.Load(Convertit(travail, export, export, travail & "C:/Helios")).Root...<Piece>.ToArray()
    End Sub
End Class

Public Class PieceRecordTests
    Implements IClassFixture(Of PiecesParticulieres)

    Private ReadOnly pieces As XElement()

    Public Sub New(ByVal particulieres As PiecesParticulieres)
        pieces = particulieres.Pieces
    End Sub

    <Fact>
    Public Sub NatureEighteenWithEditionTwoWritesTheInvoiceReferencesButAZeroContract()
        ' The contract field holding 0 produces no element. The output follows its own element
        ' order, so IdRol comes after the service fields even though it comes before them in the
        ' record.
        Assert.Equal({"IdPce=301", "TypPce=01", "NatPce=18", "Edition=02", "NumeroFacture=F-1", "NumeroEngagement=ENG-1", "CodeService=SRV", "NomService=Service", "IdRol=77", "ObjPce=Objet dix-huit"},
                     Valeurs(pieces(0).<BlocPiece>.Elements()))
    End Sub

    <Fact>
    Public Sub PieceRecordOfTenFieldsHasNoInvoiceReferences()
        ' Nature 2 in the record is written 02.
        Assert.Equal({"IdPce=302", "TypPce=01", "NatPce=02", "Edition=02", "IdRol=78", "ObjPce=Objet court"}, Valeurs(pieces(1).<BlocPiece>.Elements()))
        Assert.Equal("NOM", pieces(1).<LigneDePiece>.<Tiers>.<InfoTiers>.<Nom>.@V)
    End Sub
End Class
