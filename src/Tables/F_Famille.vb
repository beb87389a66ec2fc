Imports System.ComponentModel

Namespace Tables

    ''' <summary>
    ''' Display wrapper for an item family. The catalogue levels are computed at construction, and
    ''' the other linked objects are built lazily and then kept.
    ''' </summary>
    <TypeConverter(GetType(SerializableExpandableObjectConverter))>
    Public Class F_Famille

        ''' <summary>
        ''' The family object that every property reads from. Only the constructor assigns it, and
        ''' each getter still tests it for Nothing before reading through it.
        ''' </summary>
        Private _IBOFamille As Objets100cLib.IBOFamille3
        ''' <summary>
        ''' Holds the sales-unit wrapper built by FA_UniteVen. It stays Nothing until that property
        ''' is first read while a family is present, and nothing in this class resets it afterwards.
        ''' </summary>
        Private _P_Unite As P_Unite = Nothing
        ''' <summary>
        ''' Holds the central family's wrapper, filled by FA_Central. When the family has no central
        ''' family it stays Nothing, so FA_Central repeats its FamilleCentral check on every read
        ''' instead of caching an empty result.
        ''' </summary>
        Private _FA_Central As F_Famille = Nothing
        ''' <summary>
        ''' These three fields hold the wrappers for cost slots 1, 2 and 3. Each is filled only by
        ''' its own FA_FraisNN getter, and slots that are never read are never built.
        ''' </summary>
        Private _FA_Frais01 As OMObjects.FraisElem = Nothing
        Private _FA_Frais02 As OMObjects.FraisElem = Nothing
        Private _FA_Frais03 As OMObjects.FraisElem = Nothing

        ''' <summary>
        ''' These three fields hold the sales, stock and purchase accounting wrappers, created by
        ''' the F_ArtCompta getters. Unlike the other lazy getters, those return the field directly,
        ''' so with no family they return the field while it is still Nothing.
        ''' </summary>
        Private _ParamComptaVente As OMObjects.ParamComptaVente = Nothing
        Private _ParamComptaStock As OMObjects.ParamComptaVente = Nothing
        Private _ParamComptaAchat As OMObjects.ParamComptaVente = Nothing

        ''' <summary>
        ''' These four fields hold the catalogue labels for levels 1 to 4. Only the constructor
        ''' assigns them. A level the family's catalogue chain does not reach keeps the empty
        ''' string, and no getter recomputes them.
        ''' </summary>
        Private _Catalogue1 As String = ""
        Private _Catalogue2 As String = ""
        Private _Catalogue3 As String = ""
        Private _Catalogue4 As String = ""

        ''' <summary>
        ''' Shared by all callers and keyed on the family code. Because catalogue labels are fixed
        ''' in the constructor, a cached family keeps the labels it had when first read.
        ''' </summary>
        Private Shared _Cache As New Dictionary(Of String, F_Famille)

        ''' <summary>
        ''' Empties the shared dictionary, so the next Read for each code builds a new wrapper with
        ''' freshly computed catalogue labels and no lazily built linked objects. Wrappers that
        ''' callers already hold are not touched and keep their values.
        ''' </summary>
        Public Shared Sub ClearCache()

            _Cache.Clear()

        End Sub

        ''' <summary>
        ''' Returns Nothing for a Nothing family. Otherwise it returns the cached wrapper for that
        ''' family code, creating it first if needed.
        ''' </summary>
        Public Shared Function Read(ByRef IBOFamille As Objets100cLib.IBOFamille3) As F_Famille

            ' This check runs before FA_CodeFamille is read for the key, so a Nothing argument
            ' never reaches the dictionary.
            If (IBOFamille Is Nothing) Then Return Nothing

            ' The key is the code the family object reports. Two different objects with the same
            ' code therefore share one wrapper, built from whichever object arrived first. The
            ' dictionary uses its default string comparer, so codes that differ only in letter
            ' case get separate entries.
            Dim Key As String = IBOFamille.FA_CodeFamille

            ' The ContainsKey check keeps Add from throwing on a code that is already cached. The
            ' first wrapper built for a code is the one every later caller gets until ClearCache
            ' runs.
            If (Not _Cache.ContainsKey(Key)) Then
                _Cache.Add(Key, New F_Famille(IBOFamille))
            End If

            ' The value is looked up after the optional Add, so a cache hit and a new entry come
            ' back through the same path.
            Return _Cache(Key)

        End Function

        ''' <summary>
        ''' Private so that callers go through Read and its cache. Catalogue labels are computed
        ''' once here, not on each property read.
        ''' </summary>
        Private Sub New(ByVal IBOFamille As Objets100cLib.IBOFamille3)

            ' The field is stored before the catalogue walk because every later step reads the
            ' family through it.
            _IBOFamille = IBOFamille
            ' This cursor is moved up the catalogue tree by the three parent checks, then reset to
            ' the family's own catalogue before the labels are read.
            Dim Catalogue As Objets100cLib.IBPProduit2

            If (Not _IBOFamille.Catalogue Is Nothing) Then

                Catalogue = _IBOFamille.Catalogue

                ' Starts at 1 because the family's own catalogue counts as a level. Each parent
                ' found below raises it by one.
                Dim Niveau As Integer = 1

                ' Walks up at most three parents, so Niveau ends between 1 and 4. With a deeper
                ' chain, counting stops at 4 and the four levels nearest the family are used.
                If (Not Catalogue.CatalogueParent Is Nothing) Then : Catalogue = Catalogue.CatalogueParent : Niveau = 2 : End If
                ' If the first check found no parent, the cursor has not moved, so this check
                ' tests the same missing parent and leaves Niveau unchanged. A level is therefore
                ' never counted twice or skipped.
                If (Not Catalogue.CatalogueParent Is Nothing) Then : Catalogue = Catalogue.CatalogueParent : Niveau = 3 : End If
                ' After this check Niveau is 4 whenever the leaf has at least three ancestors,
                ' whether or not more exist above them.
                If (Not Catalogue.CatalogueParent Is Nothing) Then : Catalogue = Catalogue.CatalogueParent : Niveau = 4 : End If

                ' The walk above moved Catalogue to the top of the chain, so it is reset to the
                ' family's own catalogue before the labels are read.
                Catalogue = _IBOFamille.Catalogue

                ' Catalogue1 is always the topmost level found, and the family's own catalogue
                ' lands at position Niveau. For example, a leaf with two parents gives Niveau 3:
                ' Catalogue1 is the grandparent, Catalogue2 the parent, Catalogue3 the leaf, and
                ' Catalogue4 is empty.
                If (Niveau = 4) Then
                    ' The walk proved that three parents exist, so none of these chained
                    ' CatalogueParent reads meets Nothing. For example, the chain leaf, P, G, GG
                    ' gives Catalogue1 = GG, Catalogue2 = G, Catalogue3 = P and Catalogue4 = leaf.
                    _Catalogue1 = Catalogue.CatalogueParent.CatalogueParent.CatalogueParent.CP_Intitule
                    _Catalogue2 = Catalogue.CatalogueParent.CatalogueParent.CP_Intitule
                    _Catalogue3 = Catalogue.CatalogueParent.CP_Intitule
                    _Catalogue4 = Catalogue.CP_Intitule
                End If

                ' Niveau holds a single value, so exactly one of these four blocks runs. Each
                ' block writes all four fields, so no label is left over from another case.
                If (Niveau = 3) Then
                    _Catalogue1 = Catalogue.CatalogueParent.CatalogueParent.CP_Intitule
                    _Catalogue2 = Catalogue.CatalogueParent.CP_Intitule
                    _Catalogue3 = Catalogue.CP_Intitule
                    _Catalogue4 = ""
                End If

                ' With one parent, Niveau is 2. The parent's label goes to Catalogue1, the leaf's
                ' label to Catalogue2, and levels 3 and 4 are blanked.
                If (Niveau = 2) Then
                    _Catalogue1 = Catalogue.CatalogueParent.CP_Intitule
                    _Catalogue2 = Catalogue.CP_Intitule
                    _Catalogue3 = ""
                    _Catalogue4 = ""
                End If

                ' A catalogue with no parent is its own top level, so its label fills Catalogue1
                ' and the other three are blank.
                If (Niveau = 1) Then
                    _Catalogue1 = Catalogue.CP_Intitule
                    _Catalogue2 = ""
                    _Catalogue3 = ""
                    _Catalogue4 = ""
                End If

            Else
                ' A family with no catalogue gets four empty strings, the same as the field
                ' initialisers. The CL_No getters therefore never return Nothing.
                _Catalogue1 = ""
                _Catalogue2 = ""
                _Catalogue3 = ""
                _Catalogue4 = ""
            End If

        End Sub

        ''' <summary>
        ''' Returns the same code that Read uses as the cache key. Without a family it returns an
        ''' empty string rather than Nothing.
        ''' </summary>
        <DisplayName("Code famille")>
        Public ReadOnly Property FA_CodeFamille() As String
            Get
                If (Not _IBOFamille Is Nothing) Then
                    Return _IBOFamille.FA_CodeFamille
                Else
                    Return ""
                End If
            End Get
        End Property

        ''' <summary>
        ''' Turns the family type enumeration into a French display label. With no family, or with a
        ''' type outside the three listed, the getter falls through to the final empty string.
        ''' </summary>
        <DisplayName("Type")>
        Public ReadOnly Property FA_Type() As String
            Get
                If (Not _IBOFamille Is Nothing) Then
                    ' Any family type not listed here shows as an empty string.
                    Select Case _IBOFamille.FA_Type
                        Case Objets100cLib.FamilleType.FamilleTypeDetail
                            Return "Détail"
                        Case Objets100cLib.FamilleType.FamilleTypeTotal
                            Return "Total"
                        Case Objets100cLib.FamilleType.FamilleTypeCentral
                            Return "Centralisateur"
                    End Select
                End If
                Return ""
            End Get
        End Property

        ''' <summary>
        ''' Passes the family title through unchanged. Without a family it returns an empty string.
        ''' </summary>
        <DisplayName("Intitulé")>
        Public ReadOnly Property FA_Intitule() As String
            Get
                If (Not _IBOFamille Is Nothing) Then
                    Return _IBOFamille.FA_Intitule
                Else
                    Return ""
                End If
            End Get
        End Property

        ''' <summary>
        ''' The wrapper is built once from the family's Unite and then returned on every read. A
        ''' later change to that unit does not produce a new P_Unite here until the whole F_Famille
        ''' is rebuilt, for example after ClearCache and a new Read.
        ''' </summary>
        <DisplayName("Unité de vente")>
        Public ReadOnly Property FA_UniteVen() As P_Unite
            Get
                If (Not _IBOFamille Is Nothing) Then
                    If (_P_Unite Is Nothing) Then
                        ' Built on the first read and reused after that.
                        _P_Unite = New P_Unite(_IBOFamille.Unite)
                    End If
                    Return _P_Unite
                Else
                    Return Nothing
                End If
            End Get
        End Property

        ''' <summary>
        ''' Passes the coefficient through. Without a family it returns 0.
        ''' </summary>
        <DisplayName("Coefficient")>
        Public ReadOnly Property FA_Coef() As Double
            Get
                If (Not _IBOFamille Is Nothing) Then
                    Return _IBOFamille.FA_Coef
                Else
                    Return 0
                End If
            End Get
        End Property

        ''' <summary>
        ''' Turns the stock-tracking mode into a French label. The last-in and first-out modes show
        ''' their usual abbreviations, and cost-averaging shows CMUP.
        ''' </summary>
        <DisplayName("Suivi de stock")>
        Public ReadOnly Property FA_SuiviStock() As String
            Get
                If (Not _IBOFamille Is Nothing) Then
                    ' Any tracking mode not listed here shows as an empty string.
                    Select Case _IBOFamille.FA_SuiviStock
                        Case Objets100cLib.SuiviStockType.SuiviStockTypeAucun
                            Return "Aucun"
                        Case Objets100cLib.SuiviStockType.SuiviStockTypeSerie
                            Return "Sérialisé"
                        Case Objets100cLib.SuiviStockType.SuiviStockTypeCmup
                            Return "CMUP"
                        Case Objets100cLib.SuiviStockType.SuiviStockTypeFifo
                            Return "FIFO"
                        Case Objets100cLib.SuiviStockType.SuiviStockTypeLifo
                            Return "LIFO"
                        Case Objets100cLib.SuiviStockType.SuiviStockTypeLot
                            Return "Par lot"
                    End Select
                End If
                Return ""
            End Get
        End Property

        ''' <summary>
        ''' Passes the warranty value through. Without a family it returns 0.
        ''' </summary>
        <DisplayName("Garantie")>
        Public ReadOnly Property FA_Garantie() As Double
            Get
                If (Not _IBOFamille Is Nothing) Then
                    Return _IBOFamille.FA_Garantie
                Else
                    Return 0
                End If
            End Get
        End Property

        ''' <summary>
        ''' Reading this property on the central wrapper's own FA_Central walks one step further up
        ''' the chain. Each wrapper in that chain computes its own catalogue labels when it is
        ''' constructed.
        ''' </summary>
        <DisplayName("Famille centralisatrice")>
        Public ReadOnly Property FA_Central() As F_Famille
            Get
                If (Not _IBOFamille Is Nothing) Then
                    If (Not _IBOFamille.FamilleCentral Is Nothing) Then
                        If (_FA_Central Is Nothing) Then
                            ' Built with New rather than Read, so this wrapper is not shared
                            ' through the cache. It is kept after the first read. If the family
                            ' has no central family, the field stays Nothing.
                            _FA_Central = New F_Famille(_IBOFamille.FamilleCentral)
                        End If
                    End If
                    ' Returns the kept field. A family with no central family therefore yields
                    ' Nothing, not an empty wrapper.
                    Return _FA_Central
                Else
                    Return Nothing
                End If
            End Get
        End Property

        <DisplayName("Statistique 01")>
        Public ReadOnly Property FA_Stat01() As String
            Get
                If (Not _IBOFamille Is Nothing) Then
                    ' The statistic fields are read by position, 1 to 5. Without a family the
                    ' result is Nothing, not "".
                    Return _IBOFamille(1)
                End If
                Return Nothing
            End Get
        End Property

        ''' <summary>
        ''' Same positional read as FA_Stat01, using position 2.
        ''' </summary>
        <DisplayName("Statistique 02")>
        Public ReadOnly Property FA_Stat02() As String
            Get
                If (Not _IBOFamille Is Nothing) Then
                    Return _IBOFamille(2)
                End If
                Return Nothing
            End Get
        End Property

        ''' <summary>
        ''' Same positional read, using position 3.
        ''' </summary>
        <DisplayName("Statistique 03")>
        Public ReadOnly Property FA_Stat03() As String
            Get
                If (Not _IBOFamille Is Nothing) Then
                    Return _IBOFamille(3)
                End If
                Return Nothing
            End Get
        End Property

        <DisplayName("Statistique 04")>
        Public ReadOnly Property FA_Stat04() As String
            Get
                If (Not _IBOFamille Is Nothing) Then
                    Return _IBOFamille(4)
                End If
                Return Nothing
            End Get
        End Property

        <DisplayName("Statistique 05")>
        Public ReadOnly Property FA_Stat05() As String
            Get
                If (Not _IBOFamille Is Nothing) Then
                    Return _IBOFamille(5)
                End If
                Return Nothing
            End Get
        End Property

        ''' <summary>
        ''' Without a family this getter returns Nothing, not the empty string returned by the code
        ''' and title getters.
        ''' </summary>
        <DisplayName("Code fiscal")>
        Public ReadOnly Property FA_CodeFiscal() As String
            Get
                If (Not _IBOFamille Is Nothing) Then
                    Return _IBOFamille.FA_CodeFiscal
                Else
                    Return Nothing
                End If
            End Get
        End Property

        ''' <summary>
        ''' Passes the country of origin through. Like FA_CodeFiscal, it returns Nothing when there
        ''' is no family.
        ''' </summary>
        <DisplayName("Pays d'origine")>
        Public ReadOnly Property FA_Pays() As String
            Get
                If (Not _IBOFamille Is Nothing) Then
                    Return _IBOFamille.FA_Pays
                Else
                    Return Nothing
                End If
            End Get
        End Property

        ''' <summary>
        ''' Turns the weight unit into a French label. Any unit outside these five, or no family at
        ''' all, gives an empty string.
        ''' </summary>
        <DisplayName("Unité de poids")>
        Public ReadOnly Property FA_UnitePoids() As String
            Get
                If (Not _IBOFamille Is Nothing) Then
                    Select Case _IBOFamille.FA_UnitePoids
                        Case Objets100cLib.UnitePoidsType.UnitePoidsTypeTonne
                            Return "Tonne"
                        Case Objets100cLib.UnitePoidsType.UnitePoidsTypeQuintal
                            Return "Quintal"
                        Case Objets100cLib.UnitePoidsType.UnitePoidsTypeKilogramme
                            Return "Kilogramme"
                        Case Objets100cLib.UnitePoidsType.UnitePoidsTypeGramme
                            Return "Gramme"
                        Case Objets100cLib.UnitePoidsType.UnitePoidsTypeMilligramme
                            Return "Milligramme"
                    End Select
                End If
                Return ""
            End Get
        End Property

        ''' <summary>
        ''' Passes the flag through unchanged, so True means the discount does not apply, as the
        ''' display name says. Every Boolean getter in this class returns False when there is no
        ''' family.
        ''' </summary>
        <DisplayName("Ne pas soumettre à l'escompte")>
        Public ReadOnly Property FA_Escompte() As Boolean
            Get
                If (Not _IBOFamille Is Nothing) Then
                    Return _IBOFamille.FA_Escompte
                Else
                    Return False
                End If
            End Get
        End Property

        ''' <summary>
        ''' Passes the delivery delay through as a Double. Without a family it returns 0.
        ''' </summary>
        <DisplayName("Délai de livraison")>
        Public ReadOnly Property FA_Delai() As Double
            Get
                If (Not _IBOFamille Is Nothing) Then
                    Return _IBOFamille.FA_Delai
                Else
                    Return 0
                End If
            End Get
        End Property

        <DisplayName("Exclure des statistique")>
        Public ReadOnly Property FA_HorsStat() As Boolean
            Get
                If (Not _IBOFamille Is Nothing) Then
                    Return _IBOFamille.FA_HorsStat
                Else
                    Return False
                End If
            End Get
        End Property

        <DisplayName("Vente au débit")>
        Public ReadOnly Property FA_VteDebit() As Boolean
            Get
                If (Not _IBOFamille Is Nothing) Then
                    Return _IBOFamille.FA_VteDebit
                Else
                    Return False
                End If
            End Get
        End Property

        <DisplayName("Ne pas imprimer")>
        Public ReadOnly Property FA_NotImp() As Boolean
            Get
                If (Not _IBOFamille Is Nothing) Then
                    Return _IBOFamille.FA_NotImp
                Else
                    Return False
                End If
            End Get
        End Property

        ''' <summary>
        ''' The slot number passed to Frais matches the property: 1 here, 2 and 3 in the next two
        ''' getters.
        ''' </summary>
        <DisplayName("Frais fixe 1")>
        Public ReadOnly Property FA_Frais01() As OMObjects.FraisElem
            Get
                If (Not _IBOFamille Is Nothing) Then
                    If (_FA_Frais01 Is Nothing) Then
                        ' Wraps cost slot 1 of the family. It is built on first read and then
                        ' reused.
                        _FA_Frais01 = New OMObjects.FraisElem(_IBOFamille.Frais(1))
                    End If
                    Return _FA_Frais01
                Else
                    Return Nothing
                End If
            End Get
        End Property

        ''' <summary>
        ''' Same lazy pattern as FA_Frais01, for cost slot 2.
        ''' </summary>
        <DisplayName("Frais fixe 2")>
        Public ReadOnly Property FA_Frais02() As OMObjects.FraisElem
            Get
                If (Not _IBOFamille Is Nothing) Then
                    If (_FA_Frais02 Is Nothing) Then
                        _FA_Frais02 = New OMObjects.FraisElem(_IBOFamille.Frais(2))
                    End If
                    Return _FA_Frais02
                Else
                    Return Nothing
                End If
            End Get
        End Property

        ''' <summary>
        ''' Same lazy pattern, for cost slot 3.
        ''' </summary>
        <DisplayName("Frais fixe 3")>
        Public ReadOnly Property FA_Frais03() As OMObjects.FraisElem
            Get
                If (Not _IBOFamille Is Nothing) Then
                    If (_FA_Frais03 Is Nothing) Then
                        _FA_Frais03 = New OMObjects.FraisElem(_IBOFamille.Frais(3))
                    End If
                    Return _FA_Frais03
                Else
                    Return Nothing
                End If
            End Get
        End Property

        <DisplayName("Gérer en contremarque")>
        Public ReadOnly Property FA_Contremarque() As Boolean
            Get
                If (Not _IBOFamille Is Nothing) Then
                    Return _IBOFamille.FA_Contremarque
                Else
                    Return False
                End If
            End Get
        End Property

        <DisplayName("Facturer / poids net")>
        Public ReadOnly Property FA_FactPoids() As Boolean
            Get
                If (Not _IBOFamille Is Nothing) Then
                    Return _IBOFamille.FA_FactPoids
                Else
                    Return False
                End If
            End Get
        End Property

        <DisplayName("Publier sur le site marchand")>
        Public ReadOnly Property FA_Publie() As Boolean
            Get
                If (Not _IBOFamille Is Nothing) Then
                    Return _IBOFamille.FA_Publie
                Else
                    Return False
                End If
            End Get
        End Property

        <DisplayName("Racine référence")>
        Public ReadOnly Property FA_RacineRef() As String
            Get
                If (Not _IBOFamille Is Nothing) Then
                    Return ""
                Else
                    Return Nothing
                End If
            End Get
        End Property

        <DisplayName("Racine code barres")>
        Public ReadOnly Property FA_RacineCB() As String
            Get
                If (Not _IBOFamille Is Nothing) Then
                    Return ""
                Else
                    Return Nothing
                End If
            End Get
        End Property

        <DisplayName("Catalogue 1")>
        Public ReadOnly Property CL_No1() As String
            Get
                ' Empty when the family has no catalogue or sits above this level.
                Return _Catalogue1
            End Get
        End Property

        ''' <summary>
        ''' For a family with two parents this is the parent's label. For one parent it is the
        ''' family's own catalogue, and with no parent it is empty.
        ''' </summary>
        <DisplayName("Catalogue 2")>
        Public ReadOnly Property CL_No2() As String
            Get
                Return _Catalogue2
            End Get
        End Property

        ''' <summary>
        ''' Filled only when the chain has at least three levels. It holds the leaf when there are
        ''' exactly three.
        ''' </summary>
        <DisplayName("Catalogue 3")>
        Public ReadOnly Property CL_No3() As String
            Get
                Return _Catalogue3
            End Get
        End Property

        ''' <summary>
        ''' Filled only when the chain reaches four levels. It then always holds the family's own
        ''' catalogue.
        ''' </summary>
        <DisplayName("Catalogue 4")>
        Public ReadOnly Property CL_No4() As String
            Get
                Return _Catalogue4
            End Get
        End Property

        ''' <summary>
        ''' Without a family the condition is False and the field has never been assigned, so the
        ''' getter returns Nothing.
        ''' </summary>
        <DisplayName("Paramétrage comptable ventes")>
        <TypeConverter(GetType(ExpandableObjectConverter))>
        Public ReadOnly Property F_ArtComptaVentes() As OMObjects.ParamComptaVente
            Get
                If (Not _IBOFamille Is Nothing AndAlso _ParamComptaVente Is Nothing) Then
                    ' All three accounting settings use the ParamComptaVente type, and only the
                    ' domain passed in tells them apart. Each one is created on first read and
                    ' then kept.
                    _ParamComptaVente = New OMObjects.ParamComptaVente(_IBOFamille, Objets100cLib.DomaineType.DomaineTypeVente)
                End If
                Return _ParamComptaVente
            End Get
        End Property

        ''' <summary>
        ''' Same lazy pattern as the sales setting, with the purchase domain passed in and the
        ''' result kept in _ParamComptaAchat.
        ''' </summary>
        <DisplayName("Paramétrage comptable achats")>
        <TypeConverter(GetType(ExpandableObjectConverter))>
        Public ReadOnly Property F_ArtComptaAchats() As OMObjects.ParamComptaVente
            Get
                If (Not _IBOFamille Is Nothing AndAlso _ParamComptaAchat Is Nothing) Then
                    _ParamComptaAchat = New OMObjects.ParamComptaVente(_IBOFamille, Objets100cLib.DomaineType.DomaineTypeAchat)
                End If
                Return _ParamComptaAchat
            End Get
        End Property

        ''' <summary>
        ''' Same lazy pattern, with the stock domain passed in and the result kept in
        ''' _ParamComptaStock.
        ''' </summary>
        <DisplayName("Paramétrage comptable stocks")>
        <TypeConverter(GetType(ExpandableObjectConverter))>
        Public ReadOnly Property F_ArtComptaStocks() As OMObjects.ParamComptaVente
            Get
                If (Not _IBOFamille Is Nothing AndAlso _ParamComptaStock Is Nothing) Then
                    _ParamComptaStock = New OMObjects.ParamComptaVente(_IBOFamille, Objets100cLib.DomaineType.DomaineTypeStock)
                End If
                Return _ParamComptaStock
            End Get
        End Property

    End Class
End Namespace
