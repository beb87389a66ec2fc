' Exposes an article's stock in one depot and an article's accounting parameters as read-only
' objects for display. F_ArtStock reads its quantities straight from the wrapped IBOArticleDepot3.
' For lot- or serial-tracked articles, its constructor builds the lot list once, through SQL
' queries when SageSQL is set and through the object factory otherwise. Related objects (depot,
' locations, analytic section, taxes) are built on first read and cached in private fields.
' Numeric getters return 0 when nothing is wrapped. F_ArtCompta applies the same caching to
' IBIParamCompta3, whose tax slots are indexed 1 to 3.
Imports System.ComponentModel

Imports FenvaRio.Sage.ObjetsMetiers.Helpers
Imports FenvaRio.Sage.ObjetsMetiers.Helpers.Data
Imports FenvaRio.Sage.ObjetsMetiers.OMExceptions
Imports FenvaRio.Sage.ObjetsMetiers.OMObjects

Imports Objets100cLib

Namespace Tables

''' <summary>
''' Wraps one article/depot pairing; every value is read from the wrapped object on demand, except
''' Lots, which the constructor fills once.
''' </summary>
<TypeConverter(GetType(SerializableExpandableObjectConverter))>
Public Class F_ArtStock

#Region "Champs privés"
    ''' <summary>
    ''' Source of every property; most getters test it for Nothing before use.
    ''' </summary>
    Private _IBOArticleDepot As IBOArticleDepot3
    ''' <summary>
    ''' Lazily filled caches: Nothing means not read yet (or, for the locations, that the wrapped
    ''' object has none), so a later change in the wrapped object is not picked up once a value is
    ''' cached.
    ''' </summary>
    Private _F_Depot As F_Depot = Nothing
    Private _F_DepotPrincipal As F_DepotEmpl = Nothing
    Private _F_DepotControle As F_DepotEmpl = Nothing
    ''' <summary>
    ''' Assigned again in the constructor, so a new instance always starts with an empty list.
    ''' </summary>
    Private _Lots As New List(Of F_LotSerie)
#End Region

#Region "Constructeur"
    ''' <summary>
    ''' Lots stays empty unless the article's stock tracking is by lot or by serial number; other
    ''' tracking types skip all of the reading below.
    ''' </summary>
    Public Sub New(ByVal IBOArticleDepot As IBOArticleDepot3)
        _IBOArticleDepot = IBOArticleDepot
        _Lots = New List(Of F_LotSerie)

        If IBOArticleDepot.Article.AR_SuiviStock = SuiviStockType.SuiviStockTypeLot Or
            IBOArticleDepot.Article.AR_SuiviStock = SuiviStockType.SuiviStockTypeSerie Then

            ' Lecture alternative pour améliorer la performance
            If SageSQL IsNot Nothing Then
                ' Names of the free fields defined for F_LOTSERIE, in CB_POS order; that order
                ' fixes the position of each value in the list handed to each F_LotSerie.
                Dim sqlCmd As String = $"SELECT CB_Name, CB_Type FROM  {SageSQL.GetSchema()}cbSysLibre WHERE CB_File = 'F_LOTSERIE' ORDER BY CB_POS"
                Dim lotsCBs As DataTable = SageSQL.GetDataTable(sqlCmd)

                ' The depot number is found by matching its title, with single quotes doubled so
                ' that a title such as O'Hara becomes O''Hara inside the SQL literal.
                sqlCmd = $"SELECT DE_No FROM {SageSQL.GetSchema()}F_DEPOT WHERE DE_Intitule ='{Replace(_IBOArticleDepot.Depot.DE_Intitule, "'", "''")}'"
                Dim deNo As Integer = SageSQL.GetValueAsInteger(sqlCmd, 0, False)
                ' A result of 0 is taken as no matching depot, and the instance is left with no
                ' lots.
                If deNo <> 0 Then
                    ' Every lot/serial row of this article in this depot; the article reference
                    ' gets the same quote doubling as the title.
                    sqlCmd = $"SELECT * FROM {SageSQL.GetSchema()}F_LOTSERIE WHERE DE_No ={deNo} AND AR_Ref ='{Replace(_IBOArticleDepot.Article.AR_Ref, "'", "''")}'"
                    Dim tblLotArticleDepot = SageSQL.GetDataTable(sqlCmd)

                    If tblLotArticleDepot IsNot Nothing Then
                        Dim _Lot As F_LotSerie
                        Dim lotCB As List(Of String)

                        ' One F_LotSerie per row, each built from the full row plus the values of
                        ' its free-field columns.
                        For Each _rowDetailLot As DataRow In tblLotArticleDepot.Rows()
                            lotCB = New List(Of String)
                            For Each _rowCBLot As DataRow In lotsCBs.Rows
                                ' The inner DataRowString gives the column name from the
                                ' free-field row; the outer one reads that column from the lot
                                ' row, with the third argument passed as fallback.
                                lotCB.Add(DataRowString(_rowDetailLot, DataRowString(_rowCBLot, "CB_Name", ""), ""))
                            Next
                            _Lot = New F_LotSerie(_rowDetailLot, lotCB)
                            ' F_Depot.Read is called for every lot on the same depot object, so
                            ' every lot refers to the depot of this pairing.
                            _Lot.DE_No = F_Depot.Read(_IBOArticleDepot.Depot)
                            _Lots.Add(_Lot)
                        Next
                    End If
                End If
            Else

                ' Repeats the outer test, so it always holds here; the factory list is read when
                ' no SQL access is configured.
                If _IBOArticleDepot.Article.AR_SuiviStock = SuiviStockType.SuiviStockTypeLot Or
                    _IBOArticleDepot.Article.AR_SuiviStock = SuiviStockType.SuiviStockTypeSerie Then
                    For Each _IBOLot As IBOArticleDepotLot In _IBOArticleDepot.FactoryArticleDepotLot.List
                        Dim _Lot As F_LotSerie = New F_LotSerie(_IBOLot)
                        _Lot.DE_No = F_Depot.Read(_IBOArticleDepot.Depot)
                        _Lots.Add(_Lot)
                    Next
                End If
            End If

        End If
    End Sub
#End Region

#Region "Champs publics"
    <TypeConverter(GetType(ExpandableObjectConverter))>
    <DisplayName("Dépôt")>
    Public ReadOnly Property DE_No() As F_Depot
        Get
            ' Read once on first access and cached; stays Nothing when no wrapped object is held.
            If _IBOArticleDepot IsNot Nothing AndAlso _F_Depot Is Nothing Then
                _F_Depot = F_Depot.Read(_IBOArticleDepot.Depot)
            End If
            Return _F_Depot
        End Get
    End Property
    <DisplayName("Quantité minimale")>
    Public ReadOnly Property AS_QteMini As Double
        Get
            If _IBOArticleDepot IsNot Nothing Then
                Return _IBOArticleDepot.AS_QteMini
            Else
                Return 0
            End If
        End Get
    End Property
    <DisplayName("Quantité maximale")>
    Public ReadOnly Property AS_QteMaxi As Double
        Get
            If _IBOArticleDepot IsNot Nothing Then
                Return _IBOArticleDepot.AS_QteMaxi
            Else
                Return 0
            End If
        End Get
    End Property
    <DisplayName("Montant du stock")>
    Public ReadOnly Property AS_MontSto As Double
        Get
            If _IBOArticleDepot IsNot Nothing Then
                ' Maps to the wrapped object's Montant value.
                Return _IBOArticleDepot.Montant
            Else
                Return 0
            End If
        End Get
    End Property
    <TypeConverter(GetType(ExpandableObjectConverter))>
    <DisplayName("Dépôt principal")>
    Public ReadOnly Property AS_Principal() As Boolean
        Get
            If _IBOArticleDepot IsNot Nothing Then
                ' Uses reference identity: true only when the article's principal depot is the
                ' same object instance as the wrapped one, so an equal but separate instance gives
                ' False.
                Return _IBOArticleDepot.Article.ArticleDepotPrincipal Is _IBOArticleDepot
            Else
                Return False
            End If
        End Get
    End Property
    <TypeConverter(GetType(ExpandableObjectConverter))>
    <DisplayName("Emplacement de contrôle")>
    Public ReadOnly Property DP_NoControle() As F_DepotEmpl
        Get
            ' Built on first read and cached; returns Nothing when the wrapped object has no
            ' control location.
            If _IBOArticleDepot.EmplacementControle IsNot Nothing AndAlso _F_DepotControle Is Nothing Then
                _F_DepotControle = New F_DepotEmpl(_IBOArticleDepot.EmplacementControle)
            End If
            Return _F_DepotControle
        End Get
    End Property
    <TypeConverter(GetType(ExpandableObjectConverter))>
    <DisplayName("Emplacement principal")>
    Public ReadOnly Property DP_NoPrincipal() As F_DepotEmpl
        Get
            ' Same lazy pattern as the control location, for the principal location.
            If _IBOArticleDepot.EmplacementPrincipal IsNot Nothing AndAlso _F_DepotPrincipal Is Nothing Then
                _F_DepotPrincipal = New F_DepotEmpl(_IBOArticleDepot.EmplacementPrincipal)
            End If
            Return _F_DepotPrincipal
        End Get
    End Property
    <DisplayName("CMUP")>
    Public ReadOnly Property CMUP As Double
        Get
            If _IBOArticleDepot IsNot Nothing Then
                Return _IBOArticleDepot.CMUP
            Else
                Return 0
            End If
        End Get
    End Property
    <DisplayName("Stock réel")>
    Public ReadOnly Property StockReel As Double
        Get
            If _IBOArticleDepot IsNot Nothing Then
                Return _IBOArticleDepot.StockReel
            Else
                Return 0
            End If
        End Get
    End Property
    <DisplayName("Stock à terme")>
    Public ReadOnly Property StockATerme As Double
        Get
            If _IBOArticleDepot IsNot Nothing Then
                Return _IBOArticleDepot.StockATerme
            Else
                Return 0
            End If
        End Get
    End Property
    <DisplayName("Stock commandé")>
    Public ReadOnly Property StockCommande As Double
        Get
            If _IBOArticleDepot IsNot Nothing Then
                Return _IBOArticleDepot.StockCommande
            Else
                Return 0
            End If
        End Get
    End Property
    <DisplayName("Stock réservé")>
    Public ReadOnly Property StockReserve As Double
        Get
            If _IBOArticleDepot IsNot Nothing Then
                Return _IBOArticleDepot.StockReserve
            Else
                Return 0
            End If
        End Get
    End Property
    <DisplayName("Stock préparé")>
    Public ReadOnly Property StockPrepare As Double
        Get
            If _IBOArticleDepot IsNot Nothing Then
                Return _IBOArticleDepot.StockPrepare
            Else
                Return 0
            End If
        End Get
    End Property
    <DisplayName("Stock disponible")>
    Public ReadOnly Property StockDispo As Double
        Get
            If _IBOArticleDepot IsNot Nothing Then
                Return _IBOArticleDepot.StockDispo
            Else
                Return 0
            End If
        End Get
    End Property
    <DisplayName("Stock à contrôler")>
    Public ReadOnly Property StockAControler As Double
        Get
            If _IBOArticleDepot IsNot Nothing Then
                Return _IBOArticleDepot.StockAControler
            Else
                Return 0
            End If
        End Get
    End Property
    <DisplayName("Stock commandé contremarque")>
    Public ReadOnly Property StockCommandeContremarque As Double
        Get
            If _IBOArticleDepot IsNot Nothing Then
                Return _IBOArticleDepot.StockCommandeContremarque
            Else
                Return 0
            End If
        End Get
    End Property
    <DisplayName("Stock réservé contremarque")>
    Public ReadOnly Property StockReserveContremarque As Double
        Get
            If _IBOArticleDepot IsNot Nothing Then
                Return _IBOArticleDepot.StockReserveContremarque
            Else
                Return 0
            End If
        End Get
    End Property
    <TypeConverter(GetType(ExpandableObjectConverter))>
    <DisplayName("Numéros de série/lot")>
    Public ReadOnly Property Lots As List(Of F_LotSerie)
        Get
            ' Returns the live list, not a copy, so callers that add or remove items change this
            ' object's content.
            Return _Lots
        End Get
    End Property
#End Region

#Region "Champs masqués"
#End Region

End Class

''' <summary>
''' Wraps one set of accounting parameters of an article; all properties are read-only, and objects
''' built from the parameters are cached after their first read.
''' </summary>
<TypeConverter(GetType(SerializableExpandableObjectConverter))>
Public Class F_ArtCompta

#Region "Champs privés"
    ''' <summary>
    ''' Source of every property; each getter tests it for Nothing.
    ''' </summary>
    Private _ParamCompta As IBIParamCompta3
    ''' <summary>
    ''' Cache for the analytic section, built on first read of CA_Num.
    ''' </summary>
    Private _F_CompteA As F_CompteA = Nothing
    ''' <summary>
    ''' Caches for the current taxes of slots 1 to 3, filled by the matching getters.
    ''' </summary>
    Private _Taxe1 As Taxe = Nothing
    Private _Taxe2 As Taxe = Nothing
    Private _Taxe3 As Taxe = Nothing
    ''' <summary>
    ''' Caches for the former taxes of slots 1 to 3, kept apart from the current ones.
    ''' </summary>
    Private _oldTaxe1 As Taxe = Nothing
    Private _oldTaxe2 As Taxe = Nothing
    Private _oldTaxe3 As Taxe = Nothing

#End Region

#Region "Constructeur"
    Public Sub New(ByVal IBIParamCompta As IBIParamCompta3)
        _ParamCompta = IBIParamCompta
    End Sub
#End Region

#Region "Champs masqués"
#End Region

#Region "Champs privés"
#End Region

#Region "Champs publics"
    <DisplayName("Catégorie comptable")>
    Public ReadOnly Property N_CatCompta As String
        Get
            ' Both a missing parameter object and a missing category give an empty string rather
            ' than Nothing.
            If _ParamCompta IsNot Nothing Then
                If _ParamCompta.CategorieCompta IsNot Nothing Then
                    Return _ParamCompta.CategorieCompta.Intitule
                Else
                    Return ""
                End If
            Else
                Return ""
            End If
        End Get
    End Property

    <TypeConverter(GetType(ExpandableObjectConverter))>
    <DisplayName("Section analytique")>
    Public ReadOnly Property CA_Num As F_CompteA
        Get
            ' F_CompteA.Read runs once; later reads return the cached object even if the wrapped
            ' section changes.
            If _ParamCompta IsNot Nothing AndAlso _ParamCompta.CompteA IsNot Nothing AndAlso _F_CompteA Is Nothing Then
                _F_CompteA = F_CompteA.Read(_ParamCompta.CompteA)
            End If
            Return _F_CompteA
        End Get
    End Property
    <DisplayName("Compte général")>
    Public ReadOnly Property CG_Num As String
        Get
            ' Empty string when there is no parameter object or no general account.
            If _ParamCompta IsNot Nothing AndAlso _ParamCompta.CompteG IsNot Nothing Then
                Return _ParamCompta.CompteG.CG_Num
            Else
                Return ""
            End If
        End Get
    End Property

    <DisplayName("Date application taxe 1")>
    Public ReadOnly Property ACP_ComptaCPT_Date1 As DateTime
        Get
            If _ParamCompta IsNot Nothing Then
                ' A date whose year is 1900 or earlier counts as not set and comes back as
                ' Nothing, which for DateTime is DateTime.MinValue; a date in year 1901 is
                ' returned as is, one in year 1900 is not.
                If _ParamCompta.DateApplication(1).Year > 1900 Then
                    Return _ParamCompta.DateApplication(1)
                Else
                    Return Nothing
                End If
            Else
                Return Nothing
            End If
        End Get
    End Property
    <DisplayName("Date application taxe 2")>
    Public ReadOnly Property ACP_ComptaCPT_Date2 As DateTime
        Get
            If _ParamCompta IsNot Nothing Then
                ' Same rule as the first date, applied to slot 2.
                If _ParamCompta.DateApplication(2).Year > 1900 Then
                    Return _ParamCompta.DateApplication(2)
                Else
                    Return Nothing
                End If
            Else
                Return Nothing
            End If
        End Get
    End Property
    <DisplayName("Date application taxe 3")>
    Public ReadOnly Property ACP_ComptaCPT_Date3 As DateTime
        Get
            If _ParamCompta IsNot Nothing Then
                ' Same rule as the first date, applied to slot 3.
                If _ParamCompta.DateApplication(3).Year > 1900 Then
                    Return _ParamCompta.DateApplication(3)
                Else
                    Return Nothing
                End If
            Else
                Return Nothing
            End If
        End Get
    End Property

    <DisplayName("Code taxe 1")>
    Public ReadOnly Property ACP_ComptaCpt_Taxe1 As Taxe
        Get
            ' Wraps the tax of slot 1 on first read; stays Nothing while that slot is empty and is
            ' retried on each read until it is filled.
            If _ParamCompta IsNot Nothing AndAlso _ParamCompta.Taxe(1) IsNot Nothing AndAlso _Taxe1 Is Nothing Then
                _Taxe1 = New Taxe(_ParamCompta.Taxe(1))
            End If
            Return _Taxe1
        End Get
    End Property
    <DisplayName("Code taxe 2")>
    Public ReadOnly Property ACP_ComptaCpt_Taxe2 As Taxe
        Get
            If _ParamCompta IsNot Nothing AndAlso _ParamCompta.Taxe(2) IsNot Nothing AndAlso _Taxe2 Is Nothing Then
                ' Same lazy wrapping as slot 1, for slot 2.
                _Taxe2 = New Taxe(_ParamCompta.Taxe(2))
            End If
            Return _Taxe2
        End Get
    End Property
    <DisplayName("Code taxe 3")>
    Public ReadOnly Property ACP_ComptaCpt_Taxe3 As Taxe
        Get
            If _ParamCompta IsNot Nothing AndAlso _ParamCompta.Taxe(3) IsNot Nothing AndAlso _Taxe3 Is Nothing Then
                ' Same lazy wrapping as slot 1, for slot 3.
                _Taxe3 = New Taxe(_ParamCompta.Taxe(3))
            End If
            Return _Taxe3
        End Get
    End Property

    <DisplayName("Ancien code taxe 1")>
    Public ReadOnly Property ACP_ComptaCPT_TaxeAnc1 As Taxe
        Get
            ' Former taxes come from OldTaxe with the same 1-to-3 index and the same lazy wrapping
            ' as the current taxes.
            If _ParamCompta IsNot Nothing AndAlso _ParamCompta.OldTaxe(1) IsNot Nothing AndAlso _oldTaxe1 Is Nothing Then
                _oldTaxe1 = New Taxe(_ParamCompta.OldTaxe(1))
            End If
            Return _oldTaxe1
        End Get
    End Property
    <DisplayName("Ancien code taxe 2")>
    Public ReadOnly Property ACP_ComptaCPT_TaxeAnc2 As Taxe
        Get
            If _ParamCompta IsNot Nothing AndAlso _ParamCompta.OldTaxe(2) IsNot Nothing AndAlso _oldTaxe2 Is Nothing Then
                ' Same lazy wrapping as the first former tax, for slot 2.
                _oldTaxe2 = New Taxe(_ParamCompta.OldTaxe(2))
            End If
            Return _oldTaxe2
        End Get
    End Property
    <DisplayName("Ancien code taxe 3")>
    Public ReadOnly Property ACP_ComptaCPT_TaxeAnc3 As Taxe
        Get
            If _ParamCompta IsNot Nothing AndAlso _ParamCompta.OldTaxe(3) IsNot Nothing AndAlso _oldTaxe3 Is Nothing Then
                ' Same lazy wrapping as the first former tax, for slot 3.
                _oldTaxe3 = New Taxe(_ParamCompta.OldTaxe(3))
            End If
            Return _oldTaxe3
        End Get
    End Property
#End Region

#Region "Constructeur"
#End Region

#Region "Champs privés"
#End Region

#Region "Champs masqués"
#End Region


End Class

End Namespace
