Imports FenvaRio.Sage.ObjetsMetiers
Imports System.Runtime.InteropServices

Namespace Global.Objets100cLib
''' <summary>
''' The same interop rules apply here as on the document header type. The Guid is the interface ID
''' requested from the server. The Guid plus the full name
''' Objets100cLib.IBODocumentAchatLigne3 decide which embedded copies count as one type, so neither
''' may change. Member declaration order gives the vtable slots for early-bound calls, and each
''' DispId must keep the server's number. DispIds are scoped to a single interface. That is why
''' Fournisseur, Valorisation and DO_DateLivr can use numbers here that differ from the same names
''' on IBODocumentAchat3 without any conflict. Taxe is an indexed property taking a Short position,
''' like DO_Coord on the header, and returns a COM interface pointer for that position.
''' </summary>
<ComImport, Guid("B8FCBA5A-B91C-469A-8FE3-3BA2A3D59275")>
Public Interface IBODocumentAchatLigne3
    Inherits IBODocumentPartLigne3

    ''' <summary>
    ''' Flux associé à la ligne du document.
    ''' </summary>
    <DispId(5)>
    ReadOnly Property Stream() As <MarshalAs(UnmanagedType.Interface)> Objets100cLib.IBIPersistStream


    ''' <summary>
    ''' Article de la ligne.  
    ''' </summary>
    <DispId(105)>
    ReadOnly Property Article() As <MarshalAs(UnmanagedType.Interface)> Objets100cLib.IBOArticle3


    ''' <summary>
    ''' Prix unitaire HT.
    ''' </summary>
    <DispId(110)>
    Property DL_PrixUnitaire() As Double


    ''' <summary>
    ''' Vrai si la ligne est facturée au poids.
    ''' </summary>
    <DispId(124)>
    ReadOnly Property DL_FactPoids() As Boolean


    ''' <summary>
    ''' Factory des lignes liées au document.
    ''' </summary>
    <DispId(138)>
    ReadOnly Property FactoryDocumentLigneLienCM() As <MarshalAs(UnmanagedType.Interface)> Objets100cLib.IBITypeObjectFactory


    ''' <summary>
    ''' Date de la ligne de document de bon de commande.
    ''' </summary>
    <DispId(203)>
    ReadOnly Property DL_DateBC() As Date


    ''' <summary>
    ''' Date de bon de livraison de la ligne provenant d’un BC. 
    ''' </summary>
    <DispId(204)>
    ReadOnly Property DL_DateBL() As Date


    ''' <summary>
    ''' Pièce du Bon de Commande origine.
    ''' </summary>
    <DispId(205)>
    ReadOnly Property DL_PieceBC() As <MarshalAs(UnmanagedType.BStr)> String


    ''' <summary>
    ''' Pièce du Bon de Livraision origine.
    ''' </summary>
    <DispId(206)>
    ReadOnly Property DL_PieceBL() As <MarshalAs(UnmanagedType.BStr)> String


    ''' <summary>
    ''' Ligne de Remise Pied.
    ''' </summary>
    <DispId(207)>
    Property IsRemisePied() As Boolean


    ''' <summary>
    ''' Ligne totalisatrice.
    ''' </summary>
    <DispId(209)>
    Property IsTotalisatrice() As Boolean


    ''' <summary>
    ''' Quantité commandée dans le BC d'origine si ligne provenant d’un BC.
    ''' </summary>
    <DispId(210)>
    Property DL_QteBC() As Double


    ''' <summary>
    ''' Quantité livrée dans le BL d'origine si ligne provenant d’un BL.
    ''' </summary>
    <DispId(211)>
    Property DL_QteBL() As Double


    ''' <summary>
    ''' Remise. Utiliser cette objet pour accéder aux remises
    ''' <br>Cf., <see cref="T:Objets100cLib.IRemise2" />
    ''' </br> 
    ''' </summary>
    <DispId(212)>
    Property Remise() As <MarshalAs(UnmanagedType.Interface)> Objets100cLib.IRemise2


    ''' <summary>
    ''' Prix unitaire Reste à Livrer de la ligne de document BC en devise pivot.
    ''' </summary>
    <DispId(213)>
    ReadOnly Property DL_PUBC() As Double


    ''' <summary>
    ''' Référence du fournisseur.
    ''' </summary>
    <DispId(214)>
    Property AF_RefFourniss() As <MarshalAs(UnmanagedType.BStr)> String


    ''' <summary>
    ''' Type de ligne Provenance.
    ''' </summary>
    <DispId(215)>
    ReadOnly Property DL_TypePL() As Objets100cLib.DocumentLigneProvenanceType


    ''' <summary>
    ''' Prix unitaire en devise. 
    ''' </summary>
    <DispId(218)>
    Property DL_PUDevise() As Double


    ''' <summary>
    ''' Prix unitaire TTC de la ligne de document. 
    ''' </summary>
    <DispId(219)>
    Property DL_PUTTC() As Double


    ''' <summary>
    ''' Date de livraison.
    ''' </summary>
    <DispId(220)>
    Property DO_DateLivr() As Date


    ''' <summary>
    ''' Ligne Non Livré. 
    ''' </summary>
    <DispId(221)>
    ReadOnly Property DL_NonLivre() As Boolean


    ''' <summary>
    ''' Montant TTC de la ligne.
    ''' </summary>
    <DispId(223)>
    ReadOnly Property DL_MontantTTC() As Double


    ''' <summary>
    ''' Taxe. Utiliser cette objet pour accéder aux taxes
    ''' <br>Cf., <see cref="T:Objets100cLib.IBOTaxe3" />
    ''' </br> 
    ''' </summary>
    <DispId(225)>
    Property Taxe(<[In]> ByVal sElt As Short) As <MarshalAs(UnmanagedType.Interface)> Objets100cLib.IBOTaxe3


    ''' <summary>
    ''' Fournisseur.
    ''' </summary>
    <DispId(301)>
    ReadOnly Property Fournisseur() As <MarshalAs(UnmanagedType.Interface)> Objets100cLib.IBOFournisseur3


    ''' <summary>
    ''' Informations de valorisation.
    ''' </summary>
    <DispId(305)>
    ReadOnly Property Valorisation() As <MarshalAs(UnmanagedType.Interface)> Objets100cLib.IDocLigneValorisation


End Interface
End Namespace
