' Presents one article from the Objets100cLib business-object library as a read-only object whose
' properties carry French display names and can be expanded in a property grid. Callers get
' instances from the shared Read function, which keeps one instance per article reference in a
' static dictionary until ClearCache empties it. AR_Substitut is the one exception: it builds
' substitute articles directly. The private constructor works out the catalogue titles, looks up
' the main-depot stock record and fills lists of depots, lots, packagings, media, bills of
' materials, tariffs and range values. It can also load document lines, and it reads an RTF note
' file and attribute values from ModuleMain.WiseUpScribeDatabase. The other properties either read
' the live article on each call or build a wrapper on first read and keep it in a private field.
Imports System.ComponentModel
Imports System.IO
Imports FenvaRio.Sage.ObjetsMetiers.OMObjects
Imports FenvaRio.WiseUp.Scribe

Namespace Tables

	''' <summary>
	''' System.ComponentModel uses this converter attribute to decide how a property grid shows and
	''' expands the whole article object.
	''' </summary>
	<TypeConverter(GetType(SerializableExpandableObjectConverter))>
	Public Class F_Article

		''' <summary>
		''' Every caller in the process shares this dictionary, keyed by AR_Ref. Two Read calls for
		''' the same reference return the same instance, even if the article changed in the
		''' meantime. Only ClearCache forces a rebuild. Keys use the dictionary's default comparer,
		''' which is ordinal and case-sensitive, so references differing only in case get separate
		''' entries.
		''' </summary>
		Private Shared _Cache As New Dictionary(Of String, F_Article)
		''' <summary>
		''' Drops every cached article, so the next Read for any reference runs the constructor
		''' again and reloads all of its lists. Instances already handed out keep their old data and
		''' stay usable.
		''' </summary>
		Public Shared Sub ClearCache()
			_Cache.Clear()
		End Sub

		''' <summary>
		''' Returns the cached article for this reference, or builds and caches one. A later call
		''' with LoadAllData True loads the line lists of a cached instance that has none.
		''' </summary>
		Public Shared Function Read(IBOArticle As Objets100cLib.IBOArticle3, LoadAllData As Boolean) As F_Article

			' A null article returns Nothing and leaves the cache untouched, so callers of Read
			' must handle Nothing.
			If (IBOArticle Is Nothing) Then Return Nothing

			' Worked case: Read(x, False) builds x without document lines. A later Read(x, True)
			' finds Lignes Nothing and loads the lines into that same instance. A third Read(x,
			' True) finds them loaded and does nothing. Read(x, False) after a True call still
			' returns the instance that has lines.
			If Not _Cache.ContainsKey(IBOArticle.AR_Ref) Then
				' Création de l'objet et ajout dans cache
				_Cache.Add(IBOArticle.AR_Ref, New F_Article(IBOArticle, LoadAllData))
			ElseIf LoadAllData AndAlso _Cache(IBOArticle.AR_Ref).Lignes Is Nothing Then
				' Lignes returns only the sales list. ChargeLignes sets that list together with
				' the three other line lists, so testing this one is enough to know all four are
				' loaded.
				_Cache(IBOArticle.AR_Ref).ChargeLignes()
			End If
			Return _Cache(IBOArticle.AR_Ref)
		End Function

