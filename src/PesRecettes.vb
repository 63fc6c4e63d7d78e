' Builds a receipts document of type PES_Aller from pipe-delimited export files in the folder
' named by the M14EXP environment variable, then writes it as XML to a fixed output folder. When
' the header asks for it, the XML is also signed, checked and moved to the accounting post folder.
' The form's Load handler runs the whole job synchronously on the UI thread. Trfrecette reads
' RecetteAl one record at a time through LectRecette and passes each record's fields to the To...
' builder functions, each of which returns one newly allocated node of the document tree. A second
' pass over RECETTEPJ adds attachments through ToPJ, which finds its archives under a folder built
' from startRct.ChemDoc and startRct.Exer, so the batch loop must set Exer before that pass. The
' Budget, Exercice, NoBorde and Contenu labels show progress, and ToRefCompta also reads
' Exercice.Text.
Option Strict Off
Option Explicit On


Imports System.IO
Imports System.Security.Cryptography
Public Class PesRecettes
    Public certificat As X509Certificates.X509Certificate2

    ''' <summary>
    ''' Designer constructor: InitializeComponent must run before any control or label on the form
    ''' is used.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'Cet appel est requis par le Concepteur Windows Form
        InitializeComponent()

    End Sub

    ''' <summary>
    ''' Shows startRct.Recettes, then repaints and pumps messages so both forms are drawn before
    ''' Trfrecette blocks the UI thread. The whole conversion runs inside this event, and the
    ''' Recettes form is closed afterwards, whether Trfrecette finished or returned early through
    ''' one of its Exit Sub paths.
    ''' </summary>
    Private Sub PesRecettes_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        startRct.Recettes.Show()
        Me.Refresh()
        Application.DoEvents()
        Trfrecette()
        Application.DoEvents()
        startRct.Recettes.Close()
    End Sub
    ''' <summary>
    ''' Reads RecetteAl as a stream of records whose first four characters give their type. The
    ''' order is 0001 file header, 0002 PES header, 0003 receipt header, then each 0004 batch with
    ''' its 0005 pieces. Each piece is followed by 0006 lines, and a line can carry 0008, 0011,
    ''' 0012, 0013 and 0014 records. Element 0 of each split record is the type code, so data fields
    ''' start at index 1. Each loop stops as soon as the look-ahead line has another type, so the
    ''' file must follow this nesting exactly.
    ''' </summary>
    Private Sub Trfrecette()
        Dim Titre As String
        Dim Bordereau As Integer
        Dim Piece As Integer
        Dim PjAnnexe As Integer
        Dim NatPce As String
        Dim Tas() As String
        Dim Recette As PES_Aller = New PES_Aller()
        Dim Nofic As Integer
        Dim SujetCertificat As String
        Dim Dematerialisee As String
        Dim DossierPosteComptable As String
        Dim DossierExport As String
        Dim SigneXML As Boolean

        Dim NomFichier As String
        Dim FichierNonSigne As String

        ' DossierExport is used as a plain prefix for RecetteAl, RECETTEPJ and, in ToFactureIndiv,
        ' RECETTEFCINDLG, so the variable must end with a path separator.
        DossierExport = Environment.GetEnvironmentVariable("M14EXP")

        ' FreeFile returns an unused VB file number. The same variable is refilled for RECETTEPJ
        ' once this file has been closed.
        Nofic = FreeFile()
        Try
            ' If the open fails, a message is shown and the run stops before any document or file
            ' is produced.
            FileOpen(Nofic, DossierExport + "RecetteAl", OpenMode.Input)
        Catch
            MessageBox.Show("Erreur ouverture Fichier RECETTEAL")
            Exit Sub
        End Try
        ' A blank first line, including an empty file, closes the file and ends the run silently
        ' without output.
        Titre = LectRecette("0001", Nofic)
        If Trim(Titre) = "" Then
            FileClose(Nofic)
            Exit Sub
        End If
        ' Header fields: 1 version, 2 and 3 name parts, 4 batch number for the file name, 5
        ' dematerialisation flag, 6 accounting post folder, 7 to 10 values kept on startRct, 11
        ' certificate subject, 12 sender address.
        Tas = Split(Titre, "|")
        Dematerialisee = Trim(Tas(5))
        DossierPosteComptable = Trim(Tas(6))
        ' Role, postcode, city and signature ID are stored on startRct, which is shared outside
        ' this form. The ID gets a literal prefix, so a field 10 of 42 gives ID42.
        startRct.Role = Trim(Tas(7))
        startRct.CodPost = Trim(Tas(8))
        startRct.Ville = Trim(Tas(9))
        startRct.IdSignature = "ID" & Trim(Tas(10))
        ' Field 11 is passed to the signing and verification calls. A blank value disables signing
        ' even when Dematerialisee is "VRAI".
        SujetCertificat = Trim(Tas(11))
        ' Date.Now is turned into text by implicit conversion, so the Mid and Left offsets below
        ' assume the dd/MM/yyyy HH:mm:ss layout of the current culture.
        Dim datjourems As Date = Date.Now
        ' With that layout, the slices give "-yyyyMMdd-HHmmss": characters 7 to 10 are the year, 4
        ' and 5 the month, 1 and 2 the day, and the time has its colons removed. The same suffix
        ' ends both the internal file name and the output file name.
        Dim datjourFiche As String = "-" & Mid(datjourems, 7, 4) & Mid(datjourems, 4, 2) & Strings.Left(datjourems, 2) & "-" & Replace(Mid(datjourems, 12, 8), ":", "")
        Recette.Enveloppe = New TEnveloppe
        Recette.Enveloppe.Parametres = New TParametres()
        Recette.Enveloppe.Parametres.Version = New Base_Num2()
        Recette.Enveloppe.Parametres.TypFic = New Base_Texte32()
        Recette.Enveloppe.Parametres.NomFic = New Base_Texte100()
        ' The version is copied untrimmed here, while the file name below uses trimmed header
        ' fields.
        Recette.Enveloppe.Parametres.Version.V = Tas(1)
        Recette.Enveloppe.Parametres.TypFic.V = "RECETTES"
        ' For header fields 1 = "2" and 2 = "123", NomFic becomes "RECETTES2123" followed by the
        ' date suffix, with no separator between the parts.
        Recette.Enveloppe.Parametres.NomFic.V = "RECETTES" & Trim(Tas(1)) + Trim(Tas(2)) + datjourFiche
        Recette.Enveloppe.Emetteur = New TCarteVisite()
        Recette.Enveloppe.Emetteur.Sigle = New Base_Texte32()
        Recette.Enveloppe.Emetteur.Adresse = New Base_Texte38()
        ' The sender sigle is a fixed constant. Only the sender address comes from the file.
        Recette.Enveloppe.Emetteur.Sigle.V = "XYZ - Editeur Logiciel"
        ' Index 12 is the highest header field read, so a header line with fewer than 13 fields
        ' throws here.
        Recette.Enveloppe.Emetteur.Adresse.V = Tas(12)
        ''Début Fic Doc
        NomFichier = "RECETTES-" & Trim(Tas(2)) + "-" + Trim(Tas(3)) + "-Bord-" + Trim(Tas(4)) + "-Du" + datjourFiche
        ' Record 0002 fields: 1 structure date, 2 accounting post, 3 collectivity code, 4 budget
        ' code, 5 label, 6 collectivity id, 7 optional legal finance number.
        Titre = LectRecette("0002", Nofic)
        If Trim(Titre) = "" Then
            FileClose(Nofic)
            Exit Sub
        End If
        Tas = Split(Titre, "|")
        ' The budget code is shown on the form before being copied into CodBud below.
        Budget.Text = Tas(4)
        Me.Refresh()
        Recette.EnTetePES = New TEnTetePES()
        Recette.EnTetePES.IdPost = New Base_Texte7()
        Recette.EnTetePES.IdColl = New Base_Num14()
        Recette.EnTetePES.CodCol = New Base_Alphanum3()
        Recette.EnTetePES.CodBud = New Base_Alphanum2()
        Recette.EnTetePES.LibelleColBud = New Base_Texte38()
        ' The date goes in as written in the file, since ToBase_Date does no parsing.
        Recette.EnTetePES.DteStr = ToBase_Date(Tas(1))
        Recette.EnTetePES.IdPost.V = Tas(2)
        Recette.EnTetePES.IdColl.V = Tas(6)
        ' FinJur is created only for a non-blank field 7, so it is absent from the output when the
        ' file leaves it empty.
        If Trim(Tas(7)) <> "" Then
            Recette.EnTetePES.FinJur = New Base_Num20()
            Recette.EnTetePES.FinJur.V = Tas(7)
        End If
        Recette.EnTetePES.CodCol.V = Tas(3)
        Recette.EnTetePES.CodBud.V = Tas(4)
        Recette.EnTetePES.LibelleColBud.V = Tas(5)
        ''Entete Bordereau
        Titre = LectRecette("0003", Nofic)
        If Trim(Titre) = "" Then
            FileClose(Nofic)
            Exit Sub
        End If
        Tas = Split(Titre, "|")
        Recette.PES_RecetteAller = New TPES_RecetteAller()
        Recette.PES_RecetteAller.EnTeteRecette = New TPES_RecetteAllerEnTeteRecette()
        Recette.PES_RecetteAller.EnTeteRecette.IdVer = New Base_Num2()
        Recette.PES_RecetteAller.EnTeteRecette.IdVer.V = Tas(1)
        ' The flag must equal "VRAI" exactly, with case respected and spaces trimmed. Any other
        ' value leaves InfoDematerialisee out and, further down, also skips signing.
        If Dematerialisee = "VRAI" Then
            Recette.PES_RecetteAller.EnTeteRecette.InfoDematerialisee = New Base_Booleen()
            Recette.PES_RecetteAller.EnTeteRecette.InfoDematerialisee.V = 1
        End If
        ' Bordereau is both the batch count and the next array index. The first 0004 record is
        ' read here, and after that each inner loop leaves its unconsumed look-ahead line in Titre
        ' for this loop to test.
        Bordereau = 0
        Titre = LectRecette("0004", Nofic)
        If Trim(Titre) = "" Then
            FileClose(Nofic)
            Exit Sub
        End If
        While True
            ''                  Entete Bordereau
            If Not Strings.Left(Titre, 4) = "0004" Then
                Exit While
            End If
            Tas = Split(Titre, "|")
            ' After the loop, the Exercice label and startRct.Exer hold the last batch's exercise.
            ' ToPJ builds its archive folder from startRct.Exer, and ToRefCompta reads the label.
            Exercice.Text = Tas(1)
            startRct.Exer = Tas(1)
            NoBorde.Text = Tas(2)
            Me.Refresh()
            ' Index 0 starts a new one-element array, and every later index grows the array by one
            ' while keeping earlier entries. Pieces, attachment references, lines and attachments
            ' all use the same pattern.
            If Bordereau = 0 Then
                ReDim Recette.PES_RecetteAller.Bordereau(0)
            Else : ReDim Preserve Recette.PES_RecetteAller.Bordereau(Bordereau)
            End If
            ' The batch type code is lowered by one before Enum.Parse, so code 1 gives underlying
            ' value 0 and code 3 gives 2. Str adds a leading space, which Enum.Parse ignores. A
            ' non-numeric field 4 throws in CInt. Fields 5 to 8 carry piece count, amount before
            ' tax, tax amount and annual cumulative amount.
            Recette.PES_RecetteAller.Bordereau(Bordereau) = ToBordereau(Tas(1),
                                                                        Tas(2),
                                                                        Tas(3),
                                                                        CType([Enum].Parse(GetType(TTypBordV), Str(CInt(Tas(4)) - 1)), TTypBordV),
                                                                        Tas(5),
                                                                        Tas(6),
                                                                        Tas(7),
                                                                        Tas(8))

            ' Piece restarts at 0 for each batch, and the batch's first 0005 record becomes the
            ' look-ahead.
            Piece = 0
            Titre = LectRecette("0005", Nofic)
            While True
                ' Any record other than 0005 ends this batch's pieces and returns control to the
                ' batch test with that same record.
                If Not Strings.Left(Titre, 4) = "0005" Then
                    Exit While
                End If
                ' Piece fields: 1 piece id, 2 piece type code, 3 nature code, 4 object, 5 role id,
                ' 6 to 8 attachment reference, 9 edition, 10 to 14 invoice, contract, commitment,
                ' service code and service name.
                Tas = Split(Titre, "|")
                If Piece = 0 Then
                    ReDim Recette.PES_RecetteAller.Bordereau(Bordereau).Piece(0)
                Else : ReDim Preserve Recette.PES_RecetteAller.Bordereau(Bordereau).Piece(Piece)
                End If

                Recette.PES_RecetteAller.Bordereau(Bordereau).Piece(Piece) = New TPiece()
                NatPce = Tas(3)
                ' Nature 18 is set directly to Item18. Every other nature code goes through the
                ' same minus-one Enum.Parse conversion used for types.
                If Trim(NatPce) = "18" Then
                    ' Field 5 is passed as the role id and field 4 as the object, which is the
                    ' order ToBlocPiece expects. This branch reads up to field 14, so a nature-18
                    ' record needs all 15 fields.
                    Recette.PES_RecetteAller.Bordereau(Bordereau).Piece(Piece).BlocPiece = ToBlocPiece(Tas(1),
                           CType([Enum].Parse(GetType(TTypPceV), Str(CInt(Tas(2)) - 1)), TTypPceV),
                           TNatPceV.Item18,
                            Tas(5),
                                                                                                                        Tas(4),
                                                                                                                        Tas(9),
                                                                                                                        Tas(10),
                                                                                                                        Tas(11),
                                                                                                                        Tas(12),
                                                                                                                        Tas(13),
                                                                                                                        Tas(14))

                Else
                    ' UBound below 10 means at most ten fields, indexes 0 to 9. The optional
                    ' fields 10 to 14 are then passed empty, but field 9, the edition, must still
                    ' be present.
                    If UBound(Tas) < 10 Then

                        Recette.PES_RecetteAller.Bordereau(Bordereau).Piece(Piece).BlocPiece = ToBlocPiece(Tas(1),
                                                                                                     CType(System.Enum.Parse(GetType(TTypPceV), Str(CInt(Tas(2)) - 1)), TTypPceV),
                                                                                                     CType([Enum].Parse(GetType(TNatPceV), (Str(CInt(NatPce) - 1))), TNatPceV),
                                                                                                     Tas(5),
                                                                                                                        Tas(4), Tas(9), "", "", "", "", "")
                    Else
                        ' Any record with eleven or more fields takes this branch and reads index
                        ' 14, so it must carry all 15 fields.
                        Recette.PES_RecetteAller.Bordereau(Bordereau).Piece(Piece).BlocPiece = ToBlocPiece(Tas(1),
                                                                                                    CType(System.Enum.Parse(GetType(TTypPceV), Str(CInt(Tas(2)) - 1)), TTypPceV),
                                                                                                    CType([Enum].Parse(GetType(TNatPceV), (Str(CInt(NatPce) - 1))), TNatPceV),
                                                                                                    Tas(5),
                                                                                                                                                            Tas(4),
                                                                                                                                                            Tas(9),
                                                                                                                                                            Tas(10),
                                                                                                                                                            Tas(11),
                                                                                                                                                            Tas(12),
                                                                                                                                                            Tas(13),
                                                                                                                                                            Tas(14))
                    End If

                End If
                ' This loop consumes the current 0005 record and every 0005 record directly after
                ' it, all for the same piece. Each one with a non-blank field 6 adds a PJRef from
                ' fields 6 to 8, and the piece fields of those extra records are not read.
                PjAnnexe = 0
                Do While Strings.Left(Titre, 4) = "0005"
                    If Trim(Tas(6)) <> "" Then
                        If PjAnnexe = 0 Then
                            ReDim Recette.PES_RecetteAller.Bordereau(Bordereau).Piece(Piece).BlocPiece.PJRef(0)
                        Else : ReDim Preserve Recette.PES_RecetteAller.Bordereau(Bordereau).Piece(Piece).BlocPiece.PJRef(PjAnnexe)
                        End If

                        Recette.PES_RecetteAller.Bordereau(Bordereau).Piece(Piece).BlocPiece.PJRef(PjAnnexe) = ToRefPj(Tas(6), Tas(7), Tas(8))
                    End If
                    ' Whatever type the next line has, it becomes the look-ahead that the tests
                    ' after this loop examine.
                    Titre = LectRecette("0006", Nofic)
                    Tas = Split(Titre, "|")
                    PjAnnexe = PjAnnexe + 1
                Loop
                ' PjAnnexe is reused from here on as the index of the piece's lines.
                PjAnnexe = 0
                ' A piece followed by anything other than 0006 ends the whole piece loop for this
                ' batch, and the look-ahead goes on to the batch test.
                If Strings.Left(Titre, 4) <> "0006" Then
                    Exit While
                End If
                If Trim(Titre) = "" Then
                    Exit While
                End If

                ' Each pass builds one line of the current piece from a 0006 record, then reads
                ' the optional 0008 and the required 0011, 0012, 0013 and 0014 records that follow
                ' it.
                Do
                    Tas = Split(Titre, "|")
                    If PjAnnexe = 0 Then
                        ReDim Recette.PES_RecetteAller.Bordereau(Bordereau).Piece(Piece).LigneDePiece(0)
                    Else : ReDim Preserve Recette.PES_RecetteAller.Bordereau(Bordereau).Piece(Piece).LigneDePiece(PjAnnexe)
                    End If
                    Recette.PES_RecetteAller.Bordereau(Bordereau).Piece(Piece).LigneDePiece(PjAnnexe) = New TLigneDePiece()
                    Recette.PES_RecetteAller.Bordereau(Bordereau).Piece(Piece).LigneDePiece(PjAnnexe).BlocLignePiece = New TBlocLignePiece()
                    ' Line ids are PjAnnexe + 1, so a piece's lines are numbered 1, 2, 3 in file
                    ' order. Fields 2 to 11 give product code, nature, function, operation,
                    ' analytic account, tax rate, increase flag, intra-community flag, amount
                    ' before tax and tax amount.
                    Recette.PES_RecetteAller.Bordereau(Bordereau).Piece(Piece).LigneDePiece(PjAnnexe).BlocLignePiece.InfoLignePiece =
                        ToInfoLignePce(PjAnnexe + 1, Tas(2), Tas(3), Tas(4), Tas(5), Tas(6), Tas(7), Tas(8), Tas(9), Tas(10), Tas(11))

                    ' A 0008 record is optional. When it is present, its fields 2 to 5 give the
                    ' direct-debit details and the next line is read so that 0011 can be tested.
                    Titre = LectRecette("0008", Nofic)
                    If Strings.Left(Titre, 4) = "0008" Then
                        Tas = Split(Titre, "|")
                        Recette.PES_RecetteAller.Bordereau(Bordereau).Piece(Piece).LigneDePiece(PjAnnexe).BlocLignePiece.Item =
                            ToInfoPrelevement(Tas(2), Tas(3), Tas(4), Tas(5))
                        Titre = LectRecette("0011", Nofic)
                    End If
                    ' After each line, 0011 must follow. Any other record, including a new 0005 or
                    ' 0004, jumps to SuiteRecette, which counts the piece as done, and the piece
                    ' loop then tests that same record.
                    If Not Strings.Left(Titre, 4) = "0011" Then
                        GoTo SuiteRecette
                    End If
                    Tas = Split(Titre, "|")
                    ' A link to an original piece is made only when field 2, its exercise, is
                    ' non-blank. Field 1 must then be numeric, since CInt is applied to it, and
                    ' fields 3 and 4 give the original piece and line ids.
                    If Not Trim(Tas(2)) = "" Then
                        Dim NatPceOrig As New TNatPceOrig
                        ' Codes 1 to 3 map to Item01 to Item03. Any other value leaves NatPceOrig at
                        ' its default.
                        If CInt(Tas(1)) = 1 Then
                            NatPceOrig.V = TNatPceOrigV.Item01
                        End If
                        If CInt(Tas(1)) = 2 Then
                            NatPceOrig.V = TNatPceOrigV.Item02
                        End If
                        If CInt(Tas(1)) = 3 Then
                            NatPceOrig.V = TNatPceOrigV.Item03
                        End If
                        Recette.PES_RecetteAller.Bordereau(Bordereau).Piece(Piece).LigneDePiece(PjAnnexe).BlocLignePiece.RattachPiece =
                            ToRattachPiece(NatPceOrig.V,
                            Tas(2), Tas(3), Tas(4))
                    End If
                    ' Record 0012 is required in the same way as 0011. Without it, the line keeps
                    ' no tiers and the piece ends.
                    Titre = LectRecette("0012", Nofic)
                    If Not Strings.Left(Titre, 4) = "0012" Then
                        GoTo SuiteRecette
                    End If
                    Tas = Split(Titre, "|")
                    ' The identifier node is built when any of fields 1 to 5 is non-blank.
                    ' ToLiensIdent then writes only the non-blank identifiers among fields 1 to 4.
                    If Not Trim(Tas(1)) = "" Or Not Trim(Tas(2)) = "" Or Not Trim(Tas(3)) = "" Or Not Trim(Tas(4)) = "" Or Not Trim(Tas(5)) = "" Then
                        Recette.PES_RecetteAller.Bordereau(Bordereau).Piece(Piece).LigneDePiece(PjAnnexe).BlocLignePiece.LiensIdent =
                            ToLiensIdent(Tas(1), Tas(2),
                            Tas(3), Tas(4))
                    End If
                    ' Each line gets exactly one tiers entry, allocated before the 0013 record is
                    ' read.
                    Recette.PES_RecetteAller.Bordereau(Bordereau).Piece(Piece).LigneDePiece(PjAnnexe).Tiers = New TTiers(0 To 0) {}
                    Recette.PES_RecetteAller.Bordereau(Bordereau).Piece(Piece).LigneDePiece(PjAnnexe).Tiers(0) = New TTiers()
                    ' Only blankness is checked here, not the type code, so any non-blank line in
                    ' this position is parsed as a tiers record.
                    Titre = LectRecette("0013", Nofic)
                    If Trim(Titre) = "" Then
                        GoTo SuiteRecette
                    End If
                    Tas = Split(Titre, "|")
                    ' Tiers fields: 1 id, 2 id nature, 3 reference, 4 category, 5 legal nature, 6
                    ' civility, 7 name, 8 name complement.
                    Dim NatIdTiers As New TNatIdTiers
                    ' The id nature is set only when field 2 is non-blank and the category is not
                    ' 1. Codes 2 to 5 map to Item01 to Item04, so field 2 = "3" with category 20
                    ' gives Item02. Other combinations keep the default value.
                    If Not Trim(Tas(2)) = "" Then
                        If CInt(Tas(4)) <> 1 Then
                            If CInt(Tas(2)) = 2 Then
                                NatIdTiers.V = TNatIdTiersV.Item01
                            End If
                            If CInt(Tas(2)) = 3 Then
                                NatIdTiers.V = TNatIdTiersV.Item02
                            End If

                            If CInt(Tas(2)) = 4 Then
                                NatIdTiers.V = TNatIdTiersV.Item03
                            End If

                            If CInt(Tas(2)) = 5 Then
                                NatIdTiers.V = TNatIdTiersV.Item04
                            End If

                        End If
                    End If
                    ' Category codes map to the member with the same number, so 20 gives Item20.
                    ' Codes outside the list leave CatTiers at its default, and that default
                    ' is written. Field 4 must be numeric, since CInt throws on blank or text.
                    Dim CatTiers As New TCatTiers
                    If CInt(Tas(4)) = 1 Then
                        CatTiers.V = TCatTiersV.Item01
                    End If

                    If CInt(Tas(4)) = 20 Then
                        CatTiers.V = TCatTiersV.Item20
                    End If

                    If CInt(Tas(4)) = 21 Then
                        CatTiers.V = TCatTiersV.Item21
                    End If

                    If CInt(Tas(4)) = 22 Then
                        CatTiers.V = TCatTiersV.Item22
                    End If

                    If CInt(Tas(4)) = 23 Then
                        CatTiers.V = TCatTiersV.Item23
                    End If

                    If CInt(Tas(4)) = 24 Then
                        CatTiers.V = TCatTiersV.Item24
                    End If

                    If CInt(Tas(4)) = 25 Then
                        CatTiers.V = TCatTiersV.Item25
                    End If

                    If CInt(Tas(4)) = 26 Then
                        CatTiers.V = TCatTiersV.Item26
                    End If

                    If CInt(Tas(4)) = 27 Then
                        CatTiers.V = TCatTiersV.Item27
                    End If

                    If CInt(Tas(4)) = 28 Then
                        CatTiers.V = TCatTiersV.Item28
                    End If
                    If CInt(Tas(4)) = 29 Then
                        CatTiers.V = TCatTiersV.Item29
                    End If
                    If CInt(Tas(4)) = 50 Then
                        CatTiers.V = TCatTiersV.Item50
                    End If

                    If CInt(Tas(4)) = 60 Then
                        CatTiers.V = TCatTiersV.Item60
                    End If

                    If CInt(Tas(4)) = 61 Then
                        CatTiers.V = TCatTiersV.Item61
                    End If

                    If CInt(Tas(4)) = 62 Then
                        CatTiers.V = TCatTiersV.Item62
                    End If
                    If CInt(Tas(4)) = 63 Then
                        CatTiers.V = TCatTiersV.Item63
                    End If
                    If CInt(Tas(4)) = 64 Then
                        CatTiers.V = TCatTiersV.Item64
                    End If
                    If CInt(Tas(4)) = 65 Then
                        CatTiers.V = TCatTiersV.Item65
                    End If
                    If CInt(Tas(4)) = 70 Then
                        CatTiers.V = TCatTiersV.Item70
                    End If
                    If CInt(Tas(4)) = 71 Then
                        CatTiers.V = TCatTiersV.Item71
                    End If
                    If CInt(Tas(4)) = 72 Then
                        CatTiers.V = TCatTiersV.Item72
                    End If
                    If CInt(Tas(4)) = 73 Then
                        CatTiers.V = TCatTiersV.Item73
                    End If
                    If CInt(Tas(4)) = 74 Then
                        CatTiers.V = TCatTiersV.Item74
                    End If

                    ' The legal nature code in field 5 is lowered by one before Enum.Parse, as for
                    ' piece and batch types, so code 1 gives underlying value 0.
                    Recette.PES_RecetteAller.Bordereau(Bordereau).Piece(Piece).LigneDePiece(PjAnnexe).Tiers(0).InfoTiers =
                        ToInfoTiers(Tas(1),
                                    NatIdTiers.V,
                                    Tas(3),
                                    CatTiers.V,
                                    CType([Enum].Parse(GetType(TNatJurV), Str(CInt(Tas(5)) - 1)), TNatJurV),
                                    Tas(6),
                                    Tas(7),
                                    Tas(8))
                    ' Like 0013, the address record is only checked for blankness.
                    Titre = LectRecette("0014", Nofic)
                    If Trim(Titre) = "" Then
                        GoTo SuiteRecette
                    End If
                    ' Address fields: 1 type, 2 to 4 lines, 5 postcode, 6 city, 7 residence flag,
                    ' 8 address date, 9 country code.
                    Tas = Split(Titre, "|")
                    Recette.PES_RecetteAller.Bordereau(Bordereau).Piece(Piece).LigneDePiece(PjAnnexe).Tiers(0).Adresse = ToAdresse(
                        CType([Enum].Parse(GetType(TAdresseTypAdrV), Tas(1)), TAdresseTypAdrV),
                        Tas(2),
                        Tas(3),
                        Tas(4),
                        Tas(5),
                        Tas(6),
                        Tas(7),
                        Tas(8),
                        Tas(9))
                    ' Another 0006 starts the next line of the same piece. Anything else resets
                    ' the line index and ends this piece through SuiteRecette, with the record
                    ' left as the look-ahead.
                    Titre = LectRecette("0006", Nofic)
                    If Not Strings.Left(Titre, 4) = "0006" Then
                        PjAnnexe = 0
                        GoTo SuiteRecette
                    End If
                    PjAnnexe = PjAnnexe + 1
                Loop
' Every path out of a piece's lines lands here. The piece is counted and the piece loop then
' checks whether the look-ahead is another 0005.
SuiteRecette:
                Piece = Piece + 1
            End While
            ' The batch is counted, and the outer loop tests the same look-ahead for another 0004.
            Bordereau = Bordereau + 1
        End While
        FileClose(Nofic)

        ' RECETTEPJ reuses both the file-number variable and Bordereau, which now serves as the
        ' attachment index.
        Nofic = FreeFile()
        Bordereau = 0
        ' A missing RECETTEPJ file, or any other failure in this block, is swallowed and the
        ' document is saved with the attachments built so far. An attachment that cannot be read
        ' is reported and left out, and the next lines are still read.
        Try
            FileOpen(Nofic, DossierExport + "RECETTEPJ", OpenMode.Input)
            Try
                ' A read failure, such as end of file on an empty file, becomes a blank line. In
                ' that case no PES_PJ node is created and the document is saved without one.
                Titre = LineInput(Nofic)
            Catch
                Titre = ""
            End Try
            Contenu.Text = Titre
            Me.Refresh()
            Application.DoEvents()
            If Not Trim(Titre) = "" Then
                Recette.PES_PJ = New TPES_PJs()
                Recette.PES_PJ.EnTetePES_PJ = New TPES_PJsEnTetePES_PJ()
                Recette.PES_PJ.EnTetePES_PJ.IdVer = New Base_Num2()
                ' The attachment block version is fixed at 1, not read from any file.
                Recette.PES_PJ.EnTetePES_PJ.IdVer.V = "1"
                ' Reading stops at the first blank line or at end of file, which LineInput failing
                ' turns into a blank.
                While Trim(Titre) <> ""
                    If Bordereau = 0 Then
                        ReDim Recette.PES_PJ.PJ(0)
                    Else : ReDim Preserve Recette.PES_PJ.PJ(Bordereau)
                    End If
                    Tas = Split(Titre, "|")
                    ' Attachment fields: 0 content, 2 unique id, 3 name, 4 description, 5 archive
                    ' file name, 6 transfer flag, 7 type. Only lines whose field 6 is exactly "N"
                    ' are converted. A failure in ToPJ, such as a missing archive, is reported per
                    ' attachment and the next line is still read.
                    If Tas(6) = "N" Then
                        Try
                            Recette.PES_PJ.PJ(Bordereau) = ToPJ(Tas(0), Tas(2), Tas(3), Tas(4), Tas(5), Tas(6), Tas(7))
                        Catch ex As Exception
                            MessageBox.Show("Erreur sur la pièce jointe " & Tas(2) & " :" & vbCrLf & ex.Message, "Erreur pièce jointe", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        End Try
                    End If
                    Try
                        Titre = LineInput(Nofic)
                    Catch
                        Titre = ""
                    End Try
                    Contenu.Text = Titre
                    Me.Refresh()
                    ' Each attachment line adds a one-second pause after it is shown, so 30 lines
                    ' take at least 30 seconds.
                    System.Threading.Thread.Sleep(1000)
                    Application.DoEvents()
                    Bordereau = Bordereau + 1
                End While
            End If
        Catch
        Finally
            FileClose(Nofic)
        End Try

        ' The tree is written under the fixed output folder using NomFichier. FichierNonSigne
        ' points to that same path for the signing step.
        ModUtile.SerializeObjectUtf8AndReplace("C:\Helios\" & NomFichier & ".xml", Recette)
        FichierNonSigne = "C:\Helios\" & NomFichier & ".xml"
        ' Signing needs both the exact "VRAI" flag and a non-blank certificate subject. Otherwise
        ' the unsigned XML stays where it was written.
        If Dematerialisee = "VRAI" And Not Trim(SujetCertificat) = "" Then
            Try
                Contenu.Text = "SIGNATURE DU DOCUMENT"
                Me.Refresh()
                Application.DoEvents()
                ' SignXmlFile reads the unsigned file and writes a copy whose name carries the
                ' Signe prefix. Its Boolean result decides between verification and the error
                ' message.
                SigneXML = Signature.SignXmlFile(FichierNonSigne, "C:\Helios\Signe" & NomFichier & ".xml", SujetCertificat)

                If SigneXML = True Then
                    Contenu.Text = "VERIFICATION DE LA SIGNATURE"
                    Me.Show()
                    Me.Activate()
                    Me.Refresh()
                    System.Threading.Thread.Sleep(1000)
                    Application.DoEvents()

                    ' The signed copy is checked against the same certificate subject before it is
                    ' moved anywhere.
                    SigneXML = Signature.VerifyXmlFile("C:\Helios\Signe" & NomFichier & ".xml", SujetCertificat)
                    If SigneXML = True Then
                        Contenu.Text = "DOCUMENT SIGNE VALIDE"
                        Me.Show()
                        Me.Activate()
                        Me.Refresh()
                        System.Threading.Thread.Sleep(1000)
                        Application.DoEvents()
                        ' DossierPosteComptable is used as a plain prefix, so it must end with a path
                        ' separator. File.Move throws if the target already exists, and only
                        ' CryptographicException is caught around this block.
                        System.IO.File.Move("C:\Helios\Signe" & NomFichier & ".xml", DossierPosteComptable & NomFichier & ".xml")
                        Me.Refresh()
                        System.Threading.Thread.Sleep(1000)
                        Application.DoEvents()
                        ' The message gives the target path without the .xml extension that the
                        ' moved file carries.
                        MessageBox.Show("Le fichier est mémorisé sur :" & vbCrLf & DossierPosteComptable & NomFichier, _
                        "Hélios", MessageBoxButtons.OK, _
                        MessageBoxIcon.Information)
                    Else
                        ' When verification fails, the signed copy is deleted here, and the
                        ' unsigned file is deleted just below.
                        MessageBox.Show("Erreur lors de la verification de la signature du document XML ", _
                        "Erreur signature", MessageBoxButtons.OK, _
                        MessageBoxIcon.Error)
                        System.IO.File.Delete("C:\Helios\Signe" & NomFichier & ".xml")
                    End If
                Else
                    ' On this branch no signed copy is expected to exist, so only the unsigned
                    ' file is removed below.
                    MessageBox.Show("Erreur lors de la signature du document XML ou la clé n'est pas connectée", _
                    "Erreur signature", MessageBoxButtons.OK, _
                    MessageBoxIcon.Error)
                End If
            Catch ex As System.Security.Cryptography.CryptographicException
                ' The signing call itself can raise CryptographicException. It is reported, and
                ' the unsigned file is still removed below.
                MessageBox.Show("Erreur lors de la signature du document XML :" & vbCrLf & ex.Message, _
                "Erreur signature", MessageBoxButtons.OK, _
                MessageBoxIcon.Error)
            End Try
            ' Inside the signing branch the unsigned file is always deleted, so a failed signature
            ' or verification leaves no XML output and the run must be repeated. Deletion errors
            ' are ignored.
            Try
                System.IO.File.Delete("C:\Helios\" & NomFichier & ".xml")
            Catch
            End Try
        Else
            ' Without signing, the unsigned XML stays in the fixed output folder. The message
            ' shows the name without its extension.
            MessageBox.Show("Le fichier est mémorisé sur :" & vbCrLf & "c:\helios\" & NomFichier, "Hélios", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If



    End Sub
    ''' <summary>
    ''' Wraps the date text unchanged. No parsing or reformatting takes place, so the file must
    ''' already use the format the document needs.
    ''' </summary>
    Public Function ToBase_Date(ByVal aDate As String) As Base_Date
        ToBase_Date = New Base_Date
        ToBase_Date.V = aDate
    End Function

    ''' <summary>
    ''' Builds one batch node. All mandatory sub-elements are allocated first, and the values are
    ''' then copied as text.
    ''' </summary>
    Public Function ToBordereau(ByVal BExer As String, _
                                    ByVal BIdBord As String, _
                                    ByVal BDteBordEm As String, _
                                    ByVal BTypBord As TTypBordV, _
                                    ByVal BNbrPce As String, _
                                    ByVal BMtBordHT As String, _
                                    ByVal BMtBordTVA As String, _
                                    ByVal BMtCumulAnnuel As String) As TBordereau

        ToBordereau = New TBordereau
        ToBordereau.BlocBordereau = New TBlocBordereau()
        ToBordereau.BlocBordereau.Exer = New Base_Annee()
        ToBordereau.BlocBordereau.IdBord = New Base_Num7()
        ToBordereau.BlocBordereau.TypBord = New TTypBord()
        ToBordereau.BlocBordereau.NbrPce = New Base_Num5()
        ToBordereau.BlocBordereau.MtCumulAnnuel = New Base_Montant()
        ToBordereau.BlocBordereau.MtBordHt = New Base_Montant()

        ToBordereau.BlocBordereau.Exer.V = BExer
        ToBordereau.BlocBordereau.IdBord.V = BIdBord
        ToBordereau.BlocBordereau.DteBordEm = ToBase_Date(BDteBordEm)
        ToBordereau.BlocBordereau.TypBord.V = BTypBord
        ToBordereau.BlocBordereau.NbrPce.V = BNbrPce
        ToBordereau.BlocBordereau.MtCumulAnnuel.V = BMtCumulAnnuel
        ToBordereau.BlocBordereau.MtBordHt.V = BMtBordHT
        ' The tax amount is compared as a number, so a value equal to zero leaves MtBordTVA out.
        ' Blank text cannot be converted for this comparison and throws.
        If Not BMtBordTVA = 0 Then
            ToBordereau.BlocBordereau.MtBordTVA = New Base_Montant()
            ToBordereau.BlocBordereau.MtBordTVA.V = BMtBordTVA
        End If
    End Function

    ''' <summary>
    ''' Builds a piece block. Piece id, type, nature and object are always written, with the id
    ''' trimmed. The invoice-related optional fields are written only when the edition is "02", so
    ''' with edition "01" an invoice number in the file is dropped.
    ''' </summary>
    Public Function ToBlocPiece(ByVal IIdPce As String, _
                                    ByVal ITypPce As TTypPceV, _
                                    ByVal INatPce As TNatPceV, _
                                    ByVal IidRol As String, _
                                    ByVal Iobj As String, _
                                    ByVal Iedition As String, _
                                    ByVal INumFAC As String, _
                                    ByVal INumMAR As String, _
                                    ByVal INumENG As String, _
                                    ByVal ICodSer As String, _
                                    ByVal INomSer As String) As TBlocPiece

        ToBlocPiece = New TBlocPiece()
        ToBlocPiece.IdPce = New Base_Num13()
        ToBlocPiece.TypPce = New TTypPce()
        ToBlocPiece.NatPce = New TNatPce()
        ToBlocPiece.IdPce.V = Trim(IIdPce)
        ToBlocPiece.TypPce.V = ITypPce
        ToBlocPiece.NatPce.V = INatPce
        If Iedition = "02" Then
            ToBlocPiece.Edition = New TTypEdition()
            ToBlocPiece.Edition.V = TTypEditionV.Item02
            If Not INumFAC = "" Then
                ToBlocPiece.NumeroFacture = New Base_Texte20()
                ToBlocPiece.NumeroFacture.V = INumFAC
            End If
            ' A contract number of "0" is treated as absent, the same as an empty one.
            If Not INumMAR = "" And Not INumMAR = "0" Then
                ToBlocPiece.NumeroMarche = New Base_Texte50()
                ToBlocPiece.NumeroMarche.V = INumMAR
            End If
            If Not INumENG = "" Then
                ToBlocPiece.NumeroEngagement = New Base_Texte50()
                ToBlocPiece.NumeroEngagement.V = INumENG
            End If
            If Not ICodSer = "" Then
                ToBlocPiece.CodeService = New Base_Texte100()
                ToBlocPiece.CodeService.V = ICodSer
            End If
            If Not INomSer = "" Then
                ToBlocPiece.NomService = New Base_Texte100()
                ToBlocPiece.NomService.V = INomSer
            End If
        End If
        ' The role id is optional, and whitespace alone counts as absent.
        If Not Trim(IidRol) = "" Then
            ToBlocPiece.IdRol = New Base_Num7()
            ToBlocPiece.IdRol.V = IidRol
        End If
        ToBlocPiece.ObjPce = New Base_Texte160()
        ToBlocPiece.ObjPce.V = Iobj
    End Function
    ''' <summary>
    ''' Builds one attachment reference from the piece record. Support codes "01" to "03" map to
    ''' Item01 to Item03, and any other code keeps the default value. The name is written only when
    ''' non-blank.
    ''' </summary>
    Public Function ToRefPj(ByVal ISupport As String, _
                                ByVal IIDUnique As String, _
                                ByVal INomPJ As String) As TPJReference
        ToRefPj = New TPJReference
        ToRefPj.Support = New TPJReferenceSupport()
        ToRefPj.IdUnique = New Base_Alphanum50()
        If ISupport = "01" Then
            ToRefPj.Support.V = TPJReferenceSupportV.Item01
        End If
        If ISupport = "02" Then
            ToRefPj.Support.V = TPJReferenceSupportV.Item02
        End If
        If ISupport = "03" Then
            ToRefPj.Support.V = TPJReferenceSupportV.Item03
        End If
        ToRefPj.IdUnique.V = IIDUnique
        If Not Trim(INomPJ) = "" Then
            ToRefPj.NomPJ = New Base_Texte100()
            ToRefPj.NomPJ.V = INomPJ
        End If

    End Function

    ''' <summary>
    ''' Builds a line's information block. Id, product code, nature, increase flag, intra-community
    ''' flag and amount before tax are always written. Function and operation are written only when
    ''' non-blank. The analytic account argument is taken but not written.
    ''' </summary>
    Public Function ToInfoLignePce(ByVal LIdLigne As String, _
                                        ByVal LCodProdLoc As String, _
                                        ByVal LNature As String, _
                                        ByVal LFonction As String, _
                                        ByVal LOperation As String, _
                                        ByVal LCptAna As String, _
                                        ByVal LTxTva As String, _
                                        ByVal LMajo As Boolean, _
                                        ByVal LTVAIntraCom As Boolean, _
                                        ByVal LMtHt As String, _
                                        ByVal LMtTVA As String) As TInfoLignePiece

        ToInfoLignePce = New TInfoLignePiece()
        ToInfoLignePce.IdLigne = New Base_Num6()
        ToInfoLignePce.CodProdLoc = New Base_Alphanum4()
        ToInfoLignePce.Nature = New Base_Num12()
        ToInfoLignePce.IdLigne.V = LIdLigne
        ToInfoLignePce.CodProdLoc.V = LCodProdLoc
        ToInfoLignePce.Nature.V = LNature
        If Not Trim(LFonction) = "" Then
            ToInfoLignePce.Fonction = New Base_Num10()
            ToInfoLignePce.Fonction.V = LFonction
        End If
        If Not Trim(LOperation) = "" Then
            ToInfoLignePce.Operation = New Base_Num10()
            ToInfoLignePce.Operation.V = LOperation
        End If
        ' Tax rate and tax amount are compared as numbers, so values equal to zero leave them out.
        ' Blank text cannot be converted and throws.
        If Not LTxTva = 0 Then
            ToInfoLignePce.TxTva = New Base_Taux()
            ToInfoLignePce.TxTva.V = LTxTva
        End If
        ToInfoLignePce.Majo = New Base_Booleen()
        ' The text arguments from the file are converted to Boolean on entry. CInt(True) is -1, so
        ' the negation stores 1 for True and 0 for False.
        ToInfoLignePce.Majo.V = -CInt(LMajo)
        ToInfoLignePce.TvaIntraCom = New Base_Booleen()
        ToInfoLignePce.TvaIntraCom.V = -CInt(LTVAIntraCom)
        ToInfoLignePce.MtHT = New Base_Montant()
        ToInfoLignePce.MtHT.V = LMtHt
        If Not LMtTVA = 0 Then
            ToInfoLignePce.MtTVA = New Base_Montant()
            ToInfoLignePce.MtTVA.V = LMtTVA
        End If
    End Function
    ''' <summary>
    ''' Builds the direct-debit block from record 0008. Nature codes "01" and "02" and period codes
    ''' "01" to "06" map to the matching Item members, and any other text keeps the default value.
    ''' The date is copied as text and the amount is mandatory.
    ''' </summary>
    Public Function ToInfoPrelevement(ByVal LNatPrel As String, _
                                          ByVal LPerPrel As String, _
                                          ByVal LDtePrel As String, _
                                          ByVal TMtPrel As String) As TInfoPrelevement
        ToInfoPrelevement = New TInfoPrelevement()
        ToInfoPrelevement.NatPrel = New TNatPrel()
        ToInfoPrelevement.PerPrel = New TPerPrel()
        ToInfoPrelevement.MtPrel = New Base_MontantPositifStrict()
        If LNatPrel = "01" Then
            ToInfoPrelevement.NatPrel.V = TNatPrelV.Item01
        End If
        If LNatPrel = "02" Then
            ToInfoPrelevement.NatPrel.V = TNatPrelV.Item02
        End If
        If LPerPrel = "01" Then
            ToInfoPrelevement.PerPrel.V = TPerPrelV.Item01
        End If
        If LPerPrel = "02" Then
            ToInfoPrelevement.PerPrel.V = TPerPrelV.Item02
        End If
        If LPerPrel = "03" Then
            ToInfoPrelevement.PerPrel.V = TPerPrelV.Item03
        End If
        If LPerPrel = "04" Then
            ToInfoPrelevement.PerPrel.V = TPerPrelV.Item04
        End If
        If LPerPrel = "05" Then
            ToInfoPrelevement.PerPrel.V = TPerPrelV.Item05
        End If
        If LPerPrel = "06" Then
            ToInfoPrelevement.PerPrel.V = TPerPrelV.Item06
        End If
        ToInfoPrelevement.DtePrel = ToBase_Date(LDtePrel)
        ToInfoPrelevement.MtPrel.V = TMtPrel
    End Function
    ''' <summary>
    ''' Builds the link to an original piece. All four parts are always written, so the caller
    ''' allows this only when the exercise is non-blank.
    ''' </summary>
    Public Function ToRattachPiece(ByVal RNatPceOrig As TNatPceOrigV, ByVal RPExerRat As String, _
                                       ByVal RPIdPceOrig As String, ByVal RPIdLigneOrig As String) As TRattachPiece
        ToRattachPiece = New TRattachPiece()
        ToRattachPiece.NatPceOrig = New TNatPceOrig
        ToRattachPiece.ExerRat = New Base_Annee
        ToRattachPiece.IdPceOrig = New Base_Num13()
        ToRattachPiece.IdLigneOrig = New Base_Num6()
        ToRattachPiece.NatPceOrig.V = RNatPceOrig
        ToRattachPiece.ExerRat.V = RPExerRat
        ToRattachPiece.IdPceOrig.V = RPIdPceOrig
        ToRattachPiece.IdLigneOrig.V = RPIdLigneOrig
    End Function
    ''' <summary>
    ''' Builds the identifier links. Only non-blank identifiers are written, so an all-blank call
    ''' returns an empty node.
    ''' </summary>
    Public Function ToLiensIdent(ByVal LidMarche As String, ByVal LIdEmpruntOrdo As String, _
                                     ByVal LIdActif As String, ByVal LIdRegie As String) As TLiensIdent

        ToLiensIdent = New TLiensIdent()
        If Not Trim(LidMarche) = "" Then
            ToLiensIdent.IdMarche = New Base_Texte30()
            ToLiensIdent.IdMarche.V = LidMarche
        End If
        If Not Trim(LIdEmpruntOrdo) = "" Then
            ToLiensIdent.IdEmpruntOrdo = New Base_Texte24()
            ToLiensIdent.IdEmpruntOrdo.V = LIdEmpruntOrdo
        End If
        If Not Trim(LIdActif) = "" Then
            ToLiensIdent.IdActif = New Base_Texte25()
            ToLiensIdent.IdActif.V = LIdActif
        End If
        If Not Trim(LIdRegie) = "" Then
            ToLiensIdent.IdRegie = New Base_Texte10()
            ToLiensIdent.IdRegie.V = LIdRegie
        End If
    End Function

    ''' <summary>
    ''' Builds the tiers information for a receipt line. Reference, category, legal nature, name and
    ''' type are always written, and the type is fixed at Item01.
    ''' </summary>
    Public Function ToInfoTiers(ByVal IIdTiers As String, _
                                      ByVal INatIdTiers As TNatIdTiersV, _
                                      ByVal IRefTiers As String, _
                                      ByVal ICatTiers As TCatTiersV, _
                                      ByVal INatJur As TNatJurV, _
                                      ByVal ICivilité As String, _
                                      ByVal INom As String, _
                                      ByVal IComplNom As String) As TInfoTiersRecette


        ToInfoTiers = New TInfoTiersRecette()
        ' The id and its id nature are written together, and only when the id is non-blank. The id
        ' is cut to 15 characters, so an 18-character id keeps its first 15.
        If Not Trim(IIdTiers) = "" Then
            ToInfoTiers.IdTiers = New Base_Texte15()
            ToInfoTiers.IdTiers.V = Strings.Left(IIdTiers, 15)
            ToInfoTiers.NatIdTiers = New TNatIdTiers()
            ToInfoTiers.NatIdTiers.V = INatIdTiers
        End If
        ToInfoTiers.RefTiers = New Base_Texte30()
        ToInfoTiers.RefTiers.V = Trim(IRefTiers)
        ToInfoTiers.CatTiers = New TCatTiers()
        ToInfoTiers.CatTiers.V = ICatTiers
        ToInfoTiers.NatJur = New TNatJur()
        ToInfoTiers.NatJur.V = INatJur
        ToInfoTiers.TypTiers = New TTypTiers()
        ToInfoTiers.TypTiers.V = TTypTiersV.Item01
        If Not Trim(ICivilité) = "" Then
            ToInfoTiers.Civilite = New Base_Texte10()
            ToInfoTiers.Civilite.V = Trim(ICivilité)
        End If
        ToInfoTiers.Nom = New Base_Texte38()
        ToInfoTiers.Nom.V = Trim(INom)
        ' Without a civility, the complement is written as ComplNom. With a civility, it becomes
        ' Prenom, so civility "M" with complement "X" gives Prenom "X".
        If Not Trim(IComplNom) = "" And Trim(ICivilité) = "" Then
            ToInfoTiers.ComplNom = New Base_Texte38()
            ToInfoTiers.ComplNom.V = Trim(IComplNom)
        ElseIf Not Trim(IComplNom) = "" Then
            ToInfoTiers.Prenom = New Base_Texte38()
            ToInfoTiers.Prenom.V = Trim(IComplNom)
        End If
    End Function

    ''' <summary>
    ''' Builds a tiers address. Each text part is trimmed and written only when non-blank, and the
    ''' date is optional.
    ''' </summary>
    Public Function ToAdresse(ByVal AtypAdr As TAdresseTypAdrV, _
                                  ByVal AAdr1 As String, _
                                  ByVal AAdr2 As String, _
                                  ByVal AAdr3 As String, _
                                  ByVal ACP As String, _
                                  ByVal AVille As String, _
                                  ByVal ACodRes As Boolean, _
                                  ByVal ADteAdr As String, _
                                  ByVal ACodePays As String) As TAdresse

        ToAdresse = New TAdresse()
        ToAdresse.TypAdr = New TAdresseTypAdr()
        ToAdresse.TypAdr.V = AtypAdr
        If Not Trim(AAdr1) = "" Then
            ToAdresse.Adr1 = New Base_Texte38()
            ToAdresse.Adr1.V = Trim(AAdr1)
        End If
        If Not Trim(AAdr2) = "" Then
            ToAdresse.Adr2 = New Base_Texte38()
            ToAdresse.Adr2.V = Trim(AAdr2)
        End If
        If Not Trim(AAdr3) = "" Then
            ToAdresse.Adr3 = New Base_Texte38()
            ToAdresse.Adr3.V = Trim(AAdr3)
        End If
        If Not Trim(ACP) = "" Then
            ToAdresse.CP = New Base_Texte5()
            ToAdresse.CP.V = Trim(ACP)
        End If
        If Not Trim(AVille) = "" Then
            ToAdresse.Ville = New Base_Texte38()
            ToAdresse.Ville.V = Trim(AVille)
        End If
        ToAdresse.CodRes = New Base_Booleen()
        ' The residence flag arrives as Boolean, and the negated CInt stores 1 for True and 0 for
        ' False, as in ToInfoLignePce.
        ToAdresse.CodRes.V = -CInt(ACodRes)
        If Not Trim(ACodePays) = "" Then
            ToAdresse.CodPays = New Base_Num3()
            ToAdresse.CodPays.V = Trim(ACodePays)
        End If
        If Not Trim(ADteAdr) = "" Then
            ToAdresse.DteAdr = ToBase_Date(ADteAdr)
        End If
    End Function

    ''' <summary>
    ''' Builds one attachment. The MIME type is chosen from the archive file name's extension, and
    ''' the bytes are read from a .gz archive. The content and name arguments are not written; the
    ''' archive file name is used as NomPJ instead.
    ''' </summary>
    Public Function ToPJ(ByVal TContenu As String, _
                                    ByVal TIdUnique As String, _
                                    ByVal TNomPJ As String, _
                                    ByVal TDescription As String, _
                                    ByVal TNomPJGz As String, _
                                    ByVal TTransfert As String, _
                                    ByVal TypePJ As String) As TPES_PJsPJ
        Dim reader As BinaryReader
        Dim ts As FileStream
        Dim Fichier As TPES_PJContenuFichier

        ToPJ = New TPES_PJsPJ()
        ToPJ.Contenu = New TPES_PJContenu()
        Fichier = New TPES_PJContenuFichier()
        ' This default stays when no extension test below matches.
        Fichier.MIMEType = "application/typ"
        Dim buff() As String
        Dim CheminArchive As String
        ' The extension is the text after the first dot. "report.pdf" gives "pdf", while "a.b.pdf"
        ' gives "b" and keeps the default type. A name without a dot has no element 1 and throws,
        ' and the caller reports that attachment.
        buff = Split(TNomPJGz, ".")
        If buff(1) = "pdf" Or buff(1) = "PDF" Then
            Fichier.MIMEType = "application/pdf"
        End If
        If buff(1) = "xls" Or buff(1) = "XLS" Then
            Fichier.MIMEType = "application/excel"
        End If
        If buff(1) = "doc" Or buff(1) = "docx" Then
            Fichier.MIMEType = "application/msword"
        End If
        If buff(1) = "DOC" Or buff(1) = "DOCX" Then
            Fichier.MIMEType = "application/msword"
        End If
        If buff(1) = "rtf" Or buff(1) = "RTF" Then
            Fichier.MIMEType = "application/rtf"
        End If
        If buff(1) = "xhl" Or buff(1) = "XHL" Then
            Fichier.MIMEType = "application/xhl"
        End If
        If buff(1) = "jpe" Or buff(1) = "jpeg" Or buff(1) = "jpg" Then
            Fichier.MIMEType = "application/jpeg"
        End If
        If buff(1) = "JPE" Or buff(1) = "JPEG" Or buff(1) = "JPG" Then
            Fichier.MIMEType = "application/jpeg"
        End If
        If buff(1) = "html" Or buff(1) = "HTML" Then
            Fichier.MIMEType = "text/html"
        End If
        If buff(1) = "txt" Or buff(1) = "TXT" Then
            Fichier.MIMEType = "text/plain"
        End If
        If buff(1) = "xml" Or buff(1) = "XML" Then
            Fichier.MIMEType = "text/xml"
        End If
        ' The path is ChemDoc + "titre\archives" + exercise + "\gz\" + unique id + archive file
        ' name + ".gz", with no separators added. Id "A1" and name "f.pdf" give a file named
        ' "A1f.pdf.gz" under that exercise's gz folder. The exercise comes from startRct.Exer,
        ' which the batch loop sets.
        CheminArchive = startRct.ChemDoc + "titre\archives" + startRct.Exer + "\gz\" + TIdUnique + TNomPJGz + ".gz"
        ' FileShare.ReadWrite lets the archive be opened while another process still has it open
        ' for writing. A missing file throws, and the caller reports it.
        ts = New FileStream(CheminArchive, FileMode.Open, FileAccess.Read, FileShare.ReadWrite)
        reader = New BinaryReader(ts)
        ' When fewer bytes come back than the stream length, the loop waits 10 ms, rewinds and
        ' reads everything again. It repeats until one read returns exactly Length bytes, so a
        ' file whose length keeps changing keeps this loop running.
        Fichier.Value = reader.ReadBytes(ts.Length)
        Do While Not (ts.Length = Fichier.Value.Length)
            System.Threading.Thread.Sleep(10)
            ts.Position = 0
            Fichier.Value = reader.ReadBytes(ts.Length)
        Loop

        ' With transfer flag "O", the content becomes the empty array that ReadBytes(0) returns.
        ' The attachment is then listed without its bytes.
        If TTransfert = "O" Then Fichier.Value = reader.ReadBytes(0)
        reader.Close()
        ToPJ.Contenu.Fichier = Fichier
        ToPJ.IdUnique = New Base_Alphanum50()
        ToPJ.NomPJ = New Base_Texte100()
        ToPJ.TypePJ = New Base_Alphanum3()
        ToPJ.Description = New Base_Texte250()
        ToPJ.IdUnique.V = TIdUnique
        ToPJ.NomPJ.V = TNomPJGz
        ' A blank attachment type defaults to "002".
        If Trim(TypePJ) = "" Then
            ToPJ.TypePJ.V = "002"
        Else : ToPJ.TypePJ.V = TypePJ
        End If
        ToPJ.Description.V = TDescription
    End Function


    ''' <summary>
    ''' Builds one invoice line. Only the start date is written, as Date, so the end date and
    ''' invoice number arguments are not stored. Product code, nature code, discount rate and
    ''' comment are written only when non-empty.
    ''' </summary>
    Public Function ToLigneFacture(ByVal TLNumFacture As String, _
                                       ByVal TLDateDebut As String, _
                                       ByVal TLDateFin As String, _
                                       ByVal TLCodeProduit As String, _
                                       ByVal TLCodeNature As String, _
                                       ByVal TLLibelle As String, _
                                       ByVal TLquantite As String, _
                                       ByVal TLMtunitaire As String, _
                                       ByVal TLMtRemise As String, _
                                       ByVal TLTaux As String, _
                                       ByVal TLMtHT As String, _
                                       ByVal TLTauxTVA As String, _
                                       ByVal TLMtTVA As String, _
                                       ByVal TLMtTTC As String, _
                                       ByVal TLOrdre As String, _
                                       ByVal TLOrdreEdition As String, _
                                       ByVal TLCommentaire As String) As TLigneFacture

        ToLigneFacture = New TLigneFacture()
        ToLigneFacture.Libelle = New Base_Texte200()
        ToLigneFacture.Quantite = New Base_Montant()
        ToLigneFacture.MtUnitaire = New Base_Montant()
        ToLigneFacture.MtRemise = New Base_Montant()
        ToLigneFacture.MtHT = New Base_Montant_Light()
        ToLigneFacture.TauxTVA = New Base_Taux_Light()
        ToLigneFacture.MtTVA = New Base_Montant_Light()
        ToLigneFacture.MtTTC = New Base_Montant()
        ToLigneFacture.Ordre = New Base_Num3()
        ToLigneFacture.OrdreEdition = New Base_Num3()
        ToLigneFacture.Date = ToBase_Date(TLDateDebut)
        If Not TLCodeProduit = "" Then
            ToLigneFacture.CodeProduit = New Base_Texte24()
            ToLigneFacture.CodeProduit.V = TLCodeProduit
        End If
        If Not TLCodeNature = "" Then
            ToLigneFacture.CodeNature = New Base_Texte24()
            ToLigneFacture.CodeNature.V = TLCodeNature
        End If
        ToLigneFacture.Libelle.V = TLLibelle
        ToLigneFacture.Quantite.V = TLquantite
        ToLigneFacture.MtUnitaire.V = TLMtunitaire
        ToLigneFacture.MtRemise.V = TLMtRemise
        If Not TLTaux = "" Then
            ToLigneFacture.Taux = New Base_Taux()
            ' CDec converts the rate using the current culture, so text that does not parse as a
            ' decimal throws.
            ToLigneFacture.Taux.V = CDec(TLTaux)
        End If
        ToLigneFacture.MtHT.V = TLMtHT
        ToLigneFacture.TauxTVA.V = TLTauxTVA
        ToLigneFacture.MtTVA.V = TLMtTVA
        ToLigneFacture.MtTTC.V = TLMtTTC
        ToLigneFacture.Ordre.V = TLOrdre
        ToLigneFacture.OrdreEdition.V = TLOrdreEdition
        If Not TLCommentaire = "" Then
            ToLigneFacture.Commentaire = New Base_Texte100()
            ToLigneFacture.Commentaire.V = TLCommentaire
        End If
    End Function

    ''' <summary>
    ''' Builds an individual invoice from its arguments. Its lines come from the RECETTEFCINDLG
    ''' export file, where only lines whose field 0 equals the invoice number are kept. Mandatory
    ''' nodes are allocated first and optional blocks are added only when their inputs are present.
    ''' </summary>
    Public Function ToFactureIndiv(ByVal TNumeroFacture As String, _
                                       ByVal TDateEmission As String, _
                                       ByVal TDateReglement As String, _
                                       ByVal TModalitesReglement As String, _
                                       ByVal TModalitesContestation As String, _
                                       ByVal TModeRecouvrement As String, _
                                       ByVal TTexteGenerateur As String, _
                                       ByVal TConditionsGen As String, _
                                       ByVal TDebAdr1 As String, _
                                       ByVal TDebAdr2 As String, _
                                       ByVal TDebAdr3 As String, _
                                       ByVal TDebCodPays As String, _
                                       ByVal TDebCodRes As String, _
                                       ByVal TDebCP As String, _
                                       ByVal TDebTypAdr As String, _
                                       ByVal TDebVille As String, _
                                       ByVal TInfoTIdTiers As String, _
                                       ByVal TInfoTNatIdTiers As String, _
                                       ByVal TInfoTDteIdTiers As String, _
                                       ByVal TInfoTRefTiers As String, _
                                       ByVal TInfoTCatTiers As String, _
                                       ByVal TInfoTNatJur As String, _
                                       ByVal TInfoTTypTiers As String, _
                                       ByVal TInfoTCivilite As String, _
                                       ByVal TInfoTNom As String, _
                                       ByVal TInfoTComplNom As String, _
                                       ByVal TInfoTPrenom As String, _
                                       ByVal TInfoSTNumTel2 As String, _
                                       ByVal TInfoSTHorairesOuv2 As String, _
                                       ByVal TDebCptBIC As String, _
                                       ByVal TDebCptIBAN As String, _
                                       ByVal TDebCptTitCpte As String, _
                                       ByVal TObjet As String, _
                                       ByVal TDMtBaseHT As String, _
                                       ByVal TDMtTVA As String, _
                                       ByVal TDTauxTVA As String, _
                                       ByVal TTOMtTotalTVA As String, _
                                       ByVal TTOMtTotalHT As String, _
                                       ByVal TTOMtTotalTTC As String, _
                                       ByVal TExercice As String, _
                                       ByVal TNumBordereau As String, _
                                       ByVal TNumLigne As String, _
                                       ByVal TNumTitre As String, _
                                       ByVal TTalonLigne1 As String, _
                                       ByVal TTalonLigne2 As String, _
                                       ByVal TRepCodeBudget As String, _
                                       ByVal TRepMt As String) As TFacturePESIndiv
        Dim Nofich As Integer
        Dim ligneFacture As String
        Dim DossierExport As String
        Dim CatTiers As TCatTiers
        Dim tas() As String
        Dim BCL As Integer

        ToFactureIndiv = New TFacturePESIndiv()
        ' The export folder comes from the same M14EXP variable as in Trfrecette and is used as a
        ' plain prefix.
        DossierExport = Environment.GetEnvironmentVariable("M14EXP")
        ToFactureIndiv.NumeroFacture = New Base_Texte50()
        ToFactureIndiv.Debiteur = New TTiersFacture()
        ToFactureIndiv.TotalAPayer = New TTotalAPayer()
        ToFactureIndiv.ModalitesReglement = New Base_Texte250()
        ToFactureIndiv.ModalitesContestation = New Base_Texte420()
        ToFactureIndiv.ModeRecouvrement = New Base_Booleen()
        ToFactureIndiv.Debiteur.Adresse = New TAdresseFacture()
        ToFactureIndiv.Debiteur.Adresse.CodPays = New Base_Num3()
        ToFactureIndiv.Debiteur.Adresse.CodRes = New Base_Booleen()
        ToFactureIndiv.Debiteur.Adresse.CP = New Base_Texte5()
        ToFactureIndiv.Debiteur.Adresse.Ville = New Base_Texte38()
        ToFactureIndiv.Debiteur.Adresse.TypAdr = New TTypAdr()
        ToFactureIndiv.Debiteur.InfoTiers = New TInfoTiersFacture()
        ToFactureIndiv.Debiteur.InfoTiers.IdTiers = New Base_Alphanum18()
        ToFactureIndiv.Debiteur.InfoTiers.CatTiers = New TCatTiers()
        ToFactureIndiv.Debiteur.InfoTiers.NatJur = New TNatJur()
        ToFactureIndiv.Debiteur.InfoTiers.TypTiers = New TTypTiersFacture()
        ToFactureIndiv.Debiteur.InfoTiers.Nom = New Base_Texte38()
        ToFactureIndiv.Objet = New Base_Texte160()
        ToFactureIndiv.TotalAPayer.MtTotalHT = New Base_Montant()
        ToFactureIndiv.TotalAPayer.MtTotalTVA = New Base_Montant_Light()
        ToFactureIndiv.TotalAPayer.MtTotalTTC = New Base_Montant()
        ToFactureIndiv.DateEmission = ToBase_Date(TDateEmission)
        ToFactureIndiv.DateReglement = ToBase_Date(TDateReglement)
        ToFactureIndiv.NumeroFacture.V = TNumeroFacture
        ToFactureIndiv.ModalitesReglement.V = TModalitesReglement
        ToFactureIndiv.ModalitesContestation.V = TModalitesContestation
        ToFactureIndiv.ModeRecouvrement.V = TModeRecouvrement
        ToFactureIndiv.ConditionsGen = New Base_Texte250()
        ' An empty general-conditions text is replaced by a fixed default, so the element is
        ' always written.
        If Not TConditionsGen = "" Then
            ToFactureIndiv.ConditionsGen.V = TConditionsGen
        Else
            ToFactureIndiv.ConditionsGen.V = "Conditions générales"
        End If
        If Not Trim(TDebAdr1) = "" Then
            ToFactureIndiv.Debiteur.Adresse.Adr1 = New Base_Texte38()
            ToFactureIndiv.Debiteur.Adresse.Adr1.V = Trim(TDebAdr1)
        End If
        If Not Trim(TDebAdr2) = "" Then
            ToFactureIndiv.Debiteur.Adresse.Adr2 = New Base_Texte38()
            ToFactureIndiv.Debiteur.Adresse.Adr2.V = Trim(TDebAdr2)
        End If
        If Not Trim(TDebAdr3) = "" Then
            ToFactureIndiv.Debiteur.Adresse.Adr3 = New Base_Texte38()
            ToFactureIndiv.Debiteur.Adresse.Adr3.V = Trim(TDebAdr3)
        End If
        ToFactureIndiv.Debiteur.Adresse.CodPays.V = TDebCodPays
        ToFactureIndiv.Debiteur.Adresse.CodRes.V = TDebCodRes
        ToFactureIndiv.Debiteur.Adresse.CP.V = TDebCP
        ToFactureIndiv.Debiteur.Adresse.Ville.V = Trim(TDebVille)
        ToFactureIndiv.Debiteur.Adresse.TypAdr.V = TDebTypAdr
        ToFactureIndiv.Debiteur.InfoTiers.IdTiers.V = TInfoTIdTiers
        ' The category must be numeric, since each test applies CInt. Codes outside the list keep
        ' the default value, as in Trfrecette.
        CatTiers = New TCatTiers
        If CInt(TInfoTCatTiers) = 1 Then
            CatTiers.V = TCatTiersV.Item01
        End If
        If CInt(TInfoTCatTiers) = 20 Then
            CatTiers.V = TCatTiersV.Item20
        End If
        If CInt(TInfoTCatTiers) = 21 Then
            CatTiers.V = TCatTiersV.Item21
        End If
        If CInt(TInfoTCatTiers) = 22 Then
            CatTiers.V = TCatTiersV.Item22
        End If
        If CInt(TInfoTCatTiers) = 23 Then
            CatTiers.V = TCatTiersV.Item23
        End If
        If CInt(TInfoTCatTiers) = 24 Then
            CatTiers.V = TCatTiersV.Item24
        End If
        If CInt(TInfoTCatTiers) = 25 Then
            CatTiers.V = TCatTiersV.Item25
        End If
        If CInt(TInfoTCatTiers) = 26 Then
            CatTiers.V = TCatTiersV.Item26
        End If
        If CInt(TInfoTCatTiers) = 27 Then
            CatTiers.V = TCatTiersV.Item27
        End If
        If CInt(TInfoTCatTiers) = 28 Then
            CatTiers.V = TCatTiersV.Item28
        End If
        If CInt(TInfoTCatTiers) = 29 Then
            CatTiers.V = TCatTiersV.Item29
        End If
        If CInt(TInfoTCatTiers) = 50 Then
            CatTiers.V = TCatTiersV.Item50
        End If

        If CInt(TInfoTCatTiers) = 60 Then
            CatTiers.V = TCatTiersV.Item60
        End If

        If CInt(TInfoTCatTiers) = 61 Then
            CatTiers.V = TCatTiersV.Item61
        End If

        If CInt(TInfoTCatTiers) = 62 Then
            CatTiers.V = TCatTiersV.Item62
        End If
        If CInt(TInfoTCatTiers) = 63 Then
            CatTiers.V = TCatTiersV.Item63
        End If
        If CInt(TInfoTCatTiers) = 64 Then
            CatTiers.V = TCatTiersV.Item64
        End If
        If CInt(TInfoTCatTiers) = 65 Then
            CatTiers.V = TCatTiersV.Item65
        End If
        If CInt(TInfoTCatTiers) = 70 Then
            CatTiers.V = TCatTiersV.Item70
        End If
        If CInt(TInfoTCatTiers) = 71 Then
            CatTiers.V = TCatTiersV.Item71
        End If
        If CInt(TInfoTCatTiers) = 72 Then
            CatTiers.V = TCatTiersV.Item72
        End If
        If CInt(TInfoTCatTiers) = 73 Then
            CatTiers.V = TCatTiersV.Item73
        End If
        If CInt(TInfoTCatTiers) = 74 Then
            CatTiers.V = TCatTiersV.Item74
        End If
        ToFactureIndiv.Debiteur.InfoTiers.CatTiers.V = CatTiers.V
        ToFactureIndiv.Debiteur.InfoTiers.NatJur.V = TInfoTNatJur
        ' Type codes map to the member with the same number, so 12 gives Item12. Other codes keep
        ' the default value.
        If CInt(TInfoTTypTiers) = 1 Then
            ToFactureIndiv.Debiteur.InfoTiers.TypTiers.V = TTypTiersFactureV.Item01
        End If
        If CInt(TInfoTTypTiers) = 2 Then
            ToFactureIndiv.Debiteur.InfoTiers.TypTiers.V = TTypTiersFactureV.Item02
        End If
        If CInt(TInfoTTypTiers) = 3 Then
            ToFactureIndiv.Debiteur.InfoTiers.TypTiers.V = TTypTiersFactureV.Item03
        End If
        If CInt(TInfoTTypTiers) = 4 Then
            ToFactureIndiv.Debiteur.InfoTiers.TypTiers.V = TTypTiersFactureV.Item04
        End If
        If CInt(TInfoTTypTiers) = 5 Then
            ToFactureIndiv.Debiteur.InfoTiers.TypTiers.V = TTypTiersFactureV.Item05
        End If
        If CInt(TInfoTTypTiers) = 6 Then
            ToFactureIndiv.Debiteur.InfoTiers.TypTiers.V = TTypTiersFactureV.Item06
        End If
        If CInt(TInfoTTypTiers) = 7 Then
            ToFactureIndiv.Debiteur.InfoTiers.TypTiers.V = TTypTiersFactureV.Item07
        End If
        If CInt(TInfoTTypTiers) = 10 Then
            ToFactureIndiv.Debiteur.InfoTiers.TypTiers.V = TTypTiersFactureV.Item10
        End If
        If CInt(TInfoTTypTiers) = 11 Then
            ToFactureIndiv.Debiteur.InfoTiers.TypTiers.V = TTypTiersFactureV.Item11
        End If
        If CInt(TInfoTTypTiers) = 12 Then
            ToFactureIndiv.Debiteur.InfoTiers.TypTiers.V = TTypTiersFactureV.Item12
        End If
        If CInt(TInfoTTypTiers) = 13 Then
            ToFactureIndiv.Debiteur.InfoTiers.TypTiers.V = TTypTiersFactureV.Item13
        End If

        If CInt(TInfoTTypTiers) = 14 Then
            ToFactureIndiv.Debiteur.InfoTiers.TypTiers.V = TTypTiersFactureV.Item14
        End If

        If CInt(TInfoTTypTiers) = 15 Then
            ToFactureIndiv.Debiteur.InfoTiers.TypTiers.V = TTypTiersFactureV.Item15
        End If

        If CInt(TInfoTTypTiers) = 20 Then
            ToFactureIndiv.Debiteur.InfoTiers.TypTiers.V = TTypTiersFactureV.Item20
        End If
        If CInt(TInfoTTypTiers) = 21 Then
            ToFactureIndiv.Debiteur.InfoTiers.TypTiers.V = TTypTiersFactureV.Item21
        End If
        If CInt(TInfoTTypTiers) = 22 Then
            ToFactureIndiv.Debiteur.InfoTiers.TypTiers.V = TTypTiersFactureV.Item22
        End If
        If CInt(TInfoTTypTiers) = 23 Then
            ToFactureIndiv.Debiteur.InfoTiers.TypTiers.V = TTypTiersFactureV.Item23
        End If
        If CInt(TInfoTTypTiers) = 24 Then
            ToFactureIndiv.Debiteur.InfoTiers.TypTiers.V = TTypTiersFactureV.Item24
        End If
        If CInt(TInfoTTypTiers) = 25 Then
            ToFactureIndiv.Debiteur.InfoTiers.TypTiers.V = TTypTiersFactureV.Item25
        End If
        If CInt(TInfoTTypTiers) = 26 Then
            ToFactureIndiv.Debiteur.InfoTiers.TypTiers.V = TTypTiersFactureV.Item26
        End If
        If CInt(TInfoTTypTiers) = 30 Then
            ToFactureIndiv.Debiteur.InfoTiers.TypTiers.V = TTypTiersFactureV.Item30
        End If
        If Not Trim(TInfoTCivilite) = "" Then
            ToFactureIndiv.Debiteur.InfoTiers.Civilite = New Base_Texte10()
            ToFactureIndiv.Debiteur.InfoTiers.Civilite.V = TInfoTCivilite
        End If
        ToFactureIndiv.Debiteur.InfoTiers.Nom.V = TInfoTNom
        If Not TInfoTPrenom = "" Then
            ToFactureIndiv.Debiteur.InfoTiers.Prenom = New Base_Texte38()
            ToFactureIndiv.Debiteur.InfoTiers.Prenom.V = TInfoTPrenom
        End If
        ' The extra tiers contact block needs both the second phone number and the opening hours.
        ' One without the other writes neither.
        If Not TInfoSTNumTel2 = "" And Not TInfoSTHorairesOuv2 = "" Then
            ToFactureIndiv.Debiteur.InfoSupplTiers = New TInfoSupplTiersFacture()
            ToFactureIndiv.Debiteur.InfoSupplTiers.HorairesOuv2 = New Base_Texte38()
            ToFactureIndiv.Debiteur.InfoSupplTiers.HorairesOuv2.V = TInfoSTHorairesOuv2
            ToFactureIndiv.Debiteur.InfoSupplTiers.NumTel2 = New Base_Texte20()
            ToFactureIndiv.Debiteur.InfoSupplTiers.NumTel2.V = TInfoSTNumTel2
        End If
        ' The bank account block is written only when BIC, IBAN and holder are all non-empty.
        If Not TDebCptBIC = "" And Not TDebCptIBAN = "" And Not TDebCptTitCpte = "" Then
            ToFactureIndiv.Debiteur.CpteBancaire = New TBancaireFacture()
            ToFactureIndiv.Debiteur.CpteBancaire.BIC = New Base_Texte11BIC()
            ToFactureIndiv.Debiteur.CpteBancaire.IBAN = New Base_Texte34IBAN()
            ToFactureIndiv.Debiteur.CpteBancaire.TitCpte = New Base_Texte32()
            ToFactureIndiv.Debiteur.CpteBancaire.BIC.V = TDebCptBIC
            ToFactureIndiv.Debiteur.CpteBancaire.IBAN.V = TDebCptIBAN
            ToFactureIndiv.Debiteur.CpteBancaire.TitCpte.V = TDebCptTitCpte
        End If
        ToFactureIndiv.Objet.V = TObjet
        BCL = 0
        Nofich = FreeFile()
        ' The open is outside any Try, so a missing RECETTEFCINDLG throws to the caller. Read
        ' failures, such as end of file, become blank lines and end the loop.
        FileOpen(Nofich, DossierExport & "RECETTEFCINDLG", OpenMode.Input)
        Try
            ligneFacture = LineInput(Nofich)
        Catch
            ligneFacture = ""
        End Try
        Try
            While Not Trim(ligneFacture) = ""
                If BCL = 0 Then
                    ReDim ToFactureIndiv.LigneFacture(BCL)
                Else : ReDim Preserve ToFactureIndiv.LigneFacture(BCL)
                End If
                ' Every line must have 17 fields, indexes 0 to 16, before its invoice number is
                ' even compared.
                tas = Split(ligneFacture, "|")
                If TNumeroFacture = tas(0) Then
                    ToFactureIndiv.LigneFacture(BCL) = ToLigneFacture(tas(0), tas(1), tas(2), tas(3), tas(4), tas(5), tas(6), tas(7), tas(8), tas(9), tas(10), tas(11), tas(12), tas(13), tas(14), tas(15), tas(16))
                    ' BCL advances only for matching lines, so lines for other invoices do not
                    ' take a place in the result.
                    BCL = BCL + 1
                End If
                Try
                    ligneFacture = LineInput(Nofich)
                Catch
                    ligneFacture = ""
                End Try
                Contenu.Text = ligneFacture
                Me.Refresh()
                ' Each line read adds a one-second pause, matching or not, so a 100-line file
                ' takes at least 100 seconds.
                System.Threading.Thread.Sleep(1000)
                Application.DoEvents()
            End While
        Finally
            FileClose(Nofich)
        End Try
        ToFactureIndiv.TotalAPayer.MtTotalHT.V = TTOMtTotalHT
        ToFactureIndiv.TotalAPayer.MtTotalTVA.V = TTOMtTotalTVA
        ToFactureIndiv.TotalAPayer.MtTotalTTC.V = TTOMtTotalTTC
        ' The title reference needs both exercise and batch number, and the optical talon needs
        ' both of its lines.
        If Not TExercice = "" And Not TNumBordereau = "" Then
            ToFactureIndiv.RefTitre = New TRefTitre()
            ToFactureIndiv.RefTitre.Exercice = New Base_Annee()
            ToFactureIndiv.RefTitre.NumBordereau = New Base_Num7()
            ToFactureIndiv.RefTitre.NumLigne = New Base_Num6()
            ToFactureIndiv.RefTitre.NumTitre = New Base_Num13()
            ToFactureIndiv.RefTitre.Exercice.V = TExercice
            ToFactureIndiv.RefTitre.NumBordereau.V = TNumBordereau
            ToFactureIndiv.RefTitre.NumLigne.V = TNumLigne
            ToFactureIndiv.RefTitre.NumTitre.V = TNumTitre
        End If
        If Not TTalonLigne1 = "" And Not TTalonLigne2 = "" Then
            ToFactureIndiv.TalonOptique2Lignes = New TTalonOptique2Lignes()
            ToFactureIndiv.TalonOptique2Lignes.Ligne1 = New Base_Num60TalonOptique()
            ToFactureIndiv.TalonOptique2Lignes.Ligne2 = New Base_Num60TalonOptique()
            ToFactureIndiv.TalonOptique2Lignes.Ligne1.V = TTalonLigne1
            ToFactureIndiv.TalonOptique2Lignes.Ligne2.V = TTalonLigne2
        End If
    End Function
    ''' <summary>
    ''' Builds an invoice tiers. Category, name and address type are always written, and the address
    ''' type is fixed at Item01. Legal nature codes 0 to 11 and type codes map to the member with
    ''' the same number, so all of them must be numeric.
    ''' </summary>
    Public Function ToTier(ByVal TCatTiers As String, _
                               ByVal TCivilite As String, _
                               ByVal TNom As String, _
                               ByVal TPrenom As String, _
                               ByVal TComplNom As String, _
                               ByVal TDteIdTiers As String, _
                               ByVal TIdTiers As String, _
                               ByVal TNatIdTiers As String, _
                               ByVal TNatJur As String, _
                               ByVal TRefTiers As String, _
                               ByVal TTypTiers As String, _
                               ByVal TAdr1 As String, _
                               ByVal TAdr2 As String, _
                               ByVal TAdr3 As String, _
                               ByVal TCodPays As String, _
                               ByVal TCodRes As String, _
                               ByVal TCP As String, _
                               ByVal TTypAdr As String, _
                               ByVal TVille As String, _
                               ByVal TBIC As String, _
                               ByVal TIBAN As String, _
                               ByVal TTitCpte As String, _
                               ByVal TNumTel2 As String, _
                               ByVal THorairesOuv2 As String) As TTiersFacture

        ToTier = New TTiersFacture()
        ToTier.InfoTiers = New TInfoTiersFacture()
        ToTier.InfoTiers.CatTiers = New TCatTiers()
        ToTier.InfoTiers.NatJur = New TNatJur()
        ToTier.InfoTiers.TypTiers = New TTypTiersFacture()
        ToTier.InfoTiers.Nom = New Base_Texte38()
        ToTier.Adresse = New TAdresseFacture()
        ' Ville is allocated empty here and replaced further down only when a non-blank city is
        ' given.
        ToTier.Adresse.Ville = New Base_Texte38()
        ToTier.Adresse.CodPays = New Base_Num3()
        ToTier.Adresse.CodRes = New Base_Booleen()
        ToTier.Adresse.TypAdr = New TTypAdr()
        ' Only the BIC decides whether the bank account block is created. IBAN and holder are then
        ' copied as they are, even when empty.
        If Not TBIC = "" Then
            ToTier.CpteBancaire = New TBancaireFacture()
            ToTier.CpteBancaire.BIC = New Base_Texte11BIC()
            ToTier.CpteBancaire.IBAN = New Base_Texte34IBAN()
            ToTier.CpteBancaire.TitCpte = New Base_Texte32()
            ToTier.CpteBancaire.BIC.V = TBIC
            ToTier.CpteBancaire.IBAN.V = TIBAN
            ToTier.CpteBancaire.TitCpte.V = TTitCpte
        End If
        ToTier.InfoTiers.CatTiers.V = TCatTiers
        ToTier.InfoTiers.Nom.V = TNom
        If CInt(TNatJur) = 0 Then
            ToTier.InfoTiers.NatJur.V = TNatJurV.Item00
        End If
        If CInt(TNatJur) = 1 Then
            ToTier.InfoTiers.NatJur.V = TNatJurV.Item01
        End If
        If CInt(TNatJur) = 2 Then
            ToTier.InfoTiers.NatJur.V = TNatJurV.Item02
        End If
        If CInt(TNatJur) = 3 Then
            ToTier.InfoTiers.NatJur.V = TNatJurV.Item03
        End If
        If CInt(TNatJur) = 4 Then
            ToTier.InfoTiers.NatJur.V = TNatJurV.Item04
        End If
        If CInt(TNatJur) = 5 Then
            ToTier.InfoTiers.NatJur.V = TNatJurV.Item05
        End If
        If CInt(TNatJur) = 6 Then
            ToTier.InfoTiers.NatJur.V = TNatJurV.Item06
        End If
        If CInt(TNatJur) = 7 Then
            ToTier.InfoTiers.NatJur.V = TNatJurV.Item07
        End If
        If CInt(TNatJur) = 8 Then
            ToTier.InfoTiers.NatJur.V = TNatJurV.Item08
        End If
        If CInt(TNatJur) = 9 Then
            ToTier.InfoTiers.NatJur.V = TNatJurV.Item09
        End If
        If CInt(TNatJur) = 10 Then
            ToTier.InfoTiers.NatJur.V = TNatJurV.Item10
        End If
        If CInt(TNatJur) = 11 Then
            ToTier.InfoTiers.NatJur.V = TNatJurV.Item11
        End If
        If CInt(TTypTiers) = 1 Then
            ToTier.InfoTiers.TypTiers.V = TTypTiersFactureV.Item01
        End If
        If CInt(TTypTiers) = 2 Then
            ToTier.InfoTiers.TypTiers.V = TTypTiersFactureV.Item02
        End If
        If CInt(TTypTiers) = 3 Then
            ToTier.InfoTiers.TypTiers.V = TTypTiersFactureV.Item03
        End If
        If CInt(TTypTiers) = 4 Then
            ToTier.InfoTiers.TypTiers.V = TTypTiersFactureV.Item04
        End If
        If CInt(TTypTiers) = 5 Then
            ToTier.InfoTiers.TypTiers.V = TTypTiersFactureV.Item05
        End If
        If CInt(TTypTiers) = 6 Then
            ToTier.InfoTiers.TypTiers.V = TTypTiersFactureV.Item06
        End If
        If CInt(TTypTiers) = 7 Then
            ToTier.InfoTiers.TypTiers.V = TTypTiersFactureV.Item07
        End If
        If CInt(TTypTiers) = 10 Then
            ToTier.InfoTiers.TypTiers.V = TTypTiersFactureV.Item10
        End If
        If CInt(TTypTiers) = 11 Then
            ToTier.InfoTiers.TypTiers.V = TTypTiersFactureV.Item11
        End If
        If CInt(TTypTiers) = 12 Then
            ToTier.InfoTiers.TypTiers.V = TTypTiersFactureV.Item12
        End If
        If CInt(TTypTiers) = 13 Then
            ToTier.InfoTiers.TypTiers.V = TTypTiersFactureV.Item13
        End If
        If CInt(TTypTiers) = 14 Then
            ToTier.InfoTiers.TypTiers.V = TTypTiersFactureV.Item14
        End If
        If CInt(TTypTiers) = 15 Then
            ToTier.InfoTiers.TypTiers.V = TTypTiersFactureV.Item15
        End If
        If CInt(TTypTiers) = 20 Then
            ToTier.InfoTiers.TypTiers.V = TTypTiersFactureV.Item20
        End If
        If CInt(TTypTiers) = 21 Then
            ToTier.InfoTiers.TypTiers.V = TTypTiersFactureV.Item21
        End If
        If CInt(TTypTiers) = 22 Then
            ToTier.InfoTiers.TypTiers.V = TTypTiersFactureV.Item22
        End If
        If CInt(TTypTiers) = 23 Then
            ToTier.InfoTiers.TypTiers.V = TTypTiersFactureV.Item23
        End If
        If CInt(TTypTiers) = 24 Then
            ToTier.InfoTiers.TypTiers.V = TTypTiersFactureV.Item24
        End If
        If CInt(TTypTiers) = 25 Then
            ToTier.InfoTiers.TypTiers.V = TTypTiersFactureV.Item25
        End If
        If CInt(TTypTiers) = 26 Then
            ToTier.InfoTiers.TypTiers.V = TTypTiersFactureV.Item26
        End If
        If CInt(TTypTiers) = 30 Then
            ToTier.InfoTiers.TypTiers.V = TTypTiersFactureV.Item30
        End If
        If Not Trim(TAdr1) = "" Then
            ToTier.Adresse.Adr1 = New Base_Texte38()
            ToTier.Adresse.Adr1.V = Trim(TAdr1)
        End If
        If Not Trim(TAdr2) = "" Then
            ToTier.Adresse.Adr2 = New Base_Texte38()
            ToTier.Adresse.Adr2.V = Trim(TAdr2)
        End If
        If Not Trim(TAdr3) = "" Then
            ToTier.Adresse.Adr3 = New Base_Texte38()
            ToTier.Adresse.Adr3.V = Trim(TAdr3)
        End If
        ToTier.Adresse.CodPays.V = TCodPays
        ToTier.Adresse.CodRes.V = TCodRes
        ' The postcode is tested untrimmed, so a value made only of spaces is still written.
        If Not TCP = "" Then
            ToTier.Adresse.CP = New Base_Texte5()
            ToTier.Adresse.CP.V = TCP
        End If
        ToTier.Adresse.TypAdr.V = TTypAdrV.Item01
        If Not Trim(TVille) = "" Then
            ToTier.Adresse.Ville = New Base_Texte38()
            ToTier.Adresse.Ville.V = Trim(TVille)
        End If
        ' As in ToFactureIndiv, the extra contact block needs both phone and opening hours.
        If Not TNumTel2 = "" And Not THorairesOuv2 = "" Then
            ToTier.InfoSupplTiers = New TInfoSupplTiersFacture()
            ToTier.InfoSupplTiers.NumTel2 = New Base_Texte20()
            ToTier.InfoSupplTiers.HorairesOuv2 = New Base_Texte38()
            ToTier.InfoSupplTiers.NumTel2.V = TNumTel2
            ToTier.InfoSupplTiers.HorairesOuv2.V = THorairesOuv2
        End If
    End Function

    ''' <summary>
    ''' Builds an accounting reference in domain Item02. The exercise is read from the Exercice
    ''' label, which Trfrecette sets to the last batch's exercise, so this call gives that value
    ''' only after the batch loop has run.
    ''' </summary>
    Public Function ToRefCompta(ByVal RtypBor As String, ByVal RindMdt As String) As TPES_RefCompta
        ToRefCompta = New TPES_RefCompta()
        ToRefCompta.Domaine = New TDomaine()
        ToRefCompta.Exercice = New Base_Annee()
        ToRefCompta.TypeObjet = New Base_Num2()
        ToRefCompta.Identifiant = New Base_Alphanum20()

        ToRefCompta.Domaine.V = TDomaineV.Item02
        ToRefCompta.Exercice.V = Exercice.Text
        ToRefCompta.TypeObjet.V = RtypBor
        ToRefCompta.Identifiant.V = RindMdt
    End Function

    ''' <summary>
    ''' Reads the next line of the open file as it is. Any read failure, including end of file,
    ''' gives a blank string, which every caller treats as the end of its data. The line is shown in
    ''' Contenu and messages are pumped so the form stays drawn during the long loop.
    ''' </summary>
    Public Function LectRecette(ByVal Type As String, ByVal Nofich As Integer) As String


        Try
            LectRecette = LineInput(Nofich)
        Catch
            LectRecette = ""
        End Try
        Contenu.Text = LectRecette
        Me.Refresh()
        Application.DoEvents()
    End Function


End Class
