' Stand-in for Sage 100c, written for this project: the sales (CIAL) and accounting (CPTA)
' applications of one company, with the factories that hold its objects. Name is the company file's
' path; DatabaseInfo is settable so that a run can point the SQL side at this machine.
Imports Objets100cLib

Namespace Global.Sage100c

    ''' <summary>
    ''' IsOpen is a plain property here that stays False until a caller sets it, whereas in the
    ''' library it reports whether the company file has been opened.
    ''' </summary>
    Public Class CptaApplication
        Implements BSCPTAApplication100c

        Public Property Name As String = "" Implements BSCPTAApplication100c.Name
        Public Property DatabaseInfo As IBIDatabaseInfo = New BIDatabaseInfo Implements BSCPTAApplication100c.DatabaseInfo
        Public Property FactoryClient As IBOClientFactory3 = New BOClientFactory3 Implements BSCPTAApplication100c.FactoryClient
        Public Property FactoryFournisseur As IBOFournisseurFactory3 = New BOFournisseurFactory3 Implements BSCPTAApplication100c.FactoryFournisseur
        Public Property FactoryCollaborateur As IBOCollaborateurFactory = New BOCollaborateurFactory Implements BSCPTAApplication100c.FactoryCollaborateur
        Public Property FactoryTaxe As IBOTaxeFactory3 = New BOTaxeFactory3 Implements BSCPTAApplication100c.FactoryTaxe
        Public Property FactoryPays As IBITypeObjectFactory = New BITypeObjectFactory Implements BSCPTAApplication100c.FactoryPays
        Public Property FactoryDossier As IBITypeObjectFactory = New BITypeObjectFactory Implements BSCPTAApplication100c.FactoryDossier
    End Class

    ''' <summary>
    ''' Also the stream of the objects it holds: the library reaches the application through an
    ''' object's Stream.
    ''' </summary>
    Public Class CialApplication
        Inherits BIPersistObject
        Implements BSCIALApplication100c, IBIPersistStream

        Public Sub New()
            FactoryDocumentLigne = New BODocumentLigneFactory(Me)
        End Sub

        Public Property Name As String = "" Implements BSCIALApplication100c.Name
        Public Property IsOpen As Boolean Implements BSCIALApplication100c.IsOpen
        Public Property DatabaseInfo As IBIDatabaseInfo = New BIDatabaseInfo Implements BSCIALApplication100c.DatabaseInfo
        Public Property CptaApplication As BSCPTAApplication100c = New CptaApplication Implements BSCIALApplication100c.CptaApplication
        Public Property DepotPrincipal As IBODepot3 Implements BSCIALApplication100c.DepotPrincipal
        Public Property FactoryDepot As IBODepotFactory3 = New BODepotFactory3 Implements BSCIALApplication100c.FactoryDepot
        Public Property FactoryDocumentVente As IBODocumentFactory3 = New BODocumentFactory3 Implements BSCIALApplication100c.FactoryDocumentVente
        Public Property FactoryDocumentAchat As IBODocumentFactory3 = New BODocumentFactory3 Implements BSCIALApplication100c.FactoryDocumentAchat
        Public Property FactoryDocumentLigne As IBODocumentLigneFactory Implements BSCIALApplication100c.FactoryDocumentLigne
        Public Property FactoryDossierParam As IBITypeObjectFactory = New BITypeObjectFactory Implements BSCIALApplication100c.FactoryDossierParam
        Public Property FactoryCategorieTarif As IBITypeObjectFactory = New BITypeObjectFactory Implements BSCIALApplication100c.FactoryCategorieTarif
        Public Property FactoryCategorieComptaVente As IBITypeObjectFactory = New BITypeObjectFactory Implements BSCIALApplication100c.FactoryCategorieComptaVente
        Public Property FactoryCategorieComptaAchat As IBITypeObjectFactory = New BITypeObjectFactory Implements BSCIALApplication100c.FactoryCategorieComptaAchat
        Public Property FactoryCategorieComptaStock As IBITypeObjectFactory = New BITypeObjectFactory Implements BSCIALApplication100c.FactoryCategorieComptaStock
    End Class

End Namespace
