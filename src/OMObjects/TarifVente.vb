Option Strict On
Option Explicit On 

Imports System.ComponentModel
Imports FenvaRio.Sage.ObjetsMetiers.Tables

Namespace OMObjects
    ''' <summary>
    ''' Read-only view of one quantity-bracket price line held by an Objets100cLib client tariff
    ''' object. Every property reads straight through to the wrapped object on each access, so it
    ''' always shows the object's current state. Each property falls back to 0 or an empty string
    ''' when no object was supplied.
    ''' </summary>
    <TypeConverter(GetType(SerializableExpandableObjectConverter))> _
    Public Class ArticleTarifQteClient
        ''' <summary>
        ''' The reference is stored exactly as given. Passing Nothing is accepted and makes every
        ''' property return its default instead of failing.
        ''' </summary>
        Public Sub New(ByVal IBOArticleTarifQteClient As Objets100cLib.IBOArticleTarifQteClient3)
            _IBOArticleTarifQteClient = IBOArticleTarifQteClient
        End Sub

        Private _IBOArticleTarifQteClient As Objets100cLib.IBOArticleTarifQteClient3

        ''' <summary>
        ''' Upper bound of the bracket as reported by the wrapped object. It is 0 when the wrapper
        ''' is empty, which a display cannot tell apart from a real bound of 0.
        ''' </summary>
        <DisplayName("Jusqu'à")> _
        Public ReadOnly Property BorneSup() As Double
            Get
                Dim d As Double
                d = 0
                If _IBOArticleTarifQteClient IsNot Nothing Then
                    d = _IBOArticleTarifQteClient.BorneSup
                End If
                Return d
            End Get
        End Property

        ''' <summary>
        ''' Net price of the bracket, read on every access and not cached.
        ''' </summary>
        <DisplayName("Prix Net")> _
        Public ReadOnly Property PrixNet() As Double
            Get
                Dim d As Double
                d = 0
                If _IBOArticleTarifQteClient IsNot Nothing Then
                    d = _IBOArticleTarifQteClient.PrixNet
                End If
                Return d
            End Get
        End Property

        ''' <summary>
        ''' The discount is exposed as the text produced by the wrapped Remise value's ToString. A
        ''' grid therefore shows it as the library formats it, not as a number, and an empty wrapper
        ''' shows an empty string.
        ''' </summary>
        <DisplayName("Remise")> _
        Public ReadOnly Property Remise() As String
            Get
                Dim s As String
                s = ""
                If _IBOArticleTarifQteClient IsNot Nothing Then
                    s = _IBOArticleTarifQteClient.Remise.ToString
                End If
                Return s
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Same read-through pattern as the client bracket wrapper, but over a category tariff bracket.
    ''' No value is cached, so each read queries the underlying object again.
    ''' </summary>
    <TypeConverter(GetType(SerializableExpandableObjectConverter))> _
    Public Class ArticleTarifQteCategorie
        Public Sub New(ByVal IBOArticleTarifQteCategorie As Objets100cLib.IBOArticleTarifQteCategorie3)
            _IBOArticleTarifQteCategorie = IBOArticleTarifQteCategorie
        End Sub

        Private _IBOArticleTarifQteCategorie As Objets100cLib.IBOArticleTarifQteCategorie3

        <DisplayName("Jusqu'à")> _
        Public ReadOnly Property BorneSup() As Double
            Get
                Dim d As Double
                d = 0
                If _IBOArticleTarifQteCategorie IsNot Nothing Then
                    d = _IBOArticleTarifQteCategorie.BorneSup
                End If
                Return d
            End Get
        End Property

        ''' <summary>
        ''' Net price of the category bracket; 0 when no object is held.
        ''' </summary>
        <DisplayName("Prix Net")> _
        Public ReadOnly Property PrixNet() As Double
            Get
                Dim d As Double
                d = 0
                If _IBOArticleTarifQteCategorie IsNot Nothing Then
                    d = _IBOArticleTarifQteCategorie.PrixNet
                End If
                Return d
            End Get
        End Property

        ''' <summary>
        ''' Category bracket discount as text; an empty string, not "0", when the wrapper is empty.
        ''' </summary>
        <DisplayName("Remise")> _
        Public ReadOnly Property Remise() As String
            Get
                Dim s As String
                s = ""
                If _IBOArticleTarifQteCategorie IsNot Nothing Then
                    s = _IBOArticleTarifQteCategorie.Remise.ToString
                End If
                Return s
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Supplier-side counterpart of the bracket wrappers, with the same three properties and the
    ''' same defaults for an empty wrapper.
    ''' </summary>
    <TypeConverter(GetType(SerializableExpandableObjectConverter))> _
    Public Class ArticleTarifQteFournisseur
        Public Sub New(ByVal IBOArticleTarifQteFournisseur As Objets100cLib.IBOArticleTarifQteFournisseur3)
            _IBOArticleTarifQteFournisseur = IBOArticleTarifQteFournisseur
        End Sub

        Private _IBOArticleTarifQteFournisseur As Objets100cLib.IBOArticleTarifQteFournisseur3

        <DisplayName("Jusqu'à")> _
        Public ReadOnly Property BorneSup() As Double
            Get
                Dim d As Double
                d = 0
                If _IBOArticleTarifQteFournisseur IsNot Nothing Then
                    d = _IBOArticleTarifQteFournisseur.BorneSup
                End If
                Return d
            End Get
        End Property

        ''' <summary>
        ''' Supplier net price for the bracket, read through on each access.
        ''' </summary>
        <DisplayName("Prix Net")> _
        Public ReadOnly Property PrixNet() As Double
            Get
                Dim d As Double
                d = 0
                If _IBOArticleTarifQteFournisseur IsNot Nothing Then
                    d = _IBOArticleTarifQteFournisseur.PrixNet
                End If
                Return d
            End Get
        End Property

        ''' <summary>
        ''' Supplier bracket discount as text; an empty string when nothing is wrapped.
        ''' </summary>
        <DisplayName("Remise")> _
        Public ReadOnly Property Remise() As String
            Get
                Dim s As String
                s = ""
                If _IBOArticleTarifQteFournisseur IsNot Nothing Then
                    s = _IBOArticleTarifQteFournisseur.Remise.ToString
                End If
                Return s
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Wraps an article's client tariff line for display. Scalar properties read through on each
    ''' access, while the linked article and currency are built once, on first access, and kept in
    ''' private fields.
    ''' </summary>
    <TypeConverter(GetType(SerializableExpandableObjectConverter))> _
    Public Class ClientTarifArticle
        Public Sub New(ByVal IBOArticleTarifClient As Objets100cLib.IBOArticleTarifClient3)
            _IBOArticleTarifClient = IBOArticleTarifClient
        End Sub

        Private _IBOArticleTarifClient As Objets100cLib.IBOArticleTarifClient3

        ''' <summary>
        ''' Calcul is set through the property name, which is Visual Basic's implicit return value,
        ''' instead of a Return statement. It is False when no object is wrapped.
        ''' </summary>
        <DisplayName("Prix de vente / prix de revient")> _
        Public ReadOnly Property Calcul() As Boolean
            Get
                If _IBOArticleTarifClient IsNot Nothing Then
                    Calcul = _IBOArticleTarifClient.Calcul
                Else
                    Calcul = False
                End If
            End Get
        End Property

        ''' <summary>
        ''' Coefficient as stored on the wrapped line; 0 when empty.
        ''' </summary>
        <DisplayName("Coefficient")> _
        Public ReadOnly Property Coefficient() As Double
            Get
                Dim d As Double
                d = 0
                If _IBOArticleTarifClient IsNot Nothing Then
                    d = _IBOArticleTarifClient.Coefficient
                End If
                Return d
            End Get
        End Property

        ''' <summary>
        ''' Resolves the linked article lazily. The first read calls F_Article.Read with the wrapped
        ''' object's Article and caches the result in _F_Article. Later reads return that cached
        ''' instance even if the underlying line has since changed. With no wrapped object the field
        ''' stays Nothing and Nothing is returned.
        ''' </summary>
        <DisplayName("Article")> _
        <TypeConverter(GetType(System.ComponentModel.ExpandableObjectConverter))> _
        Public ReadOnly Property AR_Ref() As F_Article
            Get

                If _IBOArticleTarifClient IsNot Nothing Then
                    If _F_Article Is Nothing Then
                        _F_Article = F_Article.Read(_IBOArticleTarifClient.Article, False)
                    End If
                End If
                Return _F_Article

            End Get
        End Property

        ''' <summary>
        ''' Cache for AR_Ref; it stays Nothing until the first read with a wrapped object.
        ''' </summary>
        Private _F_Article As F_Article = Nothing

        ''' <summary>
        ''' The currency wrapper is built on first read from the wrapped object's Devise and reused
        ''' afterwards. It is Nothing when the wrapper is empty.
        ''' </summary>
        <DisplayName("Devise")> _
        <TypeConverter(GetType(System.ComponentModel.ExpandableObjectConverter))> _
        Public ReadOnly Property DO_Devise() As P_Devise
            Get

                If _IBOArticleTarifClient IsNot Nothing Then
                    If _P_Devise Is Nothing Then
                        _P_Devise = New P_Devise(_IBOArticleTarifClient.Devise)
                    End If
                End If
                Return _P_Devise

            End Get
        End Property

        Private _P_Devise As P_Devise = Nothing

        ''' <summary>
        ''' Hors remise flag, using implicit return; it is preset to False so an empty wrapper
        ''' yields False.
        ''' </summary>
        <DisplayName("Hors remise")> _
        Public ReadOnly Property IsHorsRemise() As Boolean
            Get
                IsHorsRemise = False
                If _IBOArticleTarifClient IsNot Nothing Then
                    IsHorsRemise = _IBOArticleTarifClient.IsHorsRemise
                End If
            End Get
        End Property

        ''' <summary>
        ''' A stored price of exactly 0 is replaced by the article's AR_PrixVen. For example, Prix =
        ''' 0 with AR_PrixVen = 12.5 yields 12.5, while Prix = 9.8 yields 9.8 whatever the article
        ''' price. The fallback reads the wrapped object's Article on each access, not the cached
        ''' _F_Article.
        ''' </summary>
        <DisplayName("Prix")> _
        Public ReadOnly Property Prix() As Double
            Get
                Dim d As Double
                d = 0

                If _IBOArticleTarifClient IsNot Nothing Then
                    If _IBOArticleTarifClient.Prix = 0 Then

                        d = _IBOArticleTarifClient.Article.AR_PrixVen

                    Else

                        d = _IBOArticleTarifClient.Prix

                    End If
                End If
                Return d
            End Get
        End Property

        ''' <summary>
        ''' The price in currency is returned as stored, with no fallback to the article price,
        ''' unlike Prix. A line with PrixDevise 0 therefore shows 0.
        ''' </summary>
        <DisplayName("Prix en devise")> _
        Public ReadOnly Property PrixDevise() As Double
            Get
                Dim d As Double
                d = 0
                If _IBOArticleTarifClient IsNot Nothing Then
                    d = _IBOArticleTarifClient.PrixDevise
                End If
                Return d
            End Get
        End Property

        ''' <summary>
        ''' The line discount as text; an empty string when nothing is wrapped.
        ''' </summary>
        <DisplayName("Remise")> _
        Public ReadOnly Property Remise() As String
            Get
                Dim s As String
                s = ""
                If _IBOArticleTarifClient IsNot Nothing Then
                    s = _IBOArticleTarifClient.Remise.ToString
                End If
                Return s
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Wraps a family client tariff line. Family and currency are resolved lazily and cached, as in
    ''' the article version. Other values read through and return defaults when no object is held.
    ''' </summary>
    <TypeConverter(GetType(SerializableExpandableObjectConverter))> _
    Public Class ClientTarifFamille
        Public Sub New(ByVal IBOFamilleTarifClient As Objets100cLib.IBOFamilleTarifClient)
            _IBOFamilleTarifClient = IBOFamilleTarifClient
        End Sub

        Private _IBOFamilleTarifClient As Objets100cLib.IBOFamilleTarifClient

        <DisplayName("Prix de vente / prix de revient")> _
        Public ReadOnly Property Calcul() As Boolean
            Get
                If _IBOFamilleTarifClient IsNot Nothing Then
                    Calcul = _IBOFamilleTarifClient.Calcul
                Else
                    Calcul = False
                End If
            End Get
        End Property

        ''' <summary>
        ''' The family is read with F_Famille.Read from the wrapped Famille on first access and kept
        ''' in _F_Famille, so later reads skip the lookup.
        ''' </summary>
        <DisplayName("Famille")> _
        <TypeConverter(GetType(System.ComponentModel.ExpandableObjectConverter))> _
        Public ReadOnly Property FA_CodeFamille() As F_Famille
            Get
                If _IBOFamilleTarifClient IsNot Nothing Then
                    If _F_Famille Is Nothing Then
                        _F_Famille = F_Famille.Read(_IBOFamilleTarifClient.Famille)
                    End If
                End If
                Return _F_Famille
            End Get
        End Property

        Private _F_Famille As F_Famille = Nothing

        ''' <summary>
        ''' Family coefficient, read on each access; 0 for an empty wrapper.
        ''' </summary>
        <DisplayName("Coefficient")> _
        Public ReadOnly Property Coefficient() As Double
            Get
                Dim d As Double
                d = 0
                If _IBOFamilleTarifClient IsNot Nothing Then
                    d = _IBOFamilleTarifClient.Coefficient
                End If
                Return d
            End Get
        End Property

        ''' <summary>
        ''' The currency is built from the wrapped Devise once, then served from _P_Devise.
        ''' </summary>
        <DisplayName("Devise")> _
        <TypeConverter(GetType(System.ComponentModel.ExpandableObjectConverter))> _
        Public ReadOnly Property DO_Devise() As P_Devise
            Get
                If _IBOFamilleTarifClient IsNot Nothing Then
                    If _P_Devise Is Nothing Then
                        _P_Devise = New P_Devise(_IBOFamilleTarifClient.Devise)
                    End If
                End If
                Return _P_Devise
            End Get
        End Property

        Private _P_Devise As P_Devise = Nothing

        Private _P_Cattarif As P_Cattarif = Nothing

        <DisplayName("Hors remise")> _
        Public ReadOnly Property IsHorsRemise() As Boolean
            Get
                IsHorsRemise = False
                If _IBOFamilleTarifClient IsNot Nothing Then
                    IsHorsRemise = _IBOFamilleTarifClient.IsHorsRemise
                End If
            End Get
        End Property

        ''' <summary>
        ''' Returns the wrapped PrixTTC flag; False when no object is wrapped.
        ''' </summary>
        <DisplayName("Prix TTC")> _
        Public ReadOnly Property FT_PrixTTC() As Boolean
            Get
                FT_PrixTTC = False
                If _IBOFamilleTarifClient IsNot Nothing Then
                    FT_PrixTTC = _IBOFamilleTarifClient.PrixTTC
                End If
            End Get
        End Property

        ''' <summary>
        ''' Family discount as text; an empty string when empty.
        ''' </summary>
        <DisplayName("Remise")> _
        Public ReadOnly Property Remise() As String
            Get
                Dim s As String
                s = ""
                If _IBOFamilleTarifClient IsNot Nothing Then
                    s = _IBOFamilleTarifClient.Remise.ToString
                End If
                Return s
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Wraps a family supplier tariff line. Packaging, conversion, lead time, warranty, minimum
    ''' quantity and discount are read through on each access. Family, purchase unit and currency
    ''' are built once and cached.
    ''' </summary>
    <TypeConverter(GetType(SerializableExpandableObjectConverter))> _
    Public Class FournisseurTarifFamille
        Public Sub New(ByVal IBOFamilleTarifFournisseur As Objets100cLib.IBOFamilleTarifFournisseur)
            _IBOFamilleTarifFournisseur = IBOFamilleTarifFournisseur
        End Sub

        Private _IBOFamilleTarifFournisseur As Objets100cLib.IBOFamilleTarifFournisseur

        ''' <summary>
        ''' Family lookup is cached after the first successful read, as in ClientTarifFamille.
        ''' </summary>
        <DisplayName("Famille")> _
            <TypeConverter(GetType(System.ComponentModel.ExpandableObjectConverter))> _
            Public ReadOnly Property FA_CodeFamille() As F_Famille
            Get
                If _IBOFamilleTarifFournisseur IsNot Nothing Then
                    If _F_Famille Is Nothing Then
                        _F_Famille = F_Famille.Read(_IBOFamilleTarifFournisseur.Famille)
                    End If
                End If
                Return _F_Famille
            End Get
        End Property

        Private _F_Famille As F_Famille = Nothing

        ''' <summary>
        ''' Packaging quantity from FF_Colisage; 0 when empty.
        ''' </summary>
        <DisplayName("Colisage")> _
        Public ReadOnly Property FF_Colisage() As Double
            Get
                Dim d As Double
                d = 0
                If _IBOFamilleTarifFournisseur IsNot Nothing Then
                    d = _IBOFamilleTarifFournisseur.FF_Colisage
                End If
                Return d
            End Get
        End Property

        ''' <summary>
        ''' AF_ConvDiv returns the wrapped FF_ConvDiv value. The property name differs from the
        ''' source member, so code or bindings must use AF_ConvDiv.
        ''' </summary>
        <DisplayName("Diviseur de conversion")> _
        Public ReadOnly Property AF_ConvDiv() As Double
            Get
                Dim d As Double
                d = 0
                If _IBOFamilleTarifFournisseur IsNot Nothing Then
                    d = _IBOFamilleTarifFournisseur.FF_ConvDiv
                End If
                Return d
            End Get
        End Property

        ''' <summary>
        ''' Conversion factor from FF_Conversion; 0 for an empty wrapper.
        ''' </summary>
        <DisplayName("Conversion")> _
        Public ReadOnly Property FF_Conversion() As Double
            Get
                Dim d As Double
                d = 0
                If _IBOFamilleTarifFournisseur IsNot Nothing Then
                    d = _IBOFamilleTarifFournisseur.FF_Conversion
                End If
                Return d
            End Get
        End Property

        ''' <summary>
        ''' Supply lead time as an Integer read from FF_DelaiAppro; 0 when no object is held.
        ''' </summary>
        <DisplayName("Délai approvisionnement")> _
        Public ReadOnly Property FF_DelaiAppro() As Integer
            Get
                Dim i As Integer
                i = 0
                If _IBOFamilleTarifFournisseur IsNot Nothing Then
                    i = _IBOFamilleTarifFournisseur.FF_DelaiAppro
                End If
                Return i
            End Get
        End Property

        ''' <summary>
        ''' Warranty value as an Integer; 0 when empty.
        ''' </summary>
        <DisplayName("Garantie")> _
        Public ReadOnly Property FF_Garantie() As Integer
            Get
                Dim i As Integer
                i = 0
                If _IBOFamilleTarifFournisseur IsNot Nothing Then
                    i = _IBOFamilleTarifFournisseur.FF_Garantie
                End If
                Return i
            End Get
        End Property

        ''' <summary>
        ''' Minimum order quantity as a Double; 0 when empty.
        ''' </summary>
        <DisplayName("Quantité mini")> _
        Public ReadOnly Property FF_QteMini() As Double
            Get
                Dim d As Double
                d = 0
                If _IBOFamilleTarifFournisseur IsNot Nothing Then
                    d = _IBOFamilleTarifFournisseur.FF_QteMini
                End If
                Return d
            End Get
        End Property

        ''' <summary>
        ''' Returns the wrapped IsHorsRemise flag as a Boolean, despite the property name; False
        ''' when empty.
        ''' </summary>
        <DisplayName("Hors remise")> _
        Public ReadOnly Property AF_TypeRem() As Boolean
            Get
                AF_TypeRem = False
                If _IBOFamilleTarifFournisseur IsNot Nothing Then
                    AF_TypeRem = _IBOFamilleTarifFournisseur.IsHorsRemise
                End If
            End Get
        End Property

        ''' <summary>
        ''' Supplier family discount as text; an empty string when no object is wrapped.
        ''' </summary>
        <DisplayName("Remise")> _
        Public ReadOnly Property AF_Remise() As String
            Get
                Dim s As String
                s = ""
                If _IBOFamilleTarifFournisseur IsNot Nothing Then
                    s = _IBOFamilleTarifFournisseur.Remise.ToString
                End If
                Return s
            End Get
        End Property

        ''' <summary>
        ''' Unlike the other lazy properties, this one returns Nothing explicitly when no object is
        ''' wrapped. Unite is converted with CType to IBPUnite, as Option Strict requires. An object
        ''' that does not implement that interface raises InvalidCastException on the first read.
        ''' Once built, the P_Unite is reused.
        ''' </summary>
        <DisplayName("Unité d'achat")> _
        <TypeConverter(GetType(System.ComponentModel.ExpandableObjectConverter))> _
        Public ReadOnly Property AR_UniteVen() As P_Unite
            Get
                If _IBOFamilleTarifFournisseur IsNot Nothing Then
                    If _P_Unite Is Nothing Then
                        _P_Unite = New P_Unite(CType(_IBOFamilleTarifFournisseur.Unite, Objets100cLib.IBPUnite))
                    End If
                    Return _P_Unite
                Else
                    Return Nothing
                End If
            End Get
        End Property

        Private _P_Unite As P_Unite = Nothing

        ''' <summary>
        ''' Currency is created on first access and then kept in _P_Devise.
        ''' </summary>
        <DisplayName("Devise")> _
        <TypeConverter(GetType(System.ComponentModel.ExpandableObjectConverter))> _
        Public ReadOnly Property DO_Devise() As P_Devise
            Get
                If _IBOFamilleTarifFournisseur IsNot Nothing Then
                    If _P_Devise Is Nothing Then
                        _P_Devise = New P_Devise(_IBOFamilleTarifFournisseur.Devise)
                    End If
                End If
                Return _P_Devise
            End Get
        End Property

        Private _P_Devise As P_Devise = Nothing
    End Class

    ''' <summary>
    ''' Read-through view of a sale tariff object. Each property queries the wrapped ITarifVente2 on
    ''' every access and returns False, 0 or an empty string when none was supplied.
    ''' </summary>
    Public Class TarifVente
        Public Sub New(ByVal TarifVente As Objets100cLib.ITarifVente2)
            _ITarifVente = TarifVente
        End Sub

        Private _ITarifVente As Objets100cLib.ITarifVente2

        Private _P_Devise As P_Devise = Nothing

        ''' <summary>
        ''' Uses implicit return; False when no tariff is wrapped.
        ''' </summary>
        <DisplayName("Prix de vente / prix de revient")> _
        Public ReadOnly Property Calcul() As Boolean
            Get
                If _ITarifVente IsNot Nothing Then
                    Calcul = _ITarifVente.Calcul
                Else
                    Calcul = False
                End If
            End Get
        End Property

        ''' <summary>
        ''' Coefficient from the wrapped tariff; 0 when empty.
        ''' </summary>
        <DisplayName("Coefficient")> _
        Public ReadOnly Property Coefficient() As Double
            Get
                Dim d As Double
                d = 0
                If _ITarifVente IsNot Nothing Then
                    d = _ITarifVente.Coefficient
                End If
                Return d
            End Get
        End Property

        ''' <summary>
        ''' Barcode as stored on the tariff; an empty string when nothing is wrapped.
        ''' </summary>
        <DisplayName("Code Barre")> _
        Public ReadOnly Property CodeBarre() As String
            Get
                Dim s As String
                s = ""
                If _ITarifVente IsNot Nothing Then
                    s = _ITarifVente.CodeBarre
                End If
                Return s
            End Get
        End Property

        <DisplayName("Hors remise")> _
        Public ReadOnly Property IsHorsRemise() As Boolean
            Get
                IsHorsRemise = False
                If _ITarifVente IsNot Nothing Then
                    IsHorsRemise = _ITarifVente.IsHorsRemise
                End If
            End Get
        End Property

        ''' <summary>
        ''' Unlike ClientTarifArticle.Prix, a stored price of 0 is returned as 0, with no fallback
        ''' to the article sale price.
        ''' </summary>
        <DisplayName("Prix")> _
        Public ReadOnly Property Prix() As Double
            Get
                Dim d As Double
                d = 0
                If _ITarifVente IsNot Nothing Then
                    d = _ITarifVente.Prix
                End If
                Return d
            End Get
        End Property

        ''' <summary>
        ''' Returns the wrapped PrixTTC flag; False when no tariff is held.
        ''' </summary>
        <DisplayName("Prix TTC")> _
        Public ReadOnly Property PrixTTC() As Boolean
            Get
                PrixTTC = False
                If _ITarifVente IsNot Nothing Then
                    PrixTTC = _ITarifVente.PrixTTC
                End If
            End Get
        End Property

        ''' <summary>
        ''' Reference is preset to an empty string, so an empty wrapper returns "".
        ''' </summary>
        <DisplayName("Référence")> _
        Public ReadOnly Property Reference() As String
            Get
                Reference = ""
                If _ITarifVente IsNot Nothing Then
                    Reference = _ITarifVente.Reference
                End If
            End Get
        End Property

        ''' <summary>
        ''' Tariff discount converted to text by the wrapped value's ToString.
        ''' </summary>
        <DisplayName("Remise")> _
        Public ReadOnly Property Remise() As String
            Get
                Dim s As String
                s = ""
                If _ITarifVente IsNot Nothing Then
                    s = _ITarifVente.Remise.ToString
                End If
                Return s
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Collects up to ten accounting parameter sets for an article or a family, one per accounting
    ''' category of the chosen domain (sale, purchase or stock). They go into a 1-based array that
    ''' the ten Catégorie properties expose. Slot numbers follow each category's position in the
    ''' application's category list, so a given slot refers to the same category for every article
    ''' or family.
    ''' </summary>
    Public Class ParamComptaVente
        ''' <summary>
        ''' For an article, the commercial application is reached through the article's Stream. Each
        ''' named category of the domain is checked with ExistCategorieCompta before
        ''' ReadCategorieCompta, so a category without parameters leaves its slot Nothing.
        ''' </summary>
        Public Sub New(ByVal IBOArticle As Objets100cLib.IBOArticle3, ByVal Domaine As Objets100cLib.DomaineType)

            Dim i As Integer

            ' A Nothing article leaves every slot Nothing, so all ten properties return Nothing.
            If IBOArticle IsNot Nothing Then

                ' The slot counter starts at 1 because slot 0 of the array is never exposed.
                i = 1

                Dim BScial As Objets100cLib.BSCIALApplication100c
                ' CType on a reference raises InvalidCastException when Stream is some other type.
                ' The Nothing check below only covers a missing Stream.
                BScial = CType(IBOArticle.Stream, Objets100cLib.BSCIALApplication100c)
                If Not BScial Is Nothing Then

                    ' Any Domaine value other than the three handled cases fills no slot.
                    Select Case Domaine
                        Case Objets100cLib.DomaineType.DomaineTypeVente
                            For Each ICompta As Objets100cLib.IBICategorieCompta In BScial.FactoryCategorieComptaVente.List
                                ' Categories with an empty Intitule are skipped but still take up
                                ' a slot, which keeps positions aligned. With a list [A, "", C], A
                                ' goes to slot 1, slot 2 stays Nothing and C goes to slot 3.
                                If ICompta.Intitule <> "" Then
                                    If IBOArticle.FactoryArticleParamCompta.ExistCategorieCompta(ICompta) Then
                                        _FArtCompta(i) = New F_ArtCompta(IBOArticle.FactoryArticleParamCompta.ReadCategorieCompta(ICompta))
                                    End If
                                End If
                                ' The increment sits outside both Ifs, so skipped or parameterless
                                ' categories still advance the position.
                                i = i + 1
                            Next
                        Case Objets100cLib.DomaineType.DomaineTypeAchat
                            ' Purchase categories follow the same slot rule as sale categories.
                            For Each ICompta As Objets100cLib.IBICategorieCompta In BScial.FactoryCategorieComptaAchat.List
                                If ICompta.Intitule <> "" Then
                                    If IBOArticle.FactoryArticleParamCompta.ExistCategorieCompta(ICompta) Then
                                        _FArtCompta(i) = New F_ArtCompta(IBOArticle.FactoryArticleParamCompta.ReadCategorieCompta(ICompta))
                                    End If
                                End If
                                i = i + 1
                            Next
                        Case Objets100cLib.DomaineType.DomaineTypeStock
                            ' Stock categories follow the same slot rule, against the stock
                            ' category list.
                            For Each ICompta As Objets100cLib.IBICategorieCompta In BScial.FactoryCategorieComptaStock.List
                                If ICompta.Intitule <> "" Then
                                    If IBOArticle.FactoryArticleParamCompta.ExistCategorieCompta(ICompta) Then
                                        _FArtCompta(i) = New F_ArtCompta(IBOArticle.FactoryArticleParamCompta.ReadCategorieCompta(ICompta))
                                    End If
                                End If
                                i = i + 1
                            Next
                    End Select
                End If
            End If
        End Sub

        ''' <summary>
        ''' For a family, each named category is matched by scanning the family's parameter list
        ''' instead of testing existence. CategorieCompta is compared with Is, which is object
        ''' identity, not value equality. A parameter set lands in a slot only if the list yields
        ''' the very same category instance.
        ''' </summary>
        Public Sub New(ByVal IBOFamille As Objets100cLib.IBOFamille3, ByVal Domaine As Objets100cLib.DomaineType)

            If IBOFamille IsNot Nothing Then

                Dim i As Integer
                i = 1

                Dim BScial As Objets100cLib.BSCIALApplication100c
                BScial = CType(IBOFamille.Stream, Objets100cLib.BSCIALApplication100c)
                If Not BScial Is Nothing Then

                    Select Case Domaine
                        Case Objets100cLib.DomaineType.DomaineTypeVente
                            For Each ICompta As Objets100cLib.IBICategorieCompta In BScial.FactoryCategorieComptaVente.List
                                If ICompta.Intitule <> "" Then
                                    For Each FamCompta As Objets100cLib.IBIParamCompta3 In IBOFamille.FactoryFamilleParamCompta.List
                                        ' In the sale case the scan stops at the first matching
                                        ' parameter set.
                                        If FamCompta.CategorieCompta Is ICompta Then
                                            _FArtCompta(i) = New F_ArtCompta(FamCompta)
                                            Exit For
                                        End If
                                    Next
                                End If
                                i = i + 1
                            Next
                        Case Objets100cLib.DomaineType.DomaineTypeAchat
                            For Each ICompta As Objets100cLib.IBICategorieCompta In BScial.FactoryCategorieComptaAchat.List
                                If ICompta.Intitule <> "" Then
                                    ' Without Exit For, the purchase and stock scans run through
                                    ' the whole list. If several entries match the same category,
                                    ' the last one overwrites the slot.
                                    For Each FamCompta As Objets100cLib.IBIParamCompta3 In IBOFamille.FactoryFamilleParamCompta.List
                                        If FamCompta.CategorieCompta Is ICompta Then
                                            _FArtCompta(i) = New F_ArtCompta(FamCompta)
                                        End If
                                    Next
                                End If
                                ' The position advances for every category, whether matched,
                                ' skipped or unmatched.
                                i = i + 1
                            Next
                        Case Objets100cLib.DomaineType.DomaineTypeStock
                            For Each ICompta As Objets100cLib.IBICategorieCompta In BScial.FactoryCategorieComptaStock.List
                                If ICompta.Intitule <> "" Then
                                    For Each FamCompta As Objets100cLib.IBIParamCompta3 In IBOFamille.FactoryFamilleParamCompta.List
                                        If FamCompta.CategorieCompta Is ICompta Then
                                            _FArtCompta(i) = New F_ArtCompta(FamCompta)
                                        End If
                                    Next
                                End If
                                i = i + 1
                            Next
                    End Select
                End If
            End If
        End Sub

        ''' <summary>
        ''' Each CatégorieNN property returns the slot of the same number. A slot is Nothing when
        ''' its category had no parameters or was unnamed, or when the domain produced nothing. The
        ''' names say Vente, but the contents follow the Domaine passed to the constructor.
        ''' </summary>
        <DisplayName("Catégorie 01")> _
        <TypeConverter(GetType(System.ComponentModel.ExpandableObjectConverter))> _
        Public ReadOnly Property F_ArtComptaVente01() As F_ArtCompta
            Get
                Return _FArtCompta(1)
            End Get
        End Property

        <DisplayName("Catégorie 02")> _
        <TypeConverter(GetType(System.ComponentModel.ExpandableObjectConverter))> _
        Public ReadOnly Property F_ArtComptaVente02() As F_ArtCompta
            Get
                Return _FArtCompta(2)
            End Get
        End Property

        <DisplayName("Catégorie 03")> _
        <TypeConverter(GetType(System.ComponentModel.ExpandableObjectConverter))> _
        Public ReadOnly Property F_ArtComptaVente03() As F_ArtCompta
            Get
                Return _FArtCompta(3)
            End Get
        End Property

        <DisplayName("Catégorie 04")> _
        <TypeConverter(GetType(System.ComponentModel.ExpandableObjectConverter))> _
        Public ReadOnly Property F_ArtComptaVente04() As F_ArtCompta
            Get
                Return _FArtCompta(4)
            End Get
        End Property

        <DisplayName("Catégorie 05")> _
        <TypeConverter(GetType(System.ComponentModel.ExpandableObjectConverter))> _
        Public ReadOnly Property F_ArtComptaVente05() As F_ArtCompta
            Get
                Return _FArtCompta(5)
            End Get
        End Property

        <DisplayName("Catégorie 06")> _
        <TypeConverter(GetType(System.ComponentModel.ExpandableObjectConverter))> _
        Public ReadOnly Property F_ArtComptaVente06() As F_ArtCompta
            Get
                Return _FArtCompta(6)
            End Get
        End Property

        <DisplayName("Catégorie 07")> _
        <TypeConverter(GetType(System.ComponentModel.ExpandableObjectConverter))> _
        Public ReadOnly Property F_ArtComptaVente07() As F_ArtCompta
            Get
                Return _FArtCompta(7)
            End Get
        End Property

        <DisplayName("Catégorie 08")> _
        <TypeConverter(GetType(System.ComponentModel.ExpandableObjectConverter))> _
        Public ReadOnly Property F_ArtComptaVente08() As F_ArtCompta
            Get
                Return _FArtCompta(8)
            End Get
        End Property

        <DisplayName("Catégorie 09")> _
        <TypeConverter(GetType(System.ComponentModel.ExpandableObjectConverter))> _
        Public ReadOnly Property F_ArtComptaVente09() As F_ArtCompta
            Get
                Return _FArtCompta(9)
            End Get
        End Property

        <DisplayName("Catégorie 10")> _
        <TypeConverter(GetType(System.ComponentModel.ExpandableObjectConverter))> _
        Public ReadOnly Property F_ArtComptaVente10() As F_ArtCompta
            Get
                Return _FArtCompta(10)
            End Get
        End Property

        ''' <summary>
        ''' A Visual Basic array bound of 10 gives 11 elements, 0 to 10. Only 1 to 10 are written
        ''' and read, and the array is created with the instance, so every slot starts as Nothing.
        ''' </summary>
        Private _FArtCompta(10) As F_ArtCompta
    End Class
End Namespace
