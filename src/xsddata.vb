Imports System.Xml.Serialization
Imports System.Xml
Imports System.Xml.Schema

'*** Objets de Base Comptabilité publique *** '

Public Class Base_Alphanum18
    ''' <summary>
    ''' V is written as an attribute of the element, as in Adr1 V="..."; when V is Nothing the
    ''' attribute is left out and the empty element is still written. Nothing in this class or
    ''' its siblings checks the length or characters that the class name suggests.
    ''' </summary>
    <XmlAttribute> Public V As String
End Class

''' <summary>
''' Like every Base_ wrapper below, the value lives in the V attribute, so the element itself never
''' has text content, e.g. IdTiers V="..." rather than IdTiers with inner text.
''' </summary>
Public Class Base_Alphanum20
    <XmlAttribute> Public V As String
End Class

Public Class Base_Alphanum3
    <XmlAttribute> Public V As String
End Class

Public Class Base_Alphanum50
    <XmlAttribute> Public V As String
End Class

''' <summary>
''' The gYear DataType labels the attribute's schema type, but V is still held as a String and the
''' caller supplies the year text.
''' </summary>
Public Class Base_Annee
    <XmlAttribute(DataType:="gYear")> Public V As String
End Class

''' <summary>
''' V is a String, so no numeric formatting happens here; whatever text the caller assigns, leading
''' zeros included, is written verbatim.
''' </summary>
Public Class Base_Num2
    <XmlAttribute> Public V As String
End Class

Public Class Base_Num2_Light
    <XmlAttribute> Public V As String
End Class

Public Class Base_Num4
    <XmlAttribute> Public V As String
End Class

Public Class Base_Num7_Light
    <XmlAttribute> Public V As String
End Class

Public Class Base_Texte100
    <XmlAttribute> Public V As String
End Class

Public Class Base_Texte11BIC
    <XmlAttribute> Public V As String
End Class

Public Class Base_Texte15
    <XmlAttribute> Public V As String
End Class

Public Class Base_Texte200
    <XmlAttribute> Public V As String
End Class

Public Class Base_Texte20
    <XmlAttribute> Public V As String
End Class

Public Class Base_Texte250
    <XmlAttribute> Public V As String
End Class

Public Class Base_Texte420
    <XmlAttribute> Public V As String
End Class

Public Class Base_Texte64
    <XmlAttribute> Public V As String
End Class

Public Class Base_Alphanum13
    <XmlAttribute> Public V As String
End Class

Public Class Base_Alphanum2
    <XmlAttribute> Public V As String
End Class

Public Class Base_Alphanum4
    <XmlAttribute> Public V As String
End Class

''' <summary>
''' V is a String rather than Boolean, so the serializer does no True/False mapping; the caller's
''' text goes out unchanged.
''' </summary>
Public Class Base_Booleen
    <XmlAttribute> Public V As String
End Class

''' <summary>
''' Unlike Base_Annee, no DataType is given, so the date text carries no schema date type here and
''' is written exactly as assigned.
''' </summary>
Public Class Base_Date
    <XmlAttribute> Public V As String
End Class

''' <summary>
''' Amounts are text, so the decimal separator and the number of decimals are whatever the caller
''' formats; no arithmetic or rounding happens in this type.
''' </summary>
Public Class Base_Montant
    <XmlAttribute> Public V As String
End Class

Public Class Base_MontantPositifStrict
    <XmlAttribute> Public V As String
End Class

Public Class Base_Montant_Light
    <XmlAttribute> Public V As String
End Class

Public Class Base_Num10
    <XmlAttribute> Public V As String
End Class

Public Class Base_Num12
    <XmlAttribute> Public V As String
End Class

Public Class Base_Num13
    <XmlAttribute> Public V As String
End Class

Public Class Base_Num14
    <XmlAttribute> Public V As String
End Class

Public Class Base_Num20
    <XmlAttribute> Public V As String
End Class

Public Class Base_Num3
    <XmlAttribute> Public V As String
End Class

Public Class Base_Num5
    <XmlAttribute> Public V As String
End Class

Public Class Base_Num6
    <XmlAttribute> Public V As String
End Class

Public Class Base_Num60TalonOptique
    <XmlAttribute> Public V As String
End Class

Public Class Base_Num7
    <XmlAttribute> Public V As String
End Class

Public Class Base_Taux
    <XmlAttribute> Public V As String
End Class

Public Class Base_Taux_Light
    <XmlAttribute> Public V As String
End Class

Public Class Base_Texte10
    <XmlAttribute> Public V As String
End Class

Public Class Base_Texte160
    <XmlAttribute> Public V As String
End Class

Public Class Base_Texte24
    <XmlAttribute> Public V As String
End Class

Public Class Base_Texte25
    <XmlAttribute> Public V As String
End Class

Public Class Base_Texte30
    <XmlAttribute> Public V As String
End Class

Public Class Base_Texte32
    <XmlAttribute> Public V As String
End Class

''' <summary>
''' As with Base_Texte11BIC, nothing here checks the account text; it is copied into V as given.
''' </summary>
Public Class Base_Texte34IBAN
    <XmlAttribute> Public V As String
End Class

Public Class Base_Texte38
    <XmlAttribute> Public V As String
End Class

Public Class Base_Texte5
    <XmlAttribute> Public V As String
End Class

Public Class Base_Texte50
    <XmlAttribute> Public V As String
End Class

Public Class Base_Texte7
    <XmlAttribute> Public V As String
End Class

''' <summary>
''' TDomaineV has one member, so every defined value writes V="02", and an unset V, being 0, is that
''' same member.
''' </summary>
Public Class TDomaine
    ''' <summary>
    ''' V is an enum, a value type, so the attribute is always written. If V is never set, the
    ''' enum's default member is written. A number that is not a defined member makes the
    ''' serializer throw.
    ''' </summary>
    <XmlAttribute> Public V As TDomaineV

End Class

''' <summary>
''' V must be set before serializing: TAdresseTypAdrV starts at 1, so the default 0 matches no
''' member and writing it throws.
''' </summary>
Public Class TAdresseTypAdr
    <XmlAttribute> Public V As TAdresseTypAdrV
End Class

''' <summary>
''' These codes are unpadded, "1" to "3", unlike the two-digit codes elsewhere, and each underlying
''' value equals its code, so CType(2, TAdresseTypAdrV) is Item2 and writes V="2".
''' </summary>
Public Enum TAdresseTypAdrV
    <XmlEnum("1")> Item1 = 1
    <XmlEnum("2")> Item2 = 2
    <XmlEnum("3")> Item3 = 3
End Enum

Public Class TCatTiers
    <XmlAttribute> Public V As TCatTiersV
End Class

''' <summary>
''' Members take implicit values from 0 in listed order, so the number is not the code: Item01 is 0,
''' Item20 is 1 and Item74 is 22, while CType(20, TCatTiersV) gives Item72.
''' </summary>
Public Enum TCatTiersV
    <XmlEnum("01")> Item01
    <XmlEnum("20")> Item20
    <XmlEnum("21")> Item21
    <XmlEnum("22")> Item22
    <XmlEnum("23")> Item23
    <XmlEnum("24")> Item24
    <XmlEnum("25")> Item25
    <XmlEnum("26")> Item26
    <XmlEnum("27")> Item27
    <XmlEnum("28")> Item28
    <XmlEnum("29")> Item29
    <XmlEnum("50")> Item50
    <XmlEnum("60")> Item60
    <XmlEnum("61")> Item61
    <XmlEnum("62")> Item62
    <XmlEnum("63")> Item63
    <XmlEnum("64")> Item64
    <XmlEnum("65")> Item65
    <XmlEnum("70")> Item70
    <XmlEnum("71")> Item71
    <XmlEnum("72")> Item72
    <XmlEnum("73")> Item73
    <XmlEnum("74")> Item74
End Enum

Public Class TNatIdTiers
    <XmlAttribute> Public V As TNatIdTiersV
End Class

''' <summary>
''' Item01 is 0, so a TNatIdTiers whose V was never set writes V="01".
''' </summary>
Public Enum TNatIdTiersV
    <XmlEnum("01")> Item01
    <XmlEnum("02")> Item02
    <XmlEnum("03")> Item03
    <XmlEnum("04")> Item04
