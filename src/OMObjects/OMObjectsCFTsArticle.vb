' Wraps an article's pricing records from the Objets100cLib business objects into read-only
' objects whose properties carry display names, for viewing in a property grid.
' ArticleCategoriesTarifaires is built from one article and creates one ArticleTarifCategorie per
' tariff category that CIALApplication's category factory lists, then exposes them by position.
' ArticleTarifCategorie, ArticleTarifClient and ArticleTarifFournisseur each wrap one price
' record. They copy that record's quantity-discount lines into a list when constructed, and read
' every other value from the live record when a property is read. Related table objects such as
' the currency, category, account, unit or article are built on first access and cached in private
' fields. When no record is wrapped, the properties return 0, False, an empty string or Nothing.
Option Strict Off
Option Explicit On

Imports Objets100cLib
Imports FenvaRio.Sage.ObjetsMetiers.Tables
Imports System.Collections.Generic
Imports System.ComponentModel

Namespace OMObjects

    ''' <summary>
    ''' Holds one category tariff per tariff category for a single article. Positions follow the
    ''' order in which FactoryCategorieTarif.List returns the categories, so CategorieTarifaire01 is
    ''' whichever category that list yields first.
    ''' </summary>
    Public Class ArticleCategoriesTarifaires
        ''' <summary>
        ''' Filled only by the constructor and never changed afterwards. Stays empty when the
        ''' article or CIALApplication is Nothing, and every CategorieTarifaireNN property then
        ''' returns Nothing.
        ''' </summary>
        Private _TarifCategories As List(Of ArticleTarifCategorie)
        Private _Article As IBOArticle3


        ''' <summary>
        ''' The article is passed ByRef but is only read and stored. For each listed category, the
        ''' ArticleTarifCategorie constructor looks up the article's matching price line. With three
        ''' categories the list holds three entries, and properties 04 to 32 return Nothing.
        ''' </summary>
        Public Sub New(ByRef Article As IBOArticle3)
            _Article = Article
            _TarifCategories = New List(Of ArticleTarifCategorie)
            ' Both references must be present. The article is needed to build each entry, and
            ' CIALApplication supplies the category factory. If either is missing, the loop is
            ' skipped rather than raising an error.
            If Not _Article Is Nothing AndAlso Not CIALApplication Is Nothing Then
                For Each oTC As Objets100cLib.IBPCategorieTarif In CIALApplication.FactoryCategorieTarif.List
                    _TarifCategories.Add(New ArticleTarifCategorie(_Article, oTC))
                Next
            End If
        End Sub
        ''' <summary>
        ''' Converts a 1-based position into a 0-based list index. With Count = 3, Index 3 passes
        ''' the test and returns Item(2), while Index 4 fails it and returns Nothing. The properties
        ''' below pass only the values 1 to 32.
        ''' </summary>
        Private Function CategorieTarifaire(ByVal Index As Integer) As ArticleTarifCategorie

            If _TarifCategories.Count >= Index Then
                Return _TarifCategories.Item(Index - 1)
            Else
                Return Nothing
            End If

        End Function

        ''' <summary>
        ''' Each of the 32 properties below asks for a fixed position, so a property grid shows them
        ''' as separate labelled rows. A category listed beyond the 32nd position is still built in
        ''' the constructor but is not exposed by any property.
        ''' </summary>
        <DisplayName("Catégorie tarifaire 01")> _
        Public ReadOnly Property CategorieTarifaire01() As ArticleTarifCategorie
            Get
                CategorieTarifaire01 = CategorieTarifaire(1)
            End Get
        End Property

        <DisplayName("Catégorie tarifaire 02")> _
        Public ReadOnly Property CategorieTarifaire02() As ArticleTarifCategorie
            Get
                CategorieTarifaire02 = CategorieTarifaire(2)
            End Get
        End Property

        <DisplayName("Catégorie tarifaire 03")> _
        Public ReadOnly Property CategorieTarifaire03() As ArticleTarifCategorie
            Get
                CategorieTarifaire03 = CategorieTarifaire(3)
            End Get
        End Property

        <DisplayName("Catégorie tarifaire 04")> _
        Public ReadOnly Property CategorieTarifaire04() As ArticleTarifCategorie
            Get
                CategorieTarifaire04 = CategorieTarifaire(4)
            End Get
        End Property

        <DisplayName("Catégorie tarifaire 05")> _
        Public ReadOnly Property CategorieTarifaire05() As ArticleTarifCategorie
            Get
                CategorieTarifaire05 = CategorieTarifaire(5)
            End Get
        End Property

        <DisplayName("Catégorie tarifaire 06")> _
        Public ReadOnly Property CategorieTarifaire06() As ArticleTarifCategorie
            Get
                CategorieTarifaire06 = CategorieTarifaire(6)
            End Get
        End Property

        <DisplayName("Catégorie tarifaire 07")> _
        Public ReadOnly Property CategorieTarifaire07() As ArticleTarifCategorie
            Get
                CategorieTarifaire07 = CategorieTarifaire(7)
            End Get
        End Property

        <DisplayName("Catégorie tarifaire 08")> _
        Public ReadOnly Property CategorieTarifaire08() As ArticleTarifCategorie
            Get
                CategorieTarifaire08 = CategorieTarifaire(8)
            End Get
        End Property

        <DisplayName("Catégorie tarifaire 09")> _
        Public ReadOnly Property CategorieTarifaire09() As ArticleTarifCategorie
            Get
                CategorieTarifaire09 = CategorieTarifaire(9)
            End Get
        End Property

        <DisplayName("Catégorie tarifaire 10")> _
        Public ReadOnly Property CategorieTarifaire10() As ArticleTarifCategorie
            Get
                CategorieTarifaire10 = CategorieTarifaire(10)
            End Get
        End Property

        <DisplayName("Catégorie tarifaire 11")> _
        Public ReadOnly Property CategorieTarifaire11() As ArticleTarifCategorie
            Get
                CategorieTarifaire11 = CategorieTarifaire(11)
            End Get
        End Property

        <DisplayName("Catégorie tarifaire 12")> _
        Public ReadOnly Property CategorieTarifaire12() As ArticleTarifCategorie
            Get
                CategorieTarifaire12 = CategorieTarifaire(12)
            End Get
        End Property

        <DisplayName("Catégorie tarifaire 13")> _
        Public ReadOnly Property CategorieTarifaire13() As ArticleTarifCategorie
            Get
                CategorieTarifaire13 = CategorieTarifaire(13)
            End Get
        End Property

        <DisplayName("Catégorie tarifaire 14")> _
        Public ReadOnly Property CategorieTarifaire14() As ArticleTarifCategorie
            Get
                CategorieTarifaire14 = CategorieTarifaire(14)
            End Get
        End Property

        <DisplayName("Catégorie tarifaire 15")> _
        Public ReadOnly Property CategorieTarifaire15() As ArticleTarifCategorie
            Get
                CategorieTarifaire15 = CategorieTarifaire(15)
            End Get
        End Property

        <DisplayName("Catégorie tarifaire 16")> _
        Public ReadOnly Property CategorieTarifaire16() As ArticleTarifCategorie
            Get
                CategorieTarifaire16 = CategorieTarifaire(16)
            End Get
        End Property

        <DisplayName("Catégorie tarifaire 17")> _
        Public ReadOnly Property CategorieTarifaire17() As ArticleTarifCategorie
            Get
                CategorieTarifaire17 = CategorieTarifaire(17)
            End Get
        End Property

        <DisplayName("Catégorie tarifaire 18")> _
        Public ReadOnly Property CategorieTarifaire18() As ArticleTarifCategorie
            Get
                CategorieTarifaire18 = CategorieTarifaire(18)
            End Get
        End Property

        <DisplayName("Catégorie tarifaire 19")> _
        Public ReadOnly Property CategorieTarifaire19() As ArticleTarifCategorie
            Get
                CategorieTarifaire19 = CategorieTarifaire(19)
            End Get
        End Property

        <DisplayName("Catégorie tarifaire 20")> _
        Public ReadOnly Property CategorieTarifaire20() As ArticleTarifCategorie
            Get
                CategorieTarifaire20 = CategorieTarifaire(20)
            End Get
        End Property

        <DisplayName("Catégorie tarifaire 21")> _
        Public ReadOnly Property CategorieTarifaire21() As ArticleTarifCategorie
            Get
                CategorieTarifaire21 = CategorieTarifaire(21)
            End Get
        End Property

        <DisplayName("Catégorie tarifaire 22")> _
        Public ReadOnly Property CategorieTarifaire22() As ArticleTarifCategorie
            Get
                CategorieTarifaire22 = CategorieTarifaire(22)
            End Get
        End Property

        <DisplayName("Catégorie tarifaire 23")> _
        Public ReadOnly Property CategorieTarifaire23() As ArticleTarifCategorie
            Get
                CategorieTarifaire23 = CategorieTarifaire(23)
            End Get
        End Property

        <DisplayName("Catégorie tarifaire 24")> _
        Public ReadOnly Property CategorieTarifaire24() As ArticleTarifCategorie
            Get
                CategorieTarifaire24 = CategorieTarifaire(24)
            End Get
        End Property

        <DisplayName("Catégorie tarifaire 25")> _
        Public ReadOnly Property CategorieTarifaire25() As ArticleTarifCategorie
            Get
                CategorieTarifaire25 = CategorieTarifaire(25)
            End Get
        End Property

        <DisplayName("Catégorie tarifaire 26")> _
        Public ReadOnly Property CategorieTarifaire26() As ArticleTarifCategorie
            Get
                CategorieTarifaire26 = CategorieTarifaire(26)
            End Get
        End Property

        <DisplayName("Catégorie tarifaire 27")> _
        Public ReadOnly Property CategorieTarifaire27() As ArticleTarifCategorie
            Get
                CategorieTarifaire27 = CategorieTarifaire(27)
            End Get
        End Property

        <DisplayName("Catégorie tarifaire 28")> _
        Public ReadOnly Property CategorieTarifaire28() As ArticleTarifCategorie
            Get
                CategorieTarifaire28 = CategorieTarifaire(28)
            End Get
        End Property

        <DisplayName("Catégorie tarifaire 29")> _
        Public ReadOnly Property CategorieTarifaire29() As ArticleTarifCategorie
            Get
                CategorieTarifaire29 = CategorieTarifaire(29)
            End Get
        End Property

        <DisplayName("Catégorie tarifaire 30")> _
        Public ReadOnly Property CategorieTarifaire30() As ArticleTarifCategorie
            Get
                CategorieTarifaire30 = CategorieTarifaire(30)
            End Get
        End Property

        <DisplayName("Catégorie tarifaire 31")> _
        Public ReadOnly Property CategorieTarifaire31() As ArticleTarifCategorie
            Get
                CategorieTarifaire31 = CategorieTarifaire(31)
            End Get
        End Property

        <DisplayName("Catégorie tarifaire 32")> _
        Public ReadOnly Property CategorieTarifaire32() As ArticleTarifCategorie
            Get
                CategorieTarifaire32 = CategorieTarifaire(32)
            End Get
        End Property

    End Class

    ''' <summary>
    ''' Wraps the price of one article in one tariff category, plus its quantity-discount lines. It
    ''' can be built from an existing price line, or from an article and a category, in which case
    ''' the matching line is searched for and may not exist.
    ''' </summary>
    <System.ComponentModel.TypeConverter(GetType(SerializableExpandableObjectConverter))> _
    Public Class ArticleTarifCategorie

        ''' <summary>
        ''' Kept separately from the price line so that Coefficient and Prix can still fall back to
        ''' the article's own values when no price line matched.
        ''' </summary>
        Private _IBOArticle As IBOArticle3
        Private _IBPCategorieTarif As IBPCategorieTarif
        ''' <summary>
        ''' Stays Nothing when the article has no price line whose category label matches. Every
        ''' property tests this field first and falls back to a default or to article values.
        ''' </summary>
        Private _IBOArticleTarifCategorie As IBOArticleTarifCategorie3

        ''' <summary>
        ''' Lazy caches for DO_Tarif and DO_Devise. Each is built at most once per instance, on
        ''' first read, and only while still Nothing.
        ''' </summary>
        Private _P_Cattarif As P_Cattarif = Nothing
        Private _P_Devise As P_Devise = Nothing

        ''' <summary>
        ''' Initialised at declaration and then replaced in each constructor, so a new wrapper
        ''' always starts with a fresh list.
        ''' </summary>
        Private _Remises As New List(Of ArticleTarifQteCategorie)


        ''' <summary>
        ''' Takes the article and category from the supplied price line itself. The discount lines
        ''' are then copied in the order the line's quantity factory lists them.
        ''' </summary>
        Public Sub New(ByVal IBOArticleTarifCategorie3 As IBOArticleTarifCategorie3)
            _IBOArticleTarifCategorie = IBOArticleTarifCategorie3
            _IBOArticle = _IBOArticleTarifCategorie.Article
            _IBPCategorieTarif = _IBOArticleTarifCategorie.CategorieTarif
            _Remises = New List(Of ArticleTarifQteCategorie)
            If Not _IBOArticleTarifCategorie Is Nothing Then
                For Each IBOArticleTarifQte3 As IBOArticleTarifQteCategorie3 In _IBOArticleTarifCategorie.FactoryArticleTarifQte.List
                    _Remises.Add(New ArticleTarifQteCategorie(IBOArticleTarifQte3))
                Next
            End If
        End Sub

        ''' <summary>
        ''' Used by ArticleCategoriesTarifaires. It finds this category's price line among all of
        ''' the article's category price lines by comparing the category label CT_Intitule as an
        ''' exact string. The first match in list order wins, so two categories sharing a label
        ''' would resolve to the same line.
        ''' </summary>
        Public Sub New(ByVal Article As IBOArticle3, ByVal IBPCategorieTarif As IBPCategorieTarif)
            _IBOArticle = Article
            _IBPCategorieTarif = IBPCategorieTarif

            'On cherche le tarif correspodant.
            _IBOArticleTarifCategorie = Nothing
            For Each IBOArticleTarifCategorie3 As IBOArticleTarifCategorie3 In _IBOArticle.FactoryArticleTarifCategorie.List
                If IBOArticleTarifCategorie3.CategorieTarif.CT_Intitule = _IBPCategorieTarif.CT_Intitule Then
                    _IBOArticleTarifCategorie = IBOArticleTarifCategorie3
                    Exit For
                End If
            Next

            ' The discount list is filled only when a matching price line was found. Otherwise
            ' Remises returns an empty list, not Nothing.
            _Remises = New List(Of ArticleTarifQteCategorie)
            If Not _IBOArticleTarifCategorie Is Nothing Then
                For Each IBOArticleTarifQte3 As IBOArticleTarifQteCategorie3 In _IBOArticleTarifCategorie.FactoryArticleTarifQte.List
                    _Remises.Add(New ArticleTarifQteCategorie(IBOArticleTarifQte3))
                Next
            End If
        End Sub

        <System.ComponentModel.TypeConverter(GetType(System.ComponentModel.ExpandableObjectConverter))> _
        <DisplayName("Remises")> _
        Public ReadOnly Property Remises() As List(Of ArticleTarifQteCategorie)
            Get
                Remises = _Remises
            End Get
        End Property

        ''' <summary>
        ''' Passes through the price line's Calcul flag. Returns False when there is no price line,
        ''' rather than reading any article-level setting.
        ''' </summary>
        <DisplayName("Prix de vente / prix de revient")> _
        Public ReadOnly Property Calcul() As Boolean
            Get
                If Not _IBOArticleTarifCategorie Is Nothing Then
                    Calcul = _IBOArticleTarifCategorie.Calcul
                Else
                    Calcul = False
                End If
            End Get
        End Property

        <DisplayName("Coefficient")> _
        Public ReadOnly Property Coefficient() As Double
            Get
                If Not _IBOArticleTarifCategorie Is Nothing Then
                    ' The fallback reads the article through the price line, not through
                    ' _IBOArticle. The two are the same article in both constructors.
                    If _IBOArticleTarifCategorie.Coefficient = 0 Then
                        Coefficient = _IBOArticleTarifCategorie.Article.AR_Coef
                    Else
                        Coefficient = _IBOArticleTarifCategorie.Coefficient
                    End If
                ElseIf Not _IBOArticle Is Nothing Then
                    Coefficient = _IBOArticle.AR_Coef
                Else
                    Coefficient = 0
                End If
            End Get
        End Property

        ''' <summary>
        ''' Built through P_Cattarif.Read from the category object on first access, then cached. If
        ''' Read returns Nothing, the cache stays empty and the read is tried again on the next get.
        ''' </summary>
        <System.ComponentModel.TypeConverter(GetType(System.ComponentModel.ExpandableObjectConverter))> _
        <DisplayName("Catégorie tarifaire")> _
        Public ReadOnly Property DO_Tarif() As P_Cattarif
            Get
                If _P_Cattarif Is Nothing Then
                    If Not _IBPCategorieTarif Is Nothing Then
                        _P_Cattarif = P_Cattarif.Read(_IBPCategorieTarif)
                    End If
                End If
                Return _P_Cattarif
            End Get
        End Property

        ''' <summary>
        ''' Wraps the price line's currency once and reuses it on later reads. With no price line
        ''' the cache is never filled, so Nothing is returned.
        ''' </summary>
        <System.ComponentModel.TypeConverter(GetType(System.ComponentModel.ExpandableObjectConverter))> _
        <DisplayName("Devise")> _
        Public ReadOnly Property DO_Devise() As P_Devise
            Get
                If Not _IBOArticleTarifCategorie Is Nothing _
                AndAlso _P_Devise Is Nothing _
                Then
                    _P_Devise = New P_Devise(_IBOArticleTarifCategorie.Devise)
                End If
                DO_Devise = _P_Devise
            End Get
        End Property

        ''' <summary>
        ''' Passes through the price line's hors-remise flag. Returns False when there is no price
        ''' line.
        ''' </summary>
        <DisplayName("Hors remise")> _
        Public ReadOnly Property IsHorsRemise() As Boolean
            Get
                If Not _IBOArticleTarifCategorie Is Nothing Then
                    IsHorsRemise = _IBOArticleTarifCategorie.IsHorsRemise
                Else
                    IsHorsRemise = False
                End If
            End Get
        End Property

        ''' <summary>
        ''' Same zero-means-unset rule as Coefficient, using the article's AR_PrixVen. For example,
        ''' line price 0 with AR_PrixVen 12.5 gives 12.5, and a line price of 10 gives 10. Note that
        ''' a price deliberately set to 0 on the line therefore cannot be shown.
        ''' </summary>
        <DisplayName("Prix")> _
        Public ReadOnly Property Prix() As Double
            Get
                If Not _IBOArticleTarifCategorie Is Nothing Then
                    If _IBOArticleTarifCategorie.Prix = 0 Then
                        Prix = _IBOArticleTarifCategorie.Article.AR_PrixVen
                    Else
                        Prix = _IBOArticleTarifCategorie.Prix
                    End If
                ElseIf Not _IBOArticle Is Nothing Then
                    Prix = _IBOArticle.AR_PrixVen
                Else
                    Prix = 0
                End If
            End Get
        End Property

        ''' <summary>
        ''' Unlike Prix, there is no fallback here: a zero currency price is returned as it is, and
        ''' 0 is returned when there is no price line.
        ''' </summary>
        <DisplayName("Prix en devise")> _
        Public ReadOnly Property PrixDevise() As Double
            Get
                If Not _IBOArticleTarifCategorie Is Nothing Then
                    PrixDevise = _IBOArticleTarifCategorie.PrixDevise
                Else
                    PrixDevise = 0
                End If
            End Get
        End Property

        ''' <summary>
        ''' Checks in this order. First, a discount range (GammeRemise) maps its G_Type to
        ''' "Montant", "Prix net" or "Quantité", and any other G_Type gives an empty string. If
        ''' there is no range, the hors-remise flag gives "Hors remise". Anything else gives
        ''' "Simple". Having no price line at all gives an empty string.
        ''' </summary>
        <DisplayName("Type de Remise")> _
        Public ReadOnly Property TypeRemise() As String
            Get
                If Not _IBOArticleTarifCategorie Is Nothing Then
                    If Not _IBOArticleTarifCategorie.GammeRemise Is Nothing Then
                        Select Case _IBOArticleTarifCategorie.GammeRemise.G_Type
                            Case GammeType.GammeTypeMontant
                                Return "Montant"
                            Case GammeType.GammeTypePrixNet
                                Return "Prix net"
                            Case GammeType.GammeTypeQtes
                                Return "Quantité"
                            Case Else
                                Return ""
                        End Select
                    ElseIf _IBOArticleTarifCategorie.IsHorsRemise Then
                        Return "Hors remise"
                    End If
                    Return "Simple"
                End If
                Return ""
            End Get
        End Property

        ''' <summary>
        ''' Text is whatever ToString yields for the price line's Remise object, so its format is
        ''' decided by that object and not by this class.
        ''' </summary>
        <DisplayName("Remise")> _
        Public ReadOnly Property Remise() As String
            Get
                If Not _IBOArticleTarifCategorie Is Nothing Then
                    Remise = _IBOArticleTarifCategorie.Remise.ToString()
                Else
                    Remise = ""
                End If
            End Get
        End Property

    End Class

    ''' <summary>
    ''' Wraps one client-specific price of an article with its quantity-discount lines. The
    ''' properties guard against a Nothing record, but the constructor does not.
    ''' </summary>
    <System.ComponentModel.TypeConverter(GetType(SerializableExpandableObjectConverter))> _
    Public Class ArticleTarifClient
        Private _IBOArticleTarifClient As IBOArticleTarifClient3

        Private _F_CompteT As F_CompteT_Client = Nothing
        Private _P_Devise As P_Devise = Nothing

        ''' <summary>
        ''' Reassigned in the constructor, so each wrapper gets its own list of
        ''' ArticleTarifQteClient entries built from the record's quantity factory.
        ''' </summary>
        Private _Remises As New List(Of ArticleTarifQteClient)


        ''' <summary>
        ''' Iterates the argument's quantity factory before anything else, so the argument must not
        ''' be Nothing for construction to succeed.
        ''' </summary>
        Public Sub New(ByVal IBOArticleTarifClient As IBOArticleTarifClient3)
            _IBOArticleTarifClient = IBOArticleTarifClient
            _Remises = New List(Of ArticleTarifQteClient)

            For Each IBOArticleTarifQte3 As IBOArticleTarifQteClient3 In IBOArticleTarifClient.FactoryArticleTarifQte.List
                _Remises.Add(New ArticleTarifQteClient(IBOArticleTarifQte3))
            Next

        End Sub

        <System.ComponentModel.TypeConverter(GetType(System.ComponentModel.ExpandableObjectConverter))> _
        <DisplayName("Remises")> _
        Public ReadOnly Property Remises() As List(Of ArticleTarifQteClient)
            Get
                Remises = _Remises
            End Get
        End Property

        ''' <summary>
        ''' Passes through the client price's Calcul flag. Returns False only when no record is
        ''' wrapped.
        ''' </summary>
        <DisplayName("Prix de vente / prix de revient")> _
        Public ReadOnly Property Calcul() As Boolean
            Get
                If Not _IBOArticleTarifClient Is Nothing Then
                    Calcul = _IBOArticleTarifClient.Calcul
                Else
                    Calcul = False
                End If
            End Get
        End Property

        ''' <summary>
        ''' Unlike the category tariff, a zero coefficient here is returned as it is, with no
        ''' fallback to the article's AR_Coef.
        ''' </summary>
        <DisplayName("Coefficient")> _
        Public ReadOnly Property Coefficient() As Double
            Get
                If Not _IBOArticleTarifClient Is Nothing Then
                    Return _IBOArticleTarifClient.Coefficient
                Else
                    Return 0
                End If
            End Get
        End Property

        ''' <summary>
        ''' Reads the client account on first access through F_CompteT_Client.Read, passing False as
        ''' its second argument, then caches it. Returns Nothing when no record is wrapped.
        ''' </summary>
        <System.ComponentModel.TypeConverter(GetType(System.ComponentModel.ExpandableObjectConverter))> _
        <DisplayName("Client")> _
        Public ReadOnly Property DO_Tarif() As F_CompteT_Client
            Get
                If Not _IBOArticleTarifClient Is Nothing _
                AndAlso _F_CompteT Is Nothing _
                Then
                    _F_CompteT = F_CompteT_Client.Read(_IBOArticleTarifClient.Client, False)
                End If
                DO_Tarif = _F_CompteT

            End Get
        End Property

        ''' <summary>
        ''' Wraps the client price's currency once and reuses it on later reads.
        ''' </summary>
        <System.ComponentModel.TypeConverter(GetType(System.ComponentModel.ExpandableObjectConverter))> _
        <DisplayName("Devise")> _
        Public ReadOnly Property DO_Devise() As P_Devise
            Get
                If Not _IBOArticleTarifClient Is Nothing _
                AndAlso _P_Devise Is Nothing _
                Then
                    _P_Devise = New P_Devise(_IBOArticleTarifClient.Devise)
                End If
                DO_Devise = _P_Devise
            End Get
        End Property

        ''' <summary>
        ''' Passes through the client price's hors-remise flag. Returns False only when no record is
        ''' wrapped.
        ''' </summary>
        <DisplayName("Hors remise")> _
        Public ReadOnly Property IsHorsRemise() As Boolean
            Get
                If Not _IBOArticleTarifClient Is Nothing Then
                    IsHorsRemise = _IBOArticleTarifClient.IsHorsRemise
                Else
                    IsHorsRemise = False
                End If
            End Get
        End Property

        ''' <summary>
        ''' A zero client price falls back to the sale price AR_PrixVen of the record's article. For
        ''' example, 0 with AR_PrixVen 8 gives 8. There is no separate article fallback when the
        ''' record itself is missing.
        ''' </summary>
        <DisplayName("Prix")> _
        Public ReadOnly Property Prix() As Double
            Get
                If Not _IBOArticleTarifClient Is Nothing Then
                    If _IBOArticleTarifClient.Prix = 0 Then
                        Prix = _IBOArticleTarifClient.Article.AR_PrixVen
                    Else
                        Prix = _IBOArticleTarifClient.Prix
                    End If
                Else
                    Prix = 0
                End If
            End Get
        End Property

        ''' <summary>
        ''' Returned as stored, with no fallback for zero, unlike Prix.
        ''' </summary>
        <DisplayName("Prix en devise")> _
        Public ReadOnly Property PrixDevise() As Double
            Get
                If Not _IBOArticleTarifClient Is Nothing Then
                    PrixDevise = _IBOArticleTarifClient.PrixDevise
                Else
                    PrixDevise = 0
                End If
            End Get
        End Property

        ''' <summary>
        ''' Same decision order as the category tariff: the range type first, then the hors-remise
        ''' flag, then "Simple". An empty string means either no record or an unrecognised range
        ''' type.
        ''' </summary>
        <DisplayName("Type de Remise")> _
        Public ReadOnly Property TypeRemise() As String
            Get
                If Not _IBOArticleTarifClient Is Nothing Then
                    If Not _IBOArticleTarifClient.GammeRemise Is Nothing Then
                        Select Case _IBOArticleTarifClient.GammeRemise.G_Type
                            Case GammeType.GammeTypeMontant
                                Return "Montant"
                            Case GammeType.GammeTypePrixNet
                                Return "Prix net"
                            Case GammeType.GammeTypeQtes
                                Return "Quantité"
                            Case Else
                                Return ""
                        End Select
                    ElseIf _IBOArticleTarifClient.IsHorsRemise Then
                        Return "Hors remise"
                    End If
                    Return "Simple"
                End If
                Return ""
            End Get
        End Property

        ''' <summary>
        ''' Text comes from ToString on the record's Remise object.
        ''' </summary>
        <DisplayName("Remise")> _
        Public ReadOnly Property Remise() As String
            Get
                If Not _IBOArticleTarifClient Is Nothing Then
                    Remise = _IBOArticleTarifClient.Remise.ToString
                Else
                    Remise = ""
                End If
            End Get
        End Property

    End Class

    ''' <summary>
    ''' Wraps one supplier price of an article: reference, purchase prices, unit, conversion, lead
    ''' time and discount lines. The constructor enumerates the record's quantity factory
    ''' immediately, so it needs a non-Nothing record.
    ''' </summary>
    <System.ComponentModel.TypeConverter(GetType(SerializableExpandableObjectConverter))> _
    Public Class ArticleTarifFournisseur
        Private _IBOArticleTarifFournisseur As IBOArticleTarifFournisseur3

        ''' <summary>
        ''' Lazy caches for DO_Tarif, DO_Devise, AR_UniteVen and AR_Ref. Each is filled at most
        ''' once, on first read.
        ''' </summary>
        Private _Fournisseur As F_CompteT_Fournisseur = Nothing
        Private _P_Devise As P_Devise = Nothing
        Private _P_Unite As P_Unite = Nothing
        Private _F_Article As F_Article = Nothing

        ''' <summary>
        ''' Reassigned in the constructor, so each wrapper gets its own list built from the supplier
        ''' record's quantity factory.
        ''' </summary>
        Private _Remises As New List(Of ArticleTarifQteFournisseur)

        Public Sub New(ByVal IBOArticleTarifFournisseur As IBOArticleTarifFournisseur3)
            _IBOArticleTarifFournisseur = IBOArticleTarifFournisseur
            _Remises = New List(Of ArticleTarifQteFournisseur)

            For Each IBOArticleTarifQte3 As IBOArticleTarifQteFournisseur3 In _IBOArticleTarifFournisseur.FactoryArticleTarifQte.List
                _Remises.Add(New ArticleTarifQteFournisseur(IBOArticleTarifQte3))
            Next

        End Sub

        <System.ComponentModel.TypeConverter(GetType(System.ComponentModel.ExpandableObjectConverter))> _
        <DisplayName("Remises")> _
        Public ReadOnly Property Remises() As List(Of ArticleTarifQteFournisseur)
            Get
                Remises = _Remises
            End Get
        End Property

        ''' <summary>
        ''' Reads the supplier account on first access through F_CompteT_Fournisseur.Read, passing
        ''' False as its second argument, then caches it. Returns Nothing when no record is wrapped.
        ''' </summary>
        <System.ComponentModel.TypeConverter(GetType(System.ComponentModel.ExpandableObjectConverter))> _
        <DisplayName("Fournisseur")> _
        Public ReadOnly Property DO_Tarif() As F_CompteT_Fournisseur
            Get
                If Not _IBOArticleTarifFournisseur Is Nothing _
                AndAlso _Fournisseur Is Nothing _
                Then
                    _Fournisseur = F_CompteT_Fournisseur.Read(_IBOArticleTarifFournisseur.Fournisseur, False)
                End If
                DO_Tarif = _Fournisseur
            End Get
        End Property

        ''' <summary>
        ''' Also requires the record's Article to be present before building F_Article.Read from it.
        ''' If that article is Nothing, the cache stays empty and Nothing is returned.
        ''' </summary>
        <DisplayName("Article")> _
        Public ReadOnly Property AR_Ref() As F_Article
            Get
                If Not _IBOArticleTarifFournisseur Is Nothing _
                AndAlso Not _IBOArticleTarifFournisseur.Article Is Nothing _
                AndAlso _F_Article Is Nothing _
                Then
                    _F_Article = F_Article.Read(_IBOArticleTarifFournisseur.Article, False)
                End If
                AR_Ref = _F_Article

            End Get
        End Property

        ''' <summary>
        ''' The supplier's own reference for the article. Returns an empty string when no record is
        ''' wrapped.
        ''' </summary>
        <DisplayName("Référence")> _
        Public ReadOnly Property AF_RefFourniss() As String
            Get
                If Not _IBOArticleTarifFournisseur Is Nothing Then
                    AF_RefFourniss = _IBOArticleTarifFournisseur.Reference
                Else
                    AF_RefFourniss = ""
                End If
            End Get
        End Property

        ''' <summary>
        ''' Purchase price as stored on the supplier record, with no zero fallback. Returns 0 when
        ''' no record is wrapped.
        ''' </summary>
        <DisplayName("Prix achat")> _
        Public ReadOnly Property AF_PrixAch() As Double
            Get
                If Not _IBOArticleTarifFournisseur Is Nothing Then
                    AF_PrixAch = _IBOArticleTarifFournisseur.Prix
                Else
                    AF_PrixAch = 0
                End If
            End Get
        End Property

        ''' <summary>
        ''' The purchase unit is wrapped once on first read. Unlike the other cached properties,
        ''' Nothing is returned explicitly whenever no record is wrapped, even if the cache was
        ''' filled earlier.
        ''' </summary>
        <System.ComponentModel.TypeConverter(GetType(System.ComponentModel.ExpandableObjectConverter))> _
        <DisplayName("Unité d'achat")> _
        Public ReadOnly Property AR_UniteVen() As P_Unite
            Get
                If Not _IBOArticleTarifFournisseur Is Nothing Then
                    If _P_Unite Is Nothing Then
                        _P_Unite = New P_Unite(_IBOArticleTarifFournisseur.Unite)
                    End If
                    AR_UniteVen = _P_Unite
                Else
                    AR_UniteVen = Nothing
                End If
            End Get
        End Property

        ''' <summary>
        ''' Passed through from the supplier record. Returns 0 when no record is wrapped.
        ''' </summary>
        <DisplayName("Conversion")> _
        Public ReadOnly Property AF_Conversion() As Double
            Get
                If Not _IBOArticleTarifFournisseur Is Nothing Then
                    Return _IBOArticleTarifFournisseur.AF_Conversion
                Else
                    Return 0
                End If
            End Get
        End Property

        ''' <summary>
        ''' Lead time as stored on the supplier record. Returns 0 when no record is wrapped.
        ''' </summary>
        <DisplayName("Délai approvisionnement")> _
        Public ReadOnly Property AF_DelaiAppro() As Integer
            Get
                If Not _IBOArticleTarifFournisseur Is Nothing Then
                    AF_DelaiAppro = _IBOArticleTarifFournisseur.AF_DelaiAppro
                Else
                    AF_DelaiAppro = 0
                End If
            End Get
        End Property

        ''' <summary>
        ''' Guarantee value as stored on the supplier record. Returns 0 when no record is wrapped.
        ''' </summary>
        <DisplayName("Garantie")> _
        Public ReadOnly Property AF_Garantie() As Integer
            Get
                If Not _IBOArticleTarifFournisseur Is Nothing Then
                    AF_Garantie = _IBOArticleTarifFournisseur.AF_Garantie
                Else
                    AF_Garantie = 0
                End If
            End Get
        End Property

        ''' <summary>
        ''' Packing quantity as stored on the supplier record. Returns 0 when no record is wrapped.
        ''' </summary>
        <DisplayName("Colisage")> _
        Public ReadOnly Property AF_Colisage() As Double
            Get
                If Not _IBOArticleTarifFournisseur Is Nothing Then
                    Return _IBOArticleTarifFournisseur.AF_Colisage
                Else
                    Return 0
                End If
            End Get
        End Property

        ''' <summary>
        ''' Minimum order quantity as stored on the supplier record. Returns 0 when no record is
        ''' wrapped.
        ''' </summary>
        <DisplayName("Quantité mini")> _
        Public ReadOnly Property AF_QteMini() As Double
            Get
                If Not _IBOArticleTarifFournisseur Is Nothing Then
                    Return _IBOArticleTarifFournisseur.AF_QteMini
                Else
                    Return 0
                End If
            End Get
        End Property

        ''' <summary>
        ''' True only when the article's FournisseurPrincipal is the very same object reference as
        ''' this record, because the Is operator compares identity rather than field values.
        ''' </summary>
        <DisplayName("Principal")> _
        Public ReadOnly Property AF_Principal() As Boolean
            Get
                If Not _IBOArticleTarifFournisseur Is Nothing Then
                    AF_Principal = (_IBOArticleTarifFournisseur Is _IBOArticleTarifFournisseur.Article.FournisseurPrincipal)
                Else
                    AF_Principal = False
                End If
            End Get
        End Property

        ''' <summary>
        ''' Currency purchase price, returned as stored with no fallback for zero.
        ''' </summary>
        <DisplayName("Prix achat en devise")> _
        Public ReadOnly Property AF_PrixDev() As Double
            Get
                If Not _IBOArticleTarifFournisseur Is Nothing Then
                    AF_PrixDev = _IBOArticleTarifFournisseur.PrixDevise
                Else
                    AF_PrixDev = 0
                End If
            End Get
        End Property

        ''' <summary>
        ''' Wraps the supplier price's currency once and reuses it on later reads.
        ''' </summary>
        <System.ComponentModel.TypeConverter(GetType(System.ComponentModel.ExpandableObjectConverter))> _
        <DisplayName("Devise")> _
        Public ReadOnly Property DO_Devise() As P_Devise
            Get
                If Not _IBOArticleTarifFournisseur Is Nothing _
                AndAlso _P_Devise Is Nothing _
                Then
                    _P_Devise = New P_Devise(_IBOArticleTarifFournisseur.Devise)
                End If
                DO_Devise = _P_Devise

            End Get
        End Property

        ''' <summary>
        ''' Same decision order as the other tariffs: the discount range type first, then the
        ''' hors-remise flag, then "Simple". An empty string means no record or an unrecognised
        ''' range type.
        ''' </summary>
        <DisplayName("Type de Remise")> _
        Public ReadOnly Property TypeRemise() As String
            Get
                If Not _IBOArticleTarifFournisseur Is Nothing Then
                    If Not _IBOArticleTarifFournisseur.GammeRemise Is Nothing Then
                        Select Case _IBOArticleTarifFournisseur.GammeRemise.G_Type
                            Case GammeType.GammeTypeMontant
                                Return "Montant"
                            Case GammeType.GammeTypePrixNet
                                Return "Prix net"
                            Case GammeType.GammeTypeQtes
                                Return "Quantité"
                            Case Else
                                Return ""
                        End Select
                    ElseIf _IBOArticleTarifFournisseur.IsHorsRemise Then
                        Return "Hors remise"
                    End If
                    Return "Simple"
                End If
                Return ""
            End Get
        End Property

        ''' <summary>
        ''' Text comes from ToString on the supplier record's Remise object. Returns an empty string
        ''' when no record is wrapped.
        ''' </summary>
        <DisplayName("Remise")> _
        Public ReadOnly Property AF_Remise() As String
            Get
                If Not _IBOArticleTarifFournisseur Is Nothing Then
                    AF_Remise = _IBOArticleTarifFournisseur.Remise.ToString()
                Else
                    AF_Remise = ""
                End If
            End Get
        End Property

        ''' <summary>
        ''' Passed through from the supplier record. Returns 0 when no record is wrapped.
        ''' </summary>
        <DisplayName("Diviseur de conversion")> _
        Public ReadOnly Property AF_ConvDiv() As Double
            Get
                If Not _IBOArticleTarifFournisseur Is Nothing Then
                    Return _IBOArticleTarifFournisseur.AF_ConvDiv
                Else
                    Return 0
                End If
            End Get
        End Property

        ''' <summary>
        ''' Returns the same IsHorsRemise flag that TypeRemise tests, shown under the label "Hors
        ''' remise".
        ''' </summary>
        <DisplayName("Hors remise")> _
        Public ReadOnly Property AF_TypeRem() As Boolean
            Get
                If Not _IBOArticleTarifFournisseur Is Nothing Then
                    AF_TypeRem = _IBOArticleTarifFournisseur.IsHorsRemise
                Else
                    AF_TypeRem = False
                End If
            End Get
        End Property

        ''' <summary>
        ''' Barcode as stored on the supplier record. Returns an empty string when no record is
        ''' wrapped.
        ''' </summary>
        <DisplayName("Code barres")> _
        Public ReadOnly Property AF_CodeBarre() As String
            Get
                If Not _IBOArticleTarifFournisseur Is Nothing Then
                    AF_CodeBarre = _IBOArticleTarifFournisseur.AF_CodeBarre
                Else
                    AF_CodeBarre = ""
                End If
            End Get
        End Property

    End Class

End Namespace
