' Wraps one document line from the Objets100cLib COM layer (a sale, purchase or stock line) in a
' read-only object whose properties carry display names, and it also exposes one settable entry
' order. The constructor casts the generic line interface to the sale, purchase and stock
' interfaces. It then loads prices, lot, stock, header, linked sale order and delivery-preparation
' lines and the drop-ship link in one pass. The getters read through to whichever interfaces are
' non-null, and linked wrappers (client, article, taxes and others) are built on first access and
' cached in private fields. A sign-inversion flag, set once in the constructor, makes most sale
' quantities and amounts return absolute values.
Imports System.ComponentModel
Imports FenvaRio.Sage.ObjetsMetiers.Helpers
Imports FenvaRio.Sage.ObjetsMetiers.OMObjects

Namespace Tables
''' <summary>
''' The class carries the converter from the helpers namespace. Each property's DisplayName supplies
''' its label, and properties typed as other wrappers use ExpandableObjectConverter so they can be
''' expanded in place.
''' </summary>
<TypeConverter(GetType(SerializableExpandableObjectConverter))>
Public Class F_DocLigne

#Region "Declarations - Constructeure"

#Region "Declarations privees"

    'Interfaces Sage
    Private _IBODocumentLigne As Objets100cLib.IBODocumentLigne3
    ''' <summary>
    ''' Each typed interface holds the same line object when it implements that interface and is
    ''' Nothing otherwise. Nearly every getter tests these fields in turn (sale first, then
    ''' purchase) to choose where to read from.
    ''' </summary>
    Private _IBODocumentVenteLigne As Objets100cLib.IBODocumentVenteLigne3
    Private _IBODocumentAchatLigne As Objets100cLib.IBODocumentAchatLigne3
    Private _IBODocumentStockLigne As Objets100cLib.IBODocumentStockLigne3

    'Interface BO Document liés
    Private _DocEnteteVente As F_DocEntete
    ''' <summary>
    ''' Headers are read once in the constructor, one per matching typed interface. A field stays
    ''' Nothing when the line is not of that kind.
    ''' </summary>
    Private _DocEnteteAchat As F_DocEntete
    Private _DocEnteteStock As F_DocEntete

    'Interface BO Taxe liés
    Private _Taxe1 As Taxe = Nothing
    ''' <summary>
    ''' Tax wrappers are built lazily by the DL_CodeTaxe getters and then reused on later reads.
    ''' </summary>
    Private _Taxe2 As Taxe = Nothing
    Private _Taxe3 As Taxe = Nothing

    'Interface BO Tiers liés
    Private _Client As F_CompteT_Client = Nothing
    ''' <summary>
    ''' Client and supplier are read on first access to CT_Num or CT_Num_Fournisseur, not in the
    ''' constructor.
    ''' </summary>
    Private _Fournisseur As F_CompteT_Fournisseur = Nothing

    'Interface BO Divers liés
    Private _P_Devise As P_Devise = Nothing

    'Interface BO Article liés
    Private _F_Article As F_Article = Nothing
    ''' <summary>
    ''' The article and range-detail caches are filled by the AR_Ref and Gamme getters. While a
    ''' lookup finds nothing, the field stays Nothing and the lookup runs again on the next read.
    ''' </summary>
    Private _F_ArtEnumRef As F_ArtEnumRef = Nothing

    'Interface BO Collaborateurs liés
    Private _F_Collaborateur As F_Collaborateur = Nothing

    'Interface BO Comptes Analytique liés
    Private _F_CompteA As F_CompteA = Nothing

    'Interface BO Compose liés
    Private _F_ArticleCompose As F_Article = Nothing

    'Interface BO Ressources liés
    Private _F_RessourceProd As F_RessourceProd = Nothing

    'Interface BO Empl liés
    Private _F_DocLigneEmpl As F_DocLigneEmpl = Nothing

    'Interface BO Infos libres liés
    Private _InfoLibres As InfoLibres = Nothing

    'Interface BO Lot/Serie liés
    Private _Lot As F_LotSerie

    'Interface BO Valorisation
    Private _DocLigneValorisation As DocLigneValorisation

    'Interface BO Article Tarif Client OM
    Private _ArticleTarifClient As ArticleTarifClient

    'Interface BO Article Tarif Fournisseur OM
    Private _ArticleTarifFournisseur As ArticleTarifFournisseur

    'Interface BO Client Tarif Famille
    Private _ClientTarifFamille As ClientTarifFamille

    'Interface BO Tarif vente OM
    Private _TarifVenteClient As TarifVente

    'Interface BO Tarif vente OM par catégorie tarifaire
    Private _TarifVenteCategorie As TarifVente

    'Interface BO Stocks lié
    Private _F_ArtStock As List(Of F_ArtStock)

    'Interface de montants des document inverser
    Private _InverserMontant As Boolean = False

    'Interface BO documents liés (Vente commande/Prépa de livraison de la commande Achat
    Private _DocLignesVentesBC As List(Of F_DocLigne)
    ''' <summary>
    ''' These lists are created only for purchase lines that have an article. For every other line
    ''' they stay Nothing, and the matching properties return Nothing rather than an empty list.
    ''' </summary>
    Private _DocLignesVentesPL As List(Of F_DocLigne)
    'Interface BO document contremarque
    Private _DocLigneContremarque As F_DocLigne = Nothing

#End Region
#Region "Constructeur"

    ''' <summary>
    ''' Builds every eagerly loaded link from the given line. ReadContremarque controls only the
    ''' drop-ship lookup at the end. Nested wrappers created here pass False so that building one
    ''' line does not keep loading linked lines.
    ''' </summary>
    Public Sub New(ByVal IBODocumentLigne As Objets100cLib.IBODocumentLigne3, Optional ReadContremarque As Boolean = True)
        'Determination des interfaces en fonction du type de document
        _IBODocumentLigne = IBODocumentLigne
        ' TryCast yields Nothing rather than throwing when the object does not implement the
        ' interface, so a stock line leaves the sale and purchase fields empty.
        _IBODocumentVenteLigne = TryCast(IBODocumentLigne, Objets100cLib.IBODocumentVenteLigne3)
        _IBODocumentAchatLigne = TryCast(IBODocumentLigne, Objets100cLib.IBODocumentAchatLigne3)
        _IBODocumentStockLigne = TryCast(IBODocumentLigne, Objets100cLib.IBODocumentStockLigne3)

        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        ' Valorisation
        If _IBODocumentVenteLigne IsNot Nothing Then _DocLigneValorisation = New DocLigneValorisation(_IBODocumentVenteLigne)
        ' The purchase assignment runs after the sale one and would replace it if both interfaces
        ' were present. A stock-only line gets no valuation object, and Valorisation then returns
        ' Nothing.
        If _IBODocumentAchatLigne IsNot Nothing Then _DocLigneValorisation = New DocLigneValorisation(_IBODocumentAchatLigne)

        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        'Client Tarif
        If _IBODocumentVenteLigne IsNot Nothing AndAlso _IBODocumentVenteLigne.Article IsNot Nothing AndAlso _IBODocumentVenteLigne.Client IsNot Nothing AndAlso _IBODocumentVenteLigne.Client.FactoryClientTarif.ExistArticle(_IBODocumentVenteLigne.Article) = True Then _ArticleTarifClient = New ArticleTarifClient(_IBODocumentVenteLigne.Client.FactoryClientTarif.ReadArticle(_IBODocumentVenteLigne.Article))

        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        'Tarif Vente par client
        If _IBODocumentVenteLigne IsNot Nothing AndAlso _IBODocumentVenteLigne.Article IsNot Nothing AndAlso _IBODocumentVenteLigne.Client IsNot Nothing Then
            'Article Sans gamme
            If _IBODocumentLigne.ArticleGammeEnum1 Is Nothing Then
                ' Price for an article without a range, looked up from the client and the line
                ' quantity DL_Qte. _IBODocumentLigne and _IBODocumentVenteLigne are the same line
                ' object, so the range checks apply to this sale line.
                _TarifVenteClient = New TarifVente(_IBODocumentVenteLigne.Article.TarifVenteTiers(_IBODocumentVenteLigne.Client, _IBODocumentVenteLigne.DL_Qte))
                ' Article Sans gamme (mais avec conditionnement)
                If _IBODocumentLigne.Article.Conditionnement IsNot Nothing AndAlso _IBODocumentLigne.Article.FactoryArticleCond.ExistEnumere(_IBODocumentLigne.EU_Enumere, _IBODocumentLigne.EU_Qte) = True Then _TarifVenteClient = New TarifVente(_IBODocumentVenteLigne.Article.TarifVenteTiersCond(_IBODocumentVenteLigne.Client, _IBODocumentLigne.Article.FactoryArticleCond.ReadEnumere(_IBODocumentLigne.EU_Enumere, _IBODocumentLigne.EU_Qte), _IBODocumentVenteLigne.DL_Qte))
            ElseIf _IBODocumentLigne.ArticleGammeEnum2 Is Nothing Then 'Article Mono gamme
                ' ArticleGammeEnum1 is set and ArticleGammeEnum2 is empty, so the price is looked
                ' up for the single range value.
                _TarifVenteClient = New TarifVente(_IBODocumentVenteLigne.Article.TarifVenteTiersMonoGamme(_IBODocumentVenteLigne.Client, _IBODocumentLigne.ArticleGammeEnum1, _IBODocumentVenteLigne.DL_Qte))
            Else 'Double gammes
                ' Both range values are set, and both are passed with the client and quantity.
                _TarifVenteClient = New TarifVente(_IBODocumentVenteLigne.Article.TarifVenteTiersDoubleGamme(_IBODocumentVenteLigne.Client, _IBODocumentLigne.ArticleGammeEnum1, _IBODocumentLigne.ArticleGammeEnum2, _IBODocumentVenteLigne.DL_Qte))
            End If
        End If

        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        'tarif par categorie tarifaire
        If _IBODocumentVenteLigne IsNot Nothing AndAlso _IBODocumentVenteLigne.Article IsNot Nothing AndAlso _IBODocumentVenteLigne.DocumentVente.CategorieTarif IsNot Nothing Then
            'Article Sans gamme
            If _IBODocumentLigne.ArticleGammeEnum1 Is Nothing Then
                ' Category price, built only when the sale document has a CategorieTarif. Unlike
                ' the client price above, it does not need a client on the line. The packaging
                ' override below follows the same rule as the client branch.
                _TarifVenteCategorie = New TarifVente(_IBODocumentVenteLigne.Article.TarifVenteCategorie(_IBODocumentVenteLigne.DocumentVente.CategorieTarif, _IBODocumentVenteLigne.DL_Qte))
                ' Article Sans gamme (mais avec conditionnement)
                If _IBODocumentLigne.Article.Conditionnement IsNot Nothing AndAlso _IBODocumentLigne.Article.FactoryArticleCond.ExistEnumere(_IBODocumentLigne.EU_Enumere, _IBODocumentLigne.EU_Qte) = True Then _TarifVenteCategorie = New TarifVente(_IBODocumentVenteLigne.Article.TarifVenteCategorieCond(_IBODocumentVenteLigne.DocumentVente.CategorieTarif, _IBODocumentLigne.Article.FactoryArticleCond.ReadEnumere(_IBODocumentLigne.EU_Enumere, _IBODocumentLigne.EU_Qte), _IBODocumentVenteLigne.DL_Qte))
            ElseIf _IBODocumentLigne.ArticleGammeEnum2 Is Nothing Then 'Article Mono gamme
                ' Single-range category price, chosen when only the first range value is set.
                _TarifVenteCategorie = New TarifVente(_IBODocumentVenteLigne.Article.TarifVenteCategorieMonoGamme(_IBODocumentVenteLigne.DocumentVente.CategorieTarif, _IBODocumentLigne.ArticleGammeEnum1, _IBODocumentVenteLigne.DL_Qte))
            Else 'Double gammes
                ' Double-range category price, using both range values and the line quantity.
                _TarifVenteCategorie = New TarifVente(_IBODocumentVenteLigne.Article.TarifVenteCategorieDoubleGamme(_IBODocumentVenteLigne.DocumentVente.CategorieTarif, _IBODocumentLigne.ArticleGammeEnum1, _IBODocumentLigne.ArticleGammeEnum2, _IBODocumentVenteLigne.DL_Qte))
            End If
        End If

        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        'fournisseur Tarif
        If _IBODocumentAchatLigne IsNot Nothing AndAlso _IBODocumentAchatLigne.Article IsNot Nothing AndAlso _IBODocumentAchatLigne.Fournisseur IsNot Nothing AndAlso _IBODocumentAchatLigne.Fournisseur.FactoryFournisseurTarif.ExistArticle(_IBODocumentAchatLigne.Article) = True Then _ArticleTarifFournisseur = New ArticleTarifFournisseur(_IBODocumentAchatLigne.Fournisseur.FactoryFournisseurTarif.ReadArticle(_IBODocumentAchatLigne.Article))

        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        'Client tarif Famille
        If _IBODocumentVenteLigne IsNot Nothing AndAlso _IBODocumentVenteLigne.Article IsNot Nothing AndAlso _IBODocumentVenteLigne.Client IsNot Nothing AndAlso _IBODocumentVenteLigne.Client.FactoryClientTarifFamille.ExistFamille(_IBODocumentVenteLigne.Article.Famille) = True Then _ClientTarifFamille = New ClientTarifFamille(_IBODocumentVenteLigne.Client.FactoryClientTarifFamille.ReadFamille(_IBODocumentVenteLigne.Article.Famille))

        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        'Récupération du Lot/Serie
        If _IBODocumentLigne IsNot Nothing AndAlso _IBODocumentLigne.Lot IsNot Nothing Then
            ' The lot wrapper is built only when the line carries a lot. The line's depot is then
            ' read and stored on it, so Lot keeps the depot context next to the lot data.
            _Lot = New F_LotSerie(_IBODocumentLigne.Lot)
            ' F_Depot.Read receives the line's depot as it stands, and this step runs only inside
            ' the lot branch.
            _Lot.DE_No = F_Depot.Read(_IBODocumentLigne.Depot)
        End If

        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        'Récupération du Stock
        _F_ArtStock = New List(Of F_ArtStock)
        ' The stock list always exists. It holds one entry when the article has a record for the
        ' line's depot, and it is empty otherwise. ExistDepot is checked before ReadDepot so the
        ' read only runs when a matching record exists.
        If _IBODocumentLigne IsNot Nothing AndAlso _IBODocumentLigne.Article IsNot Nothing AndAlso _IBODocumentLigne.Depot IsNot Nothing AndAlso _IBODocumentLigne.Article.FactoryArticleDepot.ExistDepot(_IBODocumentLigne.Depot) = True Then _F_ArtStock.Add(New F_ArtStock(_IBODocumentLigne.Article.FactoryArticleDepot.ReadDepot(_IBODocumentLigne.Depot)))

        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        'Determiner si on doit inverser les montant (ex cas des avoir on stocke tous en négatif
        If _IBODocumentVenteLigne IsNot Nothing AndAlso (_IBODocumentVenteLigne.DocumentVente.DO_Type = Objets100cLib.DocumentType.DocumentTypeVenteFacture Or _IBODocumentVenteLigne.DocumentVente.DO_Type = Objets100cLib.DocumentType.DocumentTypeVenteFactureCpta) AndAlso (_IBODocumentVenteLigne.DocumentVente.DO_Provenance = Objets100cLib.DocumentProvenanceType.DocProvenanceAvoir Or _IBODocumentVenteLigne.DocumentVente.DO_Provenance = Objets100cLib.DocumentProvenanceType.DocProvenanceRetour) Then _InverserMontant = True

        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        'Récupération du BD Entete
        If _IBODocumentVenteLigne IsNot Nothing Then _DocEnteteVente = F_DocEntete.Read(_IBODocumentVenteLigne)
        ' Each header is read from the typed interface that matched, so at most the matching kinds
        ' get a non-null header.
        If _IBODocumentAchatLigne IsNot Nothing Then _DocEnteteAchat = F_DocEntete.Read(_IBODocumentAchatLigne)
        ' A stock line fills only the stock header, and its sale and purchase headers stay
        ' Nothing.
        If _IBODocumentStockLigne IsNot Nothing Then _DocEnteteStock = F_DocEntete.Read(_IBODocumentStockLigne)

        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        'Lignes Bon de commande liées d'un article achat
        If _IBODocumentAchatLigne IsNot Nothing AndAlso _IBODocumentAchatLigne.Article IsNot Nothing Then

            'lignes des entetes
            _DocLignesVentesBC = New List(Of F_DocLigne)
            ' Both lists are created together, before the queries, so they exist even when a query
            ' returns no lines.
            _DocLignesVentesPL = New List(Of F_DocLigne)

            ' DirectCast throws an InvalidCastException if the line's Stream is not a
            ' BSCIALApplication100c. Both queries go through that application's line factory,
            ' filtered by the purchase line's article and a very wide date span, with the same
            ' document type given as both bounds.
            With DirectCast(_IBODocumentAchatLigne.Stream, Objets100cLib.BSCIALApplication100c)
                'Récupération de tous les bons de commande lié à l'article
                For Each IBODocumentLigneVente As Objets100cLib.IBODocumentVenteLigne3 In .FactoryDocumentLigne.QueryArticle(_IBODocumentAchatLigne.Article, New DateTime(1900, 1, 1), New DateTime(2999, 1, 1), Objets100cLib.DocumentType.DocumentTypeVenteCommande, Objets100cLib.DocumentType.DocumentTypeVenteCommande)
                    ' False keeps this order line from loading its drop-ship link. As a sale line
                    ' it also skips the purchase-only queries, so these wrappers never load
                    ' further linked lines.
                    'Liste des bons de commande
                    _DocLignesVentesBC.Add(New F_DocLigne(IBODocumentLigneVente, False))
                Next

                'Récupération de toutes les préparations de livraison liées à l'article
                For Each IBODocumentLigneVente As Objets100cLib.IBODocumentVenteLigne3 In .FactoryDocumentLigne.QueryArticle(_IBODocumentAchatLigne.Article, New DateTime(1900, 1, 1), New DateTime(2999, 1, 1), Objets100cLib.DocumentType.DocumentTypeVentePrepaLivraison, Objets100cLib.DocumentType.DocumentTypeVentePrepaLivraison)
                    ' Same rule as the order lines above: False and a sale line together keep
                    ' nesting at one level.
                    'Liste des préparations de livraison
                    _DocLignesVentesPL.Add(New F_DocLigne(IBODocumentLigneVente, False))
                Next
            End With
        End If


        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        'Recupératon de la ligne d'origine si contremarque 
        If ReadContremarque Then
            ' On a purchase line, the drop-ship link leads to the sale line through
            ' DocumentLigneOut.
            If _IBODocumentAchatLigne IsNot Nothing AndAlso _IBODocumentAchatLigne.Article IsNot Nothing Then
                Try
                    ' The Count check comes before the indexed read, so a line without links
                    ' leaves _DocLigneContremarque as Nothing.
                    If _IBODocumentAchatLigne.FactoryDocumentLigneLienCM.List.Count > 0 Then
                        ' The entry at index 1 is taken, and the TryCast leaves LienCM Nothing if
                        ' that entry is not a link object.
                        Dim LienCM As Objets100cLib.IBODocumentLigneLienCM = TryCast(_IBODocumentAchatLigne.FactoryDocumentLigneLienCM.List(1), Objets100cLib.IBODocumentLigneLienCM)
                        ' The linked line is wrapped with False, so it does not look up its own
                        ' drop-ship link.
                        If LienCM IsNot Nothing Then _DocLigneContremarque = New F_DocLigne(LienCM.DocumentLigneOut, False)
                    End If
                Catch ex As Exception
                    ' Any exception while reading the link is swallowed, and the property then
                    ' reports no drop-ship line, so construction still completes.
                    _DocLigneContremarque = Nothing
                End Try

            End If
            ' On a sale line the direction is reversed, and DocumentLigneIn gives the purchase
            ' line. The existence check, the index-1 read and the catch behaviour match the
            ' purchase branch.
            If _IBODocumentVenteLigne IsNot Nothing AndAlso _IBODocumentVenteLigne.Article IsNot Nothing Then
                Try
                    If _IBODocumentVenteLigne.FactoryDocumentLigneLienCM.List.Count > 0 Then
                        ' The entry at index 1 is read only after Count has shown that at least
                        ' one link exists.
                        Dim LienCM As Objets100cLib.IBODocumentLigneLienCM = TryCast(_IBODocumentVenteLigne.FactoryDocumentLigneLienCM.List(1), Objets100cLib.IBODocumentLigneLienCM)
                        ' The linked purchase line is wrapped with False, which stops the chain at
                        ' one level.
                        If LienCM IsNot Nothing Then _DocLigneContremarque = New F_DocLigne(LienCM.DocumentLigneIn, False)
                    End If
                Catch ex As Exception
                    ' A failing lookup leaves the sale line without a drop-ship link instead of
                    ' failing the constructor.
                    _DocLigneContremarque = Nothing
                End Try
            End If


        End If
    End Sub

#End Region

#End Region

#Region "Proprietes"
#Region "Proprietes Sage"



    ' Ordre de saisie dans le document parent
    ' '''''''''''''''''''''''''''''''''''''''
    ' ---------------------------------------------------------
    '
    Private _OrdreDeSaisie As Int32 = 0
    ''' <summary>
    ''' OrdreDeSaisie is the only settable property. The constructor never sets it, so it reads 0
    ''' until a caller assigns the line's position in its document.
    ''' </summary>
    <DisplayName("Ordre de saisie")>
    Public Property OrdreDeSaisie As Int32
        Get
            Return _OrdreDeSaisie
        End Get
        Set(ByVal Value As Int32)
            _OrdreDeSaisie = Value
        End Set
    End Property

    ' DocumentVente
    ' '''''''''''
    ' ---------------------------------------------------------
    '
    <DisplayName("Document Vente")>
    Public ReadOnly Property DocumentVente As F_DocEntete
        Get
            ' Returns the header captured in the constructor. It is Nothing for purchase and stock
            ' lines.
            Return _DocEnteteVente
        End Get
    End Property
    ' DocumentAchat
    ' '''''''''''
    ' ---------------------------------------------------------
    '
    <DisplayName("Document Achat")>
    Public ReadOnly Property DocumentAchat As F_DocEntete
        Get
            ' Filled only for purchase lines and Nothing for the others.
            Return _DocEnteteAchat
        End Get
    End Property

    ' DocumentStock
    ' '''''''''''
    ' ---------------------------------------------------------
    '
    <DisplayName("Document Stock")>
    Public ReadOnly Property DocumentStock As F_DocEntete
        Get
            ' Filled only for stock lines and Nothing for the others.
            Return _DocEnteteStock
        End Get
    End Property


    ' AR_Ref
    ' ''''''
    ' ---------------------------------------------------------
    '
    <DisplayName("Référence article")>
    Public ReadOnly Property ReferenceArticle As String
        Get
            ' Goes through the AR_Ref property, so reading the reference also loads and caches the
            ' article wrapper. An empty string means the line has no article.
            If AR_Ref IsNot Nothing Then
                Return AR_Ref.AR_Ref
            Else
                Return ""
            End If
        End Get
    End Property

    <DisplayName("Référence article composé")>
    Public ReadOnly Property ReferenceArticleCompose As String
        Get
            ' Uses AR_RefCompose, which exists only for sale lines, so purchase and stock lines
            ' always get an empty string.
            If AR_RefCompose IsNot Nothing Then
                Return AR_RefCompose.AR_Ref
            Else
                Return ""
            End If
        End Get
    End Property


    ' Valorisation
    ' ''''
    ' ---------------------------------------------------------
    '
    <TypeConverter(GetType(ExpandableObjectConverter))>
    <DisplayName("Valorisation")>
    Public ReadOnly Property Valorisation As DocLigneValorisation
        Get
            ' Returns the valuation object created in the constructor. It is Nothing for stock
            ' lines.
            Return _DocLigneValorisation
        End Get
    End Property

    ' DO_Domaine
    ' ''''''''''
    ' ---------------------------------------------------------
    '
    <DisplayName("Domaine")>
    Public ReadOnly Property DO_Domaine As String
        Get
            If _IBODocumentLigne IsNot Nothing Then
                ' The domain code is turned into a label by the Documents helper. An empty string
                ' is returned only when no line interface is held.
                Return Documents.DocumentDomaineOMToIntitule(_IBODocumentLigne.DO_Domaine)
            Else
                Return ""
            End If
        End Get
    End Property
    ' DO_Type
    ' '''''''
    ' ---------------------------------------------------------
    '
    <DisplayName("Type")>
    Public ReadOnly Property DO_Type As String
        Get
            If _IBODocumentVenteLigne IsNot Nothing Then
                ' Sale lines pass the header's provenance so the label can reflect credit notes or
                ' returns. Every other line passes the normal provenance.
                Return Documents.DocumentTypeOMToIntitule(_IBODocumentVenteLigne.DO_Type, _IBODocumentVenteLigne.DocumentVente.DO_Provenance)
            ElseIf _IBODocumentLigne IsNot Nothing Then
                Return Documents.DocumentTypeOMToIntitule(_IBODocumentLigne.DO_Type, Objets100cLib.DocumentProvenanceType.DocProvenanceNormale)
            Else
                Return ""
            End If
        End Get
    End Property

    ' CT_Num
    ' ''''''
    ' ---------------------------------------------------------
    '
    <TypeConverter(GetType(ExpandableObjectConverter))>
    <DisplayName("Client")>
    Public ReadOnly Property CT_Num As F_CompteT_Client
        Get
            'Lecture du client Si facture de vente
            If _IBODocumentVenteLigne IsNot Nothing Then
                ' The client is read only on first access for sale lines. For purchase or stock
                ' lines _Client is never set, so the getter returns Nothing.
                If _Client Is Nothing Then _Client = F_CompteT_Client.Read(_IBODocumentVenteLigne.Client, False)
            End If
            Return _Client
        End Get
    End Property

    ' CT_Num_Fournisseur
    ' ''''''''''''''''''
    ' ---------------------------------------------------------
    '
    <TypeConverter(GetType(ExpandableObjectConverter))>
    <DisplayName("Fournisseur")>
    Public ReadOnly Property CT_Num_Fournisseur As F_CompteT_Fournisseur
        Get
            'Lecture du fournisseur Si facture d'achat
            If _IBODocumentAchatLigne IsNot Nothing Then
                ' The supplier is read on first access, and only for purchase lines.
                If _Fournisseur Is Nothing Then _Fournisseur = F_CompteT_Fournisseur.Read(_IBODocumentAchatLigne.Fournisseur, False)
            End If
            Return _Fournisseur
        End Get
    End Property

    ' DO_Piece
    ' ''''''''
    ' ---------------------------------------------------------
    '
    <DisplayName("Numéro")>
    Public ReadOnly Property DO_Piece As String
        Get
            If _IBODocumentLigne IsNot Nothing Then
                ' The piece number comes from the line's parent document, not from the line
                ' itself.
                Return _IBODocumentLigne.Document.DO_Piece
            Else
                Return ""
            End If
        End Get
    End Property

    ' DL_PieceBC
    ' ''''''''''
    ' ---------------------------------------------------------
    '
    <DisplayName("Numéro du BC")>
    Public ReadOnly Property DL_PieceBC As String
        Get
            If _IBODocumentVenteLigne IsNot Nothing Then
                ' Sale interface first, then purchase. Stock lines get an empty string.
                Return _IBODocumentVenteLigne.DL_PieceBC
            ElseIf _IBODocumentAchatLigne IsNot Nothing Then
                Return _IBODocumentAchatLigne.DL_PieceBC
            Else
                Return ""
            End If
        End Get
    End Property

    ' DL_PieceBL
    ' ''''''''''
    ' ---------------------------------------------------------
    '
    <DisplayName("Numéro du BL")>
    Public ReadOnly Property DL_PieceBL As String
        Get
            If _IBODocumentVenteLigne IsNot Nothing Then
                Return _IBODocumentVenteLigne.DL_PieceBL
            ElseIf _IBODocumentAchatLigne IsNot Nothing Then
                Return _IBODocumentAchatLigne.DL_PieceBL
            Else
                Return ""
            End If
        End Get
    End Property

    ' DL_PiecePL
    ' ''''''''''
    ' ---------------------------------------------------------
    '
    <DisplayName("Numéro du PL")>
    Public ReadOnly Property DL_PiecePL As String
        Get
            If _IBODocumentVenteLigne IsNot Nothing Then
                ' Only sale lines have a delivery-preparation number, and every other kind returns
                ' an empty string.
                Return _IBODocumentVenteLigne.DL_PiecePL
            Else
                Return ""
            End If
        End Get
    End Property

    ' DO_Date
    ' '''''''
    ' ---------------------------------------------------------
    '
    <DisplayName("Date")>
    Public ReadOnly Property DO_Date As DateTime
        Get
            If _IBODocumentLigne IsNot Nothing Then
                ' Years up to and including 1900 count as no date. For example, a stored value in
                ' year 1900 returns DateTime.MinValue, while a date in 2001 is returned unchanged.
                If _IBODocumentLigne.DO_Date.Year > 1900 Then Return _IBODocumentLigne.DO_Date
            End If
            Return DateTime.MinValue
        End Get
    End Property

    ' DL_DateBC
    ' '''''''''
    ' ---------------------------------------------------------
    '
    <DisplayName("Date BC")>
    Public ReadOnly Property DL_DateBC As DateTime
        Get
            If _IBODocumentVenteLigne IsNot Nothing Then
                ' The sale date is used when its year is after 1900. Otherwise the purchase date
                ' is tried, and if neither passes, DateTime.MinValue is returned.
                If _IBODocumentVenteLigne.DL_DateBC.Year > 1900 Then Return _IBODocumentVenteLigne.DL_DateBC
            End If
            If _IBODocumentAchatLigne IsNot Nothing Then
                If _IBODocumentAchatLigne.DL_DateBC.Year > 1900 Then Return _IBODocumentAchatLigne.DL_DateBC
            End If
            Return DateTime.MinValue
        End Get
    End Property

    ' DL_DateBL
    ' '''''''''
    ' ---------------------------------------------------------
    '
    <DisplayName("Date BL")>
    Public ReadOnly Property DL_DateBL As DateTime
        Get
            If _IBODocumentVenteLigne IsNot Nothing Then
                ' Same year-1900 cut-off as DL_DateBC, applied to the delivery date, with the sale
                ' interface tried first.
                If _IBODocumentVenteLigne.DL_DateBL.Year > 1900 Then Return _IBODocumentVenteLigne.DL_DateBL
            End If
            If _IBODocumentAchatLigne IsNot Nothing Then
                If _IBODocumentAchatLigne.DL_DateBL.Year > 1900 Then Return _IBODocumentAchatLigne.DL_DateBL
            End If
            Return DateTime.MinValue
        End Get
    End Property

    ' DL_DatePL
    ' '''''''''
    ' ---------------------------------------------------------
    '
    <DisplayName("Date PL")>
    Public ReadOnly Property DL_DatePL As DateTime
        Get
            If _IBODocumentVenteLigne IsNot Nothing Then
                ' The sale interface is the only source. Purchase and stock lines, and dates up to
                ' year 1900, give DateTime.MinValue.
                If _IBODocumentVenteLigne.DL_DatePL.Year > 1900 Then Return _IBODocumentVenteLigne.DL_DatePL
            End If
            Return DateTime.MinValue
        End Get
    End Property

    ' DO_Ref
    ' ''''''
    ' ----------------------------------------------------------
    '
    <DisplayName("Référence")>
    Public ReadOnly Property DO_Ref As String
        Get
            If _IBODocumentLigne IsNot Nothing Then
                ' Reads the document reference as stored on the line, with no change.
                Return _IBODocumentLigne.DO_Ref
            Else
                Return ""
            End If
        End Get
    End Property

    ' LigneDetailNomenclature
    ' '''''''''''''''''''''''
    ' -----------------------------------------------------------
    '
    <DisplayName("Ligne détail nomeclature")>
    Public ReadOnly Property LigneDetailNomenclature As Boolean
        Get
            ' True only when a composed article is set and differs from the line's own article.
            ' For example, composed KIT with line article VIS gives True; the kit's own line (KIT
            ' and KIT) gives False, and so does a line with no composed article.
            If ReferenceArticleCompose <> "" AndAlso ReferenceArticleCompose <> ReferenceArticle Then
                Return True
            Else
                Return False
            End If
        End Get
    End Property

    ' IsComposeDeCompose
    ' ''''''''''''''''''
    ' ----------------------------------------------------------
    '
    <DisplayName("Ligne composé de composé")>
    Public ReadOnly Property IsComposeDeCompose As Boolean
        Get
            If _IBODocumentVenteLigne IsNot Nothing Then
                ' Only sale lines carry this flag, and purchase and stock lines report False.
                Return _IBODocumentVenteLigne.IsComposeDeCompose
            Else
                Return False
            End If
        End Get
    End Property

    ' IsComposeDeComposant
    ' ''''''''''''''''''''
    ' ----------------------------------------------------------
    '
    <DisplayName("Ligne composé de composant")>
    Public ReadOnly Property IsComposeDeComposant As Boolean
        Get
            If _IBODocumentVenteLigne IsNot Nothing Then
                Return _IBODocumentVenteLigne.IsComposeDeComposant
            Else
                Return False
            End If
        End Get
    End Property

    ' DL_TremPied
    ' ''''''''''
    ' ----------------------------------------------------------
    '
    <DisplayName("Ligne remise de pied")>
    Public ReadOnly Property DL_TremPied As Boolean
        Get
            If _IBODocumentVenteLigne IsNot Nothing Then
                ' Sale first, then purchase. Stock lines are never reported as footer-discount
                ' lines.
                Return _IBODocumentVenteLigne.IsRemisePied
            ElseIf _IBODocumentAchatLigne IsNot Nothing Then
                Return _IBODocumentAchatLigne.IsRemisePied
            Else
                Return False
            End If
        End Get
    End Property

    ' IsTotalisatrice
    ' '''''''''''''''
    ' ----------------------------------------------------------
    '
    <DisplayName("Ligne totalisatrice")>
    Public ReadOnly Property IsTotalisatrice As Boolean
        Get
            If _IBODocumentVenteLigne IsNot Nothing Then
                ' Sale first, then purchase, with False for stock lines.
                Return _IBODocumentVenteLigne.IsTotalisatrice
            ElseIf _IBODocumentAchatLigne IsNot Nothing Then
                Return _IBODocumentAchatLigne.IsTotalisatrice
            Else
                Return False
            End If
        End Get
    End Property

    ' AR_Ref
    ' ''''''
    ' ----------------------------------------------------------
    '
    <DisplayName("Article")>
    Public ReadOnly Property AR_Ref As F_Article
        Get
            ' The article is read on first access only, and a line without an article keeps
            ' returning Nothing without retrying the read.
            If _IBODocumentLigne IsNot Nothing AndAlso _F_Article Is Nothing AndAlso _IBODocumentLigne.Article IsNot Nothing Then
                _F_Article = F_Article.Read(_IBODocumentLigne.Article, False)
            End If

            Return _F_Article
        End Get
    End Property

    ' Gamme
    ' '''''
    ' ----------------------------------------------------------
    '
    <TypeConverter(GetType(ExpandableObjectConverter))>
    <DisplayName("Détail gamme")>
    Public ReadOnly Property Gamme As F_ArtEnumRef
        Get
            ' Scans every range-reference entry of the article to find the one matching this line.
            ' The scan runs only when nothing is cached and the line has a first range value.
            If _F_ArtEnumRef Is Nothing AndAlso _IBODocumentLigne IsNot Nothing AndAlso _IBODocumentLigne.Article IsNot Nothing AndAlso _IBODocumentLigne.ArticleGammeEnum1 IsNot Nothing Then
                For Each IBOArticleGammeEnum3 As Objets100cLib.IBOArticleGammeEnum3 In _IBODocumentLigne.Article.FactoryArticleGammeEnum1.List
                    For Each IBOArticleGammeEnumRef As Objets100cLib.IBOArticleGammeEnumRef3 In IBOArticleGammeEnum3.FactoryArticleGammeEnumRef.List
                        ' Matching uses reference identity (Is) on both range values. For a
                        ' single-range line, both ArticleGammeEnum2 sides are Nothing, so that
                        ' half of the test passes.
                        If IBOArticleGammeEnumRef.ArticleGammeEnum1 Is _IBODocumentLigne.ArticleGammeEnum1 AndAlso IBOArticleGammeEnumRef.ArticleGammeEnum2 Is _IBODocumentLigne.ArticleGammeEnum2 Then
                            _F_ArtEnumRef = New F_ArtEnumRef(IBOArticleGammeEnumRef)
                            ' Returns at the first match and caches it. If nothing matches, the
                            ' field stays Nothing and the full scan repeats on the next read.
                            Return _F_ArtEnumRef
                        End If
                    Next

                Next
            End If

            Return _F_ArtEnumRef
        End Get
    End Property

    ' DL_Design
    ' '''''''''
    ' ----------------------------------------------------------
    '
    <DisplayName("Désignation")>
    Public ReadOnly Property DL_Design As String
        Get
            If _IBODocumentLigne IsNot Nothing Then
                ' Returns the raw designation. DesignationTexteComplementaire adds the extra text.
                Return _IBODocumentLigne.DL_Design
            Else
                Return ""
            End If
        End Get
    End Property

    ' DesignationTexteComplementaire
    ' ''''''''''''''''''''''''''''''
    ' ----------------------------------------------------------
    '
    <DisplayName("Désignation + texte complémentaire")>
    Public ReadOnly Property DesignationTexteComplementaire As String
        Get
            If _IBODocumentLigne IsNot Nothing Then
                If _IBODocumentLigne.TxtComplementaire <> "" Then
                    ' The extra text goes on a new line after the designation. For example, "Vis"
                    ' with extra text "inox" gives "Vis", a CRLF, then "inox". Without extra text,
                    ' only the designation is returned.
                    Return _IBODocumentLigne.DL_Design & vbCrLf & _IBODocumentLigne.TxtComplementaire
                Else
                    Return _IBODocumentLigne.DL_Design
                End If
            Else
                Return ""
            End If
        End Get
    End Property

    'DL_Qte	Quantités	
    'DL_QteBC	Quantités commandées	
    'DL_QteBL	Quantités livrées ou facturées	
    'DL_PoidsNet	Poids net global	
    'DL_PoidsBrut	Poids brut global	

    ' DL_Qte
    ' ''''''
    ' ----------------------------------------------------------
    '
    <DisplayName("Quantités")>
    Public ReadOnly Property DL_Qte As Double
        Get
            If _IBODocumentLigne IsNot Nothing Then
                ' When the constructor set the inversion flag (a sale invoice whose provenance is
                ' credit note or return), the sign is dropped. A stored quantity of -3 then reads
                ' as 3.
                If _InverserMontant = True Then
                    Return Math.Abs(_IBODocumentLigne.DL_Qte)
                Else
                    Return _IBODocumentLigne.DL_Qte
                End If
            Else
                Return 0.0
            End If
        End Get
    End Property

    ' DL_QteBC
    ' ''''''''
    ' ----------------------------------------------------------
    '
    <DisplayName("Quantités commandées")>
    Public ReadOnly Property DL_QteBC As Double
        Get
            ' Only the sale branch applies Abs. The flag is set only for sale lines, so the
            ' purchase branch would never need it.
            If _IBODocumentVenteLigne IsNot Nothing Then
                If _InverserMontant = True Then
                    Return Math.Abs(_IBODocumentVenteLigne.DL_QteBC)
                Else
                    Return _IBODocumentVenteLigne.DL_QteBC
                End If

            ElseIf _IBODocumentAchatLigne IsNot Nothing Then
                Return _IBODocumentAchatLigne.DL_QteBC
            Else
                Return 0.0
            End If
        End Get
    End Property

    ' DL_QteBL
    ' ''''''''
    ' ----------------------------------------------------------
    '
    <DisplayName("Quantités livrées ou facturées")>
    Public ReadOnly Property DL_QteBL As Double
        Get
            If _IBODocumentVenteLigne IsNot Nothing Then
                If _InverserMontant = True Then
                    ' Same rule as DL_QteBC: absolute value for inverted sale lines, and the raw
                    ' value for purchase lines.
                    Return Math.Abs(_IBODocumentVenteLigne.DL_QteBL)
                Else
                    Return _IBODocumentVenteLigne.DL_QteBL
                End If
            ElseIf _IBODocumentAchatLigne IsNot Nothing Then
                Return _IBODocumentAchatLigne.DL_QteBL
            Else
                Return 0.0
            End If
        End Get
    End Property

    ' DL_PoidsNet
    ' '''''''''''
    ' ----------------------------------------------------------
    '
    <DisplayName("Poids net global")>
    Public ReadOnly Property DL_PoidsNet As Double
        Get
            If _IBODocumentLigne IsNot Nothing Then
                If _InverserMontant = True Then
                    ' The inversion flag also covers weights. For example, a net weight of -2.5 on
                    ' a returned invoice reads as 2.5.
                    Return Math.Abs(_IBODocumentLigne.DL_PoidsNet)
                Else
                    Return _IBODocumentLigne.DL_PoidsNet
                End If
            Else
                Return 0.0
            End If
        End Get
    End Property

    ' DL_PoidsBrut
    ' ''''''''''''
    ' ----------------------------------------------------------
    '
    <DisplayName("Poids brut global")>
    Public ReadOnly Property DL_PoidsBrut As Double
        Get
            If _IBODocumentLigne IsNot Nothing Then
                If _InverserMontant = True Then
                    ' Gross weight follows the same sign rule as the net weight.
                    Return Math.Abs(_IBODocumentLigne.DL_PoidsBrut)
                Else
                    Return _IBODocumentLigne.DL_PoidsBrut
                End If
            Else
                Return 0.0
            End If
        End Get
    End Property

    'CO_No, DL_MvtStock, DT_No, DL_CodeTaxe1, DL_CodeTaxe2, DL_CodeTaxe3	Collaborateur, Mouvement de stock,Glossaire, Code taxe1, Code taxe2, Code taxe3	

    ' CO_No
    ' '''''
    ' ----------------------------------------------------------
    '
    <TypeConverter(GetType(ExpandableObjectConverter))>
    <DisplayName("Collaborateur")>
    Public ReadOnly Property CO_No As F_Collaborateur
        Get
            ' The collaborator is read once and cached. If Read returns Nothing, the read is tried
            ' again on each access.
            If _IBODocumentLigne IsNot Nothing AndAlso _F_Collaborateur Is Nothing Then _F_Collaborateur = F_Collaborateur.Read(_IBODocumentLigne.Collaborateur)

            Return _F_Collaborateur
        End Get
    End Property

    ' DL_MvtStock
    ' '''''''''''
    ' ----------------------------------------------------------
    '
    <DisplayName("Mouvement de stock")>
    Public ReadOnly Property DL_MvtStock As String
        Get
            If _IBODocumentLigne IsNot Nothing Then
                ' Maps the five stock-movement values to French labels. Any other value falls
                ' through to the empty string below.
                Select Case _IBODocumentLigne.DL_MvtStock
                    Case Objets100cLib.DocumentLigneMvtStockType.DocLigneMvtStockTypeAucun
                        Return "Aucun"
                    Case Objets100cLib.DocumentLigneMvtStockType.DocLigneMvtStockTypeEntreeQte
                        Return "Entrée quantité"
                    Case Objets100cLib.DocumentLigneMvtStockType.DocLigneMvtStockTypeEntreeValeur
                        Return "Entrée valeur"
                    Case Objets100cLib.DocumentLigneMvtStockType.DocLigneMvtStockTypeSortieQte
                        Return "Sortie quantité"
                    Case Objets100cLib.DocumentLigneMvtStockType.DocLigneMvtStockTypeSortieValeur
                        Return "Sortie valeur"
                End Select
            End If
            Return ""
        End Get
    End Property

    ' DT_No
    ' '''''
    ' ----------------------------------------------------------
    '
    <DisplayName("Glossaire")>
    Public ReadOnly Property DT_No As String
        Get
            If _IBODocumentLigne IsNot Nothing Then
                ' DT_No returns the line's complementary text, the same value that
                ' DesignationTexteComplementaire appends.
                Return _IBODocumentLigne.TxtComplementaire
            Else
                Return ""
            End If
        End Get
    End Property

    ' AF_RefFourniss
    ' ''''''''''''''
    ' ----------------------------------------------------------
    '
    <DisplayName("Référence fournisseur")>
    Public ReadOnly Property AF_RefFourniss As String
        Get
            If _IBODocumentVenteLigne IsNot Nothing Then
                ' Sale interface first, then purchase. Stock lines return an empty string.
                Return _IBODocumentVenteLigne.AF_RefFourniss
            ElseIf _IBODocumentAchatLigne IsNot Nothing Then
                Return _IBODocumentAchatLigne.AF_RefFourniss
            Else
                Return ""
            End If
        End Get
    End Property

    ' EU_Enumere
    ' ''''''''''
    ' ----------------------------------------------------------
    '
    <DisplayName("Conditionnement")>
    Public ReadOnly Property EU_Enumere As String
        Get
            If _IBODocumentLigne IsNot Nothing Then
                ' The packaging label is returned as stored. It is also the key the constructor
                ' used to find conditioned prices.
                Return _IBODocumentLigne.EU_Enumere
            Else
                Return ""
            End If
        End Get
    End Property

    ' EU_Qte
    ' ''''''
    ' ----------------------------------------------------------
    '
    <DisplayName("Quantité conditionnement")>
    Public ReadOnly Property EU_Qte As Double
        Get
            If _IBODocumentLigne IsNot Nothing Then
                ' The packaging quantity follows the same inversion rule as DL_Qte.
                If _InverserMontant = True Then
                    Return Math.Abs(_IBODocumentLigne.EU_Qte)
                Else
                    Return _IBODocumentLigne.EU_Qte
                End If
            Else
                Return 0.0
            End If
        End Get
    End Property

    ' DL_TTC
    ' ''''''
    ' ----------------------------------------------------------
    '
    <DisplayName("TTC")>
    Public ReadOnly Property DL_TTC As Boolean
        Get
            If _IBODocumentVenteLigne IsNot Nothing Then
                ' Only sale lines report the incl.-tax flag, and every other line returns False.
                Return _IBODocumentVenteLigne.TTC
            Else
                Return False
            End If
        End Get
    End Property

    ' F_ArtStock
    ' ''''''''''
    ' ----------------------------------------------------------
    '
    <TypeConverter(GetType(ExpandableObjectConverter))>
    <DisplayName("Stock")>
    Public ReadOnly Property F_ArtStock As List(Of F_ArtStock)
        Get
            ' Returns the list built in the constructor. It is never Nothing and holds at most the
            ' one depot entry added there.
            Return _F_ArtStock
        End Get
    End Property

    ' '''''''''
    '   Ventes
    ' ''''''''''

    ' DL_TypePL
    ' '''''''''
    ' ----------------------------------------------------------
    '
    <DisplayName("Type pièce livrée")>
    Public ReadOnly Property DL_TypePL As String
        Get
            If _IBODocumentVenteLigne IsNot Nothing Then
                ' Sale lines are mapped first. An unlisted provenance value falls through to the
                ' purchase check and then to the empty string.
                Select Case _IBODocumentVenteLigne.DL_TypePL
                    Case Objets100cLib.DocumentLigneProvenanceType.DocLigneProvenanceNormale
                        Return "Normale"
                    Case Objets100cLib.DocumentLigneProvenanceType.DocLigneProvenanceRetour
                        Return "Retour"
                    Case Objets100cLib.DocumentLigneProvenanceType.DocLigneProvenanceAvoir
                        Return "Avoir"
                End Select
            End If

            If _IBODocumentAchatLigne IsNot Nothing Then
                ' Reached for purchase lines, or for a sale line whose value matched none of the
                ' three cases above.
                Select Case _IBODocumentAchatLigne.DL_TypePL
                    Case Objets100cLib.DocumentLigneProvenanceType.DocLigneProvenanceNormale
                        Return "Normale"
                    Case Objets100cLib.DocumentLigneProvenanceType.DocLigneProvenanceRetour
                        Return "Retour"
                    Case Objets100cLib.DocumentLigneProvenanceType.DocLigneProvenanceAvoir
                        Return "Avoir"
                End Select
            End If
            Return ""
        End Get
    End Property

    ' DL_PUDevise
    ' '''''''''''
    ' ----------------------------------------------------------
    '
    <DisplayName("Prix unitaire en devise")>
    Public ReadOnly Property DL_PUDevise As Double
        Get
            If _IBODocumentVenteLigne IsNot Nothing Then
                If _InverserMontant = True Then
                    ' The inversion flag applies to the sale price. For example, -15.2 reads as
                    ' 15.2 on a returned invoice, while purchase prices are returned raw.
                    Return Math.Abs(_IBODocumentVenteLigne.DL_PUDevise)
                Else
                    Return _IBODocumentVenteLigne.DL_PUDevise
                End If
            ElseIf _IBODocumentAchatLigne IsNot Nothing Then
                Return _IBODocumentAchatLigne.DL_PUDevise
            Else
                Return 0.0
            End If
        End Get
    End Property

    ' DL_PUTTC
    ' ''''''''
    ' ----------------------------------------------------------
    '
    <DisplayName("Prix unitaire TTC")>
    Public ReadOnly Property DL_PUTTC As Double
        Get
            If _IBODocumentVenteLigne IsNot Nothing Then
                If _InverserMontant = True Then
                    ' The incl.-tax unit price follows the same sign rule as DL_PUDevise.
                    Return Math.Abs(_IBODocumentVenteLigne.DL_PUTTC)
                Else
                    Return _IBODocumentVenteLigne.DL_PUTTC
                End If
            ElseIf _IBODocumentAchatLigne IsNot Nothing Then
                Return _IBODocumentAchatLigne.DL_PUTTC
            Else
                Return 0.0
            End If
        End Get
    End Property

    ' DO_DateLivr
    ' '''''''''''
    ' ----------------------------------------------------------
    '
    <DisplayName("Date de livraison")>
    Public ReadOnly Property DO_DateLivr As DateTime
        Get
            If _IBODocumentVenteLigne IsNot Nothing Then
                ' Same year-1900 cut-off as the other dates, with the sale interface tried before
                ' the purchase one.
                If _IBODocumentVenteLigne.DO_DateLivr.Year > 1900 Then Return _IBODocumentVenteLigne.DO_DateLivr
            End If

            If _IBODocumentAchatLigne IsNot Nothing Then
                If _IBODocumentAchatLigne.DO_DateLivr.Year > 1900 Then Return _IBODocumentAchatLigne.DO_DateLivr
            End If
            Return DateTime.MinValue
        End Get
    End Property

    ' CA_Num
    ' ''''''
    ' ---------------------------------------------------------
    '
    <TypeConverter(GetType(ExpandableObjectConverter))>
    <DisplayName("Code affaire")>
    Public ReadOnly Property CA_Num As F_CompteA
        Get
            ' The analytic account is read once and cached. A Nothing result is read again on the
            ' next access.
            If _IBODocumentLigne IsNot Nothing AndAlso _F_CompteA Is Nothing Then _F_CompteA = F_CompteA.Read(_IBODocumentLigne.CompteA)
            Return _F_CompteA
        End Get
    End Property

    ' DL_Frais
    ' ''''''''
    ' ----------------------------------------------------------
    '
    <DisplayName("Frais d'approche")>
    Public ReadOnly Property DL_Frais As Double
        Get
            ' Always 0, because no line data is read here.
            Return 0
        End Get
    End Property

    ' DL_Valorise
    ' '''''''''''
    ' ----------------------------------------------------------
    '
    <DisplayName("Ligne valorisée")>
    Public ReadOnly Property DL_Valorise As Boolean
        Get
            ' Returns the line's Valorisee flag when a line interface is held, and False
            ' otherwise.
            If _IBODocumentLigne IsNot Nothing Then Return _IBODocumentLigne.Valorisee
            Return False
        End Get
    End Property

    ' AR_RefCompose
    ' '''''''''''''
    ' ----------------------------------------------------------
    '
    <TypeConverter(GetType(ExpandableObjectConverter))>
    <DisplayName("Article composé")>
    Public ReadOnly Property AR_RefCompose As F_Article
        Get
            ' Read only for sale lines that have a composed article, then cached.
            ' ReferenceArticleCompose and LigneDetailNomenclature depend on it.
            If _IBODocumentVenteLigne IsNot Nothing AndAlso _IBODocumentVenteLigne.ArticleCompose IsNot Nothing AndAlso _F_ArticleCompose Is Nothing Then _F_ArticleCompose = F_Article.Read(_IBODocumentVenteLigne.ArticleCompose, False)
            Return _F_ArticleCompose
        End Get
    End Property

    ' DL_NonLivre
    ' '''''''''''
    ' ----------------------------------------------------------
    '
    <DisplayName("Article non livré")>
    Public ReadOnly Property DL_NonLivre As Boolean
        Get
            If _IBODocumentVenteLigne IsNot Nothing Then
                ' Sale interface first, then purchase, with False for stock lines.
                Return _IBODocumentVenteLigne.DL_NonLivre
            ElseIf _IBODocumentAchatLigne IsNot Nothing Then
                Return _IBODocumentAchatLigne.DL_NonLivre
            Else
                Return False
            End If
        End Get
    End Property

    ' AC_RefClient
    ' ''''''''''''
    ' ----------------------------------------------------------
    '
    <DisplayName("Référence article client")>
    Public ReadOnly Property AC_RefClient As String
        Get
            ' The client article reference exists only on sale lines, so every other line returns
            ' an empty string.
            If _IBODocumentVenteLigne IsNot Nothing Then Return _IBODocumentVenteLigne.AC_RefClient Else Return ""
        End Get
    End Property

    ' DL_MontantHT
    ' ''''''''''''
    ' ----------------------------------------------------------
    '
    <DisplayName("Montant HT")>
    Public ReadOnly Property DL_MontantHT As Double
        Get
            If _IBODocumentLigne IsNot Nothing Then
                If _InverserMontant = True Then
                    ' The amount excl. tax is read from the generic interface, so stock lines also
                    ' return it. The inversion flag drops the sign, for example -120.5 becomes
                    ' 120.5.
                    Return Math.Abs(_IBODocumentLigne.DL_MontantHT)
                Else
                    Return _IBODocumentLigne.DL_MontantHT
                End If
            Else
                Return 0.0
            End If
        End Get
    End Property

    ' DL_MontantTTC
    ' '''''''''''''
    ' ----------------------------------------------------------
    '
    <DisplayName("Montant TTC")>
    Public ReadOnly Property DL_MontantTTC As Double
        Get
            If _IBODocumentVenteLigne IsNot Nothing Then
                If _InverserMontant = True Then
                    ' For sale lines, the sign follows the inversion flag. Purchase lines are
                    ' returned raw, and stock lines give 0.
                    Return Math.Abs(_IBODocumentVenteLigne.DL_MontantTTC)
                Else
                    Return _IBODocumentVenteLigne.DL_MontantTTC
                End If
            ElseIf _IBODocumentAchatLigne IsNot Nothing Then
                Return _IBODocumentAchatLigne.DL_MontantTTC
            Else
                Return 0.0
            End If
        End Get
    End Property

    ' DL_FactPoids
    ' ''''''''''''
    ' ----------------------------------------------------------
    '
    <DisplayName("Article facturé au poids")>
    Public ReadOnly Property DL_FactPoids As Boolean
        Get
            ' Read from the generic interface, so every kind of line can report weight invoicing.
            If _IBODocumentLigne IsNot Nothing Then Return _IBODocumentLigne.DL_FactPoids Else Return False
        End Get
    End Property

    ' DL_Escompte
    ' '''''''''''
    ' ----------------------------------------------------------
    '
    <DisplayName("Article non soumis à l'escompte")>
    Public ReadOnly Property DL_Escompte As Boolean
        Get
            If _IBODocumentVenteLigne IsNot Nothing Then
                ' Sale interface first, then purchase, with False for stock lines.
                Return _IBODocumentVenteLigne.DL_Escompte
            ElseIf _IBODocumentAchatLigne IsNot Nothing Then
                Return _IBODocumentAchatLigne.DL_Escompte
            Else
                Return False
            End If
        End Get
    End Property

    ' DL_QtePL
    ' ''''''''
    ' ----------------------------------------------------------
    '
    <DisplayName("Quantités livrées")>
    Public ReadOnly Property DL_QtePL As Double
        Get
            If _IBODocumentVenteLigne IsNot Nothing Then
                If _InverserMontant = True Then
                    ' The delivered quantity exists only on sale lines and follows the inversion
                    ' rule. Every other line gives 0.
                    Return Math.Abs(_IBODocumentVenteLigne.DL_QtePL)
                Else
                    Return _IBODocumentVenteLigne.DL_QtePL
                End If
            Else
                Return 0.0
            End If
        End Get
    End Property

    '
    ' DL_NoColis
    ' ''''''''''
    ' ----------------------------------------------------------
    <DisplayName("Numéro colis")>
    Public ReadOnly Property DL_NoColis As String
        Get
            If _IBODocumentVenteLigne IsNot Nothing Then
                ' The parcel number exists only on sale lines, and every other line returns an
                ' empty string.
                Return _IBODocumentVenteLigne.DL_NoColis
            Else
                Return ""
            End If
        End Get
    End Property

    ' DL_NoLink
    ' '''''''''
    ' ----------------------------------------------------------
    '
    <DisplayName("Emplacement contrôle")>
    Public ReadOnly Property DL_NoLink As String
        Get
            ' Always returns an empty string, because no line data is read here.
            Return ""
        End Get
    End Property

    ' RP_Code
    ' '''''''
    ' ----------------------------------------------------------
    '
    <TypeConverter(GetType(ExpandableObjectConverter))>
    <DisplayName("Ressource")>
    Public ReadOnly Property RP_Code As F_RessourceProd
        Get
            ' The resource wrapper is built once, then reused for as long as the line has a
            ' resource. Nothing is returned when the line has none.
            If _IBODocumentLigne.Ressource IsNot Nothing Then
                If _F_RessourceProd Is Nothing Then _F_RessourceProd = New F_RessourceProd(_IBODocumentLigne.Ressource)
                Return _F_RessourceProd
            Else
                Return Nothing
            End If
        End Get
    End Property

    ' DL_QteRessource
    ' '''''''''''''''
    ' ----------------------------------------------------------
    '
    <DisplayName("Quantité ressource")>
    Public ReadOnly Property DL_QteRessource As Double
        Get
            ' Sale lines report the resource quantity, and every other line returns 0.
            If _IBODocumentVenteLigne IsNot Nothing Then Return _IBODocumentVenteLigne.DL_QteRessource Else Return 0
        End Get
    End Property

    ' DL_DateAvancement
    ' '''''''''''''''''
    ' ----------------------------------------------------------
    '
    <DisplayName("Date avancement")>
    Public ReadOnly Property DL_DateAvancement As DateTime
        Get
            ' Always DateTime.MinValue, the same value the date getters use for "no date".
            Return DateTime.MinValue
        End Get
    End Property

    ' PF_Num
    ' ''''''
    ' ----------------------------------------------------------
    '
    <DisplayName("Projet d'affaire")>
    Public ReadOnly Property PF_Num As String
        Get
            ' Always returns an empty string.
            Return ""
        End Get
    End Property

    ' DP_Code
    ' '''''''
    ' ----------------------------------------------------------
    '
    <TypeConverter(GetType(ExpandableObjectConverter))>
    <DisplayName("Emplacement")>
    Public ReadOnly Property DP_Code As F_DocLigneEmpl
        Get
            ' Wraps the location entry at index 1 once the Count check shows at least one exists,
            ' and caches it. A line with no location returns Nothing.
            If _IBODocumentLigne IsNot Nothing AndAlso _IBODocumentLigne.FactoryDocumentLigneEmplacement.List.Count > 0 AndAlso _F_DocLigneEmpl Is Nothing Then _F_DocLigneEmpl = New F_DocLigneEmpl(_IBODocumentLigne.FactoryDocumentLigneEmplacement.List(1))
            Return _F_DocLigneEmpl
        End Get
    End Property

    ' Infolibre
    ' '''''''''
    ' ----------------------------------------------------------
    '
    Public Function ValeurInformationLibre(ByVal Name As String) As String
        ' Returns the named free field as text. Any exception, such as an unknown name or a value
        ' whose ToString fails, gives an empty string, as does a missing line interface.
        Try
            If _IBODocumentLigne IsNot Nothing Then Return _IBODocumentLigne.InfoLibre(Name).ToString
        Catch ex As Exception
            Return ""
        End Try
        Return ""
    End Function


    <TypeConverter(GetType(ExpandableObjectConverter))>
    <DisplayName("Informations libres")>
    Public ReadOnly Property InformationsLibres As InfoLibres
        Get
            ' The free-field wrapper is built over the line's InfoLibre collection on first access
            ' and reused afterwards.
            If _IBODocumentLigne IsNot Nothing AndAlso _InfoLibres Is Nothing Then _InfoLibres = New InfoLibres(_IBODocumentLigne.InfoLibre)
            Return _InfoLibres
        End Get
    End Property

    <TypeConverter(GetType(ExpandableObjectConverter))>
    <DisplayName("Numéros de série/lot")>
    Public ReadOnly Property Lot As F_LotSerie
        Get
            ' The lot loaded in the constructor, which carries its depot. It is Nothing when the
            ' line has no lot.
            Return _Lot
        End Get
    End Property

    <TypeConverter(GetType(ExpandableObjectConverter))>
    <DisplayName("Article numéros de séries/lots")>
    Public ReadOnly Property ArticlesLots As List(Of F_LotSerie)
        Get
            ' Delegates to the article wrapper, which loads it if needed, and returns Nothing when
            ' the line has no article.
            If AR_Ref IsNot Nothing Then Return AR_Ref.Lots Else Return Nothing
        End Get
    End Property

    <TypeConverter(GetType(ExpandableObjectConverter))>
    <DisplayName("Article Conditionnements")>
    Public ReadOnly Property ArticlesConditionnements As List(Of F_Condition)
        Get
            ' Same delegation as ArticlesLots, returning the article's packaging list.
            If AR_Ref IsNot Nothing Then Return AR_Ref.Conditionnements Else Return Nothing
        End Get
    End Property

    <TypeConverter(GetType(ExpandableObjectConverter))>
    <DisplayName("Remise Famille")>
    Public ReadOnly Property TarifFamille As ClientTarifFamille
        Get
            ' The family discount found in the constructor. It is Nothing unless this is a sale
            ' line whose client has an entry for the article's family.
            Return _ClientTarifFamille
        End Get
    End Property

    <TypeConverter(GetType(ExpandableObjectConverter))>
    <DisplayName("Tarif client")>
    Public ReadOnly Property TarifClient As ArticleTarifClient
        Get
            ' Set in the constructor only when the client has a tariff entry for this article.
            Return _ArticleTarifClient
        End Get
    End Property

    <TypeConverter(GetType(ExpandableObjectConverter))>
    <DisplayName("Tarif vente client")>
    Public ReadOnly Property TarifVenteClient As TarifVente
        Get
            ' Chosen in the constructor by range count and packaging, and it stays Nothing for
            ' lines that are not sales or lack a client or article.
            Return _TarifVenteClient
        End Get
    End Property

    <TypeConverter(GetType(ExpandableObjectConverter))>
    <DisplayName("Tarif vente catégorie tarifaire")>
    Public ReadOnly Property TarifVenteCategorie As TarifVente
        Get
            ' Set in the constructor only when the sale document has a price category.
            Return _TarifVenteCategorie
        End Get
    End Property

    <TypeConverter(GetType(ExpandableObjectConverter))>
    <DisplayName("Tarif fournisseur")>
    Public ReadOnly Property TarifFournisseur As ArticleTarifFournisseur
        Get
            ' Set in the constructor only when the supplier has a tariff entry for this article.
            Return _ArticleTarifFournisseur
        End Get
    End Property

    <TypeConverter(GetType(ExpandableObjectConverter))>
    <DisplayName("Lignes (Ventes - Bon de commande)")>
    Public ReadOnly Property LignesVentesBonDeCommande As List(Of F_DocLigne)
        Get
            ' The sale order lines for the same article, loaded only for purchase lines and
            ' Nothing for every other line.
            Return _DocLignesVentesBC
        End Get
    End Property

    <TypeConverter(GetType(ExpandableObjectConverter))>
    <DisplayName("Lignes (Ventes - Préparation de livraison)")>
    Public ReadOnly Property LignesVentesPreparationDeLivraison As List(Of F_DocLigne)
        Get
            ' The sale delivery-preparation lines for the same article, loaded only for purchase
            ' lines.
            Return _DocLignesVentesPL
        End Get
    End Property

    <TypeConverter(GetType(ExpandableObjectConverter))>
    <DisplayName("Ligne Contremarque")>
    Public ReadOnly Property LigneContremarque As F_DocLigne
        Get
            ' The drop-ship counterpart line, if any. It stays Nothing when ReadContremarque was
            ' False, when no link exists, or when reading the link threw.
            Return _DocLigneContremarque
        End Get
    End Property

#End Region
#Region "Propriétés supplémentaires"

    'DL_No
    <TypeConverter(GetType(ExpandableObjectConverter))>
    <DisplayName("DL_No")>
    Public ReadOnly Property DL_No As Integer
        Get
            ' Always 0, because no line data is read here.
            Return 0
        End Get
    End Property

    'DL_CodeTaxe1
    <TypeConverter(GetType(ExpandableObjectConverter))>
    <DisplayName("Code taxe 1")>
    Public ReadOnly Property DL_CodeTaxe1 As Taxe
        Get
            ' The typed interface's default indexed member is read with index 1. The Is Nothing
            ' guard on _Taxe1 means a value found through the sale interface is kept and the
            ' purchase check does not replace it.
            If _IBODocumentVenteLigne IsNot Nothing AndAlso _IBODocumentVenteLigne(1) IsNot Nothing AndAlso _Taxe1 Is Nothing Then _Taxe1 = New Taxe(_IBODocumentVenteLigne(1))
            If _IBODocumentAchatLigne IsNot Nothing AndAlso _IBODocumentAchatLigne(1) IsNot Nothing AndAlso _Taxe1 Is Nothing Then _Taxe1 = New Taxe(_IBODocumentAchatLigne(1))

            Return _Taxe1
        End Get
    End Property

    'DL_CodeTaxe2
    <TypeConverter(GetType(ExpandableObjectConverter))>
    <DisplayName("Code taxe 2")>
    Public ReadOnly Property DL_CodeTaxe2 As Taxe
        Get
            ' Same pattern as the first tax, using index 2.
            If _IBODocumentVenteLigne IsNot Nothing AndAlso _IBODocumentVenteLigne(2) IsNot Nothing AndAlso _Taxe2 Is Nothing Then _Taxe2 = New Taxe(_IBODocumentVenteLigne(2))
            If _IBODocumentAchatLigne IsNot Nothing AndAlso _IBODocumentAchatLigne(2) IsNot Nothing AndAlso _Taxe2 Is Nothing Then _Taxe2 = New Taxe(_IBODocumentAchatLigne(2))

            Return _Taxe2
        End Get
    End Property

    'DL_CodeTaxe3
    <TypeConverter(GetType(ExpandableObjectConverter))>
    <DisplayName("Code taxe 3")>
    Public ReadOnly Property DL_CodeTaxe3 As Taxe
        Get
            ' Same pattern as the first tax, using index 3. Stock lines leave all three tax fields
            ' Nothing.
            If _IBODocumentVenteLigne IsNot Nothing AndAlso _IBODocumentVenteLigne(3) IsNot Nothing AndAlso _Taxe3 Is Nothing Then _Taxe3 = New Taxe(_IBODocumentVenteLigne(3))
            If _IBODocumentAchatLigne IsNot Nothing AndAlso _IBODocumentAchatLigne(3) IsNot Nothing AndAlso _Taxe3 Is Nothing Then _Taxe3 = New Taxe(_IBODocumentAchatLigne(3))

            Return _Taxe3
        End Get
    End Property


#End Region

#End Region


End Class
End Namespace
