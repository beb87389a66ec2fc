' Stand-in for Sage 100c, written for this project: an article's sale price for a customer or a
' price category, taken from its own price lists as their creator set them.
Imports Objets100cLib

Namespace Global.Sage100c

    Partial Public Class BOArticle3

        ''' <summary>
        ''' The customer's own price for this article, else its price category's, else the
        ''' article's sale price.
        ''' </summary>
        Public Function TarifVenteTiers(ByVal pTiers As IBOClient3, ByVal dQte As Double) As ITarifVente2 Implements IBOArticle3.TarifVenteTiers
            ' The quantity dQte is ignored here, so the first matching customer price is returned
            ' for any quantity, whereas the library also takes the quantity into account when
            ' choosing the price.
            For Each Tarif As IBOArticleTarifClient3 In FactoryArticleTarifClient.List
                If Tarif.Client Is pTiers Then Return New TarifVente2 With {.Prix = Tarif.Prix, .Remise = Tarif.Remise, .Coefficient = Tarif.Coefficient, .Calcul = Tarif.Calcul, .IsHorsRemise = Tarif.IsHorsRemise, .Reference = AR_Ref}
            Next
            Return TarifVenteCategorie(If(pTiers Is Nothing, Nothing, pTiers.CatTarif), dQte)
        End Function

        ''' <summary>
        ''' The category's price for this article, else the article's sale price.
        ''' </summary>
        Public Function TarifVenteCategorie(ByVal pCategorie As IBPCategorieTarif, ByVal dQte As Double) As ITarifVente2 Implements IBOArticle3.TarifVenteCategorie
            For Each Tarif As IBOArticleTarifCategorie3 In FactoryArticleTarifCategorie.List
                If pCategorie IsNot Nothing AndAlso Tarif.CategorieTarif Is pCategorie Then Return New TarifVente2 With {.Prix = Tarif.Prix, .Remise = Tarif.Remise, .Coefficient = Tarif.Coefficient, .Calcul = Tarif.Calcul, .IsHorsRemise = Tarif.IsHorsRemise, .PrixTTC = pCategorie.CT_PrixTTC, .Reference = AR_Ref}
            Next
            Return New TarifVente2 With {.Prix = AR_PrixVen, .Coefficient = AR_Coef, .Reference = AR_Ref, .Remise = ""}
        End Function

        ''' <summary>
        ''' The range value pEnum1 is ignored here and the customer's price for the whole article is
        ''' returned, whereas the library gives the price of that range value.
        ''' </summary>
        Public Function TarifVenteTiersMonoGamme(ByVal pTiers As IBOClient3, ByVal pEnum1 As IBOArticleGammeEnum3, ByVal dQte As Double) As ITarifVente2 Implements IBOArticle3.TarifVenteTiersMonoGamme
            Return TarifVenteTiers(pTiers, dQte)
        End Function

        Public Function TarifVenteTiersDoubleGamme(ByVal pTiers As IBOClient3, ByVal pEnum1 As IBOArticleGammeEnum3, ByVal pEnum2 As IBOArticleGammeEnum3, ByVal dQte As Double) As ITarifVente2 Implements IBOArticle3.TarifVenteTiersDoubleGamme
            Return TarifVenteTiers(pTiers, dQte)
        End Function

        ''' <summary>
        ''' The packaging pCond is ignored here and the article-level price is returned, whereas the
        ''' library prices the given packaging.
        ''' </summary>
        Public Function TarifVenteTiersCond(ByVal pTiers As IBOClient3, ByVal pCond As IBOArticleCond3, ByVal dQte As Double) As ITarifVente2 Implements IBOArticle3.TarifVenteTiersCond
            Return TarifVenteTiers(pTiers, dQte)
        End Function

        ''' <summary>
        ''' pEnum1 and dQte are both dropped here, and only the category decides the price, unlike
        ''' the library.
        ''' </summary>
        Public Function TarifVenteCategorieMonoGamme(ByVal pCategorie As IBPCategorieTarif, ByVal pEnum1 As IBOArticleGammeEnum3, ByVal dQte As Double) As ITarifVente2 Implements IBOArticle3.TarifVenteCategorieMonoGamme
            Return TarifVenteCategorie(pCategorie, dQte)
        End Function

        Public Function TarifVenteCategorieDoubleGamme(ByVal pCategorie As IBPCategorieTarif, ByVal pEnum1 As IBOArticleGammeEnum3, ByVal pEnum2 As IBOArticleGammeEnum3, ByVal dQte As Double) As ITarifVente2 Implements IBOArticle3.TarifVenteCategorieDoubleGamme
            Return TarifVenteCategorie(pCategorie, dQte)
        End Function

        Public Function TarifVenteCategorieCond(ByVal pCategorie As IBPCategorieTarif, ByVal pCond As IBOArticleCond3, ByVal dQte As Double) As ITarifVente2 Implements IBOArticle3.TarifVenteCategorieCond
            Return TarifVenteCategorie(pCategorie, dQte)
        End Function

    End Class

End Namespace
