' Stand-in for Sage 100c, written for this project: in-memory business objects implementing the
' interfaces that the library calls. Every value is the one its creator sets; nothing is computed
' here. Generated members are plain properties; indexed members keep one value per index.
Imports Objets100cLib

Namespace Global.Sage100c

    Partial Public Class BIPersistStream
        Inherits BIPersistObject
        Implements IBIPersistStream
    End Class

    Partial Public Class BICategorieCompta
        Inherits BIPersistObject
        Implements IBICategorieCompta
        Public Property Intitule As String = "" Implements IBICategorieCompta.Intitule
    End Class

    Partial Public Class BIParamCompta3
        Inherits BIPersistObject
        Implements IBIParamCompta3
        Public Property CategorieCompta As IBICategorieCompta Implements IBIParamCompta3.CategorieCompta
        Public Property CompteA As IBOCompteA3 Implements IBIParamCompta3.CompteA
        Public Property CompteG As IBOCompteG3 Implements IBIParamCompta3.CompteG
        Private ReadOnly _DateApplication As New Dictionary(Of Short, Date)
        Public Property DateApplication(ByVal sElt As Short) As Date Implements IBIParamCompta3.DateApplication
            Get
                Return If(_DateApplication.ContainsKey(sElt), _DateApplication(sElt), Nothing)
            End Get
            Set(value As Date)
                _DateApplication(sElt) = value
            End Set
        End Property
        Private ReadOnly _OldTaxe As New Dictionary(Of Short, IBOTaxe3)
        Public Property OldTaxe(ByVal sElt As Short) As IBOTaxe3 Implements IBIParamCompta3.OldTaxe
            Get
                Return If(_OldTaxe.ContainsKey(sElt), _OldTaxe(sElt), Nothing)
            End Get
            Set(value As IBOTaxe3)
                _OldTaxe(sElt) = value
            End Set
        End Property
        Private ReadOnly _Taxe As New Dictionary(Of Short, IBOTaxe3)
        Public Property Taxe(ByVal sElt As Short) As IBOTaxe3 Implements IBIParamCompta3.Taxe
            Get
                Return If(_Taxe.ContainsKey(sElt), _Taxe(sElt), Nothing)
            End Get
            Set(value As IBOTaxe3)
                _Taxe(sElt) = value
            End Set
        End Property
    End Class

    Partial Public Class BIRessource
        Inherits BIPersistObject
        Implements IBIRessource
        Public Property RP_Capacite As Integer Implements IBIRessource.RP_Capacite
        Public Property RP_Code As String = "" Implements IBIRessource.RP_Code
        Public Property RP_Complement As String = "" Implements IBIRessource.RP_Complement
        Public Property RP_CoutStd As Double Implements IBIRessource.RP_CoutStd
        Public Property RP_Intitule As String = "" Implements IBIRessource.RP_Intitule
        Public Property RP_Sommeil As Boolean Implements IBIRessource.RP_Sommeil
        Public Property RP_Temps As Integer Implements IBIRessource.RP_Temps
        Public Property RP_Type As RessourceProdType Implements IBIRessource.RP_Type
        Public Property RP_Visite As Date Implements IBIRessource.RP_Visite
        Public Property RessourceCentrale As IBIRessource Implements IBIRessource.RessourceCentrale
    End Class

    Partial Public Class Adresse
        Implements IAdresse
        Public Property Adresse As String = "" Implements IAdresse.Adresse
        Public Property CodePostal As String = "" Implements IAdresse.CodePostal
        Public Property CodeRegion As String = "" Implements IAdresse.CodeRegion
        Public Property Complement As String = "" Implements IAdresse.Complement
        Public Property Pays As String = "" Implements IAdresse.Pays
        Public Property Ville As String = "" Implements IAdresse.Ville
    End Class

    Partial Public Class Telecom
        Implements ITelecom
        Public Property EMail As String = "" Implements ITelecom.EMail
        Public Property Portable As String = "" Implements ITelecom.Portable
        Public Property Site As String = "" Implements ITelecom.Site
        Public Property Telecopie As String = "" Implements ITelecom.Telecopie
        Public Property Telephone As String = "" Implements ITelecom.Telephone
    End Class

    ''' <summary>
    ''' A discount shows as the text its creator sets.
    ''' </summary>
    Partial Public Class Remise2
        Implements IRemise2
        Public Property Text As String = ""
        Public Overrides Function ToString() As String
            Return Text
        End Function
    End Class

    Partial Public Class TarifVente2
        Implements ITarifVente2
        Public Property Calcul As Boolean Implements ITarifVente2.Calcul
        Public Property CodeBarre As String = "" Implements ITarifVente2.CodeBarre
        Public Property Coefficient As Double Implements ITarifVente2.Coefficient
        Public Property IsHorsRemise As Boolean Implements ITarifVente2.IsHorsRemise
        Public Property Prix As Double Implements ITarifVente2.Prix
        Public Property PrixTTC As Boolean Implements ITarifVente2.PrixTTC
        Public Property Reference As String = "" Implements ITarifVente2.Reference
        Public Property Remise As String = "" Implements ITarifVente2.Remise
    End Class

    Partial Public Class FraisElem2
        Implements IFraisElem2
        Public Property FR_Denomination As String = "" Implements IFraisElem2.FR_Denomination
        Public Property Remise As String = "" Implements IFraisElem2.Remise
    End Class

    Partial Public Class DocValorisation
        Implements IDocValorisation
        Public Property Escompte As IDocValoEscompte Implements IDocValorisation.Escompte
        Public Property NetAPayer As Double Implements IDocValorisation.NetAPayer
        Public Property NetAPayerDev As Double Implements IDocValorisation.NetAPayerDev
        Public Property Taxes As IBICollection = New BICollection Implements IDocValorisation.Taxes
        Public Property TotalAcomptes As Double Implements IDocValorisation.TotalAcomptes
        Public Property TotalAcomptesDev As Double Implements IDocValorisation.TotalAcomptesDev
        Public Property TotalBonsAchat As Double Implements IDocValorisation.TotalBonsAchat
        Public Property TotalBonsAchatDev As Double Implements IDocValorisation.TotalBonsAchatDev
        Public Property TotalEcheance As Double Implements IDocValorisation.TotalEcheance
        Public Property TotalEcheanceDev As Double Implements IDocValorisation.TotalEcheanceDev
        Public Property TotalHT As Double Implements IDocValorisation.TotalHT
        Public Property TotalHTBrut As Double Implements IDocValorisation.TotalHTBrut
        Public Property TotalHTDev As Double Implements IDocValorisation.TotalHTDev
        Public Property TotalHTNet As Double Implements IDocValorisation.TotalHTNet
        Public Property TotalHTNetDev As Double Implements IDocValorisation.TotalHTNetDev
        Public Property TotalMarge As Double Implements IDocValorisation.TotalMarge
        Public Property TotalPoidsBrut As Double Implements IDocValorisation.TotalPoidsBrut
        Public Property TotalPoidsNet As Double Implements IDocValorisation.TotalPoidsNet
        Public Property TotalPrixRevient As Double Implements IDocValorisation.TotalPrixRevient
        Public Property TotalQte As Double Implements IDocValorisation.TotalQte
        Public Property TotalQteColisee As Double Implements IDocValorisation.TotalQteColisee
        Public Property TotalTTC As Double Implements IDocValorisation.TotalTTC
        Public Property TotalTTCDev As Double Implements IDocValorisation.TotalTTCDev
        Public Property TotalTTC_Brut As Double Implements IDocValorisation.TotalTTC_Brut
        Public Property TotalTTC_HorsEscompte As Double Implements IDocValorisation.TotalTTC_HorsEscompte
        Public Property TotalTaxes As Double Implements IDocValorisation.TotalTaxes
        Public Property TotalTaxesDev As Double Implements IDocValorisation.TotalTaxesDev
    End Class

    Partial Public Class DocLigneValorisation
        Implements IDocLigneValorisation
        Public Property HT As Double Implements IDocLigneValorisation.HT
        Public Property HTBrut As Double Implements IDocLigneValorisation.HTBrut
        Public Property HTDev As Double Implements IDocLigneValorisation.HTDev
        Public Property HTNet As Double Implements IDocLigneValorisation.HTNet
        Public Property HTNetDev As Double Implements IDocLigneValorisation.HTNetDev
        Public Property Marge As Double Implements IDocLigneValorisation.Marge
        Public Property PU_Net As Double Implements IDocLigneValorisation.PU_Net
        Public Property PU_NetDev As Double Implements IDocLigneValorisation.PU_NetDev
        Public Property PoidsBrut As Double Implements IDocLigneValorisation.PoidsBrut
        Public Property PoidsNet As Double Implements IDocLigneValorisation.PoidsNet
        Public Property PrixRevient As Double Implements IDocLigneValorisation.PrixRevient
        Public Property Qte As Double Implements IDocLigneValorisation.Qte
        Public Property QteColisee As Double Implements IDocLigneValorisation.QteColisee
        Public Property TTC As Double Implements IDocLigneValorisation.TTC
        Public Property TTCDev As Double Implements IDocLigneValorisation.TTCDev
        Public Property TTC_Brut As Double Implements IDocLigneValorisation.TTC_Brut
        Public Property TTC_HorsEscompte As Double Implements IDocLigneValorisation.TTC_HorsEscompte
        Public Property Taxes As IBICollection = New BICollection Implements IDocLigneValorisation.Taxes
        Public Property TotalTaxes As Double Implements IDocLigneValorisation.TotalTaxes
        Public Property TotalTaxesDev As Double Implements IDocLigneValorisation.TotalTaxesDev
    End Class

    Partial Public Class DocValoTaxe
        Implements IDocValoTaxe
        Public Property BaseCalcul As Double Implements IDocValoTaxe.BaseCalcul
        Public Property BaseCalculDev As Double Implements IDocValoTaxe.BaseCalculDev
        Public Property Code As String = "" Implements IDocValoTaxe.Code
        Public Property Montant As Double Implements IDocValoTaxe.Montant
        Public Property MontantDev As Double Implements IDocValoTaxe.MontantDev
        Public Property Taux As Double Implements IDocValoTaxe.Taux
    End Class

    Partial Public Class DocValoEscompte
        Implements IDocValoEscompte
        Public Property BaseCalcul As Double Implements IDocValoEscompte.BaseCalcul
        Public Property Montant As Double Implements IDocValoEscompte.Montant
        Public Property Taux As Double Implements IDocValoEscompte.Taux
    End Class

    Partial Public Class BODocument3
        Inherits BIPersistObject
        Implements IBODocument3
        Public Property Collaborateur As IBOCollaborateur Implements IBODocument3.Collaborateur
        Public Property CompteA As IBOCompteA3 Implements IBODocument3.CompteA
        Public Property DO_Date As Date Implements IBODocument3.DO_Date
        Public Property DO_Domaine As DomaineType Implements IBODocument3.DO_Domaine
        Public Property DO_Imprim As Boolean Implements IBODocument3.DO_Imprim
        Public Property DO_Piece As String = "" Implements IBODocument3.DO_Piece
        Public Property DO_Ref As String = "" Implements IBODocument3.DO_Ref
        Public Property DO_Transfere As Boolean Implements IBODocument3.DO_Transfere
        Public Property DO_Type As DocumentType Implements IBODocument3.DO_Type
        Public Property DepotStockage As IBODepot3 Implements IBODocument3.DepotStockage
        Public Property FactoryDocumentLigne As IBODocumentLigneFactory = New BODocumentLigneFactory Implements IBODocument3.FactoryDocumentLigne
        Public Property FactoryDocumentMedia As IBITypeObjectFactory = New BITypeObjectFactory Implements IBODocument3.FactoryDocumentMedia
        Public Property InfoLibre As IBIValues = New BIValues Implements IBODocument3.InfoLibre
        Public Property Souche As IBISouche Implements IBODocument3.Souche
        Public Property Stream As IBIPersistStream Implements IBODocument3.Stream
    End Class

    Partial Public Class BODocumentPart3
        Inherits BODocument3
        Implements IBODocumentPart3
        Private ReadOnly _Coord As New Dictionary(Of Short, String)
        Public Property Coord(ByVal sElt As Short) As String Implements IBODocumentPart3.Coord
            Get
                Return If(_Coord.ContainsKey(sElt), _Coord(sElt), Nothing)
            End Get
            Set(value As String)
                _Coord(sElt) = value
            End Set
        End Property
    End Class

    Partial Public Class BODocumentVente3
        Inherits BODocumentPart3
        Implements IBODocumentVente3
        Public Property CategorieCompta As IBICategorieCompta Implements IBODocumentVente3.CategorieCompta
        Public Property CategorieTarif As IBPCategorieTarif Implements IBODocumentVente3.CategorieTarif
        Public Property CentraleAchat As IBOClient3 Implements IBODocumentVente3.CentraleAchat
        Public Property Client As IBOClient3 Implements IBODocumentVente3.Client
        Public Property CompteAIFRS As IBOCompteA3 Implements IBODocumentVente3.CompteAIFRS
        Public Property CompteG As IBOCompteG3 Implements IBODocumentVente3.CompteG
        Public Property ConditionLivraison As IBPConditionLivraison Implements IBODocumentVente3.ConditionLivraison
        Public Property DO_BLFact As Boolean Implements IBODocumentVente3.DO_BLFact
        Public Property DO_Cloture As Boolean Implements IBODocumentVente3.DO_Cloture
        Public Property DO_Colisage As Short Implements IBODocumentVente3.DO_Colisage
        Public Property DO_Contact As String = "" Implements IBODocumentVente3.DO_Contact
        Public Property DO_Cours As Double Implements IBODocumentVente3.DO_Cours
        Public Property DO_DateLivr As Date Implements IBODocumentVente3.DO_DateLivr
        Public Property DO_DateLivrRealisee As Date Implements IBODocumentVente3.DO_DateLivrRealisee
        Public Property DO_Ecart As Double Implements IBODocumentVente3.DO_Ecart
        Public Property DO_Heure As Date Implements IBODocumentVente3.DO_Heure
        Public Property DO_Langue As LangueType Implements IBODocumentVente3.DO_Langue
        Public Property DO_Motif As String = "" Implements IBODocumentVente3.DO_Motif
        Public Property DO_NbFacture As Integer Implements IBODocumentVente3.DO_NbFacture
        Public Property DO_NoWeb As String = "" Implements IBODocumentVente3.DO_NoWeb
        Public Property DO_Provenance As DocumentProvenanceType Implements IBODocumentVente3.DO_Provenance
        Public Property DO_Regime As Short Implements IBODocumentVente3.DO_Regime
        Public Property DO_Reliquat As Boolean Implements IBODocumentVente3.DO_Reliquat
        Public Property DO_Statut As DocumentStatutType Implements IBODocumentVente3.DO_Statut
        Public Property DO_TotalHT As Double Implements IBODocumentVente3.DO_TotalHT
        Public Property DO_Transaction As Short Implements IBODocumentVente3.DO_Transaction
        Public Property DO_TxEscompte As Double Implements IBODocumentVente3.DO_TxEscompte
        Public Property DO_Valide As Boolean Implements IBODocumentVente3.DO_Valide
        Public Property Devise As IBPDevise2 Implements IBODocumentVente3.Devise
        Public Property Expedition As Object Implements IBODocumentVente3.Expedition
        Public Property FactoryDocumentAcompte As IBITypeObjectFactory = New BITypeObjectFactory Implements IBODocumentVente3.FactoryDocumentAcompte
        Public Property FactoryDocumentEcheance As IBITypeObjectFactory = New BITypeObjectFactory Implements IBODocumentVente3.FactoryDocumentEcheance
        Public Property FraisExpedition As Double Implements IBODocumentVente3.FraisExpedition
        Public Property LieuLivraison As IBOClientLivraison3 Implements IBODocumentVente3.LieuLivraison
        Public Property ModeleReglement As IBOModeleReglement Implements IBODocumentVente3.ModeleReglement
        Public Property Periodicite As Object Implements IBODocumentVente3.Periodicite
        Public Property TiersPayeur As IBOTiersPart3 Implements IBODocumentVente3.TiersPayeur
        Public Property Unite As Object Implements IBODocumentVente3.Unite
        ''' <summary>
        ''' The totals here are only what the test sets and start at zero, whereas the library
        ''' computes this valuation from the document's lines.
        ''' </summary>
        Public Property Valorisation As IDocValorisation = New DocValorisation Implements IBODocumentVente3.Valorisation
    End Class

    Partial Public Class BODocumentStock3
        Inherits BODocumentPart3
        Implements IBODocumentStock3
    End Class

    Partial Public Class BODocumentLigne3
        Inherits BIPersistObject
        Implements IBODocumentLigne3
        Public Property Article As IBOArticle3 Implements IBODocumentLigne3.Article
        Public Property ArticleGammeEnum1 As IBOArticleGammeEnum3 Implements IBODocumentLigne3.ArticleGammeEnum1
        Public Property ArticleGammeEnum2 As IBOArticleGammeEnum3 Implements IBODocumentLigne3.ArticleGammeEnum2
        Public Property Collaborateur As IBOCollaborateur Implements IBODocumentLigne3.Collaborateur
        Public Property CompteA As IBOCompteA3 Implements IBODocumentLigne3.CompteA
        Public Property DL_Design As String = "" Implements IBODocumentLigne3.DL_Design
        Public Property DL_FactPoids As Boolean Implements IBODocumentLigne3.DL_FactPoids
        Public Property DL_MontantHT As Double Implements IBODocumentLigne3.DL_MontantHT
        Public Property DL_MvtStock As DocumentLigneMvtStockType Implements IBODocumentLigne3.DL_MvtStock
        Public Property DL_PoidsBrut As Double Implements IBODocumentLigne3.DL_PoidsBrut
        Public Property DL_PoidsNet As Double Implements IBODocumentLigne3.DL_PoidsNet
        Public Property DL_Qte As Double Implements IBODocumentLigne3.DL_Qte
        Public Property DO_Date As Date Implements IBODocumentLigne3.DO_Date
        Public Property DO_Domaine As DomaineType Implements IBODocumentLigne3.DO_Domaine
        Public Property DO_Ref As String = "" Implements IBODocumentLigne3.DO_Ref
        Public Property DO_Type As DocumentType Implements IBODocumentLigne3.DO_Type
        Public Property Depot As IBODepot3 Implements IBODocumentLigne3.Depot
        Public Property Document As IBODocument3 Implements IBODocumentLigne3.Document
        Public Property EU_Enumere As String = "" Implements IBODocumentLigne3.EU_Enumere
        Public Property EU_Qte As Double Implements IBODocumentLigne3.EU_Qte
        Public Property FactoryDocumentLigneEmplacement As IBITypeObjectFactory = New BITypeObjectFactory Implements IBODocumentLigne3.FactoryDocumentLigneEmplacement
        Public Property InfoLibre As IBIValues = New BIValues Implements IBODocumentLigne3.InfoLibre
        Public Property Lot As IBOArticleDepotLot Implements IBODocumentLigne3.Lot
        Public Property Ressource As IBIRessource Implements IBODocumentLigne3.Ressource
        Public Property TxtComplementaire As String = "" Implements IBODocumentLigne3.TxtComplementaire
        Public Property Valorisee As Boolean Implements IBODocumentLigne3.Valorisee
        Public Property DL_Escompte As Boolean Implements IBODocumentLigne3.DL_Escompte
    End Class

    Partial Public Class BODocumentPartLigne3
        Inherits BODocumentLigne3
        Implements IBODocumentPartLigne3
        Private ReadOnly _Taxe As New Dictionary(Of Short, IBOTaxe3)
        Public Property Taxe(ByVal sElt As Short) As IBOTaxe3 Implements IBODocumentPartLigne3.Taxe
            Get
                Return If(_Taxe.ContainsKey(sElt), _Taxe(sElt), Nothing)
            End Get
            Set(value As IBOTaxe3)
                _Taxe(sElt) = value
            End Set
        End Property
    End Class

    Partial Public Class BODocumentVenteLigne3
        Inherits BODocumentPartLigne3
        Implements IBODocumentVenteLigne3
        Public Property AC_RefClient As String = "" Implements IBODocumentVenteLigne3.AC_RefClient
        Public Property AF_RefFourniss As String = "" Implements IBODocumentVenteLigne3.AF_RefFourniss
        Public Property ArticleCompose As IBOArticle3 Implements IBODocumentVenteLigne3.ArticleCompose
        Public Property Client As IBOClient3 Implements IBODocumentVenteLigne3.Client
        Public Property DL_CMUP As Double Implements IBODocumentVenteLigne3.DL_CMUP
        Public Property DL_DateBC As Date Implements IBODocumentVenteLigne3.DL_DateBC
        Public Property DL_DateBL As Date Implements IBODocumentVenteLigne3.DL_DateBL
        Public Property DL_DatePL As Date Implements IBODocumentVenteLigne3.DL_DatePL
        Public Property DL_MontantTTC As Double Implements IBODocumentVenteLigne3.DL_MontantTTC
        Public Property DL_NoColis As String = "" Implements IBODocumentVenteLigne3.DL_NoColis
        Public Property DL_NonLivre As Boolean Implements IBODocumentVenteLigne3.DL_NonLivre
        Public Property DL_PUBC As Double Implements IBODocumentVenteLigne3.DL_PUBC
        Public Property DL_PUDevise As Double Implements IBODocumentVenteLigne3.DL_PUDevise
        Public Property DL_PUTTC As Double Implements IBODocumentVenteLigne3.DL_PUTTC
        Public Property DL_PieceBC As String = "" Implements IBODocumentVenteLigne3.DL_PieceBC
        Public Property DL_PieceBL As String = "" Implements IBODocumentVenteLigne3.DL_PieceBL
        Public Property DL_PiecePL As String = "" Implements IBODocumentVenteLigne3.DL_PiecePL
        Public Property DL_PrixUnitaire As Double Implements IBODocumentVenteLigne3.DL_PrixUnitaire
        Public Property DL_QteBC As Double Implements IBODocumentVenteLigne3.DL_QteBC
        Public Property DL_QteBL As Double Implements IBODocumentVenteLigne3.DL_QteBL
        Public Property DL_QtePL As Double Implements IBODocumentVenteLigne3.DL_QtePL
        Public Property DL_QteRessource As Double Implements IBODocumentVenteLigne3.DL_QteRessource
        Public Property DL_TypePL As DocumentLigneProvenanceType Implements IBODocumentVenteLigne3.DL_TypePL
        Public Property DO_DateLivr As Date Implements IBODocumentVenteLigne3.DO_DateLivr
        Public Property DocumentVente As IBODocumentVente3 Implements IBODocumentVenteLigne3.DocumentVente
        Public Property FactoryDocumentLigneLienCM As IBITypeObjectFactory = New BITypeObjectFactory Implements IBODocumentVenteLigne3.FactoryDocumentLigneLienCM
        Public Property IsComposeDeComposant As Boolean Implements IBODocumentVenteLigne3.IsComposeDeComposant
        Public Property IsComposeDeCompose As Boolean Implements IBODocumentVenteLigne3.IsComposeDeCompose
        Public Property IsRemisePied As Boolean Implements IBODocumentVenteLigne3.IsRemisePied
        Public Property IsTotalisatrice As Boolean Implements IBODocumentVenteLigne3.IsTotalisatrice
        Public Property Remise As String = "" Implements IBODocumentVenteLigne3.Remise
        Public Property TTC As Double Implements IBODocumentVenteLigne3.TTC
        ''' <summary>
        ''' This line valuation starts at zero and is not derived from quantity, price or taxes as
        ''' it is in the library.
        ''' </summary>
        Public Property Valorisation As IDocLigneValorisation = New DocLigneValorisation Implements IBODocumentVenteLigne3.Valorisation
    End Class

    Partial Public Class BODocumentStockLigne3
        Inherits BODocumentPartLigne3
        Implements IBODocumentStockLigne3
    End Class

    Partial Public Class BODocumentLigneEmplacement
        Inherits BIPersistObject
        Implements IBODocumentLigneEmplacement
        Public Property DL_Qte As Double Implements IBODocumentLigneEmplacement.DL_Qte
        Public Property DL_QteAControler As Double Implements IBODocumentLigneEmplacement.DL_QteAControler
        Public Property Emplacement As IBODepotEmplacement Implements IBODocumentLigneEmplacement.Emplacement
    End Class

    Partial Public Class BODocumentMedia
        Inherits BIPersistObject
        Implements IBODocumentMedia
        Public Property IsATransmettre As Boolean Implements IBODocumentMedia.IsATransmettre
        Public Property ME_Commentaire As String = "" Implements IBODocumentMedia.ME_Commentaire
        Public Property ME_Fichier As String = "" Implements IBODocumentMedia.ME_Fichier
    End Class

    Partial Public Class BODocumentAcompte3
        Inherits BIPersistObject
        Implements IBODocumentAcompte3
        Public Property DR_Date As Date Implements IBODocumentAcompte3.DR_Date
        Public Property DR_Libelle As String = "" Implements IBODocumentAcompte3.DR_Libelle
        Public Property DR_Montant As Double Implements IBODocumentAcompte3.DR_Montant
        Public Property DR_MontantDev As Double Implements IBODocumentAcompte3.DR_MontantDev
        Public Property DocumentPart As IBODocumentPart3 Implements IBODocumentAcompte3.DocumentPart
        Public Property Reglement As Object Implements IBODocumentAcompte3.Reglement
    End Class

    Partial Public Class BODocumentEcheance3
        Inherits BIPersistObject
        Implements IBODocumentEcheance3
        Public Property DR_Date As Date Implements IBODocumentEcheance3.DR_Date
        Public Property DR_Equil As Boolean Implements IBODocumentEcheance3.DR_Equil
        Public Property DR_Montant As Double Implements IBODocumentEcheance3.DR_Montant
        Public Property DR_MontantCalcule As Double Implements IBODocumentEcheance3.DR_MontantCalcule
        Public Property DR_MontantCalculeDev As Double Implements IBODocumentEcheance3.DR_MontantCalculeDev
        Public Property DR_MontantDev As Double Implements IBODocumentEcheance3.DR_MontantDev
        Public Property DR_Pourcent As Double Implements IBODocumentEcheance3.DR_Pourcent
        Public Property DocumentPart As IBODocumentPart3 Implements IBODocumentEcheance3.DocumentPart
        Public Property Reglement As Object Implements IBODocumentEcheance3.Reglement
    End Class

    Partial Public Class BOArticle3
        Inherits BIPersistObject
        Implements IBOArticle3
        Public Property AR_CodeBarre As String = "" Implements IBOArticle3.AR_CodeBarre
        Public Property AR_CodeFiscal As String = "" Implements IBOArticle3.AR_CodeFiscal
        Public Property AR_Coef As Double Implements IBOArticle3.AR_Coef
        Public Property AR_Contremarque As Boolean Implements IBOArticle3.AR_Contremarque
        Public Property AR_CoutStd As Double Implements IBOArticle3.AR_CoutStd
        Public Property AR_DateModif As Date Implements IBOArticle3.AR_DateModif
        Public Property AR_Delai As Short Implements IBOArticle3.AR_Delai
        Public Property AR_Design As String = "" Implements IBOArticle3.AR_Design
        Public Property AR_EdiCode As String = "" Implements IBOArticle3.AR_EdiCode
        Public Property AR_Escompte As Boolean Implements IBOArticle3.AR_Escompte
        Public Property AR_FactForfait As Boolean Implements IBOArticle3.AR_FactForfait
        Public Property AR_FactPoids As Boolean Implements IBOArticle3.AR_FactPoids
        Private ReadOnly _AR_Frais As New Dictionary(Of Short, IFraisElem2)
        Public Property AR_Frais(ByVal sElt As Short) As IFraisElem2 Implements IBOArticle3.AR_Frais
            Get
                Return If(_AR_Frais.ContainsKey(sElt), _AR_Frais(sElt), Nothing)
            End Get
            Set(value As IFraisElem2)
                _AR_Frais(sElt) = value
            End Set
        End Property
        Public Property AR_Garantie As Double Implements IBOArticle3.AR_Garantie
        Public Property AR_HorsStat As Boolean Implements IBOArticle3.AR_HorsStat
        Public Property AR_Langue1 As String = "" Implements IBOArticle3.AR_Langue1
        Public Property AR_Langue2 As String = "" Implements IBOArticle3.AR_Langue2
        Public Property AR_Nomencl As NomenclatureType Implements IBOArticle3.AR_Nomencl
        Public Property AR_NotImp As Boolean Implements IBOArticle3.AR_NotImp
        Public Property AR_PUNet As Double Implements IBOArticle3.AR_PUNet
        Public Property AR_Pays As String = "" Implements IBOArticle3.AR_Pays
        Public Property AR_Photo As String = "" Implements IBOArticle3.AR_Photo
        Public Property AR_PoidsBrut As Double Implements IBOArticle3.AR_PoidsBrut
        Public Property AR_PoidsNet As Double Implements IBOArticle3.AR_PoidsNet
        Public Property AR_Prevision As Boolean Implements IBOArticle3.AR_Prevision
        Public Property AR_PrixAchat As Double Implements IBOArticle3.AR_PrixAchat
        Public Property AR_PrixTTC As Boolean Implements IBOArticle3.AR_PrixTTC
        Public Property AR_PrixVen As Double Implements IBOArticle3.AR_PrixVen
        Public Property AR_Publie As Boolean Implements IBOArticle3.AR_Publie
        Public Property AR_QteComp As Double Implements IBOArticle3.AR_QteComp
        Public Property AR_QteOperatoire As Double Implements IBOArticle3.AR_QteOperatoire
        Public Property AR_Raccourci As String = "" Implements IBOArticle3.AR_Raccourci
        Public Property AR_Ref As String = "" Implements IBOArticle3.AR_Ref
        Public Property AR_Sommeil As Boolean Implements IBOArticle3.AR_Sommeil
        Public Property AR_SuiviStock As SuiviStockType Implements IBOArticle3.AR_SuiviStock
        Public Property AR_Type As ArticleType Implements IBOArticle3.AR_Type
        Public Property AR_UnitePoids As UnitePoidsType Implements IBOArticle3.AR_UnitePoids
        Public Property AR_VteDebit As Boolean Implements IBOArticle3.AR_VteDebit
        Public Property ArticleSubstitution As IBOArticle3 Implements IBOArticle3.ArticleSubstitution
        Public Property Catalogue As Object Implements IBOArticle3.Catalogue
        Public Property Conditionnement As IBPConditionnement Implements IBOArticle3.Conditionnement
        Public Property ConditionnementPrincipal As IBOArticleCond3 Implements IBOArticle3.ConditionnementPrincipal
        Public Property DateCreation As Date Implements IBOArticle3.DateCreation
        Public Property FactoryArticleCond As IBOArticleCondFactory3 = New BOArticleCondFactory3 Implements IBOArticle3.FactoryArticleCond
        Public Property FactoryArticleDepot As IBOArticleDepotFactory3 = New BOArticleDepotFactory3 Implements IBOArticle3.FactoryArticleDepot
        Public Property FactoryArticleGammeEnum1 As IBITypeObjectFactory = New BITypeObjectFactory Implements IBOArticle3.FactoryArticleGammeEnum1
        Public Property FactoryArticleGlossaire As IBITypeObjectFactory = New BITypeObjectFactory Implements IBOArticle3.FactoryArticleGlossaire
        Public Property FactoryArticleMedia As IBITypeObjectFactory = New BITypeObjectFactory Implements IBOArticle3.FactoryArticleMedia
        Public Property FactoryArticleNomenclature As IBITypeObjectFactory = New BITypeObjectFactory Implements IBOArticle3.FactoryArticleNomenclature
        Public Property FactoryArticleParamCompta As IBOArticleParamComptaFactory3 = New BOArticleParamComptaFactory3 Implements IBOArticle3.FactoryArticleParamCompta
        Public Property FactoryArticleTarifCategorie As IBITypeObjectFactory = New BITypeObjectFactory Implements IBOArticle3.FactoryArticleTarifCategorie
        Public Property FactoryArticleTarifClient As IBITypeObjectFactory = New BITypeObjectFactory Implements IBOArticle3.FactoryArticleTarifClient
        Public Property FactoryArticleTarifFournisseur As IBITypeObjectFactory = New BITypeObjectFactory Implements IBOArticle3.FactoryArticleTarifFournisseur
        Public Property Famille As IBOFamille3 Implements IBOArticle3.Famille
        Public Property FournisseurPrincipal As IBOArticleTarifFournisseur3 Implements IBOArticle3.FournisseurPrincipal
        Public Property Gamme1 As Object Implements IBOArticle3.Gamme1
        Public Property Gamme2 As Object Implements IBOArticle3.Gamme2
        Public Property InfoLibre As IBIValues = New BIValues Implements IBOArticle3.InfoLibre
        Public Property RessourceDefault As IBIRessource Implements IBOArticle3.RessourceDefault
        Public Property Stream As IBIPersistStream Implements IBOArticle3.Stream
        Public Property Unite As Object Implements IBOArticle3.Unite
        Private ReadOnly _AR_Stat As New Dictionary(Of Short, String)
        Public Property AR_Stat(ByVal sElt As Short) As String Implements IBOArticle3.AR_Stat
            Get
                Return If(_AR_Stat.ContainsKey(sElt), _AR_Stat(sElt), Nothing)
            End Get
            Set(value As String)
                _AR_Stat(sElt) = value
            End Set
        End Property
        Public Property ArticleDepotPrincipal As IBOArticleDepot3 Implements IBOArticle3.ArticleDepotPrincipal
    End Class

    Partial Public Class BOArticleCond3
        Inherits BIPersistObject
        Implements IBOArticleCond3
        Public Property CO_CodeBarre As String = "" Implements IBOArticleCond3.CO_CodeBarre
        Public Property CO_EdiCode As String = "" Implements IBOArticleCond3.CO_EdiCode
        Public Property CO_Ref As String = "" Implements IBOArticleCond3.CO_Ref
        Public Property EC_Enumere As String = "" Implements IBOArticleCond3.EC_Enumere
        Public Property EC_Quantite As Double Implements IBOArticleCond3.EC_Quantite
    End Class

    Partial Public Class BOArticleDepot3
        Inherits BIPersistObject
        Implements IBOArticleDepot3
        Public Property AS_Emplacement As String = "" Implements IBOArticleDepot3.AS_Emplacement
        Public Property AS_QteMaxi As Double Implements IBOArticleDepot3.AS_QteMaxi
        Public Property AS_QteMini As Double Implements IBOArticleDepot3.AS_QteMini
        Public Property Article As IBOArticle3 Implements IBOArticleDepot3.Article
        Public Property CMUP As Double Implements IBOArticleDepot3.CMUP
        Public Property Depot As IBODepot3 Implements IBOArticleDepot3.Depot
        Public Property EmplacementControle As IBODepotEmplacement Implements IBOArticleDepot3.EmplacementControle
        Public Property EmplacementPrincipal As IBODepotEmplacement Implements IBOArticleDepot3.EmplacementPrincipal
        Public Property FactoryArticleDepotLot As IBITypeObjectFactory = New BITypeObjectFactory Implements IBOArticleDepot3.FactoryArticleDepotLot
        Public Property Montant As Double Implements IBOArticleDepot3.Montant
        Public Property StockAControler As Double Implements IBOArticleDepot3.StockAControler
        Public Property StockATerme As Double Implements IBOArticleDepot3.StockATerme
        Public Property StockCommande As Double Implements IBOArticleDepot3.StockCommande
        Public Property StockCommandeContremarque As Double Implements IBOArticleDepot3.StockCommandeContremarque
        Public Property StockDispo As Double Implements IBOArticleDepot3.StockDispo
        Public Property StockPrepare As Double Implements IBOArticleDepot3.StockPrepare
        Public Property StockReel As Double Implements IBOArticleDepot3.StockReel
        Public Property StockReserve As Double Implements IBOArticleDepot3.StockReserve
        ''' <summary>
        ''' Every stock quantity here is a stored value that the test sets, whereas the library
        ''' derives these quantities from the stock movements.
        ''' </summary>
        Public Property StockReserveContremarque As Double Implements IBOArticleDepot3.StockReserveContremarque
    End Class

    Partial Public Class BOArticleDepotLot
        Inherits BIPersistObject
        Implements IBOArticleDepotLot
        Public Property Complement As String = "" Implements IBOArticleDepotLot.Complement
        Public Property DateFabrication As Date Implements IBOArticleDepotLot.DateFabrication
        Public Property DatePeremption As Date Implements IBOArticleDepotLot.DatePeremption
        Public Property InfoLibre As IBIValues = New BIValues Implements IBOArticleDepotLot.InfoLibre
        Public Property IsEpuised As Boolean Implements IBOArticleDepotLot.IsEpuised
        Public Property NoSerie As String = "" Implements IBOArticleDepotLot.NoSerie
        Public Property QteReserved As Double Implements IBOArticleDepotLot.QteReserved
    End Class

    Partial Public Class BOArticleGammeEnumRef3
        Inherits BIPersistObject
        Implements IBOArticleGammeEnumRef3
        Public Property AE_CodeBarre As String = "" Implements IBOArticleGammeEnumRef3.AE_CodeBarre
        Public Property AE_PrixAch As Double Implements IBOArticleGammeEnumRef3.AE_PrixAch
        Public Property AE_Ref As String = "" Implements IBOArticleGammeEnumRef3.AE_Ref
        Public Property AR_CoutStd As Double Implements IBOArticleGammeEnumRef3.AR_CoutStd
        Public Property AR_PUNet As Double Implements IBOArticleGammeEnumRef3.AR_PUNet
        Public Property ArticleGammeEnum1 As IBOArticleGammeEnum3 Implements IBOArticleGammeEnumRef3.ArticleGammeEnum1
        Public Property ArticleGammeEnum2 As IBOArticleGammeEnum3 Implements IBOArticleGammeEnumRef3.ArticleGammeEnum2
    End Class

    Partial Public Class BOArticleMedia3
        Inherits BIPersistObject
        Implements IBOArticleMedia3
        Public Property ME_Commentaire As String = "" Implements IBOArticleMedia3.ME_Commentaire
        Public Property ME_Fichier As String = "" Implements IBOArticleMedia3.ME_Fichier
    End Class

    Partial Public Class BOArticleNomenclature3
        Inherits BIPersistObject
        Implements IBOArticleNomenclature3
        Public Property ArticleComposant As IBOArticle3 Implements IBOArticleNomenclature3.ArticleComposant
        Public Property ArticleGammeEnum1 As IBOArticleGammeEnum3 Implements IBOArticleNomenclature3.ArticleGammeEnum1
        Public Property ArticleGammeEnum2 As IBOArticleGammeEnum3 Implements IBOArticleNomenclature3.ArticleGammeEnum2
        Public Property Depot As IBODepot3 Implements IBOArticleNomenclature3.Depot
        Public Property NO_Commentaire As String = "" Implements IBOArticleNomenclature3.NO_Commentaire
        Public Property NO_Operation As String = "" Implements IBOArticleNomenclature3.NO_Operation
        Public Property NO_Qte As Double Implements IBOArticleNomenclature3.NO_Qte
        Public Property NO_Repartition As Double Implements IBOArticleNomenclature3.NO_Repartition
        Public Property NO_Type As ComposantType Implements IBOArticleNomenclature3.NO_Type
        Public Property SousTraitance As Boolean Implements IBOArticleNomenclature3.SousTraitance
    End Class

    Partial Public Class BOArticleTarif3
        Inherits BIPersistObject
        Implements IBOArticleTarif3
        Public Property Article As IBOArticle3 Implements IBOArticleTarif3.Article
        Public Property Devise As IBPDevise2 Implements IBOArticleTarif3.Devise
        Public Property FactoryArticleTarifQte As IBITypeObjectFactory = New BITypeObjectFactory Implements IBOArticleTarif3.FactoryArticleTarifQte
        Public Property GammeRemise As Object Implements IBOArticleTarif3.GammeRemise
        Public Property IsHorsRemise As Boolean Implements IBOArticleTarif3.IsHorsRemise
        Public Property Prix As Double Implements IBOArticleTarif3.Prix
        Public Property PrixDevise As Double Implements IBOArticleTarif3.PrixDevise
        Public Property Remise As String = "" Implements IBOArticleTarif3.Remise
    End Class

    Partial Public Class BOArticleTarifCategorie3
        Inherits BOArticleTarif3
        Implements IBOArticleTarifCategorie3
        Public Property Calcul As Boolean Implements IBOArticleTarifCategorie3.Calcul
        Public Property CategorieTarif As IBPCategorieTarif Implements IBOArticleTarifCategorie3.CategorieTarif
        Public Property Coefficient As Double Implements IBOArticleTarifCategorie3.Coefficient
    End Class

    Partial Public Class BOArticleTarifClient3
        Inherits BOArticleTarif3
        Implements IBOArticleTarifClient3
        Public Property Calcul As Boolean Implements IBOArticleTarifClient3.Calcul
        Public Property Client As IBOClient3 Implements IBOArticleTarifClient3.Client
        Public Property Coefficient As Double Implements IBOArticleTarifClient3.Coefficient
    End Class

    Partial Public Class BOArticleTarifFournisseur3
        Inherits BOArticleTarif3
        Implements IBOArticleTarifFournisseur3
        Public Property AF_CodeBarre As String = "" Implements IBOArticleTarifFournisseur3.AF_CodeBarre
        Public Property AF_Colisage As Double Implements IBOArticleTarifFournisseur3.AF_Colisage
        Public Property AF_ConvDiv As Double Implements IBOArticleTarifFournisseur3.AF_ConvDiv
        Public Property AF_Conversion As Double Implements IBOArticleTarifFournisseur3.AF_Conversion
        Public Property AF_DelaiAppro As Integer Implements IBOArticleTarifFournisseur3.AF_DelaiAppro
        Public Property AF_Garantie As Integer Implements IBOArticleTarifFournisseur3.AF_Garantie
        Public Property AF_QteMini As Double Implements IBOArticleTarifFournisseur3.AF_QteMini
        Public Property Fournisseur As IBOFournisseur3 Implements IBOArticleTarifFournisseur3.Fournisseur
        Public Property Reference As String = "" Implements IBOArticleTarifFournisseur3.Reference
        Public Property Unite As Object Implements IBOArticleTarifFournisseur3.Unite
    End Class

    Partial Public Class BOArticleTarifQteCategorie3
        Inherits BIPersistObject
        Implements IBOArticleTarifQteCategorie3
        Public Property BorneSup As Double Implements IBOArticleTarifQteCategorie3.BorneSup
        Public Property PrixNet As Double Implements IBOArticleTarifQteCategorie3.PrixNet
        Public Property Remise As String = "" Implements IBOArticleTarifQteCategorie3.Remise
    End Class

    Partial Public Class BOArticleTarifQteClient3
        Inherits BIPersistObject
        Implements IBOArticleTarifQteClient3
        Public Property BorneSup As Double Implements IBOArticleTarifQteClient3.BorneSup
        Public Property PrixNet As Double Implements IBOArticleTarifQteClient3.PrixNet
        Public Property Remise As String = "" Implements IBOArticleTarifQteClient3.Remise
    End Class

    Partial Public Class BOArticleTarifQteFournisseur3
        Inherits BIPersistObject
        Implements IBOArticleTarifQteFournisseur3
        Public Property BorneSup As Double Implements IBOArticleTarifQteFournisseur3.BorneSup
        Public Property PrixNet As Double Implements IBOArticleTarifQteFournisseur3.PrixNet
        Public Property Remise As String = "" Implements IBOArticleTarifQteFournisseur3.Remise
    End Class

    Partial Public Class BOTiersPart3
        Inherits BIPersistObject
        Implements IBOTiersPart3
        Public Property CT_Num As String = "" Implements IBOTiersPart3.CT_Num
        Public Property Adresse As IAdresse = New Adresse Implements IBOTiersPart3.Adresse
        Public Property BanquePrincipale As IBOTiersBanque3 Implements IBOTiersPart3.BanquePrincipale
        Public Property CT_Ape As String = "" Implements IBOTiersPart3.CT_Ape
        Public Property CT_Classement As String = "" Implements IBOTiersPart3.CT_Classement
        Public Property CT_Coface As String = "" Implements IBOTiersPart3.CT_Coface
        Public Property CT_Commentaire As String = "" Implements IBOTiersPart3.CT_Commentaire
        Public Property CT_Contact As String = "" Implements IBOTiersPart3.CT_Contact
        Public Property CT_DateCreate As Date Implements IBOTiersPart3.CT_DateCreate
        Public Property CT_DateFermetureDebut As Date Implements IBOTiersPart3.CT_DateFermetureDebut
        Public Property CT_DateFermetureFin As Date Implements IBOTiersPart3.CT_DateFermetureFin
        Public Property CT_EdiCode As String = "" Implements IBOTiersPart3.CT_EdiCode
        Public Property CT_Encours As Double Implements IBOTiersPart3.CT_Encours
        Public Property CT_Identifiant As String = "" Implements IBOTiersPart3.CT_Identifiant
        Public Property CT_Intitule As String = "" Implements IBOTiersPart3.CT_Intitule
        Public Property CT_Langue As LangueType Implements IBOTiersPart3.CT_Langue
        Public Property CT_Lettrage As Boolean Implements IBOTiersPart3.CT_Lettrage
        Public Property CT_NotRappel As Boolean Implements IBOTiersPart3.CT_NotRappel
        Public Property CT_Qualite As String = "" Implements IBOTiersPart3.CT_Qualite
        Public Property CT_Raccourci As String = "" Implements IBOTiersPart3.CT_Raccourci
        Public Property CT_SautLigne As Short Implements IBOTiersPart3.CT_SautLigne
        Public Property CT_Siret As String = "" Implements IBOTiersPart3.CT_Siret
        Public Property CT_Sommeil As Boolean Implements IBOTiersPart3.CT_Sommeil
        Public Property CT_Surveillance As Boolean Implements IBOTiersPart3.CT_Surveillance
        Public Property CT_SvCA As Double Implements IBOTiersPart3.CT_SvCA
        Public Property CT_SvCotation As String = "" Implements IBOTiersPart3.CT_SvCotation
        Public Property CT_SvDateBilan As Date Implements IBOTiersPart3.CT_SvDateBilan
        Public Property CT_SvDateCreate As Date Implements IBOTiersPart3.CT_SvDateCreate
        Public Property CT_SvDateIncid As Date Implements IBOTiersPart3.CT_SvDateIncid
        Public Property CT_SvDateMaj As Date Implements IBOTiersPart3.CT_SvDateMaj
        Public Property CT_SvEffectif As String = "" Implements IBOTiersPart3.CT_SvEffectif
        Public Property CT_SvFormeJuri As String = "" Implements IBOTiersPart3.CT_SvFormeJuri
        Public Property CT_SvIncident As Short Implements IBOTiersPart3.CT_SvIncident
        Public Property CT_SvNbMoisBilan As Short Implements IBOTiersPart3.CT_SvNbMoisBilan
        Public Property CT_SvObjetMaj As String = "" Implements IBOTiersPart3.CT_SvObjetMaj
        Public Property CT_SvPrivil As Short Implements IBOTiersPart3.CT_SvPrivil
        Public Property CT_SvRegul As String = "" Implements IBOTiersPart3.CT_SvRegul
        Public Property CT_SvResultat As Double Implements IBOTiersPart3.CT_SvResultat
        Public Property CT_Type As TiersType Implements IBOTiersPart3.CT_Type
        Public Property CT_ValidEch As Boolean Implements IBOTiersPart3.CT_ValidEch
        Public Property CategorieCompta As IBICategorieCompta Implements IBOTiersPart3.CategorieCompta
        Public Property CompteA As IBOCompteA3 Implements IBOTiersPart3.CompteA
        Public Property CompteAIFRS As IBOCompteA3 Implements IBOTiersPart3.CompteAIFRS
        Public Property CompteGPrinc As IBOCompteG3 Implements IBOTiersPart3.CompteGPrinc
        Public Property DepassementEncours As Double Implements IBOTiersPart3.DepassementEncours
        Public Property DepassementEncours2 As Double Implements IBOTiersPart3.DepassementEncours2
        Public Property Depot As IBODepot3 Implements IBOTiersPart3.Depot
        Public Property DernierReglement As Date Implements IBOTiersPart3.DernierReglement
        Public Property DerniereFacture As Date Implements IBOTiersPart3.DerniereFacture
        Public Property Devise As IBPDevise2 Implements IBOTiersPart3.Devise
        Public Property FactoryTiersBanque As IBITypeObjectFactory = New BITypeObjectFactory Implements IBOTiersPart3.FactoryTiersBanque
        Public Property FactoryTiersContact As IBITypeObjectFactory = New BITypeObjectFactory Implements IBOTiersPart3.FactoryTiersContact
        Public Property FactoryTiersReglement As IBITypeObjectFactory = New BITypeObjectFactory Implements IBOTiersPart3.FactoryTiersReglement
        Public Property InfoLibre As IBIValues = New BIValues Implements IBOTiersPart3.InfoLibre
        Public Property ModeleReglement As IBOModeleReglement Implements IBOTiersPart3.ModeleReglement
        Public Property Portefeuille As Double Implements IBOTiersPart3.Portefeuille
        Public Property PortefeuilleCommande As Double Implements IBOTiersPart3.PortefeuilleCommande
        Public Property Representant As IBOCollaborateur Implements IBOTiersPart3.Representant
        Public Property Solde As Double Implements IBOTiersPart3.Solde
        Public Property SoldeEchus1 As Double Implements IBOTiersPart3.SoldeEchus1
        Public Property SoldeEchus2 As Double Implements IBOTiersPart3.SoldeEchus2
        Public Property SoldeEchus3 As Double Implements IBOTiersPart3.SoldeEchus3
        Public Property SoldeNonEchus As Double Implements IBOTiersPart3.SoldeNonEchus
        Public Property TauxEscompte As Double Implements IBOTiersPart3.TauxEscompte
        Public Property TauxRFA As Double Implements IBOTiersPart3.TauxRFA
        Public Property TauxReleve As Double Implements IBOTiersPart3.TauxReleve
        Public Property TauxRemise As Double Implements IBOTiersPart3.TauxRemise
        Public Property Telecom As ITelecom = New Telecom Implements IBOTiersPart3.Telecom
        Public Property TiersPayeur As IBOTiersPart3 Implements IBOTiersPart3.TiersPayeur
        Public Property TotalReglement As Double Implements IBOTiersPart3.TotalReglement
    End Class

    Partial Public Class BOClient3
        Inherits BOTiersPart3
        Implements IBOClient3
        Public Property CT_Assurance As Double Implements IBOClient3.CT_Assurance
        Public Property CT_BLFact As Short Implements IBOClient3.CT_BLFact
        Public Property CT_ControlEnc As ClientEncoursCtrlType Implements IBOClient3.CT_ControlEnc
        Public Property CT_LivrPartielle As Boolean Implements IBOClient3.CT_LivrPartielle
        Public Property CT_PrioriteLivr As Short Implements IBOClient3.CT_PrioriteLivr
        Public Property CatTarif As IBPCategorieTarif Implements IBOClient3.CatTarif
        Public Property CentraleAchat As IBOClient3 Implements IBOClient3.CentraleAchat
        Public Property CodeRisque As IBPCodeRisque Implements IBOClient3.CodeRisque
        Public Property FactoryClientLivraison As IBITypeObjectFactory = New BITypeObjectFactory Implements IBOClient3.FactoryClientLivraison
        Public Property FactoryClientTarif As IBOArticleTarifClientFactory3 = New BOArticleTarifClientFactory3 Implements IBOClient3.FactoryClientTarif
        Public Property FactoryClientTarifFamille As IBOTarifFamilleFactory3 = New BOTarifFamilleFactory3 Implements IBOClient3.FactoryClientTarifFamille
        Public Property RisqueReel As Double Implements IBOClient3.RisqueReel
        Private ReadOnly _Statistique As New Dictionary(Of Short, String)
        Public Property Statistique(ByVal sElt As Short) As String Implements IBOClient3.Statistique
            Get
                Return If(_Statistique.ContainsKey(sElt), _Statistique(sElt), Nothing)
            End Get
            Set(value As String)
                _Statistique(sElt) = value
            End Set
        End Property
        Public Property LivraisonPrincipal As IBOClientLivraison3 Implements IBOClient3.LivraisonPrincipal
    End Class

    Partial Public Class BOFournisseur3
        Inherits BOTiersPart3
        Implements IBOFournisseur3
        Public Property FactoryFournisseurTarif As IBOArticleTarifFournisseurFactory3 = New BOArticleTarifFournisseurFactory3 Implements IBOFournisseur3.FactoryFournisseurTarif
        Public Property FactoryFournisseurTarifFamille As IBITypeObjectFactory = New BITypeObjectFactory Implements IBOFournisseur3.FactoryFournisseurTarifFamille
        Private ReadOnly _Stat As New Dictionary(Of Short, String)
        Public Property Stat(ByVal sElt As Short) As String Implements IBOFournisseur3.Stat
            Get
                Return If(_Stat.ContainsKey(sElt), _Stat(sElt), Nothing)
            End Get
            Set(value As String)
                _Stat(sElt) = value
            End Set
        End Property
    End Class

    Partial Public Class BOClientLivraison3
        Inherits BIPersistObject
        Implements IBOClientLivraison3
        Public Property Adresse As IAdresse = New Adresse Implements IBOClientLivraison3.Adresse
        Public Property Client As IBOClient3 Implements IBOClientLivraison3.Client
        Public Property ConditionLivraison As IBPConditionLivraison Implements IBOClientLivraison3.ConditionLivraison
        Public Property Expedition As Object Implements IBOClientLivraison3.Expedition
        Public Property LI_Contact As String = "" Implements IBOClientLivraison3.LI_Contact
        Public Property LI_Intitule As String = "" Implements IBOClientLivraison3.LI_Intitule
        Public Property Telecom As ITelecom = New Telecom Implements IBOClientLivraison3.Telecom
    End Class

    Partial Public Class BOTiersBanque3
        Inherits BIPersistObject
        Implements IBOTiersBanque3
        Public Property Adresse As IAdresse = New Adresse Implements IBOTiersBanque3.Adresse
        Public Property BT_Banque As String = "" Implements IBOTiersBanque3.BT_Banque
        Public Property BT_Bic As String = "" Implements IBOTiersBanque3.BT_Bic
        Public Property BT_CalculIBAN As Boolean Implements IBOTiersBanque3.BT_CalculIBAN
        Public Property BT_Cle As String = "" Implements IBOTiersBanque3.BT_Cle
        Public Property BT_Commentaire As String = "" Implements IBOTiersBanque3.BT_Commentaire
        Public Property BT_Compte As String = "" Implements IBOTiersBanque3.BT_Compte
        Public Property BT_Guichet As String = "" Implements IBOTiersBanque3.BT_Guichet
        Public Property BT_IBAN As String = "" Implements IBOTiersBanque3.BT_IBAN
        Public Property BT_Intitule As String = "" Implements IBOTiersBanque3.BT_Intitule
        Public Property BT_MandatDate As Date Implements IBOTiersBanque3.BT_MandatDate
        Public Property BT_MandatRef As String = "" Implements IBOTiersBanque3.BT_MandatRef
        Public Property BT_NomAgence As String = "" Implements IBOTiersBanque3.BT_NomAgence
        Public Property BT_PaysAgence As String = "" Implements IBOTiersBanque3.BT_PaysAgence
        Public Property BT_Struct As RibType Implements IBOTiersBanque3.BT_Struct
        Public Property Devise As IBPDevise2 Implements IBOTiersBanque3.Devise
    End Class

    Partial Public Class BOTiersContact3
        Inherits BIPersistObject
        Implements IBOTiersContact3
        Public Property Civilite As ContactCivilite Implements IBOTiersContact3.Civilite
        Public Property Fonction As String = "" Implements IBOTiersContact3.Fonction
        Public Property Nom As String = "" Implements IBOTiersContact3.Nom
        Public Property Prenom As String = "" Implements IBOTiersContact3.Prenom
        Public Property ServiceContact As Object Implements IBOTiersContact3.ServiceContact
        Public Property Telecom As ITelecom = New Telecom Implements IBOTiersContact3.Telecom
        Public Property TypeContact As IBPTypeContact Implements IBOTiersContact3.TypeContact
    End Class

    Partial Public Class BOTiersReglement3
        Inherits BIPersistObject
        Implements IBOTiersReglement3
        Public Property Condition As ReglementConditionType Implements IBOTiersReglement3.Condition
        Private ReadOnly _Le As New Dictionary(Of Short, Short)
        Public Property Le(ByVal sElt As Short) As Short Implements IBOTiersReglement3.Le
            Get
                Return If(_Le.ContainsKey(sElt), _Le(sElt), Nothing)
            End Get
            Set(value As Short)
                _Le(sElt) = value
            End Set
        End Property
        Public Property NbJour As Short Implements IBOTiersReglement3.NbJour
        Public Property Reglement As Object Implements IBOTiersReglement3.Reglement
        Public Property TRepart As ReglementRepartitionType Implements IBOTiersReglement3.TRepart
        Public Property VRepart As Double Implements IBOTiersReglement3.VRepart
    End Class

    Partial Public Class BOCollaborateur
        Inherits BIPersistObject
        Implements IBOCollaborateur
        Public Property Acheteur As Boolean Implements IBOCollaborateur.Acheteur
        Public Property Adresse As IAdresse = New Adresse Implements IBOCollaborateur.Adresse
        Public Property Caissier As Boolean Implements IBOCollaborateur.Caissier
        Public Property ChargeRecouvrement As Boolean Implements IBOCollaborateur.ChargeRecouvrement
        Public Property DateCreation As Date Implements IBOCollaborateur.DateCreation
        Public Property Fonction As String = "" Implements IBOCollaborateur.Fonction
        Public Property Matricule As String = "" Implements IBOCollaborateur.Matricule
        Public Property Nom As String = "" Implements IBOCollaborateur.Nom
        Public Property Prenom As String = "" Implements IBOCollaborateur.Prenom
        Public Property Receptionnaire As Boolean Implements IBOCollaborateur.Receptionnaire
        Public Property Service As String = "" Implements IBOCollaborateur.Service
        Public Property Telecom As ITelecom = New Telecom Implements IBOCollaborateur.Telecom
        Public Property Vendeur As Boolean Implements IBOCollaborateur.Vendeur
    End Class

    Partial Public Class BOCompteA3
        Inherits BIPersistObject
        Implements IBOCompteA3
        Public Property Analytique As IBPAnalytique3 Implements IBOCompteA3.Analytique
        Public Property CA_Achat As Double Implements IBOCompteA3.CA_Achat
        Public Property CA_Classement As String = "" Implements IBOCompteA3.CA_Classement
        Public Property CA_DateAcceptAffaire As Date Implements IBOCompteA3.CA_DateAcceptAffaire
        Public Property CA_DateCreate As Date Implements IBOCompteA3.CA_DateCreate
        Public Property CA_DateCreationAffaire As Date Implements IBOCompteA3.CA_DateCreationAffaire
        Public Property CA_DateDebutAffaire As Date Implements IBOCompteA3.CA_DateDebutAffaire
        Public Property CA_DateFinAffaire As Date Implements IBOCompteA3.CA_DateFinAffaire
        Public Property CA_Domaine As CompteADomaineType Implements IBOCompteA3.CA_Domaine
        Public Property CA_Intitule As String = "" Implements IBOCompteA3.CA_Intitule
        Public Property CA_ModeFacturation As CompteAModeFacturationType Implements IBOCompteA3.CA_ModeFacturation
        Public Property CA_Num As String = "" Implements IBOCompteA3.CA_Num
        Public Property CA_Raccourci As String = "" Implements IBOCompteA3.CA_Raccourci
        Public Property CA_Report As Short Implements IBOCompteA3.CA_Report
        Public Property CA_SautLigne As Short Implements IBOCompteA3.CA_SautLigne
        Public Property CA_Sommeil As Boolean Implements IBOCompteA3.CA_Sommeil
        Public Property CA_Statut As CompteAStatutType Implements IBOCompteA3.CA_Statut
        Public Property CA_Type As CompteAType Implements IBOCompteA3.CA_Type
        Public Property CA_Vente As Double Implements IBOCompteA3.CA_Vente
        Public Property Collaborateur As IBOCollaborateur Implements IBOCompteA3.Collaborateur
        Public Property InfoLibre As IBIValues = New BIValues Implements IBOCompteA3.InfoLibre
    End Class

    Partial Public Class BOCompteG3
        Inherits BIPersistObject
        Implements IBOCompteG3
        Public Property CG_Num As String = "" Implements IBOCompteG3.CG_Num
    End Class

    Partial Public Class BODepot3
        Inherits BIPersistObject
        Implements IBODepot3
        Public Property Adresse As IAdresse = New Adresse Implements IBODepot3.Adresse
        Public Property DE_Contact As String = "" Implements IBODepot3.DE_Contact
        Public Property DE_Intitule As String = "" Implements IBODepot3.DE_Intitule
        Public Property Stream As IBIPersistStream Implements IBODepot3.Stream
        Public Property Telecom As ITelecom = New Telecom Implements IBODepot3.Telecom
    End Class

    Partial Public Class BODepotEmplacement
        Inherits BIPersistObject
        Implements IBODepotEmplacement
        Public Property DP_Code As String = "" Implements IBODepotEmplacement.DP_Code
        Public Property DP_Intitule As String = "" Implements IBODepotEmplacement.DP_Intitule
        Public Property DP_Type As DepotEmplType Implements IBODepotEmplacement.DP_Type
        Public Property DP_Zone As DepotEmplZone Implements IBODepotEmplacement.DP_Zone
    End Class

    Partial Public Class BOEcriture3
        Inherits BIPersistObject
        Implements IBOEcriture3
        Public Property Journal As IBOJournal3 Implements IBOEcriture3.Journal
    End Class

    Partial Public Class BOFamille3
        Inherits BIPersistObject
        Implements IBOFamille3
        Public Property Catalogue As Object Implements IBOFamille3.Catalogue
        Public Property FA_CodeFamille As String = "" Implements IBOFamille3.FA_CodeFamille
        Public Property FA_CodeFiscal As String = "" Implements IBOFamille3.FA_CodeFiscal
        Public Property FA_Coef As Double Implements IBOFamille3.FA_Coef
        Public Property FA_Contremarque As Boolean Implements IBOFamille3.FA_Contremarque
        Public Property FA_Delai As Double Implements IBOFamille3.FA_Delai
        Public Property FA_Escompte As Boolean Implements IBOFamille3.FA_Escompte
        Public Property FA_FactPoids As Boolean Implements IBOFamille3.FA_FactPoids
        Public Property FA_Garantie As Double Implements IBOFamille3.FA_Garantie
        Public Property FA_HorsStat As Boolean Implements IBOFamille3.FA_HorsStat
        Public Property FA_Intitule As String = "" Implements IBOFamille3.FA_Intitule
        Public Property FA_NotImp As Boolean Implements IBOFamille3.FA_NotImp
        Public Property FA_Pays As String = "" Implements IBOFamille3.FA_Pays
        Public Property FA_Publie As Boolean Implements IBOFamille3.FA_Publie
        Public Property FA_SuiviStock As SuiviStockType Implements IBOFamille3.FA_SuiviStock
        Public Property FA_Type As FamilleType Implements IBOFamille3.FA_Type
        Public Property FA_UnitePoids As UnitePoidsType Implements IBOFamille3.FA_UnitePoids
        Public Property FA_VteDebit As Boolean Implements IBOFamille3.FA_VteDebit
        Public Property FactoryFamilleParamCompta As IBITypeObjectFactory = New BITypeObjectFactory Implements IBOFamille3.FactoryFamilleParamCompta
        Public Property FamilleCentral As IBOFamille3 Implements IBOFamille3.FamilleCentral
        Private ReadOnly _Frais As New Dictionary(Of Short, IFraisElem2)
        Public Property Frais(ByVal sElt As Short) As IFraisElem2 Implements IBOFamille3.Frais
            Get
                Return If(_Frais.ContainsKey(sElt), _Frais(sElt), Nothing)
            End Get
            Set(value As IFraisElem2)
                _Frais(sElt) = value
            End Set
        End Property
        Public Property Stream As IBIPersistStream Implements IBOFamille3.Stream
        Public Property Unite As Object Implements IBOFamille3.Unite
        Private ReadOnly _FA_Stat As New Dictionary(Of Short, String)
        Public Property FA_Stat(ByVal sElt As Short) As String Implements IBOFamille3.FA_Stat
            Get
                Return If(_FA_Stat.ContainsKey(sElt), _FA_Stat(sElt), Nothing)
            End Get
            Set(value As String)
                _FA_Stat(sElt) = value
            End Set
        End Property
    End Class

    Partial Public Class BOFamilleTarifClient
        Inherits BIPersistObject
        Implements IBOFamilleTarifClient
        Public Property Calcul As Boolean Implements IBOFamilleTarifClient.Calcul
        Public Property Coefficient As Double Implements IBOFamilleTarifClient.Coefficient
        Public Property Devise As IBPDevise2 Implements IBOFamilleTarifClient.Devise
        Public Property Famille As IBOFamille3 Implements IBOFamilleTarifClient.Famille
        Public Property IsHorsRemise As Boolean Implements IBOFamilleTarifClient.IsHorsRemise
        Public Property PrixTTC As Boolean Implements IBOFamilleTarifClient.PrixTTC
        Public Property Remise As String = "" Implements IBOFamilleTarifClient.Remise
    End Class

    Partial Public Class BOFamilleTarifFournisseur
        Inherits BIPersistObject
        Implements IBOFamilleTarifFournisseur
        Public Property Devise As IBPDevise2 Implements IBOFamilleTarifFournisseur.Devise
        Public Property FF_Colisage As Double Implements IBOFamilleTarifFournisseur.FF_Colisage
        Public Property FF_ConvDiv As Double Implements IBOFamilleTarifFournisseur.FF_ConvDiv
        Public Property FF_Conversion As Double Implements IBOFamilleTarifFournisseur.FF_Conversion
        Public Property FF_DelaiAppro As Integer Implements IBOFamilleTarifFournisseur.FF_DelaiAppro
        Public Property FF_Garantie As Integer Implements IBOFamilleTarifFournisseur.FF_Garantie
        Public Property FF_QteMini As Double Implements IBOFamilleTarifFournisseur.FF_QteMini
        Public Property Famille As IBOFamille3 Implements IBOFamilleTarifFournisseur.Famille
        Public Property IsHorsRemise As Boolean Implements IBOFamilleTarifFournisseur.IsHorsRemise
        Public Property Remise As String = "" Implements IBOFamilleTarifFournisseur.Remise
        Public Property Unite As Object Implements IBOFamilleTarifFournisseur.Unite
    End Class

    Partial Public Class BOJournal3
        Inherits BIPersistObject
        Implements IBOJournal3
        Public Property JO_Intitule As String = "" Implements IBOJournal3.JO_Intitule
    End Class

    Partial Public Class BOModeleReglement
        Inherits BIPersistObject
        Implements IBOModeleReglement
        Public Property Intitule As String = "" Implements IBOModeleReglement.Intitule
    End Class

    Partial Public Class BOTaxe3
        Inherits BIPersistObject
        Implements IBOTaxe3
        Public Property CompteG As IBOCompteG3 Implements IBOTaxe3.CompteG
        Public Property TA_Assujet As Double Implements IBOTaxe3.TA_Assujet
        Public Property TA_Code As String = "" Implements IBOTaxe3.TA_Code
        Public Property TA_GrilleBase As String = "" Implements IBOTaxe3.TA_GrilleBase
        Public Property TA_GrilleTaxe As String = "" Implements IBOTaxe3.TA_GrilleTaxe
        Public Property TA_Intitule As String = "" Implements IBOTaxe3.TA_Intitule
        Public Property TA_NP As Boolean Implements IBOTaxe3.TA_NP
        Public Property TA_Provenance As TaxeProvenanceType Implements IBOTaxe3.TA_Provenance
        Public Property TA_Regroup As String = "" Implements IBOTaxe3.TA_Regroup
        Public Property TA_Sens As TaxeSensType Implements IBOTaxe3.TA_Sens
        Public Property TA_TTaux As TaxeTauxType Implements IBOTaxe3.TA_TTaux
        Public Property TA_Taux As Double Implements IBOTaxe3.TA_Taux
        Public Property TA_Type As TaxeType Implements IBOTaxe3.TA_Type
    End Class

    Partial Public Class BPCategorieTarif
        Inherits BIPersistObject
        Implements IBPCategorieTarif
        Public Property CT_Intitule As String = "" Implements IBPCategorieTarif.CT_Intitule
        Public Property CT_PrixTTC As Boolean Implements IBPCategorieTarif.CT_PrixTTC
    End Class

    Partial Public Class BPConditionLivraison
        Inherits BIPersistObject
        Implements IBPConditionLivraison
        Public Property C_Intitule As String = "" Implements IBPConditionLivraison.C_Intitule
        Public Property C_Mode As String = "" Implements IBPConditionLivraison.C_Mode
    End Class

    Partial Public Class BPDevise2
        Inherits BIPersistObject
        Implements IBPDevise2
        Public Property D_AncCours As Double Implements IBPDevise2.D_AncCours
        Public Property D_AncDate As Date Implements IBPDevise2.D_AncDate
        Public Property D_AncMode As DeviseMode Implements IBPDevise2.D_AncMode
        Public Property D_CodeISO As String = "" Implements IBPDevise2.D_CodeISO
        Public Property D_CodeISONum As String = "" Implements IBPDevise2.D_CodeISONum
        Public Property D_CodeRemise As Double Implements IBPDevise2.D_CodeRemise
        Public Property D_Cours As Double Implements IBPDevise2.D_Cours
        Public Property D_CoursClot As Double Implements IBPDevise2.D_CoursClot
        Public Property D_CoursP As Double Implements IBPDevise2.D_CoursP
        Public Property D_Euro As Boolean Implements IBPDevise2.D_Euro
        Public Property D_Format As String = "" Implements IBPDevise2.D_Format
        Public Property D_Intitule As String = "" Implements IBPDevise2.D_Intitule
        Public Property D_Mode As DeviseMode Implements IBPDevise2.D_Mode
        Public Property D_Monnaie As String = "" Implements IBPDevise2.D_Monnaie
        Public Property D_Sigle As String = "" Implements IBPDevise2.D_Sigle
        Public Property D_SousMonnaie As String = "" Implements IBPDevise2.D_SousMonnaie
        Public Property DeviseAncCot As IBPDevise2 Implements IBPDevise2.DeviseAncCot
        Public Property DeviseCot As IBPDevise2 Implements IBPDevise2.DeviseCot
    End Class

    Partial Public Class BIDatabaseInfo
        Implements IBIDatabaseInfo
        Public Property DatabaseType As DatabaseType Implements IBIDatabaseInfo.DatabaseType
        Public Property DatabaseName As String = "" Implements IBIDatabaseInfo.DatabaseName
        Public Property ServerName As String = "" Implements IBIDatabaseInfo.ServerName
    End Class

    Partial Public Class BPConditionnement
        Inherits BIPersistObject
        Implements IBPConditionnement
        Public Property Intitule As String = "" Implements IBPConditionnement.Intitule
    End Class

    Partial Public Class BPCodeRisque
        Inherits BIPersistObject
        Implements IBPCodeRisque
        Public Property R_Intitule As String = "" Implements IBPCodeRisque.R_Intitule
    End Class

    Partial Public Class BPAnalytique3
        Inherits BIPersistObject
        Implements IBPAnalytique3
        Public Property A_Intitule As String = "" Implements IBPAnalytique3.A_Intitule
    End Class

    Partial Public Class BISouche
        Inherits BIPersistObject
        Implements IBISouche
        Public Property Intitule As String = "" Implements IBISouche.Intitule
    End Class

    Partial Public Class BPTypeContact
        Inherits BIPersistObject
        Implements IBPTypeContact
        Public Property Intitule As String = "" Implements IBPTypeContact.Intitule
    End Class

    Partial Public Class BOArticleGammeEnum3
        Inherits BIPersistObject
        Implements IBOArticleGammeEnum3
        Public Property EG_Enumere As String = "" Implements IBOArticleGammeEnum3.EG_Enumere
        Public Property FactoryArticleGammeEnumRef As IBITypeObjectFactory = New BITypeObjectFactory Implements IBOArticleGammeEnum3.FactoryArticleGammeEnumRef
    End Class

    Partial Public Class BOGlossaire2
        Inherits BIPersistObject
        Implements IBOGlossaire2
        Public Property GL_Text As String = "" Implements IBOGlossaire2.GL_Text
        Public Property GL_Langue1 As String = "" Implements IBOGlossaire2.GL_Langue1
        Public Property GL_Langue2 As String = "" Implements IBOGlossaire2.GL_Langue2
    End Class

    Partial Public Class BOPays
        Inherits BIPersistObject
        Implements IBOPays
        Public Property Intitule As String = "" Implements IBOPays.Intitule
        Public Property CodeISO2 As String = "" Implements IBOPays.CodeISO2
    End Class

    Partial Public Class BODocumentLigneLienCM
        Inherits BIPersistObject
        Implements IBODocumentLigneLienCM
        Public Property DocumentLigneIn As IBODocumentLigne3 Implements IBODocumentLigneLienCM.DocumentLigneIn
        Public Property DocumentLigneOut As IBODocumentLigne3 Implements IBODocumentLigneLienCM.DocumentLigneOut
    End Class

    Partial Public Class BODocumentInterneLigne3
        Inherits BODocumentPartLigne3
        Implements IBODocumentInterneLigne3
    End Class

    Partial Public Class BPDossier2
        Inherits BIPersistObject
        Implements IBPDossier2
        Public Property D_RaisonSoc As String = "" Implements IBPDossier2.D_RaisonSoc
        Public Property D_Profession As String = "" Implements IBPDossier2.D_Profession
        Public Property Adresse As IAdresse = New Adresse Implements IBPDossier2.Adresse
        Public Property D_Commentaire As String = "" Implements IBPDossier2.D_Commentaire
        Public Property D_Siret As String = "" Implements IBPDossier2.D_Siret
        Public Property D_Ape As String = "" Implements IBPDossier2.D_Ape
        Public Property D_Identifiant As String = "" Implements IBPDossier2.D_Identifiant
        Public Property D_FormatQtes As String = "" Implements IBPDossier2.D_FormatQtes
        Public Property D_NumDossier As String = "" Implements IBPDossier2.D_NumDossier
        Public Property D_EMail As String = "" Implements IBPDossier2.D_EMail
        Public Property D_EMailExpert As String = "" Implements IBPDossier2.D_EMailExpert
        Public Property D_Expert As String = "" Implements IBPDossier2.D_Expert
        Public Property Telecom As ITelecom = New Telecom Implements IBPDossier2.Telecom
        Public Property D_ArchivePeriod As Date Implements IBPDossier2.D_ArchivePeriod
        Public Property D_CloturePeriod As Date Implements IBPDossier2.D_CloturePeriod
    End Class

    Partial Public Class BPDossierParamCial
        Inherits BIPersistObject
        Implements IBPDossierParamCial
        Public Property DebutExercice As Date Implements IBPDossierParamCial.DebutExercice
        Public Property FinExercice As Date Implements IBPDossierParamCial.FinExercice
    End Class

    Partial Public Class BPExpedition3
        Inherits BIPersistObject
        Implements IBPExpedition3
        Public Property E_Intitule As String = "" Implements IBPExpedition3.E_Intitule
        Public Property E_Mode As String = "" Implements IBPExpedition3.E_Mode
        Public Property ArticleFraisExpedition As IBOArticle3 Implements IBPExpedition3.ArticleFraisExpedition
        Public Property E_TypeFrais As DocumentFraisType Implements IBPExpedition3.E_TypeFrais
        Public Property E_ValFrais As Double Implements IBPExpedition3.E_ValFrais
        Public Property E_TypeFraisTTC As Boolean Implements IBPExpedition3.E_TypeFraisTTC
        Public Property E_TypeFranco As DocumentFraisType Implements IBPExpedition3.E_TypeFranco
        Public Property E_ValFranco As Double Implements IBPExpedition3.E_ValFranco
        Public Property E_TypeFrancoTTC As Boolean Implements IBPExpedition3.E_TypeFrancoTTC
    End Class

    Partial Public Class BPGamme
        Inherits BIPersistObject
        Implements IBPGamme
        Public Property G_Intitule As String = "" Implements IBPGamme.G_Intitule
        Public Property G_Type As GammeType Implements IBPGamme.G_Type
    End Class

    Partial Public Class BPPeriodicite
        Inherits BIPersistObject
        Implements IBPPeriodicite
        Public Property P_Intitule As String = "" Implements IBPPeriodicite.P_Intitule
    End Class

    Partial Public Class BPProduit2
        Inherits BIPersistObject
        Implements IBPProduit2
        Public Property CP_Intitule As String = "" Implements IBPProduit2.CP_Intitule
        Public Property CatalogueParent As IBPProduit2 Implements IBPProduit2.CatalogueParent
    End Class

    Partial Public Class BPReglement3
        Inherits BIPersistObject
        Implements IBPReglement3
        Public Property R_Intitule As String = "" Implements IBPReglement3.R_Intitule
        Public Property R_Code As String = "" Implements IBPReglement3.R_Code
        Public Property R_Type As ReglementType Implements IBPReglement3.R_Type
        Public Property JournalClient As IBOJournal3 Implements IBPReglement3.JournalClient
        Public Property JournalFournisseur As IBOJournal3 Implements IBPReglement3.JournalFournisseur
    End Class

    Partial Public Class BPServiceContact
        Inherits BIPersistObject
        Implements IBPServiceContact
        Public Property S_Intitule As String = "" Implements IBPServiceContact.S_Intitule
    End Class

    Partial Public Class BPUnite
        Inherits BIPersistObject
        Implements IBPUnite
        Public Property Intitule As String = "" Implements IBPUnite.Intitule
        Public Property CorrespondancePlanning As Boolean Implements IBPUnite.CorrespondancePlanning
        Public Property NbUnite As Short Implements IBPUnite.NbUnite
        Public Property UniteTemps As UnitePlanning Implements IBPUnite.UniteTemps
    End Class

    Partial Public Class BODocumentAchatLigne3
        Inherits BODocumentPartLigne3
        Implements IBODocumentAchatLigne3
        Public Property Stream As IBIPersistStream Implements IBODocumentAchatLigne3.Stream
        Private Property IBODocumentAchatLigne3_Article As IBOArticle3 Implements IBODocumentAchatLigne3.Article
            Get
                Return Me.Article
            End Get
            Set(value As IBOArticle3)
                Me.Article = value
            End Set
        End Property
        Public Property DL_PrixUnitaire As Double Implements IBODocumentAchatLigne3.DL_PrixUnitaire
        Private Property IBODocumentAchatLigne3_DL_FactPoids As Boolean Implements IBODocumentAchatLigne3.DL_FactPoids
            Get
                Return Me.DL_FactPoids
            End Get
            Set(value As Boolean)
                Me.DL_FactPoids = value
            End Set
        End Property
        Public Property FactoryDocumentLigneLienCM As IBITypeObjectFactory = New BITypeObjectFactory Implements IBODocumentAchatLigne3.FactoryDocumentLigneLienCM
        Public Property DL_DateBC As Date Implements IBODocumentAchatLigne3.DL_DateBC
        Public Property DL_DateBL As Date Implements IBODocumentAchatLigne3.DL_DateBL
        Public Property DL_PieceBC As String = "" Implements IBODocumentAchatLigne3.DL_PieceBC
        Public Property DL_PieceBL As String = "" Implements IBODocumentAchatLigne3.DL_PieceBL
        Public Property IsRemisePied As Boolean Implements IBODocumentAchatLigne3.IsRemisePied
        Public Property IsTotalisatrice As Boolean Implements IBODocumentAchatLigne3.IsTotalisatrice
        Public Property DL_QteBC As Double Implements IBODocumentAchatLigne3.DL_QteBC
        Public Property DL_QteBL As Double Implements IBODocumentAchatLigne3.DL_QteBL
        Public Property Remise As IRemise2 = New Remise2 Implements IBODocumentAchatLigne3.Remise
        Public Property DL_PUBC As Double Implements IBODocumentAchatLigne3.DL_PUBC
        Public Property AF_RefFourniss As String = "" Implements IBODocumentAchatLigne3.AF_RefFourniss
        Public Property DL_TypePL As DocumentLigneProvenanceType Implements IBODocumentAchatLigne3.DL_TypePL
        Public Property DL_PUDevise As Double Implements IBODocumentAchatLigne3.DL_PUDevise
        Public Property DL_PUTTC As Double Implements IBODocumentAchatLigne3.DL_PUTTC
        Public Property DO_DateLivr As Date Implements IBODocumentAchatLigne3.DO_DateLivr
        Public Property DL_NonLivre As Boolean Implements IBODocumentAchatLigne3.DL_NonLivre
        Public Property DL_MontantTTC As Double Implements IBODocumentAchatLigne3.DL_MontantTTC
        Private Property IBODocumentAchatLigne3_Taxe(ByVal sElt As Short) As IBOTaxe3 Implements IBODocumentAchatLigne3.Taxe
            Get
                Return Me.Taxe(sElt)
            End Get
            Set(value As IBOTaxe3)
                Me.Taxe(sElt) = value
            End Set
        End Property
        Public Property Fournisseur As IBOFournisseur3 Implements IBODocumentAchatLigne3.Fournisseur
        Public Property Valorisation As IDocLigneValorisation = New DocLigneValorisation Implements IBODocumentAchatLigne3.Valorisation
    End Class

    Partial Public Class BODocumentAchat3
        Inherits BODocumentPart3
        Implements IBODocumentAchat3
        Private Property IBODocumentAchat3_FactoryDocumentLigne As IBODocumentLigneFactory Implements IBODocumentAchat3.FactoryDocumentLigne
            Get
                Return Me.FactoryDocumentLigne
            End Get
            Set(value As IBODocumentLigneFactory)
                Me.FactoryDocumentLigne = value
            End Set
        End Property
        Private Property IBODocumentAchat3_DO_Type As DocumentType Implements IBODocumentAchat3.DO_Type
            Get
                Return Me.DO_Type
            End Get
            Set(value As DocumentType)
                Me.DO_Type = value
            End Set
        End Property
        Private Property IBODocumentAchat3_DO_Piece As String Implements IBODocumentAchat3.DO_Piece
            Get
                Return Me.DO_Piece
            End Get
            Set(value As String)
                Me.DO_Piece = value
            End Set
        End Property
        Public Property DO_Heure As Date Implements IBODocumentAchat3.DO_Heure
        Public Property DO_TotalHT As Double Implements IBODocumentAchat3.DO_TotalHT
        Public Property TiersPayeur As IBOTiersPart3 Implements IBODocumentAchat3.TiersPayeur
        Public Property Expedition As IBPExpedition3 Implements IBODocumentAchat3.Expedition
        Public Property DO_TxEscompte As Double Implements IBODocumentAchat3.DO_TxEscompte
        Public Property DO_Reliquat As Boolean Implements IBODocumentAchat3.DO_Reliquat
        Public Property DO_Coord(ByVal sElt As Short) As String Implements IBODocumentAchat3.DO_Coord
            Get
                Return Coord(sElt)
            End Get
            Set(value As String)
                Coord(sElt) = value
            End Set
        End Property
        Public Property DO_DateLivr As Date Implements IBODocumentAchat3.DO_DateLivr
        Public Property ConditionLivraison As IBPConditionLivraison Implements IBODocumentAchat3.ConditionLivraison
        Public Property DO_Transaction As Short Implements IBODocumentAchat3.DO_Transaction
        Public Property DO_Langue As LangueType Implements IBODocumentAchat3.DO_Langue
        Public Property DO_Ecart As Double Implements IBODocumentAchat3.DO_Ecart
        Public Property DO_Regime As Short Implements IBODocumentAchat3.DO_Regime
        Public Property CategorieCompta As IBICategorieCompta Implements IBODocumentAchat3.CategorieCompta
        Public Property CompteG As IBOCompteG3 Implements IBODocumentAchat3.CompteG
        Public Property DO_Statut As DocumentStatutType Implements IBODocumentAchat3.DO_Statut
        Public Property DO_Provenance As DocumentProvenanceType Implements IBODocumentAchat3.DO_Provenance
        Public Property CompteAIFRS As IBOCompteA3 Implements IBODocumentAchat3.CompteAIFRS
        Public Property DO_Contact As String = "" Implements IBODocumentAchat3.DO_Contact
        Public Property FraisExpedition As Double Implements IBODocumentAchat3.FraisExpedition
        Public Property DO_DateLivrRealisee As Date Implements IBODocumentAchat3.DO_DateLivrRealisee
        Public Property FactoryDocumentEcheance As IBITypeObjectFactory = New BITypeObjectFactory Implements IBODocumentAchat3.FactoryDocumentEcheance
        Public Property FactoryDocumentAcompte As IBITypeObjectFactory = New BITypeObjectFactory Implements IBODocumentAchat3.FactoryDocumentAcompte
        Public Property Fournisseur As IBOFournisseur3 Implements IBODocumentAchat3.Fournisseur
        ''' <summary>
        ''' As with sales documents, these purchase totals are set by hand here rather than computed
        ''' from the lines.
        ''' </summary>
        Public Property Valorisation As IDocValorisation = New DocValorisation Implements IBODocumentAchat3.Valorisation
        Public Property DO_Motif As String = "" Implements IBODocumentAchat3.DO_Motif
        Public Property ModeleReglement As IBOModeleReglement Implements IBODocumentAchat3.ModeleReglement
    End Class

End Namespace