#Region "OM externes"

		''' <summary>
		''' The source of every value in this class, set once by the constructor. Most properties
		''' test it for Nothing and return an empty string, zero, False or Nothing in that case.
		''' </summary>
		Private _IBOArticle As Objets100cLib.IBOArticle3
		''' <summary>
		''' These wrapper fields stay Nothing until their property is first read. For family,
		''' substitute and ranges, a missing source object leaves the field Nothing, so the lookup
		''' runs again on the next read.
		''' </summary>
		Private _F_Famille As F_Famille = Nothing
		Private _F_ArticleSubstitution As F_Article = Nothing
		Private _P_Unite As P_Unite = Nothing
		Private _P_Gamme1 As P_Gamme = Nothing
		Private _P_Gamme2 As P_Gamme = Nothing
		Private _AR_Frais01 As FraisElem = Nothing
		Private _AR_Frais02 As FraisElem = Nothing
		Private _AR_Frais03 As FraisElem = Nothing
		Private _F_RessourceProd As F_RessourceProd = Nothing
		''' <summary>
		''' Created on first read of InformationsLibres and kept for the life of the instance.
		''' </summary>
		Private _InfoLibres As OMObjects.InfoLibres = Nothing
		''' <summary>
		''' The article's stock record in the application's main depot. The constructor fills it
		''' when such a record exists. EmplacementPrincipal and the stock properties look for it
		''' again as long as it is still Nothing.
		''' </summary>
		Private _ArticleDepot As Objets100cLib.IBOArticleDepot3 = Nothing

		''' <summary>
		''' All three accounting settings use the ParamComptaVente type. They differ only in the
		''' domain passed at construction: sales, stock or purchases.
		''' </summary>
		Private _ParamComptaVente As ParamComptaVente = Nothing
		Private _ParamComptaStock As ParamComptaVente = Nothing
		Private _ParamComptaAchat As ParamComptaVente = Nothing

		''' <summary>
		''' Private, so callers go through Read, or through AR_Substitut for substitutes. The steps
		''' run in this order: catalogue titles, main-depot record, collections, optional document
		''' lines, RTF note, attribute values. When the article is Nothing, every list field stays
		''' Nothing.
		''' </summary>
		Private Sub New(IBOArticle As Objets100cLib.IBOArticle3, LoadAllData As Boolean)

			Me._IBOArticle = IBOArticle

			If (Me._IBOArticle IsNot Nothing) Then

				If (Me._IBOArticle.Catalogue IsNot Nothing) Then
					Dim IBPCatalogue As Objets100cLib.IBPProduit2 = Me._IBOArticle.Catalogue
					' i counts the catalogue levels found. It is 1 when the article's own
					' catalogue has no parent and at most 4, because the three checks below climb
					' no more than three parents.
					Dim i As Integer = 1

					If (IBPCatalogue.CatalogueParent IsNot Nothing) Then
						IBPCatalogue = IBPCatalogue.CatalogueParent
						i = 2
					End If
					If (IBPCatalogue.CatalogueParent IsNot Nothing) Then
						IBPCatalogue = IBPCatalogue.CatalogueParent
						i = 3
					End If
					If (IBPCatalogue.CatalogueParent IsNot Nothing) Then
						IBPCatalogue = IBPCatalogue.CatalogueParent
						i = 4
					End If

					' The walk restarts from the article's own catalogue, and the titles are read
					' by climbing parents again. Catalogue1 ends up as the highest level reached
					' and the last filled slot is the article's own catalogue. Example: catalogue
					' C under B under root A gives i = 3, so Catalogue1 is A, Catalogue2 is B,
					' Catalogue3 is C and Catalogue4 is empty.
					IBPCatalogue = Me._IBOArticle.Catalogue
					' With four or more levels, Catalogue1 is the ancestor three steps up. In a
					' deeper chain that ancestor is not the root.
					If (i = 4) Then
						_Catalogue1 = IBPCatalogue.CatalogueParent.CatalogueParent.CatalogueParent.CP_Intitule
						_Catalogue2 = IBPCatalogue.CatalogueParent.CatalogueParent.CP_Intitule
						_Catalogue3 = IBPCatalogue.CatalogueParent.CP_Intitule
						_Catalogue4 = IBPCatalogue.CP_Intitule
					End If
					If (i = 3) Then
						_Catalogue1 = IBPCatalogue.CatalogueParent.CatalogueParent.CP_Intitule
						_Catalogue2 = IBPCatalogue.CatalogueParent.CP_Intitule
						_Catalogue3 = IBPCatalogue.CP_Intitule
						_Catalogue4 = ""
					End If
					If (i = 2) Then
						_Catalogue1 = IBPCatalogue.CatalogueParent.CP_Intitule
						_Catalogue2 = IBPCatalogue.CP_Intitule
						_Catalogue3 = ""
						_Catalogue4 = ""
					End If
					If (i = 1) Then
						_Catalogue1 = IBPCatalogue.CP_Intitule
						_Catalogue2 = ""
						_Catalogue3 = ""
						_Catalogue4 = ""
					End If
				Else
					' An article without a catalogue gets four empty titles.
					_Catalogue1 = ""
					_Catalogue2 = ""
					_Catalogue3 = ""
					_Catalogue4 = ""
				End If

				' At this point in construction _ArticleDepot is always Nothing. The test mirrors
				' the lookup that the stock properties repeat later.
				If (_ArticleDepot Is Nothing) Then
					Dim Stream100c As Objets100cLib.BSCIALApplication100c = _IBOArticle.Stream
					If (Stream100c IsNot Nothing) AndAlso Stream100c.DepotPrincipal IsNot Nothing Then
						' ReadDepot runs only after ExistDepot confirms the article has a record
						' in the main depot. Otherwise the field stays Nothing, and the stock
						' properties report zero and an empty location until a later lookup
						' succeeds.
						If (_IBOArticle.FactoryArticleDepot.ExistDepot(Stream100c.DepotPrincipal)) Then
							_ArticleDepot = _IBOArticle.FactoryArticleDepot.ReadDepot(Stream100c.DepotPrincipal)
						End If
					End If
				End If

				' One F_ArtStock is made for each depot record of the article, in the factory's
				' list order.
				Me._Depots = New List(Of F_ArtStock)
				For Each IBOArticleDepot As Objets100cLib.IBOArticleDepot3 In Me._IBOArticle.FactoryArticleDepot.List
					Me._Depots.Add(New F_ArtStock(IBOArticleDepot))
				Next

				' Lots flattens every depot's Lots into one list, ordered by depot and then by
				' each depot's own lot order. The same F_LotSerie objects are reachable through
				' Depots as well.
				Me._Lots = New List(Of F_LotSerie)
				For Each Depot As F_ArtStock In Me._Depots
					For Each Lot As F_LotSerie In Depot.Lots
						Me._Lots.Add(Lot)
					Next
				Next

				Me._Conditionnements = New List(Of F_Condition)
				' Packaging entries are listed only when the article has a packaging defined.
				' Otherwise the list stays empty rather than Nothing.
				If (Me._IBOArticle.Conditionnement IsNot Nothing) Then
					For Each IBOArticleCond As Objets100cLib.IBOArticleCond3 In Me._IBOArticle.FactoryArticleCond.List
						Me._Conditionnements.Add(New F_Condition(IBOArticleCond))
					Next
				End If

				Me._Medias = New List(Of F_ArticleMedia)
				For Each IBOArticleMedia As Objets100cLib.IBOArticleMedia3 In Me._IBOArticle.FactoryArticleMedia.List
					Me._Medias.Add(New F_ArticleMedia(IBOArticleMedia))
				Next

				Me._Nomenclatures = New List(Of F_Nomenclat)
				For Each IBOArticleNomenclature As Objets100cLib.IBOArticleNomenclature3 In Me._IBOArticle.FactoryArticleNomenclature.List
					Me._Nomenclatures.Add(New F_Nomenclat(IBOArticleNomenclature))
				Next

				Me._TarifCategories = New List(Of ArticleTarifCategorie)
				For Each IBOArticleTarifCategorie As Objets100cLib.IBOArticleTarifCategorie3 In Me._IBOArticle.FactoryArticleTarifCategorie.List
					Me._TarifCategories.Add(New ArticleTarifCategorie(IBOArticleTarifCategorie))
				Next

				Me._TarifClients = New List(Of ArticleTarifClient)
				For Each IBOArticleTarifClient As Objets100cLib.IBOArticleTarifClient3 In Me._IBOArticle.FactoryArticleTarifClient.List
					Me._TarifClients.Add(New ArticleTarifClient(IBOArticleTarifClient))
				Next

				Me._TarifFournisseurs = New List(Of ArticleTarifFournisseur)
				For Each IBOArticleTarifFournisseur As Objets100cLib.IBOArticleTarifFournisseur3 In Me._IBOArticle.FactoryArticleTarifFournisseur.List
					Me._TarifFournisseurs.Add(New ArticleTarifFournisseur(IBOArticleTarifFournisseur))
				Next

				' Only the first range axis, FactoryArticleGammeEnum1, is walked. Every enumerated
				' value adds all of its reference rows, so 3 values with 2 references each give 6
				' entries.
				Me._Gammes = New List(Of F_ArtEnumRef)
				For Each IBOArticleGammeEnum As Objets100cLib.IBOArticleGammeEnum3 In Me._IBOArticle.FactoryArticleGammeEnum1.List
					For Each IBOArticleGammeEnumRef As Objets100cLib.IBOArticleGammeEnumRef3 In IBOArticleGammeEnum.FactoryArticleGammeEnumRef.List
						Me._Gammes.Add(New F_ArtEnumRef(IBOArticleGammeEnumRef))
					Next
				Next

				' Document lines come from the widest queries. With LoadAllData False, the four
				' line lists stay Nothing until ChargeLignes runs, and Read uses that state as its
				' marker.
				If (LoadAllData) Then
					ChargeLignes()
				End If

				' Note_RTF
				Try
					' The note file is named after the reference plus ".rtf", inside
					' ModuleMain.MultiMediaFolder. Any exception while building the path, checking
					' that the file exists or reading it is swallowed, and _Note_RTF keeps its
					' initial empty string.
					Dim RTFFileName As String = Path.Combine(ModuleMain.MultiMediaFolder, Me._IBOArticle.AR_Ref & ".rtf")
					If FenvaRio.Sage.ObjetsMetiers.Helpers.File.Exists(RTFFileName) Then
						Try
							' The file's whole content is stored as raw RTF text, with no
							' conversion.
							_Note_RTF = System.IO.File.ReadAllText(RTFFileName)
						Catch ex As Exception
							' Nothing
						End Try
					End If
				Catch ex As Exception
					' Nothing
				End Try

				' WiseUpScribe
				If ModuleMain.WiseUpScribeDatabase IsNot Nothing Then
					' When the attribute database is configured, the list starts empty and is
					' replaced by the entity's list if one exists for this reference. When it is
					' not configured, the field stays Nothing. Callers therefore see two distinct
					' states: Nothing and an empty list.
					_WiseUpScribeAttributes = New List(Of AttributeValue)()
					Dim WiseUpScribeArticleEntity As Entity = ModuleMain.WiseUpScribeDatabase.Entities.GetEntity(FenvaRio.WiseUp.Scribe.WiseUpScribeDatabase.AttributeScope.Article, IBOArticle.AR_Ref)
					If WiseUpScribeArticleEntity IsNot Nothing Then
						_WiseUpScribeAttributes = WiseUpScribeArticleEntity.AttributeValues
					End If
				End If

			End If
		End Sub

		''' <summary>
		''' Each call builds all four line lists from scratch and replaces any earlier ones. The
		''' lists exist even when the article is Nothing, so Lignes is never Nothing afterwards.
		''' Every query passes this article, a date span wide enough to take any document, and a
		''' first and last document type. The loop variable's type sets how each line is read:
		''' sales, purchase, internal or stock.
		''' </summary>
		Public Sub ChargeLignes()

			Me._DocLignesVentes = New List(Of F_DocLigne)
			Me._DocLignesAchats = New List(Of F_DocLigne)
			Me._DocLignesInternes = New List(Of F_DocLigne)
			Me._DocLignesStocks = New List(Of F_DocLigne)
			' Without an article, the four lists stay empty.
			If (Me._IBOArticle IsNot Nothing) Then

				' All four queries go through the application object that owns the article.
				Dim Stream100c As Objets100cLib.BSCIALApplication100c = Me._IBOArticle.Stream

				For Each IBPDocLigne As Objets100cLib.IBODocumentVenteLigne3 In Stream100c.FactoryDocumentLigne.QueryArticle(Me._IBOArticle, New DateTime(1900, 1, 1), New DateTime(2999, 1, 1), Objets100cLib.DocumentType.DocumentTypeVenteDevis, Objets100cLib.DocumentType.DocumentTypeVenteFactureCpta)

					' The same True flag is passed for every kind of line; F_DocLigne gives it its
					' meaning.
					Me._DocLignesVentes.Add(New F_DocLigne(IBPDocLigne, True))

				Next

				For Each IBPDocLigne As Objets100cLib.IBODocumentAchatLigne3 In Stream100c.FactoryDocumentLigne.QueryArticle(Me._IBOArticle, New DateTime(1900, 1, 1), New DateTime(2999, 1, 1), Objets100cLib.DocumentType.DocumentTypeAchatCommande, Objets100cLib.DocumentType.DocumentTypeAchatFactureCpta)

					Me._DocLignesAchats.Add(New F_DocLigne(IBPDocLigne, True))

				Next

				For Each IBPDocLigne As Objets100cLib.IBODocumentInterneLigne3 In Stream100c.FactoryDocumentLigne.QueryArticle(Me._IBOArticle, New DateTime(1900, 1, 1), New DateTime(2999, 1, 1), Objets100cLib.DocumentType.DocumentTypeInterne1, Objets100cLib.DocumentType.DocumentTypeInterne6)

					Me._DocLignesInternes.Add(New F_DocLigne(IBPDocLigne, True))

				Next

				For Each IBPDocLigne As Objets100cLib.IBODocumentStockLigne3 In Stream100c.FactoryDocumentLigne.QueryArticle(Me._IBOArticle, New DateTime(1900, 1, 1), New DateTime(2999, 1, 1), Objets100cLib.DocumentType.DocumentTypeStockMouvIn, Objets100cLib.DocumentType.DocumentTypeStockFabrication)

					Me._DocLignesStocks.Add(New F_DocLigne(IBPDocLigne, True))

				Next

			End If
		End Sub

		''' <summary>
		''' Holds sales lines only, despite its generic name. It stays Nothing until ChargeLignes
		''' has run, which is the condition Read tests.
		''' </summary>
		<TypeConverter(GetType(ExpandableObjectConverter))>
		<DisplayName("Lignes de ventes")>
		Public ReadOnly Property Lignes() As List(Of F_DocLigne)
			Get
				Return Me._DocLignesVentes
			End Get

		End Property

		<TypeConverter(GetType(ExpandableObjectConverter))>
		<DisplayName("Lignes des achats")>
		Public ReadOnly Property LignesAchats() As List(Of F_DocLigne)
			Get
				Return Me._DocLignesAchats

			End Get

		End Property

		<TypeConverter(GetType(ExpandableObjectConverter))>
		<DisplayName("Lignes documents internes")>
		Public ReadOnly Property LignesInternes() As List(Of F_DocLigne)
			Get
				Return Me._DocLignesInternes

			End Get

		End Property

		<TypeConverter(GetType(ExpandableObjectConverter))>
		<DisplayName("Lignes de stocks")>
		Public ReadOnly Property LignesStocks() As List(Of F_DocLigne)
			Get
				Return Me._DocLignesStocks

			End Get

		End Property

		''' <summary>
		''' These four lists stay Nothing until ChargeLignes runs, whether called from the
		''' constructor, from Read or directly.
		''' </summary>
		Private _DocLignesVentes As List(Of F_DocLigne)
		Private _DocLignesAchats As List(Of F_DocLigne)
		Private _DocLignesInternes As List(Of F_DocLigne)
		Private _DocLignesStocks As List(Of F_DocLigne)

		''' <summary>
		''' The constructor fills these lists once. They are Nothing only when the article was
		''' Nothing.
		''' </summary>
		Private _Gammes As List(Of F_ArtEnumRef)
		Private _Depots As List(Of F_ArtStock)
		Private _Conditionnements As List(Of F_Condition)
		Private _ConditionnementPrincipal As F_Condition = Nothing
		Private _Medias As List(Of F_ArticleMedia)
		Private _Nomenclatures As List(Of F_Nomenclat)
		Private _TarifCategories As List(Of ArticleTarifCategorie)
		''' <summary>
		''' TarifCategorieTarifaire builds this on its first read, unlike _TarifCategories, which
		''' the constructor fills.
		''' </summary>
		Private _ArticleCategoriesTarifaires As ArticleCategoriesTarifaires
		Private _TarifClients As List(Of ArticleTarifClient)
		Private _TarifFournisseurs As List(Of ArticleTarifFournisseur)
		Private _FournisseurPrincipal As ArticleTarifFournisseur = Nothing
		Private _Lots As List(Of F_LotSerie)

		<TypeConverter(GetType(ExpandableObjectConverter))>
		<DisplayName("Gammes")>
		Public ReadOnly Property Gammes As List(Of F_ArtEnumRef)
			Get
				Return _Gammes
			End Get
		End Property

		<TypeConverter(GetType(ExpandableObjectConverter))>
		<DisplayName("Dépôts")>
		Public ReadOnly Property Depots As List(Of F_ArtStock)
			Get
				Return _Depots
			End Get
		End Property

		<TypeConverter(GetType(ExpandableObjectConverter))>
		<DisplayName("Conditionnements")>
		Public ReadOnly Property Conditionnements As List(Of F_Condition)
			Get
				Return _Conditionnements
			End Get
		End Property

		<TypeConverter(GetType(ExpandableObjectConverter))>
		<DisplayName("Médias")>
		Public ReadOnly Property Medias As List(Of F_ArticleMedia)
			Get
				Return _Medias
			End Get
		End Property

		<TypeConverter(GetType(ExpandableObjectConverter))>
		<DisplayName("Nomenclatures")>
		Public ReadOnly Property Nomenclatures As List(Of F_Nomenclat)
			Get
				Return _Nomenclatures
			End Get
		End Property

		<TypeConverter(GetType(ExpandableObjectConverter))>
		<DisplayName("Tarifs catégories")>
		Public ReadOnly Property TarifCategories As List(Of ArticleTarifCategorie)
			Get
				Return _TarifCategories
			End Get
		End Property

		<TypeConverter(GetType(ExpandableObjectConverter))>
		<DisplayName("Tarifs catégorie tarifaire")>
		Public ReadOnly Property TarifCategorieTarifaire() As ArticleCategoriesTarifaires
			Get
				' Built from the article on first read and reused afterwards. Without an article
				' it returns Nothing.
				If _IBOArticle IsNot Nothing Then
					If (_ArticleCategoriesTarifaires Is Nothing) Then
						_ArticleCategoriesTarifaires = New ArticleCategoriesTarifaires(_IBOArticle)
					End If
					Return _ArticleCategoriesTarifaires
				End If
				Return Nothing
			End Get
		End Property

		<TypeConverter(GetType(ExpandableObjectConverter))>
		<DisplayName("Tarifs clients")>
		Public ReadOnly Property TarifClients As List(Of ArticleTarifClient)
			Get
				Return _TarifClients
			End Get
		End Property

		<TypeConverter(GetType(ExpandableObjectConverter))>
		<DisplayName("Tarifs fournisseurs")>
		Public ReadOnly Property TarifFournisseurs As List(Of ArticleTarifFournisseur)
			Get
				Return _TarifFournisseurs
			End Get
		End Property

		<TypeConverter(GetType(ExpandableObjectConverter))>
		<DisplayName("Numéros de série/lot")>
		Public ReadOnly Property Lots As List(Of F_LotSerie)
			Get
				Return _Lots
			End Get
		End Property

		<TypeConverter(GetType(ExpandableObjectConverter))>
		<DisplayName("Informations libres")>
		Public ReadOnly Property InformationsLibres As InfoLibres
			Get
				If (Me._IBOArticle IsNot Nothing) Then
					If (Me._InfoLibres Is Nothing) Then
						' Wraps the article's free-information collection once; later reads return
						' the same wrapper.
						Me._InfoLibres = New InfoLibres(Me._IBOArticle.InfoLibre)
					End If
					Return Me._InfoLibres
				End If
				Return Nothing
			End Get
		End Property

		''' <summary>
		''' NOP-NOP marks a glossary text that has not been built yet. Each getter replaces it on
		''' first read, even when the result is empty, so each property queries the glossary factory
		''' at most once.
		''' </summary>
		Private _Glossaire As String = "NOP-NOP"
		Private _Glossaire_Langue1 As String = "NOP-NOP"
		Private _Glossaire_Langue2 As String = "NOP-NOP"

		<DisplayName("Glossaire")>
		Public ReadOnly Property Glossaire As String
			Get
				If (Me._IBOArticle IsNot Nothing) Then
					' The join adds CRLF only once the text so far is non-empty. Trace for entries
					' "", "A", "", "B": the first adds nothing, the second gives "A", the third
					' gives "A" plus CRLF, and the fourth appends another CRLF and then "B".
					' Leading empty entries vanish, while later ones leave blank lines.
					If (_Glossaire = "NOP-NOP") Then
						_Glossaire = ""
						' Each of the three glossary properties walks the list on its own, so
						' reading all three queries the glossaries three times.
						For Each IBPGlossaire As Objets100cLib.IBOGlossaire2 In Me._IBOArticle.FactoryArticleGlossaire.List()
							If _Glossaire <> "" Then
								_Glossaire += vbCrLf
							End If
							_Glossaire += IBPGlossaire.GL_Text
						Next
					End If
					Return _Glossaire
				End If
				Return ""
			End Get
		End Property

		<DisplayName("Glossaire Langue 1")>
		Public ReadOnly Property Glossaire_Langue1 As String
			Get
				If (Me._IBOArticle IsNot Nothing) Then
					' Built the same way as Glossaire, but from each glossary's first-language
					' text.
					If (_Glossaire_Langue1 = "NOP-NOP") Then
						_Glossaire_Langue1 = ""
						For Each IBPGlossaire As Objets100cLib.IBOGlossaire2 In Me._IBOArticle.FactoryArticleGlossaire.List()
							If _Glossaire_Langue1 <> "" Then
								_Glossaire_Langue1 += vbCrLf
							End If
							_Glossaire_Langue1 += IBPGlossaire.GL_Langue1
						Next
					End If
					Return _Glossaire_Langue1
				End If
				Return ""
			End Get
		End Property

		<DisplayName("Glossaire Langue 2")>
		Public ReadOnly Property Glossaire_Langue2 As String
			Get
				If (Me._IBOArticle IsNot Nothing) Then

					' Built the same way as Glossaire, but from each glossary's second-language
					' text.
					If (_Glossaire_Langue2 = "NOP-NOP") Then
						_Glossaire_Langue2 = ""
						For Each IBPGlossaire As Objets100cLib.IBOGlossaire2 In Me._IBOArticle.FactoryArticleGlossaire.List()
							If _Glossaire_Langue2 <> "" Then
								_Glossaire_Langue2 += vbCrLf
							End If
							_Glossaire_Langue2 += IBPGlossaire.GL_Langue2
						Next
					End If
					Return _Glossaire_Langue2
				End If
				Return ""
			End Get
		End Property

#End Region

#Region "Code"

		<DisplayName("Référence")>
		Public ReadOnly Property AR_Ref As String
			Get
				' Read from the live article on every call, with no caching.
				If (Me._IBOArticle IsNot Nothing) Then
					Return _IBOArticle.AR_Ref
				End If
				Return ""
			End Get
		End Property

		<DisplayName("Désignation")>
		Public ReadOnly Property AR_Design As String
			Get
				If (Me._IBOArticle IsNot Nothing) Then
					Return _IBOArticle.AR_Design
				End If
				Return ""
			End Get
		End Property

		<TypeConverter(GetType(ExpandableObjectConverter))>
		<DisplayName("Famille")>
		Public ReadOnly Property FA_CodeFamille As F_Famille
			Get
				If (Me._IBOArticle IsNot Nothing) Then
					If (Me._IBOArticle.Famille IsNot Nothing) Then
						If (_F_Famille Is Nothing) Then
							' Resolved once through F_Famille.Read. An article without a family
							' keeps the field Nothing, and the property returns Nothing.
							_F_Famille = F_Famille.Read(_IBOArticle.Famille)
						End If
					End If
					Return Me._F_Famille
				End If
				Return Nothing
			End Get

		End Property

		<TypeConverter(GetType(ExpandableObjectConverter))>
		<DisplayName("Article subsitution")>
		Public ReadOnly Property AR_Substitut As F_Article
			Get
				If (Me._IBOArticle IsNot Nothing) Then
					If (Me._IBOArticle.ArticleSubstitution IsNot Nothing) Then
						If (_F_ArticleSubstitution Is Nothing) Then
							' Built with the constructor directly, so the substitute is neither
							' stored in nor taken from the shared cache, and it never loads
							' document lines. Its depots, tariffs and other lists are loaded at
							' once. Its own substitute is built only when its AR_Substitut is
							' read.
							_F_ArticleSubstitution = New F_Article(_IBOArticle.ArticleSubstitution, LoadAllData:=False)
						End If
					End If
					Return Me._F_ArticleSubstitution
				End If
				Return Nothing
			End Get
		End Property

		<DisplayName("Raccourci")>
		Public ReadOnly Property AR_Raccourci As String
			Get
				If (Me._IBOArticle IsNot Nothing) Then
					Return _IBOArticle.AR_Raccourci
				End If
				Return ""
			End Get
		End Property

#End Region

#Region "Section étude"

		<DisplayName("Garantie")>
		Public ReadOnly Property AR_Garantie As Double
			Get
				If (Me._IBOArticle IsNot Nothing) Then
					Return _IBOArticle.AR_Garantie
				End If
				Return 0
			End Get
		End Property

		<DisplayName("Unité de poids")>
		Public ReadOnly Property AR_UnitePoids As String
			Get
				If (Me._IBOArticle IsNot Nothing) Then

					' Weight units map to French labels. Any other value, and a missing article,
					' give an empty string.
					Select Case _IBOArticle.AR_UnitePoids
						Case Objets100cLib.UnitePoidsType.UnitePoidsTypeTonne : Return "Tonne"
						Case Objets100cLib.UnitePoidsType.UnitePoidsTypeQuintal : Return "Quintal"
						Case Objets100cLib.UnitePoidsType.UnitePoidsTypeKilogramme : Return "Kilogramme"
						Case Objets100cLib.UnitePoidsType.UnitePoidsTypeGramme : Return "Gramme"
						Case Objets100cLib.UnitePoidsType.UnitePoidsTypeMilligramme : Return "Milligramme"
						Case Else

							Return ""

					End Select

				End If
				Return ""
			End Get

		End Property

		<DisplayName("Poids net")>
		Public ReadOnly Property AR_PoidsNet As Double
			Get
				If (Me._IBOArticle IsNot Nothing) Then
					Return _IBOArticle.AR_PoidsNet
				End If
				Return 0
			End Get
		End Property

		<DisplayName("Poids brut")>
		Public ReadOnly Property AR_PoidsBrut As Double
			Get
				If (Me._IBOArticle IsNot Nothing) Then
					Return _IBOArticle.AR_PoidsBrut
				End If
				Return 0
			End Get
		End Property

		<TypeConverter(GetType(ExpandableObjectConverter))>
		<DisplayName("Unité de vente")>
		Public ReadOnly Property AR_UniteVen As P_Unite
			Get
				If (Me._IBOArticle IsNot Nothing) Then
					If (Me._P_Unite Is Nothing) Then
						' Created on first read from whatever Unite returns, then kept.
						Me._P_Unite = New P_Unite(Me._IBOArticle.Unite)
					End If
					Return Me._P_Unite
				End If
				Return Nothing
			End Get
		End Property

		<DisplayName("Prix d'achat")>
		Public ReadOnly Property AR_PrixAchat As Double
			Get
				If (Me._IBOArticle IsNot Nothing) Then
					Return _IBOArticle.AR_PrixAchat
				End If
				Return 0
			End Get
		End Property

		<DisplayName("Coefficient")>
		Public ReadOnly Property AR_Coef As Double
			Get
				If (Me._IBOArticle IsNot Nothing) Then
					Return _IBOArticle.AR_Coef
				End If
				Return 0
			End Get
		End Property

		<DisplayName("Prix de vente")>
		Public ReadOnly Property AR_PrixVen As Double
			Get
				If (Me._IBOArticle IsNot Nothing) Then
					Return _IBOArticle.AR_PrixVen
				End If
				Return 0
			End Get
		End Property

		<DisplayName("Prix TTC")>
		Public ReadOnly Property AR_PrixTTC As Boolean
			Get
				If (Me._IBOArticle IsNot Nothing) Then
					Return _IBOArticle.AR_PrixTTC
				End If
				Return False
			End Get
		End Property

		<TypeConverter(GetType(ExpandableObjectConverter))>
		<DisplayName("Gamme 1")>
		Public ReadOnly Property AR_Gamme1 As P_Gamme
			Get
				If (Me._IBOArticle IsNot Nothing) Then
					' Gamme1 is checked before P_Gamme.Read is called. Without a first range the
					' field stays Nothing, and the check runs again on the next read.
					If (Me._IBOArticle.Gamme1 IsNot Nothing) AndAlso (Me._P_Gamme1 Is Nothing) Then
						Me._P_Gamme1 = P_Gamme.Read(Me._IBOArticle.Gamme1)
					End If
					Return Me._P_Gamme1
				End If
				Return Nothing
			End Get
		End Property

		<TypeConverter(GetType(ExpandableObjectConverter))>
		<DisplayName("Gamme 2")>
		Public ReadOnly Property AR_Gamme2 As P_Gamme
			Get
				If (Me._IBOArticle IsNot Nothing) Then
					' Same logic as AR_Gamme1, applied to the second range.
					If (Me._IBOArticle.Gamme2 IsNot Nothing) AndAlso (Me._P_Gamme2 Is Nothing) Then
						Me._P_Gamme2 = P_Gamme.Read(Me._IBOArticle.Gamme2)
					End If
					Return Me._P_Gamme2
				End If
				Return Nothing
			End Get
		End Property

		<DisplayName("Suivi de stock")>
		Public ReadOnly Property AR_SuiviStock As String
			Get
				If (Me._IBOArticle IsNot Nothing) Then
					' Maps tracking modes to French labels, and any other value to an empty
					' string. EmplacementPrincipal and the stock properties treat every mode other
					' than Aucun as stock-tracked.
					Select Case _IBOArticle.AR_SuiviStock
						Case Objets100cLib.SuiviStockType.SuiviStockTypeAucun : Return "Aucun"
						Case Objets100cLib.SuiviStockType.SuiviStockTypeSerie : Return "Sérialisé"
						Case Objets100cLib.SuiviStockType.SuiviStockTypeCmup : Return "CMUP"
						Case Objets100cLib.SuiviStockType.SuiviStockTypeFifo : Return "FIFO"
						Case Objets100cLib.SuiviStockType.SuiviStockTypeLifo : Return "LIFO"
						Case Objets100cLib.SuiviStockType.SuiviStockTypeLot : Return "Par lot"
						Case Else
							Return ""
					End Select
				End If
				Return ""
			End Get
		End Property

		<DisplayName("Nomenclature")>
		Public ReadOnly Property AR_Nomencl As String
			Get
				If (_IBOArticle IsNot Nothing) Then
					' Maps bill-of-materials kinds to French labels; values outside the list give
					' an empty string.
					Select Case _IBOArticle.AR_Nomencl
						Case Objets100cLib.NomenclatureType.NomenclatureTypeAucun : Return "Aucun"
						Case Objets100cLib.NomenclatureType.NomenclatureTypeFabrication : Return "Fabrication"
						Case Objets100cLib.NomenclatureType.NomenclatureTypeCompose : Return "Commerciale/Composé"
						Case Objets100cLib.NomenclatureType.NomenclatureTypeComposant : Return "Commerciale/Composant"
						Case Objets100cLib.NomenclatureType.NomenclatureTypeLies : Return "Articles lié"
						Case Else
							Return ""
					End Select
				End If
				Return ""
			End Get
		End Property

		<DisplayName("Statistique 01")>
		Public ReadOnly Property AR_Stat01 As String
			Get
				If (Me._IBOArticle IsNot Nothing) Then
					' Reads the article's default indexed property at position 1; positions 1 to 5
					' back the five statistic properties. Unlike most string properties here,
					' these return Nothing rather than an empty string when there is no article.
					Return _IBOArticle(1)
				End If
				Return Nothing
			End Get
		End Property

		<DisplayName("Statistique 02")>
		Public ReadOnly Property AR_Stat02 As String
			Get
				If (Me._IBOArticle IsNot Nothing) Then
					Return _IBOArticle(2)
				End If
				Return Nothing
			End Get
		End Property

		<DisplayName("Statistique 03")>
		Public ReadOnly Property AR_Stat03 As String
			Get
				If (Me._IBOArticle IsNot Nothing) Then
					Return _IBOArticle(3)
				End If
				Return Nothing
			End Get
		End Property

		<DisplayName("Statistique 04")>
		Public ReadOnly Property AR_Stat04 As String
			Get
				If (Me._IBOArticle IsNot Nothing) Then
					Return _IBOArticle(4)
				End If
				Return Nothing
			End Get
		End Property

		<DisplayName("Statistique 05")>
		Public ReadOnly Property AR_Stat05 As String
			Get
				If (Me._IBOArticle IsNot Nothing) Then
					Return _IBOArticle(5)
				End If
				Return Nothing
			End Get
		End Property

		<DisplayName("Ne pas soumettre à l'escompte")>
		Public ReadOnly Property AR_Escompte As Boolean
			Get
				If (Me._IBOArticle IsNot Nothing) Then
					Return _IBOArticle.AR_Escompte
				End If
				Return False
			End Get
		End Property

		<DisplayName("Délai de livraison (jours)")>
		Public ReadOnly Property AR_Delai As Short
			Get
				If (Me._IBOArticle IsNot Nothing) Then
					Return _IBOArticle.AR_Delai
				End If
				Return 0
			End Get
		End Property

		<DisplayName("Exclure des statistique")>
		Public ReadOnly Property AR_HorsStat As Boolean
			Get
				If (Me._IBOArticle IsNot Nothing) Then
					Return _IBOArticle.AR_HorsStat
				End If
				Return False
			End Get
		End Property

		<DisplayName("Vente au débit")>
		Public ReadOnly Property AR_VteDebit As Boolean
			Get
				If (Me._IBOArticle IsNot Nothing) Then
					Return _IBOArticle.AR_VteDebit
				End If
				Return False
			End Get
		End Property

		<DisplayName("Ne pas imprimer")>
		Public ReadOnly Property AR_NotImp As Boolean
			Get
				If (Me._IBOArticle IsNot Nothing) Then
					Return _IBOArticle.AR_NotImp
				End If
				Return False
			End Get
		End Property

		<DisplayName("Mise en sommeil")>
		Public ReadOnly Property AR_Sommeil As Boolean
			Get
				If (Me._IBOArticle IsNot Nothing) Then
					Return _IBOArticle.AR_Sommeil
				End If
				Return False
			End Get
		End Property

		<DisplayName("Langue 1")>
		Public ReadOnly Property AR_Langue1 As String
			Get
				If (Me._IBOArticle IsNot Nothing) Then
					Return Me._IBOArticle.AR_Langue1
				End If
				Return ""
			End Get
		End Property

		<DisplayName("Langue 2")>
		Public ReadOnly Property AR_Langue2 As String
			Get
				If (Me._IBOArticle IsNot Nothing) Then
					Return Me._IBOArticle.AR_Langue2
				End If
				Return ""
			End Get
		End Property

		<DisplayName("Code EDI")>
		Public ReadOnly Property AR_EdiCode As String
			Get
				If (Me._IBOArticle IsNot Nothing) Then
					Return Me._IBOArticle.AR_EdiCode
				End If
				Return ""
			End Get

		End Property

		<DisplayName("Code Barre")>
		Public ReadOnly Property AR_CodeBarre As String
			Get
				If (Me._IBOArticle IsNot Nothing) Then
					Return Me._IBOArticle.AR_CodeBarre
				End If
				Return ""
			End Get

		End Property

		<DisplayName("Code fiscal")>
		Public ReadOnly Property AR_CodeFiscal As String
			Get
				If (Me._IBOArticle IsNot Nothing) Then
					Return Me._IBOArticle.AR_CodeFiscal
				End If
				Return ""
			End Get

		End Property

		<DisplayName("Pays d'origine")>
		Public ReadOnly Property AR_Pays As String
			Get
				If (Me._IBOArticle IsNot Nothing) Then
					Return Me._IBOArticle.AR_Pays
				End If
				Return ""
			End Get

		End Property

		<TypeConverter(GetType(ExpandableObjectConverter))>
		<DisplayName("Frais fixe 1")>
		Public ReadOnly Property AR_Frais01 As OMObjects.FraisElem
			Get
				If (Me._IBOArticle IsNot Nothing) Then
					If (Me._AR_Frais01 Is Nothing) Then
						' AR_Frais is indexed from 1 to 3, matching the three fixed-cost
						' properties. Each wrapper is built once.
						Me._AR_Frais01 = New OMObjects.FraisElem(Me._IBOArticle.AR_Frais(1))
					End If
					Return Me._AR_Frais01
				End If
				Return Nothing
			End Get
		End Property

		<TypeConverter(GetType(ExpandableObjectConverter))>
		<DisplayName("Frais fixe 2")>
		Public ReadOnly Property AR_Frais02 As OMObjects.FraisElem
			Get
				If (Me._IBOArticle IsNot Nothing) Then
					If (Me._AR_Frais02 Is Nothing) Then
						Me._AR_Frais02 = New OMObjects.FraisElem(Me._IBOArticle.AR_Frais(2))
					End If
					Return Me._AR_Frais02
				End If
				Return Nothing
			End Get

		End Property

		<TypeConverter(GetType(ExpandableObjectConverter))>
		<DisplayName("Frais fixe 3")>
		Public ReadOnly Property AR_Frais03 As OMObjects.FraisElem
			Get
				If (Me._IBOArticle IsNot Nothing) Then
					If (Me._AR_Frais03 Is Nothing) Then
						Me._AR_Frais03 = New OMObjects.FraisElem(Me._IBOArticle.AR_Frais(3))
					End If
					Return Me._AR_Frais03
				End If
				Return Nothing
			End Get

		End Property

		<DisplayName("Conditionnement")>
		Public ReadOnly Property AR_Condition As String
			Get
				If (Me._IBOArticle IsNot Nothing) Then
					If (Me._IBOArticle.Conditionnement IsNot Nothing) Then
						' Returns the packaging's label, or an empty string when none is set. No
						' wrapper is kept.
						Return Me._IBOArticle.Conditionnement.Intitule
					End If
					Return ""
				End If
				Return ""
			End Get

		End Property

		<DisplayName("Dernier prix d'achat")>
		Public ReadOnly Property AR_PUNet As Double
			Get
				If (Me._IBOArticle IsNot Nothing) Then
					Return Me._IBOArticle.AR_PUNet
				End If
				Return 0
			End Get
		End Property

		<DisplayName("Gérer en contremarque")>
		Public ReadOnly Property AR_Contremarque As Boolean
			Get
				If (Me._IBOArticle IsNot Nothing) Then
					Return Me._IBOArticle.AR_Contremarque
				End If
				Return False
			End Get
		End Property

		<DisplayName("Facturer / poids net")>
		Public ReadOnly Property AR_FactPoids As Boolean
			Get
				If (Me._IBOArticle IsNot Nothing) Then
					Return Me._IBOArticle.AR_FactPoids
				End If
				Return False
			End Get
		End Property

		<DisplayName("Facturer au forfait")>
		Public ReadOnly Property AR_FactForfait As Boolean
			Get
				If (Me._IBOArticle IsNot Nothing) Then
					Return Me._IBOArticle.AR_FactForfait
				End If
				Return False
			End Get
		End Property

		<DisplayName("Date de création")>
		Public ReadOnly Property AR_DateCreation As Date
			Get
				' A creation date in year 1900 or earlier counts as unset and fails the Year >
				' 1900 test. Returning Nothing from a Date property gives the type's default
				' value, Date.MinValue, not a null.
				If (Me._IBOArticle IsNot Nothing) AndAlso (Me._IBOArticle.DateCreation.Year > 1900) Then
					Return Me._IBOArticle.DateCreation
				End If
				Return Nothing
			End Get
		End Property

		<DisplayName("Saisie variable des nomenclatures")>
		Public ReadOnly Property AR_SaisieVar As Boolean
			Get
				' Returns False for every article without reading it.
				Return False
			End Get
		End Property

		<DisplayName("Publier sur le site marchand")>
		Public ReadOnly Property AR_Publie As Boolean
			Get
				If (Me._IBOArticle IsNot Nothing) Then
					Return Me._IBOArticle.AR_Publie
				End If
				Return False
			End Get
		End Property

		<DisplayName("Date de modification")>
		Public ReadOnly Property AR_DateModif As Date
			Get
				' Applies the same year test as AR_DateCreation to the modification date.
				If (Me._IBOArticle IsNot Nothing) AndAlso (Me._IBOArticle.AR_DateModif.Year > 1900) Then
					Return Me._IBOArticle.AR_DateModif
				End If
				Return Nothing
			End Get
		End Property

		<DisplayName("Photo")>
		Public ReadOnly Property AR_Photo As String
			Get
				If (Me._IBOArticle IsNot Nothing) Then
					Return Me._IBOArticle.AR_Photo
				End If
				Return ""
			End Get
		End Property

		<DisplayName("Coût standard")>
		Public ReadOnly Property AR_CoutStd As Double
			Get
				If (Me._IBOArticle IsNot Nothing) Then
					Return Me._IBOArticle.AR_CoutStd
				End If
				Return 0
			End Get
		End Property

		<DisplayName("Quantité composition")>
		Public ReadOnly Property AR_QteComp As Double
			Get
				If (Me._IBOArticle IsNot Nothing) Then
					Return Me._IBOArticle.AR_QteComp
				End If
				Return 0
			End Get
		End Property

		<DisplayName("Quantité économique")>
		Public ReadOnly Property AR_QteOperatoire As Double
			Get
				If (Me._IBOArticle IsNot Nothing) Then
					Return Me._IBOArticle.AR_QteOperatoire
				End If
				Return 0
			End Get
		End Property

		<DisplayName("Nomenclature en réappro/prévision")>
		Public ReadOnly Property AR_Prevision As Boolean
			Get
				If (Me._IBOArticle IsNot Nothing) Then
					Return Me._IBOArticle.AR_Prevision
				End If
				Return False
			End Get
		End Property

		''' <summary>
		''' Set only by the constructor from the catalogue chain; empty strings mark unused levels.
		''' </summary>
		Private _Catalogue1 As String = ""
		Private _Catalogue2 As String = ""
		Private _Catalogue3 As String = ""
		Private _Catalogue4 As String = ""
		''' <summary>
		''' Nothing when ModuleMain.WiseUpScribeDatabase was Nothing at construction; otherwise a
		''' list, which may be empty.
		''' </summary>
		Private _WiseUpScribeAttributes As List(Of AttributeValue) = Nothing
		''' <summary>
		''' Raw RTF text read at construction. It stays empty when the file is missing or cannot be
		''' read.
		''' </summary>
		Private _Note_RTF As String = ""

		<DisplayName("Catalogue 1")>
		Public ReadOnly Property Catalogue1 As String
			Get
				Return _Catalogue1
			End Get
		End Property

		<DisplayName("Catalogue 2")>
		Public ReadOnly Property Catalogue2 As String
			Get
				Return _Catalogue2
			End Get
		End Property

		<DisplayName("Catalogue 3")>
		Public ReadOnly Property Catalogue3 As String
			Get
				Return _Catalogue3
			End Get
		End Property

		<DisplayName("Catalogue 4")>
		Public ReadOnly Property Catalogue4 As String
			Get
				Return _Catalogue4
			End Get
		End Property

		<DisplayName("Type d'article")>
		Public ReadOnly Property AR_Type As String
			Get
				If (_IBOArticle IsNot Nothing) Then
					' Maps article kinds to French labels; any other kind gives an empty string.
					Select Case _IBOArticle.AR_Type
						Case Objets100cLib.ArticleType.ArticleTypeStandard : Return "Standard"
						Case Objets100cLib.ArticleType.ArticleTypeGamme : Return "Gamme"
						Case Objets100cLib.ArticleType.ArticleTypeRessourceMultiple : Return "Ressource multiple"
						Case Objets100cLib.ArticleType.ArticleTypeRessourceUnitaire : Return "Ressource unitaire"
						Case Else
							Return ""
					End Select
				End If
				Return ""
			End Get
		End Property

		<TypeConverter(GetType(ExpandableObjectConverter))>
		<DisplayName("Ressource")>
		Public ReadOnly Property RP_CodeDefaut As F_RessourceProd
			Get
				' The resource wrapper is created only when the article has a default resource,
				' and is kept after that.
				If (_IBOArticle IsNot Nothing) AndAlso (_IBOArticle.RessourceDefault IsNot Nothing) Then
					If (_F_RessourceProd Is Nothing) Then
						_F_RessourceProd = New F_RessourceProd(_IBOArticle.RessourceDefault)
					End If
					Return _F_RessourceProd
				End If
				Return Nothing
			End Get
		End Property

		''' <summary>
		''' Gives the location from the main-depot record. Articles with tracking Aucun return an
		''' empty string even when a depot record exists.
		''' </summary>
		<DisplayName("Emplacement principal")>
		Public ReadOnly Property EmplacementPrincipal As String
			Get
				Dim Result As String = ""
				If _IBOArticle IsNot Nothing Then
					If _IBOArticle.AR_SuiviStock <> Objets100cLib.SuiviStockType.SuiviStockTypeAucun Then

						' Retries the main-depot lookup when earlier attempts found nothing. Once
						' found, the record is kept and reused by every stock property, because
						' all of them share _ArticleDepot and repeat this block.
						If (_ArticleDepot Is Nothing) Then
							Dim Stream100c As Objets100cLib.BSCIALApplication100c = _IBOArticle.Stream
							If Stream100c IsNot Nothing AndAlso Stream100c.DepotPrincipal IsNot Nothing Then
								If (_IBOArticle.FactoryArticleDepot.ExistDepot(Stream100c.DepotPrincipal)) Then
									_ArticleDepot = _IBOArticle.FactoryArticleDepot.ReadDepot(Stream100c.DepotPrincipal)
								End If
							End If
						End If

						If _ArticleDepot IsNot Nothing Then
							Result = _ArticleDepot.AS_Emplacement
						End If
					End If
				End If
				Return Result
			End Get
		End Property

		''' <summary>
		''' Comes from the main depot only and is not summed over Depots. It is zero without stock
		''' tracking or without a main-depot record.
		''' </summary>
		<DisplayName("Stock réel")>
		Public ReadOnly Property StockReel As Double
			Get
				Dim Result As Double = 0
				If _IBOArticle IsNot Nothing Then
					If _IBOArticle.AR_SuiviStock <> Objets100cLib.SuiviStockType.SuiviStockTypeAucun Then

						If (_ArticleDepot Is Nothing) Then
							Dim Stream100c As Objets100cLib.BSCIALApplication100c = _IBOArticle.Stream
							If Stream100c IsNot Nothing AndAlso Stream100c.DepotPrincipal IsNot Nothing Then
								If (_IBOArticle.FactoryArticleDepot.ExistDepot(Stream100c.DepotPrincipal)) Then
									_ArticleDepot = _IBOArticle.FactoryArticleDepot.ReadDepot(Stream100c.DepotPrincipal)
								End If
							End If
						End If

						If _ArticleDepot IsNot Nothing Then
							Result = _ArticleDepot.StockReel
						End If
					End If
				End If
				Return Result
			End Get
		End Property

		''' <summary>
		''' Main-depot value with the same zero fallbacks as StockReel.
		''' </summary>
		<DisplayName("Stock à terme")>
		Public ReadOnly Property StockATerme As Double
			Get
				Dim Result As Double = 0
				If _IBOArticle IsNot Nothing Then
					If _IBOArticle.AR_SuiviStock <> Objets100cLib.SuiviStockType.SuiviStockTypeAucun Then

						If (_ArticleDepot Is Nothing) Then
							Dim Stream100c As Objets100cLib.BSCIALApplication100c = _IBOArticle.Stream
							If Stream100c IsNot Nothing AndAlso Stream100c.DepotPrincipal IsNot Nothing Then
								If (_IBOArticle.FactoryArticleDepot.ExistDepot(Stream100c.DepotPrincipal)) Then
									_ArticleDepot = _IBOArticle.FactoryArticleDepot.ReadDepot(Stream100c.DepotPrincipal)
								End If
							End If
						End If

						If _ArticleDepot IsNot Nothing Then
							Result = _ArticleDepot.StockATerme
						End If
					End If
				End If
				Return Result
			End Get
		End Property

		''' <summary>
		''' Main-depot value with the same zero fallbacks as StockReel.
		''' </summary>
		<DisplayName("Stock commandé")>
		Public ReadOnly Property StockCommande As Double
			Get
				Dim Result As Double = 0
				If _IBOArticle IsNot Nothing Then
					If _IBOArticle.AR_SuiviStock <> Objets100cLib.SuiviStockType.SuiviStockTypeAucun Then

						If (_ArticleDepot Is Nothing) Then
							Dim Stream100c As Objets100cLib.BSCIALApplication100c = _IBOArticle.Stream
							If Stream100c IsNot Nothing AndAlso Stream100c.DepotPrincipal IsNot Nothing Then
								If (_IBOArticle.FactoryArticleDepot.ExistDepot(Stream100c.DepotPrincipal)) Then
									_ArticleDepot = _IBOArticle.FactoryArticleDepot.ReadDepot(Stream100c.DepotPrincipal)
								End If
							End If
						End If

						If _ArticleDepot IsNot Nothing Then
							Result = _ArticleDepot.StockCommande
						End If
					End If
				End If
				Return Result
			End Get
		End Property

		''' <summary>
		''' Main-depot value with the same zero fallbacks as StockReel.
		''' </summary>
		<DisplayName("Stock réservé")>
		Public ReadOnly Property StockReserve As Double
			Get
				Dim Result As Double = 0
				If _IBOArticle IsNot Nothing Then
					If _IBOArticle.AR_SuiviStock <> Objets100cLib.SuiviStockType.SuiviStockTypeAucun Then

						If (_ArticleDepot Is Nothing) Then
							Dim Stream100c As Objets100cLib.BSCIALApplication100c = _IBOArticle.Stream
							If Stream100c IsNot Nothing AndAlso Stream100c.DepotPrincipal IsNot Nothing Then
								If (_IBOArticle.FactoryArticleDepot.ExistDepot(Stream100c.DepotPrincipal)) Then
									_ArticleDepot = _IBOArticle.FactoryArticleDepot.ReadDepot(Stream100c.DepotPrincipal)
								End If
							End If
						End If

						If _ArticleDepot IsNot Nothing Then
							Result = _ArticleDepot.StockReserve
						End If
					End If
				End If
				Return Result
			End Get
		End Property

		''' <summary>
		''' Main-depot value with the same zero fallbacks as StockReel.
		''' </summary>
		<DisplayName("Stock préparé")>
		Public ReadOnly Property StockPrepare As Double
			Get
				Dim Result As Double = 0
				If _IBOArticle IsNot Nothing Then
					If _IBOArticle.AR_SuiviStock <> Objets100cLib.SuiviStockType.SuiviStockTypeAucun Then

						If (_ArticleDepot Is Nothing) Then
							Dim Stream100c As Objets100cLib.BSCIALApplication100c = _IBOArticle.Stream
							If Stream100c IsNot Nothing AndAlso Stream100c.DepotPrincipal IsNot Nothing Then
								If (_IBOArticle.FactoryArticleDepot.ExistDepot(Stream100c.DepotPrincipal)) Then
									_ArticleDepot = _IBOArticle.FactoryArticleDepot.ReadDepot(Stream100c.DepotPrincipal)
								End If
							End If
						End If

						If _ArticleDepot IsNot Nothing Then
							Result = _ArticleDepot.StockPrepare
						End If
					End If
				End If
				Return Result
			End Get
		End Property

		''' <summary>
		''' Main-depot value with the same zero fallbacks as StockReel. The value is taken as stored
		''' and is not recomputed from the other quantities.
		''' </summary>
		<DisplayName("Stock disponible")>
		Public ReadOnly Property StockDispo As Double
			Get
				Dim Result As Double = 0
				If _IBOArticle IsNot Nothing Then
					If _IBOArticle.AR_SuiviStock <> Objets100cLib.SuiviStockType.SuiviStockTypeAucun Then

						If (_ArticleDepot Is Nothing) Then
							Dim Stream100c As Objets100cLib.BSCIALApplication100c = _IBOArticle.Stream
							If Stream100c IsNot Nothing AndAlso Stream100c.DepotPrincipal IsNot Nothing Then
								If (_IBOArticle.FactoryArticleDepot.ExistDepot(Stream100c.DepotPrincipal)) Then
									_ArticleDepot = _IBOArticle.FactoryArticleDepot.ReadDepot(Stream100c.DepotPrincipal)
								End If
							End If
						End If

						If _ArticleDepot IsNot Nothing Then
							Result = _ArticleDepot.StockDispo
						End If
					End If
				End If
				Return Result
			End Get
		End Property

