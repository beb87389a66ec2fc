' Stand-in for Sage 100c, written for this project: the base of every business object, the 1-based
' collections and free-field values, and the factories that find objects in their own lists.
Imports Objets100cLib

Namespace Global.Sage100c

    ''' <summary>
    ''' Read, Write and CouldModified keep the values as they are: the object is its own record.
    ''' </summary>
    Public Class BIPersistObject
        Implements IBIPersistObject

        Public Sub CouldModified() Implements IBIPersistObject.CouldModified
        End Sub

        ''' <summary>
        ''' Read does nothing in this stub, whereas in Sage 100c it reloads the object's fields from
        ''' the company database.
        ''' </summary>
        Public Sub Read() Implements IBIPersistObject.Read
        End Sub

        ''' <summary>
        ''' Write does nothing in this stub and runs no checks, whereas in Sage 100c it saves the
        ''' object to the company database and raises an error when the data is refused.
        ''' </summary>
        Public Sub Write() Implements IBIPersistObject.Write
        End Sub
    End Class

    ''' <summary>
    ''' A 1-based collection: Item(1) is the first object added.
    ''' </summary>
    Public Class BICollection
        Implements IBICollection

        Public ReadOnly Items As New List(Of Object)

        Public Sub New(Optional ByVal Values As IEnumerable = Nothing)
            If Values IsNot Nothing Then Items.AddRange(Values.Cast(Of Object))
        End Sub

        Public Sub Add(ByVal Item As Object)
            Items.Add(Item)
        End Sub

        Public ReadOnly Property Count As Integer Implements IBICollection.Count
            Get
                Return Items.Count
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal lIndex As Integer) As Object Implements IBICollection.Item
            Get
                Return Items(lIndex - 1)
            End Get
        End Property

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return Items.GetEnumerator
        End Function
    End Class

    ''' <summary>
    ''' Free fields, read by position (1-based, in the order they were first set) or by name.
    ''' </summary>
    Public Class BIValues
        Implements IBIValues

        Private ReadOnly _Names As New List(Of String)
        Private ReadOnly _Values As New Dictionary(Of String, Object)

        Public ReadOnly Property Count As Integer Implements IBIValues.Count
            Get
                Return _Names.Count
            End Get
        End Property

        Default Public Property Item(ByVal vIndex As Object) As Object Implements IBIValues.Item
            Get
                Return _Values(KeyOf(vIndex))
            End Get
            Set(value As Object)
                Dim Name As String = KeyOf(vIndex)
                If Not _Values.ContainsKey(Name) Then _Names.Add(Name)
                _Values(Name) = value
            End Set
        End Property

        Private Function KeyOf(ByVal vIndex As Object) As String
            If TypeOf vIndex Is String Then Return CStr(vIndex)
            Return _Names(CInt(vIndex) - 1)
        End Function
    End Class

    Public Class BITypeObjectFactory
        Implements IBITypeObjectFactory

        Public ReadOnly Property List As IBICollection = New BICollection Implements IBITypeObjectFactory.List

        Public Sub Add(ByVal Item As Object)
            CType(List, BICollection).Add(Item)
        End Sub

        ''' <summary>
        ''' When nothing matches, this gives Nothing, so each Read method of the factories below
        ''' returns Nothing for an unknown key; in Sage 100c a Read method with no matching record
        ''' raises an error instead.
        ''' </summary>
        Protected Function Find(Of T)(ByVal Match As Func(Of T, Boolean)) As T
            Return CType(List, BICollection).Items.OfType(Of T).FirstOrDefault(Match)
        End Function
    End Class

    Public Class BODepotFactory3
        Inherits BITypeObjectFactory
        Implements IBODepotFactory3

        Public Function ExistIntitule(ByVal sIntitule As String) As Boolean Implements IBODepotFactory3.ExistIntitule
            Return ReadIntitule(sIntitule) IsNot Nothing
        End Function

        Public Function ReadIntitule(ByVal sIntitule As String) As IBODepot3 Implements IBODepotFactory3.ReadIntitule
            Return Find(Of IBODepot3)(Function(d) d.DE_Intitule = sIntitule)
        End Function
    End Class

    Public Class BOClientFactory3
        Inherits BITypeObjectFactory
        Implements IBOClientFactory3

        Public Function ExistNumero(ByVal sNum As String) As Boolean Implements IBOClientFactory3.ExistNumero
            Return ReadNumero(sNum) IsNot Nothing
        End Function

        Public Function ReadNumero(ByVal sNum As String) As IBOClient3 Implements IBOClientFactory3.ReadNumero
            Return Find(Of IBOClient3)(Function(c) c.CT_Num = sNum)
        End Function
    End Class

    Public Class BOFournisseurFactory3
        Inherits BITypeObjectFactory
        Implements IBOFournisseurFactory3

        Public Function ExistNumero(ByVal sNum As String) As Boolean Implements IBOFournisseurFactory3.ExistNumero
            Return ReadNumero(sNum) IsNot Nothing
        End Function

        Public Function ReadNumero(ByVal sNum As String) As IBOFournisseur3 Implements IBOFournisseurFactory3.ReadNumero
            Return Find(Of IBOFournisseur3)(Function(f) f.CT_Num = sNum)
        End Function
    End Class

    Public Class BOCollaborateurFactory
        Inherits BITypeObjectFactory
        Implements IBOCollaborateurFactory

        Public Function ExistNomPrenom(ByVal sNom As String, ByVal sPrenom As String) As Boolean Implements IBOCollaborateurFactory.ExistNomPrenom
            Return ReadNomPrenom(sNom, sPrenom) IsNot Nothing
        End Function

        Public Function ReadNomPrenom(ByVal sNom As String, ByVal sPrenom As String) As IBOCollaborateur Implements IBOCollaborateurFactory.ReadNomPrenom
            Return Find(Of IBOCollaborateur)(Function(c) c.Nom = sNom AndAlso c.Prenom = sPrenom)
        End Function
    End Class

    Public Class BOTaxeFactory3
        Inherits BITypeObjectFactory
        Implements IBOTaxeFactory3

        Public Function ExistCode(ByVal sCode As String) As Boolean Implements IBOTaxeFactory3.ExistCode
            Return ReadCode(sCode) IsNot Nothing
        End Function

        Public Function ReadCode(ByVal sCode As String) As IBOTaxe3 Implements IBOTaxeFactory3.ReadCode
            Return Find(Of IBOTaxe3)(Function(t) t.TA_Code = sCode)
        End Function
    End Class

    Public Class BOArticleCondFactory3
        Inherits BITypeObjectFactory
        Implements IBOArticleCondFactory3

        Public Function ExistEnumere(ByVal sEnumere As String, ByVal dQte As Double) As Boolean Implements IBOArticleCondFactory3.ExistEnumere
            Return ReadEnumere(sEnumere, dQte) IsNot Nothing
        End Function

        Public Function ReadEnumere(ByVal sEnumere As String, ByVal dQte As Double) As IBOArticleCond3 Implements IBOArticleCondFactory3.ReadEnumere
            Return Find(Of IBOArticleCond3)(Function(c) c.EC_Enumere = sEnumere AndAlso c.EC_Quantite = dQte)
        End Function
    End Class

    Public Class BOArticleDepotFactory3
        Inherits BITypeObjectFactory
        Implements IBOArticleDepotFactory3

        Public Function ExistDepot(ByVal pDepot As IBODepot3) As Boolean Implements IBOArticleDepotFactory3.ExistDepot
            Return ReadDepot(pDepot) IsNot Nothing
        End Function

        Public Function ReadDepot(ByVal pDepot As IBODepot3) As IBOArticleDepot3 Implements IBOArticleDepotFactory3.ReadDepot
            Return Find(Of IBOArticleDepot3)(Function(a) a.Depot Is pDepot)
        End Function
    End Class

    Public Class BOArticleParamComptaFactory3
        Inherits BITypeObjectFactory
        Implements IBOArticleParamComptaFactory3

        Public Function ExistCategorieCompta(ByVal pCategorie As IBICategorieCompta) As Boolean Implements IBOArticleParamComptaFactory3.ExistCategorieCompta
            Return ReadCategorieCompta(pCategorie) IsNot Nothing
        End Function

        Public Function ReadCategorieCompta(ByVal pCategorie As IBICategorieCompta) As IBIParamCompta3 Implements IBOArticleParamComptaFactory3.ReadCategorieCompta
            Return Find(Of IBIParamCompta3)(Function(p) p.CategorieCompta Is pCategorie)
        End Function
    End Class

    Public Class BOArticleTarifClientFactory3
        Inherits BITypeObjectFactory
        Implements IBOArticleTarifClientFactory3

        Public Function ExistArticle(ByVal pArticle As IBOArticle3) As Boolean Implements IBOArticleTarifClientFactory3.ExistArticle
            Return ReadArticle(pArticle) IsNot Nothing
        End Function

        Public Function ReadArticle(ByVal pArticle As IBOArticle3) As IBOArticleTarifClient3 Implements IBOArticleTarifClientFactory3.ReadArticle
            Return Find(Of IBOArticleTarifClient3)(Function(t) t.Article Is pArticle)
        End Function
    End Class

    Public Class BOArticleTarifFournisseurFactory3
        Inherits BITypeObjectFactory
        Implements IBOArticleTarifFournisseurFactory3

        Public Function ExistArticle(ByVal pArticle As IBOArticle3) As Boolean Implements IBOArticleTarifFournisseurFactory3.ExistArticle
            Return ReadArticle(pArticle) IsNot Nothing
        End Function

        Public Function ReadArticle(ByVal pArticle As IBOArticle3) As IBOArticleTarifFournisseur3 Implements IBOArticleTarifFournisseurFactory3.ReadArticle
            Return Find(Of IBOArticleTarifFournisseur3)(Function(t) t.Article Is pArticle)
        End Function
    End Class

    Public Class BOTarifFamilleFactory3
        Inherits BITypeObjectFactory
        Implements IBOTarifFamilleFactory3

        Public Function ExistFamille(ByVal pFamille As IBOFamille3) As Boolean Implements IBOTarifFamilleFactory3.ExistFamille
            Return ReadFamille(pFamille) IsNot Nothing
        End Function

        Public Function ReadFamille(ByVal pFamille As IBOFamille3) As IBOFamilleTarifClient Implements IBOTarifFamilleFactory3.ReadFamille
            Return Find(Of IBOFamilleTarifClient)(Function(t) t.Famille Is pFamille)
        End Function
    End Class

    ''' <summary>
    ''' The documents of one domain, for one application.
    ''' </summary>
    Public Class BODocumentFactory3
        Inherits BITypeObjectFactory
        Implements IBODocumentFactory3

        ''' <summary>
        ''' The documents whose customer or supplier is the given account, oldest first.
        ''' </summary>
        Public Function QueryTiersOrderDate(ByVal pTiers As IBOTiersPart3) As IBICollection Implements IBODocumentFactory3.QueryTiersOrderDate
            Return New BICollection(CType(List, BICollection).Items.OfType(Of IBODocument3).Where(Function(d) Tiers(d) Is pTiers).OrderBy(Function(d) d.DO_Date))
        End Function

        Friend Shared Function Tiers(ByVal Document As IBODocument3) As Object
            If TypeOf Document Is IBODocumentVente3 Then Return CType(Document, IBODocumentVente3).Client
            If TypeOf Document Is IBODocumentAchat3 Then Return CType(Document, IBODocumentAchat3).Fournisseur
            Return Nothing
        End Function
    End Class

    ''' <summary>
    ''' The lines of a document; an application's one searches its own lines (stock and internal
    ''' documents) and the lines of all its sales and purchase documents.
    ''' </summary>
    Public Class BODocumentLigneFactory
        Inherits BITypeObjectFactory
        Implements IBODocumentLigneFactory

        Private ReadOnly _Application As CialApplication

        Public Sub New(Optional ByVal Application As CialApplication = Nothing)
            _Application = Application
        End Sub

        ''' <summary>
        ''' The lines of the article in documents dated from dDateDe to dDateA whose type lies from
        ''' TypeDe to TypeA.
        ''' </summary>
        Public Function QueryArticle(ByVal pArticle As IBOArticle3, ByVal dDateDe As Date, ByVal dDateA As Date, ByVal TypeDe As DocumentType, ByVal TypeA As DocumentType) As IBICollection Implements IBODocumentLigneFactory.QueryArticle
            Dim Lines As IEnumerable(Of IBODocumentLigne3) = CType(List, BICollection).Items.OfType(Of IBODocumentLigne3)
            If _Application IsNot Nothing Then
                Lines = Lines.Concat(_Application.FactoryDocumentVente.List.Cast(Of IBODocument3).Concat(_Application.FactoryDocumentAchat.List.Cast(Of IBODocument3)) _
                    .SelectMany(Function(d) d.FactoryDocumentLigne.List.Cast(Of IBODocumentLigne3)))
            End If
            Return New BICollection(Lines.Where(Function(l) l.Article Is pArticle AndAlso l.Document IsNot Nothing _
                AndAlso l.Document.DO_Date >= dDateDe AndAlso l.Document.DO_Date <= dDateA _
                AndAlso l.Document.DO_Type >= TypeDe AndAlso l.Document.DO_Type <= TypeA))
        End Function
    End Class

End Namespace
