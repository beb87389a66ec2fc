' Shows one bill-of-materials component line, held as an IBOArticleNomenclature3, as read-only
' labelled properties for display. Every getter first checks that the wrapped object exists and
' falls back to "", False or 0 when it does not, so an instance built from Nothing is usable but
' empty. The component article is wrapped once through F_Article.Read and kept in a field, while
' the depot goes through F_Depot.Read on each access. The component type enum is turned into a
' French label.
Imports FenvaRio.Sage.ObjetsMetiers.OMObjects
Imports System.ComponentModel
Imports FenvaRio.Sage.ObjetsMetiers.Helpers
Imports Objets100cLib

Namespace Tables
<TypeConverter(GetType(SerializableExpandableObjectConverter))>
Public Class F_Nomenclat

    Sub New(IBOArticleNomenclature As IBOArticleNomenclature3)
        _IBOArticleNomenclature = IBOArticleNomenclature
    End Sub
    Dim _IBOArticleNomenclature As IBOArticleNomenclature3
    Dim _F_Depot As F_Depot = Nothing
    Dim _F_Article As F_Article = Nothing


    ''' <summary>
    ''' Reads the component article on first access and reuses it afterwards. If ArticleComposant is
    ''' Nothing the field stays Nothing, and the lookup is tried again on the next access.
    ''' </summary>
    <DisplayName("Article")>
    Public ReadOnly Property AR_Ref As F_Article
        Get
            If _IBOArticleNomenclature IsNot Nothing Then
                If _F_Article Is Nothing Then
                    If _IBOArticleNomenclature.ArticleComposant IsNot Nothing Then
                        _F_Article = F_Article.Read(_IBOArticleNomenclature.ArticleComposant, False)
                    End If
                End If
            End If
            Return _F_Article
        End Get
    End Property
    ''' <summary>
    ''' Takes the reference straight from the component object rather than from the cached
    ''' F_Article, so no article read is needed.
    ''' </summary>
    <DisplayName("Référence article détail")>
    Public ReadOnly Property NO_RefDet As String
        Get
            If _IBOArticleNomenclature IsNot Nothing AndAlso _IBOArticleNomenclature.ArticleComposant IsNot Nothing Then
                Return _IBOArticleNomenclature.ArticleComposant.AR_Ref
            Else
                Return ""
            End If
        End Get
    End Property


    ''' <summary>
    ''' Gives the EG_Enumere of the first gamme entry, or "" when either the line or that entry is
    ''' missing.
    ''' </summary>
    <DisplayName("Enuméré gamme 1")>
    Public ReadOnly Property AG_No1 As String
        Get
            If _IBOArticleNomenclature IsNot Nothing Then
                If _IBOArticleNomenclature.ArticleGammeEnum1 IsNot Nothing Then
                    Return _IBOArticleNomenclature.ArticleGammeEnum1.EG_Enumere
                Else
                    Return ""
                End If
            Else
                Return ""
            End If
        End Get
    End Property
    ''' <summary>
    ''' Same as AG_No1, but for the second gamme entry.
    ''' </summary>
    <DisplayName("Enuméré gamme 2")>
    Public ReadOnly Property AG_No2 As String
        Get
            If _IBOArticleNomenclature IsNot Nothing Then
                If _IBOArticleNomenclature.ArticleGammeEnum2 IsNot Nothing Then
                    Return _IBOArticleNomenclature.ArticleGammeEnum2.EG_Enumere
                Else
                    Return ""
                End If
            Else
                Return ""
            End If
        End Get
    End Property
    ''' <summary>
    ''' Returning Nothing from a Double getter yields 0, so a missing line reads as quantity 0;
    ''' NO_Repartition behaves the same way.
    ''' </summary>
    <DisplayName("Quantité")>
    Public ReadOnly Property NO_Qte As Double
        Get
            If _IBOArticleNomenclature IsNot Nothing Then
                Return _IBOArticleNomenclature.NO_Qte
            Else
                Return Nothing
            End If
        End Get
    End Property

    <DisplayName("Type")>
    Public ReadOnly Property NO_Type As String
        Get
            If _IBOArticleNomenclature IsNot Nothing Then
                ' Only the fixed and variable component types have labels; any other value shows
                ' as "".
                Select Case _IBOArticleNomenclature.NO_Type
                    Case ComposantType.ComposantTypeFixe : Return "Fixe"
                    Case ComposantType.ComposantTypeVariable : Return "Variable"
                    Case Else : Return ""
                End Select
            Else
                Return ""
            End If
        End Get
    End Property
    <DisplayName("Répartition")>
    Public ReadOnly Property NO_Repartition As Double
        Get
            If _IBOArticleNomenclature IsNot Nothing Then
                Return _IBOArticleNomenclature.NO_Repartition
            Else
                Return Nothing
            End If
        End Get
    End Property
    <DisplayName("Numéro opération")>
    Public ReadOnly Property NO_Operation As String
        Get
            If _IBOArticleNomenclature IsNot Nothing Then
                Return _IBOArticleNomenclature.NO_Operation
            Else
                Return ""
            End If
        End Get
    End Property
    <DisplayName("Commentaire")>
    Public ReadOnly Property NO_Commentaire As String
        Get
            If _IBOArticleNomenclature IsNot Nothing Then
                Return _IBOArticleNomenclature.NO_Commentaire
            Else
                Return ""
            End If
        End Get
    End Property

    ''' <summary>
    ''' Calls F_Depot.Read on every access, unlike AR_Ref. When the line has no depot, it returns
    ''' the last stored value, which starts as Nothing.
    ''' </summary>
    <TypeConverter(GetType(ExpandableObjectConverter)), DisplayName("Dépôt")>
    Public ReadOnly Property DE_No As F_Depot
        Get
            If _IBOArticleNomenclature IsNot Nothing AndAlso _IBOArticleNomenclature.Depot IsNot Nothing Then
                _F_Depot = F_Depot.Read(_IBOArticleNomenclature.Depot)
            End If
            Return _F_Depot
        End Get
    End Property

    <DisplayName("Sous traitance")>
    Public ReadOnly Property NO_SousTraitance As Boolean
        Get
            ' A missing line reads as not subcontracted.
            If _IBOArticleNomenclature IsNot Nothing Then
                Return _IBOArticleNomenclature.SousTraitance
            Else
                Return False
            End If
        End Get
    End Property

End Class
End Namespace