#End Region

#Region "Section comptabilité"

		<TypeConverter(GetType(ExpandableObjectConverter))>
		<DisplayName("Paramétrage comptable ventes")>
		Public ReadOnly Property F_ArtComptaVentes As ParamComptaVente
			Get
				' Built on first read for the sales domain and then kept. Without an article it
				' stays Nothing.
				If (_IBOArticle IsNot Nothing) AndAlso (_ParamComptaVente Is Nothing) Then
					_ParamComptaVente = New ParamComptaVente(_IBOArticle, Objets100cLib.DomaineType.DomaineTypeVente)
				End If

				Return Me._ParamComptaVente

			End Get

		End Property

		<TypeConverter(GetType(ExpandableObjectConverter))>
		<DisplayName("Paramétrage comptable achats")>
		Public ReadOnly Property F_ArtComptaAchats As ParamComptaVente
			Get
				If (_IBOArticle IsNot Nothing) AndAlso (_ParamComptaAchat Is Nothing) Then
					' Uses the same ParamComptaVente type, constructed with the purchase domain.
					_ParamComptaAchat = New ParamComptaVente(_IBOArticle, Objets100cLib.DomaineType.DomaineTypeAchat)
				End If

				Return Me._ParamComptaAchat

			End Get
		End Property

		<TypeConverter(GetType(ExpandableObjectConverter))>
		<DisplayName("Paramétrage comptable stocks")>
		Public ReadOnly Property F_ArtComptaStocks As ParamComptaVente
			Get
				If (_IBOArticle IsNot Nothing) AndAlso (_ParamComptaStock Is Nothing) Then
					' Uses the stock domain; apart from the field name, it follows the same
					' pattern as sales and purchases.
					_ParamComptaStock = New ParamComptaVente(_IBOArticle, Objets100cLib.DomaineType.DomaineTypeStock)
				End If

				Return Me._ParamComptaStock

			End Get

		End Property