End Enum

Public Class TNatJur
    <XmlAttribute> Public V As TNatJurV
End Class

''' <summary>
''' Values are positional from 0, so Item01 is 0 and the default V writes "01", not "00".
''' </summary>
Public Enum TNatJurV
    <XmlEnum("01")> Item01
    <XmlEnum("02")> Item02
    <XmlEnum("03")> Item03
    <XmlEnum("04")> Item04
    <XmlEnum("05")> Item05
    <XmlEnum("06")> Item06
    <XmlEnum("07")> Item07
    <XmlEnum("08")> Item08
    <XmlEnum("09")> Item09
    <XmlEnum("10")> Item10
    <XmlEnum("11")> Item11
    ''' <summary>
    ''' Listed last, Item00 has underlying value 11, so the XML code "00" and the number differ
    ''' here.
    ''' </summary>
    <XmlEnum("00")> Item00
End Enum

Public Class TNatPce
    <XmlAttribute> Public V As TNatPceV
End Class

''' <summary>
''' Each member's number is its code minus one, e.g. Item18 is 17; converting a parsed code straight
''' to this enum lands one member off.
''' </summary>
Public Enum TNatPceV
    <XmlEnum("01")> Item01
    <XmlEnum("02")> Item02
    <XmlEnum("03")> Item03
    <XmlEnum("04")> Item04
    <XmlEnum("05")> Item05
    <XmlEnum("06")> Item06
    <XmlEnum("07")> Item07
    <XmlEnum("08")> Item08
    <XmlEnum("09")> Item09
    <XmlEnum("10")> Item10
    <XmlEnum("11")> Item11
    <XmlEnum("12")> Item12
    <XmlEnum("13")> Item13
    <XmlEnum("14")> Item14
    <XmlEnum("15")> Item15
    <XmlEnum("16")> Item16
    <XmlEnum("17")> Item17
    <XmlEnum("18")> Item18
End Enum

Public Class TNatPceOrig
    <XmlAttribute> Public V As TNatPceOrigV
End Class

''' <summary>
''' Three codes mapped to 0, 1 and 2; unset V writes "01".
''' </summary>
Public Enum TNatPceOrigV
    <XmlEnum("01")> Item01
    <XmlEnum("02")> Item02
    <XmlEnum("03")> Item03
End Enum

Public Class TNatPrel
    <XmlAttribute> Public V As TNatPrelV
End Class

''' <summary>
''' Two codes only; any other number assigned to V makes serialization throw.
''' </summary>
Public Enum TNatPrelV
    <XmlEnum("01")> Item01
    <XmlEnum("02")> Item02
End Enum

Public Class TPJReferenceSupport
    <XmlAttribute> Public V As TPJReferenceSupportV
End Class

''' <summary>
''' Item01 is 0, so the default support code written is "01".
''' </summary>
Public Enum TPJReferenceSupportV
    <XmlEnum("01")> Item01
    <XmlEnum("02")> Item02
    <XmlEnum("03")> Item03
End Enum

Public Class TPerPrel
    <XmlAttribute> Public V As TPerPrelV
End Class

''' <summary>
''' Codes "01" to "06" map to 0 to 5.
''' </summary>
Public Enum TPerPrelV
    <XmlEnum("01")> Item01
    <XmlEnum("02")> Item02
    <XmlEnum("03")> Item03
    <XmlEnum("04")> Item04
    <XmlEnum("05")> Item05
    <XmlEnum("06")> Item06
End Enum

Public Class TTypAdr
    <XmlAttribute> Public V As TTypAdrV
End Class

''' <summary>
''' A single member, so TTypAdr can only ever write V="01", unlike TAdresseTypAdr with its three
''' unpadded codes.
''' </summary>
Public Enum TTypAdrV
    <XmlEnum("01")> Item01
End Enum

Public Class TTypBord
    <XmlAttribute> Public V As TTypBordV
End Class

''' <summary>
''' Six bordereau type codes mapped to 0 to 5 in order.
''' </summary>
Public Enum TTypBordV
    <XmlEnum("01")> Item01
    <XmlEnum("02")> Item02
    <XmlEnum("03")> Item03
    <XmlEnum("04")> Item04
    <XmlEnum("05")> Item05
    <XmlEnum("06")> Item06
End Enum

Public Class TTypEdition
    <XmlAttribute> Public V As TTypEditionV
End Class

''' <summary>
''' One member with code "02" and value 0, so every defined TTypEdition writes V="02".
''' </summary>
Public Enum TTypEditionV
    <XmlEnum("02")> Item02
End Enum

Public Class TTypPce
    <XmlAttribute> Public V As TTypPceV
End Class

''' <summary>
''' Item15 has value 14; the default V writes "01".
''' </summary>
Public Enum TTypPceV
    <XmlEnum("01")> Item01
    <XmlEnum("02")> Item02
    <XmlEnum("03")> Item03
    <XmlEnum("04")> Item04
    <XmlEnum("05")> Item05
    <XmlEnum("06")> Item06
    <XmlEnum("07")> Item07
    <XmlEnum("08")> Item08
    <XmlEnum("09")> Item09
    <XmlEnum("10")> Item10
    <XmlEnum("11")> Item11
    <XmlEnum("12")> Item12
    <XmlEnum("13")> Item13
    <XmlEnum("14")> Item14
    <XmlEnum("15")> Item15
End Enum

Public Class TTypTiers
    <XmlAttribute> Public V As TTypTiersV
End Class

''' <summary>
''' One member, so TTypTiers always writes "01" for a defined V.
''' </summary>
Public Enum TTypTiersV
    <XmlEnum("01")> Item01
End Enum

''' <summary>
''' The sole member backs TDomaine; its value is 0 though its code is "02".
''' </summary>
Public Enum TDomaineV
    <XmlEnum("02")> Item02
End Enum

''' <summary>
''' The codes skip ranges, so values and codes part ways: Item10 is 7, Item20 is 12 and Item30 is
''' 20.
''' </summary>
Public Enum TTypTiersFactureV
    <XmlEnum("01")> Item01
    <XmlEnum("02")> Item02
    <XmlEnum("03")> Item03
    <XmlEnum("04")> Item04
    <XmlEnum("05")> Item05
    <XmlEnum("06")> Item06
    <XmlEnum("07")> Item07
    <XmlEnum("10")> Item10
    <XmlEnum("11")> Item11
    <XmlEnum("12")> Item12
    <XmlEnum("13")> Item13
    <XmlEnum("14")> Item14
    <XmlEnum("15")> Item15
    <XmlEnum("20")> Item20
    <XmlEnum("21")> Item21
    <XmlEnum("22")> Item22
    <XmlEnum("23")> Item23
    <XmlEnum("24")> Item24
    <XmlEnum("25")> Item25
    <XmlEnum("26")> Item26
    <XmlEnum("30")> Item30
End Enum

