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

Public Class Base_Alphanum20
    <XmlAttribute> Public V As String
End Class

Public Class Base_Alphanum3
    <XmlAttribute> Public V As String
End Class

Public Class Base_Alphanum50
    <XmlAttribute> Public V As String
End Class

Public Class Base_Annee
    <XmlAttribute(DataType:="gYear")> Public V As String
End Class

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

Public Class TDomaine
    ''' <summary>
    ''' V is an enum, a value type, so the attribute is always written. If V is never set, the
    ''' enum's default member is written. A number that is not a defined member makes the
    ''' serializer throw.
    ''' </summary>
    <XmlAttribute> Public V As TDomaineV

End Class

Public Class TParametres
    ''' <summary>
    ''' The Unqualified form keeps these child elements out of the parent's namespace, and every
    ''' element in this file uses it. A field without this setting would come out qualified.
    ''' </summary>
    <XmlElement(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> Public Version As Base_Num2
    <XmlElement(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> Public TypFic As Base_Texte32
    <XmlElement(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> Public NomFic As Base_Texte100
End Class


'******** DONNEES REPARTITION BUDGET ********

Public Class TRepartitionBudget
    <XmlElement(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> Public CodeBudget As Base_Texte24
    <XmlElement(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> Public Mt As Base_Montant
End Class


'******** DONNEES LIGNE_FACTURE ********

Public Class TLigneFacture
    ''' <summary>
    ''' Date is a reserved word in Visual Basic and needs the brackets; the element is still
    ''' named Date.
    ''' </summary>
    <XmlElement(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> Public [Date] As Base_Date
    <XmlElement(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> Public CodeProduit As Base_Texte24
    <XmlElement(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> Public CodeNature As Base_Texte24
    <XmlElement(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> Public Libelle As Base_Texte200
    ''' <summary>
    ''' Unite has no XmlElement attribute, so its namespace form comes from the serializer
    ''' defaults rather than the Unqualified setting its neighbours use.
    ''' </summary>
    Public Unite As Base_Texte38
    <XmlElement(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> Public Quantite As Base_Montant
    <XmlElement(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> Public MtUnitaire As Base_Montant
    ''' <summary>
    ''' The serializer never writes or reads MtRemise, so any value put here is lost on a round
    ''' trip through XML.
    ''' </summary>
    <XmlIgnore()> Public MtRemise As Base_Montant
    <XmlElement(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> Public Taux As Base_Taux
    <XmlElement(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> Public MtHT As Base_Montant_Light
    <XmlElement(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> Public TauxTVA As Base_Taux_Light
    <XmlElement(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> Public MtTVA As Base_Montant_Light
    <XmlElement(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> Public MtTTC As Base_Montant
    <XmlElement(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> Public Ordre As Base_Num3
    <XmlElement(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> Public OrdreEdition As Base_Num3
    <XmlElement(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> Public Commentaire As Base_Texte100
End Class

'******** DONNEES COMPLEMENTAIRES EMETTEUR/DESTINATAIRE ********

Public Class TInfoSuppl
    <XmlElement(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> Public NumTel As Base_Texte20
    <XmlElement(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> Public HorairesOuv As Base_Texte38
    <XmlElement(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> Public CodeTipi As Base_Num7_Light
    <XmlElement(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> Public AdrTipi As Base_Texte200
    <XmlElement(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> Public RefBdf As Base_Alphanum13
    <XmlElement(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> Public InfoCode2D As Base_Texte64
End Class

'******** INFORMATION PROPRES AU COMPTE_BANCAIRE D'UNE FACTURE_PES ********

Public Class TBancaireFacture
    <XmlElement(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> Public BIC As Base_Texte11BIC
    <XmlElement(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> Public IBAN As Base_Texte34IBAN
    <XmlElement(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> Public TitCpte As Base_Texte32
End Class

'******** DONNEES ADRESSE POSTALE FACTURE_PES ********

Public Class TAdresseFacture
    <XmlElement(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> Public TypAdr As TTypAdr
    <XmlElement(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> Public Adr1 As Base_Texte38
    <XmlElement(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> Public Adr2 As Base_Texte38
    <XmlElement(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> Public Adr3 As Base_Texte38
    <XmlElement(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> Public CP As Base_Texte5
    <XmlElement(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> Public Ville As Base_Texte38
    <XmlElement(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> Public CodRes As Base_Booleen
    <XmlElement(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> Public CodPays As Base_Num3

End Class

'******** DONNEES SIGNATAIRE ********

Public Class TSignataire
    <XmlElement(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> Public Personne As TPersonneSignataire
    <XmlElement(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> Public Role As Base_Texte50
End Class

Public Class TPersonneSignataire
    <XmlElement(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> Public Nom As Base_Texte38
    <XmlElement(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> Public Prenom As Base_Texte38
End Class

'******** DONNEES INFORMATION_TVA D'UNE FACTURE_PES ********

Public Class TInformationTvaEmetteur
    <XmlElement(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> Public NumTVA As Base_Texte24
    <XmlElement(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> Public Service As Base_Texte24
End Class

'******** DONNEES INFORMATION TIERS FACTURE_PES ********

Public Class TInfoTiersFacture
    <XmlElement(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> Public IdTiers As Base_Alphanum18
    <XmlElement(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> Public NatIdTiers As TNatIdTiers
    <XmlElement(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> Public DteIdTiers As Base_Date
    <XmlElement(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> Public RefTiers As Base_Texte30
    <XmlElement(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> Public CatTiers As TCatTiers
    <XmlElement(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> Public NatJur As TNatJur
    <XmlElement(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> Public TypTiers As TTypTiersFacture
    <XmlElement(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> Public Civilite As Base_Texte10
    <XmlElement(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> Public Nom As Base_Texte38
    <XmlElement(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> Public ComplNom As Base_Texte38
    <XmlElement(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> Public Prenom As Base_Texte38
End Class

Public Class TTypTiersFacture
    <XmlAttribute> Public V As TTypTiersFactureV
End Class

'********  BALISE TYPE FACTURE  ********

Public Class TTypeFacture
    <XmlAttribute> Public V As TTypeFactureV
End Class

Public Class TEnveloppe
    ''' <summary>
    ''' A field left as Nothing is simply omitted from the envelope.
    ''' </summary>
    <XmlElement(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> Public Parametres As TParametres
    <XmlElement(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> Public Emetteur As TCarteVisite
    <XmlElement(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> Public Recepteur As TCarteVisite
End Class


'*** Objets de Base Comptabilité publique *** '

Public Class TPES_RefCompta
    Inherits Object
    '---------------------------------------------------------------------
    ' Définit l'objet spécifié par un domaine, un exercice, un
    ' type d'objet, un identifiant et éventuellement un complément
    ' d'identifiant
    '---------------------------------------------------------------------
    <XmlElement(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> Public Domaine As TDomaine
    <XmlElement(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> Public Exercice As Base_Annee
    <XmlElement(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> Public TypeObjet As Base_Num2
    <XmlElement(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> Public Identifiant As Base_Alphanum20
    ''' <summary>
    ''' The header comment marks this complement as optional, so it may stay Nothing, in which
    ''' case no element is written.
    ''' </summary>
    <XmlElement(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> Public ComplementIdentifiant As Base_Alphanum20
    <XmlElement(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> Public IdTiers As Base_Texte15
End Class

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

Public Class TPES_PJContenu
    <XmlElement(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> Public Fichier As TPES_PJContenuFichier
End Class

''' <summary>
''' XmlInclude lets a TPES_PJsPJ instance sit where TPES_PJ is declared and be written with
''' xsi:type. Without it, the serializer throws on the derived type.
''' </summary>
<XmlInclude(GetType(TPES_PJsPJ))> Public Class TPES_PJ
    <XmlElement(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> Public Contenu As TPES_PJContenu
    <XmlElement(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> Public IdUnique As Base_Alphanum50
    <XmlElement(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> Public ServeurId As Base_Alphanum20
    <XmlElement(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> Public NomPJ As Base_Texte100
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

Public Class TPES_PJsEnTetePES_PJ
    Inherits Object
    <XmlElement(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> Public IdVer As Base_Num2
End Class

Public Class TPES_PJs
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

    <XmlAttribute()> _
            Public MimeType As String

    <XmlAttribute(DataType:="anyURI")> _
    Public Encoding As String
End Class

<XmlRoot("SPKIData", [Namespace]:="", IsNullable:=False)> Public Class SPKIDataType
    ''' <summary>
    ''' Each inner byte array becomes its own SPKISexp element, holding base64 text.
    ''' </summary>
    <XmlElement("SPKISexp", Form:=XmlSchemaForm.Unqualified, DataType:="base64Binary")> _
    Public SPKISexp As Byte()()


    <XmlAnyElement()> _
    Public Any As XmlElement
End Class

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

Public Class X509IssuerSerialType
    <XmlElement(Form:=XmlSchemaForm.Unqualified)> _
    Public X509IssuerName As String

    ''' <summary>
    ''' The serial number is kept as a String typed xs:integer, because certificate serials can
    ''' exceed the range of Long.
    ''' </summary>
    <XmlElement(DataType:="integer", Form:=XmlSchemaForm.Unqualified)> _
    Public X509SerialNumber As String
End Class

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

<XmlRoot("RetrievalMethod", [Namespace]:="", IsNullable:=False)> Public Class RetrievalMethodType
    ''' <summary>
    ''' The transforms are written inside a Transforms wrapper, one Transform child per entry.
    ''' IsNullable False means Nothing entries are skipped, not written as xsi:nil.
    ''' </summary>
    <XmlArrayItem("Transform", IsNullable:=False)> _
    Public Transforms() As TransformType


    <XmlAttribute(DataType:="anyURI")> _
    Public URI As String

    <XmlAttribute(DataType:="anyURI")> _
    Public Type As String
End Class

<XmlRoot("Transform", [Namespace]:="", IsNullable:=False)> Public Class TransformType
    ''' <summary>
    ''' XPath strings are held as String. Any other child element arrives as an XmlElement
    ''' through XmlAnyElement.
    ''' </summary>
    <XmlElement("XPath", GetType(String), Form:=XmlSchemaForm.Unqualified), _
    XmlAnyElement()> _
    Public Items() As Object

    <XmlText()> _
    Public Text() As String


    <XmlAttribute(DataType:="anyURI")> _
    Public Algorithm As String
End Class

<XmlRoot("RSAKeyValue", [Namespace]:="", IsNullable:=False)> Public Class RSAKeyValueType
    <XmlElement(DataType:="base64Binary", Form:=XmlSchemaForm.Unqualified)> _
    Public Modulus() As Byte

    <XmlElement(DataType:="base64Binary", Form:=XmlSchemaForm.Unqualified)> _
    Public Exponent() As Byte
End Class

<XmlRoot("DSAKeyValue", [Namespace]:="", IsNullable:=False)> Public Class DSAKeyValueType
    <XmlElement(DataType:="base64Binary", Form:=XmlSchemaForm.Unqualified)> _
    Public P() As Byte

    <XmlElement(DataType:="base64Binary", Form:=XmlSchemaForm.Unqualified)> _
    Public Q() As Byte

    <XmlElement(DataType:="base64Binary", Form:=XmlSchemaForm.Unqualified)> _
    Public G() As Byte

    <XmlElement(DataType:="base64Binary", Form:=XmlSchemaForm.Unqualified)> _
    Public Y() As Byte

    <XmlElement(DataType:="base64Binary", Form:=XmlSchemaForm.Unqualified)> _
    Public J() As Byte

    <XmlElement(DataType:="base64Binary", Form:=XmlSchemaForm.Unqualified)> _
    Public Seed() As Byte

    <XmlElement(DataType:="base64Binary", Form:=XmlSchemaForm.Unqualified)> _
    Public PgenCounter() As Byte
End Class

<XmlRoot("KeyValue", [Namespace]:="", IsNullable:=False)> Public Class KeyValueType
    ''' <summary>
    ''' DSAKeyValueType and RSAKeyValueType are distinct types, so the serializer picks the
    ''' element name from the runtime type of Item and no choice identifier is needed.
    ''' </summary>
    <XmlElement("DSAKeyValue", GetType(DSAKeyValueType)), _
    XmlElement("RSAKeyValue", GetType(RSAKeyValueType)), _
    XmlAnyElement()> _
    Public Item As Object


    <XmlText()> _
    Public Text() As String
End Class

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

    <XmlText()> _
    Public Text() As String


    <XmlAttribute(DataType:="ID")> _
    Public Id As String
End Class

<XmlRoot("SignatureValue", [Namespace]:="", IsNullable:=False)> Public Class SignatureValueType
    <XmlAttribute(DataType:="ID")> _
    Public Id As String

    ''' <summary>
    ''' The signature bytes are carried as base64 text of SignatureValue.
    ''' </summary>
    <XmlText(DataType:="base64Binary")> _
    Public Value() As Byte
End Class

<XmlRoot("DigestMethod", [Namespace]:="", IsNullable:=False)> Public Class DigestMethodType
    <XmlText()> _
    <XmlAnyElement()> _
    Public Any() As XmlNode


    <XmlAttribute(DataType:="anyURI")> _
    Public Algorithm As String
End Class

<XmlRoot("Reference", [Namespace]:="", IsNullable:=False)> Public Class ReferenceType
    <XmlArrayItem("Transform", IsNullable:=False)> _
    Public Transforms() As TransformType


    Public DigestMethod As DigestMethodType


    ''' <summary>
    ''' DigestValue is base64 element text. Content that is not valid base64 makes
    ''' deserialization fail.
    ''' </summary>
    <XmlElement(DataType:="base64Binary")> _
    Public DigestValue() As Byte


    <XmlAttribute(DataType:="ID")> _
    Public Id As String


    <XmlAttribute(DataType:="anyURI")> _
    Public URI As String


    <XmlAttribute(DataType:="anyURI")> _
    Public Type As String
End Class

<XmlRoot("SignatureMethod", [Namespace]:="", IsNullable:=False)> Public Class SignatureMethodType
    ''' <summary>
    ''' This is kept as a String typed xs:integer, so its value passes through without a numeric
    ''' conversion.
    ''' </summary>
    <XmlElement(DataType:="integer", Form:=XmlSchemaForm.Unqualified)> _
    Public HMACOutputLength As String

    <XmlText()> _
    <XmlAnyElement()> _
    Public Any() As XmlNode


    <XmlAttribute(DataType:="anyURI")> _
    Public Algorithm As String
End Class

<XmlRoot("CanonicalizationMethod", [Namespace]:="", IsNullable:=False)> Public Class CanonicalizationMethodType
    <XmlText()> _
    <XmlAnyElement()> _
    Public Any() As XmlNode


    <XmlAttribute(DataType:="anyURI")> _
    Public Algorithm As String
End Class

<XmlRoot("SignedInfo", [Namespace]:="", IsNullable:=False)> Public Class SignedInfoType
    Public CanonicalizationMethod As CanonicalizationMethodType


    Public SignatureMethod As SignatureMethodType

    ''' <summary>
    ''' Each reference is written as its own Reference element directly under SignedInfo, with
    ''' no wrapper element.
    ''' </summary>
    <XmlElement("Reference")> _
    Public Reference() As ReferenceType

    <XmlAttribute(DataType:="ID")> _
    Public Id As String
End Class