#End Region

#Region "Section Fournisseurs"

		<TypeConverter(GetType(ExpandableObjectConverter))>
		<DisplayName("Fournisseur principal")>
		Public ReadOnly Property FournisseurPrincipal As ArticleTarifFournisseur
			Get
				' Without a main supplier, the field stays Nothing and the article is asked again
				' on the next read. Once set, the wrapper is kept.
				If (Me._IBOArticle IsNot Nothing) AndAlso (Me._FournisseurPrincipal Is Nothing) Then
					If (Me._IBOArticle.FournisseurPrincipal IsNot Nothing) Then
						Me._FournisseurPrincipal = New ArticleTarifFournisseur(Me._IBOArticle.FournisseurPrincipal)
					End If
				End If
				Return Me._FournisseurPrincipal
			End Get
		End Property

#End Region

#Region "Section conditionnement"

		<TypeConverter(GetType(ExpandableObjectConverter))>
		<DisplayName("Conditionnement Principal")>
		Public ReadOnly Property ConditionnementPrincipal As F_Condition
			Get

				' Built once from whatever ConditionnementPrincipal returns, then kept.
				If (_IBOArticle IsNot Nothing) AndAlso (Me._ConditionnementPrincipal Is Nothing) Then
					Me._ConditionnementPrincipal = New F_Condition(Me._IBOArticle.ConditionnementPrincipal)
				End If

				Return Me._ConditionnementPrincipal

			End Get
		End Property

#End Region

		<DisplayName("Notes RTF")>
		Public ReadOnly Property Note_RTF As String
			Get
				' Returns the text loaded at construction. The file is not read again, even if it
				' changes on disk.
				Return _Note_RTF
			End Get
		End Property


		''' <summary>
		''' Attributes of the WiseUp Scribe database.
		''' </summary>
		<TypeConverter(GetType(ExpandableObjectConverter))>
		<DisplayName("Wise Up Scribe Attributes")>
		Public ReadOnly Property WiseUpScribeAttributes As List(Of AttributeValue)
			Get
				' Returns the list set at construction. It may be Nothing when no attribute
				' database was configured, so callers should test for Nothing before iterating.
				Return _WiseUpScribeAttributes
			End Get
		End Property


	End Class

End Namespace
