' Stand-in for Sage 100c's COM type library Objets100cLib, written for this project: only the
' interfaces, members and enums that the library calls, with the types its callers need. The
' objects implementing them are in stubs/Sage100c; the interfaces declared in src/Objets100cLib
' are the library's own and are not declared again here: a member that returns one of them is
' typed Object, and the library casts it to its own interface.
Namespace Objets100cLib

    Public Enum ArticleType
        ArticleTypeStandard = 0
        ArticleTypeGamme = 1
        ArticleTypeRessourceUnitaire = 2
        ArticleTypeRessourceMultiple = 3
    End Enum

    Public Enum ClientEncoursCtrlType
        ClientEncoursCtrlTypeAuto = 0
        ClientEncoursCtrlTypeCodeRisque = 1
        ClientEncoursCtrlTypeBloque = 2
    End Enum

    Public Enum ComposantType
        ComposantTypeFixe = 0
        ComposantTypeVariable = 1
    End Enum

    Public Enum CompteADomaineType
        CompteADomaineTypeVente = 0
        CompteADomaineTypeAchat = 1
        CompteADomaineTypeVenteAchat = 2
    End Enum

    Public Enum CompteAModeFacturationType
        CompteAModeFacturationForfaitaire = 0
        CompteAModeFacturationAvancement = 1
    End Enum

    Public Enum CompteAStatutType
        CompteAStatutProposition = 0
        CompteAStatutAccepte = 1
        CompteAStatutEnCours = 2
        CompteAStatutTermine = 3
        CompteAStatutPerdu = 4
        CompteAStatutAttente = 5
    End Enum

    Public Enum CompteAType
        CompteATypeDetail = 0
        CompteATypeTotal = 1
    End Enum

    Public Enum ContactCivilite
        ContactCiviliteMonsieur = 0
        ContactCiviliteMadame = 1
        ContactCiviliteMademoiselle = 2
    End Enum

    Public Enum DepotEmplType
        DepotEmplTypeStandard = 0
        DepotEmplTypeControle = 1
        DepotEmplTypeTransit = 2
    End Enum

    Public Enum DepotEmplZone
        DepotEmplZoneAucune = 0
        DepotEmplZoneA = 1
        DepotEmplZoneB = 2
        DepotEmplZoneC = 3
    End Enum

    Public Enum DeviseMode
        DeviseModeCertain = 0
        DeviseModeIncertain = 1
    End Enum

    Public Enum DocumentLigneMvtStockType
        DocLigneMvtStockTypeAucun = 0
        DocLigneMvtStockTypeEntreeQte = 1
        DocLigneMvtStockTypeSortieQte = 2
        DocLigneMvtStockTypeEntreeValeur = 3
        DocLigneMvtStockTypeSortieValeur = 4
    End Enum

    Public Enum FamilleType
        FamilleTypeDetail = 0
        FamilleTypeTotal = 1
        FamilleTypeCentral = 2
    End Enum

    Public Enum NomenclatureType
        NomenclatureTypeAucun = 0
        NomenclatureTypeFabrication = 1
        NomenclatureTypeCompose = 2
        NomenclatureTypeComposant = 3
        NomenclatureTypeLies = 4
    End Enum

    Public Enum ReglementConditionType
        ReglementConditionTypeJour = 0
        ReglementConditionTypeMois = 1
        ReglementConditionTypeMoisCivil = 2
    End Enum

    Public Enum ReglementRepartitionType
        ReglementRepartitionTypePourcent = 0
        ReglementRepartitionTypeEquilib = 1
        ReglementRepartitionTypeMontant = 2
    End Enum

    Public Enum RessourceProdType
        RessourceProdTypeHomme = 0
        RessourceProdTypeMachine = 1
        RessourceProdTypeOutil = 2
        RessourceProdTypeCentral = 3
    End Enum

    Public Enum RibType
        RibTypeLocal = 0
        RibTypeBban = 1
        RibTypeIban = 2
        RibTypeAutre = 3
    End Enum

    Public Enum TaxeProvenanceType
        TaxeProvenanceTypeNational = 0
        TaxeProvenanceTypeIntracom = 1
        TaxeProvenanceTypeExport = 2
        TaxeProvenanceTypeDivers1 = 3
        TaxeProvenanceTypeDivers2 = 4
        TaxeProvenanceTypeDivers3 = 5
        TaxeProvenanceTypeDivers4 = 6
        TaxeProvenanceTypeDivers5 = 7
    End Enum

    Public Enum TaxeSensType
        TaxeSensTypeDeductible = 0
        TaxeSensTypeCollecte = 1
    End Enum

    Public Enum TaxeTauxType
        TaxeTauxTypePourcent = 0
        TaxeTauxTypeMontant = 1
        TaxeTauxTypeQuantite = 2
    End Enum

    Public Enum TiersType
        TiersTypeClient = 0
        TiersTypeFournisseur = 1
        TiersTypeSalarie = 2
        TiersTypeAutre = 3
    End Enum

    Public Enum UnitePoidsType
        UnitePoidsTypeTonne = 0
        UnitePoidsTypeQuintal = 1
        UnitePoidsTypeKilogramme = 2
        UnitePoidsTypeGramme = 3
        UnitePoidsTypeMilligramme = 4
    End Enum

    Public Enum DocumentType
        DocumentTypeVenteDevis = 0
        DocumentTypeVenteCommande = 1
        DocumentTypeVentePrepaLivraison = 2
        DocumentTypeVenteLivraison = 3
        DocumentTypeVenteReprise = 4
        DocumentTypeVenteAvoir = 5
        DocumentTypeVenteFacture = 6
        DocumentTypeVenteFactureCpta = 7
        DocumentTypeVenteArchive = 8
        DocumentTypeAchatCommande = 11
        DocumentTypeAchatCommandeConf = 12
        DocumentTypeAchatLivraison = 13
        DocumentTypeAchatReprise = 14
        DocumentTypeAchatAvoir = 15
        DocumentTypeAchatFacture = 16
        DocumentTypeAchatFactureCpta = 17
        DocumentTypeAchatArchive = 18
        DocumentTypeStockMouvIn = 20
        DocumentTypeStockMouvOut = 21
        DocumentTypeStockDeprec = 22
        DocumentTypeStockVirement = 23
        DocumentTypeStockPreparation = 24
        DocumentTypeStockOrdreFabrication = 25
        DocumentTypeStockFabrication = 26
        DocumentTypeStockArchive = 27
        DocumentTypeInterne1 = 40
        DocumentTypeInterne2 = 41
        DocumentTypeInterne3 = 42
        DocumentTypeInterne4 = 43
        DocumentTypeInterne5 = 44
        DocumentTypeInterne6 = 45
        DocumentTypeInterneArchive = 46
    End Enum

    Public Enum DomaineType
        DomaineTypeVente = 0
        DomaineTypeAchat = 1
        DomaineTypeStock = 2
        DomaineTypeTicket = 3
        DomaineTypeInterne = 4
    End Enum

    Public Enum DocumentFraisType
        DocFraisTypeForfait = 0
        DocFraisTypeQuantite = 1
        DocFraisTypePoidsNet = 2
        DocFraisTypePoidsBrut = 3
    End Enum

    Public Enum DocumentLigneProvenanceType
        DocLigneProvenanceNormale = 0
        DocLigneProvenanceRetour = 1
        DocLigneProvenanceAvoir = 2
    End Enum

    Public Enum DocumentProvenanceType
        DocProvenanceNormale = 0
        DocProvenanceRetour = 1
        DocProvenanceAvoir = 2
        DocProvenanceTicket = 3
    End Enum

    Public Enum DocumentStatutType
        DocumentStatutTypeSaisie = 0
        DocumentStatutTypeConfirme = 1
        DocumentStatutTypeAPrepare = 2
    End Enum

    Public Enum GammeType
        GammeTypeQtes = 0
        GammeTypeMontant = 1
        GammeTypePrixNet = 2
        GammeTypeDivers = 3
    End Enum

    Public Enum LangueType
        LangueTypeAucune = 0
        LangueTypeLangue1 = 1
        LangueTypeLangue2 = 2
    End Enum

    Public Enum ReglementType
        ReglementTypeAucun = 0
        ReglementTypeEspece = 1
        ReglementTypeCheque = 2
        ReglementTypeCarte = 3
        ReglementTypeBonAchat = 4
    End Enum

    Public Enum UnitePlanning
        UnitePlanningMinute = 0
        UnitePlanningHeure = 1
        UnitePlanningJour = 2
        UnitePlanningSemaine = 3
        UnitePlanningMois = 4
        UnitePlanningTrimestre = 5
        UnitePlanningSemestre = 6
        UnitePlanningAnnee = 7
    End Enum

    Public Enum DatabaseType
        DatabaseTypeAbs = 0
        DatabaseTypeSqlServer = 1
    End Enum

    Public Enum SuiviStockType
        SuiviStockTypeAucun = 0
        SuiviStockTypeSerie = 1
        SuiviStockTypeCmup = 2
        SuiviStockTypeFifo = 3
        SuiviStockTypeLifo = 4
        SuiviStockTypeLot = 5
    End Enum

    Public Enum TaxeType
        TaxeTypeTVADebit = 0
        TaxeTypeTVAEncaiss = 1
        TaxeTypeTPHT = 2
        TaxeTypeTPTTC = 3
        TaxeTypeTPPoids = 4
        TaxeTypeCEE = 5
        TaxeTypeSurtaxe = 6
        TaxeTypeAgraire = 7
        TaxeTypeIGIC = 8
        TaxeTypeIRPF = 9
    End Enum

    Public Interface IBIPersistObject
        Sub CouldModified()
        Sub Read()
        Sub Write()
    End Interface

    Public Interface IBICollection
        Inherits IEnumerable
        ReadOnly Property Count As Integer
        Default ReadOnly Property Item(ByVal lIndex As Integer) As Object
    End Interface

    Public Interface IBITypeObjectFactory
        ReadOnly Property List As IBICollection
    End Interface

    Public Interface IBIValues
        ReadOnly Property Count As Integer
        Default Property Item(ByVal vIndex As Object) As Object
    End Interface

    Public Interface IBIPersistStream
        Inherits IBIPersistObject
    End Interface

    Public Interface IBICategorieCompta
        Inherits IBIPersistObject
        Property Intitule As String
    End Interface

    Public Interface IBIParamCompta3
        Inherits IBIPersistObject
        Property CategorieCompta As IBICategorieCompta
        Property CompteA As IBOCompteA3
        Property CompteG As IBOCompteG3
        Property DateApplication(ByVal sElt As Short) As Date
        Property OldTaxe(ByVal sElt As Short) As IBOTaxe3
        Property Taxe(ByVal sElt As Short) As IBOTaxe3
    End Interface

    Public Interface IBIRessource
        Inherits IBIPersistObject
        Property RP_Capacite As Integer
        Property RP_Code As String
        Property RP_Complement As String
        Property RP_CoutStd As Double
        Property RP_Intitule As String
        Property RP_Sommeil As Boolean
        Property RP_Temps As Integer
        Property RP_Type As RessourceProdType
        Property RP_Visite As Date
        Property RessourceCentrale As IBIRessource
    End Interface

    Public Interface IAdresse
        Property Adresse As String
        Property CodePostal As String
        Property CodeRegion As String
        Property Complement As String
        Property Pays As String
        Property Ville As String
    End Interface

    Public Interface ITelecom
        Property EMail As String
        Property Portable As String
        Property Site As String
        Property Telecopie As String
        Property Telephone As String
    End Interface

    Public Interface IRemise2
    End Interface

    Public Interface ITarifVente2
        Property Calcul As Boolean
        Property CodeBarre As String
        Property Coefficient As Double
        Property IsHorsRemise As Boolean
        Property Prix As Double
        Property PrixTTC As Boolean
        Property Reference As String
        Property Remise As String
    End Interface

    Public Interface IFraisElem2
        Property FR_Denomination As String
        Property Remise As String
    End Interface

    Public Interface IDocValorisation
        ReadOnly Property Escompte As IDocValoEscompte
        Property NetAPayer As Double
        Property NetAPayerDev As Double
        ReadOnly Property Taxes As IBICollection
        Property TotalAcomptes As Double
        Property TotalAcomptesDev As Double
        Property TotalBonsAchat As Double
        Property TotalBonsAchatDev As Double
        Property TotalEcheance As Double
        Property TotalEcheanceDev As Double
        Property TotalHT As Double
        Property TotalHTBrut As Double
        Property TotalHTDev As Double
        Property TotalHTNet As Double
        Property TotalHTNetDev As Double
        Property TotalMarge As Double
        Property TotalPoidsBrut As Double
        Property TotalPoidsNet As Double
        Property TotalPrixRevient As Double
        Property TotalQte As Double
        Property TotalQteColisee As Double
        Property TotalTTC As Double
        Property TotalTTCDev As Double
        Property TotalTTC_Brut As Double
        Property TotalTTC_HorsEscompte As Double
        Property TotalTaxes As Double
        Property TotalTaxesDev As Double
    End Interface

    Public Interface IDocLigneValorisation
        Property HT As Double
        Property HTBrut As Double
        Property HTDev As Double
        Property HTNet As Double
        Property HTNetDev As Double
        Property Marge As Double
        Property PU_Net As Double
        Property PU_NetDev As Double
        Property PoidsBrut As Double
        Property PoidsNet As Double
        Property PrixRevient As Double
        Property Qte As Double
        Property QteColisee As Double
        Property TTC As Double
        Property TTCDev As Double
        Property TTC_Brut As Double
        Property TTC_HorsEscompte As Double
        ReadOnly Property Taxes As IBICollection
        Property TotalTaxes As Double
        Property TotalTaxesDev As Double
    End Interface

    Public Interface IDocValoTaxe
        Property BaseCalcul As Double
        Property BaseCalculDev As Double
        Property Code As String
        Property Montant As Double
        Property MontantDev As Double
        Property Taux As Double
    End Interface

    Public Interface IDocValoEscompte
        Property BaseCalcul As Double
        Property Montant As Double
        Property Taux As Double
    End Interface

    Public Interface IBODocument3
        Inherits IBIPersistObject
        Property Collaborateur As IBOCollaborateur
        Property CompteA As IBOCompteA3
        Property DO_Date As Date
        Property DO_Domaine As DomaineType
        Property DO_Imprim As Boolean
        Property DO_Piece As String
        Property DO_Ref As String
        Property DO_Transfere As Boolean
        Property DO_Type As DocumentType
        Property DepotStockage As IBODepot3
        ReadOnly Property FactoryDocumentLigne As IBODocumentLigneFactory
        ReadOnly Property FactoryDocumentMedia As IBITypeObjectFactory
        ReadOnly Property InfoLibre As IBIValues
        Property Souche As IBISouche
        Property Stream As IBIPersistStream
    End Interface

    Public Interface IBODocumentPart3
        Inherits IBODocument3
        Property Coord(ByVal sElt As Short) As String
    End Interface

    Public Interface IBODocumentVente3
        Inherits IBODocumentPart3
        Property CategorieCompta As IBICategorieCompta
        Property CategorieTarif As IBPCategorieTarif
        Property CentraleAchat As IBOClient3
        Property Client As IBOClient3
        Property CompteAIFRS As IBOCompteA3
        Property CompteG As IBOCompteG3
        Property ConditionLivraison As IBPConditionLivraison
        Property DO_BLFact As Boolean
        Property DO_Cloture As Boolean
        Property DO_Colisage As Short
        Property DO_Contact As String
        Property DO_Cours As Double
        Property DO_DateLivr As Date
        Property DO_DateLivrRealisee As Date
        Property DO_Ecart As Double
        Property DO_Heure As Date
        Property DO_Langue As LangueType
        Property DO_Motif As String
        Property DO_NbFacture As Integer
        Property DO_NoWeb As String
        Property DO_Provenance As DocumentProvenanceType
        Property DO_Regime As Short
        Property DO_Reliquat As Boolean
        Property DO_Statut As DocumentStatutType
        Property DO_TotalHT As Double
        Property DO_Transaction As Short
        Property DO_TxEscompte As Double
        Property DO_Valide As Boolean
        Property Devise As IBPDevise2
        Property Expedition As Object
        Property FactoryDocumentAcompte As IBITypeObjectFactory
        Property FactoryDocumentEcheance As IBITypeObjectFactory
        Property FraisExpedition As Double
        Property LieuLivraison As IBOClientLivraison3
        Property ModeleReglement As IBOModeleReglement
        Property Periodicite As Object
        Property TiersPayeur As IBOTiersPart3
        Property Unite As Object
        ReadOnly Property Valorisation As IDocValorisation
    End Interface

    Public Interface IBODocumentStock3
        Inherits IBODocumentPart3
    End Interface

    Public Interface IBODocumentLigne3
        Inherits IBIPersistObject
        Property Article As IBOArticle3
        Property ArticleGammeEnum1 As IBOArticleGammeEnum3
        Property ArticleGammeEnum2 As IBOArticleGammeEnum3
        Property Collaborateur As IBOCollaborateur
        Property CompteA As IBOCompteA3
        Property DL_Design As String
        Property DL_FactPoids As Boolean
        Property DL_MontantHT As Double
        Property DL_MvtStock As DocumentLigneMvtStockType
        Property DL_PoidsBrut As Double
        Property DL_PoidsNet As Double
        Property DL_Qte As Double
        Property DO_Date As Date
        Property DO_Domaine As DomaineType
        Property DO_Ref As String
        Property DO_Type As DocumentType
        Property Depot As IBODepot3
        Property Document As IBODocument3
        Property EU_Enumere As String
        Property EU_Qte As Double
        ReadOnly Property FactoryDocumentLigneEmplacement As IBITypeObjectFactory
        ReadOnly Property InfoLibre As IBIValues
        Property Lot As IBOArticleDepotLot
        Property Ressource As IBIRessource
        Property TxtComplementaire As String
        Property Valorisee As Boolean
        Property DL_Escompte As Boolean
    End Interface

    Public Interface IBODocumentPartLigne3
        Inherits IBODocumentLigne3
        Default Property Taxe(ByVal sElt As Short) As IBOTaxe3
    End Interface

    Public Interface IBODocumentVenteLigne3
        Inherits IBODocumentPartLigne3
        Property AC_RefClient As String
        Property AF_RefFourniss As String
        Property ArticleCompose As IBOArticle3
        Property Client As IBOClient3
        Property DL_CMUP As Double
        Property DL_DateBC As Date
        Property DL_DateBL As Date
        Property DL_DatePL As Date
        Property DL_MontantTTC As Double
        Property DL_NoColis As String
        Property DL_NonLivre As Boolean
        Property DL_PUBC As Double
        Property DL_PUDevise As Double
        Property DL_PUTTC As Double
        Property DL_PieceBC As String
        Property DL_PieceBL As String
        Property DL_PiecePL As String
        Property DL_PrixUnitaire As Double
        Property DL_QteBC As Double
        Property DL_QteBL As Double
        Property DL_QtePL As Double
        Property DL_QteRessource As Double
        Property DL_TypePL As DocumentLigneProvenanceType
        Property DO_DateLivr As Date
        Property DocumentVente As IBODocumentVente3
        Property FactoryDocumentLigneLienCM As IBITypeObjectFactory
        Property IsComposeDeComposant As Boolean
        Property IsComposeDeCompose As Boolean
        Property IsRemisePied As Boolean
        Property IsTotalisatrice As Boolean
        Property Remise As String
        Property TTC As Double
        ReadOnly Property Valorisation As IDocLigneValorisation
    End Interface

    Public Interface IBODocumentStockLigne3
        Inherits IBODocumentPartLigne3
    End Interface

    Public Interface IBODocumentLigneFactory
        Inherits IBITypeObjectFactory
        Function QueryArticle(ByVal pArticle As IBOArticle3, ByVal dDateDe As Date, ByVal dDateA As Date, ByVal TypeDe As DocumentType, ByVal TypeA As DocumentType) As IBICollection
    End Interface

    Public Interface IBODocumentLigneEmplacement
        Inherits IBIPersistObject
        Property DL_Qte As Double
        Property DL_QteAControler As Double
        Property Emplacement As IBODepotEmplacement
    End Interface

    Public Interface IBODocumentMedia
        Inherits IBIPersistObject
        Property IsATransmettre As Boolean
        Property ME_Commentaire As String
        Property ME_Fichier As String
    End Interface

    Public Interface IBODocumentAcompte3
        Inherits IBIPersistObject
        Property DR_Date As Date
        Property DR_Libelle As String
        Property DR_Montant As Double
        Property DR_MontantDev As Double
        Property DocumentPart As IBODocumentPart3
        Property Reglement As Object
    End Interface

    Public Interface IBODocumentEcheance3
        Inherits IBIPersistObject
        Property DR_Date As Date
        Property DR_Equil As Boolean
        Property DR_Montant As Double
        Property DR_MontantCalcule As Double
        Property DR_MontantCalculeDev As Double
        Property DR_MontantDev As Double
        Property DR_Pourcent As Double
        Property DocumentPart As IBODocumentPart3
        Property Reglement As Object
    End Interface

    Public Interface IBOArticle3
        Inherits IBIPersistObject
        Property AR_CodeBarre As String
        Property AR_CodeFiscal As String
        Property AR_Coef As Double
        Property AR_Contremarque As Boolean
        Property AR_CoutStd As Double
        Property AR_DateModif As Date
        Property AR_Delai As Short
        Property AR_Design As String
        Property AR_EdiCode As String
        Property AR_Escompte As Boolean
        Property AR_FactForfait As Boolean
        Property AR_FactPoids As Boolean
        Property AR_Frais(ByVal sElt As Short) As IFraisElem2
        Property AR_Garantie As Double
        Property AR_HorsStat As Boolean
        Property AR_Langue1 As String
        Property AR_Langue2 As String
        Property AR_Nomencl As NomenclatureType
        Property AR_NotImp As Boolean
        Property AR_PUNet As Double
        Property AR_Pays As String
        Property AR_Photo As String
        Property AR_PoidsBrut As Double
        Property AR_PoidsNet As Double
        Property AR_Prevision As Boolean
        Property AR_PrixAchat As Double
        Property AR_PrixTTC As Boolean
        Property AR_PrixVen As Double
        Property AR_Publie As Boolean
        Property AR_QteComp As Double
        Property AR_QteOperatoire As Double
        Property AR_Raccourci As String
        Property AR_Ref As String
        Property AR_Sommeil As Boolean
        Property AR_SuiviStock As SuiviStockType
        Property AR_Type As ArticleType
        Property AR_UnitePoids As UnitePoidsType
        Property AR_VteDebit As Boolean
        Property ArticleSubstitution As IBOArticle3
        Property Catalogue As Object
        Property Conditionnement As IBPConditionnement
        Property ConditionnementPrincipal As IBOArticleCond3
        Property DateCreation As Date
        ReadOnly Property FactoryArticleCond As IBOArticleCondFactory3
        ReadOnly Property FactoryArticleDepot As IBOArticleDepotFactory3
        ReadOnly Property FactoryArticleGammeEnum1 As IBITypeObjectFactory
        ReadOnly Property FactoryArticleGlossaire As IBITypeObjectFactory
        ReadOnly Property FactoryArticleMedia As IBITypeObjectFactory
        ReadOnly Property FactoryArticleNomenclature As IBITypeObjectFactory
        ReadOnly Property FactoryArticleParamCompta As IBOArticleParamComptaFactory3
        ReadOnly Property FactoryArticleTarifCategorie As IBITypeObjectFactory
        ReadOnly Property FactoryArticleTarifClient As IBITypeObjectFactory
        ReadOnly Property FactoryArticleTarifFournisseur As IBITypeObjectFactory
        Property Famille As IBOFamille3
        Property FournisseurPrincipal As IBOArticleTarifFournisseur3
        Property Gamme1 As Object
        Property Gamme2 As Object
        ReadOnly Property InfoLibre As IBIValues
        Property RessourceDefault As IBIRessource
        Property Stream As IBIPersistStream
        Property Unite As Object
        Default Property AR_Stat(ByVal sElt As Short) As String
        Function TarifVenteTiers(ByVal pTiers As IBOClient3, ByVal dQte As Double) As ITarifVente2
        Function TarifVenteTiersMonoGamme(ByVal pTiers As IBOClient3, ByVal pEnum1 As IBOArticleGammeEnum3, ByVal dQte As Double) As ITarifVente2
        Function TarifVenteTiersDoubleGamme(ByVal pTiers As IBOClient3, ByVal pEnum1 As IBOArticleGammeEnum3, ByVal pEnum2 As IBOArticleGammeEnum3, ByVal dQte As Double) As ITarifVente2
        Function TarifVenteTiersCond(ByVal pTiers As IBOClient3, ByVal pCond As IBOArticleCond3, ByVal dQte As Double) As ITarifVente2
        Function TarifVenteCategorie(ByVal pCategorie As IBPCategorieTarif, ByVal dQte As Double) As ITarifVente2
        Function TarifVenteCategorieMonoGamme(ByVal pCategorie As IBPCategorieTarif, ByVal pEnum1 As IBOArticleGammeEnum3, ByVal dQte As Double) As ITarifVente2
        Function TarifVenteCategorieDoubleGamme(ByVal pCategorie As IBPCategorieTarif, ByVal pEnum1 As IBOArticleGammeEnum3, ByVal pEnum2 As IBOArticleGammeEnum3, ByVal dQte As Double) As ITarifVente2
        Function TarifVenteCategorieCond(ByVal pCategorie As IBPCategorieTarif, ByVal pCond As IBOArticleCond3, ByVal dQte As Double) As ITarifVente2
        Property ArticleDepotPrincipal As IBOArticleDepot3
    End Interface

    Public Interface IBOArticleCond3
        Inherits IBIPersistObject
        Property CO_CodeBarre As String
        Property CO_EdiCode As String
        Property CO_Ref As String
        Property EC_Enumere As String
        Property EC_Quantite As Double
    End Interface

    Public Interface IBOArticleDepot3
        Inherits IBIPersistObject
        Property AS_Emplacement As String
        Property AS_QteMaxi As Double
        Property AS_QteMini As Double
        Property Article As IBOArticle3
        Property CMUP As Double
        Property Depot As IBODepot3
        Property EmplacementControle As IBODepotEmplacement
        Property EmplacementPrincipal As IBODepotEmplacement
        ReadOnly Property FactoryArticleDepotLot As IBITypeObjectFactory
        Property Montant As Double
        Property StockAControler As Double
        Property StockATerme As Double
        Property StockCommande As Double
        Property StockCommandeContremarque As Double
        Property StockDispo As Double
        Property StockPrepare As Double
        Property StockReel As Double
        Property StockReserve As Double
        Property StockReserveContremarque As Double
    End Interface

    Public Interface IBOArticleDepotLot
        Inherits IBIPersistObject
        Property Complement As String
        Property DateFabrication As Date
        Property DatePeremption As Date
        ReadOnly Property InfoLibre As IBIValues
        Property IsEpuised As Boolean
        Property NoSerie As String
        Property QteReserved As Double
    End Interface

    Public Interface IBOArticleGammeEnumRef3
        Inherits IBIPersistObject
        Property AE_CodeBarre As String
        Property AE_PrixAch As Double
        Property AE_Ref As String
        Property AR_CoutStd As Double
        Property AR_PUNet As Double
        Property ArticleGammeEnum1 As IBOArticleGammeEnum3
        Property ArticleGammeEnum2 As IBOArticleGammeEnum3
    End Interface

    Public Interface IBOArticleMedia3
        Inherits IBIPersistObject
        Property ME_Commentaire As String
        Property ME_Fichier As String
    End Interface

    Public Interface IBOArticleNomenclature3
        Inherits IBIPersistObject
        Property ArticleComposant As IBOArticle3
        Property ArticleGammeEnum1 As IBOArticleGammeEnum3
        Property ArticleGammeEnum2 As IBOArticleGammeEnum3
        Property Depot As IBODepot3
        Property NO_Commentaire As String
        Property NO_Operation As String
        Property NO_Qte As Double
        Property NO_Repartition As Double
        Property NO_Type As ComposantType
        Property SousTraitance As Boolean
    End Interface

    Public Interface IBOArticleTarif3
        Inherits IBIPersistObject
        Property Article As IBOArticle3
        Property Devise As IBPDevise2
        ReadOnly Property FactoryArticleTarifQte As IBITypeObjectFactory
        Property GammeRemise As Object
        Property IsHorsRemise As Boolean
        Property Prix As Double
        Property PrixDevise As Double
        Property Remise As String
    End Interface

    Public Interface IBOArticleTarifCategorie3
        Inherits IBOArticleTarif3
        Property Calcul As Boolean
        Property CategorieTarif As IBPCategorieTarif
        Property Coefficient As Double
    End Interface

    Public Interface IBOArticleTarifClient3
        Inherits IBOArticleTarif3
        Property Calcul As Boolean
        Property Client As IBOClient3
        Property Coefficient As Double
    End Interface

    Public Interface IBOArticleTarifFournisseur3
        Inherits IBOArticleTarif3
        Property AF_CodeBarre As String
        Property AF_Colisage As Double
        Property AF_ConvDiv As Double
        Property AF_Conversion As Double
        Property AF_DelaiAppro As Integer
        Property AF_Garantie As Integer
        Property AF_QteMini As Double
        Property Fournisseur As IBOFournisseur3
        Property Reference As String
        Property Unite As Object
    End Interface

    Public Interface IBOArticleTarifQteCategorie3
        Inherits IBIPersistObject
        Property BorneSup As Double
        Property PrixNet As Double
        Property Remise As String
    End Interface

    Public Interface IBOArticleTarifQteClient3
        Inherits IBIPersistObject
        Property BorneSup As Double
        Property PrixNet As Double
        Property Remise As String
    End Interface

    Public Interface IBOArticleTarifQteFournisseur3
        Inherits IBIPersistObject
        Property BorneSup As Double
        Property PrixNet As Double
        Property Remise As String
    End Interface

    Public Interface IBOTiersPart3
        Inherits IBIPersistObject
        Property CT_Num As String
        Property Adresse As IAdresse
        Property BanquePrincipale As IBOTiersBanque3
        Property CT_Ape As String
        Property CT_Classement As String
        Property CT_Coface As String
        Property CT_Commentaire As String
        Property CT_Contact As String
        Property CT_DateCreate As Date
        Property CT_DateFermetureDebut As Date
        Property CT_DateFermetureFin As Date
        Property CT_EdiCode As String
        Property CT_Encours As Double
        Property CT_Identifiant As String
        Property CT_Intitule As String
        Property CT_Langue As LangueType
        Property CT_Lettrage As Boolean
        Property CT_NotRappel As Boolean
        Property CT_Qualite As String
        Property CT_Raccourci As String
        Property CT_SautLigne As Short
        Property CT_Siret As String
        Property CT_Sommeil As Boolean
        Property CT_Surveillance As Boolean
        Property CT_SvCA As Double
        Property CT_SvCotation As String
        Property CT_SvDateBilan As Date
        Property CT_SvDateCreate As Date
        Property CT_SvDateIncid As Date
        Property CT_SvDateMaj As Date
        Property CT_SvEffectif As String
        Property CT_SvFormeJuri As String
        Property CT_SvIncident As Short
        Property CT_SvNbMoisBilan As Short
        Property CT_SvObjetMaj As String
        Property CT_SvPrivil As Short
        Property CT_SvRegul As String
        Property CT_SvResultat As Double
        Property CT_Type As TiersType
        Property CT_ValidEch As Boolean
        Property CategorieCompta As IBICategorieCompta
        Property CompteA As IBOCompteA3
        Property CompteAIFRS As IBOCompteA3
        Property CompteGPrinc As IBOCompteG3
        Property DepassementEncours As Double
        Property DepassementEncours2 As Double
        Property Depot As IBODepot3
        Property DernierReglement As Date
        Property DerniereFacture As Date
        Property Devise As IBPDevise2
        ReadOnly Property FactoryTiersBanque As IBITypeObjectFactory
        ReadOnly Property FactoryTiersContact As IBITypeObjectFactory
        ReadOnly Property FactoryTiersReglement As IBITypeObjectFactory
        ReadOnly Property InfoLibre As IBIValues
        Property ModeleReglement As IBOModeleReglement
        Property Portefeuille As Double
        Property PortefeuilleCommande As Double
        Property Representant As IBOCollaborateur
        Property Solde As Double
        Property SoldeEchus1 As Double
        Property SoldeEchus2 As Double
        Property SoldeEchus3 As Double
        Property SoldeNonEchus As Double
        Property TauxEscompte As Double
        Property TauxRFA As Double
        Property TauxReleve As Double
        Property TauxRemise As Double
        Property Telecom As ITelecom
        Property TiersPayeur As IBOTiersPart3
        Property TotalReglement As Double
    End Interface

    Public Interface IBOClient3
        Inherits IBOTiersPart3
        Property CT_Assurance As Double
        Property CT_BLFact As Short
        Property CT_ControlEnc As ClientEncoursCtrlType
        Property CT_LivrPartielle As Boolean
        Property CT_PrioriteLivr As Short
        Property CatTarif As IBPCategorieTarif
        Property CentraleAchat As IBOClient3
        Property CodeRisque As IBPCodeRisque
        ReadOnly Property FactoryClientLivraison As IBITypeObjectFactory
        ReadOnly Property FactoryClientTarif As IBOArticleTarifClientFactory3
        ReadOnly Property FactoryClientTarifFamille As IBOTarifFamilleFactory3
        Property RisqueReel As Double
        Property Statistique(ByVal sElt As Short) As String
        Property LivraisonPrincipal As IBOClientLivraison3
    End Interface

    Public Interface IBOFournisseur3
        Inherits IBOTiersPart3
        ReadOnly Property FactoryFournisseurTarif As IBOArticleTarifFournisseurFactory3
        ReadOnly Property FactoryFournisseurTarifFamille As IBITypeObjectFactory
        Property Stat(ByVal sElt As Short) As String
    End Interface

    Public Interface IBOClientLivraison3
        Inherits IBIPersistObject
        Property Adresse As IAdresse
        Property Client As IBOClient3
        Property ConditionLivraison As IBPConditionLivraison
        Property Expedition As Object
        Property LI_Contact As String
        Property LI_Intitule As String
        Property Telecom As ITelecom
    End Interface

    Public Interface IBOTiersBanque3
        Inherits IBIPersistObject
        Property Adresse As IAdresse
        Property BT_Banque As String
        Property BT_Bic As String
        Property BT_CalculIBAN As Boolean
        Property BT_Cle As String
        Property BT_Commentaire As String
        Property BT_Compte As String
        Property BT_Guichet As String
        Property BT_IBAN As String
        Property BT_Intitule As String
        Property BT_MandatDate As Date
        Property BT_MandatRef As String
        Property BT_NomAgence As String
        Property BT_PaysAgence As String
        Property BT_Struct As RibType
        Property Devise As IBPDevise2
    End Interface

    Public Interface IBOTiersContact3
        Inherits IBIPersistObject
        Property Civilite As ContactCivilite
        Property Fonction As String
        Property Nom As String
        Property Prenom As String
        Property ServiceContact As Object
        Property Telecom As ITelecom
        Property TypeContact As IBPTypeContact
    End Interface

    Public Interface IBOTiersReglement3
        Inherits IBIPersistObject
        Property Condition As ReglementConditionType
        Property Le(ByVal sElt As Short) As Short
        Property NbJour As Short
        Property Reglement As Object
        Property TRepart As ReglementRepartitionType
        Property VRepart As Double
    End Interface

    Public Interface IBOCollaborateur
        Inherits IBIPersistObject
        Property Acheteur As Boolean
        Property Adresse As IAdresse
        Property Caissier As Boolean
        Property ChargeRecouvrement As Boolean
        Property DateCreation As Date
        Property Fonction As String
        Property Matricule As String
        Property Nom As String
        Property Prenom As String
        Property Receptionnaire As Boolean
        Property Service As String
        Property Telecom As ITelecom
        Property Vendeur As Boolean
    End Interface

    Public Interface IBOCompteA3
        Inherits IBIPersistObject
        Property Analytique As IBPAnalytique3
        Property CA_Achat As Double
        Property CA_Classement As String
        Property CA_DateAcceptAffaire As Date
        Property CA_DateCreate As Date
        Property CA_DateCreationAffaire As Date
        Property CA_DateDebutAffaire As Date
        Property CA_DateFinAffaire As Date
        Property CA_Domaine As CompteADomaineType
        Property CA_Intitule As String
        Property CA_ModeFacturation As CompteAModeFacturationType
        Property CA_Num As String
        Property CA_Raccourci As String
        Property CA_Report As Short
        Property CA_SautLigne As Short
        Property CA_Sommeil As Boolean
        Property CA_Statut As CompteAStatutType
        Property CA_Type As CompteAType
        Property CA_Vente As Double
        Property Collaborateur As IBOCollaborateur
        ReadOnly Property InfoLibre As IBIValues
    End Interface

    Public Interface IBOCompteG3
        Inherits IBIPersistObject
        Property CG_Num As String
    End Interface

    Public Interface IBODepot3
        Inherits IBIPersistObject
        Property Adresse As IAdresse
        Property DE_Contact As String
        Property DE_Intitule As String
        Property Stream As IBIPersistStream
        Property Telecom As ITelecom
    End Interface

    Public Interface IBODepotEmplacement
        Inherits IBIPersistObject
        Property DP_Code As String
        Property DP_Intitule As String
        Property DP_Type As DepotEmplType
        Property DP_Zone As DepotEmplZone
    End Interface

    Public Interface IBOEcriture3
        Inherits IBIPersistObject
        Property Journal As IBOJournal3
    End Interface

    Public Interface IBOFamille3
        Inherits IBIPersistObject
        Property Catalogue As Object
        Property FA_CodeFamille As String
        Property FA_CodeFiscal As String
        Property FA_Coef As Double
        Property FA_Contremarque As Boolean
        Property FA_Delai As Double
        Property FA_Escompte As Boolean
        Property FA_FactPoids As Boolean
        Property FA_Garantie As Double
        Property FA_HorsStat As Boolean
        Property FA_Intitule As String
        Property FA_NotImp As Boolean
        Property FA_Pays As String
        Property FA_Publie As Boolean
        Property FA_SuiviStock As SuiviStockType
        Property FA_Type As FamilleType
        Property FA_UnitePoids As UnitePoidsType
        Property FA_VteDebit As Boolean
        ReadOnly Property FactoryFamilleParamCompta As IBITypeObjectFactory
        Property FamilleCentral As IBOFamille3
        Property Frais(ByVal sElt As Short) As IFraisElem2
        Property Stream As IBIPersistStream
        Property Unite As Object
        Default Property FA_Stat(ByVal sElt As Short) As String
    End Interface

    Public Interface IBOFamilleTarifClient
        Inherits IBIPersistObject
        Property Calcul As Boolean
        Property Coefficient As Double
        Property Devise As IBPDevise2
        Property Famille As IBOFamille3
        Property IsHorsRemise As Boolean
        Property PrixTTC As Boolean
        Property Remise As String
    End Interface

    Public Interface IBOFamilleTarifFournisseur
        Inherits IBIPersistObject
        Property Devise As IBPDevise2
        Property FF_Colisage As Double
        Property FF_ConvDiv As Double
        Property FF_Conversion As Double
        Property FF_DelaiAppro As Integer
        Property FF_Garantie As Integer
        Property FF_QteMini As Double
        Property Famille As IBOFamille3
        Property IsHorsRemise As Boolean
        Property Remise As String
        Property Unite As Object
    End Interface

    Public Interface IBOJournal3
        Inherits IBIPersistObject
        Property JO_Intitule As String
    End Interface

    Public Interface IBOModeleReglement
        Inherits IBIPersistObject
        Property Intitule As String
    End Interface

    Public Interface IBOTaxe3
        Inherits IBIPersistObject
        Property CompteG As IBOCompteG3
        Property TA_Assujet As Double
        Property TA_Code As String
        Property TA_GrilleBase As String
        Property TA_GrilleTaxe As String
        Property TA_Intitule As String
        Property TA_NP As Boolean
        Property TA_Provenance As TaxeProvenanceType
        Property TA_Regroup As String
        Property TA_Sens As TaxeSensType
        Property TA_TTaux As TaxeTauxType
        Property TA_Taux As Double
        Property TA_Type As TaxeType
    End Interface

    Public Interface IBPCategorieTarif
        Inherits IBIPersistObject
        Property CT_Intitule As String
        Property CT_PrixTTC As Boolean
    End Interface

    Public Interface IBPConditionLivraison
        Inherits IBIPersistObject
        Property C_Intitule As String
        Property C_Mode As String
    End Interface

    Public Interface IBPDevise2
        Inherits IBIPersistObject
        Property D_AncCours As Double
        Property D_AncDate As Date
        Property D_AncMode As DeviseMode
        Property D_CodeISO As String
        Property D_CodeISONum As String
        Property D_CodeRemise As Double
        Property D_Cours As Double
        Property D_CoursClot As Double
        Property D_CoursP As Double
        Property D_Euro As Boolean
        Property D_Format As String
        Property D_Intitule As String
        Property D_Mode As DeviseMode
        Property D_Monnaie As String
        Property D_Sigle As String
        Property D_SousMonnaie As String
        Property DeviseAncCot As IBPDevise2
        Property DeviseCot As IBPDevise2
    End Interface

    ''' <summary>
    ''' This is declared as a plain interface, so it cannot be created with New. In the Sage interop
    ''' assembly, BSCIALApplication100c and BSCPTAApplication100c are coclass interfaces carrying a
    ''' CoClass attribute, so New BSCIALApplication100c creates the application object.
    ''' </summary>
    Public Interface BSCIALApplication100c
        Property CptaApplication As BSCPTAApplication100c
        Property DatabaseInfo As IBIDatabaseInfo
        Property DepotPrincipal As IBODepot3
        ReadOnly Property FactoryCategorieComptaAchat As IBITypeObjectFactory
        ReadOnly Property FactoryCategorieComptaStock As IBITypeObjectFactory
        ReadOnly Property FactoryCategorieComptaVente As IBITypeObjectFactory
        ReadOnly Property FactoryCategorieTarif As IBITypeObjectFactory
        ReadOnly Property FactoryDepot As IBODepotFactory3
        ReadOnly Property FactoryDocumentAchat As IBODocumentFactory3
        ReadOnly Property FactoryDocumentLigne As IBODocumentLigneFactory
        ReadOnly Property FactoryDocumentVente As IBODocumentFactory3
        ReadOnly Property FactoryDossierParam As IBITypeObjectFactory
        Property IsOpen As Boolean
        Property Name As String
    End Interface

    Public Interface BSCPTAApplication100c
        Property DatabaseInfo As IBIDatabaseInfo
        ReadOnly Property FactoryClient As IBOClientFactory3
        ReadOnly Property FactoryCollaborateur As IBOCollaborateurFactory
        ReadOnly Property FactoryFournisseur As IBOFournisseurFactory3
        ReadOnly Property FactoryPays As IBITypeObjectFactory
        ReadOnly Property FactoryTaxe As IBOTaxeFactory3
        Property Name As String
        ReadOnly Property FactoryDossier As IBITypeObjectFactory
    End Interface

    Public Interface IBIDatabaseInfo
        Property DatabaseType As DatabaseType
        Property DatabaseName As String
        Property ServerName As String
    End Interface

    Public Interface IBODepotFactory3
        Inherits IBITypeObjectFactory
        Function ExistIntitule(ByVal sIntitule As String) As Boolean
        Function ReadIntitule(ByVal sIntitule As String) As IBODepot3
    End Interface

    Public Interface IBODocumentFactory3
        Inherits IBITypeObjectFactory
        Function QueryTiersOrderDate(ByVal pTiers As IBOTiersPart3) As IBICollection
    End Interface

    Public Interface IBOCollaborateurFactory
        Inherits IBITypeObjectFactory
        Function ExistNomPrenom(ByVal sNom As String, ByVal sPrenom As String) As Boolean
        Function ReadNomPrenom(ByVal sNom As String, ByVal sPrenom As String) As IBOCollaborateur
    End Interface

    Public Interface IBOTaxeFactory3
        Inherits IBITypeObjectFactory
        Function ExistCode(ByVal sCode As String) As Boolean
        Function ReadCode(ByVal sCode As String) As IBOTaxe3
    End Interface

    Public Interface IBOArticleCondFactory3
        Inherits IBITypeObjectFactory
        Function ExistEnumere(ByVal sEnumere As String, ByVal dQte As Double) As Boolean
        Function ReadEnumere(ByVal sEnumere As String, ByVal dQte As Double) As IBOArticleCond3
    End Interface

    Public Interface IBOArticleDepotFactory3
        Inherits IBITypeObjectFactory
        Function ExistDepot(ByVal pDepot As IBODepot3) As Boolean
        Function ReadDepot(ByVal pDepot As IBODepot3) As IBOArticleDepot3
    End Interface

    Public Interface IBOArticleParamComptaFactory3
        Inherits IBITypeObjectFactory
        Function ExistCategorieCompta(ByVal pCategorie As IBICategorieCompta) As Boolean
        Function ReadCategorieCompta(ByVal pCategorie As IBICategorieCompta) As IBIParamCompta3
    End Interface

    Public Interface IBOTarifFamilleFactory3
        Inherits IBITypeObjectFactory
        Function ExistFamille(ByVal pFamille As IBOFamille3) As Boolean
        Function ReadFamille(ByVal pFamille As IBOFamille3) As IBOFamilleTarifClient
    End Interface

    Public Interface IBPConditionnement
        Inherits IBIPersistObject
        Property Intitule As String
    End Interface

    Public Interface IBPCodeRisque
        Inherits IBIPersistObject
        Property R_Intitule As String
    End Interface

    Public Interface IBPAnalytique3
        Inherits IBIPersistObject
        Property A_Intitule As String
    End Interface

    Public Interface IBISouche
        Inherits IBIPersistObject
        Property Intitule As String
    End Interface

    Public Interface IBPTypeContact
        Inherits IBIPersistObject
        Property Intitule As String
    End Interface

    Public Interface IBOArticleGammeEnum3
        Inherits IBIPersistObject
        Property EG_Enumere As String
        ReadOnly Property FactoryArticleGammeEnumRef As IBITypeObjectFactory
    End Interface

    Public Interface IBOGlossaire2
        Inherits IBIPersistObject
        Property GL_Text As String
        Property GL_Langue1 As String
        Property GL_Langue2 As String
    End Interface

    Public Interface IBOPays
        Inherits IBIPersistObject
        Property Intitule As String
        Property CodeISO2 As String
    End Interface

    Public Interface IBODocumentLigneLienCM
        Inherits IBIPersistObject
        Property DocumentLigneIn As IBODocumentLigne3
        Property DocumentLigneOut As IBODocumentLigne3
    End Interface

    Public Interface IBODocumentInterneLigne3
        Inherits IBODocumentPartLigne3
    End Interface

    Public Interface IBOClientFactory3
        Inherits IBITypeObjectFactory
        Function ExistNumero(ByVal sNum As String) As Boolean
        Function ReadNumero(ByVal sNum As String) As IBOClient3
    End Interface

    Public Interface IBOFournisseurFactory3
        Inherits IBITypeObjectFactory
        Function ExistNumero(ByVal sNum As String) As Boolean
        Function ReadNumero(ByVal sNum As String) As IBOFournisseur3
    End Interface

    Public Interface IBOArticleTarifClientFactory3
        Inherits IBITypeObjectFactory
        Function ExistArticle(ByVal pArticle As IBOArticle3) As Boolean
        Function ReadArticle(ByVal pArticle As IBOArticle3) As IBOArticleTarifClient3
    End Interface

    Public Interface IBOArticleTarifFournisseurFactory3
        Inherits IBITypeObjectFactory
        Function ExistArticle(ByVal pArticle As IBOArticle3) As Boolean
        Function ReadArticle(ByVal pArticle As IBOArticle3) As IBOArticleTarifFournisseur3
    End Interface

End Namespace
