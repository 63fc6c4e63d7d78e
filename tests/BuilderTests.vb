''' <summary>
''' Exercises the PesRecettes builder methods directly on one window, without starting the program:
''' reading attachment archives, building an individual invoice, a third party and an accounting
''' reference. The tests set the shared startRct fields and the M14EXP variable before each call,
''' because the builders take their folder, exercise and export location from there. Each test gets
''' its own window and its own temporary folder. Attachment archives are placed under titre\archives
''' followed by the exercise and gz, named by the id, then the file name, then .gz.
''' </summary>
Public Class BuilderTests
    Implements IDisposable

    ''' <summary>
    ''' xUnit builds a new instance for each test, so every test gets its own window, and Dispose
    ''' releases it.
    ''' </summary>
    Private ReadOnly recettes As New PesRecettes()
    ''' <summary>
    ''' The folder ends with a separator, because paths are joined to it by plain concatenation.
    ''' </summary>
    Private ReadOnly dossier As String = NouveauDossier()

    Public Sub Dispose() Implements IDisposable.Dispose
        recettes.Dispose()
    End Sub

    <Fact>
    Public Sub AttachmentTypeComesFromTheFirstExtensionAndABlankTypeGives002()
        startRct.ChemDoc = dossier
        startRct.Exer = "2026"
        ' Each case shows the MIME type following the extension without regard to case, so
        ' rapport.PDF gives application/pdf. Unknown extensions give application/typ. For a.b.pdf
        ' the first extension is b, so it also gives application/typ.
        For Each cas As String() In {({"rapport.PDF", "application/pdf"}), ({"note.DOCX", "application/msword"}), ({"photo.jpg", "application/jpeg"}),
                                     ({"page.html", "text/html"}), ({"flux.xml", "text/xml"}), ({"paquet.zip", "application/typ"}), ({"a.b.pdf", "application/typ"})}
            ' Every case reuses id X1, and the name is built in the same way as the path ToPJ
            ' reads.
            File.WriteAllBytes(dossier & "titre\archives2026\gz\X1" & cas(0) & ".gz", {1, 2, 3})
            ' The last argument is blank, so each case expects type 002.
            Dim pj As TPES_PJsPJ = recettes.ToPJ("", "X1", cas(0), "D", cas(0), "N", "")
            Assert.Equal(cas(1), pj.Contenu.Fichier.MIMEType)
            Assert.Equal({CByte(1), CByte(2), CByte(3)}, pj.Contenu.Fichier.Value)
            Assert.Equal("002", pj.TypePJ.V)
        Next
        ' A non-blank last argument is kept as the type as it stands, 006 here. The archives
        ' written by the loop are still in the folder.
        Assert.Equal("006", recettes.ToPJ("", "X1", "", "D", "flux.xml", "N", "006").TypePJ.V)
    End Sub

    <Fact>
    Public Sub ArchiveStillBeingWrittenIsReadOnceItStopsGrowing()
        startRct.ChemDoc = dossier
        startRct.Exer = "2026"
        Dim archive As String = dossier & "titre\archives2026\gz\X2note.txt.gz"
        ' A large archive makes its reading last long enough for the writer to add to it meanwhile.
        File.WriteAllBytes(archive, New Byte(10000000) {})
        ' The writer appends byte 2 for half a second with FileShare.ReadWrite, so the file's
        ' length keeps changing while ToPJ opens it.
        Dim ecriture As New Threading.Thread(
            Sub()
                Using flux As New FileStream(archive, FileMode.Append, FileAccess.Write, FileShare.ReadWrite)
                    Dim fin As Date = Date.Now.AddMilliseconds(500)
                    Do While Date.Now < fin
                        flux.WriteByte(2)
                        flux.Flush()
                    Loop
                End Using
            End Sub)
        ecriture.Start()
        ' New Byte(10000000) holds 10000001 bytes, so this waits until about 1000 more are on disk
        ' and the read starts while the writer is still running.
        Do While New FileInfo(archive).Length < 10001000
            Threading.Thread.Sleep(1)
        Loop
        ' The call runs on a task, so a ToPJ that never returns fails after 10 seconds instead of
        ' hanging the test run.
        Dim lecture As Task(Of TPES_PJsPJ) = Task.Run(Function() recettes.ToPJ("", "X2", "note.txt", "D", "note.txt", "N", ""))
        Assert.True(lecture.Wait(10000), "ToPJ still waits for the archive once it stopped growing")
        ' Joining makes the writer close its stream before the test ends.
        ecriture.Join()
    End Sub

    <Fact>
    Public Sub InvoiceKeepsTheLinesOfItsNumberAndBuildsTheDebtor()
        ' The builder runs in this process, so the variable is set here rather than on a child
        ' process.
        Environment.SetEnvironmentVariable("M14EXP", dossier)
        ' The fields are separated by pipes. Only lines whose first field is F1 belong to this
        ' invoice, so the F2 line is dropped. The two F1 lines keep their file order, and the last
        ' field of the third line becomes its comment.
        File.WriteAllLines(dossier & "RECETTEFCINDLG", {"F1|2026-01-01|2026-01-31|P1|N1|Repas|10|4|0|0|40|0|0|40|1|1|",
                                                        "F2|2026-01-01|2026-01-31|P2|N2|Goûter|5|1|0|0|5|0|0|5|1|1|",
                                                        "F1|2026-02-01|2026-02-28|P1|N1|Garderie|3|2|0|0|6|0|0|6|2|2|Février"})
        Dim facture As TFacturePESIndiv = recettes.ToFactureIndiv("F1", "2026-03-01", "2026-03-31", "30 jours", "Tribunal", "0", "", "",
            " 3 rue B ", "", "", "100", "1", "69001", "0", " LYON ", "T1", "", "", "", "20", "0", "2", "Mme", "MARTIN", "", "Sophie",
            "0102030405", "", "BIC", "", "Titulaire", "Repas", "", "", "", "0", "46", "46", "2026", "12", "1", "101", "", "", "", "")
        ' The filter drops the empty slots that the line array may hold.
        Assert.Equal({"Repas", "Garderie"}, facture.LigneFacture.Where(Function(l) l IsNot Nothing).Select(Function(l) l.Libelle.V))
        Assert.Equal("Février", facture.LigneFacture(1).Commentaire.V)
        ' This fixed text is expected even though other condition texts were passed.
        Assert.Equal("Conditions générales", facture.ConditionsGen.V)
        Dim debiteur As TTiersFacture = facture.Debiteur
        Assert.Equal({"3 rue B", "LYON", "69001"}, {debiteur.Adresse.Adr1.V, debiteur.Adresse.Ville.V, debiteur.Adresse.CP.V})
        Assert.Equal({"MARTIN", "Sophie", "Mme"}, {debiteur.InfoTiers.Nom.V, debiteur.InfoTiers.Prenom.V, debiteur.InfoTiers.Civilite.V})
        Assert.Equal(TCatTiersV.Item20, debiteur.InfoTiers.CatTiers.V)
        Assert.Equal(TTypTiersFactureV.Item02, debiteur.InfoTiers.TypTiers.V)
        ' No supplementary info and no bank account are expected, even though a phone number and a
        ' BIC text are among the arguments.
        Assert.Null(debiteur.InfoSupplTiers)
        Assert.Null(debiteur.CpteBancaire)
        Assert.Equal({"2026", "12", "101"}, {facture.RefTitre.Exercice.V, facture.RefTitre.NumBordereau.V, facture.RefTitre.NumTitre.V})
        Assert.Null(facture.TalonOptique2Lignes)
    End Sub

    <Fact>
    Public Sub TiersMapsItsCodesAndTakesTheAccountFromTheBic()
        ' Legal nature 0 maps to Item00 and third-party type 30 to Item30. A BIC alone is enough
        ' to build the account, with IBAN and holder left empty.
        Dim tiers As TTiersFacture = recettes.ToTier("21", "", "SARL X", "", "", "", "", "", "0", "", "30", "1 quai C", "", "", "100", "0", "",
                                                    "", "NANTES", "BICX", "", "", "0102030405", "9h-12h")
        Assert.Equal(TNatJurV.Item00, tiers.InfoTiers.NatJur.V)
        Assert.Equal(TTypTiersFactureV.Item30, tiers.InfoTiers.TypTiers.V)
        Assert.Equal({"BICX", "", ""}, {tiers.CpteBancaire.BIC.V, tiers.CpteBancaire.IBAN.V, tiers.CpteBancaire.TitCpte.V})
        Assert.Equal({"0102030405", "9h-12h"}, {tiers.InfoSupplTiers.NumTel2.V, tiers.InfoSupplTiers.HorairesOuv2.V})
        ' The postal code element is left out instead of being written empty.
        Assert.Null(tiers.Adresse.CP)
        ' Legal nature 11 maps to Item11, with nearly every other argument blank.
        Assert.Equal(TNatJurV.Item11, recettes.ToTier("21", "", "N", "", "", "", "", "", "11", "", "1", "", "", "", "", "0", "", "", "", "", "", "", "", "").InfoTiers.NatJur.V)
    End Sub

    <Fact>
    Public Sub AccountingReferenceTakesTheExerciseShownInTheWindow()
        ' ToRefCompta takes the exercise from the window's control named Exercice, not from
        ' startRct.Exer.
        recettes.Controls("Exercice").Text = "2025"
        Dim reference As TPES_RefCompta = recettes.ToRefCompta("01", "M-12")
        Assert.Equal({"2025", "01", "M-12"}, {reference.Exercice.V, reference.TypeObjet.V, reference.Identifiant.V})
        ' The domain is expected to be 02 whatever arguments are given.
        Assert.Equal(TDomaineV.Item02, reference.Domaine.V)
    End Sub
End Class