''' <summary>
''' Single member; TTypeFacture writes V="01" for any defined value.
''' </summary>
Public Enum TTypeFactureV
    <XmlEnum("01")> Item01
End Enum

Public Class TParametres
    ''' <summary>
    ''' The Unqualified form keeps these child elements out of the parent's namespace, and every
    ''' element in this file uses it. A field without this setting would come out qualified.
    ''' </summary>
    <XmlElement(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> Public Version As Base_Num2
    ''' <summary>
    ''' Element name follows the field name, so renaming the field renames TypFic in the output.
    ''' </summary>
    <XmlElement(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> Public TypFic As Base_Texte32
    ''' <summary>
    ''' Written after TypFic because fields are emitted in declaration order.
    ''' </summary>
    <XmlElement(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> Public NomFic As Base_Texte100
End Class


'******** DONNEES REPARTITION BUDGET ********

Public Class TRepartitionBudget
    ''' <summary>
    ''' Budget code and amount are independent strings; nothing here ties Mt to any invoice total.
    ''' </summary>
    <XmlElement(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> Public CodeBudget As Base_Texte24
    ''' <summary>
    ''' Plain Base_Montant, so an amount element left Nothing is omitted rather than written empty.
    ''' </summary>
    <XmlElement(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> Public Mt As Base_Montant
End Class


'******** DONNEES LIGNE_FACTURE ********

Public Class TLigneFacture
    ''' <summary>
    ''' Date is a reserved word in Visual Basic and needs the brackets; the element is still
    ''' named Date.
    ''' </summary>
    <XmlElement(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> Public [Date] As Base_Date
    ''' <summary>
    ''' Product and nature codes share Base_Texte24 but are separate elements.
    ''' </summary>
    <XmlElement(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> Public CodeProduit As Base_Texte24
    <XmlElement(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> Public CodeNature As Base_Texte24
    <XmlElement(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> Public Libelle As Base_Texte200
    <XmlElement(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> Public Unite As Base_Texte38
    ''' <summary>
    ''' Quantity reuses the amount wrapper, so it is free text in V like any Base_Montant.
    ''' </summary>
    <XmlElement(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> Public Quantite As Base_Montant
    ''' <summary>
    ''' Nothing multiplies Quantite by MtUnitaire; each amount on the line is set independently by
    ''' the caller.
    ''' </summary>
    <XmlElement(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> Public MtUnitaire As Base_Montant
    ''' <summary>
    ''' The serializer never writes or reads MtRemise, so any value put here is lost on a round
    ''' trip through XML.
    ''' </summary>
    <XmlIgnore()> Public MtRemise As Base_Montant
    ''' <summary>
    ''' Taux uses Base_Taux while TauxTVA below uses Base_Taux_Light; both carry plain text in V.
    ''' </summary>
    <XmlElement(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> Public Taux As Base_Taux
    ''' <summary>
    ''' Nothing here derives MtHT, MtTVA or MtTTC from one another; keeping them consistent is the
    ''' caller's job.
    ''' </summary>
    <XmlElement(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> Public MtHT As Base_Montant_Light
    <XmlElement(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> Public TauxTVA As Base_Taux_Light
    <XmlElement(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> Public MtTVA As Base_Montant_Light
    <XmlElement(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> Public MtTTC As Base_Montant
    ''' <summary>
    ''' Ordre and OrdreEdition are separate numbers; the serializer writes lines in array order
    ''' regardless of either value.
    ''' </summary>
    <XmlElement(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> Public Ordre As Base_Num3
    <XmlElement(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> Public OrdreEdition As Base_Num3
    ''' <summary>
    ''' Last field, so Commentaire is the final child of each LigneFacture element.
    ''' </summary>
    <XmlElement(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> Public Commentaire As Base_Texte100
End Class

'******** DONNEES COMPLEMENTAIRES EMETTEUR/DESTINATAIRE ********

Public Class TInfoSuppl
    ''' <summary>
    ''' Each contact field is optional in the sense that a Nothing value writes no element.
    ''' </summary>
    <XmlElement(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> Public NumTel As Base_Texte20
    <XmlElement(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> Public HorairesOuv As Base_Texte38
    ''' <summary>
    ''' CodeTipi and AdrTipi are separate elements; nothing links them.
    ''' </summary>
    <XmlElement(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> Public CodeTipi As Base_Num7_Light
    <XmlElement(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> Public AdrTipi As Base_Texte200
    <XmlElement(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> Public RefBdf As Base_Alphanum13
    ''' <summary>
    ''' Text for InfoCode2D is written as given in V.
    ''' </summary>
    <XmlElement(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> Public InfoCode2D As Base_Texte64
End Class

'******** INFORMATION PROPRES AU COMPTE_BANCAIRE D'UNE FACTURE_PES ********

Public Class TBancaireFacture
    ''' <summary>
    ''' BIC, IBAN and account holder go out as three sibling elements in this order.
    ''' </summary>
    <XmlElement(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> Public BIC As Base_Texte11BIC
    <XmlElement(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> Public IBAN As Base_Texte34IBAN
    <XmlElement(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> Public TitCpte As Base_Texte32
End Class

'******** DONNEES ADRESSE POSTALE FACTURE_PES ********

Public Class TAdresseFacture
    ''' <summary>
    ''' Uses TTypAdr, whose only code is "01", whereas TAdresse below uses TAdresseTypAdr.
    ''' </summary>
    <XmlElement(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> Public TypAdr As TTypAdr
    <XmlElement(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> Public Adr1 As Base_Texte38
    <XmlElement(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> Public Adr2 As Base_Texte38
    <XmlElement(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> Public Adr3 As Base_Texte38
    <XmlElement(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> Public CP As Base_Texte5
    <XmlElement(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> Public Ville As Base_Texte38
    ''' <summary>
    ''' CodRes is a Base_Booleen, so its text is whatever the caller puts in V.
    ''' </summary>
    <XmlElement(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> Public CodRes As Base_Booleen
    ''' <summary>
    ''' Same fields as TAdresse up to CodPays, but without DteAdr.
    ''' </summary>
    <XmlElement(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> Public CodPays As Base_Num3

End Class

'******** DONNEES SIGNATAIRE ********

Public Class TSignataire
    ''' <summary>
    ''' Personne nests a TPersonneSignataire, giving Signataire/Personne/Nom and Prenom in the
    ''' output.
    ''' </summary>
    <XmlElement(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> Public Personne As TPersonneSignataire
    <XmlElement(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> Public Role As Base_Texte50
End Class

Public Class TPersonneSignataire
    ''' <summary>
    ''' Nom comes before Prenom in the output, following declaration order.
    ''' </summary>
    <XmlElement(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> Public Nom As Base_Texte38
    <XmlElement(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> Public Prenom As Base_Texte38
End Class

'******** DONNEES INFORMATION_TVA D'UNE FACTURE_PES ********

Public Class TInformationTvaEmetteur
    ''' <summary>
    ''' The VAT number and service are sibling elements with no link checked between them.
    ''' </summary>
    <XmlElement(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> Public NumTVA As Base_Texte24
    <XmlElement(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> Public Service As Base_Texte24
End Class

'******** DONNEES INFORMATION TIERS FACTURE_PES ********

Public Class TInfoTiersFacture
    ''' <summary>
    ''' Here IdTiers uses Base_Alphanum18, while TInfoTiersRecette uses Base_Texte15 for the same
    ''' element name.
    ''' </summary>
    <XmlElement(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> Public IdTiers As Base_Alphanum18
    <XmlElement(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> Public NatIdTiers As TNatIdTiers
    ''' <summary>
    ''' DteIdTiers exists only on the invoice variant of the tiers info.
    ''' </summary>
    <XmlElement(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> Public DteIdTiers As Base_Date
    <XmlElement(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> Public RefTiers As Base_Texte30
    <XmlElement(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> Public CatTiers As TCatTiers
    <XmlElement(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> Public NatJur As TNatJur
    ''' <summary>
    ''' TypTiers here takes the wider TTypTiersFacture code list rather than the single-code
    ''' TTypTiers.
    ''' </summary>
    <XmlElement(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> Public TypTiers As TTypTiersFacture
    <XmlElement(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> Public Civilite As Base_Texte10
    <XmlElement(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> Public Nom As Base_Texte38
    <XmlElement(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> Public ComplNom As Base_Texte38
    ''' <summary>
    ''' Civilite, Nom, ComplNom and Prenom follow the coded fields in this order.
    ''' </summary>
    <XmlElement(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> Public Prenom As Base_Texte38
End Class

Public Class TTypTiersFacture
    ''' <summary>
    ''' V defaults to Item01, whose code is "01".
    ''' </summary>
    <XmlAttribute> Public V As TTypTiersFactureV
End Class

'********  BALISE TYPE FACTURE  ********

Public Class TTypeFacture
    ''' <summary>
    ''' A single-member enum, so a defined V writes "01".
    ''' </summary>
    <XmlAttribute> Public V As TTypeFactureV
End Class

Public Class TEnveloppe
    ''' <summary>
    ''' A field left as Nothing is simply omitted from the envelope.
    ''' </summary>
    <XmlElement(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> Public Parametres As TParametres
    ''' <summary>
    ''' Emetteur and Recepteur share the TCarteVisite shape and differ only by element name.
    ''' </summary>
    <XmlElement(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> Public Emetteur As TCarteVisite
    <XmlElement(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> Public Recepteur As TCarteVisite
End Class


'*** Objets de Base Comptabilité publique *** '

Public Class TPES_RefCompta
    '---------------------------------------------------------------------
    ' Définit l'objet spécifié par un domaine, un exercice, un
    ' type d'objet, un identifiant et éventuellement un complément
    ' d'identifiant
    '---------------------------------------------------------------------
    <XmlElement(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> Public Domaine As TDomaine
    ''' <summary>
    ''' Exercice is a Base_Annee, so its V is labelled xs:gYear.
    ''' </summary>
    <XmlElement(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> Public Exercice As Base_Annee
    ''' <summary>
    ''' TypeObjet is text in V; nothing checks which object types exist.
    ''' </summary>
    <XmlElement(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> Public TypeObjet As Base_Num2
    ''' <summary>
    ''' Identifiant and ComplementIdentifiant share Base_Alphanum20.
    ''' </summary>
    <XmlElement(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> Public Identifiant As Base_Alphanum20
    ''' <summary>
    ''' The header comment marks this complement as optional, so it may stay Nothing, in which
    ''' case no element is written.
    ''' </summary>
    <XmlElement(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> Public ComplementIdentifiant As Base_Alphanum20
    ''' <summary>
    ''' IdTiers here is Base_Texte15, as in TInfoTiersRecette.
    ''' </summary>
    <XmlElement(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> Public IdTiers As Base_Texte15
End Class

''' <summary>
''' Serialized under the element name of the field that holds it, Fichier, with the MIME type as
''' attribute and the bytes as base64 text.
''' </summary>
Public Class TPES_PJContenuFichier
    ''' <summary>
    ''' The MIME type is written as an xs:token attribute on the Fichier element.
    ''' </summary>
    <XmlAttribute(DataType:="token")> Public MIMEType As String
    ''' <summary>
    ''' The bytes become the base64 text of the element. When Value is Nothing, Fichier is
    ''' written with no text.
    ''' </summary>
    <XmlText(DataType:="base64Binary")> Public Value As Byte()
End Class

''' <summary>
''' A thin wrapper so that file content appears as Contenu/Fichier.
''' </summary>
Public Class TPES_PJContenu
    ''' <summary>
    ''' When Fichier is Nothing, Contenu is written empty.
    ''' </summary>
    <XmlElement(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> Public Fichier As TPES_PJContenuFichier
End Class

''' <summary>
''' XmlInclude lets a TPES_PJsPJ instance sit where TPES_PJ is declared and be written with
''' xsi:type. Without it, the serializer throws on the derived type.
''' </summary>
<XmlInclude(GetType(TPES_PJsPJ))> Public Class TPES_PJ
    ''' <summary>
    ''' Contenu comes first, so the embedded file precedes the identifying fields in each PJ
    ''' element.
    ''' </summary>
    <XmlElement(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> Public Contenu As TPES_PJContenu
    ''' <summary>
    ''' IdUnique has the same Base_Alphanum50 type as TPJReference.IdUnique; matching the two values
    ''' is up to the caller.
    ''' </summary>
    <XmlElement(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> Public IdUnique As Base_Alphanum50
    <XmlElement(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> Public ServeurId As Base_Alphanum20
    <XmlElement(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> Public NomPJ As Base_Texte100
    ''' <summary>
    ''' TypePJ is free text in V; no code list is enforced.
    ''' </summary>
    <XmlElement(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> Public TypePJ As Base_Alphanum3
    <XmlElement(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> Public Description As Base_Texte250
    ''' <summary>
    ''' Each entry is written as its own RefCompta element, with no wrapper element. A Nothing
    ''' array and an empty array both write no RefCompta at all.
    ''' </summary>
    <XmlElement("RefCompta", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> Public RefCompta() As TPES_RefCompta

End Class


''' <summary>
''' This class adds no members of its own.
''' </summary>
Public Class TFacturePESIndivsFac
    Inherits TFacturePESIndiv
End Class

''' <summary>
''' This class adds no members, so it serializes exactly the fields of TPES_PJ.
''' </summary>
Public Class TPES_PJsPJ
    Inherits TPES_PJ
End Class

''' <summary>
''' Header for the attachment block, holding only a version number.
''' </summary>
Public Class TPES_PJsEnTetePES_PJ
    ''' <summary>
    ''' IdVer is text in V.
    ''' </summary>
    <XmlElement(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> Public IdVer As Base_Num2
End Class

Public Class TPES_PJs
    ''' <summary>
    ''' The header is written before the PJ list.
    ''' </summary>
    <XmlElement(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> Public EnTetePES_PJ As TPES_PJsEnTetePES_PJ
    ''' <summary>
    ''' PJ entries are written as repeated PJ elements directly under the parent, with no
    ''' wrapper element.
    ''' </summary>
    <XmlElement("PJ", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> Public PJ() As TPES_PJsPJ
End Class

''' <summary>
''' As a root, this element is named Object and sits in no namespace. IsNullable False means a
''' Nothing root is never written as xsi:nil.
''' </summary>
<XmlRoot("Object", [Namespace]:="", IsNullable:=False)> Public Class ObjectType
    ''' <summary>
    ''' Text nodes and child elements are both captured into Any, in document order, so mixed
    ''' content survives a round trip.
    ''' </summary>
    <XmlText()> _
    <XmlAnyElement()> _
    Public Any() As XmlNode

    ''' <summary>
    ''' Id is typed xs:ID, so it must be a valid XML name without a colon, or the serializer
    ''' rejects it.
    ''' </summary>
    <XmlAttribute(DataType:="ID")> _
            Public Id As String

    ''' <summary>
    ''' MimeType is plain text with no schema type given.
    ''' </summary>
    <XmlAttribute()> _
            Public MimeType As String

    ''' <summary>
    ''' Encoding is held as a URI string in an attribute.
    ''' </summary>
    <XmlAttribute(DataType:="anyURI")> _
    Public Encoding As String
End Class

''' <summary>
''' XmlRoot only applies when this type is serialized on its own; as a KeyInfo item, the XmlElement
''' name there is used.
''' </summary>
<XmlRoot("SPKIData", [Namespace]:="", IsNullable:=False)> Public Class SPKIDataType
    ''' <summary>
    ''' Each inner byte array becomes its own SPKISexp element, holding base64 text.
    ''' </summary>
    <XmlElement("SPKISexp", Form:=XmlSchemaForm.Unqualified, DataType:="base64Binary")> _
    Public SPKISexp As Byte()()


    ''' <summary>
    ''' Holds one element that is neither SPKISexp nor otherwise mapped.
    ''' </summary>
    <XmlAnyElement()> _
    Public Any As XmlElement
End Class

''' <summary>
''' As with SPKIData, the root name matters only when serialized alone.
''' </summary>
<XmlRoot("PGPData", [Namespace]:="", IsNullable:=False)> Public Class PGPDataType
    ''' <summary>
    ''' PGPKeyID and PGPKeyPacket are both Byte(), so the element name cannot be inferred from
    ''' the type. ItemElementName picks the name and must agree with Item before serializing.
    ''' </summary>
    <XmlChoiceIdentifier("ItemElementName")> _
    <XmlElement("PGPKeyID", Form:=XmlSchemaForm.Unqualified, DataType:="base64Binary", Type:=GetType(Byte()))> _
    <XmlElement("PGPKeyPacket", Form:=XmlSchemaForm.Unqualified, DataType:="base64Binary", Type:=GetType(Byte()))> _
    <XmlAnyElement()> _
    Public Item As Object

    ''' <summary>
    ''' ItemElementName is never written as an element. It is filled in on deserialization to
    ''' record which name was read.
    ''' </summary>
    <XmlIgnore()> _
    Public ItemElementName As ItemChoiceType1
End Class

''' <summary>
''' Pairs the issuer name with the serial number inside X509IssuerSerial.
''' </summary>
Public Class X509IssuerSerialType
    ''' <summary>
    ''' The issuer name is plain element text with no parsing here.
    ''' </summary>
    <XmlElement(Form:=XmlSchemaForm.Unqualified)> _
    Public X509IssuerName As String

    ''' <summary>
    ''' The serial number is kept as a String typed xs:integer, because certificate serials can
    ''' exceed the range of Long.
    ''' </summary>
    <XmlElement(DataType:="integer", Form:=XmlSchemaForm.Unqualified)> _
    Public X509SerialNumber As String
End Class

''' <summary>
''' For example, to write one certificate, set Items(0) to its bytes and ItemsElementName(0) to
''' ItemsChoiceType.X509Certificate.
''' </summary>
<XmlRoot("X509Data", [Namespace]:="", IsNullable:=False)> Public Class X509DataType
    ''' <summary>
    ''' Items and ItemsElementName are parallel arrays of the same length, and entry i of
    ''' ItemsElementName names Items(i). X509SKI, X509Certificate and X509CRL share the Byte()
    ''' type, so they can only be told apart through the choice array.
    ''' </summary>
    <XmlChoiceIdentifier("ItemsElementName"), _
        XmlElement("X509IssuerSerial", Form:=XmlSchemaForm.Unqualified, Type:=GetType(X509IssuerSerialType)), _
        XmlElement("X509SKI", Form:=XmlSchemaForm.Unqualified, DataType:="base64Binary", Type:=GetType(Byte())), _
        XmlElement("X509SubjectName", Form:=XmlSchemaForm.Unqualified, Type:=GetType(String)), _
        XmlElement("X509Certificate", Form:=XmlSchemaForm.Unqualified, DataType:="base64Binary", Type:=GetType(Byte())), _
        XmlElement("X509CRL", Form:=XmlSchemaForm.Unqualified, DataType:="base64Binary", Type:=GetType(Byte())), _
        XmlAnyElement()> _
    Public Items() As Object

    ''' <summary>
    ''' XmlIgnore wins over XmlElement here, so this array is never emitted.
    ''' </summary>
    <XmlElement("ItemsElementName"), XmlIgnore()> _
    Public ItemsElementName() As ItemsChoiceType
End Class

''' <summary>
''' Points at key information held elsewhere through URI and Type, with optional transforms.
''' </summary>
<XmlRoot("RetrievalMethod", [Namespace]:="", IsNullable:=False)> Public Class RetrievalMethodType
    ''' <summary>
    ''' The transforms are written inside a Transforms wrapper, one Transform child per entry.
    ''' IsNullable False means Nothing entries are skipped, not written as xsi:nil.
    ''' </summary>
    <XmlArrayItem("Transform", IsNullable:=False)> _
    Public Transforms() As TransformType


    ''' <summary>
    ''' URI and Type are both attributes of RetrievalMethod, not child elements.
    ''' </summary>
    <XmlAttribute(DataType:="anyURI")> _
    Public URI As String

    ''' <summary>
    ''' The field name Type is used as is for the attribute name.
    ''' </summary>
    <XmlAttribute(DataType:="anyURI")> _
    Public Type As String
End Class

''' <summary>
''' Serialized alone as a Transform root; inside Transforms wrappers the XmlArrayItem name Transform
''' is used.
''' </summary>
<XmlRoot("Transform", [Namespace]:="", IsNullable:=False)> Public Class TransformType
    ''' <summary>
    ''' XPath strings are held as String. Any other child element arrives as an XmlElement
    ''' through XmlAnyElement.
    ''' </summary>
    <XmlElement("XPath", GetType(String), Form:=XmlSchemaForm.Unqualified), _
    XmlAnyElement()> _
    Public Items() As Object

    ''' <summary>
    ''' Unlike ObjectType, text and elements land in separate arrays here, so their relative order
    ''' is not kept.
    ''' </summary>
    <XmlText()> _
    Public Text() As String


    ''' <summary>
    ''' The algorithm is given as a URI attribute on each Transform.
    ''' </summary>
    <XmlAttribute(DataType:="anyURI")> _
    Public Algorithm As String
End Class

''' <summary>
''' Both parts are raw big-endian style byte arrays carried as base64 element text; no key object is
''' built here.
''' </summary>
<XmlRoot("RSAKeyValue", [Namespace]:="", IsNullable:=False)> Public Class RSAKeyValueType
    ''' <summary>
    ''' Modulus is written before Exponent, following declaration order.
    ''' </summary>
    <XmlElement(DataType:="base64Binary", Form:=XmlSchemaForm.Unqualified)> _
    Public Modulus() As Byte

    ''' <summary>
    ''' An Exponent left Nothing is omitted.
    ''' </summary>
    <XmlElement(DataType:="base64Binary", Form:=XmlSchemaForm.Unqualified)> _
    Public Exponent() As Byte
End Class

''' <summary>
''' Each parameter is an independent base64 element; none is computed from another.
''' </summary>
<XmlRoot("DSAKeyValue", [Namespace]:="", IsNullable:=False)> Public Class DSAKeyValueType
    ''' <summary>
    ''' P, Q, G and Y come first in the output.
    ''' </summary>
    <XmlElement(DataType:="base64Binary", Form:=XmlSchemaForm.Unqualified)> _
    Public P() As Byte

    <XmlElement(DataType:="base64Binary", Form:=XmlSchemaForm.Unqualified)> _
    Public Q() As Byte

    <XmlElement(DataType:="base64Binary", Form:=XmlSchemaForm.Unqualified)> _
    Public G() As Byte

    ''' <summary>
    ''' Y is written after G, in declaration order.
    ''' </summary>
    <XmlElement(DataType:="base64Binary", Form:=XmlSchemaForm.Unqualified)> _
    Public Y() As Byte

    ''' <summary>
    ''' J follows Y, Seed and PgenCounter come last.
    ''' </summary>
    <XmlElement(DataType:="base64Binary", Form:=XmlSchemaForm.Unqualified)> _
    Public J() As Byte

    ''' <summary>
    ''' Seed and PgenCounter are separate byte arrays; nothing checks that both or neither are
    ''' present.
    ''' </summary>
    <XmlElement(DataType:="base64Binary", Form:=XmlSchemaForm.Unqualified)> _
    Public Seed() As Byte

    <XmlElement(DataType:="base64Binary", Form:=XmlSchemaForm.Unqualified)> _
    Public PgenCounter() As Byte
End Class

''' <summary>
''' Serialized alone, the root is KeyValue.
''' </summary>
<XmlRoot("KeyValue", [Namespace]:="", IsNullable:=False)> Public Class KeyValueType
    ''' <summary>
    ''' DSAKeyValueType and RSAKeyValueType are distinct types, so the serializer picks the
    ''' element name from the runtime type of Item and no choice identifier is needed.
    ''' </summary>
    <XmlElement("DSAKeyValue", GetType(DSAKeyValueType)), _
    XmlElement("RSAKeyValue", GetType(RSAKeyValueType)), _
    XmlAnyElement()> _
    Public Item As Object


    ''' <summary>
    ''' Stray text inside KeyValue is kept here, apart from Item.
    ''' </summary>
    <XmlText()> _
    Public Text() As String
End Class

''' <summary>
''' Items may hold any mix of the listed element types, in any order, each paired with a name in
''' ItemsElementName.
''' </summary>
<XmlRoot("KeyInfo", [Namespace]:="", IsNullable:=False)> Public Class KeyInfoType
    ''' <summary>
    ''' KeyName and MgmtData are both String, so ItemsElementName must carry one entry per Items
    ''' entry to name each one.
    ''' </summary>
    <XmlChoiceIdentifier("ItemsElementName")> _
    <XmlElement("KeyName", GetType(String)), _
     XmlElement("KeyValue", GetType(KeyValueType)), _
     XmlElement("RetrievalMethod", GetType(RetrievalMethodType)), _
     XmlElement("X509Data", GetType(X509DataType)), _
     XmlElement("PGPData", GetType(PGPDataType)), _
     XmlElement("SPKIData", GetType(SPKIDataType)), _
     XmlElement("MgmtData", GetType(String)), _
     XmlAnyElement()> _
    Public Items() As Object

    ''' <summary>
    ''' This array is only the choice identifier for Items and is never written itself.
    ''' </summary>
    <XmlElement("ItemsElementName"), XmlIgnore()> _
    Public ItemsElementName() As ItemsChoiceType1

    ''' <summary>
    ''' Text nodes directly inside KeyInfo are collected here.
    ''' </summary>
    <XmlText()> _
    Public Text() As String


    ''' <summary>
    ''' Same xs:ID rule as ObjectType.Id applies.
    ''' </summary>
    <XmlAttribute(DataType:="ID")> _
    Public Id As String
End Class

<XmlRoot("SignatureValue", [Namespace]:="", IsNullable:=False)> Public Class SignatureValueType
    ''' <summary>
    ''' An xs:ID attribute; a value that is not a valid name without colon is rejected.
    ''' </summary>
    <XmlAttribute(DataType:="ID")> _
    Public Id As String

    ''' <summary>
    ''' The signature bytes are carried as base64 text of SignatureValue.
    ''' </summary>
    <XmlText(DataType:="base64Binary")> _
    Public Value() As Byte
End Class

''' <summary>
''' Algorithm is an attribute and any inner content goes through Any.
''' </summary>
<XmlRoot("DigestMethod", [Namespace]:="", IsNullable:=False)> Public Class DigestMethodType
    ''' <summary>
    ''' Text and child elements are gathered together in document order.
    ''' </summary>
    <XmlText()> _
    <XmlAnyElement()> _
    Public Any() As XmlNode


    ''' <summary>
    ''' The digest algorithm is carried only as a URI string.
    ''' </summary>
    <XmlAttribute(DataType:="anyURI")> _
    Public Algorithm As String
End Class

''' <summary>
''' Serialized alone, the root is Reference.
''' </summary>
<XmlRoot("Reference", [Namespace]:="", IsNullable:=False)> Public Class ReferenceType
    ''' <summary>
    ''' Written inside a Transforms wrapper, one Transform per entry.
    ''' </summary>
    <XmlArrayItem("Transform", IsNullable:=False)> _
    Public Transforms() As TransformType


    ''' <summary>
    ''' Without an attribute, the element is named after the field, DigestMethod.
    ''' </summary>
    Public DigestMethod As DigestMethodType


    ''' <summary>
    ''' DigestValue is base64 element text. Content that is not valid base64 makes
    ''' deserialization fail.
    ''' </summary>
    <XmlElement(DataType:="base64Binary")> _
    Public DigestValue() As Byte


    ''' <summary>
    ''' Same xs:ID rule as on other Id attributes.
    ''' </summary>
    <XmlAttribute(DataType:="ID")> _
    Public Id As String


    ''' <summary>
    ''' URI names what the reference points at.
    ''' </summary>
    <XmlAttribute(DataType:="anyURI")> _
    Public URI As String


    ''' <summary>
    ''' Type is another URI attribute, independent of URI.
    ''' </summary>
    <XmlAttribute(DataType:="anyURI")> _
    Public Type As String
End Class

''' <summary>
''' Serialized alone, the root is SignatureMethod.
''' </summary>
<XmlRoot("SignatureMethod", [Namespace]:="", IsNullable:=False)> Public Class SignatureMethodType
    ''' <summary>
    ''' This is kept as a String typed xs:integer, so its value passes through without a numeric
    ''' conversion.
    ''' </summary>
    <XmlElement(DataType:="integer", Form:=XmlSchemaForm.Unqualified)> _
    Public HMACOutputLength As String

    ''' <summary>
    ''' Text and any unmapped children are kept together in order.
    ''' </summary>
    <XmlText()> _
    <XmlAnyElement()> _
    Public Any() As XmlNode


    ''' <summary>
    ''' The signature algorithm is a URI attribute.
    ''' </summary>
    <XmlAttribute(DataType:="anyURI")> _
    Public Algorithm As String
End Class

''' <summary>
''' Holds the canonicalization algorithm URI and any inner content.
''' </summary>
<XmlRoot("CanonicalizationMethod", [Namespace]:="", IsNullable:=False)> Public Class CanonicalizationMethodType
    ''' <summary>
    ''' Text and any child elements are gathered in document order.
    ''' </summary>
    <XmlText()> _
    <XmlAnyElement()> _
    Public Any() As XmlNode


    ''' <summary>
    ''' The algorithm is a plain URI string attribute.
    ''' </summary>
    <XmlAttribute(DataType:="anyURI")> _
    Public Algorithm As String
End Class

''' <summary>
''' Groups the canonicalization method, signature method and references, written in that order.
''' </summary>
<XmlRoot("SignedInfo", [Namespace]:="", IsNullable:=False)> Public Class SignedInfoType
    ''' <summary>
    ''' Element named after the field, CanonicalizationMethod.
    ''' </summary>
    Public CanonicalizationMethod As CanonicalizationMethodType


    ''' <summary>
    ''' Element named after the field, SignatureMethod.
    ''' </summary>
    Public SignatureMethod As SignatureMethodType

    ''' <summary>
    ''' Each reference is written as its own Reference element directly under SignedInfo, with
    ''' no wrapper element.
    ''' </summary>
    <XmlElement("Reference")> _
    Public Reference() As ReferenceType

    ''' <summary>
    ''' Same xs:ID rule as on other Id attributes.
    ''' </summary>
    <XmlAttribute(DataType:="ID")> _
    Public Id As String
End Class


'******** CHOIX DES ELEMENTS DE SIGNATURE ********

Public Enum ItemsChoiceType
    ''' <summary>
    ''' Member names match the XmlElement names on X509DataType.Items; this name selects the element
    ''' when the item type alone cannot.
    ''' </summary>
    X509IssuerSerial
    X509SKI
    X509SubjectName
    X509Certificate
    X509CRL
    ''' <summary>
    ''' The "##any:" name pairs with the XmlAnyElement slot, so an XmlElement in Items needs Item
    ''' here.
    ''' </summary>
    <XmlEnum("##any:")> Item
End Enum

Public Enum ItemsChoiceType1
    ''' <summary>
    ''' Names match the KeyInfoType.Items elements; KeyName and MgmtData, both String, depend on
    ''' this to be told apart.
    ''' </summary>
    KeyName
    KeyValue
    RetrievalMethod
    X509Data
    PGPData
    SPKIData
    MgmtData
    ''' <summary>
    ''' Pairs with entries captured by XmlAnyElement.
    ''' </summary>
    <XmlEnum("##any:")> Item
End Enum

Public Enum ItemChoiceType1
    ''' <summary>
    ''' PGPKeyID and PGPKeyPacket pick the element name for a Byte() item.
    ''' </summary>
    PGPKeyID
    PGPKeyPacket
    ''' <summary>
    ''' Used when PGPDataType.Item holds an unmapped element.
    ''' </summary>
    <XmlEnum("##any:")> Item
End Enum


'******** PES_ALLER RECETTES ********

<XmlRoot("PES_Aller", [Namespace]:="", IsNullable:=False)> Public Class PES_Aller
    ''' <summary>
    ''' Serializing a PES_Aller writes a PES_Aller root with Enveloppe, EnTetePES, PES_RecetteAller
    ''' and PES_PJ children in this order; any left Nothing is omitted.
    ''' </summary>
    <XmlElement(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> Public Enveloppe As TEnveloppe
    ''' <summary>
    ''' The header sits between the envelope and the receipt data.
    ''' </summary>
    <XmlElement(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> Public EnTetePES As TEnTetePES
    ''' <summary>
    ''' PES_RecetteAller holds the bordereaux and their pieces.
    ''' </summary>
    <XmlElement(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> Public PES_RecetteAller As TPES_RecetteAller
    ''' <summary>
    ''' Attachments come last, after all receipt data.
    ''' </summary>
    <XmlElement(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> Public PES_PJ As TPES_PJs
End Class

Public Class TCarteVisite
    ''' <summary>
    ''' Sigle and Adresse are both single text values in V.
    ''' </summary>
    <XmlElement(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> Public Sigle As Base_Texte32
    <XmlElement(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> Public Adresse As Base_Texte38
End Class

Public Class TEnTetePES
    ''' <summary>
    ''' DteStr is text in V; no date conversion happens.
    ''' </summary>
    <XmlElement(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> Public DteStr As Base_Date
    <XmlElement(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> Public IdPost As Base_Texte7
    ''' <summary>
    ''' IdColl and FinJur are numeric-named but still plain text.
    ''' </summary>
    <XmlElement(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> Public IdColl As Base_Num14
    <XmlElement(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> Public FinJur As Base_Num20
    <XmlElement(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> Public CodCol As Base_Alphanum3
    <XmlElement(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> Public CodBud As Base_Alphanum2
    ''' <summary>
    ''' Last header child, after the two codes.
    ''' </summary>
    <XmlElement(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> Public LibelleColBud As Base_Texte38
End Class

Public Class TPES_RecetteAller
    ''' <summary>
    ''' The header is written before any Bordereau.
    ''' </summary>
    <XmlElement(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> Public EnTeteRecette As TPES_RecetteAllerEnTeteRecette
    ''' <summary>
    ''' Each array entry becomes its own Bordereau element, with no wrapper.
    ''' </summary>
    <XmlElement("Bordereau", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> Public Bordereau() As TBordereau
End Class

Public Class TPES_RecetteAllerEnTeteRecette
    <XmlElement(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> Public IdVer As Base_Num2
    <XmlElement(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> Public InfoDematerialisee As Base_Booleen
End Class

Public Class TBordereau
    ''' <summary>
    ''' BlocBordereau is written before the Piece list.
    ''' </summary>
    <XmlElement(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> Public BlocBordereau As TBlocBordereau
    ''' <summary>
    ''' Pieces repeat directly under Bordereau, in array order.
    ''' </summary>
    <XmlElement("Piece", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> Public Piece() As TPiece
End Class

Public Class TBlocBordereau
    ''' <summary>
    ''' Exer is labelled xs:gYear through Base_Annee.
    ''' </summary>
    <XmlElement(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> Public Exer As Base_Annee
    <XmlElement(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> Public IdBord As Base_Num7
    <XmlElement(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> Public DteBordEm As Base_Date
    <XmlElement(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> Public TypBord As TTypBord
    ''' <summary>
    ''' Nothing here counts Piece entries into NbrPce or sums amounts into the totals below; the
    ''' caller keeps them consistent.
    ''' </summary>
    <XmlElement(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> Public NbrPce As Base_Num5
    <XmlElement(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> Public MtCumulAnnuel As Base_Montant
    <XmlElement(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> Public MtBordHt As Base_Montant
    ''' <summary>
    ''' MtBordTVA is the last bordereau child.
    ''' </summary>
    <XmlElement(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> Public MtBordTVA As Base_Montant
End Class

Public Class TPiece
    ''' <summary>
    ''' BlocPiece comes before the repeated LigneDePiece elements.
    ''' </summary>
    <XmlElement(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> Public BlocPiece As TBlocPiece
    ''' <summary>
    ''' Each entry becomes a LigneDePiece element, with no wrapper.
    ''' </summary>
    <XmlElement("LigneDePiece", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> Public LigneDePiece() As TLigneDePiece
End Class

Public Class TBlocPiece
    ''' <summary>
    ''' IdPce is text in V, shared in type with TRattachPiece.IdPceOrig.
    ''' </summary>
    <XmlElement(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> Public IdPce As Base_Num13
    <XmlElement(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> Public TypPce As TTypPce
    <XmlElement(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> Public NatPce As TNatPce
    ''' <summary>
    ''' Edition uses the single-code TTypEdition, so it writes "02" when set.
    ''' </summary>
    <XmlElement(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> Public Edition As TTypEdition
    <XmlElement(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> Public NumeroFacture As Base_Texte20
    <XmlElement(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> Public NumeroMarche As Base_Texte50
    <XmlElement(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> Public NumeroEngagement As Base_Texte50
    <XmlElement(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> Public CodeService As Base_Texte100
    <XmlElement(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> Public NomService As Base_Texte100
    <XmlElement(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> Public IdRol As Base_Num7
    <XmlElement(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> Public ObjPce As Base_Texte160
    ''' <summary>
    ''' Each PJ reference is a separate PJRef element at the end of BlocPiece.
    ''' </summary>
    <XmlElement("PJRef", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> Public PJRef() As TPJReference
End Class

Public Class TPJReference
    ''' <summary>
    ''' Support defaults to code "01".
    ''' </summary>
    <XmlElement(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> Public Support As TPJReferenceSupport
    ''' <summary>
    ''' IdUnique shares its type with TPES_PJ.IdUnique.
    ''' </summary>
    <XmlElement(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> Public IdUnique As Base_Alphanum50
    ''' <summary>
    ''' NomPJ mirrors the name field on TPES_PJ.
    ''' </summary>
    <XmlElement(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> Public NomPJ As Base_Texte100
End Class

Public Class TLigneDePiece
    ''' <summary>
    ''' BlocLignePiece precedes the repeated Tiers elements.
    ''' </summary>
    <XmlElement(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> Public BlocLignePiece As TBlocLignePiece
    ''' <summary>
    ''' Each tiers entry is a Tiers element, with no wrapper.
    ''' </summary>
    <XmlElement("Tiers", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> Public Tiers() As TTiers
End Class

Public Class TBlocLignePiece
    ''' <summary>
    ''' InfoLignePiece is written first in the line block.
    ''' </summary>
    <XmlElement(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> Public InfoLignePiece As TInfoLignePiece
    ''' <summary>
    ''' The field is named Item but the XmlElement name makes it InfoPrelevement in the XML.
    ''' </summary>
    <XmlElement("InfoPrelevement", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> Public Item As TInfoPrelevement
    ''' <summary>
    ''' RattachPiece links back to an earlier piece through its own fields.
    ''' </summary>
    <XmlElement(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> Public RattachPiece As TRattachPiece
    ''' <summary>
    ''' LiensIdent closes the line block.
    ''' </summary>
    <XmlElement(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> Public LiensIdent As TLiensIdent
End Class

Public Class TInfoLignePiece
    ''' <summary>
    ''' IdLigne is text; TRattachPiece.IdLigneOrig has the same type.
    ''' </summary>
    <XmlElement(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> Public IdLigne As Base_Num6
    <XmlElement(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> Public CodProdLoc As Base_Alphanum4
    <XmlElement(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> Public Nature As Base_Num12
    <XmlElement(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> Public Fonction As Base_Num10
    <XmlElement(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> Public Operation As Base_Num10
    ''' <summary>
    ''' TxTva is Base_Taux text; nothing derives MtTVA from it and MtHT.
    ''' </summary>
    <XmlElement(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> Public TxTva As Base_Taux
    <XmlElement(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> Public Majo As Base_Booleen
    <XmlElement(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> Public TvaIntraCom As Base_Booleen
    <XmlElement(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> Public MtHT As Base_Montant
    ''' <summary>
    ''' MtHT and MtTVA are set independently by the caller.
    ''' </summary>
    <XmlElement(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> Public MtTVA As Base_Montant
End Class

Public Class TInfoPrelevement
    ''' <summary>
    ''' NatPrel has two codes, and unset it writes "01".
    ''' </summary>
    <XmlElement(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> Public NatPrel As TNatPrel
    ''' <summary>
    ''' PerPrel defaults to code "01".
    ''' </summary>
    <XmlElement(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> Public PerPrel As TPerPrel
    <XmlElement(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> Public DtePrel As Base_Date
    ''' <summary>
    ''' MtPrel uses Base_MontantPositifStrict, still plain text with no sign check here.
    ''' </summary>
    <XmlElement(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> Public MtPrel As Base_MontantPositifStrict
End Class

Public Class TRattachPiece
    ''' <summary>
    ''' NatPceOrig uses a three-code list.
    ''' </summary>
    <XmlElement(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> Public NatPceOrig As TNatPceOrig
    <XmlElement(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> Public ExerRat As Base_Annee
    ''' <summary>
    ''' IdPceOrig and IdLigneOrig share types with IdPce and IdLigne.
    ''' </summary>
    <XmlElement(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> Public IdPceOrig As Base_Num13
    <XmlElement(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> Public IdLigneOrig As Base_Num6
End Class

Public Class TLiensIdent
    ''' <summary>
    ''' Each identifier is optional; a Nothing value writes no element.
    ''' </summary>
    <XmlElement(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> Public IdMarche As Base_Texte30
    <XmlElement(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> Public IdEmpruntOrdo As Base_Texte24
    <XmlElement(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> Public IdActif As Base_Texte25
    ''' <summary>
    ''' IdRegie is the last identifier written.
    ''' </summary>
    <XmlElement(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> Public IdRegie As Base_Texte10
End Class

Public Class TTiers
    ''' <summary>
    ''' InfoTiers is written before Adresse.
    ''' </summary>
    <XmlElement(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> Public InfoTiers As TInfoTiersRecette
    ''' <summary>
    ''' Adresse uses TAdresse, which adds DteAdr compared with TAdresseFacture.
    ''' </summary>
    <XmlElement(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> Public Adresse As TAdresse
End Class

Public Class TInfoTiersRecette
    ''' <summary>
    ''' IdTiers here is Base_Texte15.
    ''' </summary>
    <XmlElement(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> Public IdTiers As Base_Texte15
    <XmlElement(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> Public NatIdTiers As TNatIdTiers
    <XmlElement(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> Public RefTiers As Base_Texte30
    <XmlElement(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> Public CatTiers As TCatTiers
    <XmlElement(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> Public NatJur As TNatJur
    ''' <summary>
    ''' TypTiers uses the single-code TTypTiers.
    ''' </summary>
    <XmlElement(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> Public TypTiers As TTypTiers
    <XmlElement(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> Public Civilite As Base_Texte10
    <XmlElement(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> Public Nom As Base_Texte38
    <XmlElement(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> Public ComplNom As Base_Texte38
    ''' <summary>
    ''' Name fields follow the coded fields, as in TInfoTiersFacture.
    ''' </summary>
    <XmlElement(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> Public Prenom As Base_Texte38
End Class

Public Class TAdresse
    ''' <summary>
    ''' TypAdr must be set, since its enum has no member 0.
    ''' </summary>
    <XmlElement(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> Public TypAdr As TAdresseTypAdr
    <XmlElement(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> Public Adr1 As Base_Texte38
    <XmlElement(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> Public Adr2 As Base_Texte38
    <XmlElement(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> Public Adr3 As Base_Texte38
    <XmlElement(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> Public CP As Base_Texte5
    <XmlElement(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> Public Ville As Base_Texte38
    <XmlElement(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> Public CodRes As Base_Booleen
    ''' <summary>
    ''' CodPays is text in V.
    ''' </summary>
    <XmlElement(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> Public CodPays As Base_Num3
    ''' <summary>
    ''' DteAdr is written last and exists only on this address type.
    ''' </summary>
    <XmlElement(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> Public DteAdr As Base_Date
End Class


'******** DONNEES FACTURE_PES INDIVIDUELLE ********

Public Class TFacturePESIndiv
    ''' <summary>
    ''' Dates are text in V, written as given.
    ''' </summary>
    <XmlElement(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> Public DateEmission As Base_Date
    <XmlElement(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> Public DateReglement As Base_Date
    <XmlElement(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> Public NumeroFacture As Base_Texte50
    <XmlElement(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> Public ModalitesReglement As Base_Texte250
    <XmlElement(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> Public ModalitesContestation As Base_Texte420
    ''' <summary>
    ''' ModeRecouvrement is a Base_Booleen, so its text is the caller's choice.
    ''' </summary>
    <XmlElement(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> Public ModeRecouvrement As Base_Booleen
    <XmlElement(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> Public ConditionsGen As Base_Texte250
    ''' <summary>
    ''' Debiteur nests the address, tiers info, extra contact and bank account.
    ''' </summary>
    <XmlElement(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> Public Debiteur As TTiersFacture
    <XmlElement(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> Public Objet As Base_Texte160
    ''' <summary>
    ''' Each invoice line becomes a LigneFacture element, with no wrapper, after Objet.
    ''' </summary>
    <XmlElement("LigneFacture", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> Public LigneFacture() As TLigneFacture
    ''' <summary>
    ''' Totals are not computed from the lines; the caller fills them.
    ''' </summary>
    <XmlElement(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> Public TotalAPayer As TTotalAPayer
    ''' <summary>
    ''' RefTitre points to a receipt title by year, bordereau, line and number.
    ''' </summary>
    <XmlElement(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> Public RefTitre As TRefTitre
    ''' <summary>
    ''' The optical slip lines come last in the invoice.
    ''' </summary>
    <XmlElement(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> Public TalonOptique2Lignes As TTalonOptique2Lignes
End Class

Public Class TTiersFacture
    ''' <summary>
    ''' Adresse is written before InfoTiers here, the reverse of TTiers.
    ''' </summary>
    <XmlElement(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> Public Adresse As TAdresseFacture
    <XmlElement(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> Public InfoTiers As TInfoTiersFacture
    <XmlElement(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> Public InfoSupplTiers As TInfoSupplTiersFacture
    ''' <summary>
    ''' CpteBancaire is the last child of the debtor.
    ''' </summary>
    <XmlElement(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> Public CpteBancaire As TBancaireFacture
End Class

Public Class TInfoSupplTiersFacture
    ''' <summary>
    ''' NumTel2 and HorairesOuv2 are plain text.
    ''' </summary>
    <XmlElement(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> Public NumTel2 As Base_Texte20
    <XmlElement(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> Public HorairesOuv2 As Base_Texte38
End Class

Public Class TTotalAPayer
    ''' <summary>
    ''' MtTotalHT, MtTotalTVA and MtTotalTTC are independent strings; nothing checks that they add
    ''' up.
    ''' </summary>
    <XmlElement(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> Public MtTotalHT As Base_Montant
    ''' <summary>
    ''' MtTotalTVA uses the Light amount type while the other two use Base_Montant.
    ''' </summary>
    <XmlElement(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> Public MtTotalTVA As Base_Montant_Light
    <XmlElement(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> Public MtTotalTTC As Base_Montant
End Class

Public Class TRefTitre
    ''' <summary>
    ''' Exercice is labelled xs:gYear.
    ''' </summary>
    <XmlElement(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> Public Exercice As Base_Annee
    <XmlElement(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> Public NumBordereau As Base_Num7
    <XmlElement(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> Public NumLigne As Base_Num6
    ''' <summary>
    ''' NumTitre is text in V.
    ''' </summary>
    <XmlElement(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> Public NumTitre As Base_Num13
End Class

Public Class TTalonOptique2Lignes
    ''' <summary>
    ''' Ligne1 and Ligne2 share Base_Num60TalonOptique and are written in that order.
    ''' </summary>
    <XmlElement(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> Public Ligne1 As Base_Num60TalonOptique
    <XmlElement(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> Public Ligne2 As Base_Num60TalonOptique
End Class
