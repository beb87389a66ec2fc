Imports FenvaRio.Sage.ObjetsMetiers
Imports System.Runtime.InteropServices

Namespace Global.Objets100cLib
<ComImport, Guid("A7E0B84E-3FE1-4190-9BC4-D9C92EE6D1D0")>
Public Interface IBODocumentAchat3
    Inherits IBODocumentPart3


    ''' <summary>
    ''' Factory de la collection des lignes du document<br />
    ''' Utiliser cette propriété pour accéder aux méthodes de création, cf. <see cref="T:Objets100cLib.IBODocumentLigneFactory" />.
    ''' </summary>
    <DispId(101)>
    ReadOnly Property FactoryDocumentLigne As <MarshalAs(UnmanagedType.Interface)> IBODocumentLigneFactory

    ''' <summary>
    ''' Type du document.
    ''' </summary>
    <DispId(105)>
    ReadOnly Property DO_Type() As Objets100cLib.DocumentType

    ''' <summary>
    ''' Pièce du document.
    ''' </summary>
    <DispId(106)>
    Property DO_Piece() As <MarshalAs(UnmanagedType.BStr)> String


    ''' <summary>
    ''' Date de saisie.
    ''' </summary>
    <DispId(111)>
    ReadOnly Property DO_Heure() As Date


    ''' <summary>
    ''' Total HT en Euros du document.
    ''' </summary>
    <DispId(118)>
    ReadOnly Property DO_TotalHT() As Double


    ''' <summary>
    ''' Tiers payeur du document.
    ''' </summary>
    <DispId(157)>
    Property TiersPayeur() As <MarshalAs(UnmanagedType.Interface)> Objets100cLib.IBOTiersPart3


    ''' <summary>
    ''' Client expédié par.
    ''' </summary>
    <DispId(158)>
    Property Expedition() As <MarshalAs(UnmanagedType.Interface)> Objets100cLib.IBPExpedition3


    ''' <summary>
    ''' Taux d'escompte accordé au client.
    ''' </summary>
    <DispId(159)>
    Property DO_TxEscompte() As Double


    ''' <summary>
    ''' Vrai si le document a un reliquat.
    ''' </summary>
    <DispId(160)>
    ReadOnly Property DO_Reliquat() As Boolean


    ''' <summary>
    ''' Zone de coordonnée.
    ''' Utiliser cette propriété pour accéder aux zones Libres
    '''        <br/><br/>Exemple d'utilisation:
    '''        <example>Zone1 = objet.DO_Coord(0)</example>
    ''' </summary>
    <DispId(163)>
    Property DO_Coord(<[In]> ByVal sElt As Short) As <MarshalAs(UnmanagedType.BStr)> String


    ''' <summary>
    ''' Date de livraison.
    ''' </summary>
    <DispId(164)>
    Property DO_DateLivr() As Date


    ''' <summary>
    ''' Condition de livraison.
    ''' <br>Propriétés disponibles :
    '''   <list type="bullet">
    '''     <item>CL_No : Identifiant (Lecture seule)</item>
    '''     <item>CL_Intitule : Libellé (Lecture seule)</item>
    ''' </list>
    ''' </br> 
    ''' </summary>
    <DispId(165)>
    Property ConditionLivraison() As <MarshalAs(UnmanagedType.Interface)> Objets100cLib.IBPConditionLivraison


    ''' <summary>
    ''' Transaction du document.
    ''' </summary>
    <DispId(166)>
    Property DO_Transaction() As Short


    ''' <summary>
    ''' Langue du document.
    ''' </summary>
    <DispId(167)>
    Property DO_Langue() As Objets100cLib.LangueType


    ''' <summary>
    ''' Montant d'écart expédition.
    ''' </summary>
    <DispId(168)>
    Property DO_Ecart() As Double


    ''' <summary>
    ''' Régime de taxes (auto-liquidation, exonération, ...).
    ''' </summary>
    <DispId(169)>
    Property DO_Regime() As Short


    ''' <summary>
    ''' Catégorie de compta.
    ''' <br>Propriétés disponibles :
    '''   <list type="bullet">
    '''     <item>CG_Num : Identifiant (Lecture seule)</item>
    '''     <item>CG_Intitule : Libellé (Lecture seule)</item>
    '''   </list>
    ''' </br> 
    ''' </summary>
    <DispId(171)>
    Property CategorieCompta() As <MarshalAs(UnmanagedType.Interface)> Objets100cLib.IBICategorieCompta


    ''' <summary>
    ''' Compte à créditer pour les documents TTC.
    ''' <br>Propriétés disponibles :
    '''   <list type="bullet">
    '''     <item>CG_Num : Identifiant</item>
    '''     <item>CG_Intitule : Libellé</item>
    '''   </list>
    ''' </br> 
    ''' </summary>
    <DispId(172)>
    Property CompteG() As <MarshalAs(UnmanagedType.Interface)> Objets100cLib.IBOCompteG3


    ''' <summary>
    ''' Statut du document.
    ''' </summary>
    <DispId(173)>
    Property DO_Statut() As Objets100cLib.DocumentStatutType


    ''' <summary>
    ''' Provenance du document.
    ''' </summary>
    <DispId(174)>
    ReadOnly Property DO_Provenance() As Objets100cLib.DocumentProvenanceType


    ''' <summary>
    ''' Compte client ou fournisseur porté sur les lignes du document.
    ''' <br>Propriétés disponibles :
    '''   <list type="bullet">
    '''         <item>CA_Num : Identifiant(Lecture seule)</item>
    '''         <item>CA_Intitule : Libellé(Lecture seule)</item>
    '''         <item>CA_Adresse : Habituellement la raison social(Lecture seule)</item>
    '''         <item>CT_Identifiant : Code du Tiers associé(Lecture seule)</item>
    '''   </list>
    ''' </br> 
    ''' </summary>
    <DispId(175)>
    Property CompteAIFRS() As <MarshalAs(UnmanagedType.Interface)> Objets100cLib.IBOCompteA3


    ''' <summary>
    ''' Contact.
    ''' </summary>
    <DispId(176)>
    Property DO_Contact() As <MarshalAs(UnmanagedType.BStr)> String


    ''' <summary>
    ''' Montant des frais d'expédition du document si saisie en mode automatique.
    ''' </summary>
    <DispId(177)>
    Property FraisExpedition() As Double


    ''' <summary>
    ''' Date de livraison réalisée.
    ''' </summary>
    <DispId(178)>
    Property DO_DateLivrRealisee() As Date


    ''' <summary>
    ''' Collection des échéances de règlement du document.
    ''' </summary>
    <DispId(254)>
    ReadOnly Property FactoryDocumentEcheance() As <MarshalAs(UnmanagedType.Interface)> Objets100cLib.IBITypeObjectFactory


    ''' <summary>
    ''' Collection des acomptes de règlement du document.
    ''' </summary>
    <DispId(255)>
    ReadOnly Property FactoryDocumentAcompte() As <MarshalAs(UnmanagedType.Interface)> Objets100cLib.IBITypeObjectFactory



    ''' <summary>
    ''' Fournisseur du document (uniquement pour les documents achats).
    ''' </summary>
    <DispId(252)>
    ReadOnly Property Fournisseur() As <MarshalAs(UnmanagedType.Interface)> Objets100cLib.IBOFournisseur3


    ''' <summary>
    ''' Informations de valorisation du document.
    ''' </summary>
    <DispId(256)>
    ReadOnly Property Valorisation() As <MarshalAs(UnmanagedType.Interface)> Objets100cLib.IDocValorisation


    ''' <summary>
    ''' Motif du document.
    ''' </summary>
    <DispId(257)>
    Property DO_Motif() As <MarshalAs(UnmanagedType.BStr)> String


    ''' <summary>
    ''' Mode de règlement au niveau du document. Permet de forcer le mode de règlement pour l'affaire rattachée au document.
    ''' </summary>
    <DispId(270)>
    Property ModeleReglement() As <MarshalAs(UnmanagedType.Interface)> Objets100cLib.IBOModeleReglement


End Interface
End Namespace
